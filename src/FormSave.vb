''' <summary>
''' Writes the spectrum shown on the main form's graph either as a text file or as a picture. The
''' text path reads plot 0's X and Y arrays from Full.ScatterGraph1 and writes them under a header
''' filled from wrapper calls for spectrometerIndex. The picture paths change the same graph for a
''' moment (caption visibility, width and, for Button2, colors through ChangeImage), render it with
''' ToImage, then undo those changes in a Finally block. ChangeImage and ChangeImageBack share the
''' OriginalLayout_* variables, so ChangeImageBack gives the right result only after ChangeImage has
''' filled them. Each handler closes the form at its end unless the text write fails.
''' </summary>
Public Class FormSave
    ''' <summary>
    ''' Writes the spectrum as text, refreshes the saved-spectra list when that list mode is active,
    ''' and closes the form. A cancelled dialog skips the write but still reaches the refresh and
    ''' the close.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'SAVE DATA IN *.txt FILE
        Dim FileName As String
        Dim FileNameMD5 As String
        Dim myWriter As System.IO.StreamWriter
        Dim xs, ys As Object
        Dim i As Integer

        ' The name is built from the current date as eight digits, an underscore, and the 24-hour
        ' time as six digits. The dialog is offered getMD5Hash of that string, upper-cased, with
        ' .txt added.
        FileName = Date.Now.ToString("yyyyMMdd") + "_" + Date.Now.ToString("HHmmss")
        FileNameMD5 = UCase(getMD5Hash(FileName)) + ".txt"

        'define filters for save-file dialog
        With SaveFileDialog1
            .Filter = "txt files (*.txt)|*.txt|rruff files (*.rruff)|*.rruff|All files (*.*)|*.*"
            .FilterIndex = 1
            .DefaultExt = "txt"
            .AddExtension = True
            .InitialDirectory = SavePath
            .OverwritePrompt = True
            .Title = "Save spectrum"
            .FileName = FileNameMD5 'Set default filename
            .RestoreDirectory = True
        End With

        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Dim FolderPath As String
            Dim SpectrumName As String
            ' Only the folder and base name of the chosen path are kept, so the file is always
            ' written with .txt whatever filter or extension was picked. Choosing a.rruff writes
            ' a.txt in the same folder.
            FolderPath = System.IO.Path.GetDirectoryName(SaveFileDialog1.FileName)
            SpectrumName = System.IO.Path.GetFileNameWithoutExtension(SaveFileDialog1.FileName)

            Try
                ' Creates the file, or replaces an existing file of that name.
                myWriter = New System.IO.StreamWriter(FolderPath + "\" + SpectrumName + ".txt")
                ' Sets explicit CRLF line ends for the header and the data lines.
                myWriter.NewLine = vbCrLf
                myWriter.WriteLine("########################################################")
                myWriter.WriteLine("# Contoso - Contoso Gem Devices")
                myWriter.WriteLine("# GemmoRaman Spectrum File RAW")
                myWriter.WriteLine("# SerialNumber=" & wrapper.getSerialNumber(spectrometerIndex))
                ' The time stamp uses the current culture's default date format, unlike the data
                ' lines below.
                myWriter.WriteLine("# TimeStamp=" & Now())
                ' Written as 1000 times the integration time that wrapper returns, so a returned 5
                ' appears as ExposureTime=5000.
                myWriter.WriteLine("# ExposureTime=" & wrapper.getIntegrationTime(spectrometerIndex) * 1000)
                myWriter.WriteLine("# Averages=" & wrapper.getScansToAverage(spectrometerIndex))
                myWriter.WriteLine("# BoxCar=" & wrapper.getBoxcarWidth(spectrometerIndex))
                myWriter.WriteLine("# Notes=" & "EXA")
                myWriter.WriteLine("########################################################")

                ' Only plot 0 is saved. Its data arrays are held as late-bound Objects, so the
                ' indexing below is resolved at run time.
                ys = Full.ScatterGraph1.Plots.Item(0).GetYData
                xs = Full.ScatterGraph1.Plots.Item(0).GetXData
                ' Runs UBound(xs)+1 times, so a 3-point plot gives i = 0, 1, 2. An empty array
                ' gives UBound -1 and no data lines. ys is read with the same index, so a shorter
                ' ys throws and lands in the Catch.
                For i = 0 To UBound(xs)
                    ' Each data line is "x,y", each value written with a dot decimal whatever the
                    ' culture, as the program's readers (Val) take it.
                    myWriter.WriteLine(Convert.ToString(xs(i), Globalization.CultureInfo.InvariantCulture) & "," & Convert.ToString(ys(i), Globalization.CultureInfo.InvariantCulture))
                Next i
                ' #EOF follows the last data line. Close flushes the buffered text to the file.
                myWriter.WriteLine("#EOF")
                myWriter.Close()

            Catch ex As Exception
                ' Any failure while writing closes what was written, is shown and leaves the
                ' handler. The saved-spectra list is not refreshed and the dialog stays open.
                If myWriter IsNot Nothing Then myWriter.Close()
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End If

        ' Reached after a successful save and also after a cancelled dialog.
        If ReferenceListMode = "SavedSpectra" Then
            'Update list of spectra if anything was added, otherwise the spectrum souldn't be generated
            Full.ListView1.Items.Clear()
            Full.PopulateListViewMySpectraItems()
        End If

        ' Only the Exit Sub in the Catch skips this close.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Switches the graph to a light style for export: white background, silver grid and ticks,
    ''' black labels and captions, a solid border, major lines of width 2 and plot 3 in red. Each
    ''' group of changes keeps just one original value in a shared OriginalLayout_* variable, read
    ''' from the Y axis (from the X axis for the caption color). ChangeImageBack later applies that
    ''' single value to both axes.
    ''' </summary>
    Public Sub ChangeImage()
        Full.ScatterGraph1.BackColor = Color.White
        OriginalLayout_MajorDivisions = Full.ScatterGraph1.YAxes(0).MajorDivisions.GridColor
        Full.ScatterGraph1.YAxes(0).MajorDivisions.GridColor = Color.Silver
        Full.ScatterGraph1.XAxes(0).MajorDivisions.GridColor = Color.Silver
        Full.ScatterGraph1.YAxes(0).MajorDivisions.TickColor = Color.Silver
        Full.ScatterGraph1.XAxes(0).MajorDivisions.TickColor = Color.Silver
        OriginalLayout_MinorDivisions = Full.ScatterGraph1.YAxes(0).MinorDivisions.GridColor
        Full.ScatterGraph1.YAxes(0).MinorDivisions.GridColor = Color.Silver
        Full.ScatterGraph1.XAxes(0).MinorDivisions.GridColor = Color.Silver
        Full.ScatterGraph1.YAxes(0).MinorDivisions.TickColor = Color.Silver
        Full.ScatterGraph1.XAxes(0).MinorDivisions.TickColor = Color.Silver
        OriginalLayout_LabelForeColor = Full.ScatterGraph1.YAxes(0).MajorDivisions.LabelForeColor
        Full.ScatterGraph1.YAxes(0).MajorDivisions.LabelForeColor = Color.Black
        Full.ScatterGraph1.XAxes(0).MajorDivisions.LabelForeColor = Color.Black
        OriginalLayout_CaptionForeColor = Full.ScatterGraph1.XAxes(0).CaptionForeColor
        Full.ScatterGraph1.XAxes(0).CaptionForeColor = Color.Black
        Full.ScatterGraph1.YAxes(0).CaptionForeColor = Color.Black

        Full.ScatterGraph1.PlotAreaBorder = NationalInstruments.UI.Border.Solid

        OriginalLayout_XAxesMajorDivisionsLineWidth = Full.ScatterGraph1.XAxes(0).MajorDivisions.LineWidth
        Full.ScatterGraph1.XAxes(0).MajorDivisions.LineWidth = 2

        OriginalLayout_YAxesMajorDivisionsLineWidth = Full.ScatterGraph1.YAxes(0).MajorDivisions.LineWidth
        Full.ScatterGraph1.YAxes(0).MajorDivisions.LineWidth = 2

        ' Plots.Item(3) is the fourth plot, so the graph must hold at least four plots or this
        ' call throws.
        OriginalLayoutPlot3LineColor = Full.ScatterGraph1.Plots.Item(3).LineColor
        Full.ScatterGraph1.Plots.Item(3).LineColor = Color.Red


    End Sub

    ''' <summary>
    ''' Must run after ChangeImage, because it reads the OriginalLayout_* values that ChangeImage
    ''' stored. BackColor and PlotAreaBorder are not taken from saved values; they are set to Black
    ''' and None.
    ''' </summary>
    Public Sub ChangeImageBack()
        Full.ScatterGraph1.BackColor = Color.Black
        Full.ScatterGraph1.YAxes(0).MajorDivisions.GridColor = OriginalLayout_MajorDivisions
        Full.ScatterGraph1.XAxes(0).MajorDivisions.GridColor = OriginalLayout_MajorDivisions
        Full.ScatterGraph1.YAxes(0).MajorDivisions.TickColor = OriginalLayout_MajorDivisions
        Full.ScatterGraph1.XAxes(0).MajorDivisions.TickColor = OriginalLayout_MajorDivisions
        Full.ScatterGraph1.YAxes(0).MinorDivisions.GridColor = OriginalLayout_MinorDivisions
        Full.ScatterGraph1.XAxes(0).MinorDivisions.GridColor = OriginalLayout_MinorDivisions
        Full.ScatterGraph1.YAxes(0).MinorDivisions.TickColor = OriginalLayout_MinorDivisions
        Full.ScatterGraph1.XAxes(0).MinorDivisions.TickColor = OriginalLayout_MinorDivisions
        Full.ScatterGraph1.YAxes(0).MajorDivisions.LabelForeColor = OriginalLayout_LabelForeColor
        Full.ScatterGraph1.XAxes(0).MajorDivisions.LabelForeColor = OriginalLayout_LabelForeColor
        Full.ScatterGraph1.XAxes(0).CaptionForeColor = OriginalLayout_CaptionForeColor
        Full.ScatterGraph1.YAxes(0).CaptionForeColor = OriginalLayout_CaptionForeColor
        Full.ScatterGraph1.PlotAreaBorder = NationalInstruments.UI.Border.None
        Full.ScatterGraph1.XAxes(0).MajorDivisions.LineWidth = OriginalLayout_XAxesMajorDivisionsLineWidth
        Full.ScatterGraph1.YAxes(0).MajorDivisions.LineWidth = OriginalLayout_YAxesMajorDivisionsLineWidth
        Full.ScatterGraph1.Plots.Item(3).LineColor = OriginalLayoutPlot3LineColor

    End Sub

    'Create a PNG image and define the filename using the current date/time. 
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim FileName As String
        Dim FileNameMD5 As String

        ' Same default-name scheme as the text save, with .png added.
        FileName = Date.Now.ToString("yyyyMMdd") + "_" + Date.Now.ToString("HHmmss")
        FileNameMD5 = UCase(getMD5Hash(FileName)) + ".png"

        'define filters for save-file dialog
        With SaveFileDialog1
            .DefaultExt = "png"
            .AddExtension = True
            .OverwritePrompt = True
            .Title = "Save spectrum"
            .FileName = FileNameMD5 'Set default filename
            .RestoreDirectory = True
            .Filter = "PNG (*.png)|*.png"
            .FilterIndex = 1
            .InitialDirectory = SavePath
        End With

        Try
            ' Cancel leaves the graph untouched and the form still closes.
            If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Dim bmp As Bitmap
                Dim PictureName As String
                Dim FolderPath As String

                ' Style and captions change before ToImage so that they appear in the picture. The
                ' Finally block undoes each change even when the save throws.
                ChangeImage()
                Full.ScatterGraph1.XAxes(0).CaptionVisible = True
                Full.ScatterGraph1.YAxes(0).CaptionVisible = True

                ' The widening by PauseGraphShift happens only when both flags are True. The
                ' Finally block subtracts the same amount under the same test, so the width
                ' returns to its old value as long as the flags and PauseGraphShift stay unchanged
                ' in between.
                If LibraryExists And WasteMode Then
                    Full.ScatterGraph1.Width = Full.ScatterGraph1.Width + PauseGraphShift
                End If

                ' ToImage renders the graph's current state into a new Bitmap, which this handler
                ' then disposes in the Finally block.
                bmp = Full.ScatterGraph1.ToImage

                Try
                    ' The image format follows the dialog's selected filter entry, not the
                    ' extension typed in the file name.
                    If SaveFileDialog1.FilterIndex = 1 Then
                        bmp.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Png)
                    End If

                    If SaveFileDialog1.FilterIndex = 2 Then
                        bmp.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Jpeg)
                    End If

                    If SaveFileDialog1.FilterIndex = 3 Then
                        bmp.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Gif)
                    End If

                    If SaveFileDialog1.FilterIndex = 4 Then
                        bmp.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Tiff)
                    End If
                Finally
                    ' Even when the save fails, the picture is released and the graph restored.
                    bmp.Dispose()
                    If LibraryExists And WasteMode Then
                        Full.ScatterGraph1.Width = Full.ScatterGraph1.Width - PauseGraphShift
                    End If

                    ChangeImageBack()
                    Full.ScatterGraph1.XAxes(0).CaptionVisible = False
                    Full.ScatterGraph1.YAxes(0).CaptionVisible = False
                End Try

                'get the directory and file path
                SaveFileDialog1.RestoreDirectory = True
                ' For "C:\data\a.png", PictureName is "a.png" and FolderPath ends up
                ' "C:\data\". Replace removes every occurrence of the file name, not only the
                ' trailing one.
                PictureName = System.IO.Path.GetFileName(SaveFileDialog1.FileName)
                FolderPath = System.IO.Path.GetFullPath(SaveFileDialog1.FileName)

                'replace the filename with blank to get the path only
                FolderPath = Replace(FolderPath, PictureName, "")
                FolderPath = Replace(FolderPath, "/", "\")
            End If

        Catch ex As Exception
            ' Errors from the dialog, the capture or the save are shown here, and the form still
            ' closes afterward.
            MsgBox(ex.Message)
        End Try

        Me.Close()
    End Sub

    'Create a PNG image and define the filename using the current date/time. 
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Same export as Button2 but without ChangeImage, so the picture keeps the graph's
        ' on-screen colors and border. Only the captions and, in that mode, the width change
        ' during the capture.
        Dim FileName As String
        Dim FileNameMD5 As String

        FileName = Date.Now.ToString("yyyyMMdd") + "_" + Date.Now.ToString("HHmmss")
        FileNameMD5 = UCase(getMD5Hash(FileName)) + ".png"

        'define filters for save-file dialog
        With SaveFileDialog1
            .DefaultExt = "png"
            .AddExtension = True
            .OverwritePrompt = True
            .Title = "Save spectrum"
            .FileName = FileNameMD5 'Set default filename
            .RestoreDirectory = True
            .Filter = "PNG (*.png)|*.png"
            .FilterIndex = 1
            .InitialDirectory = SavePath
        End With

        Try
            If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Dim bmp As Bitmap
                Dim PictureName As String
                Dim FolderPath As String

                If LibraryExists And WasteMode Then
                    Full.ScatterGraph1.Width = Full.ScatterGraph1.Width + PauseGraphShift
                End If
                Full.ScatterGraph1.XAxes(0).CaptionVisible = True
                Full.ScatterGraph1.YAxes(0).CaptionVisible = True

                bmp = Full.ScatterGraph1.ToImage

                Try
                    If SaveFileDialog1.FilterIndex = 1 Then
                        bmp.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Png)
                    End If

                    If SaveFileDialog1.FilterIndex = 2 Then
                        bmp.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Jpeg)
                    End If

                    If SaveFileDialog1.FilterIndex = 3 Then
                        bmp.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Gif)
                    End If

                    If SaveFileDialog1.FilterIndex = 4 Then
                        bmp.Save(SaveFileDialog1.FileName, Imaging.ImageFormat.Tiff)
                    End If
                Finally
                    ' Even when the save fails, the picture is released and the graph restored.
                    bmp.Dispose()
                    If LibraryExists And WasteMode Then
                        Full.ScatterGraph1.Width = Full.ScatterGraph1.Width - PauseGraphShift
                    End If
                    Full.ScatterGraph1.XAxes(0).CaptionVisible = False
                    Full.ScatterGraph1.YAxes(0).CaptionVisible = False
                End Try

                'get the directory and file path
                SaveFileDialog1.RestoreDirectory = True
                PictureName = System.IO.Path.GetFileName(SaveFileDialog1.FileName)
                FolderPath = System.IO.Path.GetFullPath(SaveFileDialog1.FileName)

                'replace the filename with blank to get the path only
                FolderPath = Replace(FolderPath, PictureName, "")
                FolderPath = Replace(FolderPath, "/", "\")
            End If

        Catch ex As Exception
            ' As in Button2, any error is shown and the form closes anyway.
            MsgBox(ex.Message)
        End Try

        Me.Close()
    End Sub
End Class
