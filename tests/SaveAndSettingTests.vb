Imports OBLEMEX

''' <summary>
''' Each test drives the real main form through its own dialogs and then checks the written files,
''' the Settings.ini values and the shared module state.
''' </summary>
Public Class SaveAndSettingTests
    ''' <summary>The save folder that the build makes beside the exe, named by the shipped SavePath.</summary>
    Private Shared ReadOnly SaveFolder As String = Path.Combine(App_Path(), "MySpectra")

    ''' <summary>Whether the last save showed an error message.</summary>
    Private Shared ErrorShown As Boolean

    ''' <summary>Saves through the save icon, FormSave's button and the file dialog's own OK.</summary>
    Private Shared Function Save(ByVal main As Full, ByVal button As Func(Of FormSave, Button), ByVal pattern As String) As String
        ' Emptying the folder first is what lets Single at the end pick out this save's file; if
        ' the save writes nothing, or two files match the pattern, Single throws and the test
        ' fails there.
        For Each earlier As String In Directory.GetFiles(SaveFolder)
            File.Delete(earlier)
        Next
        ' The flag is reset on every call, so a test reads only the result of its latest save.
        ErrorShown = False
        ' A third dialog is the save's error message: closed, so that the test goes on; FormSave,
        ' which a failed spectrum save leaves open, is closed too.
        Using AnswerDialogs(Sub(dialog)
                                button(CType(dialog, FormSave)).PerformClick()
                                dialog.Close()
                            End Sub,
                            Sub(fileDialog) CType(fileDialog.AcceptButton, Button).PerformClick(),
                            Sub(message)
                                ErrorShown = True
                                message.Close()
                            End Sub)
            ' The handlers answer the dialogs in the order they appear: FormSave gets the chosen
            ' button, then the file dialog is accepted through its AcceptButton, then any error
            ' message sets the flag and is closed.
            Click(main.PictureBoxSave)
        End Using
        Return Directory.GetFiles(SaveFolder, pattern).Single()
    End Function

    <Fact>
    Public Sub SpectrumIsSavedWithItsHeaderAndReadBackFromMySpectra()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond()
                       Click(main.PictureBoxGraphGray)
                       ' Four points are plotted, but only the last three data lines are checked
                       ' below, just before "#EOF"; the 410 point is checked when the file is read
                       ' back.
                       Dim x As Double() = {410.0, 411.0, 412.0, 413.0}
                       main.ScatterGraph1.Plots(0).PlotXY(x, {5.0, 6.5, 8.0, 7.0})
                       ' Numbers keep a dot decimal under a decimal-comma culture too.
                       Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                       Dim saved As String
                       Try
                           ' Under de-DE, 6.5 would format as "6,5", which would clash with the
                           ' comma that separates the columns; the expected "411,6.5" matches only
                           ' if the writer ignores the thread culture.
                           Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                           saved = Save(main, Function(f) f.Button1, "*.txt")
                       Finally
                           ' Restoring in Finally keeps the German culture from leaking into later
                           ' code on this UI thread, even when the save throws.
                           Threading.Thread.CurrentThread.CurrentCulture = culture
                       End Try
                       Assert.False(ErrorShown)
                       Dim lines As String() = File.ReadAllLines(saved)
                       ' The header carries the serial of the device that StartWithDiamond
                       ' connects.
                       Assert.Contains("# SerialNumber=S0670001", lines)
                       Assert.Contains(lines, Function(line) line.StartsWith("# ExposureTime="))
                       ' Whole numbers lose their decimals: 8.0 is written as "8" and 7.0 as "7".
                       Assert.Equal({"411,6.5", "412,8", "413,7", "#EOF"}, lines.Skip(lines.Length - 4))
                       ' The program reads its own file back: selected, it is overlaid; double-clicked, it opens.
                       main.Button7.PerformClick()
                       ' Single fails if the saved file is missing from the list or listed twice.
                       main.ListView1.Items.Cast(Of ListViewItem).Single(Function(row) row.Text = Path.GetFileName(saved)).Selected = True
                       ' Plots(3) is where the selected file is overlaid, so it must hold data
                       ' after the selection.
                       Assert.NotEmpty(main.ScatterGraph1.Plots(3).GetXData())
                       Click(main.ListView1, "OnDoubleClick")
                       ' After the double-click, plot 0 holds all four original X values, 410
                       ' included, so the whole file was read back.
                       Assert.Equal(x, main.ScatterGraph1.Plots(0).GetXData())
                       ' A write that fails (the device is gone) is shown, and what was written is closed.
                       wrapper.closeAllSpectrometers()
                       ' The folder is emptied again, so this finds the file from the failed write
                       ' only.
                       saved = Save(main, Function(f) f.Button1, "*.txt")
                       Assert.True(ErrorShown)
                       ' The failed file still exists, and its first line starts with "#####".
                       Assert.StartsWith("#####", File.ReadAllLines(saved).First())
                   End Sub)
    End Sub

    <Fact>
    Public Sub GraphIsSavedAsAPictureOnWhiteAndOnBlack()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond()
                       ' Each call saves a PNG through one FormSave button and checks the
                       ' background colour in the picture.
                       Dim savedOn = Sub(button As Func(Of FormSave, Button), back As Color)
                                         Using picture As New Bitmap(Save(main, button, "*.png"))
                                             Assert.Equal(Imaging.ImageFormat.Png, picture.RawFormat)
                                             ' The picture has the graph's own size, and pixel
                                             ' (1,1) is taken as a background pixel.
                                             Assert.Equal(main.ScatterGraph1.Size, picture.Size)
                                             Assert.Equal(back.ToArgb(), picture.GetPixel(1, 1).ToArgb())
                                         End Using
                                         ' Whatever colour the picture was drawn on, the graph on
                                         ' screen must be black again afterwards.
                                         Assert.Equal(Color.Black, main.ScatterGraph1.BackColor)
                                     End Sub
                       savedOn(Function(f) f.Button2, Color.White)
                       savedOn(Function(f) f.Button3, Color.Black)
                   End Sub)
    End Sub

    <Fact>
    Public Sub SettingsOkAppliesRangeTimeAndSavePath()
        OnUiThread(Sub()
                       ' SaveAllowed starts at 0 so that the 1 checked at the end can only come
                       ' from the Settings OK.
                       Dim main As Full = StartWithDiamond("SaveAllowed=0")
                       AnswerDialogs(Sub(dialog)
                                         Dim settings As Setting = dialog
                                         settings.RadioButtonRange2.Checked = True
                                         ' The minimum is entered as 452, but 450 is expected
                                         ' back, so the stored value is not simply the one typed.
                                         settings.NumericEditUserTrimMin.Value = 452
                                         settings.NumericEditUserTrimMax.Value = 600
                                         settings.RadioButton2.Checked = True
                                         settings.TextBoxSavePath.Text = SaveFolder
                                         settings.Button1.PerformClick()
                                     End Sub)
                       ' Clicking PictureBox6 opens the Setting dialog that the handler above
                       ' fills in and confirms.
                       Click(main.PictureBox6)
                       Assert.True(UserTrimActivated)
                       ' With RadioButtonRange2 checked, the entered range becomes the user trim
                       ' and turns it on.
                       Assert.Equal({450, 600}, {UserTrimMin, UserTrimMax})
                       ' RadioButton2 in the dialog gives an integration time factor of 2.
                       Assert.Equal(2.0, IntegrationTimeFactor)
                       Dim ini As New IniFile(Path.Combine(App_Path(), "Settings.ini"))
                       Assert.Equal(SaveFolder, ini.GetString("Settings", "SavePath", ""))
                       Assert.Equal(1, ini.GetInteger("Settings", "SaveAllowed", 0))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SettingsOkWithTheAdvancedPartOnlyOpenedKeepsRunning()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond()
                       ' Button3 only opens the advanced part, and the notice that follows OK is
                       ' closed by the second handler.
                       Using AnswerDialogs(Sub(dialog)
                                               Dim settings As Setting = dialog
                                               settings.Button3.PerformClick()
                                               settings.Button1.PerformClick()
                                           End Sub,
                                           Sub(notice) notice.Close())
                           Click(main.PictureBox6)
                       End Using
                       ' The main form must still be alive when the wait of 2 ends; in the next
                       ' test, a changed drift value makes it close instead.
                       Assert.False(WaitFor(Function() main.IsDisposed, 2))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SettingsOkWithTheAdvancedPartWritesDriftAndShutsDown()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond()
                       AnswerDialogs(Sub(dialog)
                                         Dim settings As Setting = dialog
                                         settings.Button3.PerformClick()
                                         ' A drift of -2 replaces the default, and this change is
                                         ' what leads to the shutdown checked below.
                                         settings.TrackBar1.Value = -2
                                         settings.Button1.PerformClick()
                                     End Sub,
                                     Sub(notice) notice.Close())
                       Click(main.PictureBox6)
                       Assert.True(WaitFor(Function() main.IsDisposed))
                       ' The new drift is written to Settings.ini under Settings before the
                       ' program closes.
                       Assert.Equal(-2, New IniFile(Path.Combine(App_Path(), "Settings.ini")).GetInteger("Settings", "Drift", 0))
                   End Sub)
    End Sub
End Class
