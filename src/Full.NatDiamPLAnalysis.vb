' Reads the spectrum plotted on ScatterGraph1, resamples it to a 1 nm grid, and tests slopes and
' intensities at fixed wavelengths to decide whether the current reading matches the pattern
' DoNatDiamPLAnalysis looks for. Each call is one cycle. The hit and miss counters, Conclusion and
' the beep flags are form fields that persist between calls, so a Pass or Refer verdict needs
' several consecutive matching calls. The caller must first plot the spectrum in plot 0 and set
' MaxSignalAtWorkingRange, MinSignal, MaxUV and ProximitySensingLimitAdjusted, which are read here
' but not written. The verdict then drives LabelScanning, Tank1, the beep workers and the optional
' debug label.
Imports OmniDriver
Imports System.Math
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports System.Timers

Partial Public Class Full
    Inherits System.Windows.Forms.Form

    'For natural diamond sensing
    Public Sub DoNatDiamPLAnalysis(Optional ByVal Saturated As Boolean = False)
        ' derivativeAt and derivativeAt2 are Doubles, but they always hold whole numbers because
        ' every wavelength is a whole literal and StartPL is an Integer, so they serve directly as
        ' array indices.
        Dim Wavelength1, derivativeAt, Wavelength2, derivativeAt2 As Double
        Dim StartPL As Integer
        Dim Slope1, Slope2 As Double
        ' CrestAnalysisResult collects one digit per check and is shown only on the debug label;
        ' the verdict is taken from DiamondPattern1, not from this string.
        Dim CrestAnalysisResult As String
        Dim Matched As Boolean
        Dim NatDiamFound As Boolean
        Dim DiamondPattern1 As Boolean
        Dim DiamondPattern2 As Boolean
        Dim DP2Conclusion, PeakA As Boolean
        Dim DblMet, SiVMet As Boolean
        Dim DblResult, SiVResult As String

        ' Nothing is analysed or shown while ScatterGraph1 is visible, and the counters,
        ' Conclusion and the tank keep their values from the previous call.
        If ScatterGraph1.Visible = True Then
            Exit Sub
        End If

        ' Plot 1 is cleared here and refilled with the derivative below, so it shows only the
        ' current cycle.
        ScatterGraph1.Plots(1).ClearData()
        ' LabelID stays up only while Tank1 still reads RequiredidCount; once the tank holds any
        ' other value it is hidden.
        If LabelID.Visible = True Then
            If Tank1.Value <> RequiredidCount Then
                LabelID.Visible = False
                LabelID.Refresh()
            End If
        End If

        ' These are Object, so indexing them below is late bound and relies on the plot returning
        ' arrays.
        Dim PLX, PLY, PLDerivatives As Object
        PLX = ScatterGraph1.Plots(0).GetXData
        PLY = ScatterGraph1.Plots(0).GetYData

        ' Rounding the bounds makes GridX a grid with a step of 1. For example, X from 339.6 to
        ' 1020.3 gives 340..1020, which is 681 points, with StartPL 340.
        Dim MinWavelength As Integer = Round(PLX(spectralMath.findSmallestElement(PLX)))
        Dim MaxWavelength As Integer = Round(PLX(spectralMath.findLargestElement(PLX)))

        ' In VB the declared bound is the last index, so this array has MaxWavelength -
        ' MinWavelength + 1 elements, one per whole nanometre with both ends included.
        Dim GridX(MaxWavelength - MinWavelength) As Double
        For i As Integer = 0 To (MaxWavelength - MinWavelength)
            GridX(i) = MinWavelength + i
        Next

        ' The code below treats GridY(i) as the intensity at wavelength MinWavelength + i, in step
        ' with GridX.
        Dim GridY As Double() = spectralMath.cubicSpline(PLX, PLY, GridX)
        ' The slopes and intensities below are read at nanometre offsets, so both come from the
        ' 1 nm grid.
        PLY = GridY
        ' PLDerivatives is treated as indexed like GridX, which lets wavelength minus StartPL pick
        ' the slope at that wavelength.
        PLDerivatives = spectralMath.derivative(GridX, GridY, 1)
        ' Plotting against GridX keeps plot 1 on the same wavelength axis as the spectrum in plot
        ' 0.
        ScatterGraph1.Plots(1).PlotXY(GridX, PLDerivatives)

        ' DiamondPattern1 starts True. Any N3 check that matches clears it, and so does the
        ' signal-range test.
        DiamondPattern1 = True

        ' StartPL is the first grid wavelength, and it turns a wavelength into an index. With
        ' StartPL 340, 431 nm maps to index 91 and 434 nm to 94. The grid must cover 412 to 520 nm
        ' for the slope checks, and up to 660 nm when the H3 checks run. Otherwise an index falls
        ' outside the array and an exception is thrown.
        StartPL = GridX(0)
        CrestAnalysisResult = ""
        ' PollutionString is a field that is rebuilt on every call, so it holds only the current
        ' cycle's slope pairs.
        PollutionString = ""

        Wavelength1 = 431
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 434
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        ' These four slope pairs (431/434, 434/435, 435/436, 436/437) are only recorded for the
        ' polluted-light label, one line each. They do not change DiamondPattern1.
        PollutionString = PollutionString & Slope1 & " " & Slope2 & vbNewLine

        Wavelength1 = 434
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 435
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        PollutionString = PollutionString & Slope1 & " " & Slope2 & vbNewLine

        Wavelength1 = 435
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 436
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        PollutionString = PollutionString & Slope1 & " " & Slope2 & vbNewLine

        Wavelength1 = 436
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 437
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        PollutionString = PollutionString & Slope1 & " " & Slope2 & vbNewLine

        Polluted = False

        ' An N3 check adds "0" and clears DiamondPattern1 when the Kulmakerroin sign matches the
        ' expected direction. DiamondPattern1 survives only if all nine checks give "1" ("N3:
        ' 111111111"). Any single match makes the spectrum a miss.
        CrestAnalysisResult = "N3: "
        ' Kulmakerroin receives both indices and both slopes, and only the sign of its result is
        ' used. A zero result counts as no match in every N3 check, because both comparisons are
        ' strict.
        Wavelength1 = 412
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 415
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        Matched = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) > 0)
        If Matched = True Then
            DiamondPattern1 = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        ' The sign that counts as a match alternates. It is greater than zero for 412/415,
        ' 424/428, 435/438 and 448/452, and less than zero for 416/422, 429/434, 441/447, 454/461
        ' and 453/459.
        Wavelength1 = 416
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 422
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        Matched = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
        If Matched = True Then
            DiamondPattern1 = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        Wavelength1 = 424
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 428
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        Matched = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) > 0)
        If Matched = True Then
            DiamondPattern1 = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        Wavelength1 = 429
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 434
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        Matched = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
        If Matched = True Then
            DiamondPattern1 = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        Wavelength1 = 435
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 438
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        Matched = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) > 0)
        If Matched = True Then
            DiamondPattern1 = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        ' The windows are not evenly spaced; their widths run from 3 to 7 nm, and some overlap, as
        ' 453/459 overlaps both 448/452 and 454/461.
        Wavelength1 = 441
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 447
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        Matched = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
        If Matched = True Then
            DiamondPattern1 = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        Wavelength1 = 448
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 452
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        Matched = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) > 0)
        If Matched = True Then
            DiamondPattern1 = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        Wavelength1 = 454
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 461
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        Matched = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
        If Matched = True Then
            DiamondPattern1 = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        PeakA = False
        Wavelength1 = 490
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 500
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        Matched = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) > 0)
        If Matched = True Then
            Wavelength1 = 500
            derivativeAt = Wavelength1 - StartPL
            Slope1 = PLDerivatives(derivativeAt)
            Wavelength2 = 520
            derivativeAt2 = Wavelength2 - StartPL
            Slope2 = PLDerivatives(derivativeAt2)
            Matched = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
            If Matched = True Then
                PeakA = True
            End If
        End If

        ' This is the ninth N3 digit. It is appended after the 490 to 520 nm block, so it comes
        ' last in the debug string even though its window starts before 454/461. For example, "N3:
        ' 111111110" means only this check matched.
        Wavelength1 = 453
        derivativeAt = Wavelength1 - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        Wavelength2 = 459
        derivativeAt2 = Wavelength2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        Matched = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
        If Matched = True Then
            DiamondPattern1 = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        'Giving up condition if there is detected point inside natural diameter peak saturated based protrusion also outside work range
        If MaxSignalAtWorkingRange < MinSignal Then
            ' This clears the pattern without adding a digit. So the debug string can read "N3:
            ' 111111111" on a miss when MaxSignalAtWorkingRange is below MinSignal.
            DiamondPattern1 = False
        End If

        ' This is entered only when DiamondPattern1 is already False. Its digits only extend
        ' CrestAnalysisResult for the debug label. Here "1" means the expected direction held, the
        ' reverse of the N3 convention.
        If DiamondPattern1 = False Then
            DiamondPattern2 = True
            CrestAnalysisResult = CrestAnalysisResult & " H3: "

            ' The H3 checks compare interpolated intensities in PLY, not slopes. The first five
            ' require intensity to rise at each 10 nm step from 470 to 520 nm. With StartPL 340,
            ' 470 nm reads PLY(130) against PLY(140).
            Wavelength1 = 470
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 480
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) < PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            Wavelength1 = 480
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 490
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) < PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            Wavelength1 = 490
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 500
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) < PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            Wavelength1 = 500
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 510
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) < PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            Wavelength1 = 510
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 520
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) < PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            ' From 550 nm the required direction flips. The next eight checks require intensity to
            ' fall at each step up to 660 nm, and the steps widen from 10 to 20 nm after 600 nm.
            ' Equal neighbours give a 0 in both halves because every comparison is strict.
            Wavelength1 = 550
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 560
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) > PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            Wavelength1 = 560
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 570
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) > PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            Wavelength1 = 570
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 580
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) > PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            Wavelength1 = 580
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 590
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) > PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            Wavelength1 = 590
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 600
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) > PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            Wavelength1 = 600
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 620
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) > PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            Wavelength1 = 620
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 640
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) > PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If
            Wavelength1 = 640
            derivativeAt = Wavelength1 - StartPL
            Wavelength2 = 660
            derivativeAt2 = Wavelength2 - StartPL
            Matched = (PLY(derivativeAt) > PLY(derivativeAt2))
            If Matched Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                DiamondPattern2 = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                DiamondPattern1 = False
            End If

            DiamondPattern2 = False
            DP2Conclusion = True
            If DiamondPattern2 Then
                DblResult = ""

                Wavelength1 = 425
                derivativeAt = Wavelength1 - StartPL
                Wavelength2 = 435
                derivativeAt2 = Wavelength2 - StartPL
                Matched = PLY(derivativeAt) > PLY(derivativeAt2)
                If Matched Then
                    DblResult = DblResult & "0"
                Else
                    DblResult = DblResult & "1"
                End If
                Wavelength1 = 435
                derivativeAt = Wavelength1 - StartPL
                Wavelength2 = 440
                derivativeAt2 = Wavelength2 - StartPL
                Matched = PLY(derivativeAt) > PLY(derivativeAt2)
                If Matched Then
                    DblResult = DblResult & "0"
                Else
                    DblResult = DblResult & "1"
                End If
                Wavelength1 = 446
                derivativeAt = Wavelength1 - StartPL
                Wavelength2 = 460
                derivativeAt2 = Wavelength2 - StartPL
                Matched = PLY(derivativeAt) < PLY(derivativeAt2)
                If Matched Then
                    DblResult = DblResult & "0"
                Else
                    DblResult = DblResult & "1"
                End If
                Wavelength1 = 471
                derivativeAt = Wavelength1 - StartPL
                Wavelength2 = 491
                derivativeAt2 = Wavelength2 - StartPL
                Matched = PLY(derivativeAt) > PLY(derivativeAt2)
                If Matched Then
                    DblResult = DblResult & "0"
                Else
                    DblResult = DblResult & "1"
                End If
                Wavelength1 = 505
                derivativeAt = Wavelength1 - StartPL
                Wavelength2 = 635
                derivativeAt2 = Wavelength2 - StartPL
                Matched = PLY(derivativeAt) < PLY(derivativeAt2)
                If Matched Then
                    DblResult = DblResult & "0"
                Else
                    DblResult = DblResult & "1"
                End If
                CrestAnalysisResult = CrestAnalysisResult & " Dbl: " & DblResult
                If DblResult = "11111" Then
                    DblMet = True
                Else
                    DblMet = False
                End If

                SiVResult = ""
                Wavelength1 = 730
                derivativeAt = Wavelength1 - StartPL
                Wavelength2 = 734
                derivativeAt2 = Wavelength2 - StartPL
                Matched = PLY(derivativeAt) > PLY(derivativeAt2)
                If Matched Then
                    CrestAnalysisResult = CrestAnalysisResult & "0"
                    SiVResult = SiVResult & "0"
                Else
                    SiVResult = SiVResult & "1"
                End If
                Wavelength1 = 734
                derivativeAt = Wavelength1 - StartPL
                Wavelength2 = 737
                derivativeAt2 = Wavelength2 - StartPL
                Matched = PLY(derivativeAt) > PLY(derivativeAt2)
                If Matched Then
                    SiVResult = SiVResult & "0"
                Else
                    SiVResult = SiVResult & "1"
                End If
                Wavelength1 = 738
                derivativeAt = Wavelength1 - StartPL
                Wavelength2 = 740
                derivativeAt2 = Wavelength2 - StartPL
                Matched = PLY(derivativeAt) < PLY(derivativeAt2)
                If Matched Then
                    SiVResult = SiVResult & "0"
                Else
                    SiVResult = SiVResult & "1"
                End If
                Wavelength1 = 740
                derivativeAt = Wavelength1 - StartPL
                Wavelength2 = 743
                derivativeAt2 = Wavelength2 - StartPL
                Matched = PLY(derivativeAt) < PLY(derivativeAt2)
                If Matched Then
                    SiVResult = SiVResult & "0"
                Else
                    SiVResult = SiVResult & "1"
                End If
                CrestAnalysisResult = CrestAnalysisResult & " SiV: " & SiVResult
                If SiVResult = "1111" Then
                    SiVMet = True
                Else
                    SiVMet = False
                End If

                If DblMet Or SiVMet Then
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
                DiamondPattern1 = False
            End If
        End If

        ' NatDiamFound ends up True after a hit, or after a miss with UV above the limit. Only
        ' when it stays False can the Scanning state be shown below.
        NatDiamFound = False
        ' A hit extends the run of consecutive hits and resets the miss run. Conclusion is written
        ' here only when the run reaches RequiredidCount; until then it keeps its value from the
        ' previous call. For example, with RequiredidCount 3, the third consecutive hit sets
        ' Conclusion to 1.
        If DiamondPattern1 Then
            NatDiamFound = True
            NatDiamCount = NatDiamCount + 1
            Tank1.FillColor = Color.SpringGreen
            Tank1.Value = NatDiamCount
            Refresh()
            NotNatDiamCount = 0
            If NatDiamCount >= RequiredidCount Then
                Conclusion = 1
            End If
        Else
            ' A miss always ends the hit run and resets Conclusion to 0 before the miss run is
            ' checked.
            NatDiamCount = 0
            Conclusion = 0
            If MaxUV > ProximitySensingLimitAdjusted Then                 'we have caught UV (UV protrusions) but no NatDiam.
                ' Setting NatDiamFound here skips the Scanning branch below, so the red miss count
                ' stays on the tank.
                NatDiamFound = True                                           '***v1.2.3 UVRef Test-add
                ' Only misses with MaxUV above ProximitySensingLimitAdjusted are counted, and the
                ' tank shows this run in red.
                NotNatDiamCount = NotNatDiamCount + 1
                Tank1.Value = NotNatDiamCount
                Tank1.FillColor = Color.Red
                Refresh()
            Else
                ' A miss without enough UV breaks the miss run, so Refer needs consecutive UV
                ' misses.
                NotNatDiamCount = 0
            End If
            ' With RequiredNoIDCount 3, the third consecutive UV miss sets Conclusion to 2. A
            ' reading without UV in between starts the count again.
            If NotNatDiamCount >= RequiredNoIDCount Then
                Conclusion = 2
            End If
        End If

        Refresh()

        ' The display step gives Polluted first priority, then Saturated, then the Conclusion
        ' value. Only the last branch can show Pass, Refer or Scanning, count cycles or update the
        ' debug label.
        If Polluted = True Then
            Conclusion = 4    ' tell - {POLLUTED LIGHT}
            LabelScanning.Text = "      Polluted light!"
            LabelScanning.Text = PollutionString
            LabelScanning.ForeColor = Color.Orange
            Tank1.FillColor = Color.Red
            Tank1.Value = RequiredidCount
            Tank1.Refresh()
        ElseIf Saturated = True Then
            ' Saturated overrides the computed Conclusion with 3 and fills the tank, even if the
            ' counters just reached a verdict. The counters themselves are left as they are.
            Conclusion = 3
            LabelScanning.Text = "Too much light!"
            LabelScanning.ForeColor = Color.Orange                '   {SATURATED}
            Tank1.FillColor = Color.Orange
            Tank1.Value = RequiredidCount
            Tank1.Refresh()
            ' Clearing both flags lets the next Pass or Refer sound again after a saturated
            ' reading.
            Beeped = False
            BeepedRefer = False
        Else
            If Conclusion = 1 Then
                LabelScanning.ForeColor = Color.SpringGreen
                LabelScanning.Text = "          Pass"
                LabelScanning.Refresh()

                ' The tank shows NatDiamCount, which is at least RequiredidCount whenever this
                ' branch runs.
                Tank1.Value = NatDiamCount
                Tank1.FillColor = Color.SpringGreen
                Tank1.Refresh()
                ' Beeped stays True for the whole pass run, so DetectCount and the sound advance
                ' once per run.
                If Beeped = False Then
                    DetectCount = DetectCount + 1
                    If Sound = True Then
                        ' A beep is started only if the worker is idle. If the worker is busy,
                        ' this beep is skipped, yet Beeped still becomes True.
                        If BackgroundWorker2.IsBusy <> True Then BackgroundWorker2.RunWorkerAsync()
                    End If
                    Beeped = True
                End If
                ' Clearing BeepedRefer lets a later Refer run sound again.
                BeepedRefer = False
            End If

            If Conclusion = 2 Then
                LabelScanning.Text = "         Refer"
                LabelScanning.ForeColor = Color.Red
                Tank1.FillColor = Color.Red
                Tank1.Value = NotNatDiamCount
                Tank1.Refresh()
                ' BeepedRefer is set only when Sound is on, so with Sound off it stays False.
                ' While Sound is on, each Refer run sounds at most once, even if the worker was
                ' busy.
                If BeepedRefer = False Then
                    If Sound = True Then
                        If BackgroundWorker4.IsBusy <> True Then BackgroundWorker4.RunWorkerAsync()
                        BeepedRefer = True
                    End If
                End If
                ' Clearing Beeped here lets the next Pass run beep again.
                Beeped = False
            End If

            ' Conclusion 0 means no verdict this cycle, so both flags are cleared and a later Pass
            ' or Refer will sound again.
            If Conclusion = 0 Then
                Beeped = False
                BeepedRefer = False
            End If

            ' Scanning shows only when neither count advanced this cycle. NatDiamFound is True on a
            ' hit or on a UV miss.
            If Conclusion = 0 And NatDiamFound = False Then
                LabelScanning.ForeColor = Color.RoyalBlue
                LabelScanning.Text = "     Scanning..."
                LabelScanning.Refresh()
                Tank1.FillColor = Color.RoyalBlue
                Tank1.Value = 0
                Tank1.Refresh()
                Beeped = False
            End If

            ' CycleCount advances only in this branch, so polluted and saturated readings are not
            ' counted.
            CycleCount = CycleCount + 1

            ' The debug label shows the integration time read from spectrometer 0 and divided by
            ' 1000 to display in ms. It also shows the detection count, the digit string built
            ' above, and the signal values and limits used in this call.
            If DebugData = True Then
                LabelDebug.Visible = True
                LabelDebug.Text = "Int: " & wrapper.getIntegrationTime(0) / 1000 & "ms   Detected: " & DetectCount & "  Result: " & CrestAnalysisResult & "  Base:" & CInt(BaseLine) & "   Max:" & CInt(MaxSignalAtWorkingRange) & " Min: " & MinSignal & " UV: " & MaxUV & " PA:" & ProximitySensingLimitAdjusted
                LabelDebug.Refresh()
            End If
        End If

    End Sub

End Class
