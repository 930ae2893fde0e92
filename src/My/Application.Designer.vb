Namespace My

    ' The start: the default instance of Full is the main form.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OBLEMEX.Full
        End Sub

    End Class

End Namespace
