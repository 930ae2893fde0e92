' Captures dark spectra and prepares the start of a full scan. FullDark reads the spectrometer
' once per integration time in a fixed ladder and fills one Dark array per setting. FullFirst
' resets the scan display, loads wavelengths shifted by Drift, shows the instruction and a short
' scanning animation, computes the integration time and starts BackgroundWorker1. Both methods
' share their results with the rest of the Full class through fields.
Imports System.Threading
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Partial Public Class Full
    Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Each block sets an integration time, reads a spectrum and stores it in the matching Dark
  ''' array. Only pixels from FirstPixelOfTheSpectrometer to LastPixelOfTheSpectrometer are written,
  ''' so each Dark array needs at least LastPixelOfTheSpectrometer + 1 elements. Pixels outside that
  ''' range keep whatever they held before.
  ''' </summary>
  Private Sub FullDark()
    Dim Results() As Double
    Dim k As Integer
    ' Dark1 is read at 1250 for a USB4000 and at 5000 for any other model.
    If ConnectedSpectrometerModel <> "USB4000" Then
      wrapper.setIntegrationTime(spectrometerIndex, 5000) 'USB2000+
    Else
      wrapper.setIntegrationTime(spectrometerIndex, 1250) 'USB4000
    End If

    Results = wrapper.getSpectrum(spectrometerIndex)

    For k = 0 To Results.Length - 1
      ' And evaluates both sides, but both are plain comparisons, so nothing depends on
      ' short-circuiting.
      If k >= FirstPixelOfTheSpectrometer And k <= LastPixelOfTheSpectrometer Then
        If UseDark = True Then
          Dark1(k) = Results(k)
          If RadCalExists = True Then
            ' With a radiometric calibration loaded, it is subtracted from the raw dark reading,
            ' so the stored value is Results(k) - RadCal(k).
            Dark1(k) = Results(k) - RadCal(k)
          End If
        Else
          ' With UseDark off, the trimmed range is zero-filled and the reading is ignored.
          Dark1(k) = 0
        End If
      End If
    Next

    ' A USB4000 reads Dark2 at 2500. Other models use 5000 again.
    If ConnectedSpectrometerModel <> "USB4000" Then
      wrapper.setIntegrationTime(spectrometerIndex, 5000) 'USB2000+
    Else
      wrapper.setIntegrationTime(spectrometerIndex, 2500) 'USB4000
    End If

    Results = wrapper.getSpectrum(spectrometerIndex)

    For k = 0 To Results.Length - 1
      If k >= FirstPixelOfTheSpectrometer And k <= LastPixelOfTheSpectrometer Then
        If UseDark = True Then
          Dark2(k) = Results(k)
          If RadCalExists = True Then
            Dark2(k) = Results(k) - RadCal(k)
          End If
        Else
          Dark2(k) = 0
        End If
      End If
    Next

    ' 5000 applies to every model. On a non-USB4000 device, Dark1, Dark2 and Dark5 therefore all
    ' come from the same setting.
    wrapper.setIntegrationTime(spectrometerIndex, 5000)
    Results = wrapper.getSpectrum(spectrometerIndex)

    For k = 0 To Results.Length - 1
      If k >= FirstPixelOfTheSpectrometer And k <= LastPixelOfTheSpectrometer Then
        If UseDark = True Then
          Dark5(k) = Results(k)
          If RadCalExists = True Then
            Dark5(k) = Results(k) - RadCal(k)
          End If

        Else
          Dark5(k) = 0
        End If
      End If
    Next

    wrapper.setIntegrationTime(spectrometerIndex, 10000)
    Results = wrapper.getSpectrum(spectrometerIndex)

    For k = 0 To Results.Length - 1
      If k >= FirstPixelOfTheSpectrometer And k <= LastPixelOfTheSpectrometer Then
        If UseDark = True Then
          Dark10(k) = Results(k)
          If RadCalExists = True Then
            Dark10(k) = Results(k) - RadCal(k)
          End If
        Else
          Dark10(k) = 0
        End If
      End If
    Next

    wrapper.setIntegrationTime(spectrometerIndex, 20000)
    Results = wrapper.getSpectrum(spectrometerIndex)

    For k = 0 To Results.Length - 1
      If k >= FirstPixelOfTheSpectrometer And k <= LastPixelOfTheSpectrometer Then
        If UseDark = True Then
          Dark20(k) = Results(k)
          If RadCalExists = True Then
            Dark20(k) = Results(k) - RadCal(k)
          End If
        Else
          Dark20(k) = 0
        End If
      End If
    Next

    wrapper.setIntegrationTime(spectrometerIndex, 40000)
    Results = wrapper.getSpectrum(spectrometerIndex)

    For k = 0 To Results.Length - 1
      If k >= FirstPixelOfTheSpectrometer And k <= LastPixelOfTheSpectrometer Then
        If UseDark = True Then
          Dark40(k) = Results(k)
          If RadCalExists = True Then
            Dark40(k) = Results(k) - RadCal(k)
          End If
        Else
          Dark40(k) = 0
        End If
      End If
    Next

    wrapper.setIntegrationTime(spectrometerIndex, 80000)
    Results = wrapper.getSpectrum(spectrometerIndex)

    For k = 0 To Results.Length - 1
      If k >= FirstPixelOfTheSpectrometer And k <= LastPixelOfTheSpectrometer Then
        If UseDark = True Then
          Dark80(k) = Results(k)
          If RadCalExists = True Then
            Dark80(k) = Results(k) - RadCal(k)
          End If
        Else
          Dark80(k) = 0
        End If
      End If
    Next

    wrapper.setIntegrationTime(spectrometerIndex, 160000)
    Results = wrapper.getSpectrum(spectrometerIndex)

    For k = 0 To Results.Length - 1
      If k >= FirstPixelOfTheSpectrometer And k <= LastPixelOfTheSpectrometer Then
        If UseDark = True Then
          Dark160(k) = Results(k)
          If RadCalExists = True Then
            Dark160(k) = Results(k) - RadCal(k)
          End If
        Else
          Dark160(k) = 0
        End If
      End If
    Next

    wrapper.setIntegrationTime(spectrometerIndex, 640000)
    Results = wrapper.getSpectrum(spectrometerIndex)

    For k = 0 To Results.Length - 1
      If k >= FirstPixelOfTheSpectrometer And k <= LastPixelOfTheSpectrometer Then
        If UseDark = True Then
          Dark640(k) = Results(k)
          If RadCalExists = True Then
            Dark640(k) = Results(k) - RadCal(k)
          End If

        Else
          Dark640(k) = 0
        End If
      End If
    Next

    ' The reads are not in ascending order (640000, 1280000, then 320000). Each array is filled
    ' only from its own read, so the order does not change the contents. The device stays at
    ' 320000 after the method returns.
    wrapper.setIntegrationTime(spectrometerIndex, 1280000)
    Results = wrapper.getSpectrum(spectrometerIndex)

    For k = 0 To Results.Length - 1
      If k >= FirstPixelOfTheSpectrometer And k <= LastPixelOfTheSpectrometer Then
        If UseDark = True Then
          Dark1280(k) = Results(k)
          If RadCalExists = True Then
            Dark1280(k) = Results(k) - RadCal(k)
          End If

        Else
          Dark1280(k) = 0
        End If
      End If
    Next

    wrapper.setIntegrationTime(spectrometerIndex, 320000)
    Results = wrapper.getSpectrum(spectrometerIndex)

    For k = 0 To Results.Length - 1
      If k >= FirstPixelOfTheSpectrometer And k <= LastPixelOfTheSpectrometer Then
        If UseDark = True Then
          Dark320(k) = Results(k)
          If RadCalExists = True Then
            Dark320(k) = Results(k) - RadCal(k)
          End If

        Else
          Dark320(k) = 0
        End If
      End If
    Next

    Results = wrapper.getSpectrum(spectrometerIndex)

  End Sub

  ''' <summary>
  ''' Runs on the UI thread and blocks it for the animation below before handing work to the
  ''' background worker.
  ''' </summary>
  Private Sub FullFirst()
    FullScanCounter += 1

    ' The wavelengths are re-read from the device on every scan start. The Drift shift is
    ' therefore applied once to fresh values and never accumulates. For example, 500.0 with Drift
    ' 0.3 becomes 499.7.
    wavelengths = wrapper.getWavelengths(spectrometerIndex)
    Dim k As Integer

    For k = 0 To UBound(wavelengths)
      wavelengths(k) = wavelengths(k) - Drift
    Next

    ' The current trim limits are saved as the user values before the axis is changed.
    UserTrimMin = TrimMin
    UserTrimMax = TrimMax



    ScatterGraph1.XAxes(0).Range = New Range(TrimMin, TrimMax)


    ' This assignment replaces the range set just above, so the axis shows 300 to 1000.
    ScatterGraph1.XAxes(0).Range = New Range(300, 1000)


    LabelInstruction.Text = "Point the probe tip on colorless to near colorless (colors D-N) diamond. " & ProdName & " reports 'PASS' when it detects a natural diamond." & vbCrLf & "Note! Do not use this operating mode for testing fancy colored diamonds or colored gems."
    LabelInstruction.Visible = True
    LabelInstruction.Refresh()


    'Animate starting scan
    Dim AnimationDelay As Integer
    ' There are ten 20 ms sleeps, about 200 ms in total. Refresh is needed at each step because a
    ' sleeping UI thread cannot paint the label on its own.
    LabelScanning.Visible = True
    AnimationDelay = 20
    LabelScanning.Text = "     S"
    LabelScanning.Refresh()
    Thread.Sleep(AnimationDelay)
    LabelScanning.Text = "     Sc"
    LabelScanning.Refresh()
    Thread.Sleep(AnimationDelay)
    LabelScanning.Text = "     Sca"
    LabelScanning.Refresh()
    Thread.Sleep(AnimationDelay)
    LabelScanning.Text = "     Scan"
    LabelScanning.Refresh()
    Thread.Sleep(AnimationDelay)
    LabelScanning.Text = "     Scann"
    LabelScanning.Refresh()
    Thread.Sleep(AnimationDelay)
    LabelScanning.Text = "     Scanni"
    LabelScanning.Refresh()
    Thread.Sleep(AnimationDelay)
    LabelScanning.Text = "     Scannin"
    LabelScanning.Refresh()
    Thread.Sleep(AnimationDelay)
    LabelScanning.Text = "     Scanning"
    LabelScanning.Refresh()
    Thread.Sleep(AnimationDelay)
    LabelScanning.Text = "     Scanning."
    LabelScanning.Refresh()
    Thread.Sleep(AnimationDelay)
    LabelScanning.Text = "     Scanning.."
    LabelScanning.Refresh()
    Thread.Sleep(AnimationDelay)
    LabelScanning.Text = "     Scanning..."
    LabelScanning.Refresh()

    ' The tank is reset to 0 and shown before the background work starts.
    Tank1.Value = 0
    Tank1.Visible = True
    Tank1.Refresh()

    ' The result is IntegrationTime times 1000, scaled by both factors. For example, 100 × 1000 ×
    ' 1 × 0.5 gives 50000. CType rounds to the nearest integer (ties go to the even value) and
    ' throws OverflowException above Integer.MaxValue.
    CalculatedNewIntegrationTime = CType(IntegrationTime * 1000 * IntegrationTimeFactor * IntegrationTimeFactorSaturation, Integer)

    ' RunWorkerAsync throws InvalidOperationException if the worker is still busy, so this must
    ' not be called while a previous run is active.
    BackgroundWorker1.RunWorkerAsync()


  End Sub


End Class
