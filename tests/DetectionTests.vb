Imports OBLEMEX

''' <summary>The rules of DoNatDiamPLAnalysis, fed as the scan loop feeds it: plot 0 holds the
''' spectrum (on the 1 nm grid unless a test says otherwise) and MaxUV the UV seen by the probe.</summary>
Public Class DetectionTests
    Private Shared Sub Analyse(ByVal main As Full, ByVal counts As Func(Of Double, Double), ByVal uv As Double, ByVal times As Integer, Optional ByVal stepNm As Double = 1)
        Dim x As Double() = Enumerable.Range(0, CInt(510 / stepNm) + 1).Select(Function(i) 340 + i * stepNm).ToArray()
        main.ScatterGraph1.Plots(0).PlotXY(x, x.Select(counts).ToArray())
        MaxUV = uv
        For i As Integer = 1 To times
            main.DoNatDiamPLAnalysis()
        Next
    End Sub

    Private Shared Function NewMain() As Full
        Return StartWithDiamond("RequiredIDCount=5", "RequiredNoIDCount=5", "ProximitySensingLimit=10000")
    End Function

    <Fact>
    Public Sub PassNeedsRequiredIdCountHitsInARow()
        OnUiThread(Sub()
                       Dim main As Full = NewMain()
                       DebugData = True
                       Analyse(main, AddressOf Diamond, 0, 4)
                       Assert.Equal(0, Conclusion)
                       Assert.NotEqual("Pass", main.LabelScanning.Text.Trim())
                       Analyse(main, AddressOf Diamond, 0, 1)
                       Assert.Equal(1, Conclusion)
                       Assert.Equal("Pass", main.LabelScanning.Text.Trim())
                       Assert.Contains("Result: N3: 111111111", main.LabelDebug.Text)
                       ' The slopes are read on the 1 nm grid, however densely the spectrum is sampled.
                       Analyse(main, AddressOf Diamond, 0, 1, 0.5)
                       Assert.Contains("Result: N3: 111111111", main.LabelDebug.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ReferNeedsRequiredNoIdCountUvMissesInARow()
        OnUiThread(Sub()
                       Dim main As Full = NewMain()
                       Analyse(main, Function(wl) Broad(wl, 0), 20000, 4)
                       Assert.Equal(Color.Red, main.Tank1.FillColor)
                       ' A hit between the misses starts the refer count again.
                       Analyse(main, AddressOf Diamond, 20000, 1)
                       Analyse(main, Function(wl) Broad(wl, 0), 20000, 4)
                       Assert.Equal(0, Conclusion)
                       Analyse(main, Function(wl) Broad(wl, 0), 20000, 1)
                       Assert.Equal(2, Conclusion)
                       Assert.Equal("Refer", main.LabelScanning.Text.Trim())
                   End Sub)
    End Sub

    <Fact>
    Public Sub MissWithoutUvKeepsScanning()
        OnUiThread(Sub()
                       Dim main As Full = NewMain()
                       Analyse(main, Function(wl) Broad(wl, 0), 5000, 6)
                       Assert.Equal(0, Conclusion)
                       Assert.Equal("Scanning...", main.LabelScanning.Text.Trim())
                       Assert.Equal(0.0, main.Tank1.Value)
                   End Sub)
    End Sub
End Class
