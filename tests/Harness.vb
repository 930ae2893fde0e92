Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as it runs for a user: each test gets its own UI thread (and so its own
''' default forms), the shipped Settings.ini and the given device files beside the exe, and the
''' program's globals as they are at start.
''' </summary>
Module Harness
    ReadOnly ExeFolder As String = OBLEMEX.App_Path()
    ReadOnly DeviceFolder As String = Path.Combine(ExeFolder, "Spectrometers")

    ''' <summary>Runs body on a fresh STA thread with a Windows Forms message context.</summary>
    Sub OnUiThread(ByVal body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim ui As New Thread(Sub()
                                 SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                 Try
                                     body()
                                 Catch ex As Exception
                                     failure = ExceptionDispatchInfo.Capture(ex)
                                 Finally
                                     For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         form.Dispose()
                                     Next
                                 End Try
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>Lays out the exe's folder: the shipped Settings.ini with the given "key=value"
    ''' changes, and one device file per name ("serial_model") with counts(wavelength) at 100 ms.</summary>
    Sub Prepare(ByVal devices As Dictionary(Of String, Func(Of Double, Double)), ParamArray settings() As String)
        GetType(OBLEMEX.Module1).TypeInitializer.Invoke(Nothing, Nothing)
        File.Copy(Path.Combine(ExeFolder, "Shipped", "Settings.ini"), Path.Combine(ExeFolder, "Settings.ini"), True)
        Dim ini As New OBLEMEX.IniFile(Path.Combine(ExeFolder, "Settings.ini"))
        For Each setting As String In settings
            ini.WriteString("Settings", setting.Split("="c)(0), setting.Split("="c)(1))
        Next
        If Directory.Exists(DeviceFolder) Then Directory.Delete(DeviceFolder, True)
        If devices Is Nothing Then Exit Sub
        Directory.CreateDirectory(DeviceFolder)
        For Each device In devices
            File.WriteAllLines(Path.Combine(DeviceFolder, device.Key & ".txt"),
                Enumerable.Range(0, 1024).Select(Function(i) 340 + i * 510 / 1023).
                Select(Function(wl) FormattableString.Invariant($"{wl},{device.Value(wl)}")))
        Next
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

    ''' <summary>Shows the default main window, as the start does, and waits for Timer1's connection.</summary>
    Function StartProgram() As OBLEMEX.Full
        Dim main As OBLEMEX.Full = OBLEMEX.My.MyProject.Forms.Full
        main.Show()
        Assert.True(WaitFor(Function() main.PanelInst.Visible OrElse main.PanelError.Visible))
        Return main
    End Function
End Module
