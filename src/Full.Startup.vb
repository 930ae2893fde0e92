' Initialises the main form when it loads. It reads the Shift key and the command line, fixes the
' thread culture to en-US and raises the system volume. If Settings.ini exists beside the program,
' it fills the form's shared fields from it: acquisition parameters, sound, save and library
' paths, graph and debug options, and elevated-user rights. It then finds the reference list file,
' fills the library list view, optionally opens the serial port, and finally starts Timer1.
' FullRangeMode must be set before the elevated-user check, and Graph must be set before the
' full-range branch, so the graph is shrunk only once.
Imports System.IO
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class Full
    Inherits System.Windows.Forms.Form

    Friend WithEvents PanelOBROVEL As Panel
    Friend WithEvents PanelOBROVEL2 As Panel


#Region "Startup"

    ''' <summary>
    ''' Runs once when the form loads. Without Settings.ini every field keeps its default, no
    ''' reference list is loaded and no serial port is opened, but Timer1 still starts.
    ''' </summary>
    Private Sub Full_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' Holding Shift at launch only records the request; it takes effect later, and only if the
        ' ini also marks the user as elevated.
        If My.Computer.Keyboard.ShiftKeyDown = True Then
            FullRangeMode = True
        End If

        ' Index 0 is the executable path. Arguments are lower-cased first, so "-U" matches too,
        ' and repeats just set the same value.
        Dim cmds As String() = System.Environment.GetCommandLineArgs()

        For i As Integer = 0 To UBound(cmds)
            Dim s = cmds(i).ToLower
            'CMD Params
            If s = "-u" Then
                StartedWithArgument = "u"
            End If
        Next

        ' Pins the culture so that numbers and dates convert the same way on this thread whatever
        ' the machine's regional settings are.
        Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US")
        Me.ScatterGraph1.YAxes(0).Mode = CType(5, AxisMode)
        ' Sends the volume-up command 150 times through this window. The command code goes in the
        ' high word of lParam, which is why it is shifted left by 16.
        For I As Integer = 1 To 150
            SendMessage(Me.Handle, WM_APPCOMMAND, New IntPtr(197266), New IntPtr(APPCOMMAND_VOLUME_UP << 16))
        Next

        ' Everything up to the matching End If depends on this file being present.
        Dim SettingsFileExists = My.Computer.FileSystem.FileExists(App_Path() & "\Settings.ini")

        If SettingsFileExists = True Then

            Dim ProgramIni = New IniFile(App_Path() & "\Settings.ini")

            ' Ver defaults to 1. Only 11 selects the first layout; any other value, or a missing
            ' key, takes the Else branch.
            Ver = ProgramIni.GetInteger("Settings", "Ver", 1)

            If Ver = 11 Then
                ProdName = "J-Screen"
                'hide EXA stufF
                PanelStart2.Left = -4
                PanelStart2.Top = -2
                LabelVersion2.Text = "ver: " & Application.ProductVersion
                LabelCopy2.Text = "Copyright 2015-" & CStr(DateAndTime.Year(Now)) & ". All Rights reserved. " & vbNewLine & "Developed by Example Labs."
                LabelCopy2.Left = LabelCopy2.Left + 70
                Label8.Visible = False
                Label2.Visible = False
                PictureBox4.Visible = False
                Label1.Visible = False
                Label10.Visible = False
                PanelHRD.Visible = True
                PanelHRD2.Visible = True
                Me.Refresh()
            Else
                ProdName = "EXA"
                'hide J-Screen stufF
                PanelStart.Left = -4
                PanelStart.Top = -2
                LabelVersion.Text = "ver: " & Application.ProductVersion
                LabelCopy.Text = "Copyright 2015-" & CStr(DateAndTime.Year(Now)) & ". All Rights reserved. " & vbNewLine & "Example Labs Ltd, Jane Doe FGA, John Roe GG"
                Me.Refresh()
            End If

            ' IntegrationTime and CalculatedNewIntegrationTime read the same key, so both start
            ' equal, and txtInt shows the calculated one.
            IntegrationTime = ProgramIni.GetInteger("Settings", "IntegrationTime", 100)
            CalculatedNewIntegrationTime = ProgramIni.GetInteger("Settings", "IntegrationTime", 100)
            txtInt.Text = CStr(CalculatedNewIntegrationTime)
            BoxCar = ProgramIni.GetInteger("Settings", "BoxCar", 5)
            TrimMin = ProgramIni.GetInteger("Settings", "TrimMin", 410)
            TrimMax = ProgramIni.GetInteger("Settings", "TrimMax", 750)
            Drift = ProgramIni.GetInteger("Settings", "Drift", 0)
            IniSaturationLevel = ProgramIni.GetInteger("Settings", "SaturationLevel", 0)
            Me.Slide1.Value = Drift
            HardwareAveraging = ProgramIni.GetInteger("Settings", "HardwareAveraging", 1)
            RequiredidCount = ProgramIni.GetInteger("Settings", "RequiredIDCount", 5)
            RequiredNoIDCount = ProgramIni.GetInteger("Settings", "RequiredNoIDCount", 5)
            ProximitySensingLimit = ProgramIni.GetInteger("Settings", "ProximitySensingLimit", 10000)
            ' The adjusted proximity limit also starts equal to the limit read from the ini.
            ProximitySensingLimitAdjusted = ProgramIni.GetInteger("Settings", "ProximitySensingLimit", 10000)

            ' The tank scale spans 0 to the required ID count; with the default of 5 it is 0 to 5.
            Me.Tank1.Range = New Range(0, RequiredidCount)

            '_____Arduino____

            ComPortName = ProgramIni.GetString("Settings", "COM", "False")

            ' Sound is on only when both SoundToolVisible and Sound are 1. If the tool is hidden,
            ' both icons are hidden and the Sound key is ignored.
            SoundToolVisible = ProgramIni.GetInteger("Settings", "SoundToolVisible", 0)
            Dim SettingsSound = ProgramIni.GetInteger("Settings", "Sound", 0)

            If SoundToolVisible = 1 Then
                If SettingsSound = 1 Then
                    Sound = True
                    PictureBoxSoundBlue.Visible = True
                    PictureBoxSoundGray.Visible = False
                Else
                    Sound = False
                    PictureBoxSoundBlue.Visible = False
                    PictureBoxSoundGray.Visible = True
                End If
            Else
                Sound = False
                PictureBoxSoundBlue.Visible = False
                PictureBoxSoundGray.Visible = False
            End If

            ' Both keys name wav files in the Sounds folder and default to "P", so with neither
            ' key set both players load P.wav. LoadAsync starts the file load in the background so
            ' the form is not held up.
            SoundPass = ProgramIni.GetString("Settings", "Pass", "P")
            SoundRefer = ProgramIni.GetString("Settings", "Refer", "P")

            TPass.SoundLocation = App_Path() & "\Sounds\" & SoundPass & ".wav"
            TPass.LoadAsync()

            TRefer.SoundLocation = App_Path() & "\Sounds\" & SoundRefer & ".wav"
            TRefer.LoadAsync()

            TSilent.SoundLocation = App_Path() & "\Sounds\empty.wav"
            TSilent.LoadAsync()

            ' SavePath is read only when saving is allowed; otherwise it is cleared to an empty
            ' string.
            Dim SaveAllowedINI = ProgramIni.GetInteger("Settings", "SaveAllowed", 0)

            If SaveAllowedINI = 1 Then
                SaveAllowed = True
                SavePath = ProgramIni.GetString("Settings", "SavePath", "")
            Else
                SaveAllowed = False
                SavePath = ""
            End If

            Dim DirectoryCheck As Boolean

            DirectoryCheck = My.Computer.FileSystem.DirectoryExists(SavePath)

            ' A bare drive root such as "D:\" that exists is turned into its MySpectra folder and
            ' written back to the ini, so later starts use the folder directly. "D:" without the
            ' backslash is not matched. CreateDirectory does nothing if the folder already exists.
            If DirectoryCheck = True And SavePath = "D:\" Then
                System.IO.Directory.CreateDirectory("D:\MySpectra")
                SavePath = "D:\MySpectra"
                ProgramIni.WriteString("Settings", "SavePath", "D:\MySpectra")
            End If

            If DirectoryCheck = True And SavePath = "E:\" Then
                System.IO.Directory.CreateDirectory("E:\MySpectra")
                SavePath = "E:\MySpectra"
                ProgramIni.WriteString("Settings", "SavePath", "E:\MySpectra")
            End If

            If DirectoryCheck = True And SavePath = "F:\" Then
                System.IO.Directory.CreateDirectory("F:\MySpectra")
                SavePath = "F:\MySpectra"
                ProgramIni.WriteString("Settings", "SavePath", "F:\MySpectra")
            End If

            LibPath = ProgramIni.GetString("Settings", "LibPath", "")

            ' An empty or missing LibPath is replaced by the default and saved, so the reference
            ' search below always has a folder to try.
            If LibPath = "" Then
                ProgramIni.WriteString("Settings", "LibPath", "D:\EXA_Ref")
                LibPath = "D:\EXA_Ref"
            End If

            Dim DebugDataIni = ProgramIni.GetInteger("Settings", "DebugData", 0)

            If DebugDataIni = 1 Then
                DebugData = True
            Else
                DebugData = False
            End If

            GraphToolVisible = ProgramIni.GetInteger("Settings", "GraphToolVisible", 0)

            ' A Graph value other than 0 or 1 runs neither branch, leaving the icons as they are.
            Dim GraphButtonStateIni = ProgramIni.GetInteger("Settings", "Graph", 0)

            If GraphToolVisible = 1 Then
                If GraphButtonStateIni = 1 Then
                    Graph = True
                    PictureBoxGraphBlue.Visible = True
                    PictureBoxGraphGray.Visible = False
                    ScatterGraph1.Visible = True

                    ' Shrinking the graph by 80 pixels and moving the tank down 65 makes room to
                    ' show both together.
                    ScatterGraph1.Height = ScatterGraph1.Height - 80
                    Tank1.Top = Tank1.Top + 65
                    Tank1.Visible = True
                    PictureBoxGraphBlue.Visible = True
                    PictureBoxGraphGray.Visible = False
                    LabelID.Refresh()
                ElseIf GraphButtonStateIni = 0 Then
                    Graph = False
                    PictureBoxGraphBlue.Visible = False
                    PictureBoxGraphGray.Visible = True
                End If
            Else
                PictureBoxGraphBlue.Visible = False
                PictureBoxGraphGray.Visible = False
            End If

            ' The comparison is exact and case-sensitive, so only "True" grants elevated rights.
            Dim SettingIniElevatedUser = ProgramIni.GetString("Settings", "ElevatedUser", "False")

            If SettingIniElevatedUser = "True" Then
                ElevatedUser = True
                PictureBoxGraphBlue.Visible = True
                PictureBoxGraphGray.Visible = True
            End If


            ' If the Graph branch above already ran, the graph is not shrunk a second time.
            If ElevatedUser = True And FullRangeMode = True Then
                ' Full range needs both Shift at launch and elevated rights. It overrides the trim
                ' maximum and box-car values read from the ini.
                TrimMax = 1000
                BoxCar = 0
                ScatterGraph1.Visible = True
                If Graph = False Then
                    ScatterGraph1.Height = ScatterGraph1.Height - 80
                    Tank1.Top = Tank1.Top + 65
                End If
                Tank1.Visible = True
                Graph = True
                PictureBoxGraphBlue.Visible = True
                PictureBoxGraphGray.Visible = False
                LabelID.Refresh()
            End If

            ' The default "False" stands for no COM port configured.
            If ComPortName = "False" Then
                ArduinoEnabled = False
            Else
                ArduinoEnabled = True
            End If

            If ProgramIni.GetInteger("Settings", "UseDark", 0) = 1 Then
                UseDark = True
            Else
                UseDark = False
            End If

            '_____MINIMUM_SIGNAL_RATIO_

            ArduinoEnabled = False

            ' MinSignal defaults to 0.
            MinSignal = ProgramIni.GetInteger("Settings", "MinSignal", 0)

            Dim ListLoaded As Boolean = False

            ' Drives D, E and F are searched first, then LibPath, and the first file found wins.
            ' ReferenceListPath keeps a trailing backslash. If nothing is found, ListLoaded stays
            ' False, the path fields are not set here and the list view is not filled.
            If My.Computer.FileSystem.FileExists("D:\EXA_Ref\" & RefFile) Then
                ListLoaded = True
                ReferenceListPath = "D:\EXA_Ref\"
                ReferenceListFullName = "D:\EXA_Ref\" & RefFile
            Else
                If My.Computer.FileSystem.FileExists("E:\EXA_Ref\" & RefFile) Then
                    ListLoaded = True
                    ReferenceListPath = "E:\EXA_Ref\"
                    ReferenceListFullName = "E:\EXA_Ref\" & RefFile
                Else
                    If My.Computer.FileSystem.FileExists("F:\EXA_Ref\" & RefFile) Then
                        ListLoaded = True
                        ReferenceListPath = "F:\EXA_Ref\"
                        ReferenceListFullName = "F:\EXA_Ref\" & RefFile
                    Else
                        If My.Computer.FileSystem.FileExists(LibPath & "\" & RefFile) Then
                            ListLoaded = True
                            ReferenceListPath = LibPath & "\"
                            ReferenceListFullName = LibPath & "\" & RefFile
                        Else
                            ListLoaded = False
                        End If
                    End If
                End If
            End If

            ' The debug label shows which path and file the search settled on.
            If DebugData = True Then
                LabelDebug.Visible = True
                LabelDebug.Text = "Path: " & ReferenceListPath & "    File: " & ReferenceListFullName
                LabelDebug.Refresh()
            End If

            If ListLoaded = True Then
                PopulateListViewLibraryItems()
            End If

            Me.Refresh()

            If ArduinoEnabled = True Then

                ' Closing first lets the port name be changed, since a port cannot be renamed
                ' while it is open. The settings that follow are 9600 baud, 8 data bits, no
                ' parity, one stop bit and no handshake.
                SerialPort1.Close()

                SerialPort1.PortName = ComPortName
                SerialPort1.BaudRate = 9600        'set baudrate as 9600
                SerialPort1.DataBits = 8            'set databit as 8
                SerialPort1.Parity = IO.Ports.Parity.None      'set parity as none (This is default)
                SerialPort1.StopBits = IO.Ports.StopBits.One   'set stop bit as one. (by default it is one)
                SerialPort1.Handshake = IO.Ports.Handshake.None
                SerialPort1.Encoding = System.Text.Encoding.Default

                SerialPort1.Open()
            End If


        End If

        ' Timer1 starts whether or not the settings file was found.
        Timer1.Start()


    End Sub

#End Region


End Class
