Imports OBLEMEX

Public Class SaveAndSettingTests
    Private Shared ReadOnly SaveFolder As String = Path.Combine(App_Path(), "TestSaved")

    ''' <summary>Saves through the save icon, FormSave's button and the file dialog's own OK.</summary>
    Private Shared Function Save(ByVal main As Full, ByVal button As Func(Of FormSave, Button), ByVal pattern As String) As String
        If Directory.Exists(SaveFolder) Then Directory.Delete(SaveFolder, True)
        Directory.CreateDirectory(SaveFolder)
        SavePath = SaveFolder
        AnswerDialogs(Sub(dialog) button(CType(dialog, FormSave)).PerformClick(),
                      Sub(fileDialog) CType(fileDialog.AcceptButton, Button).PerformClick())
        Click(main.PictureBoxSave)
        Return Directory.GetFiles(SaveFolder, pattern).Single()
    End Function

    <Fact>
    Public Sub SpectrumIsSavedWithItsHeader()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond()
                       main.ScatterGraph1.Plots(0).PlotXY({410.0, 411.0}, {5.0, 6.5})
                       Dim lines As String() = File.ReadAllLines(Save(main, Function(f) f.Button1, "*.txt"))
                       Assert.Contains("# SerialNumber=S0670001", lines)
                       Assert.Contains(lines, Function(line) line.StartsWith("# ExposureTime="))
                       Assert.Equal({"410,5", "411,6.5", "#EOF"}, lines.Skip(lines.Length - 3))
                   End Sub)
    End Sub

    <Fact>
    Public Sub GraphIsSavedAsAPictureOnWhite()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond()
                       Using picture As New Bitmap(Save(main, Function(f) f.Button2, "*.png"))
                           Assert.Equal(Imaging.ImageFormat.Png, picture.RawFormat)
                           Assert.Equal(main.ScatterGraph1.Size, picture.Size)
                           Assert.Equal(Color.White.ToArgb(), picture.GetPixel(1, 1).ToArgb())
                       End Using
                       Assert.Equal(Color.Black, main.ScatterGraph1.BackColor)
                   End Sub)
    End Sub

    <Fact>
    Public Sub SettingsOkAppliesRangeTimeAndSavePath()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond("SaveAllowed=0")
                       AnswerDialogs(Sub(dialog)
                                         Dim settings As Setting = dialog
                                         settings.RadioButtonRange2.Checked = True
                                         settings.NumericEditUserTrimMin.Value = 452
                                         settings.NumericEditUserTrimMax.Value = 600
                                         settings.RadioButton2.Checked = True
                                         settings.TextBoxSavePath.Text = SaveFolder
                                         settings.Button1.PerformClick()
                                     End Sub)
                       Click(main.PictureBox6)
                       Assert.True(UserTrimActivated)
                       Assert.Equal({450, 600}, {UserTrimMin, UserTrimMax})
                       Assert.Equal(2.0, IntegrationTimeFactor)
                       Dim ini As New IniFile(Path.Combine(App_Path(), "Settings.ini"))
                       Assert.Equal(SaveFolder, ini.GetString("Settings", "SavePath", ""))
                       Assert.Equal(1, ini.GetInteger("Settings", "SaveAllowed", 0))
                   End Sub)
    End Sub
End Class
