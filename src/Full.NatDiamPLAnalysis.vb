Imports OmniDriver
Imports System.Math
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports System.Timers

Partial Public Class Full
    Inherits System.Windows.Forms.Form

    'For Natural Diameter sensing
    Public Sub DoNatDiamPLAnalysis(Optional ByVal Saturated As Boolean = False)
        Dim DiameterInPL, derivativeAt, DiameterInPL2, derivativeAt2 As Double
        Dim StartPL, EndPL As Integer
        Dim Slope1, Slope2 As Double
        Dim PLPosition1, PLPosition2 As Double
        Dim CrestAnalysisResult As String
        Dim EqualityCheck As Boolean
        Dim Pass As Boolean
        Dim NullRegion As Boolean
        Dim Even2nd As Boolean
        Dim CTANatDiam, PeakA As Boolean
        Dim SideSegmentPass, Even4th As Boolean
        Dim DblResult, SiVResult As String

        ' No analysis runs while ScatterGraph1 is visible. Counts, Conclusion and labels keep
        ' their last values until a later call.
        If ScatterGraph1.Visible = True Then
            Exit Sub
        End If

        ' Plot 1 is cleared here and redrawn below with the derivative of plot 0.
        ScatterGraph1.Plots(1).ClearData()
        If LabelID.Visible = True Then
            ' The ID label is hidden as soon as the tank no longer shows RequiredidCount.
            If Tank1.Value <> RequiredidCount Then
                LabelID.Visible = False
                LabelID.Refresh()
            End If
        End If

        Dim PLX, PLY, PLDerivatives As Object
        PLX = CType(ScatterGraph1.Plots(0), XYPlot).GetXData
        PLY = CType(ScatterGraph1.Plots(0), XYPlot).GetYData
        ' This starts as plot 0's Y data. The derivative call below replaces it, and the result is
        ' drawn on plot 1.
        PLDerivatives = CType(ScatterGraph1.Plots(0), XYPlot).GetYData

        ' Rounding the bounds makes NatDimX a grid with a step of 1. For example, X from 339.6 to
        ' 1020.3 gives 340..1020, which is 681 points, with StartPL 340.
        Dim MinXSaturated As Integer = Round(PLX(spectralMath.findSmallestElement(PLX)))
        Dim MaxXSaturated As Integer = Round(PLX(spectralMath.findLargestElement(PLX)))

        Dim MaxYSaturated As Integer = Round(PLY(spectralMath.findLargestElement(PLY)))

        ' The upper bound is Max - Min, so the array holds Max - Min + 1 values, which covers both
        ' ends.
        Dim NatDimX(MaxXSaturated - MinXSaturated) As Double
        For i As Integer = 0 To (MaxXSaturated - MinXSaturated)
            NatDimX(i) = MinXSaturated + i
        Next

        Dim NatDimY(MaxXSaturated - MinXSaturated) As Double
        NatDimY = spectralMath.cubicSpline(PLX, PLY, NatDimX)
        ' The slopes and intensities below are read at nanometre offsets, so both come from the
        ' 1 nm grid.
        PLY = NatDimY
        PLDerivatives = spectralMath.derivative(NatDimX, NatDimY, 1)
        ScatterGraph1.Plots(1).PlotXY(NatDimX, PLDerivatives)

        NullRegion = True

        StartPL = NatDimX(0)
        CrestAnalysisResult = ""
        PollutionString = ""

        DiameterInPL = 431
        ' The index is the wavelength minus StartPL: with StartPL 340, wavelength 431 reads
        ' PLDerivatives(91). Every wavelength used below, up to 660, needs that offset inside
        ' PLDerivatives and PLY, or the read throws IndexOutOfRangeException.
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 434
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        ' These four slope pairs (431/434, 434/435, 435/436, 436/437) are only recorded for the
        ' polluted-light label, one line each. They do not change NullRegion.
        PollutionString = PollutionString & Slope1 & " " & Slope2 & vbNewLine

        DiameterInPL = 434
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 435
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        PollutionString = PollutionString & Slope1 & " " & Slope2 & vbNewLine

        DiameterInPL = 435
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 436
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        PollutionString = PollutionString & Slope1 & " " & Slope2 & vbNewLine

        DiameterInPL = 436
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 437
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        PollutionString = PollutionString & Slope1 & " " & Slope2 & vbNewLine

        Polluted = False

        ' An N3 check adds "0" and clears NullRegion when the Kulmakerroin sign matches the
        ' expected direction. NullRegion survives only if all nine checks give "1" ("N3:
        ' 111111111"). Any single match makes the spectrum a miss.
        CrestAnalysisResult = "N3: "
        DiameterInPL = 412
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 415
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        ' The expected signs alternate positive and negative across the pairs from 412 to 461.
        EqualityCheck = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) > 0)
        If EqualityCheck = True Then
            NullRegion = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        DiameterInPL = 416
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 422
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        EqualityCheck = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
        If EqualityCheck = True Then
            NullRegion = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        DiameterInPL = 424
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 428
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        EqualityCheck = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) > 0)
        If EqualityCheck = True Then
            NullRegion = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        DiameterInPL = 429
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 434
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        EqualityCheck = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
        If EqualityCheck = True Then
            NullRegion = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        DiameterInPL = 435
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 438
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        EqualityCheck = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) > 0)
        If EqualityCheck = True Then
            NullRegion = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        DiameterInPL = 441
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 447
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        EqualityCheck = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
        If EqualityCheck = True Then
            NullRegion = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        DiameterInPL = 448
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 452
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        EqualityCheck = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) > 0)
        If EqualityCheck = True Then
            NullRegion = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        DiameterInPL = 454
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 461
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        EqualityCheck = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
        If EqualityCheck = True Then
            NullRegion = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        PeakA = False
        DiameterInPL = 490
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 500
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        EqualityCheck = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) > 0)
        If EqualityCheck = True Then
            DiameterInPL = 500
            derivativeAt = DiameterInPL - StartPL
            Slope1 = PLDerivatives(derivativeAt)
            DiameterInPL2 = 520
            derivativeAt2 = DiameterInPL2 - StartPL
            Slope2 = PLDerivatives(derivativeAt2)
            EqualityCheck = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
            If EqualityCheck = True Then
                PeakA = True
            End If
        End If

        DiameterInPL = 453
        ' Checked after the PeakA test, this pair adds the ninth and last N3 digit.
        derivativeAt = DiameterInPL - StartPL
        Slope1 = PLDerivatives(derivativeAt)
        DiameterInPL2 = 459
        derivativeAt2 = DiameterInPL2 - StartPL
        Slope2 = PLDerivatives(derivativeAt2)
        EqualityCheck = (Kulmakerroin(derivativeAt, Slope1, derivativeAt2, Slope2) < 0)
        If EqualityCheck = True Then
            NullRegion = False
            CrestAnalysisResult = CrestAnalysisResult & "0"
        Else
            CrestAnalysisResult = CrestAnalysisResult & "1"
        End If

        'Giving up condition if there is detected point inside natural diameter peak saturated based protrusion also outside work range
        If MaxSignalAtWorkingRange < MinSignal Then
            ' This runs after N3, so a weak peak is a miss even when every N3 digit is "1".
            NullRegion = False
        End If

        ' This is entered only when NullRegion is already False. Its digits only extend
        ' CrestAnalysisResult for the debug label. Here "1" means the expected direction held, the
        ' reverse of the N3 convention.
        If NullRegion = False Then
            Even2nd = True
            CrestAnalysisResult = CrestAnalysisResult & " H3: "

            DiameterInPL = 470
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 480
            derivativeAt2 = DiameterInPL2 - StartPL
            ' These compare raw intensities, not slopes: 470–520 must rise in 10 nm steps, and
            ' 550–660 must fall.
            EqualityCheck = (PLY(derivativeAt) < PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 480
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 490
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) < PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 490
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 500
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) < PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 500
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 510
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) < PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 510
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 520
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) < PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 550
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 560
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) > PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 560
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 570
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) > PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 570
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 580
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) > PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 580
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 590
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) > PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 590
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 600
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) > PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 600
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 620
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) > PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 620
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 640
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) > PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If
            DiameterInPL = 640
            derivativeAt = DiameterInPL - StartPL
            DiameterInPL2 = 660
            derivativeAt2 = DiameterInPL2 - StartPL
            EqualityCheck = (PLY(derivativeAt) > PLY(derivativeAt2))
            If EqualityCheck Then
                CrestAnalysisResult = CrestAnalysisResult & "1"
            Else
                Even2nd = False
                CrestAnalysisResult = CrestAnalysisResult & "0"
                NullRegion = False
            End If

            Even2nd = False
            CTANatDiam = True
            If Even2nd Then
                DblResult = ""

                DiameterInPL = 425
                derivativeAt = DiameterInPL - StartPL
                DiameterInPL2 = 435
                derivativeAt2 = DiameterInPL2 - StartPL
                EqualityCheck = PLY(derivativeAt) > PLY(derivativeAt2)
                If EqualityCheck Then
                    DblResult = DblResult & "0"
                Else
                    DblResult = DblResult & "1"
                End If
                DiameterInPL = 435
                derivativeAt = DiameterInPL - StartPL
                DiameterInPL2 = 440
                derivativeAt2 = DiameterInPL2 - StartPL
                EqualityCheck = PLY(derivativeAt) > PLY(derivativeAt2)
                If EqualityCheck Then
                    DblResult = DblResult & "0"
                Else
                    DblResult = DblResult & "1"
                End If
                DiameterInPL = 446
                derivativeAt = DiameterInPL - StartPL
                DiameterInPL2 = 460
                derivativeAt2 = DiameterInPL2 - StartPL
                EqualityCheck = PLY(derivativeAt) < PLY(derivativeAt2)
                If EqualityCheck Then
                    DblResult = DblResult & "0"
                Else
                    DblResult = DblResult & "1"
                End If
                DiameterInPL = 471
                derivativeAt = DiameterInPL - StartPL
                DiameterInPL2 = 491
                derivativeAt2 = DiameterInPL2 - StartPL
                EqualityCheck = PLY(derivativeAt) > PLY(derivativeAt2)
                If EqualityCheck Then
                    DblResult = DblResult & "0"
                Else
                    DblResult = DblResult & "1"
                End If
                DiameterInPL = 505
                derivativeAt = DiameterInPL - StartPL
                DiameterInPL2 = 635
                derivativeAt2 = DiameterInPL2 - StartPL
                EqualityCheck = PLY(derivativeAt) < PLY(derivativeAt2)
                If EqualityCheck Then
                    DblResult = DblResult & "0"
                Else
                    DblResult = DblResult & "1"
                End If
                CrestAnalysisResult = CrestAnalysisResult & " Dbl: " & DblResult
                If DblResult = "11111" Then
                    SideSegmentPass = True
                Else
                    SideSegmentPass = False
                End If

                SiVResult = ""
                DiameterInPL = 730
                derivativeAt = DiameterInPL - StartPL
                DiameterInPL2 = 734
                derivativeAt2 = DiameterInPL2 - StartPL
                EqualityCheck = PLY(derivativeAt) > PLY(derivativeAt2)
                If EqualityCheck Then
                    CrestAnalysisResult = CrestAnalysisResult & "0"
                    SiVResult = SiVResult & "0"
                Else
                    SiVResult = SiVResult & "1"
                End If
                DiameterInPL = 734
                derivativeAt = DiameterInPL - StartPL
                DiameterInPL2 = 737
                derivativeAt2 = DiameterInPL2 - StartPL
                EqualityCheck = PLY(derivativeAt) > PLY(derivativeAt2)
                If EqualityCheck Then
                    SiVResult = SiVResult & "0"
                Else
                    SiVResult = SiVResult & "1"
                End If
                DiameterInPL = 738
                derivativeAt = DiameterInPL - StartPL
                DiameterInPL2 = 740
                derivativeAt2 = DiameterInPL2 - StartPL
                EqualityCheck = PLY(derivativeAt) < PLY(derivativeAt2)
                If EqualityCheck Then
                    SiVResult = SiVResult & "0"
                Else
                    SiVResult = SiVResult & "1"
                End If
                DiameterInPL = 740
                derivativeAt = DiameterInPL - StartPL
                DiameterInPL2 = 743
                derivativeAt2 = DiameterInPL2 - StartPL
                EqualityCheck = PLY(derivativeAt) < PLY(derivativeAt2)
                If EqualityCheck Then
                    SiVResult = SiVResult & "0"
                Else
                    SiVResult = SiVResult & "1"
                End If
                CrestAnalysisResult = CrestAnalysisResult & " SiV: " & SiVResult
                If SiVResult = "1111" Then
                    Even4th = True
                Else
                    Even4th = False
                End If

                If SideSegmentPass Or Even4th Then
                    CTANatDiam = True
                Else
                    CTANatDiam = False
                End If

                If CTANatDiam Then
                    NullRegion = False
                Else
                    NullRegion = True
                End If
            Else
                NullRegion = False
            End If
        End If

        Pass = False
        ' Hits must be consecutive. With RequiredidCount 3, three passing spectra in a row set
        ' Conclusion 1. Any miss zeroes NatDiamCount and Conclusion, so the run starts over.
        If NullRegion Then
            Pass = True
            ' The tank shows the current hit count in green, so progress toward RequiredidCount is
            ' visible before a pass.
            NatDiamCount = NatDiamCount + 1
            Tank1.FillColor = Color.SpringGreen
            Tank1.Value = NatDiamCount
            Refresh()
            ' Every hit clears NotNatDiamCount, so a refer needs consecutive UV misses.
            NotNatDiamCount = 0
            If NatDiamCount >= RequiredidCount Then
                Conclusion = 1
            End If
        Else
            NatDiamCount = 0
            ' A miss always drops Conclusion to 0, ending a displayed pass on the very next
            ' spectrum.
            Conclusion = 0
            If MaxUV > ProximitySensingLimitAdjusted Then                 'we have caught UV (UV protrusions) but no NatDiam.
                ' Setting Pass here skips the Scanning branch below, so the red miss count stays
                ' on the tank.
                Pass = True                                                   '***v1.2.3 UVRef Test-add
                NotNatDiamCount = NotNatDiamCount + 1
                ' The tank switches to the miss count in red while misses build toward
                ' RequiredNoIDCount.
                Tank1.Value = NotNatDiamCount
                Tank1.FillColor = Color.Red
                Refresh()
            Else
                ' A miss without UV above the limit breaks the refer run. For example, 2 of a
                ' required 3 drops back to 0.
                NotNatDiamCount = 0
            End If
            ' This is only reached on a miss, so Conclusion 2 can never replace a pass set in the
            ' same cycle.
            If NotNatDiamCount >= RequiredNoIDCount Then
                Conclusion = 2
            End If
        End If

        Refresh()

        ' Polluted is checked before Saturated, and both override a pass or refer set above.
        ' Conclusion is overwritten, no sound plays, and the normal display is skipped.
        If Polluted = True Then
            Conclusion = 4    ' tell - {POLLUTED LIGHT}
            LabelScanning.Text = "      Polluted light!"
            ' The label ends up showing the four slope pairs recorded above, not the preceding
            ' text.
            LabelScanning.Text = PollutionString
            LabelScanning.ForeColor = Color.Orange
            Tank1.FillColor = Color.Red
            Tank1.Value = RequiredidCount
            Tank1.Refresh()
        ElseIf Saturated = True Then
            Conclusion = 3
            LabelScanning.Text = "Too much light!"
            LabelScanning.ForeColor = Color.Orange                '   {SATURATED}
            Tank1.FillColor = Color.Orange
            ' The tank is filled to RequiredidCount, the same level a completed pass reaches.
            Tank1.Value = RequiredidCount
            Tank1.Refresh()
            ' Clearing both flags lets the next pass or refer sound again once saturation ends.
            Beeped = False
            BeepedRefer = False
        Else
            If Conclusion = 1 Then
                LabelScanning.ForeColor = Color.SpringGreen
                LabelScanning.Text = "          Pass"
                LabelScanning.Refresh()

                Tank1.Value = NatDiamCount
                Tank1.FillColor = Color.SpringGreen
                Tank1.Refresh()
                ' Beeped stays True for the whole pass run, so DetectCount and the sound advance
                ' once per run.
                If Beeped = False Then
                    DetectCount = DetectCount + 1
                    If Sound = True Then
                        ' RunWorkerAsync throws InvalidOperationException while the worker is
                        ' busy, so a sound already playing is not restarted.
                        If BackgroundWorker2.IsBusy <> True Then BackgroundWorker2.RunWorkerAsync()
                    End If
                    Beeped = True
                End If
                BeepedRefer = False
            End If

            ' Conclusion 1 and 2 cannot both hold here, because the hit and miss paths above set
            ' only one.
            If Conclusion = 2 Then
                LabelScanning.Text = "         Refer"
                LabelScanning.ForeColor = Color.Red
                Tank1.FillColor = Color.Red
                Tank1.Value = NotNatDiamCount
                Tank1.Refresh()
                If BeepedRefer = False Then
                    If Sound = True Then
                        If BackgroundWorker4.IsBusy <> True Then BackgroundWorker4.RunWorkerAsync()
                        BeepedRefer = True
                    End If
                End If
                ' Clearing Beeped lets a later pass sound again after a refer.
                Beeped = False
            End If

            ' A cycle with no conclusion re-arms both sounds, so the next pass or refer plays
            ' again.
            If Conclusion = 0 Then
                Beeped = False
                BeepedRefer = False
            End If

            ' Scanning shows only when neither count advanced this cycle. Pass is True on a hit or
            ' on a UV miss.
            If Conclusion = 0 And Pass = False Then
                LabelScanning.ForeColor = Color.RoyalBlue
                LabelScanning.Text = "     Scanning..."
                LabelScanning.Refresh()
                Tank1.FillColor = Color.RoyalBlue
                Tank1.Value = 0
                Tank1.Refresh()
                Beeped = False
            End If

            ' Only cycles that reach the normal display are counted; polluted and saturated cycles
            ' are not.
            CycleCount = CycleCount + 1

            ' The debug line includes the N3 and H3 digits, so each failing pair can be traced to
            ' its position.
            If DebugData = True Then
                LabelDebug.Visible = True
                ' The integration time is divided by 1000, so 100000 shows as "100ms".
                LabelDebug.Text = "Int: " & wrapper.getIntegrationTime(0) / 1000 & "ms   Detected: " & DetectCount & "  Result: " & CrestAnalysisResult & "  Base:" & CInt(BaseLine) & "   Max:" & CInt(MaxSignalAtWorkingRange) & " Min: " & MinSignal & " UV: " & MaxUV & " PA:" & ProximitySensingLimitAdjusted
                LabelDebug.Refresh()
            End If
        End If

    End Sub

End Class
