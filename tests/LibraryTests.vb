Imports OBLEMEX

''' <summary>The reference library and the saved spectra beside the graph.</summary>
Public Class LibraryTests
    ''' <summary>
    ''' The folder sits beside the exe and is not deleted between tests, so each test rewrites the
    ''' files it needs.
    ''' </summary>
    Private Shared ReadOnly LibraryFolder As String = Path.Combine(App_Path(), "TestLibrary")

    ''' <summary>A library as the program's readers want it: CRLF lines, ";" fields.</summary>
    Private Shared Function StartWithLibrary() As Full
        Directory.CreateDirectory(LibraryFolder)
        ' EXA_Ref.txt holds one "name;file;memo" row per reference after a # line. The final ""
        ' ends the text with a CRLF.
        File.WriteAllText(Path.Combine(LibraryFolder, "EXA_Ref.txt"), String.Join(vbCrLf,
            "# name;file;memo", "Ruby;ruby.txt;Red", "Diamond, natural;natural.txt;N3", "Diamond, brown;brown.txt;Brown",
            "Synth. diamond HPHT;hpht.txt;Grown", "Emerald;emerald.txt;Green", ""))
        ' Only natural.txt is written here; the other rows name files that do not exist until a
        ' test writes them.
        WriteReference("natural.txt", "# reference", 420, 1.5)
        ' LibPath points the program's library at this folder.
        Return StartWithDiamond("LibPath=" & LibraryFolder)
    End Function

    ''' <summary>A reference spectrum from 400 to 800 nm with one peak, after the given first lines.</summary>
    Private Shared Sub WriteReference(ByVal name As String, ByVal firstLines As String, ByVal centre As Double, ByVal height As Double)
        ' The file has 401 invariant "wl,counts" lines for 400–800 nm, a peak of width 3 at
        ' centre, then a "#EOF" line.
        File.WriteAllText(Path.Combine(LibraryFolder, name), firstLines & vbCrLf & String.Join(vbCrLf,
            Enumerable.Range(400, 401).Select(Function(wl) FormattableString.Invariant($"{wl},{Peak(wl, centre, height, 3)}"))) & vbCrLf & "#EOF" & vbCrLf)
    End Sub

    Private Shared Function Rows(ByVal main As Full) As String()
        Return main.ListView1.Items.Cast(Of ListViewItem).Select(Function(item) item.Text).ToArray()
    End Function

    <Fact>
    Public Sub LibraryListsDiamondsThenColoredStonesSorted()
        OnUiThread(Sub()
                       Dim main As Full = StartWithLibrary()
                       ' Diamond names are listed in sorted order under "Diamonds:", then a row of
                       ' three spaces, then the other stones sorted, though the file lists Ruby
                       ' first.
                       Assert.Equal({"Diamonds:", "Diamond, brown", "Diamond, natural", "Synth. diamond HPHT", "   ", "Colored stones:", "Emerald", "Ruby"}, Rows(main))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ReferenceOverlaysScaledCopiesAndOpens()
        OnUiThread(Sub()
                       Dim main As Full = StartWithLibrary()
                       Dim x As Double() = Enumerable.Range(400, 401).Select(Function(v) CDbl(v)).ToArray()
                       ' The live spectrum peaks at 3000 at 450 nm. Button2 overlays a reference
                       ' in Plots(3) and shows its memo.
                       main.ScatterGraph1.Plots(0).PlotXY(x, x.Select(Function(wl) Peak(wl, 450, 3000, 5)).ToArray())
                       Click(main.PictureBoxGraphGray)
                       main.ListView1.Items(1).Selected = True
                       main.Button2.PerformClick()
                       Assert.Equal("Reference spectrum: N3", main.LabelInstruction.Text)
                       Dim overlay As Double() = main.ScatterGraph1.Plots(3).GetYData()
                       ' The overlay is scaled so its maximum matches the live maximum of 3000,
                       ' though natural.txt peaks at 1.5, and it still peaks at 420 nm.
                       Assert.Equal(3000, overlay.Max(), 6)
                       Assert.Equal(420.0, main.ScatterGraph1.Plots(3).GetXData()(Array.IndexOf(overlay, overlay.Max())))
                       ' Label10 copies the overlay into the live plot.
                       Click(main.Label10, "OnDoubleClick")
                       ' The live plot now holds the scaled copy, maximum 3000, and Plots(3) is
                       ' emptied.
                       Assert.Equal(3000, main.ScatterGraph1.Plots(0).GetYData().Max(), 6)
                       Assert.Empty(main.ScatterGraph1.Plots(3).GetXData())
                       ' A double-click on the row opens the reference itself as the spectrum.
                       Click(main.ListView1, "OnDoubleClick")
                       ' The reference opens unscaled, maximum 1.5, with all 401 points.
                       Assert.Equal(1.5, main.ScatterGraph1.Plots(0).GetYData().Max(), 6)
                       Assert.Equal(401, main.ScatterGraph1.Plots(0).GetXData().Length)
                       ' A blank line in a reference is passed over, by the overlay and the opened spectrum alike.
                       WriteReference("brown.txt", "# reference" & vbCrLf, 430, 2)
                       main.Button1.PerformClick()
                       overlay = main.ScatterGraph1.Plots(3).GetYData()
                       Assert.Equal(1.5, overlay.Max(), 6)
                       Assert.Equal(430.0, main.ScatterGraph1.Plots(3).GetXData()(Array.IndexOf(overlay, overlay.Max())))
                       Click(main.ListView1, "OnDoubleClick")
                       ' Opening brown.txt gives its own height of 2, so the blank line did not
                       ' stop the read.
                       Assert.Equal(2.0, main.ScatterGraph1.Plots(0).GetYData().Max(), 6)
                   End Sub)
    End Sub

    <Fact>
    Public Sub MySpectraListsTheSavedTextFiles()
        OnUiThread(Sub()
                       Dim main As Full = StartWithLibrary()
                       Dim saved As String = Path.Combine(LibraryFolder, "Saved")
                       Directory.CreateDirectory(saved)
                       ' The files are empty and written out of order, and one of them is not
                       ' .txt.
                       For Each name As String In {"b.txt", "a.txt", "c.png"}
                           File.WriteAllText(Path.Combine(saved, name), "")
                       Next
                       SavePath = saved
                       Click(main.PictureBoxGraphGray)
                       ' Button7 lists only the .txt files of SavePath, sorted under a heading,
                       ' whatever their content. Button9 brings back the library list.
                       main.Button7.PerformClick()
                       Assert.Equal({"MySpectra folder:", "a.txt", "b.txt"}, Rows(main))
                       main.Button9.PerformClick()
                       Assert.Equal("Diamonds:", Rows(main).First())
                   End Sub)
    End Sub
End Class
