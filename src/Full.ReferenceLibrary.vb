' Fills the reference list view and loads a chosen reference as the displayed spectrum.
' PopulateListViewLibraryItems reads the reference list file once and scans its lines twice: first
' for diamond entries, then for everything else. Each group is sorted by its first column and
' appended under a bold white header row. The two buttons clear the view, set ReferenceListMode
' and refill it from the library or from saved spectra. Double-clicking a row calls
' OpenReferenceAsNewSpectrum, which uses ReferenceListMode to pick the column that names the file,
' parses X,Y pairs from that file and plots them on ScatterGraph1.
Imports System.IO
Imports System.Math
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Partial Public Class Full
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends to whatever ListView1 already holds and styles Items(0) as the first header, so
    ''' callers clear the view first, as both buttons do. Reflist is reused as the three-column
    ''' buffer for every row added.
    ''' </summary>
    Public Sub PopulateListViewLibraryItems()

        Dim ReferenceListLine As ListViewItem

        LibraryExists = True

        Reflist(0) = "Diamonds:"
        Reflist(1) = ""
        Reflist(2) = ""
        ReferenceListLine = New ListViewItem(Reflist)
        ListView1.Items.Add(ReferenceListLine)

        ' Items(0) is this header only when the view was empty on entry.
        ListView1.Items(0).SubItems(0).ForeColor = Color.White
        ListView1.Items(0).SubItems(0).Font = New Font("Segoe UI", 13, FontStyle.Bold)

        ' Rows are gathered here first so they can be sorted before any is shown.
        Dim DiamondsTable As DataTable = New DataTable()
        DiamondsTable.Columns.Add("Column1")
        DiamondsTable.Columns.Add("Column2")
        DiamondsTable.Columns.Add("Column3")

        ' If the file cannot be opened the constructor throws and nothing below runs, though the
        ' Diamonds header is already in the view.
        Dim ReferenceListreader As New StreamReader(ReferenceListFullName)
        Dim Content As String = ReferenceListreader.ReadToEnd()
        ' The text splits on carriage returns only. Each following piece keeps its leading line
        ' feed, which the loop strips.
        Dim lines() As String = Content.Split(vbCr)
        ReferenceListreader.Close()

        Dim LineCount As Integer = 0
        Dim currentLine As String
        Dim data() As Object

        ' Pieces 0 to UBound-1 are visited, so text after the last carriage return is not read.
        ' For "A;b;c" CrLf "B;d;e" CrLf the split gives "A;b;c", LF+"B;d;e" and LF; the loop reads
        ' the first two, but without the final line break "B;d;e" would be the last piece and
        ' skipped.
        For i As Integer = 0 To UBound(lines) - 1
            currentLine = lines(i)
            ' Line feeds and tabs are removed anywhere in the line, not only at its ends; after
            ' the split on carriage returns the vbCrLf and vbCr replacements have nothing left to
            ' match.
            currentLine = Replace(currentLine, vbLf, "")
            currentLine = Replace(currentLine, vbCrLf, "")
            currentLine = Replace(currentLine, vbCr, "")
            currentLine = Replace(currentLine, vbTab, "")
            currentLine = Trim(currentLine)
            ' Done after trimming, so an asterisk turns into a line break inside the displayed
            ' text instead of being trimmed away.
            currentLine = Replace(currentLine, "*", vbNewLine)


            ' Blank lines and lines starting with # are skipped.
            If Not Strings.Left(currentLine, 1) = "#" And Len(currentLine) > 0 Then

                ' Matching is by prefix only, so any line beginning with "Diamond" counts; every
                ' other data line goes to the colored stones pass below.
                If Strings.Left(currentLine, 7) = "Diamond" Or Strings.Left(currentLine, 14) = "Synth. diamond" Then

                    ' A kept line needs at least two semicolons: name, the file name that
                    ' OpenReferenceAsNewSpectrum joins to ReferenceListPath, and a third column.
                    ' With fewer, data(2) is out of range and the method throws; fields past the
                    ' third are ignored.
                    data = Split(currentLine, ";")
                    Reflist(0) = Trim(data(0))
                    Reflist(1) = Trim(data(1))
                    Reflist(2) = Trim(data(2))

                    DiamondsTable.Rows.Add(Trim(data(0)), Trim(data(1)), Trim(data(2)))
                    LineCount += 1


                End If

            End If

        Next

        Dim DiamondsTableView As DataView
        DiamondsTableView = DiamondsTable.DefaultView
        ' The columns hold strings, so the sort is textual: "Diamond 10" sorts before "Diamond 9".
        DiamondsTableView.Sort = "Column1 ASC"

        Dim sortedDTDiamonds As DataTable

        ' ToTable materialises the rows in sorted order so they can be read by index.
        sortedDTDiamonds = DiamondsTableView.ToTable()

        Dim ij As Integer
        For ij = 0 To sortedDTDiamonds.Rows.Count - 1

            Reflist(0) = sortedDTDiamonds.Rows(ij).Item(0)
            Reflist(1) = sortedDTDiamonds.Rows(ij).Item(1)
            Reflist(2) = sortedDTDiamonds.Rows(ij).Item(2)

            ReferenceListLine = New ListViewItem(Reflist)
            ListView1.Items.Add(ReferenceListLine)

        Next



        ' A row of spaces separates the two groups.
        Reflist(0) = "   "
        Reflist(1) = ""
        Reflist(2) = ""
        ReferenceListLine = New ListViewItem(Reflist)
        ListView1.Items.Add(ReferenceListLine)

        Reflist(0) = "Colored stones:"
        Reflist(1) = ""
        Reflist(2) = ""
        ReferenceListLine = New ListViewItem(Reflist)
        ListView1.Items.Add(ReferenceListLine)

        ' The header just added is the last item, so it is styled through index Count - 1.
        ListView1.Items(ListView1.Items.Count - 1).SubItems(0).ForeColor = Color.White
        ListView1.Items(ListView1.Items.Count - 1).SubItems(0).Font = New Font("Segoe UI", 13, FontStyle.Bold)

        Dim ColoredStonesTable As DataTable = New DataTable()
        ColoredStonesTable.Columns.Add("Column1")
        ColoredStonesTable.Columns.Add("Column2")
        ColoredStonesTable.Columns.Add("Column3")

        LineCount = 0

        ' Second pass over the same lines with the same cleanup, keeping exactly the data lines
        ' the first pass rejected.
        For i As Integer = 0 To UBound(lines) - 1
            currentLine = lines(i)
            currentLine = Replace(currentLine, vbLf, "")
            currentLine = Replace(currentLine, vbCrLf, "")
            currentLine = Replace(currentLine, vbCr, "")
            currentLine = Replace(currentLine, vbTab, "")
            currentLine = Trim(currentLine)
            currentLine = Replace(currentLine, "*", vbNewLine)

            If Not Strings.Left(currentLine, 1) = "#" And Len(currentLine) > 0 Then
                If Not Strings.Left(currentLine, 7) = "Diamond" Then
                    If Not Strings.Left(currentLine, 14) = "Synth. diamond" Then

                        data = Split(currentLine, ";")
                        Reflist(0) = Trim(data(0))
                        Reflist(1) = Trim(data(1))
                        Reflist(2) = Trim(data(2))

                        ColoredStonesTable.Rows.Add(Trim(data(0)), Trim(data(1)), Trim(data(2)))
                        LineCount += 1

                    End If
                End If
            End If

        Next

        Dim ColoredStonesTableView As DataView

        ColoredStonesTableView = ColoredStonesTable.DefaultView
        ColoredStonesTableView.Sort = "Column1 ASC"
        Dim sortedDT As DataTable


        sortedDT = ColoredStonesTableView.ToTable()


        For ij = 0 To sortedDT.Rows.Count - 1

            Reflist(0) = sortedDT.Rows(ij).Item(0)
            Reflist(1) = sortedDT.Rows(ij).Item(1)
            Reflist(2) = sortedDT.Rows(ij).Item(2)

            ReferenceListLine = New ListViewItem(Reflist)
            ListView1.Items.Add(ReferenceListLine)

        Next

        ' Selects the Diamonds header so the view opens with an item selected.
        ListView1.Items(0).Selected = True

    End Sub

    ''' <summary>
    ''' Clearing is required because the fill methods append and treat Items(0) as the first header.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ListView1.Items.Clear()
        ReferenceListMode = "SavedSpectra"
        PopulateListViewMySpectraItems()
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ListView1.Items.Clear()
        ReferenceListMode = "Library"
        PopulateListViewLibraryItems()
    End Sub

    ''' <summary>
    ''' Needs a selected row, otherwise SelectedItems(0) throws. Header and spacer rows in library
    ''' mode have an empty second column, so the path ends in a backslash, FileExists returns False
    ''' and nothing is plotted; any mode other than the two checked leaves the path empty with the
    ''' same result.
    ''' </summary>
    Public Sub OpenReferenceAsNewSpectrum()
        Dim fileExists As Boolean
        Dim path As String = ""

        If ReferenceListMode = "Library" Then
            path = ReferenceListPath & "\" & ListView1.SelectedItems(0).SubItems(1).Text
        End If

        If ReferenceListMode = "SavedSpectra" Then
            path = SavePath & "\" & ListView1.SelectedItems(0).SubItems(0).Text
        End If

        fileExists = My.Computer.FileSystem.FileExists(path)

        If fileExists Then
            Dim sr As New StreamReader(path)
            Dim Content As String = sr.ReadToEnd()
            Dim lines() As String = Content.Split(vbCr)
            sr.Close()

            Dim XValues() As Double
            Dim YValues() As Double

            Dim dataArray() As Object
            Dim LineCount As Integer = 0
            Dim currentLine As String

            ' Unlike the library scan, this loop also visits the piece after the last carriage
            ' return.
            For i As Integer = 0 To UBound(lines)
                currentLine = lines(i)
                currentLine = Replace(currentLine, vbLf, "")
                currentLine = Replace(currentLine, vbCrLf, "")
                currentLine = Replace(currentLine, vbCr, "")
                currentLine = Trim(currentLine)

                ' A line starting with #EOF ends the data. Lines after it are ignored.
                If Strings.Left(currentLine, 4) = "#EOF" Then Exit For

                ' Every other line holding a comma or a tab is read as an X,Y point; blank lines
                ' and "#" comments are skipped.
                If Not Strings.Left(currentLine, 1) = "#" AndAlso (InStr(currentLine, ",") > 0 OrElse InStr(currentLine, vbTab) > 0) Then
                    ' Both arrays grow by one slot per accepted point, so X and Y always stay the
                    ' same length.
                    ReDim Preserve XValues(LineCount)
                    ReDim Preserve YValues(LineCount)

                    ' A comma wins over a tab when a line has both.
                    If InStr(currentLine, ",") Then
                        dataArray = Split(currentLine, ",")
                    ElseIf InStr(currentLine, vbTab) Then
                        dataArray = Split(currentLine, vbTab)
                    End If

                    ' Val reads the leading number and ignores what follows, always with a period
                    ' as decimal separator: "412.5,1030" gives X 412.5 and Y 1030, and a
                    ' non-numeric field gives 0.
                    XValues(LineCount) = Val(Trim(dataArray(0)))
                    YValues(LineCount) = Val(Trim(dataArray(1)))

                    LineCount += 1
                End If
            Next

            ' Plot 3 is emptied and hidden and plot 0 replaced by the loaded points; other plots
            ' keep their data.
            ScatterGraph1.Plots(3).ClearData()
            ScatterGraph1.Plots(3).Visible = False

            ScatterGraph1.Plots(0).ClearData()
            ScatterGraph1.Plots(0).PlotXY(XValues, YValues)

        End If

    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        OpenReferenceAsNewSpectrum()
    End Sub

End Class
