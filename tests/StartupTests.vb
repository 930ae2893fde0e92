Imports OBLEMEX

Public Class StartupTests
    <Fact>
    Public Sub StartAppliesSettingsAndConnectsTheDevice()
        OnUiThread(Sub()
                       ' The two setting strings override the defaults, and both values are
                       ' checked after start-up.
                       Dim main As Full = StartWithDiamond("IntegrationTime=80", "TrimMin=420")
                       Assert.Equal("EXA", ProdName)
                       Assert.Equal(80, IntegrationTime)
                       Assert.Equal(420, TrimMin)
                       Assert.True(main.PictureBoxSoundBlue.Visible)
                       Assert.True(main.PictureBoxGraphGray.Visible)
                       Assert.True(main.PanelInst.Visible)
                       Assert.Equal("STS", ConnectedSpectrometerModel)
                       ' The STS reports 1024 pixels, and 1 to 1023 is the range kept from them.
                       Assert.Equal(1, FirstPixelOfTheSpectrometer)
                       Assert.Equal(1023, LastPixelOfTheSpectrometer)
                   End Sub)
    End Sub

    <Fact>
    Public Sub StartWithoutDeviceShowsTheErrorPanel()
        OnUiThread(Sub()
                       ' Prepare is given Nothing, so no device is present when the program
                       ' starts.
                       Prepare(Nothing)
                       Dim main As Full = StartProgram()
                       Assert.True(main.PanelError.Visible)
                       ' The error panel is shown and the shared error flag is set.
                       Assert.True(ErrorDetected)
                   End Sub)
    End Sub
End Class
