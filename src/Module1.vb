' Holds program-wide state as public module fields that forms and routines read and write
' directly, so paths, modes, spectrometer settings and dark arrays set in one place are seen
' everywhere without being passed along. It also declares Windows API entry points for locating,
' showing or hiding windows and for sounding a tone. Small helpers give a slope between two
' points, the executable's folder and an MD5 hex digest.
Imports System.IO
Imports System.Math
Module Module1

    Public spectrometerIndex As Integer
    Public SerialNumber As String
    Public FirstPixelOfTheSpectrometer As Integer
    Public LastPixelOfTheSpectrometer As Integer
    Public SpectrometerPixelCount As Integer
    Public SpectrometerScale

    ''' <summary>
    ''' The ANSI entry point is used; the returned handle, as Integer, is what SetWindowPos takes as
    ''' hwnd.
    ''' </summary>
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    ''' <summary>
    ''' Frequency is in hertz and duration in milliseconds.
    ''' </summary>
    Public Declare Function Beep Lib "kernel32.dll" (ByVal dwFreq As Integer, ByVal dwDuration As Integer) As Boolean


    ''' <summary>
    ''' Values for the wFlags argument of SetWindowPos.
    ''' </summary>
    Public Const SWP_HIDEWINDOW As Integer = &H80
    Public Const SWP_SHOWWINDOW As Integer = &H40

    Public BaseLine As Double

    Public XdataTransmissionModeLightSource
    Public YdataTransmissionModeLightSource
    Public TransmissionModeIntTime As Integer

    Public WithSpectro As Boolean = True

    Public ProdName As String = "EXA"
    ''' <summary>
    ''' A single driver wrapper instance, created when the module is first used and shared by every
    ''' caller.
    ''' </summary>
    Public wrapper As New OmniDriver.NETWrapper()

    Public OriginalLayOut_BackColor As Color
    Public OriginalLayout_MajorDivisions As Color
    Public OriginalLayout_MinorDivisions As Color
    Public OriginalLayout_LabelForeColor As Color
    Public OriginalLayout_XAxesMajorDivisionsLineWidth As Integer
    Public OriginalLayout_YAxesMajorDivisionsLineWidth As Integer
    Public OriginalLayoutPlot3LineColor As Color
    Public OriginalLayout_CaptionForeColor As Color

    Public DebugData As Boolean = False
    Public AdminMode As Boolean = False

    Public SaveAllowed As Boolean = False
    Public SavePath As String = ""

    Public FullRangeMode As Boolean = False
    Public WasteMode As Boolean = False

    Public ElevatedUser As Boolean = False
    Public StartedWithArgument As String = ""


    Public ComPortName As String = "COM1"

    Public ArduinoEnabled As Boolean = False

    Public ZoomPixels As Integer = 6
    Public ZoomTime As Integer = 500

    Public ConnectedSpectrometerModel As String = "STS"
    Public Ver As Integer = 1
    Public RequiredSerialnumber As String = "S067"

    Public IntegrationTime As Integer = 100
    Public CalculatedNewIntegrationTime As Integer = 100
    Public IntegrationTimeFactor As Double = 1
    Public IntegrationTimeFactorChanged As Boolean = False
    Public IntegrationTimeFactorSaturation As Double = 1
    Public IniSaturationLevel As Double = 0

    Public BoxCar As Integer = 4
    Public HardwareAveraging As Integer = 1

    Public TrimMin As Integer = 410
    Public TrimMax As Integer = 750

    Public UserTrimMin As Integer = 410
    Public UserTrimMax As Integer = 750

    Public UserTrimActivated As Boolean = False

    Public MinSignal As Integer = 0
    Public ShowXAxisAsPixels As Boolean = False

    Public SaturationLevel As Integer = 64000
    Public Beeped As Boolean = False
    Public BeepedRefer As Boolean = False

    Public SoundToolVisible As Integer = 0
    Public Sound As Boolean = False
    Public SoundPass As String = "P"
    Public SoundRefer As String = "R"

    Public GraphToolVisible As Integer = 0
    Public Graph As Boolean = False

    Public RequiredidCount As Integer = 3
    Public RequiredNoIDCount As Integer = 5
    Public DetectCount As Integer = 0

    Public CycleCount As Integer = 0
    Public ErrorDetected As Boolean = False

    Public FirstAdminSequenceDetected As Boolean = False
    Public MaxSignalAtWorkingRange As Double = 0
    Public DriftChanged As Boolean = False

    Public TempBoost As Boolean = False
    Public TempBoostActivated As Boolean = False

    Public UseDark As Boolean = False

    Public MaxUV As Double = 0

    Public Conclusion As Integer = 0

    Public ProximitySensingLimit As Integer = 0
    Public ProximitySensingLimitAdjusted As Integer = 0

    Public PollutionString As String = ""
    Public Polluted As Boolean = False

    Public LibraryExists As Boolean = False

    Public PauseGraphShift As Integer = 315
    Public PauseGraphSmallShift As Integer = 45

    Public RadCalExists As Boolean = False
    Public MaxRadCalY As Double = 0

    ''' <summary>
    ''' Four slots, 0 to 3; the reference list fill uses slots 0 to 2 as the buffer for each list
    ''' row.
    ''' </summary>
    Public Reflist(3) As String
    Public LibPath As String = ""
    Public RefFile As String = "EXA_Ref.txt"
    Public ReferenceListPath As String = ""
    ''' <summary>
    ''' Full path of the file PopulateListViewLibraryItems reads; ReferenceListPath is the folder
    ''' that the list's file-name column is joined to.
    ''' </summary>
    Public ReferenceListFullName As String = ""
    ''' <summary>
    ''' Either "Library" or "SavedSpectra", set by the two list buttons; it decides which folder and
    ''' column OpenReferenceAsNewSpectrum builds the path from.
    ''' </summary>
    Public ReferenceListMode As String = "Library"

    ''' <summary>
    ''' Eleven untyped arrays of 5001 slots each, indices 0 to 5000.
    ''' </summary>
    Public Dark1(5000)
    Public Dark2(5000)
    Public Dark5(5000)
    Public Dark10(5000)
    Public Dark20(5000)
    Public Dark40(5000)
    Public Dark80(5000)
    Public Dark160(5000)
    Public Dark320(5000)
    Public Dark640(5000)
    Public Dark1280(5000)


    Public TransmissionMode As Boolean = False

    Public Drift As Double = 0

    Public NM0 As Integer = 413
    Public NM1 As Integer = 415
    Public NM2 As Integer = 418
    Public NM2b As Integer = 423
    Public NM3 As Integer = 428
    Public NM4 As Integer = 432
    Public NM5 As Integer = 439
    Public NM6 As Integer = 447
    Public NM7 As Integer = 452
    Public NM8 As Integer = 459

    Public Dig1PinNumber = 9
    Public Dig2PinNumber = 10
    Public Dig3PinNumber = 11

    Public Dig4PinNumber = 0
    Public Dig5PinNumber = 1


    ''' <summary>
    ''' Returns (Y2 - Y1) / (X2 - X1); points (1, 2) and (3, 8) give 6 / 2 = 3. With equal X values
    ''' the Double division yields infinity, or NaN when the Y values are equal too, rather than an
    ''' error. No return type is declared, so the result comes back as Object.
    ''' </summary>
    Function Kulmakerroin(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double)
        Kulmakerroin = (Y2 - Y1) / (X2 - X1)
    End Function

    ''' <summary>
    ''' Folder of the running executable, without a trailing backslash.
    ''' </summary>
    Public Function App_Path() As String
        Return (New System.IO.FileInfo(Application.ExecutablePath)).DirectoryName
    End Function


    ''' <summary>
    ''' The text is encoded as ASCII, so every non-ASCII character becomes "?" before hashing and
    ''' strings that differ only there share a digest. The 16-byte hash is written as 32 lowercase
    ''' hex characters, two per byte through "x2".
    ''' </summary>
    Function getMD5Hash(ByVal strToHash As String) As String

        Dim md5Obj As New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim bytesToHash() As Byte = System.Text.Encoding.ASCII.GetBytes(strToHash)

        bytesToHash = md5Obj.ComputeHash(bytesToHash)

        Dim strResult As String = ""

        For Each b As Byte In bytesToHash
            strResult += b.ToString("x2")
        Next

        Return strResult

    End Function


End Module
