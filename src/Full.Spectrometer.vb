' Connects the application to one Ocean Optics spectrometer through the OmniDriver wrapper, sets
' it up for acquisition and starts scans in the background. ConnectSpectrometer opens every
' attached device and chooses one by serial prefix, by the user's pick in a dialog, or because it
' is the only one. It then hands the index to InitializeSpectrometer, which stores it in
' spectrometerIndex and loads the wavelength scale and any radiometric calibration file.
' AcquireSpectrum and the worker read that index, so connection must come first. On failure, the
' ErrorDetected flag blocks every later acquisition.
Option Explicit On

Imports System.IO
Imports System.Drawing.Drawing2D
Imports OmniDriver



Partial Public Class Full
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One binning wrapper instance shared by every instance of the form.
    ''' </summary>
    Public Shared Binner As New NETPixelBinningWrapper

    'Establishes connection with a spectrometer'
    Public Sub ConnectSpectrometer()
        Me.Cursor = Cursors.WaitCursor
        ' Closes any sessions left open so the count below reflects a fresh open.
        wrapper.closeAllSpectrometers()
        Dim SpectrometerCount As Integer
        Dim SerialNumber As String
        Dim SpectrometerConnected As Boolean = False
        SpectrometerCount = wrapper.openAllSpectrometers
        ' A count of -1 is treated as a failed connection, the same as finding no device.
        If SpectrometerCount = -1 Then
            Dim LastExceptionMessage As String = wrapper.getLastException()
            Me.Cursor = Cursors.Default()
            SpectrometerConnected = False
        End If
        If SpectrometerCount = 0 Then
            SpectrometerConnected = False
        End If
        ' Every device whose first four serial characters match is initialized in turn. If several
        ' match, the last one's index is the one kept.
        If SpectrometerCount >= 2 Then
            For i = 0 To SpectrometerCount - 1 Step 1
                SerialNumber = wrapper.getSerialNumber(i)
                If Strings.Left(SerialNumber, 4) = RequiredSerialnumber Then
                    InitializeSpectrometer(i)
                    SpectrometerConnected = True
                End If
            Next
            ' None has the required serial: the user picks one, and its OK runs
            ' InitializeSpectrometer, which sets the module's SerialNumber.
            If SpectrometerConnected = False Then
                Module1.SerialNumber = ""
                SelectSpectrometer.PopulateSpectrometers()
                SelectSpectrometer.ShowDialog()
                SpectrometerConnected = (Module1.SerialNumber <> "")
            End If
        End If
        ' A lone device is used without checking its serial prefix.
        If SpectrometerCount = 1 Then
            SerialNumber = wrapper.getSerialNumber(0)
            InitializeSpectrometer(0)
            SpectrometerConnected = True
        End If
        Me.Cursor = Cursors.Default
        If SpectrometerConnected = False Then
            ' Failure path: ErrorDetected makes AcquireSpectrum return at once, and the graph,
            ' sound and save controls are hidden.
            PanelStart.Visible = False
            ErrorDetected = True
            PanelError.Left = 324
            PanelError.Top = 138
            PanelError.Visible = True
            LabelInstruction.Text = ProdName & " failed to establish a connection to spectrometer. Please restart " & ProdName & " and try again."
            PictureBoxGraphBlue.Visible = False
            PictureBoxGraphGray.Visible = False
            PictureBoxSoundBlue.Visible = False
            PictureBoxSoundGray.Visible = False
            PictureBox6.Visible = False
            PictureBoxSave.Visible = False
            Me.Refresh()
        End If


    End Sub


    'Initializes a single spectroemeter  '
    Public Sub InitializeSpectrometer(ByVal SelectedSpectrometerIndex As Integer)

        ' Closes the selection dialog when this call came from its OK button.
        If SelectSpectrometer.IsHandleCreated Then SelectSpectrometer.Close()

        Me.Cursor = Cursors.WaitCursor
        spectrometerIndex = SelectedSpectrometerIndex
        SerialNumber = wrapper.getSerialNumber(spectrometerIndex)
        ConnectedSpectrometerModel = wrapper.getName(spectrometerIndex)
        wrapper.setCorrectForElectricalDark(spectrometerIndex, 1)
        ' The value is scaled by 1000 before it reaches the driver, so 100 becomes 100000.
        wrapper.setIntegrationTime(spectrometerIndex, IntegrationTime * 1000)
        wrapper.setBoxcarWidth(spectrometerIndex, BoxCar)
        wrapper.setCorrectForDetectorNonlinearity(spectrometerIndex, 1)
        wrapper.setScansToAverage(spectrometerIndex, HardwareAveraging)

        'Determination of the saturation limits'
        'Switches OFF the nonlinearity correction'
        wrapper.setCorrectForDetectorNonlinearity(spectrometerIndex, 0)
        ' Saturation is 90% of the detector maximum. A maximum of 65535 gives 65535 - 6553.5 =
        ' 58981.5. A positive IniSaturationLevel replaces it.
        SaturationLevel = wrapper.getMaximumIntensity(spectrometerIndex) - (wrapper.getMaximumIntensity(spectrometerIndex) / 10)
        If IniSaturationLevel > 0 Then SaturationLevel = IniSaturationLevel

        'Connects only with selected spectrometers'
        Select Case ConnectedSpectrometerModel
            Case "USB2000+"
                FirstPixelOfTheSpectrometer = 23
                LastPixelOfTheSpectrometer = 2047
            Case "QE-PRO"
                FirstPixelOfTheSpectrometer = 5
                LastPixelOfTheSpectrometer = 1023
            Case "QE65000"
                FirstPixelOfTheSpectrometer = 1
                LastPixelOfTheSpectrometer = 1023
            Case "HR2000"
                FirstPixelOfTheSpectrometer = 26
                LastPixelOfTheSpectrometer = 2074
            Case "HR2000+"
                FirstPixelOfTheSpectrometer = 20
                LastPixelOfTheSpectrometer = 2074
            Case "HR4000"
                FirstPixelOfTheSpectrometer = 22
                LastPixelOfTheSpectrometer = 3669
            Case "USB4000"
                FirstPixelOfTheSpectrometer = 22
                LastPixelOfTheSpectrometer = 3669
            Case "USB2000"
                FirstPixelOfTheSpectrometer = 22
                LastPixelOfTheSpectrometer = 3669
            Case "STS"
                FirstPixelOfTheSpectrometer = 1
                LastPixelOfTheSpectrometer = 1023
            Case "MayaPro2000"
                FirstPixelOfTheSpectrometer = 1
                LastPixelOfTheSpectrometer = 2074
            ' An unlisted model closes all devices, shows a notice and ends the whole program with
            ' End.
            Case Else
                wrapper.closeAllSpectrometers()
                Me.Cursor = Cursors.Default
                MsgBox("This Ocean Optics spectrometer model (" & ConnectedSpectrometerModel & ") is not supported by this software.", MsgBoxStyle.Information, "Notice")
                End
        End Select
        SpectrometerScale = wrapper.getWavelengths(spectrometerIndex)
        ' UBound is the last index, not the length. For 2048 wavelengths it gives 2047, and each
        ' ReDim below then makes 2048 elements, one per wavelength.
        SpectrometerPixelCount = UBound(SpectrometerScale)
        Me.Cursor = Cursors.Default


        Dim Payload() As Object
        Dim RadCalValues() As Double
        ReDim b(SpectrometerPixelCount)
        ReDim Dark(SpectrometerPixelCount)
        ReDim RadCal(SpectrometerPixelCount)


        'Radiometric calibration'
        Dim RadCalFilePath As String
        Dim FileExists As Boolean

        ' The calibration file is looked up per device, named by serial number, in the application
        ' folder.
        FileExists = My.Computer.FileSystem.FileExists(App_Path() & "\EXACALIB_" & SerialNumber & ".txt")



        If FileExists = True Then
            Dim i As Integer
            RadCalFilePath = App_Path() & "\EXACALIB_" & SerialNumber & ".txt"
            Dim RadCalFile As New StreamReader(RadCalFilePath)
            Dim Content As String
            Content = RadCalFile.ReadToEnd
            Dim delimiter(0) As Char
            ' Lines are split on CR, and any LF left at a line's start is removed below. This lets
            ' CRLF and CR-terminated files both parse.
            delimiter(0) = vbCr
            Dim lines() As String = Content.Split(delimiter)
            RadCalFile.Close()

            Dim PayloadIndex As Integer = 0
            Dim currentLine As String

            ' The piece after the final CR is read too; it is empty when the file ends with a line
            ' break.
            For i = 0 To UBound(lines)

                currentLine = lines(i)
                currentLine = Replace(currentLine, Constants.vbLf, "")
                currentLine = Replace(currentLine, Constants.vbCrLf, "")
                currentLine = Replace(currentLine, Constants.vbCr, "")
                currentLine = Trim(currentLine)

                ' Lines starting with # are comments, and blank lines are skipped.
                If currentLine <> "" And Strings.Left(currentLine, 1) <> "#" Then
                    ReDim Preserve RadCalValues(PayloadIndex)
                    Payload = Split(currentLine, ",")
                    ' Only the first comma-separated field is kept. Val gives 0 for text that is
                    ' not numeric.
                    RadCalValues(PayloadIndex) = Val(Trim(Payload(0)))
                    PayloadIndex = PayloadIndex + 1

                End If


            Next

            ' Values are copied by position, so line k of data calibrates pixel k. Pixels beyond
            ' the file's count stay 0.
            For i = 0 To UBound(RadCalValues)
                RadCal(i) = RadCalValues(i)
            Next i

            ' Starting from 0, the peak ignores negative values. If every value is zero or below,
            ' it stays 0.
            MaxRadCalY = 0

            For i = 0 To UBound(RadCal)
                If RadCal(i) > MaxRadCalY Then MaxRadCalY = RadCal(i)
            Next i

            CalibActive.Visible = True
            ' Plot 4 is shown only in debug mode.
            If DebugData Then ScatterGraph1.Plots(4).Visible = True
            RadCalExists = True
        Else
            RadCalExists = False
        End If

    End Sub

    'Used to initiate a scan'
    Public Sub AcquireSpectrum()

        If ErrorDetected Then Exit Sub
        ' Only one scan runs at a time. A call while the worker is busy is dropped, not queued.
        If BackgroundWorker1.IsBusy <> True Then BackgroundWorker1.RunWorkerAsync()

    End Sub


    ''' <summary>
    ''' Runs on the worker thread. The spectrum goes out through e.Result to the completion handler.
    ''' Cancellation is checked only before the driver call.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        If BackgroundWorker1.CancellationPending Then
            e.Cancel = True
            Exit Sub
        Else
            e.Result = wrapper.getSpectrum(spectrometerIndex)
        End If
    End Sub

End Class
