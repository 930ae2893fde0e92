' Event handlers for the main window switch it between live scanning, a paused graph view with a
' reference-spectrum overlay, and a gauge-only view. Pause (Button3_Click) sets WasteMode True,
' shifts and narrows ScatterGraph1 and shows the reference list. Play (PictureBoxPlay_Click)
' reverses that shift and clears the overlay, so pause and play must alternate with LibraryExists
' unchanged for the graph to return to its place. Picking a reference in ListView1 reads its file,
' scales it to the live spectrum's peak and draws it as Plots(3). ToolStripButton3 is then clicked
' in code to reset the view.
Imports System.IO
Imports System.Threading
Imports System.Math
Imports System.Threading.Thread
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports System.ComponentModel

Partial Public Class Full
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resumes acquisition after a pause; the graph shift subtracted here must match the one
    ''' Button3_Click added.
    ''' </summary>
    Private Sub PictureBoxPlay_Click(sender As Object, e As EventArgs) Handles PictureBoxPlay.Click

        ' Brief zoom pulse as click feedback: with ZoomPixels 10 the box grows by 10 and moves 5
        ' up and left, so it stays centred, then it shrinks back after ZoomTime milliseconds.
        With PictureBoxPlay
            .Width = .Width + ZoomPixels
            .Height = .Height + ZoomPixels
            .Left = .Left - (ZoomPixels / 2)
            .Top = .Top - (ZoomPixels / 2)
            .Refresh()
            System.Threading.Thread.Sleep(ZoomTime)
            .Width = .Width - ZoomPixels
            .Height = .Height - ZoomPixels
            .Left = .Left + (ZoomPixels / 2)
            .Top = .Top + (ZoomPixels / 2)
            .Refresh()
        End With

        LabelInstruction.Text = "Advanced User Mode activated." & vbCrLf & _
        "Natural diamond detection is OFF."
        LabelInstruction.Visible = True
        ' Picks the same shift that Button3_Click chose from LibraryExists, so the graph returns
        ' exactly to its unpaused left edge and width.
        If LibraryExists = True Then
            ScatterGraph1.Left = ScatterGraph1.Left - PauseGraphShift
            ScatterGraph1.Width = ScatterGraph1.Width + PauseGraphShift
        Else
            ScatterGraph1.Left = ScatterGraph1.Left - PauseGraphSmallShift
            ScatterGraph1.Width = ScatterGraph1.Width + PauseGraphSmallShift
        End If

        ScatterGraph1.InteractionMode = CType(128, GraphInteractionModes)
        ScatterGraph1.InteractionModeDefault = CType(3, GraphDefaultInteractionMode)
        ScatterGraph1.Cursors(1).Visible = False

        ScatterGraph1.ResetZoomPan()

        PictureBoxPause.Visible = True
        PictureBoxPlay.Visible = False
        LabelScanning.Visible = True
        Refresh()

        ' Clearing WasteMode marks acquisition as running; PictureBoxGraphBlue_Click checks this
        ' flag to know whether a resume is needed first.
        WasteMode = False
        ToolStrip1.Visible = False
        PanelRef.Visible = False
        PanelRef2.Visible = False

        ' The reference overlay belongs only to the paused view, so it is dropped on resume.
        ScatterGraph1.Plots(3).ClearData()

    End Sub

    ''' <summary>
    ''' Sets the same interaction settings as ToolStripButton3 but keeps the current zoom and axis
    ''' range.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ScatterGraph1.InteractionMode = CType(128, GraphInteractionModes)
        ScatterGraph1.InteractionModeDefault = CType(3, GraphDefaultInteractionMode)
        ScatterGraph1.Cursors(1).Visible = False
    End Sub

    ''' <summary>
    ''' Differs from ToolStripButton1 only in the default interaction mode it sets.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ScatterGraph1.InteractionMode = CType(128, GraphInteractionModes)
        ScatterGraph1.InteractionModeDefault = CType(8, GraphDefaultInteractionMode)
        ScatterGraph1.Cursors(1).Visible = False
    End Sub

    ''' <summary>
    ''' Public so the reference loader and Label10_DoubleClick can call it via PerformClick to
    ''' restore the default view after replotting.
    ''' </summary>
    Public Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click

        ScatterGraph1.InteractionMode = CType(128, GraphInteractionModes)
        ScatterGraph1.InteractionModeDefault = CType(3, GraphDefaultInteractionMode)
        ScatterGraph1.Cursors(1).Visible = False


        ScatterGraph1.ResetZoomPan()
        ' A user trim replaces the axis range only when it differs from the default limits, e.g.
        ' user 450..900 against default 410..1000 gives an X axis of 450..900; an equal trim keeps
        ' the range ResetZoomPan produced.
        If UserTrimActivated = True And (UserTrimMin <> TrimMin Or UserTrimMax <> TrimMax) Then
            ScatterGraph1.XAxes(0).Range = New Range(UserTrimMin, UserTrimMax)
        End If

        If UserTrimActivated = False Then
            ScatterGraph1.XAxes(0).Range = New Range(TrimMin, TrimMax)
        End If
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click

        ' Places the cursor in the middle of the visible range, e.g. an X range of 400..1000 gives
        ' 1000 - 600/2 = 700.
        ScatterGraph1.Cursors(1).SnapMode = CType(2, CursorSnapMode)

        Dim CentreYValue As Double = ScatterGraph1.YAxes(0).Range.Maximum - (ScatterGraph1.YAxes(0).Range.Maximum - ScatterGraph1.YAxes(0).Range.Minimum) / 2
        Dim CentreXValue As Double = ScatterGraph1.XAxes(0).Range.Maximum - (ScatterGraph1.XAxes(0).Range.Maximum - ScatterGraph1.XAxes(0).Range.Minimum) / 2
        ScatterGraph1.Cursors(1).YPosition = CentreYValue
        ScatterGraph1.Cursors(1).XPosition = CentreXValue
        ScatterGraph1.Cursors(1).Visible = True
        ' Switches the graph from zoom/pan interaction to cursor dragging; the other toolbar
        ' buttons hide the cursor again and restore zooming.
        ScatterGraph1.InteractionMode = CType(32, GraphInteractionModes)
        ScatterGraph1.InteractionModeDefault = CType(0, GraphDefaultInteractionMode)

    End Sub

    Private Sub Panel3_Paint(sender As Object, e As PaintEventArgs) Handles Panel3.Paint
    End Sub

    ''' <summary>
    ''' Fires on deselection too, with no items selected, so the overlay is cleared before each new
    ''' pick is drawn.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged

        If ListView1.SelectedItems.Count = 0 Then
            LabelInstruction.Text = ""
            ScatterGraph1.Plots(3).ClearData()
        Else
            ' Header and placeholder rows have no file behind them, so they only clear the
            ' overlay.
            If ListView1.SelectedItems.Item(0).Text = "No reference selected" Then
                LabelInstruction.Text = ""
                ScatterGraph1.Plots(3).ClearData()
            ElseIf ListView1.SelectedItems.Item(0).Text = "#### COLORED STONES ####" Then
                LabelInstruction.Text = ""
                ScatterGraph1.Plots(3).ClearData()
            ElseIf ListView1.SelectedItems.Item(0).Text = "Saved spectra:" Then
                LabelInstruction.Text = ""
                ScatterGraph1.Plots(3).ClearData()
            Else
                ' Library rows keep the display name in column 2 and the file name in column 1;
                ' saved-spectrum rows use column 0 for both.
                If ReferenceListMode = "Library" Then LabelInstruction.Text = "Reference spectrum: " & ListView1.SelectedItems.Item(0).SubItems.Item(2).Text
                If ReferenceListMode = "SavedSpectra" Then LabelInstruction.Text = "Reference spectrum: " & ListView1.SelectedItems.Item(0).SubItems.Item(0).Text
                Dim ReferenceFile As String = ""
                If ReferenceListMode = "Library" Then ReferenceFile = ReferenceListPath & "\" & ListView1.SelectedItems.Item(0).SubItems.Item(1).Text
                If ReferenceListMode = "SavedSpectra" Then ReferenceFile = SavePath & "\" & ListView1.SelectedItems.Item(0).SubItems.Item(0).Text
                Dim FileExists As Boolean
                FileExists = My.Computer.FileSystem.FileExists(ReferenceFile)
                ' A missing file falls through to the final Else, which clears the label and
                ' overlay instead of raising an error.
                If FileExists = True Then
                    ' NormFactor becomes the highest live intensity whose wavelength lies strictly
                    ' between 409 and 1000; the reference is scaled to this peak.
                    Dim NormFactor As Double
                    NormFactor = 0
                    Dim Xarr As Object = ScatterGraph1.Plots(0).GetXData
                    Dim Yarr As Object = ScatterGraph1.Plots(0).GetYData
                    For i1 As Integer = 0 To UBound(Yarr) - 1
                        If Xarr(i1) > 409 And Xarr(i1) < 1000 Then
                            If Yarr(i1) > NormFactor Then
                                NormFactor = Yarr(i1)
                            End If
                        End If
                    Next
                    Dim sr As StreamReader
                    sr = New StreamReader(ReferenceFile)
                    Dim ReaderBuffer As String
                    ReaderBuffer = sr.ReadToEnd
                    ' Splitting on CR alone, then stripping LF below, makes both CRLF and CR-only
                    ' files yield one entry per line.
                    Dim DataLines() As String = ReaderBuffer.Split(vbCr)
                    sr.Close()
                    Dim strLine As String
                    Dim n As Integer = 0
                    Dim i As Integer
                    Dim ArrWL(), ArrIS() As Double
                    Dim WLArray() As Object
                    For i = 0 To UBound(DataLines)
                        strLine = DataLines(i)
                        strLine = Replace(strLine, vbLf, "")
                        strLine = Replace(strLine, vbCrLf, "")
                        strLine = Replace(strLine, vbCr, "")
                        strLine = Trim(strLine)
                        ' A line starting with "#EOF" ends parsing; every other line starting with
                        ' "#" is skipped as a comment, and so is a line with neither a comma nor a
                        ' tab.
                        If Strings.Left(strLine, 4) = "#EOF" Then
                            Exit For
                        ElseIf Strings.Left(strLine, 1) <> "#" AndAlso (InStr(strLine, ",") > 0 OrElse InStr(strLine, vbTab) > 0) Then
                            ReDim Preserve ArrWL(n)
                            ReDim Preserve ArrIS(n)
                            If InStr(strLine, ",") Then
                                WLArray = Split(strLine, ",")
                            ElseIf InStr(strLine, vbTab) Then
                                WLArray = Split(strLine, vbTab)
                            End If
                            ArrWL(n) = Val(Trim(WLArray(0)))
                            ArrIS(n) = Val(Trim(WLArray(1)))
                            n = n + 1
                        End If
                    Next
                    ' MaxIS is the reference peak inside the same 409..1000 band used for
                    ' NormFactor, so both spectra share one scale.
                    Dim NormArrIS(), MaxIS As Double
                    ReDim NormArrIS(UBound(ArrIS))
                    MaxIS = 0
                    For i = 0 To UBound(ArrIS)
                        If ArrWL(i) > 409 And ArrWL(i) < 1000 Then
                            If ArrIS(i) > MaxIS Then MaxIS = ArrIS(i)
                        End If
                    Next
                    For i = 0 To UBound(ArrIS)
                        ' Example: live peak 5000, reference peak 2500, reference point 1000 gives
                        ' 5000 * 1000 / 2500 = 2000; with no positive live peak the raw values are
                        ' kept.
                        If NormFactor > 0 Then
                            NormArrIS(i) = NormFactor * (ArrIS(i) / MaxIS)
                        Else
                            NormArrIS(i) = ArrIS(i)
                        End If
                    Next
                    ' Keeps only the points inside the 409..1000 band, so the overlay covers the
                    ' same span as the live spectrum it is compared with.
                    Dim n2 As Integer = 0
                    Dim ArrWL2(), ArrNIS2() As Double
                    ReDim ArrWL2(n2)
                    ReDim ArrNIS2(n2)
                    For i = 0 To UBound(ArrWL)
                        If ArrWL(i) > 409 And ArrWL(i) < 1000 Then
                            ReDim Preserve ArrWL2(n2)
                            ReDim Preserve ArrNIS2(n2)
                            ArrWL2(n2) = ArrWL(i)
                            ArrNIS2(n2) = NormArrIS(i)
                            n2 = n2 + 1
                        End If
                    Next
                    ScatterGraph1.Plots(3).ClearData()
                    ScatterGraph1.Plots(3).PlotXYAppend(ArrWL2, ArrNIS2)
                    ' Resets zoom and trim range so the new overlay shows at the normal scale.
                    ToolStripButton3.PerformClick()

                    ScatterGraph1.Plots(3).Visible = True
                    ScatterGraph1.Refresh()

                Else
                    LabelInstruction.Text = ""
                    ScatterGraph1.Plots(3).ClearData()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Pauses acquisition; it also handles the gray graph icon and the pause icon, so each of them
    ''' enters the paused graph view.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click, PictureBoxGraphGray.Click, PictureBoxPause.Click

        PanelInst.Visible = False
        Tank1.Visible = False
        Graph = True
        PictureBoxGraphBlue.Visible = True
        PictureBoxGraphGray.Visible = False
        PictureBox6.Enabled = True
        PictureBox6.Visible = True
        If SaveAllowed = True Then PictureBoxSave.Visible = True

        LabelInstruction.Text = "Advanced User Mode activated." & vbCrLf & _
        "Natural diamond detection is OFF."
        LabelInstruction.Visible = True
        PictureBoxPause.Visible = True
        PictureBoxPlay.Visible = True

        Label8.Left = 277
        Label2.Left = 357

        ScatterGraph1.Visible = True
        ' Replaces the text set a few lines above, so this paused message is the one shown.
        LabelInstruction.Text = "Advanced User Mode activated. Data acquisition is paused. Click Play-button to continue acquisition." & vbCrLf & _
        "Natural diamond detection is OFF."
        LabelInstruction.Visible = True
        PictureBoxPause.Visible = False
        PictureBoxPlay.Visible = True
        LabelScanning.Visible = False
        WasteMode = True

        ' Only with a reference library is there room for the list panels, so the graph gives up
        ' the larger PauseGraphShift; otherwise only the smaller shift.
        If LibraryExists = True Then
            ScatterGraph1.Left = ScatterGraph1.Left + PauseGraphShift
            ScatterGraph1.Width = ScatterGraph1.Width - PauseGraphShift
            ToolStrip1.Visible = True
            PanelRef.Visible = True
            PanelRef2.Visible = True
            ' Selecting the first row raises SelectedIndexChanged, which starts the paused view
            ' with no overlay drawn.
            ListView1.Items(0).Selected = True
        Else
            ScatterGraph1.Left = ScatterGraph1.Left + PauseGraphSmallShift
            ScatterGraph1.Width = ScatterGraph1.Width - PauseGraphSmallShift
        End If

        Refresh()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' UP
        Try
            ' With no selection SelectedIndices(0) throws, and past the first row Items(-1)
            ' throws; the empty Catch makes both a no-op.
            Dim i As Integer = ListView1.SelectedIndices(0) - 1
            ListView1.Items(i).Selected = True
            ListView1.EnsureVisible(i)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' DOWN
        Try
            ' Past the last row the index is out of range and the Catch leaves the selection as it
            ' was.
            Dim i As Integer = ListView1.SelectedIndices(0) + 1
            ListView1.Items(i).Selected = True
            ListView1.EnsureVisible(i)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' PAGE UP
        Try
            ' Example: from row 3 the target -7 throws and the Catch selects row 0, so page up
            ' always lands somewhere.
            Dim i As Integer = ListView1.SelectedIndices(0) - 10
            ListView1.Items(i).Selected = True
            ListView1.EnsureVisible(i)
        Catch ex As Exception
            ListView1.Items(0).Selected = True
            ListView1.EnsureVisible(0)
        End Try

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' PAGE DOWN
        Try
            ' Example: from row 95 of 100 the target 105 throws and the Catch selects the last
            ' row.
            Dim i As Integer = ListView1.SelectedIndices(0) + 10
            ListView1.Items(i).Selected = True
            ListView1.EnsureVisible(i)
        Catch ex As Exception
            ListView1.Items(ListView1.Items.Count - 1).Selected = True
            ListView1.EnsureVisible(ListView1.Items.Count - 1)
        End Try
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click, Label7.Click
        ' Two-step start driven by Label5.Text: the first click runs FullDark and moves to "Ready
        ' to start", and Exit Sub keeps that same click from also starting the scan.
        If Label5.Text = "Initializing" Then
            Label7.ForeColor = Color.DarkGray
            Label5.Text = "Please wait..."
            Label4.Text = ""
            Me.Refresh()
            FullDark()
            Label5.Text = "Ready to start"
            Label4.Text = "1. Remove the black plastic cap from the probe end." & vbCrLf & "2. Switch the UV light source ON." & vbCrLf & "3. Press 'OK' to start testing."
            ' Label7 was grayed while FullDark ran, so restoring its colour shows the button is
            ' usable again.
            Label7.ForeColor = Color.White
            Me.Refresh()
            Exit Sub
        End If
        If Label5.Text = "Ready to start" Then
            PanelInst.Visible = False
            Me.Refresh()
            ' The IsBusy check stops a repeated click from calling RunWorkerAsync on a running
            ' worker, which would throw.
            If BackgroundWorker1.IsBusy <> True Then BackgroundWorker1.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Makes the selected reference overlay the live spectrum: points strictly between 412 and 1001
    ''' are copied into Plots(0) one by one, then the overlay is cleared and the view reset.
    ''' </summary>
    Private Sub Label10_DoubleClick(sender As Object, e As EventArgs) Handles Label10.DoubleClick

        Dim Yarr As Object = ScatterGraph1.Plots(3).GetYData
        Dim Xarr As Object = ScatterGraph1.Plots(3).GetXData
        ScatterGraph1.Plots(0).ClearData()
        For i1 As Integer = 0 To UBound(Xarr)
            If Xarr(i1) > 412 And Xarr(i1) < 1001 Then
                ScatterGraph1.Plots(0).PlotXYAppend(Xarr(i1), Yarr(i1))
            End If
        Next

        ScatterGraph1.Plots(0).Visible = True
        ScatterGraph1.Plots(3).ClearData()
        ToolStripButton3.PerformClick()

    End Sub

    ''' <summary>
    ''' Left empty so that a single click does nothing; only the double-click handler above acts on
    ''' Label10.
    ''' </summary>
    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click

    End Sub

    Private Sub PictureBox10_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub PictureBox11_Click(sender As Object, e As EventArgs) Handles PictureBox11.Click

    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click

    End Sub

    Private Sub PanelStart_Paint(sender As Object, e As PaintEventArgs) Handles PanelStart.Paint
    End Sub

    Private Sub BackgroundWorker2_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        ' The worker stays busy while the sound plays, so a pass during it does not restart it.
        TPass.PlaySync()
    End Sub

    Private Sub BackgroundWorker4_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker4.DoWork
        ' Runs the refer sound on its own worker in the same way BackgroundWorker2 runs the pass
        ' sound.
        TRefer.PlaySync()
    End Sub

    Private Sub PictureBoxSoundBlue_Click(sender As Object, e As EventArgs) Handles PictureBoxSoundBlue.Click
        ' Clearing Sound turns sound off; the blue and gray icons swap so only the icon for the
        ' current state shows.
        Sound = False
        PictureBoxSoundBlue.Visible = False
        PictureBoxSoundGray.Visible = True
        ' Playing the silent sound cuts a pass or refer sound that is still playing.
        TSilent.Play()
    End Sub

    Private Sub PictureBoxSoundGray_Click(sender As Object, e As EventArgs) Handles PictureBoxSoundGray.Click
        ' Turns sound back on without playing anything; the next pass or refer sound is the first
        ' one heard.
        Sound = True
        PictureBoxSoundGray.Visible = False
        PictureBoxSoundBlue.Visible = True
    End Sub

    Private Sub PictureBoxGraphBlue_Click(sender As Object, e As EventArgs) Handles PictureBoxGraphBlue.Click
        ' A paused graph resumes first, which also undoes the graph shift of the pause.
        If WasteMode = True Then PictureBoxPlay_Click(sender, e)
        ' Graph False switches to the gauge view: the graph and its pause/play, settings and save
        ' icons are hidden and Tank1 is shown.
        Graph = False
        ScatterGraph1.Visible = False
        PictureBoxGraphBlue.Visible = False
        PictureBoxGraphGray.Visible = True
        PictureBoxPause.Visible = False
        PictureBoxPlay.Visible = False
        PictureBox6.Visible = False
        PictureBoxSave.Visible = False
        Tank1.Visible = True
        LabelScanning.Visible = True
        LabelInstruction.Text = "Point the probe tip on colorless to near colorless (colors D-N) diamond. " & ProdName & " reports 'PASS' when it detects a natural diamond." & vbCrLf & "Note! Do not use this operating mode for testing fancy colored diamonds or colored gems."
    End Sub

    Private Sub PictureBoxSave_Click(sender As Object, e As EventArgs) Handles PictureBoxSave.Click
        ' Shown modally, so the window waits until the save dialog closes.
        FormSave.ShowDialog()
    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        ' Modal like the save dialog; the form resumes only after the settings window closes.
        Setting.ShowDialog()
    End Sub

    ''' <summary>
    ''' The window has no border, so the header icon and the error panel's OK are its exit.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click, Label11.Click
        ' CancelAsync only requests a stop and throws if the worker does not support cancellation;
        ' spectrometers are closed before the form closes.
        BackgroundWorker1.CancelAsync()
        wrapper.closeAllSpectrometers()
        Me.Close()
    End Sub

    ''' <summary>
    ''' A click on the brand, then a double-click on the instruction line, toggles the technician
    ''' controls: the hidden "expr" button and the drift slide.
    ''' </summary>
    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click, Label8.DoubleClick, Label1.Click, PictureBox4.Click
        ' Only arms the sequence; LabelInstruction_DoubleClick acts on it and disarms it again.
        FirstAdminSequenceDetected = True
    End Sub

    Private Sub LabelInstruction_DoubleClick(sender As Object, e As EventArgs) Handles LabelInstruction.DoubleClick
        If FirstAdminSequenceDetected = True Then
            AdminMode = Not AdminMode
            Button3.Visible = AdminMode
            Slide1.Visible = AdminMode
            ' Disarming means every toggle needs a fresh brand click first, so a stray
            ' double-click alone changes nothing.
            FirstAdminSequenceDetected = False
        End If
    End Sub

    Private Sub Slide1_AfterChangeValue(sender As Object, e As AfterChangeNumericValueEventArgs) Handles Slide1.AfterChangeValue
        ' Drift takes the slide's current value each time it changes.
        Drift = Slide1.Value
        ' FullMiddle then re-reads the wavelengths shifted by the new drift.
        DriftChanged = True
    End Sub

    ''' <summary>
    ''' Adds a header row and then one row per .txt file in SavePath, sorted by name; the styling
    ''' and selection of Items(0) assume the header is the list's first row.
    ''' </summary>
    Public Sub PopulateListViewMySpectraItems()

        ' Reflist is reused for every row, so columns 1 and 2 stay blank for the file rows added
        ' below.
        Reflist(0) = "MySpectra folder:"
        Reflist(1) = ""
        Reflist(2) = ""
        Dim itemX As New ListViewItem(Reflist)
        ListView1.Items.Add(itemX)
        ListView1.Items(0).SubItems(0).ForeColor = Color.White
        ListView1.Items(0).SubItems(0).Font = New Font("Segoe UI", 13, FontStyle.Bold)
        Dim dt As New DataTable
        dt.Columns.Add("Column1")

        Dim folder As New DirectoryInfo(SavePath)
        ' A missing folder leaves only the header, and nothing is selected.
        If Not folder.Exists Then
            Exit Sub
        End If

        Try
            For Each file As FileInfo In folder.GetFiles
                ' The extension match is case-sensitive, so a file ending in ".TXT" is not listed.
                If file.Extension = ".txt" Then
                    dt.Rows.Add(file.Name)
                End If
            Next
        Catch ex As Exception
            ' A failure while enumerating files also leaves only the header, with no selection.
            Exit Sub
        End Try

        Dim dv As DataView = dt.DefaultView
        ' A DataView sort orders the names alphabetically before they are added.
        dv.Sort = "Column1 ASC"
        Dim sortedDT As DataTable = dv.ToTable()
        For index As Integer = 0 To sortedDT.Rows.Count - 1
            Reflist(0) = sortedDT.Rows(index)(0)


            itemX = New ListViewItem(Reflist)
            ListView1.Items.Add(itemX)

        Next
        ' Selecting the header raises SelectedIndexChanged, so the new list starts with no
        ' overlay.
        ListView1.Items(0).Selected = True

    End Sub

End Class
