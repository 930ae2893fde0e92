' Runs the repeating acquire-and-process loop for a spectrometer display form. The background
' worker returns a spectrum, and its completion handler stores it in pixels and calls FullMiddle.
' FullMiddle applies any pending integration-time change and selects the dark spectrum that
' matches the current integration time. It then builds the dark-subtracted (and optionally
' calibrated) curve b, plots it, and resamples it to whole nanometres. It sets the next
' integration time from the peak signal, increments FullScanCounter and restarts the worker, so
' the loop continues until cancellation is requested. All state is shared through form-level
' fields such as pixels, wavelengths, Dark, b and the mode flags.
Imports SPAM
Imports System.ComponentModel
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Partial Public Class Full
    Inherits System.Windows.Forms.Form



    Private Sub FullMiddle()

        ' Returning here without calling RunWorkerAsync is what ends the scan loop.
        If Me.BackgroundWorker1.CancellationPending = True Then
            Exit Sub

        Else
            ' The boost is applied only once, because TempBoostActivated blocks later passes.
            ' IntegrationTime is scaled by 1000 to microseconds, so 10 gives 40000 µs. The message
            ' box blocks the loop until it is dismissed.
            If TempBoost = True Then
                If TempBoostActivated = False Then
                    wrapper.setIntegrationTime(spectrometerIndex, IntegrationTime * 1000 * 4)
                    TempBoostActivated = True
                    MsgBox("temp boost activated")
                End If
            End If


            ' Applies a time computed at the end of an earlier pass, clamped to the model's floor:
            ' 5000 µs for USB4000 and 1000 µs otherwise. A request of 3000 µs therefore becomes
            ' 5000 on a USB4000 and stays 3000 on other models.
            If IntegrationTimeFactorChanged = True Then
                If ConnectedSpectrometerModel = "USB4000" Then

                    '"min required integration time for USB4000 is 5ms, for Ocean Optics HR2000 it is 1 ms"
                    If CalculatedNewIntegrationTime >= 5000 Then 'integration time in usec can not be less than 5000usec
                        wrapper.setIntegrationTime(spectrometerIndex, CalculatedNewIntegrationTime)

                    Else
                        CalculatedNewIntegrationTime = 5000
                        'USB4000
                        wrapper.setIntegrationTime(spectrometerIndex, CalculatedNewIntegrationTime)

                    End If
                Else
                    If CalculatedNewIntegrationTime >= 1000 Then 'integration time in usec can not be less than 1000usec
                        wrapper.setIntegrationTime(spectrometerIndex, CalculatedNewIntegrationTime)

                    Else
                        'HR2000
                        wrapper.setIntegrationTime(spectrometerIndex, 1000)

                    End If
                End If
                ' Clearing the flag makes the device call happen once per requested change rather
                ' than on every pass.
                IntegrationTimeFactorChanged = False
            End If

            ' In WasteMode the axis range is left alone. Otherwise the X axis shows either the
            ' user trim window or the default TrimMin..TrimMax window.
            If UserTrimActivated = True And (UserTrimMin <> TrimMin Or UserTrimMax <> TrimMax) Then
                If WasteMode = False Then
                    ScatterGraph1.XAxes(0).Range = New NationalInstruments.UI.Range(UserTrimMin, UserTrimMax)

                End If

            End If
            If UserTrimActivated = False Then
                If WasteMode = False Then
                    ScatterGraph1.XAxes(0).Range = New NationalInstruments.UI.Range(TrimMin, TrimMax)

                End If
            End If

            ' The wavelengths are reloaded from the device before shifting, so repeated Drift
            ' changes do not pile up. With Drift 0.5, a pixel at 500.3 nm becomes 499.8 nm.
            If DriftChanged = True Then
                wavelengths = wrapper.getWavelengths(spectrometerIndex)
                Dim k As Integer

                For k = 0 To UBound(wavelengths)
                    wavelengths(k) = wavelengths(k) - Drift
                Next
                DriftChanged = False
            End If


            ' Any failure while clearing the plot ends the whole application through End.
            Try

                If WasteMode = False Then

                    ScatterGraph1.Plots(0).ClearData()

                End If
            Catch ex As Exception
                End
            End Try

            Dim min As Integer
            Dim max As Integer
            Dim LargestElement As Double
            Dim i As Integer
            Dim j As Integer

            LargestElement = pixels(spectralMath.findLargestElement(pixels))
            min = 0
            max = 0
            BaseLine = 0
            MaxSignalAtWorkingRange = 0
            Dim IntegrationTimeString As String = "0"

            Dim IntegrationTimeMs As Double

            ' The device reports microseconds, so 5000 becomes 5 ms for the Select below.
            IntegrationTimeMs = wrapper.getIntegrationTime(spectrometerIndex) / 1000

            ' Only these exact millisecond values match. Any other time leaves Dark, the string
            ' and the adjusted limit as they were from the previous pass. The divisor halves with
            ' each doubling of time up to 320 ms, and at 320 ms and above the limit is used
            ' unscaled. For example, 5 ms gives ProximitySensingLimit / 64.
            Select Case IntegrationTimeMs
                Case 1.25
                    For i = 0 To UBound(Dark)
                        Dark(i) = Dark1(i)
                    Next
                    IntegrationTimeString = "1,25"
                    ProximitySensingLimitAdjusted = ProximitySensingLimit / 256


                Case 2.5
                    For i = 0 To UBound(Dark)
                        Dark(i) = Dark2(i)
                    Next
                    IntegrationTimeString = "2,5"
                    ProximitySensingLimitAdjusted = ProximitySensingLimit / 128

                Case 5
                    For i = 0 To UBound(Dark)
                        Dark(i) = Dark5(i)
                    Next
                    IntegrationTimeString = "5"
                    ProximitySensingLimitAdjusted = ProximitySensingLimit / 64

                Case 10
                    For i = 0 To UBound(Dark)
                        Dark(i) = Dark10(i)
                    Next
                    IntegrationTimeString = "10"
                    ProximitySensingLimitAdjusted = ProximitySensingLimit / 32

                Case 20
                    For i = 0 To UBound(Dark)
                        Dark(i) = Dark20(i)
                    Next
                    IntegrationTimeString = "20"
                    ProximitySensingLimitAdjusted = ProximitySensingLimit / 16

                Case 40
                    For i = 0 To UBound(Dark)
                        Dark(i) = Dark40(i)
                    Next
                    IntegrationTimeString = "40"
                    ProximitySensingLimitAdjusted = ProximitySensingLimit / 8

                Case 80
                    For i = 0 To UBound(Dark)
                        Dark(i) = Dark80(i)
                    Next
                    IntegrationTimeString = "80"
                    ProximitySensingLimitAdjusted = ProximitySensingLimit / 4

                Case 160
                    For i = 0 To UBound(Dark)
                        Dark(i) = Dark160(i)
                    Next
                    IntegrationTimeString = "160"
                    ProximitySensingLimitAdjusted = ProximitySensingLimit / 2

                Case 320
                    For i = 0 To UBound(Dark)
                        Dark(i) = Dark320(i)
                    Next
                    IntegrationTimeString = "320"
                    ProximitySensingLimitAdjusted = ProximitySensingLimit

                Case 640
                    For i = 0 To UBound(Dark)
                        Dark(i) = Dark640(i)
                    Next
                    IntegrationTimeString = "640"
                    ProximitySensingLimitAdjusted = ProximitySensingLimit


                Case 1280
                    For i = 0 To UBound(Dark)
                        Dark(i) = Dark1280(i)
                    Next
                    IntegrationTimeString = "1280"
                    ProximitySensingLimitAdjusted = ProximitySensingLimit
            End Select

            ' MaxUV is the largest dark-subtracted count strictly between 360 and 380 nm. It
            ' starts at 0, so an all-negative band reports 0. It is only displayed in the debug
            ' label.
            MaxUV = 0
            For i = 0 To pixels.Length - 1
                If wavelengths(i) > 360 And wavelengths(i) < 380 Then
                    If pixels(i) - Dark(i) > MaxUV Then
                        MaxUV = pixels(i) - Dark(i)
                    End If
                End If
            Next

            Dim TrimRangePeak As Double
            TrimRangePeak = 0
            For i = 0 To pixels.Length - 1
                ' TrimRangePeak is the dark-subtracted peak within both the trim range and the usable
                ' pixel span. It sets the target height for the calibrated curve.
                If wavelengths(i) >= TrimMin And wavelengths(i) <= TrimMax Then
                    ' The usable span is inclusive at both ends.
                    If i >= FirstPixelOfTheSpectrometer And i <= LastPixelOfTheSpectrometer Then
                        If pixels(i) - Dark(i) > TrimRangePeak Then
                            TrimRangePeak = pixels(i) - Dark(i)
                        End If
                    End If
                End If
            Next

            ' Without RadCal, b holds only dark-subtracted counts, and elements outside the usable
            ' span keep whatever they held before. MaxSignalAtWorkingRange uses raw counts without
            ' dark subtraction. It is taken over the user trim window when that is active and over
            ' the default window otherwise.
            If RadCalExists = False Then
                For i = 0 To pixels.Length - 1
                    If i >= FirstPixelOfTheSpectrometer And i <= LastPixelOfTheSpectrometer Then

                        b(i) = pixels(i) - Dark(i)
                    End If
                    If UserTrimActivated = False Then

                        If wavelengths(i) >= TrimMin And wavelengths(i) <= TrimMax Then
                            If pixels(i) > MaxSignalAtWorkingRange Then
                                MaxSignalAtWorkingRange = pixels(i)
                            End If
                        End If
                    End If

                    If UserTrimActivated = True Then


                        If wavelengths(i) >= UserTrimMin And wavelengths(i) <= UserTrimMax Then
                            If pixels(i) > MaxSignalAtWorkingRange Then
                                MaxSignalAtWorkingRange = pixels(i)
                            End If
                        End If
                    End If

                Next
            End If

            ' b is first filled with uncalibrated dark-subtracted counts so plot 4 can show them.
            ' It is then overwritten with the calibrated values in the next loop.
            If RadCalExists = True Then
                For i = 0 To pixels.Length - 1
                    If i >= FirstPixelOfTheSpectrometer And i <= LastPixelOfTheSpectrometer Then
                        b(i) = pixels(i) - Dark(i)
                    End If
                Next
                ScatterGraph1.Plots(4).ClearData()
                ScatterGraph1.Plots(4).PlotXY(wavelengths, b)

                ' MaxOfFull is measured only over TrimMin..TrimMax, even when a user trim is
                ' active. This matches the window used for TrimRangePeak.
                MaxOfFull = 0
                For i = 0 To pixels.Length - 1
                    If i >= FirstPixelOfTheSpectrometer And
                        i <= LastPixelOfTheSpectrometer Then
                        b(i) = (pixels(i) - Dark(i)) * RadCal(i)


                        If wavelengths(i) >= TrimMin And wavelengths(i) <= TrimMax Then
                            If b(i) > MaxOfFull Then
                                MaxOfFull = b(i)
                            End If


                        End If
                    End If
                    ' Saturation tracking is the same as in the uncalibrated branch. It still uses
                    ' raw pixels, so calibration does not change when integration time is
                    ' adjusted.
                    If UserTrimActivated = False Then

                        If wavelengths(i) >= TrimMin And wavelengths(i) <= TrimMax Then
                            If pixels(i) > MaxSignalAtWorkingRange Then
                                MaxSignalAtWorkingRange = pixels(i)
                            End If
                        End If
                    End If

                    If UserTrimActivated = True Then


                        If wavelengths(i) >= UserTrimMin And wavelengths(i) <= UserTrimMax Then
                            If pixels(i) > MaxSignalAtWorkingRange Then
                                MaxSignalAtWorkingRange = pixels(i)
                            End If
                        End If
                    End If

                Next

                ' This rescales the calibrated curve so its peak inside TrimMin..TrimMax equals
                ' the dark-subtracted raw peak TrimRangePeak. For example, TrimRangePeak 20000 and
                ' MaxOfFull 4 multiply every element by 5000. The loop covers all pixels, including
                ' ones outside the usable span.
                If TrimRangePeak > 0 Then
                    For i = 0 To pixels.Length - 1
                        b(i) = TrimRangePeak / MaxOfFull * b(i)

                    Next
                End If
            End If

            ' In WasteMode the loop only plots b. Resampling, the debug label and integration-time
            ' control are all skipped, so the integration time stays fixed.
            If WasteMode = True Then
                ScatterGraph1.Plots(2).PlotXY(wavelengths, b)
            End If

            If WasteMode = False Then
                ScatterGraph1.Plots(2).PlotXY(wavelengths, b)

                Dim xData As Object
                Dim yData As Object

                ' The plotted arrays are read back as late-bound objects so the helper routines
                ' can receive them directly.
                yData = ScatterGraph1.Plots(2).GetYData
                xData = ScatterGraph1.Plots(2).GetXData
                Dim MaxWavelength As Integer
                Dim MinWavelength As Integer
                Dim NewXData() As Double
                Dim newYdata() As Double


                ' The grid runs in 1 nm steps between the rounded extremes. For example, 339.6 to
                ' 1020.4 nm gives 340..1020, which is 681 points.
                MinWavelength = Math.Round(xData(spectralMath.findSmallestElement(xData)))
                MaxWavelength = Math.Round(xData(spectralMath.findLargestElement(xData)))
                ReDim NewXData(0 To MaxWavelength - MinWavelength)


                For j = 0 To MaxWavelength - MinWavelength
                    NewXData(j) = MinWavelength + j
                Next


                ' The spline interpolates b onto the whole-nanometre grid, which is the curve plot
                ' 0 displays.
                newYdata = spectralMath.cubicSpline(xData, yData, NewXData)


                If TransmissionMode = True Then

                    ' Both signals are normalised to counts per millisecond, and their ratio gives
                    ' percent transmission, clamped to 0..100. For example, 5000 counts at 10 ms
                    ' is 500/ms. A reference of 2000 at 2 ms is 1000/ms, which gives 50%. The
                    ' reference is indexed by grid position, so it must lie on the same 1 nm grid.
                    For i = 0 To UBound(NewXData)
                        newYdata(i) = newYdata(i) / IntegrationTimeMs / ((Module1.YdataTransmissionModeLightSource(i)) / (TransmissionModeIntTime)) * 100
                        If newYdata(i) > 100 Then
                            newYdata(i) = 100
                        End If
                        If newYdata(i) < 0 Then
                            newYdata(i) = 0
                        End If

                    Next
                End If

                ScatterGraph1.Plots(0).ClearData()

                ScatterGraph1.Plots(0).PlotXY(NewXData, newYdata)

                ScatterGraph1.Refresh()

                ' When the advanced group is shown, the settings form mirrors the un-resampled
                ' curve b.
                If Setting.GroupBoxAdvanced.Visible = True Then
                    Setting.ScatterGraph1.Plots(0).ClearData()
                    Setting.ScatterGraph1.Plots(0).PlotXY(wavelengths, b)
                    Setting.ScatterGraph1.Refresh()

                End If

                If DebugData = True Then
                    LabelDebug.Visible = True

                    ' The label reads the integration time back from the device on each pass, so
                    ' it shows the time actually in effect.
                    LabelDebug.Text = "Int: " & wrapper.getIntegrationTime(0) / 1000 & "ms " &
                        "Cycles: " & CycleCount & "  Base:" & CInt(BaseLine) & "   " &
                        "Max:" & CInt(MaxSignalAtWorkingRange) &
                        " MinSignal: " & MinSignal & " UV: " & MaxUV
                    LabelDebug.Refresh()
                End If

                'INTEGRATION TIME CONTROL

                If MaxSignalAtWorkingRange < 1000 Then

                    ' A weak signal below 1000 counts resets the saturation factor to 1. It
                    ' requests IntegrationTime × 1000 × IntegrationTimeFactor µs for the next pass
                    ' and restores the unscaled proximity limit. Analysis still runs on this pass.
                    ' With IntegrationTime 10 and factor 4, the request is 40000 µs.
                    IntegrationTimeFactorSaturation = 1
                    IntegrationTimeFactorChanged = True

                    CalculatedNewIntegrationTime = IntegrationTime * 1000 * (IntegrationTimeFactor)


                    ProximitySensingLimitAdjusted = ProximitySensingLimit

                    DoNatDiamPLAnalysis(False)

                ElseIf MaxSignalAtWorkingRange >= SaturationLevel Then
                    ' Each saturated pass halves the factor, so the request keeps dropping until
                    ' the signal falls below SaturationLevel. With IntegrationTime 10 and factor
                    ' 4, the request goes 20000, 10000, 5000 µs. No analysis runs on a saturated
                    ' pass.
                    IntegrationTimeFactorSaturation *= 0.5
                    CalculatedNewIntegrationTime = IntegrationTime * 1000 * (IntegrationTimeFactor * IntegrationTimeFactorSaturation)

                    '"min required integration time for USB4000 is 5ms, for Ocean Optics HR2000 it is 1 ms"
                    If ConnectedSpectrometerModel = "USB4000" And CalculatedNewIntegrationTime < 5000 Then 'integration time in usec can not be less than 5000usec
                        CalculatedNewIntegrationTime = 5000

                    End If
                    IntegrationTimeFactorChanged = True
                Else
                    ' A signal between 1000 and SaturationLevel keeps the current time and is
                    ' analysed.
                    DoNatDiamPLAnalysis(False)
                End If
            End If

            ' Raising the counter sends every later completion to FullMiddle. Restarting the
            ' worker here, after all processing, keeps only one acquisition running at a time.
            FullScanCounter += 1
            BackgroundWorker1.RunWorkerAsync()
        End If

    End Sub

    Private Sub FullLast()

    End Sub



    ''' <summary>
    ''' A counter of 0 marks the first completion, which goes to FullFirst and does not store
    ''' e.Result. Later completions store the returned spectrum in pixels before FullMiddle reads
    ''' it.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If FullScanCounter = 0 Then
            FullFirst()

            Exit Sub
        Else

            pixels = e.Result
            FullMiddle()
        End If


    End Sub


    ''' <summary>
    ''' The timer stops itself, so this start-up step runs once for each time it is started.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()

        If WithSpectro = True Then
            ConnectSpectrometer()
            ' If connecting fails, the start panels stay visible and the instrument panel is not
            ' shown.
            If ErrorDetected Then
                Exit Sub
            End If
            PanelStart.Visible = False
            PanelStart2.Visible = False
            ' The instrument panel is placed at a fixed position and the list view is brought in
            ' front of it.
            PanelInst.Left = 0
            PanelInst.Top = 74
            PanelInst.Visible = True
            Me.Refresh()
            ListView1.BringToFront()
            Exit Sub

        End If


        ' Without a spectrometer, all panels are hidden and only the scanning label and the usage
        ' instructions are shown.
        If WithSpectro = False Then
            PanelStart.Visible = False
            PanelStart2.Visible = False
            PanelInst.Visible = False
            LabelScanning.Visible = True
            LabelDebug.Visible = False
            LabelInstruction.Text = "Point the probe tip on colorless to near colorless (colors D-N) diamond. " & ProdName & " reports 'PASS' when it detects a natural diamond." & vbCrLf & "Note! Do not use this operating mode for testing fancy colored diamonds or colored gems."
            LabelInstruction.Visible = True
            Exit Sub
        End If
    End Sub

End Class
