Imports OBLEMEX

Public Class ScanTests
    <Fact>
    Public Sub DarkReferenceThenScanningPlotsTheResampledSpectrum()
        OnUiThread(Sub()
                       ' The probe is capped for the dark reference: it sees 100 counts at 100 ms.
                       Prepare(OneDevice(Function(wl) 100), "UseDark=1")
                       Dim main As Full = StartProgram()
                       main.Button6.PerformClick()
                       Assert.Equal("Ready to start", main.Label5.Text)
                       Assert.Equal(1280.0, CDbl(Dark1280(500)), 3)
                       Assert.Equal(5.0, CDbl(Dark5(500)), 3)
                       ' The same device now answers with the diamond spectrum, so the scans see a
                       ' signal different from the dark reference.
                       WriteDevice("S0670001_STS", AddressOf Diamond)
                       ' The instruction panel's second OK is its label as much as its button.
                       Click(main.Label7)
                       Dim plot As NationalInstruments.UI.ScatterPlot = main.ScatterGraph1.Plots(0)
                       Assert.True(WaitFor(Function() plot.GetXData().Length > 0))
                       Dim x As Double() = plot.GetXData()
                       Assert.Equal(340, x.First())
                       Assert.Equal(850, x.Last())
                       ' 340 to 850 in steps of 1 gives 850 − 340 + 1 = 511 points, whatever the
                       ' device's own pixel grid is.
                       Assert.Equal(511, x.Length)
                       Dim y As Double() = plot.GetYData()
                       ' The strongest point of the resampled diamond spectrum lies at 414.
                       Assert.Equal(414, x(Array.IndexOf(y, y.Max())))
                       ' The Y axis autoscales to the plotted spectrum.
                       Dim yRange As NationalInstruments.UI.Range = main.ScatterGraph1.YAxes(0).Range
                       Assert.Equal({y.Min(), y.Max()}, {yRange.Minimum, yRange.Maximum})
                   End Sub)
    End Sub

    <Fact>
    Public Sub NaturalDiamondIsReportedPass()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond()
                       ' The first press takes the dark reference and the second starts the
                       ' scanning.
                       main.Button6.PerformClick()
                       main.Button6.PerformClick()
                       ' The verdict can take several scans, so the wait here is up to 30.
                       Assert.True(WaitFor(Function() main.LabelScanning.Text.Trim() = "Pass", 30))
                       Assert.Equal(1, Conclusion)
                       Assert.Equal(Color.SpringGreen, main.Tank1.FillColor)
                   End Sub)
    End Sub

    ''' <summary>Starts the scan loop past the dark reference (all zero with UseDark=0).</summary>
    Private Shared Sub StartScanning(ByVal main As Full)
        ' The text must be set before the click, because the click checks this label to know
        ' whether the dark step is done.
        main.Label5.Text = "Ready to start"
        main.Button6.PerformClick()
    End Sub

    <Fact>
    Public Sub SaturatedSpectrumHalvesTheExposure()
        OnUiThread(Sub()
                       ' Three times the diamond spectrum pushes the counts into saturation at the
                       ' default exposure.
                       Prepare(OneDevice(Function(wl) Diamond(wl) * 3))
                       Dim main As Full = StartProgram()
                       StartScanning(main)
                       Assert.True(WaitFor(Function() IntegrationTimeFactorSaturation = 0.5))
                       ' 100 ms x 0.5: the next scans take 50 ms, below saturation.
                       Assert.True(WaitFor(Function() wrapper.getIntegrationTime(0) = 50000))
                   End Sub)
    End Sub

    <Fact>
    Public Sub WeakSpectrumAsksForBaseTimesFactor()
        OnUiThread(Sub()
                       Prepare(OneDevice(Function(wl) 200), "IntegrationTime=60")
                       Dim main As Full = StartProgram()
                       ' Both factors are set before the scan starts, so the scan loop sees them
                       ' from its first pass.
                       IntegrationTimeFactor = 2
                       IntegrationTimeFactorSaturation = 0.5
                       StartScanning(main)
                       ' A weak signal asks for base × factor: 60 ms × 2 = 120 ms, or 120000 µs.
                       ' The preset 0.5 is dropped and reset to 1.0 rather than giving 60 × 2 ×
                       ' 0.5.
                       Assert.True(WaitFor(Function() wrapper.getIntegrationTime(0) = 120000))
                       Assert.Equal(1.0, IntegrationTimeFactorSaturation)
                   End Sub)
    End Sub

    <Fact>
    Public Sub CalibrationFileBesideTheExeIsRead()
        OnUiThread(Sub()
                       Prepare(OneDevice(AddressOf Diamond))
                       File.WriteAllText(Path.Combine(App_Path(), "EXACALIB_S0670001.txt"),
                           "# radiometric calibration" & vbCrLf & String.Join(vbCrLf, Enumerable.Range(0, 1024).Select(Function(i) CStr(1 + i Mod 7))) & vbCrLf)
                       Dim main As Full = StartProgram()
                       Assert.True(RadCalExists)
                       ' The largest value in the 1024 lines is 7.
                       Assert.Equal(7.0, MaxRadCalY)
                       ' Index 2 holds 1 + 2 Mod 7 = 3, so the header line is skipped and data
                       ' line i lands at RadCal(i).
                       Assert.Equal(3.0, main.RadCal(2))
                       Assert.True(main.CalibActive.Visible)
                   End Sub)
    End Sub
End Class
