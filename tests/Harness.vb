Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as it runs for a user: each test gets new default forms on the one UI thread,
''' the shipped Settings.ini and the given device files beside the exe, and the program's globals
''' as they are at start.
''' </summary>
Module Harness
    ReadOnly ExeFolder As String = OBLEMEX.App_Path()
    ReadOnly DeviceFolder As String = Path.Combine(ExeFolder, "Spectrometers")

    ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    ReadOnly UiThread As Thread = StartUiThread()

    ''' <summary>One STA thread with a Windows Forms message context runs every test body, as the
    ''' program's one UI thread (Mono posts every BackgroundWorker completion to one thread).</summary>
    Function StartUiThread() As Thread
        Dim ui As New Thread(Sub()
                                 SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                 For Each item As Action In Work.GetConsumingEnumerable()
                                     item()
                                 Next
                             End Sub)
        ui.IsBackground = True
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Return ui
    End Function

    ''' <summary>Runs body on the UI thread; afterwards stops the scan loop and disposes the default
    ''' forms, so the next test starts with new ones.</summary>
    Sub OnUiThread(ByVal body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Dim handlerFailure As ThreadExceptionEventHandler = Sub(s, e) failure = If(failure, ExceptionDispatchInfo.Capture(e.Exception))
                         AddHandler Application.ThreadException, handlerFailure
                         Try
                             body()
                         Catch ex As Exception
                             failure = If(failure, ExceptionDispatchInfo.Capture(ex))
                         Finally
                             ' The scan that fails when the loop is stopped has no result for the loop to read.
                             RemoveHandler Application.ThreadException, handlerFailure
                             AddHandler Application.ThreadException, AddressOf IgnoreException
                             For Each main As OBLEMEX.Full In Application.OpenForms.OfType(Of OBLEMEX.Full).ToList()
                                 StopScanning(main)
                             Next
                             RemoveHandler Application.ThreadException, AddressOf IgnoreException
                             With OBLEMEX.My.MyProject.Forms
                                 .Full = Nothing
                                 .Setting = Nothing
                                 .FormSave = Nothing
                                 .SelectSpectrometer = Nothing
                             End With
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>Ends a running scan loop as the program's exit does, by closing the devices: the
    ''' next scan fails and queues no other (a cancel alone is cleared before the loop reads it).</summary>
    Sub StopScanning(ByVal main As OBLEMEX.Full)
        OBLEMEX.wrapper.closeAllSpectrometers()
        WaitFor(Function() Not main.BackgroundWorker1.IsBusy)
        WaitFor(Function() False, 0.2)
    End Sub

    Sub IgnoreException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
    End Sub

    ''' <summary>Lays out the exe's folder: the shipped Settings.ini with the given "key=value"
    ''' changes, and one device file per name ("serial_model") with counts(wavelength) at 100 ms.</summary>
    Sub Prepare(ByVal devices As Dictionary(Of String, Func(Of Double, Double)), ParamArray settings() As String)
        GetType(OBLEMEX.Module1).TypeInitializer.Invoke(Nothing, Nothing)
        ' The program starts in its own folder, where the shipped relative paths point.
        Directory.SetCurrentDirectory(ExeFolder)
        File.Copy(Path.Combine(ExeFolder, "Shipped", "Settings.ini"), Path.Combine(ExeFolder, "Settings.ini"), True)
        Dim ini As New OBLEMEX.IniFile(Path.Combine(ExeFolder, "Settings.ini"))
        For Each setting As String In settings
            ini.WriteString("Settings", setting.Split("="c)(0), setting.Split("="c)(1))
        Next
        If Directory.Exists(DeviceFolder) Then Directory.Delete(DeviceFolder, True)
        For Each calibration As String In Directory.GetFiles(ExeFolder, "EXACALIB_*.txt")
            File.Delete(calibration)
        Next
        If devices Is Nothing Then Exit Sub
        Directory.CreateDirectory(DeviceFolder)
        For Each device In devices
            WriteDevice(device.Key, device.Value)
        Next
    End Sub

    ''' <summary>Writes (or swaps) what a device's probe sees: counts(wavelength) at 100 ms.</summary>
    Sub WriteDevice(ByVal name As String, ByVal counts As Func(Of Double, Double))
        File.WriteAllLines(Path.Combine(DeviceFolder, name & ".txt"),
            Enumerable.Range(0, 1024).Select(Function(i) 340 + i * 510 / 1023).
            Select(Function(wl) FormattableString.Invariant($"{wl},{counts(wl)}")))
    End Sub

    Function OneDevice(ByVal counts As Func(Of Double, Double)) As Dictionary(Of String, Func(Of Double, Double))
        Return New Dictionary(Of String, Func(Of Double, Double)) From {{"S0670001_STS", counts}}
    End Function

    Function Peak(ByVal wavelength As Double, ByVal centre As Double, ByVal height As Double, ByVal width As Double) As Double
        Return height * Math.Exp(-(wavelength - centre) ^ 2 / (2 * width * width))
    End Function

    ''' <summary>Natural diamond: narrow N3 photoluminescence peaks and the UV source near 370 nm.</summary>
    Function Diamond(ByVal wl As Double) As Double
        Return 300 + Peak(wl, 414, 20000, 1.2) + Peak(wl, 426, 9000, 1.5) + Peak(wl, 436.5, 7000, 1.5) +
            Peak(wl, 450, 4000, 1.5) + Peak(wl, 370, 16000, 8)
    End Function

    ''' <summary>A stone with one broad emission band and no N3 peaks, with or without UV.</summary>
    Function Broad(ByVal wl As Double, ByVal uv As Double) As Double
        Return 300 + Peak(wl, 550, 20000, 80) + Peak(wl, 370, uv, 8)
    End Function

    ''' <summary>Pumps the UI thread's messages until condition holds or the time runs out.</summary>
    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 20) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        While Not condition() AndAlso Date.Now < deadline
            Application.DoEvents()
            Thread.Sleep(5)
        End While
        Return condition()
    End Function

    ''' <summary>Raises a control's event through its protected On method, as the input does.</summary>
    Sub Raise(ByVal control As Control, ByVal onMethod As String, ByVal args As EventArgs)
        GetType(Control).GetMethod(onMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {args})
    End Sub

    ''' <summary>Raises a control's Click (or DoubleClick) as a user's click does.</summary>
    Sub Click(ByVal control As Control, Optional ByVal eventName As String = "OnClick")
        Raise(control, eventName, EventArgs.Empty)
    End Sub

    ''' <summary>A left-button drag across a control, as the mouse makes it.</summary>
    Sub Drag(ByVal control As Control, ByVal start As Point, ByVal finish As Point)
        For Each [step] In {("OnMouseDown", start), ("OnMouseMove", finish), ("OnMouseUp", finish)}
            Raise(control, [step].Item1, New MouseEventArgs(MouseButtons.Left, 1, [step].Item2.X, [step].Item2.Y, 0))
        Next
    End Sub

    ''' <summary>Answers, as a person would, each of the next dialogs as it shows (a dialog is
    ''' modal, so the test cannot act on it from the line that opens it). The answer is posted, so
    ''' a dialog it opens in turn is answered from that dialog's own message loop. Disposing the
    ''' returned timer drops the answers that no dialog took.</summary>
    Function AnswerDialogs(ParamArray answers() As Action(Of Form)) As IDisposable
        Dim pending As New Queue(Of Action(Of Form))(answers)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim poll As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler poll.Tick, Sub()
                                  Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not known.Contains(f))
                                  If dialog Is Nothing Then Exit Sub
                                  known.Add(dialog)
                                  Dim answer As Action(Of Form) = pending.Dequeue()
                                  If pending.Count = 0 Then poll.Dispose()
                                  dialog.BeginInvoke(answer, dialog)
                              End Sub
        poll.Start()
        Return poll
    End Function

    ''' <summary>Shows the default main window, as the start does, and waits for Timer1's connection.</summary>
    Function StartProgram() As OBLEMEX.Full
        Dim main As OBLEMEX.Full = OBLEMEX.My.MyProject.Forms.Full
        main.Show()
        Assert.True(WaitFor(Function() main.PanelInst.Visible OrElse main.PanelError.Visible))
        Return main
    End Function

    ''' <summary>Starts the program with the natural-diamond device and the given settings.</summary>
    Function StartWithDiamond(ParamArray settings() As String) As OBLEMEX.Full
        Prepare(OneDevice(AddressOf Diamond), settings)
        Return StartProgram()
    End Function
End Module
