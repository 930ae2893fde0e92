Imports OBLEMEX

''' <summary>The header icons and hidden controls of the main window.</summary>
Public Class HeaderTests
    ''' <summary>
    ''' Clicking the blue icon turns Sound off and shows the gray one. Clicking the gray icon turns
    ''' it back on.
    ''' </summary>
    <Fact>
    Public Sub SoundIconsToggleSound()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond()
                       Click(main.PictureBoxSoundBlue)
                       Assert.False(Sound)
                       Assert.True(main.PictureBoxSoundGray.Visible)
                       Click(main.PictureBoxSoundGray)
                       Assert.True(Sound)
                       Assert.True(main.PictureBoxSoundBlue.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub PassAndReferPlayTheirSounds()
        OnUiThread(Sub()
                       ' Counts of 1 let one analysis give a pass or a refer. The proximity limit
                       ' of 10000 matches DetectionTests, where a UV of 20000 over a peakless
                       ' spectrum refers.
                       Dim main As Full = StartWithDiamond("RequiredIDCount=1", "RequiredNoIDCount=1", "ProximitySensingLimit=10000")
                       Dim passPlayed, referPlayed As Boolean
                       ' Each sound plays on its own worker, 2 for pass and 4 for refer. A flag is
                       ' set only when that worker completes without an error.
                       AddHandler main.BackgroundWorker2.RunWorkerCompleted, Sub(s, e) passPlayed = e.Error Is Nothing
                       AddHandler main.BackgroundWorker4.RunWorkerCompleted, Sub(s, e) referPlayed = e.Error Is Nothing
                       ' 511 points at 1 nm from 340 to 850, the grid that the scan loop analyses.
                       Dim x As Double() = Enumerable.Range(340, 511).Select(Function(v) CDbl(v)).ToArray()
                       main.ScatterGraph1.Plots(0).PlotXY(x, x.Select(AddressOf Diamond).ToArray())
                       ' MaxUV is left as the program's start sets it. The N3 peaks of Diamond
                       ' give the pass.
                       main.DoNatDiamPLAnalysis()
                       ' WaitFor pumps messages, because the worker's completion is posted to this
                       ' UI thread.
                       Assert.True(WaitFor(Function() passPlayed))
                       main.ScatterGraph1.Plots(0).PlotXY(x, x.Select(Function(wl) Broad(wl, 0)).ToArray())
                       ' The broad spectrum has no N3 peaks, and a UV of 20000 is above the limit,
                       ' so the miss refers.
                       MaxUV = 20000
                       main.DoNatDiamPLAnalysis()
                       Assert.True(WaitFor(Function() referPlayed))
                   End Sub)
    End Sub

    <Fact>
    Public Sub GraphModePausesPlaysAndReturnsToDetection()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond()
                       ' Entering the graph mode sets WasteMode and shows the graph and the Play
                       ' icon.
                       Click(main.PictureBoxGraphGray)
                       Assert.True(WasteMode)
                       Assert.True(main.ScatterGraph1.Visible)
                       Assert.True(main.PictureBoxPlay.Visible)
                       ' Play and Pause flip WasteMode and swap with each other. Leaving through
                       ' the blue graph icon clears WasteMode and Graph and brings back the tank
                       ' and the aiming instruction.
                       Click(main.PictureBoxPlay)
                       Assert.False(WasteMode)
                       Assert.True(main.PictureBoxPause.Visible)
                       Click(main.PictureBoxPause)
                       Assert.True(WasteMode)
                       Click(main.PictureBoxGraphBlue)
                       Assert.False(WasteMode)
                       Assert.False(Graph)
                       Assert.False(main.ScatterGraph1.Visible)
                       Assert.True(main.Tank1.Visible)
                       Assert.StartsWith("Point the probe tip", main.LabelInstruction.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub VersionElevenShowsTheJScreenHeader()
        OnUiThread(Sub()
                       ' Ver=11 in Settings.ini gives the J-Screen product name, shows PanelHRD
                       ' and hides Label8.
                       Dim main As Full = StartWithDiamond("Ver=11")
                       Assert.Equal("J-Screen", ProdName)
                       Assert.True(main.PanelHRD.Visible)
                       Assert.False(main.Label8.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub TechnicianSequenceShowsExprAndDriftSlide()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond()
                       ' The order matters: the double-click alone shows nothing, and only after a
                       ' click on Label8 does the same double-click show Button3 and Slide1.
                       Click(main.LabelInstruction, "OnDoubleClick")
                       Assert.False(main.Button3.Visible)
                       Click(main.Label8)
                       Click(main.LabelInstruction, "OnDoubleClick")
                       Assert.True(main.Button3.Visible)
                       Assert.True(main.Slide1.Visible)
                       ' Moving Slide1 to 3 sets Drift to 3 and raises DriftChanged.
                       main.Slide1.Value = 3
                       Assert.Equal(3.0, Drift)
                       Assert.True(DriftChanged)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ExitIconClosesTheWindow()
        OnUiThread(Sub()
                       Dim main As Full = StartWithDiamond()
                       ' PictureBox2 closes and disposes the window, so OnUiThread's cleanup finds
                       ' no open Full window to stop.
                       Click(main.PictureBox2)
                       Assert.True(main.IsDisposed)
                   End Sub)
    End Sub
End Class
