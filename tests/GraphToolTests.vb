Imports OBLEMEX
Imports NationalInstruments.UI

''' <summary>The graph toolstrip of the advanced mode, with the mouse on the graph.</summary>
Public Class GraphToolTests
    ''' <summary>Advanced mode with a spectrum in plot 0; the start autoscales the Y axis.</summary>
    Private Shared Function GraphWithSpectrum() As Full
        ' StartWithDiamond writes the one natural-diamond device and returns once the main window
        ' shows its instrument panel or its error panel.
        Dim main As Full = StartWithDiamond()
        Click(main.PictureBoxGraphGray)
        ' The graph mode is entered first and the spectrum plotted after it: 401 points at 1 nm
        ' steps, 400 to 800 nm.
        Dim x As Double() = Enumerable.Range(400, 401).Select(Function(v) CDbl(v)).ToArray()
        main.ScatterGraph1.Plots(0).PlotXY(x, x.Select(AddressOf Diamond).ToArray())
        Return main
    End Function

    Private Shared Function Ends(ByVal axis As Axis) As Double()
        ' The range comes back as {minimum, maximum}, so a whole range is checked with one
        ' Assert.Equal.
        Return {axis.Range.Minimum, axis.Range.Maximum}
    End Function

    <Fact>
    Public Sub ZoomAndPanByDragThenResetGivesBackTheTrimRange()
        OnUiThread(Sub()
                       Dim main As Full = GraphWithSpectrum()
                       Dim graph As WindowsForms.ScatterGraph = main.ScatterGraph1
                       ' Both ranges are taken before any tool is used, because the reset at the
                       ' end must give back shownY but not shownX.
                       Dim shownX As Double() = Ends(graph.XAxes(0))
                       Dim shownY As Double() = Ends(graph.YAxes(0))
                       ' ToolStripButton1 acts as the zoom tool: a drag from a quarter to a half
                       ' of the graph's size must narrow both axes at both ends.
                       main.ToolStripButton1.PerformClick()
                       Drag(graph, New Point(graph.Width \ 4, graph.Height \ 4), New Point(graph.Width \ 2, graph.Height \ 2))
                       Dim zoomedX As Double() = Ends(graph.XAxes(0))
                       Dim zoomedY As Double() = Ends(graph.YAxes(0))
                       Assert.True(zoomedX(0) > shownX(0) AndAlso zoomedX(1) < shownX(1))
                       Assert.True(zoomedY(0) > shownY(0) AndAlso zoomedY(1) < shownY(1))
                       ' Dragging right and down brings what lay left and above into view.
                       main.ToolStripButton2.PerformClick()
                       ' ToolStripButton2 pans. The drag moves 100 px right and 50 px down, and
                       ' the X span must stay the zoomed span to 6 decimal places.
                       Drag(graph, New Point(200, 200), New Point(300, 250))
                       Assert.True(graph.XAxes(0).Range.Minimum < zoomedX(0) AndAlso graph.YAxes(0).Range.Minimum > zoomedY(0))
                       Assert.Equal(zoomedX(1) - zoomedX(0), graph.XAxes(0).Range.Maximum - graph.XAxes(0).Range.Minimum, 6)
                       ' ToolStripButton3 resets X to 410–750, not the 400–800 of the data, and Y
                       ' to the range autoscaled at the start.
                       main.ToolStripButton3.PerformClick()
                       Assert.Equal({410.0, 750.0}, Ends(graph.XAxes(0)))
                       Assert.Equal(shownY, Ends(graph.YAxes(0)))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ResetGoesToTheUserRangeWhenOneIsSet()
        OnUiThread(Sub()
                       ' Reading My.Forms creates the default Full window without showing it, so
                       ' no device connects before the reset.
                       Prepare(OneDevice(AddressOf Diamond))
                       Dim main As Full = OBLEMEX.My.MyProject.Forms.Full
                       ' With UserTrimActivated the reset takes UserTrimMin and UserTrimMax, here
                       ' 450 and 600, in place of 410–750.
                       UserTrimActivated = True
                       UserTrimMin = 450
                       UserTrimMax = 600
                       main.ToolStripButton3.PerformClick()
                       Assert.Equal({450.0, 600.0}, Ends(main.ScatterGraph1.XAxes(0)))
                   End Sub)
    End Sub

    <Fact>
    Public Sub CursorToolPutsTheCursorAtTheCentreAndADragSnapsItToTheSpectrum()
        OnUiThread(Sub()
                       Dim main As Full = GraphWithSpectrum()
                       Dim graph As WindowsForms.ScatterGraph = main.ScatterGraph1
                       ' An X range of 400–1000 puts the centre at 700, where ToolStripButton4
                       ' shows Cursors(1). Its Y is the midpoint of the smallest and largest
                       ' counts, which need not be a point of the spectrum.
                       graph.XAxes(0).Range = New Range(400, 1000)
                       main.ToolStripButton4.PerformClick()
                       Dim cursor As XYCursor = graph.Cursors(1)
                       Assert.True(cursor.Visible)
                       Assert.Equal(700.0, cursor.XPosition)
                       Dim y As Double() = graph.Plots(0).GetYData()
                       Assert.Equal((y.Min() + y.Max()) / 2, cursor.YPosition, 6)
                       ' After a drag left and up, Array.IndexOf must find the cursor's X exactly
                       ' among the plotted X values, or y(-1) throws. The cursor's Y must then
                       ' equal that point's count, not the mouse's height.
                       Drag(graph, New Point(graph.Width \ 2, graph.Height \ 2), New Point(graph.Width \ 4, 5))
                       Dim i As Integer = Array.IndexOf(graph.Plots(0).GetXData(), cursor.XPosition)
                       Assert.InRange(cursor.XPosition, 401.0, 699.0)
                       Assert.Equal(y(i), cursor.YPosition)
                   End Sub)
    End Sub
End Class
