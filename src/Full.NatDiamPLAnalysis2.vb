' Classifies the spectrum held in plot 0 of ScatterGraph1 as matching or not matching a fixed band
' pattern, then updates the gauge, status label, sounds and debug text. DoNatDiamPLAnalysis2
' resamples that spectrum onto a grid with one point per wavelength unit, differentiates it and
' draws the derivative as plot 1. Sign tests through Kulmakerroin on derivative values at fixed
' wavelengths set DiamondPattern1; when they do not, the raw plot data is compared at further
' fixed wavelengths. Form fields NatDiamCount and NotNatDiamCount count consecutive results across
' calls and turn them into a Conclusion code. Beeped and BeepedRefer also persist between calls,
' so each pass or refer sound starts at most once per run of that result.
Imports NationalInstruments
Imports NationalInstruments.UI

Partial Public Class Full
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Detects the natural diamond pattern in the PL spectrum
    ''' </summary>
    Public Sub DoNatDiamPLAnalysis2(Optional ByVal Saturated As Boolean = False)
        ' Set True when a match is counted or when MaxUV exceeds ProximitySensingLimitAdjusted.
        ' When it stays False and Conclusion is 0, the display returns to its scanning state.
        Dim NatDiamFound As Boolean
        ' Starts True. Any band whose seven sign tests all succeed clears it, and so does a weak
        ' signal. Part II can later reassign it, and its final value decides which run counter
        ' advances.
        Dim DiamondPattern1 As Boolean
        ' Tracks the raw-intensity H3 comparisons; any failed comparison clears it.
        Dim DiamondPattern2 As Boolean
        ' Digit string recording each test result in order (N3, H3, then any part II digits),
        ' shown only in the debug label.
        Dim Diamond1 As String
        ' Per-band latch: False while every call so far met the band's sign condition, True from
        ' the first call that did not.
        Dim OutFlag As Boolean
        ' Diamond1Temp and Diamond1Temp2 hold wavelength minus LeftRedB, used as array positions;
        ' ScaleV1 and ScaleV2 hold the derivative values read there. All four are reused by every
        ' band.
        Dim Diamond1Temp, ScaleV1 As Double
        Dim Diamond1Temp2, ScaleV2 As Double
        Dim yDat As Object
        Dim yDat2 As Object
        Dim wavelengths As Object
        Dim GridX As Double()
        Dim GridY As Double()
        ' Wavelength of the first grid point. Subtracting it from a wavelength gives that
        ' wavelength's position in the grid-based arrays.
        Dim LeftRedB As Integer
        Dim DP2Conclusion As Boolean
        Dim DblResult, SiVResult As String
        Dim MinWavelength As Integer
        Dim i, MaxWavelength As Integer
        Dim DblMet, SiVMet As Boolean

        ' All analysis, counting and display updates happen only while ScatterGraph1 is hidden;
        ' when it is shown the call does nothing.
        If ScatterGraph1.Visible = False Then
            ' Plot 1 is cleared here and redrawn below with the derivative of this spectrum.
            ScatterGraph1.Plots(1).ClearData()
            If LabelID.Visible Then
                ' A visible LabelID is hidden unless the gauge currently reads exactly
                ' RequiredidCount.
                If Not Tank1.Value = RequiredidCount Then ' If NOT required id count
                    LabelID.Visible = False
                    LabelID.Refresh()
                End If
            End If

            ' Both values come back as late-bound Objects and are read by position. The extremes
            ' are looked up through spectralMath rather than taken from the ends of the array.
            wavelengths = ScatterGraph1.Plots(0).GetXData
            yDat = ScatterGraph1.Plots(0).GetYData
            ' Math.Round rounds halves to even, so 349.6 becomes 350 and 350.5 also becomes 350.
            ' The grid ends can therefore lie up to half a unit outside the measured range.
            MinWavelength = Math.Round(wavelengths(spectralMath.findSmallestElement(wavelengths)))
            MaxWavelength = Math.Round(wavelengths(spectralMath.findLargestElement(wavelengths)))
            ' VB array bounds are inclusive, so the grid has Max - Min + 1 points. For 350 and
            ' 1000 it holds 651 integer wavelengths, and point i is wavelength MinWavelength + i.
            GridX = New Double(MaxWavelength - MinWavelength) {}
            For i = 0 To MaxWavelength - MinWavelength
                GridX(i) = MinWavelength + i
            Next

            ' GridY is the spectrum resampled at each GridX wavelength. The derivative below is
            ' taken from it, so derivative lookups can use wavelength minus LeftRedB as a
            ' position.
            GridY = spectralMath.cubicSpline(wavelengths, yDat, GridX)
            'derivate data
            yDat2 = spectralMath.derivative(GridX, GridY, 1)

            ' The derivative, not the spectrum, is drawn as plot 1 against the integer grid.
            ScatterGraph1.Plots(1).PlotXY(GridX, yDat2)

            DiamondPattern1 = True
            ' Every lookup below uses wavelength minus LeftRedB. With LeftRedB = 350, 412 maps to
            ' position 62 and 743 to 393. The lowest wavelength read is 412, so a MinWavelength
            ' that rounds above 412 gives negative positions. The highest wavelengths read must
            ' also be present in the arrays.
            LeftRedB = GridX(0)

            ' Output data on diamond
            Diamond1 = ""
            ' PollutionString collects four lines of derivative value pairs (431/434, 434/435,
            ' 435/436, 436/437), each written as two numbers separated by a space and ended by CR
            ' LF. It is shown in place of the status text when Polluted is True.
            PollutionString = ""

            ' 431
            Diamond1Temp = 431 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 434 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)

            PollutionString = PollutionString + CStr(ScaleV1) + " " + CStr(ScaleV2) + vbCrLf
            '434
            Diamond1Temp = 434 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 435 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)

            PollutionString = PollutionString + CStr(ScaleV1) + " " + CStr(ScaleV2) + vbCrLf
            '435
            Diamond1Temp = 435 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 436 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)

            PollutionString = PollutionString + CStr(ScaleV1) + " " + CStr(ScaleV2) + vbCrLf
            '436
            Diamond1Temp = 436 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 437 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)

            PollutionString = PollutionString + CStr(ScaleV1) + " " + CStr(ScaleV2) + vbCrLf

            'END Check Pollution
            Polluted = False


            ' First part of Int diamond: N3 Peak
            Diamond1 = "N3: "
            ' Each of the nine bands follows the same scheme. It reads the derivative at two fixed
            ' wavelengths, then calls Kulmakerroin up to seven times. The first call uses the
            ' band's own positions; the rest shift both positions by -1, -2, -3, +1, +2 and +3,
            ' still passing the two values read at the unshifted positions.
            OutFlag = False
            Diamond1Temp = 412 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 415 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)
            ' Bands alternate between needing a result above zero (412-415, 424-428, 435-438,
            ' 448-452) and below zero (416-422, 429-434, 441-447, 454-461, 453-459). A result of
            ' exactly zero meets neither condition, so it sets OutFlag.
            If Kulmakerroin(Diamond1Temp, ScaleV1, Diamond1Temp2, ScaleV2) > 0 Then
                OutFlag = False
            Else
                OutFlag = True
            End If
            If Not OutFlag Then
                ' Once OutFlag is True, the remaining shifted calls are skipped. With LeftRedB =
                ' 350 the position pairs are 62/65, then 61/64, 60/63, 59/62, 63/66, 64/67 and
                ' 65/68, all with yDat2(62) and yDat2(65).
                If Kulmakerroin(Diamond1Temp - 1, ScaleV1, Diamond1Temp2 - 1, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 2, ScaleV1, Diamond1Temp2 - 2, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 3, ScaleV1, Diamond1Temp2 - 3, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 1, ScaleV1, Diamond1Temp2 + 1, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 2, ScaleV1, Diamond1Temp2 + 2, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 3, ScaleV1, Diamond1Temp2 + 3, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            ' OutFlag still False means all seven calls met the condition, which clears
            ' DiamondPattern1 and records "0". Any miss records "1" and leaves DiamondPattern1
            ' alone. DiamondPattern1 therefore survives the band tests only if each of the nine
            ' bands has at least one miss.
            If Not OutFlag Then
                DiamondPattern1 = False
                Diamond1 = Diamond1 + "0"
            Else
                Diamond1 = Diamond1 + "1"
            End If

            ' 416-422
            OutFlag = False
            ' 416-422 uses the same seven-call scheme, but each call must return below zero.
            Diamond1Temp = 416 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 422 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)
            If Kulmakerroin(Diamond1Temp, ScaleV1, Diamond1Temp2, ScaleV2) < 0 Then
                OutFlag = False
            Else
                OutFlag = True
            End If
            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 1, ScaleV1, Diamond1Temp2 - 1, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 2, ScaleV1, Diamond1Temp2 - 2, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 3, ScaleV1, Diamond1Temp2 - 3, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 1, ScaleV1, Diamond1Temp2 + 1, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 2, ScaleV1, Diamond1Temp2 + 2, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 3, ScaleV1, Diamond1Temp2 + 3, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                DiamondPattern1 = False
                Diamond1 = Diamond1 + "0"
            Else
                Diamond1 = Diamond1 + "1"
            End If

            ' 424-428
            OutFlag = False
            ' 424-428: above-zero band, seven calls as before.
            Diamond1Temp = 424 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 428 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)
            If Kulmakerroin(Diamond1Temp, ScaleV1, Diamond1Temp2, ScaleV2) > 0 Then
                OutFlag = False
            Else
                OutFlag = True
            End If
            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 1, ScaleV1, Diamond1Temp2 - 1, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 2, ScaleV1, Diamond1Temp2 - 2, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 3, ScaleV1, Diamond1Temp2 - 3, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 1, ScaleV1, Diamond1Temp2 + 1, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 2, ScaleV1, Diamond1Temp2 + 2, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 3, ScaleV1, Diamond1Temp2 + 3, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                DiamondPattern1 = False
                Diamond1 = Diamond1 + "0"
            Else
                Diamond1 = Diamond1 + "1"
            End If

            ' 429-434
            OutFlag = False
            ' 429-434: below-zero band; its upper wavelength is the lower one of the next band's
            ' pair check at 435.
            Diamond1Temp = 429 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 434 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)
            If Kulmakerroin(Diamond1Temp, ScaleV1, Diamond1Temp2, ScaleV2) < 0 Then
                OutFlag = False
            Else
                OutFlag = True
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 1, ScaleV1, Diamond1Temp2 - 1, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 2, ScaleV1, Diamond1Temp2 - 2, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 3, ScaleV1, Diamond1Temp2 - 3, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 1, ScaleV1, Diamond1Temp2 + 1, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 2, ScaleV1, Diamond1Temp2 + 2, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 3, ScaleV1, Diamond1Temp2 + 3, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                DiamondPattern1 = False
                Diamond1 = Diamond1 + "0"
            Else
                Diamond1 = Diamond1 + "1"
            End If

            '435-438
            OutFlag = False
            ' 435-438: above-zero band.
            Diamond1Temp = 435 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 438 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)
            If Kulmakerroin(Diamond1Temp, ScaleV1, Diamond1Temp2, ScaleV2) > 0 Then
                OutFlag = False
            Else
                OutFlag = True
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 1, ScaleV1, Diamond1Temp2 - 1, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 2, ScaleV1, Diamond1Temp2 - 2, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 3, ScaleV1, Diamond1Temp2 - 3, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 1, ScaleV1, Diamond1Temp2 + 1, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 2, ScaleV1, Diamond1Temp2 + 2, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 3, ScaleV1, Diamond1Temp2 + 3, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                DiamondPattern1 = False
                Diamond1 = Diamond1 + "0"
            Else
                Diamond1 = Diamond1 + "1"
            End If

            ' 441-447
            OutFlag = False
            ' 441-447: below-zero band.
            Diamond1Temp = 441 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 447 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)
            If Kulmakerroin(Diamond1Temp, ScaleV1, Diamond1Temp2, ScaleV2) < 0 Then
                OutFlag = False
            Else
                OutFlag = True
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 1, ScaleV1, Diamond1Temp2 - 1, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 2, ScaleV1, Diamond1Temp2 - 2, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 3, ScaleV1, Diamond1Temp2 - 3, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 1, ScaleV1, Diamond1Temp2 + 1, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 2, ScaleV1, Diamond1Temp2 + 2, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 3, ScaleV1, Diamond1Temp2 + 3, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                DiamondPattern1 = False
                Diamond1 = Diamond1 + "0"
            Else
                Diamond1 = Diamond1 + "1"
            End If

            ' 448-452
            OutFlag = False
            ' 448-452: above-zero band.
            Diamond1Temp = 448 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 452 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)
            If Kulmakerroin(Diamond1Temp, ScaleV1, Diamond1Temp2, ScaleV2) > 0 Then
                OutFlag = False
            Else
                OutFlag = True
            End If
            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 1, ScaleV1, Diamond1Temp2 - 1, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 2, ScaleV1, Diamond1Temp2 - 2, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 3, ScaleV1, Diamond1Temp2 - 3, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 1, ScaleV1, Diamond1Temp2 + 1, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 2, ScaleV1, Diamond1Temp2 + 2, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 3, ScaleV1, Diamond1Temp2 + 3, ScaleV2) > 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                DiamondPattern1 = False
                Diamond1 = Diamond1 + "0"
            Else
                Diamond1 = Diamond1 + "1"
            End If

            ' 454-461
            OutFlag = False
            ' 454-461: below-zero band, the eighth N3 digit.
            Diamond1Temp = 454 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 461 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)
            If Kulmakerroin(Diamond1Temp, ScaleV1, Diamond1Temp2, ScaleV2) < 0 Then
                OutFlag = False
            Else
                OutFlag = True
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 1, ScaleV1, Diamond1Temp2 - 1, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 2, ScaleV1, Diamond1Temp2 - 2, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 3, ScaleV1, Diamond1Temp2 - 3, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 1, ScaleV1, Diamond1Temp2 + 1, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 2, ScaleV1, Diamond1Temp2 + 2, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 3, ScaleV1, Diamond1Temp2 + 3, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                DiamondPattern1 = False
                Diamond1 = Diamond1 + "0"
            Else
                Diamond1 = Diamond1 + "1"
            End If


            Dim PeakA As Boolean
            PeakA = False

            Diamond1Temp = 490 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 500 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)

            ' PeakA becomes True only when the single 490-500 call is above zero and the 500-520
            ' call, on freshly read values, is below zero. No shifted calls are made and no digit
            ' is recorded.
            If Kulmakerroin(Diamond1Temp, ScaleV1, Diamond1Temp2, ScaleV2) > 0 Then

                Diamond1Temp = 500 - LeftRedB
                ScaleV1 = yDat2(Diamond1Temp)
                Diamond1Temp2 = 520 - LeftRedB
                ScaleV2 = yDat2(Diamond1Temp2)

                If Kulmakerroin(Diamond1Temp, ScaleV1, Diamond1Temp2, ScaleV2) < 0 Then

                    PeakA = True


                End If
            End If

            ' 453-459
            OutFlag = False
            ' 453-459 adds the ninth N3 digit. It overlaps the 454-461 band and also requires
            ' below-zero results.
            Diamond1Temp = 453 - LeftRedB
            ScaleV1 = yDat2(Diamond1Temp)
            Diamond1Temp2 = 459 - LeftRedB
            ScaleV2 = yDat2(Diamond1Temp2)
            If Kulmakerroin(Diamond1Temp, ScaleV1, Diamond1Temp2, ScaleV2) < 0 Then
                OutFlag = False
            Else
                OutFlag = True
            End If
            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 1, ScaleV1, Diamond1Temp2 - 1, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 2, ScaleV1, Diamond1Temp2 - 2, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp - 3, ScaleV1, Diamond1Temp2 - 3, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 1, ScaleV1, Diamond1Temp2 + 1, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 2, ScaleV1, Diamond1Temp2 + 2, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                If Kulmakerroin(Diamond1Temp + 3, ScaleV1, Diamond1Temp2 + 3, ScaleV2) < 0 Then
                    OutFlag = False
                Else
                    OutFlag = True
                End If
            End If

            If Not OutFlag Then
                DiamondPattern1 = False
                Diamond1 = Diamond1 + "0"
            Else
                Diamond1 = Diamond1 + "1"
            End If

            ' A MaxSignalAtWorkingRange below MinSignal cancels a match, whatever the band digits
            ' were.
            If MaxSignalAtWorkingRange < MinSignal Then
                DiamondPattern1 = False
            End If


            ' A match needs no further checks. Every other case enters the H3 branch, where
            ' DiamondPattern1 is already False on entry.
            If DiamondPattern1 Then

            Else
                ' DiamondPattern2 starts True, and each failed comparison below clears it. The H3
                ' comparisons read yDat (the plot-0 Y data) at wavelength minus LeftRedB, not the
                ' resampled grid.
                DiamondPattern2 = True

                Diamond1 = Diamond1 + " H3: "


                'find max intensity from wavelength 470 - 480
                Diamond1Temp = 470 - LeftRedB
                Diamond1Temp2 = 480 - LeftRedB

                ' From 470 to 520, in 10-unit steps, intensity must rise strictly. An earlier
                ' point below the next gives "1"; an equal or higher one gives "0".
                If yDat(Diamond1Temp) < yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If

                '480- 490

                Diamond1Temp = 480 - LeftRedB
                Diamond1Temp2 = 490 - LeftRedB

                If yDat(Diamond1Temp) < yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If


                '490-500

                Diamond1Temp = 490 - LeftRedB
                Diamond1Temp2 = 500 - LeftRedB

                If yDat(Diamond1Temp) < yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If


                '500-510

                Diamond1Temp = 500 - LeftRedB
                Diamond1Temp2 = 510 - LeftRedB

                If yDat(Diamond1Temp) < yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If


                '510-520

                Diamond1Temp = 510 - LeftRedB
                Diamond1Temp2 = 520 - LeftRedB

                If yDat(Diamond1Temp) < yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If


                '550-560

                Diamond1Temp = 550 - LeftRedB
                Diamond1Temp2 = 560 - LeftRedB

                ' From 550 to 600, in 10-unit steps, intensity must fall strictly. An earlier
                ' point above the next gives "1"; equal values count as a failure and give "0".
                If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If


                '560-570

                Diamond1Temp = 560 - LeftRedB
                Diamond1Temp2 = 570 - LeftRedB

                If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If

                '570 - 580

                Diamond1Temp = 570 - LeftRedB
                Diamond1Temp2 = 580 - LeftRedB

                If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If


                '580-590

                Diamond1Temp = 580 - LeftRedB
                Diamond1Temp2 = 590 - LeftRedB

                If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If

                '590-600

                Diamond1Temp = 590 - LeftRedB
                Diamond1Temp2 = 600 - LeftRedB

                If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If


                '600 - 620

                Diamond1Temp = 600 - LeftRedB
                Diamond1Temp2 = 620 - LeftRedB

                ' From 600 the steps widen to 20 units (600-620, 620-640, 640-660) and still
                ' require a strict fall, making 13 H3 digits in all.
                If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If


                '620-640

                Diamond1Temp = 620 - LeftRedB
                Diamond1Temp2 = 640 - LeftRedB

                If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If

                '640-660

                Diamond1Temp = 640 - LeftRedB
                Diamond1Temp2 = 660 - LeftRedB

                If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                    Diamond1 = Diamond1 + "1"
                Else
                    Diamond1 = Diamond1 + "0"
                    DiamondPattern1 = False
                    DiamondPattern2 = False
                End If


                DiamondPattern2 = False

                ' DP2Conclusion starts True and is reassigned only inside the part II block.
                DP2Conclusion = True


                ' Part II runs only while DiamondPattern2 is True at this point; its Else branch
                ' sets DiamondPattern1 False.
                If DiamondPattern2 Then
                    ' PL Diamond Part 2
                    DblResult = ""
                    'find dip: 425-435
                    Diamond1Temp = 425 - LeftRedB
                    Diamond1Temp2 = 435 - LeftRedB

                    ' Each Dbl digit is "1" when its comparison is not met, so ties give "1". The
                    ' checks are: 425 not above 435, 435 not above 440, 446 not below 460, 471 not
                    ' above 491, and 505 not below 635.
                    If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                        DblResult = DblResult + "0"


                    Else
                        DblResult = DblResult + "1"

                    End If

                    'find peak: 435-440
                    Diamond1Temp = 435 - LeftRedB
                    Diamond1Temp2 = 440 - LeftRedB

                    If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                        DblResult = DblResult + "0"


                    Else
                        DblResult = DblResult + "1"
                    End If

                    'find dip: 446-460
                    Diamond1Temp = 446 - LeftRedB
                    Diamond1Temp2 = 460 - LeftRedB

                    If yDat(Diamond1Temp) < yDat(Diamond1Temp2) Then
                        DblResult = DblResult + "0"


                    Else
                        DblResult = DblResult + "1"
                    End If
                    'find peak 471-491

                    Diamond1Temp = 471 - LeftRedB
                    Diamond1Temp2 = 491 - LeftRedB

                    If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                        DblResult = DblResult + "0"


                    Else
                        DblResult = DblResult + "1"
                    End If

                    'find double peak: 505-635
                    Diamond1Temp = 505 - LeftRedB
                    Diamond1Temp2 = 635 - LeftRedB

                    If yDat(Diamond1Temp) < yDat(Diamond1Temp2) Then
                        DblResult = DblResult + "0"


                    Else
                        DblResult = DblResult + "1"
                    End If

                    Diamond1 = Diamond1 + " Dbl: " + DblResult

                    'Sequence
                    If DblResult = "11111" Then
                        ' The Dbl sequence counts as met only when all five digits are "1".
                        DblMet = True
                    Else : DblMet = False

                    End If

                    SiVResult = ""

                    'u
                    Diamond1Temp = 730 - LeftRedB
                    Diamond1Temp2 = 734 - LeftRedB

                    ' The SiV digits follow the same rule over 730-734 and 734-737 (not above) and
                    ' 738-740 and 740-743 (not below). When this first test gives "0", an extra
                    ' "0" is also appended to Diamond1, directly after the Dbl digits.
                    If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                        Diamond1 = Diamond1 + "0"
                        SiVResult = SiVResult + "0"


                    Else
                        SiVResult = SiVResult + "1"
                    End If

                    '2nd v
                    Diamond1Temp = 734 - LeftRedB
                    Diamond1Temp2 = 737 - LeftRedB

                    If yDat(Diamond1Temp) > yDat(Diamond1Temp2) Then
                        SiVResult = SiVResult + "0"


                    Else
                        SiVResult = SiVResult + "1"
                    End If

                    Diamond1Temp = 738 - LeftRedB
                    Diamond1Temp2 = 740 - LeftRedB

                    If yDat(Diamond1Temp) < yDat(Diamond1Temp2) Then
                        SiVResult = SiVResult + "0"


                    Else
                        SiVResult = SiVResult + "1"
                    End If

                    'u
                    Diamond1Temp = 740 - LeftRedB
                    Diamond1Temp2 = 743 - LeftRedB

                    If yDat(Diamond1Temp) < yDat(Diamond1Temp2) Then
                        SiVResult = SiVResult + "0"


                    Else
                        SiVResult = SiVResult + "1"
                    End If

                    'Sequence
                    Diamond1 = Diamond1 + " SiV: " + SiVResult

                    ' The SiV sequence counts as met only when all four digits are "1".
                    If SiVResult = "1111" Then
                        SiVMet = True
                    Else : SiVMet = False

                    End If

                    ' END Part II

                    If DblMet Or SiVMet Then
                        ' Meeting either sequence sets DP2Conclusion, and DiamondPattern1 becomes
                        ' its opposite. A met sequence rejects the match, and neither met accepts
                        ' it.
                        DP2Conclusion = True
                    Else
                        DP2Conclusion = False

                    End If
                    If DP2Conclusion Then
                        DiamondPattern1 = False
                    Else
                        DiamondPattern1 = True
                    End If


                Else
                    ' DiamondPattern1 was already False on entry to this branch, so it stays False
                    ' here.
                    DiamondPattern1 = False

                End If
            End If

            ' Final tally. A match extends the run of matches and resets the run of non-matches. A
            ' non-match resets the match run and sets Conclusion to 0.
            NatDiamFound = False
            If DiamondPattern1 Then
                NatDiamFound = True
                ' NatDiamCount counts consecutive matching calls and is shown on the green gauge
                ' at once.
                NatDiamCount = NatDiamCount + 1
                Tank1.FillColor = Color.SpringGreen
                Tank1.Value = NatDiamCount
                Refresh()
                NotNatDiamCount = 0
                ' Conclusion is left as it was until the run reaches RequiredidCount. With
                ' RequiredidCount = 3, the third consecutive match sets 1.
                If NatDiamCount >= RequiredidCount Then
                    Conclusion = 1
                End If
            Else
                ' A single non-match restarts the match run, so RequiredidCount matches must come
                ' without a break.
                NatDiamCount = 0
                Conclusion = 0
                ' A non-match advances the non-match run only while MaxUV exceeds
                ' ProximitySensingLimitAdjusted. A call at or below that limit resets the run to 0
                ' and leaves NatDiamFound False.
                If MaxUV > ProximitySensingLimitAdjusted Then
                    NatDiamFound = True
                    NotNatDiamCount = NotNatDiamCount + 1
                    Tank1.Value = NotNatDiamCount


                    Tank1.FillColor = Color.Red
                    Refresh()

                Else : NotNatDiamCount = 0

                End If
                ' With RequiredNoIDCount = 3, three consecutive non-matching calls above the UV
                ' limit give Conclusion 2. A match or a low-UV call in between restarts the run.
                If NotNatDiamCount >= RequiredNoIDCount Then
                    Conclusion = 2

                End If
            End If


            Refresh()

            ' Polluted (code 4) takes precedence over Saturated (code 3), which takes precedence
            ' over the counted Conclusion. Only the last branch handles sounds, CycleCount and the
            ' debug label.
            If Polluted Then
                Conclusion = 4
                LabelScanning.Text = "      Polluted light!"

                ' This replaces the warning text set just before, so the label shows the
                ' derivative value pairs instead.
                LabelScanning.Text = PollutionString
                LabelScanning.ForeColor = Color.Orange

                Tank1.FillColor = Color.Red
                Tank1.Value = RequiredidCount
                Tank1.Refresh()
            Else
                ' Saturated forces Conclusion 3 and a full orange gauge. It also clears both sound
                ' flags, so the next Pass or Refer sounds again.
                If Saturated Then
                    Conclusion = 3
                    LabelScanning.Text = "Too much light!"

                    LabelScanning.ForeColor = Color.Orange

                    Tank1.FillColor = Color.Orange
                    Tank1.Value = RequiredidCount
                    Tank1.Refresh()

                    Beeped = False
                    BeepedRefer = False
                Else
                    ' Pass shows the match run on the green gauge.
                    If Conclusion = 1 Then
                        LabelScanning.ForeColor = Color.SpringGreen
                        LabelScanning.Text = "          Pass"
                        LabelScanning.Refresh()
                        Tank1.Value = NatDiamCount
                        Tank1.FillColor = Color.SpringGreen
                        Tank1.Refresh()
                        ' Beeped makes a pass count once: DetectCount and the sound advance only
                        ' on the first Pass of a run. It stays True until a Refer, a Saturated
                        ' call or a Conclusion 0 call clears it. If BackgroundWorker2 is still
                        ' busy, the sound is skipped, not queued.
                        If Not Beeped Then
                            DetectCount = DetectCount + 1
                            If Sound Then
                                If Not BackgroundWorker2.IsBusy Then
                                    BackgroundWorker2.RunWorkerAsync()
                                End If
                            End If
                            ' Set even when Sound is off, so DetectCount still advances only once
                            ' per run of Pass results.
                            Beeped = True

                        End If
                        BeepedRefer = False
                    End If
                    ' Refer shows the non-match run on the red gauge and clears Beeped, so a later
                    ' Pass counts and sounds again.
                    If Conclusion = 2 Then
                        LabelScanning.Text = "         Refer"

                        LabelScanning.ForeColor = Color.Red

                        Tank1.FillColor = Color.Red
                        Tank1.Value = NotNatDiamCount
                        Tank1.Refresh()
                        ' BackgroundWorker4 is started only if it is idle.
                        If Not BeepedRefer Then
                            If Sound Then
                                If Not BackgroundWorker4.IsBusy Then
                                    BackgroundWorker4.RunWorkerAsync()
                                End If
                                ' Unlike Beeped, BeepedRefer is set only when Sound is on; with
                                ' Sound off it stays False.
                                BeepedRefer = True
                            End If

                        End If
                        Beeped = False
                    End If
                    ' Conclusion 0 clears both flags, so the next Pass or Refer sounds.
                    If Conclusion = 0 Then
                        Beeped = False
                        BeepedRefer = False

                    End If
                    ' The scanning display returns only for a non-match at or below the UV limit.
                    ' A match still short of RequiredidCount keeps its green gauge, because
                    ' NatDiamFound is True.
                    If Conclusion = 0 And Not NatDiamFound Then

                        LabelScanning.ForeColor = Color.RoyalBlue
                        LabelScanning.Text = "     Scanning..."
                        LabelScanning.Refresh()
                        Tank1.FillColor = Color.RoyalBlue
                        Tank1.Value = 0
                        Tank1.Refresh()
                        Beeped = False
                    End If

                    ' CycleCount advances only on calls that reach this branch, not on polluted or
                    ' saturated ones.
                    CycleCount = CycleCount + 1

                    If DebugData Then

                        LabelDebug.Visible = True

                        ' The value from wrapper.getIntegrationTime(0) is divided by 1000 and
                        ' labelled ms. Diamond1 supplies the digit strings; BaseLine and
                        ' MaxSignalAtWorkingRange are shown as integers.
                        LabelDebug.Text = "Int: " + CStr(wrapper.getIntegrationTime(0) / 1000) + "ms " _
                        + "  Detected: " + CStr(DetectCount) _
                        + "  Result: " + Diamond1 + "  Base:" + CStr(CInt(BaseLine)) _
                        + "   Max:" + CStr(CInt(MaxSignalAtWorkingRange)) + " Min: " + CStr(MinSignal) + " UV: " _
                        + CStr(MaxUV) + " PA:" + CStr(ProximitySensingLimitAdjusted)

                        LabelDebug.Refresh()
                    End If

                End If
            End If

        End If
    End Sub
End Class
