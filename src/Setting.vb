' Runs a settings dialog that copies the user's choices into shared state read elsewhere: an
' integration time factor, a trim range, a save path and a drift value. The trim range and drift
' handlers update that state as the controls change, and OK applies everything again. OK also
' writes the save path to Settings.ini, but only when that file already exists. With the advanced
' panel open, OK also writes a changed drift and shuts down the main window Full: it cancels
' Full's background worker, closes the serial port, then queues Full's close.
Imports NationalInstruments.UI
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Public Class Setting
    ''' <summary>
    ''' Closes without writing anything, but drift and trim values already pushed to shared state by
    ''' the control handlers stay in effect.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' If no factor radio button is checked, IntegrationTimeFactor keeps its previous value.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If RadioButton1.Checked Then
            IntegrationTimeFactor = 1
        End If

        If RadioButton2.Checked Then
            IntegrationTimeFactor = 2
        End If

        If RadioButton3.Checked Then
            IntegrationTimeFactor = 3
        End If

        If RadioButton4.Checked Then
            IntegrationTimeFactor = 4
        End If

        ' Raised on every OK, even when the chosen factor equals the old one.
        IntegrationTimeFactorChanged = True



        ' Repeats the mapping used by the range handlers, so the shared trim state matches the
        ' dialog at close. The third choice always uses fixed bounds 410 to 425.
        If RadioButtonRange1.Checked Then
            UserTrimActivated = False
        End If

        If RadioButtonRange2.Checked Then
            UserTrimActivated = True
            UserTrimMin = NumericEditUserTrimMin.Value
            UserTrimMax = NumericEditUserTrimMax.Value
        End If

        If RadioButtonRange3.Checked Then
            UserTrimActivated = True
            UserTrimMin = 410
            UserTrimMax = 425
        End If


        'File save options
        Dim ini As IniFile
        ' The ini object is created before the existence check. Writes happen only if the file
        ' already exists, so this handler never creates Settings.ini, and a new path then lasts
        ' only for the session.
        ini = New IniFile(App_Path() & "\Settings.ini")
        Dim iniExists As Boolean = My.Computer.FileSystem.FileExists(App_Path() & "\Settings.ini")

        ' A non-empty path stores SaveAllowed = 1. An empty path clears SavePath and stores 0.
        If TextBoxSavePath.Text <> "" Then
            SavePath = TextBoxSavePath.Text
            If iniExists Then
                ini.WriteString("Settings", "SavePath", SavePath)
                ini.WriteInteger("Settings", "SaveAllowed", 1)
            End If
        Else
            SavePath = ""
            If iniExists Then
                ini.WriteString("Settings", "SavePath", "")
                ini.WriteInteger("Settings", "SaveAllowed", 0)
            End If
        End If

        ' With the panel open, a drift that differs from the saved one is written and the main
        ' window shut down. DriftChanged cannot tell this: the scan loop clears it once it has
        ' applied the new drift.
        If GroupBoxAdvanced.Visible And TextBoxDrift.Text <> ini.GetInteger("Settings", "Drift", 0) Then
            ' A missing Drift key reads as 0, so typing 0 with no key stored writes nothing and
            ' does not shut down.
            ini.WriteInteger("Settings", "Drift", TextBoxDrift.Text)
            ' This only requests cancellation. The worker stops when it next checks for it.
            Full.BackgroundWorker1.CancelAsync()
            ' The Refresh calls repaint immediately, because the Sleep and MsgBox below block this
            ' UI thread.
            Full.Tank1.Value = 0
            Full.Tank1.FillColor = Color.RoyalBlue
            Full.Tank1.Refresh()
            Full.LabelScanning.ForeColor = Color.RoyalBlue
            Full.LabelScanning.Text = "      Closing..."
            Full.LabelScanning.Refresh()
            ' The port is closed only when serial use is enabled and the port is open.
            If ArduinoEnabled = True Then
                If Full.SerialPort1.IsOpen Then
                    Full.SerialPort1.Close()
                End If
            End If
            ' Blocks the UI thread for 1200 ms before the notice appears.
            Thread.Sleep(1200)
            MsgBox("The software will be shut down. Please tap OK-button and restart the software by tapping its software icon on desktop.", , "Notice")
            ' BeginInvoke queues Full.Close on the message loop, so it runs after this handler
            ' returns and after this dialog closes.
            Full.BeginInvoke(New MethodInvoker(AddressOf Full.Close))
        End If

        Me.Close()


    End Sub

    Private Sub NumericEditUserTrimMax_AfterChangeValue(ByVal sender As Object, ByVal e As NationalInstruments.UI.AfterChangeNumericValueEventArgs) Handles NumericEditUserTrimMax.AfterChangeValue


    End Sub


    Private Sub NumericEditUserTrimMin_AfterChangeValue(ByVal sender As Object, ByVal e As NationalInstruments.UI.AfterChangeNumericValueEventArgs) Handles NumericEditUserTrimMin.AfterChangeValue

    End Sub

    ''' <summary>
    ''' Entering either numeric edit selects the custom range. That fires RadioButtonRange2's
    ''' CheckedChanged, which copies the current bounds.
    ''' </summary>
    Private Sub NumericEditUserTrimMin_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles NumericEditUserTrimMin.Enter
        RadioButtonRange2.Checked = True

    End Sub

    Private Sub NumericEditUserTrimMax_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles NumericEditUserTrimMax.Enter
        RadioButtonRange2.Checked = True
    End Sub


    ''' <summary>
    ''' Only the two recognised product names set the serial and version label. Any other name
    ''' leaves the label as designed.
    ''' </summary>
    Private Sub Setting_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If ProdName = "EXA" Then
            LabelSerial.Text = "VELDETIA EXA™   Serial number: " & SerialNumber & "   Software version: " & Application.ProductVersion
        End If

        If ProdName = "J-Screen" Then
            LabelSerial.Text = "OBROVEL J-Screen™   Serial number: " & SerialNumber & "   Software version: " & Application.ProductVersion
        End If

        TextBoxDrift.Text = Drift
        ' If Drift differs from the track bar's current value, ValueChanged fires here and sets
        ' DriftChanged without any user action. A Drift outside the bar's Minimum to Maximum
        ' throws.
        TrackBar1.Value = Drift

    End Sub

    ''' <summary>
    ''' Switches between widths 489 and 807 and shifts Left by 160. The form grows by 318, so the
    ''' left edge moves 160 and the right edge 158, leaving it roughly centred.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If GroupBoxAdvanced.Visible = False Then
            Me.Width = 807
            Me.Left = Me.Left - 160
            GroupBoxAdvanced.Visible = True
            Button3.Text = "<"
        Else
            Me.Width = 489
            Me.Left = Me.Left + 160
            GroupBoxAdvanced.Visible = False
            Button3.Text = ">"
        End If
    End Sub

    ''' <summary>
    ''' Drift and DriftChanged change on every move, before OK, so the new drift can take effect
    ''' even if the dialog is cancelled.
    ''' </summary>
    Private Sub TrackBar1_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar1.ValueChanged
        Drift = TrackBar1.Value
        TextBoxDrift.Text = TrackBar1.Value
        DriftChanged = True
    End Sub

    Private Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll

    End Sub

    ''' <summary>
    ''' This body is shared by all three range radio buttons and both numeric edits. It recomputes
    ''' the trim state from whichever button is checked. Switching buttons fires it twice (uncheck
    ''' and check), with the same result.
    ''' </summary>
    Private Sub RadioButtonRange1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonRange1.CheckedChanged
        If RadioButtonRange1.Checked Then
            UserTrimActivated = False
        End If

        If RadioButtonRange2.Checked Then
            UserTrimActivated = True
            UserTrimMin = NumericEditUserTrimMin.Value
            UserTrimMax = NumericEditUserTrimMax.Value
        End If

        If RadioButtonRange3.Checked Then
            UserTrimActivated = True
            UserTrimMin = 410
            UserTrimMax = 425
        End If
    End Sub

    ''' <summary>
    ''' Same recomputation, triggered by the custom range button.
    ''' </summary>
    Private Sub RadioButtonRange2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonRange2.CheckedChanged
        If RadioButtonRange1.Checked Then
            UserTrimActivated = False
        End If

        If RadioButtonRange2.Checked Then
            UserTrimActivated = True
            UserTrimMin = NumericEditUserTrimMin.Value
            UserTrimMax = NumericEditUserTrimMax.Value
        End If

        If RadioButtonRange3.Checked Then
            UserTrimActivated = True
            UserTrimMin = 410
            UserTrimMax = 425
        End If
    End Sub


    ''' <summary>
    ''' Same recomputation, triggered by the fixed 410 to 425 button.
    ''' </summary>
    Private Sub RadioButtonRange3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonRange3.CheckedChanged
        If RadioButtonRange1.Checked Then
            UserTrimActivated = False
        End If

        If RadioButtonRange2.Checked Then
            UserTrimActivated = True
            UserTrimMin = NumericEditUserTrimMin.Value
            UserTrimMax = NumericEditUserTrimMax.Value
        End If

        If RadioButtonRange3.Checked Then
            UserTrimActivated = True
            UserTrimMin = 410
            UserTrimMax = 425
        End If
    End Sub

    ''' <summary>
    ''' A bound edit changes the shared state only while the custom range is checked. Nothing here
    ''' requires min to be at most max.
    ''' </summary>
    Private Sub NumericEditUserTrimMin_ValueChanged(sender As Object, e As EventArgs) Handles NumericEditUserTrimMin.ValueChanged
        If RadioButtonRange1.Checked Then
            UserTrimActivated = False
        End If

        If RadioButtonRange2.Checked Then
            UserTrimActivated = True
            UserTrimMin = NumericEditUserTrimMin.Value
            UserTrimMax = NumericEditUserTrimMax.Value
        End If

        If RadioButtonRange3.Checked Then
            UserTrimActivated = True
            UserTrimMin = 410
            UserTrimMax = 425
        End If
    End Sub

    ''' <summary>
    ''' Same as the minimum edit, for the maximum bound.
    ''' </summary>
    Private Sub NumericEditUserTrimMax_ValueChanged(sender As Object, e As EventArgs) Handles NumericEditUserTrimMax.ValueChanged
        If RadioButtonRange1.Checked Then
            UserTrimActivated = False
        End If

        If RadioButtonRange2.Checked Then
            UserTrimActivated = True
            UserTrimMin = NumericEditUserTrimMin.Value
            UserTrimMax = NumericEditUserTrimMax.Value
        End If

        If RadioButtonRange3.Checked Then
            UserTrimActivated = True
            UserTrimMin = 410
            UserTrimMax = 425
        End If
    End Sub
End Class
