' STAND-IN for the Arduino serial board library, which cannot be had here. The program only
' declares a field of this type.
Namespace Arduino

    Public Class a
    End Class

End Namespace
