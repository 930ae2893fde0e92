Imports OBLEMEX
Imports NationalInstruments.UI

Public Class GraphToolTests
    <Fact>
    Public Sub ResetGoesToTheTrimRangeOrTheUserRange()
        OnUiThread(Sub()
                       Prepare(OneDevice(AddressOf Diamond))
                       Dim main As Full = OBLEMEX.My.MyProject.Forms.Full
                       main.ScatterGraph1.XAxes(0).Range = New Range(300, 1000)
                       main.ToolStripButton3.PerformClick()
                       Assert.Equal({410.0, 750.0}, {main.ScatterGraph1.XAxes(0).Range.Minimum, main.ScatterGraph1.XAxes(0).Range.Maximum})
                       UserTrimActivated = True
                       UserTrimMin = 450
                       UserTrimMax = 600
                       main.ToolStripButton3.PerformClick()
                       Assert.Equal({450.0, 600.0}, {main.ScatterGraph1.XAxes(0).Range.Minimum, main.ScatterGraph1.XAxes(0).Range.Maximum})
                   End Sub)
    End Sub

    <Fact>
    Public Sub CursorToolPutsTheCursorAtTheCentre()
        OnUiThread(Sub()
                       Prepare(OneDevice(AddressOf Diamond))
                       Dim main As Full = OBLEMEX.My.MyProject.Forms.Full
                       main.ScatterGraph1.XAxes(0).Range = New Range(400, 1000)
                       main.ToolStripButton4.PerformClick()
                       Assert.True(main.ScatterGraph1.Cursors(1).Visible)
                       Assert.Equal(700.0, main.ScatterGraph1.Cursors(1).XPosition)
                       Assert.Equal(33000.0, main.ScatterGraph1.Cursors(1).YPosition)
                   End Sub)
    End Sub
End Class
