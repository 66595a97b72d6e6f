' Signal-analysis and GPS helpers for recorded shock and vibration events. They find extremes,
' mean and RMS over index ranges of sample arrays, locate pulse markers, and compute duration,
' velocity change and drop height. They also filter, build shock response spectra and histograms,
' classify impacts by direction and severity, and parse several GPS text layouts into fix records.
' Most routines take an inclusive begin/end index pair and write into ByRef result structures, so
' Analysis_AutoAnalyzeShock must fill the markers that Analysis_ComputeDurVel later reads.
' Drop-height analysis chains Analysis_AutoAnalyzeDropHt into AutoAnalyzeDropFeature and
' Analysis_MaxMin, and the GPS decoders share the coordinate parsers and GPS_EstimateSpeedHeading.
Imports MapSuite

Imports UGLClass_40.UGLClass
Imports UDataClass_40.UDataClass
Imports SaverXDataReader
Imports SaverXHardware


Module Analysis_Module1


    ''' <summary>
    ''' Scans Y from BNdx to ENdx inclusive, walking backwards when BNdx &gt; ENdx, and returns the
    ''' largest and smallest values with their indices. Because the tests use &gt;= and &lt;=, ties
    ''' resolve to the last match in scan order: Y = {3, 5, 5} scanned 0 to 2 gives MaxNdx 2. If
    ''' either bound is past the end of Y, both values come back 0 and the index outputs keep what
    ''' the caller passed in. Negative bounds are not checked.
    ''' </summary>
    Public Sub Analysis_MaxMin(ByRef Y() As Single, ByVal BNdx As Integer, ByVal ENdx As Integer, _
                         ByRef MaxVal As Single, ByRef MaxNdx As Integer, ByRef MinVal As Single, ByRef MinNdx As Integer)

        Dim Ndx As Integer, Stp As Short

        ' Infinite seeds make the first scanned sample replace both extremes, whatever its value.
        MaxVal = Single.NegativeInfinity
        MinVal = Single.PositiveInfinity

        If Y.Length - 1 < ENdx Or Y.Length - 1 < BNdx Then
            MaxVal = 0
            MinVal = 0
            Exit Sub
        End If

        Stp = 1
        ' Reversed bounds scan downward, so a range can be passed in either order.
        If BNdx > ENdx Then Stp = -1

        For Ndx = BNdx To ENdx Step Stp
            If Y(Ndx) >= MaxVal Then MaxVal = Y(Ndx) : MaxNdx = Ndx
            If Y(Ndx) <= MinVal Then MinVal = Y(Ndx) : MinNdx = Ndx
        Next

    End Sub

    ''' <summary>
    ''' Overloads that route the results straight into the chMax/chMin and MarkerMax/MarkerMin
    ''' fields of a channel or vibration result record.
    ''' </summary>
    Public Sub Analysis_MaxMin(Y() As Single, ByVal BNdx As Integer, ByVal ENdx As Integer, _
                               ByRef ChanResults As SaverXDataReader.SaverXEventDetailChanResults)

        Analysis_MaxMin(Y, BNdx, ENdx, ChanResults.chMax, ChanResults.MarkerMax, ChanResults.chMin, ChanResults.MarkerMin)

    End Sub


    Public Sub Analysis_MaxMin(Y() As Single, ByVal BNdx As Integer, ByVal ENdx As Integer, _
                               ByRef VibResults As SaverXDataReader.SaverXEventDetailVibResults)

        Analysis_MaxMin(Y, BNdx, ENdx, VibResults.chMax, VibResults.MarkerMax, VibResults.chMin, VibResults.MarkerMin)

    End Sub


    ''' <summary>
    ''' Accumulates the sum and the sum of squares in Double over the inclusive range and divides by
    ''' the count ENdx - BNdx + 1. For example, {1, -1, 3} gives mean 1 and RMS sqrt(11/3) ≈ 1.915.
    ''' An empty range (ENdx = BNdx - 1) divides 0 by 0, which is NaN in Double arithmetic.
    ''' </summary>
    Public Sub Analysis_MeanRMS(ByVal Y() As Single, ByVal BNdx As Integer, ByVal ENdx As Integer, _
                                ByRef ChanResults As SaverXDataReader.SaverXEventDetailChanResults)

        Dim Ndx As Integer, MeanSum As Double, RMSSum As Double

        For Ndx = BNdx To ENdx
            MeanSum += Y(Ndx)
            RMSSum += Y(Ndx) * Y(Ndx)
        Next Ndx

        ChanResults.Mean = MeanSum / (ENdx - BNdx + 1)
        ChanResults.RMS = Math.Sqrt(RMSSum / (ENdx - BNdx + 1))

    End Sub


    ''' <summary>
    ''' Same averaging as Analysis_MeanRMS, returned as a Single. Analysis_AutoZero_MeanRemoval and
    ''' AutoAnalyzeDropFeature both rely on it.
    ''' </summary>
    Public Function Analysis_Mean(ByVal Y() As Single, ByVal BNdx As Integer, ByVal ENdx As Integer) As Single

        Dim Ndx As Integer, MeanSum As Double, Mean As Double

        For Ndx = BNdx To ENdx
            MeanSum += Y(Ndx)
        Next Ndx

        Mean = MeanSum / (ENdx - BNdx + 1)

        Return Mean

    End Function

    ''' <summary>
    ''' Square root of the mean of squares over the inclusive range; {3, 4} gives sqrt(25/2) ≈
    ''' 3.536.
    ''' </summary>
    Public Function Analysis_RMS(ByVal Y() As Single, ByVal BNdx As Integer, ByVal ENdx As Integer) As Single

        Dim Ndx As Integer, RMSSum As Double, RMS As Double

        For Ndx = BNdx To ENdx
            RMSSum += Y(Ndx) * Y(Ndx)
        Next Ndx

        RMS = Math.Sqrt(RMSSum / (ENdx - BNdx + 1))

        Return RMS

    End Function

    ''' <summary>
    ''' Copies the first Yout.Length elements of Y into Yout; BNdx and ENdx play no part in the
    ''' copy. Yout must already be allocated, and Y must be at least as long, or Array.Copy throws.
    ''' </summary>
    Public Sub Analysis_CopyData(ByVal Y() As Single, ByRef Yout() As Single, _
                                 ByVal BNdx As Integer, ByVal ENdx As Integer)

        System.Array.Copy(Y, Yout, Yout.Length)

    End Sub

    ''' <summary>
    ''' Subtracts the mean of the zero window ZBNdx..ZENdx from each sample in BNdx..ENdx, in place.
    ''' The two ranges are independent, so a quiet stretch can set the baseline for a different
    ''' span: a zero window {2, 4} gives an offset of 3 and turns 5 into 2.
    ''' </summary>
    Public Sub Analysis_AutoZero(ByRef Y() As Single, ByVal BNdx As Integer, ByVal ENdx As Integer, _
                                 ByVal ZBNdx As Integer, ByVal ZENdx As Integer)

        Dim MeanSum As Double, Ndx As Integer

        For Ndx = ZBNdx To ZENdx
            MeanSum += Y(Ndx)
        Next

        MeanSum /= (ZENdx - ZBNdx + 1)

        For Ndx = BNdx To ENdx
            Y(Ndx) -= MeanSum
        Next

    End Sub

    ''' <summary>
    ''' Removes the whole-array mean in place. The mean is computed once before the loop, so every
    ''' sample shifts by the same amount even though the array changes underneath.
    ''' </summary>
    Public Sub Analysis_AutoZero_MeanRemoval(ByRef Y() As Single)

        Dim Mean As Single, BNdx As Integer, ENdx As Integer, Ndx As Integer

        BNdx = 0
        ENdx = Y.Length - 1

        Mean = Analysis_Mean(Y, BNdx, ENdx)

        For Ndx = BNdx To ENdx
            Y(Ndx) -= Mean
        Next

    End Sub

    ''' <summary>
    ''' Returns class code 0, 1, 2 or 3. Over channels with EventID &gt; 0, it first gathers the
    ''' largest Accel/RMS ratio (PEAL), the largest vibration GRMS and the largest absolute DeltaV,
    ''' then applies fixed thresholds. The loop starts at 1, so element 0 of each array never
    ''' contributes. VibResultsIN must have at least as many entries as ChanResultsIN.
    ''' </summary>
    Public Function Analysis_EventClassification_0(ByVal ChanResultsIN() As SaverXDataReader.SaverXEventDetailChanResults, _
                                                   ByVal VibResultsIN() As SaverXDataReader.SaverXEventDetailVibResults, _
                                                   ByVal DropResultsIN As SaverXDataReader.SaverXEventDropHtResults) As Byte

        Dim PEAL As Single, GRMS As Single, DeltaV As Single
        Dim UStep As Single, PGRMS As Single, PGRMSMarker As Single
        Const UG As Single = 1
        Dim Ndx As Integer

        Dim ReturnValue As Byte

        ReturnValue = 0

        PEAL = 0
        GRMS = 0
        PGRMSMarker = 0
        PGRMS = 0
        DeltaV = 0

        For Ndx = 1 To ChanResultsIN.Length - 1

            If ChanResultsIN(Ndx).EventID > 0 Then
                ' A channel with RMS 0 and nonzero Accel yields +Infinity in Single arithmetic,
                ' which wins PEAL and passes the >= 12 test below. A 0/0 ratio is NaN and never
                ' replaces PEAL.
                UStep = ChanResultsIN(Ndx).Accel / ChanResultsIN(Ndx).RMS
                If UStep > PEAL Then
                    PEAL = UStep
                End If

                If VibResultsIN(Ndx).GRMS > GRMS Then
                    GRMS = VibResultsIN(Ndx).GRMS
                End If

                If Math.Abs(ChanResultsIN(Ndx).DeltaV) > DeltaV Then
                    DeltaV = Math.Abs(ChanResultsIN(Ndx).DeltaV)
                End If

                If Ndx > 0 Then
                    If VibResultsIN(Ndx).chMax > PGRMS Then
                        PGRMSMarker = VibResultsIN(Ndx).MarkerMax
                        PGRMS = VibResultsIN(Ndx).chMax
                    End If
                End If
            End If

        Next Ndx

        ' Above the 0.01 GRMS floor, a PEAL of at least 12 gives code 1 and anything lower gives
        ' code 2. For example, Accel 6 over RMS 0.4 gives PEAL 15 and code 1.
        If GRMS > 0.01 * UG Then
            If PEAL >= 12 Then ReturnValue = 1
            If PEAL < 12 Then ReturnValue = 2
        End If

        ' Runs after the PEAL test and can raise a 2 to a 1 when GRMS exceeds 0.1 and the largest
        ' |DeltaV| exceeds 50.
        If GRMS > (0.1 * UG) Then
            If DeltaV > (50.0 * UG) Then ReturnValue = 1
        End If

        ' Only code 1 can become 3, and only for a drop height above 2.
        If ReturnValue = 1 Then
            If DropResultsIN.DropHeight > 2 Then ReturnValue = 3
        End If

        Return ReturnValue

    End Function

    ''' <summary>
    ''' Fills a channel result from a whole pulse: extremes with markers, mean and RMS, the peak
    ''' magnitude in Accel, and two marker pairs. Each pair is found by walking outward from the
    ''' dominant peak until the polarity-corrected signal falls to a fraction of that peak. The V
    ''' threshold (2%) is never above the D threshold (10%), since both share the same floor, so V1
    ''' &lt;= D1 and V2 &gt;= D2. Analysis_ComputeDurVel consumes these markers.
    ''' </summary>
    Public Sub Analysis_AutoAnalyzeShock(ByVal Y() As Single, ByRef ChanResults As SaverXDataReader.SaverXEventDetailChanResults, _
                                         ByVal Chan As Integer)

        Dim D1D2_Percent As Single, V1V2_Percent As Single
        Dim D1D2_Zero As Single, V1V2_Zero As Single
        Dim Ndx As Integer, D1D2_Check As Single, V1V2_Check As Single
        Dim Stp As Integer, PeakNdx As Integer

        Analysis_MaxMin(Y, 0, Y.Length - 1, ChanResults)
        Analysis_MeanRMS(Y, 0, Y.Length - 1, ChanResults)

        ' Accel is the larger magnitude of the two extremes; chMax 3 and chMin -8 give 8.
        If Math.Abs(ChanResults.chMax) > Math.Abs(ChanResults.chMin) Then
            ChanResults.Accel = Math.Abs(ChanResults.chMax)
        Else
            ChanResults.Accel = Math.Abs(ChanResults.chMin)
        End If

        D1D2_Percent = 0.1 : V1V2_Percent = 0.02

        ' Ties go to the positive side. Stp flips a negative pulse so one threshold test serves
        ' both polarities: with chMin -8, a sample of -0.5 becomes 0.5 and is compared against
        ' 0.8.
        If Math.Abs(ChanResults.chMax) >= Math.Abs(ChanResults.chMin) Then
            'Positive Phase 1st
            Stp = 1
            D1D2_Check = Math.Abs(ChanResults.chMax) * D1D2_Percent
            V1V2_Check = Math.Abs(ChanResults.chMax) * V1V2_Percent

            PeakNdx = ChanResults.MarkerMax
        Else
            'Negative Phase 1st
            Stp = -1

            D1D2_Check = Math.Abs(ChanResults.chMin) * D1D2_Percent
            V1V2_Check = Math.Abs(ChanResults.chMin) * V1V2_Percent

            PeakNdx = ChanResults.MarkerMin
        End If

        ' Channel 0 gets a floor of 1.5 on both thresholds and every other channel gets 0.15. A
        ' peak of 8 on channel 2 therefore gives a D threshold of 0.8 and a V threshold of 0.16,
        ' while a peak of 1 on channel 0 gets 1.5 for both.
        If Chan = 0 Then
            If D1D2_Check < 1.5 Then D1D2_Check = 1.5
            If V1V2_Check < 1.5 Then V1V2_Check = 1.5
        Else
            If D1D2_Check < 0.15 Then D1D2_Check = 0.15
            If V1V2_Check < 0.15 Then V1V2_Check = 0.15
        End If

        ' Each marker is overwritten on every step, so if the threshold is not reached the marker
        ' ends at the array edge (0 or Y.Length - 1).
        ChanResults.MarkerD1 = 0
        ChanResults.MarkerD2 = 0

        ' The peak sample itself is tested first. A floored threshold at or above the peak
        ' therefore stops at once, leaving D1 = D2 = PeakNdx.
        For Ndx = PeakNdx To 0 Step -1
            ChanResults.MarkerD1 = Ndx
            If Y(Ndx) * Stp <= D1D2_Check Then Exit For
        Next Ndx

        For Ndx = PeakNdx To Y.Length - 1
            ChanResults.MarkerD2 = Ndx
            If Y(Ndx) * Stp <= D1D2_Check Then Exit For
        Next Ndx

        ChanResults.MarkerV1 = 0
        ChanResults.MarkerV2 = 0

        For Ndx = PeakNdx To 0 Step -1
            ChanResults.MarkerV1 = Ndx
            If Y(Ndx) * Stp <= V1V2_Check Then Exit For
        Next Ndx

        For Ndx = PeakNdx To Y.Length - 1
            ChanResults.MarkerV2 = Ndx
            If Y(Ndx) * Stp <= V1V2_Check Then Exit For
        Next Ndx

    End Sub

    ''' <summary>
    ''' Duration is the D-marker span times SampleRate. DeltaV is a rectangle-rule sum of Y over the
    ''' inclusive V-marker span, times SampleRate, times GVal (386.088). SampleRate is multiplied,
    ''' so it acts as the interval between samples. For example, V1 = 10 and V2 = 12 with samples 1,
    ''' 2, 1 and SampleRate 0.001 give 4 × 0.386088 ≈ 1.544.
    ''' </summary>
    Public Sub Analysis_ComputeDurVel(ByVal Y() As Single, ByVal SampleRate As Single, _
                                      ByRef ChanResults As SaverXDataReader.SaverXEventDetailChanResults)

        Dim Ndx As Integer

        ChanResults.Duration = (ChanResults.MarkerD2 - ChanResults.MarkerD1) * SampleRate

        Dim GVal As Single

        GVal = SampleRate * 386.088
        ChanResults.DeltaV = 0 : For Ndx = ChanResults.MarkerV1 To ChanResults.MarkerV2
            ChanResults.DeltaV += Y(Ndx) * GVal
        Next

    End Sub

    ''' <summary>
    ''' Writes the per-sample vector magnitude sqrt(x² + y² + z²) into OData for as many samples as
    ''' OData holds; (3, 4, 0) gives 5. X, Y and Z must be at least that long. Returns 0 in every
    ''' case.
    ''' </summary>
    Public Function Analysis_ComputeTriax(ByRef X() As Single, ByRef Y() As Single, ByRef Z() As Single, ByRef OData() As Single) As Integer

        Dim Ndx As Integer

        For Ndx = 0 To OData.Length - 1
            OData(Ndx) = Math.Sqrt(X(Ndx) ^ 2 + Y(Ndx) ^ 2 + Z(Ndx) ^ 2)
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Builds a working copy of UDgTime, with Mean subtracted when MeanRemoval is True, and passes
    ''' it with a zeroed imaginary array to SaverX_FFT. It then fills UDgFFT with the first
    ''' UDgFFT.Length values of that copy and UDgPSD with their squares divided by XSpacing. UDgFFT
    ''' and UDgPSD must be no longer than UDgTime.
    ''' </summary>
    Public Sub Analysis_PSDcompute(ByRef UDgTime() As Single, ByRef UDgFFT() As Single, _
                                   ByRef UDgPSD() As Single, ByVal XSpacing As Single, _
                                   ByVal MeanRemoval As Boolean, ByVal Mean As Single)

        Dim Ndx, Status As Integer
        Dim Mean0(UDgTime.Length - 1) As Single, Imag(UDgTime.Length - 1) As Single

        If MeanRemoval = True Then
            For Ndx = 0 To UDgTime.Length - 1
                Mean0(Ndx) = UDgTime(Ndx) - Mean
            Next Ndx
        Else
            For Ndx = 0 To UDgTime.Length - 1
                Mean0(Ndx) = UDgTime(Ndx)
            Next Ndx
        End If

        ' Both arrays are passed by their first element; the loop below reads Mean0 again, so
        ' whatever this call leaves in it is what gets copied out.
        Status = SaverX_Module1.S.SaverX_FFT(13, Mean0.Length, False, Mean0(0), Imag(0))

        For Ndx = 0 To UDgFFT.Length - 1
            UDgFFT(Ndx) = Mean0(Ndx)
            UDgPSD(Ndx) = Mean0(Ndx) * Mean0(Ndx) / XSpacing
        Next Ndx

    End Sub

    ''' <summary>
    ''' Rectangle-rule area under a PSD, sqrt(sum of Yin × XSpacing), skipping bin 0. Bins {9, 2, 2}
    ''' at spacing 0.5 give sqrt(2) ≈ 1.414.
    ''' </summary>
    Public Function Analysis_PSDrms(ByVal Yin() As Single, ByVal XSpacing As Single) As Single

        Dim Ndx As Integer, PSDrms As Double

        PSDrms = 0
        For Ndx = 1 To Yin.Length - 1
            PSDrms += Yin(Ndx) * XSpacing
        Next Ndx
        PSDrms = Math.Sqrt(PSDrms)

        Return PSDrms

    End Function

    ''' <summary>
    ''' Treats the DH1..DH2 marker span times XSpacing as a free-fall time t and applies h = ½·g·t²
    ''' with g = GVal. For example, 100 samples at 0.001 give t = 0.1 and h ≈ 1.93.
    ''' </summary>
    Public Sub Analysis_ComputeDropHeight(ByVal XSpacing As Single, _
                                        ByRef DropResults As SaverXDataReader.SaverXEventDropHtResults)

        Dim GVal As Double, DH As Single

        GVal = 386.088
        DH = (DropResults.MarkerDH2 - DropResults.MarkerDH1) * XSpacing

        DropResults.DropHeight = 0.5 * GVal * DH ^ 2

    End Sub

    ''' <summary>
    ''' Estimates the free-fall start marker DH1 before the trigger, with DH2 fixed at XTrigNdx, and
    ''' from it the drop height. It bounds a search window from DropV, asks AutoAnalyzeDropFeature
    ''' for peaks, and picks DH1 by the feature count. DropTypeID records the path taken. Type 0
    ''' resets DH1 to DH2, which makes the height 0.
    ''' </summary>
    Public Sub Analysis_AutoAnalyzeDropHt(ByVal Yin() As Single, ByVal XSpacing As Single, ByVal XTrigNdx As Integer, _
                                          ByVal DropV As Single, ByRef Results As SaverXDataReader.SaverXEventDropHtResults)

        Dim ReturnValue As Integer, GVal As Double, DHNdx2 As Integer, Vimp As Single, Himp As Single
        Dim DHNdx1 As Integer, DHFeature1 As Integer, Ndx1 As Integer, Ndx2 As Integer, Vlocal As Single, VlocalPrev1 As Single, VlocalPrev2 As Single, Nthresh As Single
        Dim DHFeatures As New ArrayList, Pass As Integer, DHIndex(3) As Integer, MaxV As Single, MaxNdx As Integer, MinV As Single, MinNdx As Integer
        Dim FeatNdx As Integer, AvgV As Single, Hcalc As Single, Vcalc As Single, Ndx As Integer, TestVal As Single, Nmargin As Single
        Dim Dh4Nmargin As Integer, Ravg As Integer, BNdx As Integer, ENdx As Integer, DHFeatureInterval As Single, VlocalNext1 As Single
        Dim Feature1 As Integer, Feature2 As Integer, DropV_Max As Boolean, DropV_Min As Single, DHFeature1Min As Integer, DBNdx2 As Integer

        GVal = 386.088 : ReturnValue = 0

        ' DH1 starts at the trigger and moves earlier only if a rule below succeeds. DropV is
        ' forced positive so the limit formulas work for either sign.
        Results.MarkerDH1 = XTrigNdx : Results.MarkerDH2 = XTrigNdx : DropV = Math.Abs(DropV)
        ' For a speed s = DropV/k, Vimp = s²/2/g and sqrt(2·Vimp/g) reduce to s/g, the time to
        ' reach that speed. With DropV 100 and XSpacing 0.001, k = 2.2 gives about 0.118 s, so
        ' DHNdx2 ≈ trigger − 118. k = 0.8 gives about 0.324 s, so DHNdx1 ≈ trigger − 324 is the
        ' earliest allowed start.
        Vimp = (DropV / 2.2) ^ 2 / 2 / GVal
        Himp = Math.Sqrt(Vimp * 2 / GVal)

        DHNdx2 = CInt(XTrigNdx - Himp / XSpacing)
        ' Clamps keep the later window walks and the neighbouring-sample reads inside the array.
        If DHNdx2 < (4) Then DHNdx2 = (4)

        Vimp = (DropV / 0.8) ^ 2 / 2 / GVal
        Himp = Math.Sqrt(Vimp * 2 / GVal)

        DHNdx1 = CInt(XTrigNdx - Himp / XSpacing)
        If DHNdx1 < (2) Then DHNdx1 = (2)

        Results.MarkerDHLimit1 = DHNdx1 : Results.MarkerDHLimit2 = DHNdx2

        ' Features come back ordered from the trigger backwards, so item 0 is the feature nearest
        ' the trigger.
        AutoAnalyzeDropFeature(Yin, XTrigNdx, XSpacing, Results.MarkerDHLimit1, Results.MarkerDHLimit2, DHFeatures)

        'Pick Last Feature (First Impact)
        Ndx2 = DHFeatures.Count

        Select Case Ndx2

            Case 0
                ReturnValue = 1

            ' With one feature, DH1 defaults to the late limit and then moves to the first sample
            ' at or below 0.6, found walking back from the feature toward DHNdx1 (type 2). A
            ' crossing later than DHNdx2 demotes the result to type 0.
            Case 1
                Results.MarkerDH1 = DHNdx2
                DHFeature1 = CInt(DHFeatures(0))
                For Ndx1 = DHFeature1 To DHNdx1 Step -1
                    If Yin(Ndx1) <= 0.6 Then Results.MarkerDH1 = Ndx1 : ReturnValue = 2 : Exit For
                Next Ndx1

                If Results.MarkerDH1 > DHNdx2 Then ReturnValue = 0

            ' Adjacent pairs (nearer feature, earlier feature) are tried in turn until one gives a
            ' DH1 inside the limits. Analysis_MaxMin scans each pair backwards because the earlier
            ' feature has the smaller index.
            Case Is >= 2

                ' VB evaluates the For end bound once, so reusing Ndx2 as the counter still visits
                ' count − 1 pairs.
                For Ndx2 = 0 To Ndx2 - 2

                    Analysis_MaxMin(Yin, CInt(DHFeatures(Ndx2)), CInt(DHFeatures(Ndx2 + 1)), MaxV, MaxNdx, MinV, MinNdx)

                    'Asymetrical Impacts
                    If MinV > (Yin(CInt(DHFeatures(Ndx2))) + Yin(CInt(DHFeatures(Ndx2 + 1)))) / 4 Then
                        ' When the dip between two features stays above half the average of their
                        ' peak values, the crossing level becomes 0.6 and DropV_Max selects the
                        ' direct-crossing rule. DropV_Max is not reset between pairs, so once set
                        ' it applies to every later pair.
                        MinV = 0.6
                        DropV_Max = True
                    End If

                    DHFeature1Min = 0
                    ' Walks back from the earlier feature to the first sample at or below MinV;
                    ' DHFeature1Min stays 0 if none is found.
                    For Ndx1 = CInt(DHFeatures(Ndx2 + 1)) To 1 Step -1
                        If Yin(Ndx1) <= MinV Then DHFeature1Min = Ndx1 : Exit For
                    Next

                    'arbitrary let's have bottom peak minimums - except if DropHt Imp based

                    If DropV_Max = False Then
                        ' The candidate is the mean of three estimates: the minimum mirrored away
                        ' from its crossing, feature 0 pushed forward by half its spacing to
                        ' feature 1, and the fall time for DropV/1.25. For example, MinNdx 500,
                        ' crossing 480, features 900 and 700, and DBNdx2 620 give 520, 1000 and
                        ' 620, which average to 713.
                        DHIndex(1) = MinNdx + (MinNdx - DHFeature1Min)

                        DHIndex(2) = CInt(DHFeatures(0) + (DHFeatures(0) - DHFeatures(1)) / 2)

                        Vcalc = (DropV / 1.25) ^ 2 / 2 / GVal
                        Hcalc = Math.Sqrt(Vcalc * 2 / GVal)

                        DBNdx2 = CInt(XTrigNdx - Hcalc / XSpacing)
                        DHIndex(3) = DBNdx2

                        DHIndex(0) = CInt((DHIndex(1) + DHIndex(2) + DHIndex(3)) / 3.0F)

                        ' A candidate inside the limits ends the pair loop with type 3; otherwise
                        ' the next pair is tried.
                        If DHIndex(0) >= Results.MarkerDHLimit1 And DHIndex(0) <= Results.MarkerDHLimit2 Then
                            Results.MarkerDH1 = DHIndex(0) : ReturnValue = 3 : Exit For
                        End If
                    Else
                        ' With DropV_Max set, the crossing itself is the candidate and gives type
                        ' 2 when it falls inside the limits.
                        DHIndex(0) = DHFeature1Min
                        If DHIndex(0) >= Results.MarkerDHLimit1 And DHIndex(0) <= Results.MarkerDHLimit2 Then
                            Results.MarkerDH1 = DHIndex(0) : ReturnValue = 2 : Exit For
                        End If
                    End If

                Next Ndx2

            Case Is > 2
                ReturnValue = 0
        End Select

        ' A DH1 before the earliest limit is clamped to it and demoted to type 0, which the next
        ' Select turns into DH1 = DH2.
        If Results.MarkerDH1 < DHNdx1 Then
            Results.MarkerDH1 = DHNdx1 : ReturnValue = 0
        End If

        Select Case ReturnValue
            Case 0
                Results.DropTypeID = 0
                Results.MarkerDH1 = Results.MarkerDH2
            Case 1
                Results.DropTypeID = 1
            Case 2
                Results.DropTypeID = 2
            Case 3
                Results.DropTypeID = 3
        End Select

        ' Same ½·g·t² rule as Analysis_ComputeDropHeight, using the chosen DH1..DH2 span as the
        ' fall time.
        AvgV = (Results.MarkerDH2 - Results.MarkerDH1) * XSpacing

        Results.DropHeight = 0.5 * GVal * AvgV ^ 2

        ' Up to four feature indices are copied out; Feature fields beyond the count keep whatever
        ' the record already held.
        If DHFeatures.Count >= 1 Then Results.Feature1 = DHFeatures(0)
        If DHFeatures.Count >= 2 Then Results.Feature2 = DHFeatures(1)
        If DHFeatures.Count >= 3 Then Results.Feature3 = DHFeatures(2)
        If DHFeatures.Count >= 4 Then Results.Feature4 = DHFeatures(3)

    End Sub

    ''' <summary>
    ''' Finds up to four local peaks before the trigger by sliding a window of ±Rcnt samples
    ''' backwards from XTrigNdx. It then prunes features past ENdx, a weak lone feature, and
    ''' features that do not stand above the mean between them and their neighbour. Features is
    ''' appended to, not cleared, so the caller supplies an empty list.
    ''' </summary>
    Public Sub AutoAnalyzeDropFeature(ByVal Yin() As Single, ByVal XTrigNdx As Integer, ByVal XSpacing As Single, _
                                      ByVal BNdx As Integer, ByVal ENdx As Integer, ByRef Features As ArrayList)

        Dim Vimp As Double, Himp As Double, GVal As Double, Dcheck As Single, Nthresh As Single, DedMin As Single
        Dim Vlocal As Single, VlocalPrev As Single, MaxV As Single, MaxNdx As Integer, MinV As Single, MinNdx As Integer
        Dim FeatNdx As Integer, RcntTo As Integer, RcntFrom As Integer, Rcnt As Integer, ThreshMult As Double
        Dim DropV As Single, HoldCnt As Integer, VlocalPrev1 As Integer, VlocalPrev2 As Integer, Ndx1 As Integer

        ThreshMult = 0.0125
        ' With XSpacing 0.001, 0.0125/0.001 = 12.5, which CInt rounds to even, giving 12. Each
        ' window then spans 25 samples and HoldCnt is 24.
        Rcnt = CInt(ThreshMult / XSpacing)

        Nthresh = 0.05
        HoldCnt = 2 * Rcnt
        RcntFrom = XTrigNdx - Rcnt
        ' The clamp, together with the loop stopping at 1 + Rcnt, keeps every window at index 1 or
        ' above.
        If RcntFrom < Rcnt Then RcntFrom = Rcnt

        For FeatNdx = RcntFrom To 1 + Rcnt Step -1

            RcntFrom = FeatNdx - Rcnt
            RcntTo = FeatNdx + Rcnt

            Analysis_MaxMin(Yin, RcntFrom, RcntTo, MaxV, MaxNdx, MinV, MinNdx)

            ' VlocalPrev1 holds the previous window's max index and VlocalPrev2 counts consecutive
            ' windows with the same maximum. A window holds 2·Rcnt + 1 samples, so the count
            ' reaches HoldCnt only at the last window containing that index. That happens only
            ' when the index beats every sample within 2·Rcnt on both sides, so each peak is added
            ' once.
            If VlocalPrev1 = MaxNdx Then
                VlocalPrev2 += 1
            Else
                VlocalPrev2 = 0
            End If

            VlocalPrev1 = MaxNdx

            ' Peaks below 0.4 never build up a run.
            If MaxV < 0.4 Then VlocalPrev2 = 0

            If VlocalPrev2 >= HoldCnt Then
                Features.Add(MaxNdx)
                If Features.Count >= 4 Then Exit For
            End If

        Next FeatNdx

        FeatNdx = Features.Count
        If Features.Count > 1 Then
            ' Removes from the end backwards so RemoveAt does not shift items still to be visited;
            ' a single feature is not range-checked here.
            For Ndx1 = FeatNdx - 1 To 0 Step -1
                If Features.Item(Ndx1) > ENdx Then Features.RemoveAt(Ndx1)
            Next Ndx1
        End If

        FeatNdx = Features.Count
        If Features.Count = 1 Then
            Ndx1 = 0
            ' A lone feature is discarded when it is below 0.6 and does not exceed the mean of its
            ' ±Rcnt neighbourhood by at least Nthresh (0.05).
            RcntFrom = CInt(Features.Item(Ndx1) - Rcnt)
            RcntTo = CInt(Features.Item(Ndx1) + Rcnt)
            Vlocal = Analysis_Mean(Yin, RcntFrom, RcntTo)
            If Yin(CInt(Features.Item(Ndx1))) < 0.6 And Yin(CInt(Features.Item(Ndx1))) < Vlocal + Nthresh _
                Then Features.Clear()
        End If

        FeatNdx = Features.Count
        If Features.Count > 1 Then
            ' Pairs are walked from the far end so removals do not disturb indices still ahead.
            ' Each feature is tested against the mean of the samples between it and its neighbour
            ' plus Nthresh.
            For Ndx1 = FeatNdx - 2 To 0 Step -1
                RcntFrom = CInt(Features.Item(Ndx1))
                RcntTo = CInt(Features.Item(Ndx1 + 1))
                Vlocal = Analysis_Mean(Yin, RcntFrom, RcntTo)
                If Yin(CInt(Features.Item(Ndx1 + 1))) < Vlocal + Nthresh _
                    Then Features.RemoveAt(Ndx1 + 1)
                If Yin(CInt(Features.Item(Ndx1))) < Vlocal + Nthresh _
                    Then Features.RemoveAt(Ndx1)
            Next Ndx1
        End If

    End Sub

    ''' <summary>
    ''' Labels an impact as flat, edge or corner from the channel 1–3 values at the sample where
    ''' channel 0 peaked. Axes are ranked by magnitude, and a weaker axis counts when its ratio to
    ''' the strongest exceeds tan 15° ≈ 0.268. A fixed message is returned when DataCHCnt is below 3
    ''' or the total |DeltaV| over channels 1–3 is under 0.1.
    ''' </summary>
    Public Function AutoAnalyzeImpactDir(ByVal UD As UDataClass.DataGroup, ByVal ChanResults() As SaverXDataReader.SaverXEventDetailChanResults) As String

        Dim B As String, DeltaVsum As Single, Ndx1 As Integer
        Dim OA(2) As OrientSorter, Tangential As Double

        If UD.DataCHCnt < 3 Then
            Return "- No Resultant -"
        End If

        DeltaVsum = 0.0

        For Ndx1 = 1 To 3
            DeltaVsum += Math.Abs(ChanResults(Ndx1).DeltaV)
        Next Ndx1

        If DeltaVsum < 0.1 Then
            Return "Unknown - Low Levels"
        End If

        '0=X, 1=Y, 2=Z
        For Ndx1 = 1 To 3
            OA(Ndx1 - 1).Values = UD.CH(Ndx1).Y(ChanResults(0).MarkerMax)
            OA(Ndx1 - 1).Channel = Ndx1
        Next Ndx1

        ' OrientSorter compares absolute values, so after sorting OA(2) is the dominant axis and
        ' OA(0) the weakest.
        Array.Sort(OA)

        Tangential = Math.Tan(15 / 360 * 2 * Math.PI)

        ' Values 10, 4 and 1 give ratios 0.1 and 0.4, so only the middle axis passes and the label
        ' is an edge. If all three values are 0 the ratios are NaN, both tests fail, and the label
        ' is Flat.
        If (Math.Abs(OA(0).Values / OA(2).Values) > Tangential) And (Math.Abs(OA(1).Values / OA(2).Values) > Tangential) Then
            B = "Corner - " + EncodeOrientation(OA(2)) + EncodeOrientation(OA(1)) + EncodeOrientation(OA(0))
        ElseIf Math.Abs(OA(1).Values / OA(2).Values) > Tangential Then
            B = "Edge - " + EncodeOrientation(OA(2)) + EncodeOrientation(OA(1))
        Else
            B = "Flat - " + EncodeOrientation(OA(2))
        End If

        Return B

    End Function

    ''' <summary>
    ''' Same classification at a caller-chosen sample index, without the DeltaV gate.
    ''' </summary>
    Public Function AutoAnalyzeImpactDir(ByVal UD As UDataClass.DataGroup, ByVal TimeNdx As Integer) As String

        Dim B As String, Ndx1 As Integer
        Dim OA(2) As OrientSorter, Tangential As Double

        If UD.DataCHCnt < 3 Then
            Return "- No Resultant -"
        End If

        '0=X, 1=Y, 2=Z
        For Ndx1 = 1 To 3
            OA(Ndx1 - 1).Values = UD.CH(Ndx1).Y(TimeNdx)
            OA(Ndx1 - 1).Channel = Ndx1
        Next Ndx1

        Array.Sort(OA)

        Tangential = Math.Tan(15 / 360 * 2 * Math.PI)

        If (Math.Abs(OA(0).Values / OA(2).Values) > Tangential) And (Math.Abs(OA(1).Values / OA(2).Values) > Tangential) Then
            B = "Corner - " + EncodeOrientation(OA(2)) + EncodeOrientation(OA(1)) + EncodeOrientation(OA(0))
        ElseIf Math.Abs(OA(1).Values / OA(2).Values) > Tangential Then
            B = "Edge - " + EncodeOrientation(OA(2)) + EncodeOrientation(OA(1))
        Else
            B = "Flat - " + EncodeOrientation(OA(2))
        End If

        Return B

    End Function

    ''' <summary>
    ''' Maps channel 1, 2 or 3 and the sign of its value to a face word ending in a space, so words
    ''' can be concatenated. Zero counts as positive, and any other channel gives an empty string.
    ''' </summary>
    Public Function EncodeOrientation(ByVal OValue As OrientSorter) As String

        Dim B As String

        'X
        B = ""
        Select Case OValue.Channel
            Case 1
                'Assume vertical orientation (and ~0 with X
                '1.    X - positive - left
                '2.    X - negative - right
                If OValue.Values >= 0 Then
                    B = "Left "
                Else
                    B = "Right "
                End If

            Case 2
                '3.     Y - positive - front
                '4.    Y - negative - back
                If OValue.Values >= 0 Then
                    B = "Front "
                Else
                    B = "Back "
                End If

            Case 3
                '5.    Z - positive - bottom
                '6.    Z - negative - top
                If OValue.Values >= 0 Then
                    B = "Bottom "
                Else
                    B = "Top "
                End If

        End Select

        Return B

    End Function

    ''' <summary>
    ''' Pairs an axis value with its channel number so sorting can carry the channel along with the
    ''' value.
    ''' </summary>
    Public Structure OrientSorter : Implements IComparable

        Public Values As Single
        Public Channel As Integer

        ''' <summary>
        ''' Orders by absolute value, so Array.Sort ranks axes by magnitude regardless of sign: -9
        ''' sorts after 5. obj must be an OrientSorter or CType throws.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Dim Tmp As Single
            Dim TmpRON As New OrientSorter

            Tmp = Math.Abs(Values)
            TmpRON = CType(obj, OrientSorter)
            Return Tmp.CompareTo(Math.Abs(TmpRON.Values))

        End Function

    End Structure


    ''' <summary>
    ''' Dispatches on FilterType: 0 selects the single-pole filter and 1 the double-pole filter.
    ''' FilterFreq 0 means a plain copy through Analysis_CopyData. Returns FilterFreq on every path,
    ''' and any other FilterType leaves OData untouched.
    ''' </summary>
    Public Function Analysis_Filter(ByRef IData() As Single, ByRef OData() As Single, ByVal FilterType As Integer, ByVal FilterFreq As Long, _
                                    ByVal SampleInterval As Double, ByVal Bndx As Integer, ByVal Endx As Integer) As Integer

        Dim Status As Integer

        If FilterFreq = 0 Then
            Analysis_CopyData(IData, OData, Bndx, Endx)
            Return FilterFreq
        End If

        Select Case FilterType

            Case 0 'SinglePoleRC
                Status = Analysis_FilterSinglePoleRC(IData, OData, FilterFreq, SampleInterval, Bndx, Endx)

                'ANTI-ALIASING 
            Case 1 'Bessel
                Status = Analysis_FilterDoublePoleRC(IData, OData, FilterFreq, SampleInterval, Bndx, Endx)

        End Select

        Return FilterFreq

    End Function


    ''' <summary>
    ''' Integrates a first-order low-pass, dy/dt = 2πf·(x − y), with explicit Euler steps starting
    ''' from y = IData(Bndx). When the sample interval exceeds a tenth of the filter period, each
    ''' interval is split into Steps sub-steps with the input interpolated linearly between samples.
    ''' OData(Ndx) is taken after the first sub-step at Ndx; the remaining Steps − 1 sub-steps carry
    ''' the state up to the next sample.
    ''' </summary>
    Public Function Analysis_FilterSinglePoleRC(ByRef IData() As Single, ByRef OData() As Single, ByVal FilterFreq As Long, _
                                                ByVal SampleInterval As Double, ByVal Bndx As Integer, ByVal Endx As Integer) As Integer

        Dim Ndx As Integer, CurVali As Double, CurVal As Double, DifData As Double, OPrevVal As Double
        Dim Steps As Integer, Filter_Tau As Double, WT As Double
        Dim StepSize As Double, CurPntVal As Double, Slpi As Double, Ndx1 As Integer

        Filter_Tau = 1 / (10 * FilterFreq)
        ' f = 100 gives Filter_Tau = 0.001; an interval of 0.0025 gives Int(2.5) + 1 = 3 sub-steps
        ' of about 0.00083 each, below Filter_Tau.
        If SampleInterval > Filter_Tau Then Steps = CInt(Int(SampleInterval / Filter_Tau) + 1) Else Steps = 1

        OPrevVal = IData(Bndx)
        CurVal = 0
        WT = 6.283185307178 * FilterFreq

        For Ndx = Bndx To Endx
            CurVal = (IData(Ndx) - OPrevVal) * WT
            OPrevVal += SampleInterval / Steps * CurVal
            OData(Ndx) = OPrevVal
            ' The last sample has no next point to interpolate toward, so no sub-steps follow it.
            If Steps > 1 And Ndx < Endx Then
                Slpi = (IData(Ndx + 1) - IData(Ndx)) / SampleInterval
                For Ndx1 = 1 To Steps - 1
                    StepSize = SampleInterval * Ndx1 / Steps
                    CurPntVal = IData(Ndx) + (Slpi * StepSize)
                    CurVal = (CurPntVal - OPrevVal) * WT
                    OPrevVal += SampleInterval / Steps * CurVal
                Next Ndx1
            End If
        Next Ndx

        Return FilterFreq

    End Function

    ''' <summary>
    ''' Second-order low-pass y'' = ω²·(x − (√2/ω)·y' − y), whose damping ratio is √2/2 ≈ 0.707. It
    ''' starts at rest at IData(Bndx) and uses semi-implicit Euler: OPrevVal (y') is updated first
    ''' and its new value advances OPrevPrevVal (y). Sub-stepping and interpolation match
    ''' Analysis_FilterSinglePoleRC.
    ''' </summary>
    Public Function Analysis_FilterDoublePoleRC(ByRef IData() As Single, ByRef OData() As Single, ByVal FilterFreq As Long, _
                                                ByVal SampleInterval As Double, ByVal Bndx As Integer, ByVal Endx As Integer) As Integer

        Dim Ndx As Integer, CurVali As Single, CurVal As Double, DifData As Double, OPrevVal As Double
        Dim Steps As Integer, Filter_Tau As Double, WT As Double, FreqTerm As Double, OPrevPrevVal As Double
        Dim StepSize As Double, CurPntVal As Double, Slpi As Double, Ndx1 As Integer

        Filter_Tau = 1 / (10 * FilterFreq)
        If SampleInterval > Filter_Tau Then Steps = CInt(Int(SampleInterval / Filter_Tau) + 1) Else Steps = 1

        OPrevPrevVal = IData(Bndx)
        OPrevVal = 0
        CurVal = 0
        WT = 6.283185307178 * FilterFreq
        FreqTerm = Math.Sqrt(2) / WT
        ' FreqTerm is taken before ω is squared, since it needs ω itself.
        WT *= WT

        For Ndx = Bndx To Endx
            CurVal = WT * (IData(Ndx) - FreqTerm * OPrevVal - OPrevPrevVal)
            OPrevVal += CurVal * (SampleInterval / Steps)
            OPrevPrevVal += OPrevVal * (SampleInterval / Steps)
            OData(Ndx) = OPrevPrevVal
            If Steps > 1 And Ndx < Endx Then
                Slpi = (IData(Ndx + 1) - IData(Ndx)) / SampleInterval
                For Ndx1 = 1 To Steps - 1
                    StepSize = SampleInterval * Ndx1 / Steps
                    CurPntVal = IData(Ndx) + (Slpi * StepSize)
                    CurVal = WT * (CurPntVal - FreqTerm * OPrevVal - OPrevPrevVal)
                    OPrevVal += CurVal * (SampleInterval / Steps)
                    OPrevPrevVal += OPrevVal * (SampleInterval / Steps)
                Next Ndx1
            End If
        Next Ndx

        Return FilterFreq

    End Function

    ''' <summary>
    ''' Shock response spectrum: for each frequency, a two-pole recursion over IData is run and the
    ''' signed peak responses are kept. SRStype chooses the window: 1 stops after EventEndx, 2 uses
    ''' only samples after it, 3 uses all. Any other value leaves the extremes at 0. X receives the
    ''' frequencies; SRSmax, SRSmin and SRSabs receive the positive peak, negative peak and larger
    ''' magnitude.
    ''' </summary>
    Public Sub Analysis_SRSaccZ(ByRef IData() As Single, ByRef SRSmax() As Single, ByRef SRSmin() As Single, ByRef SRSabs() As Single, _
                                ByRef X() As Single, ByVal EventEndx As Integer, ByVal Damping As Single, ByVal PPO As Single, ByVal SRStype As Integer, _
                                ByVal SampleInterval As Single, ByVal Bndx As Integer, ByVal Endx As Integer)

        Dim Qi As Double, TmStep As Double, W As Double, WD As Double, WT As Double, D As Double
        Dim A As Double, K2 As Double, Ca As Double, Cv As Double, Cd As Double, B As Double
        Dim Aroot As Double, Bv As Double, Bd As Double, B1 As Double, B2 As Double, B0 As Double, E As Double
        Dim Y1 As Double, Y2 As Double, OpRes As Double, R As Double, Yi As Double, R1 As Double, Y As Double
        Dim Ndx As Integer, FshiftEndx As Integer, OctCnt As Single, Oct As Integer
        Dim FshiftBegx As Single

        Dim Fo As Single, Fs As Single, Nextfreq As Double, MaxVal As Double, MinVal As Double, DampDecay As Double, SRSval As Double
        Dim Fsi As Double, Fnyq As Double, T As Double

        D = Damping

        T = SampleInterval
        ' Fs is one over the record duration. For example, 1000 samples at 0.001 give Fs = 1, Fnyq
        ' = 500 and OctCnt = log2(500) ≈ 8.97.
        Fs = 1 / SampleInterval / (Endx - Bndx + 1)
        Fnyq = 1 / (SampleInterval * 2)
        Fo = Fs

        OctCnt = (Math.Log(Fnyq / Fs) / Math.Log(2))

        For Oct = 0 To OctCnt * PPO - 1
            ' Frequencies step by 2^(1/PPO). The exponent uses Oct − 1, so the first frequency
            ' sits one step below Fs.
            Fsi = Fs * 2 ^ ((Oct - 1) / PPO)
            ' Stops once above Nyquist; output entries past that point keep their earlier
            ' contents.
            If Fsi > Fnyq Then Exit For

            X(Oct) = Fsi

            W = 2 * Math.PI * Fsi
            ' The damped frequency needs Damping below 1, or the square root goes NaN.
            WD = W * Math.Sqrt(1 - D * D)
            E = Math.Exp(-D * W * T)
            WT = T * WD
            Y1 = E * Math.Cos(WT)
            Y2 = E * Math.Sin(WT)
            R = Y2 / WT
            Bv = -(2 * Y1)
            Bd = E * E
            Ca = 1 - R
            Cv = 2 * (R - Y1)
            Cd = E * E - R

            ' Extremes start at 0, so a response that never goes negative reports SRSmin 0.
            MaxVal = 0
            MinVal = 0

            ' The first two outputs are seeded from the first two inputs, with the missing earlier
            ' terms taken as zero.
            B1 = Ca * IData(Bndx)
            B2 = Ca * IData(Bndx + 1) + Cv * IData(Bndx) - Bv * B1

            For Ndx = Bndx + 2 To Endx
                B0 = Ca * IData(Ndx) + Cv * IData(Ndx - 1) + Cd * IData(Ndx - 2) - _
                    Bv * B2 - Bd * B1
                B1 = B2 : B2 = B0

                If SRStype = 1 Then
                    'event only
                    If B0 > MaxVal Then MaxVal = B0
                    If B0 < MinVal Then MinVal = B0
                    If Ndx > EventEndx Then Exit For
                ElseIf SRStype = 2 Then
                    'post event only
                    If Ndx > EventEndx Then
                        If B0 > MaxVal Then MaxVal = B0
                        If B0 < MinVal Then MinVal = B0
                    End If
                ElseIf SRStype = 3 Then
                    'event+post event
                    If B0 > MaxVal Then MaxVal = B0
                    If B0 < MinVal Then MinVal = B0
                End If
            Next Ndx

            If Math.Abs(MaxVal) > Math.Abs(MinVal) Then
                SRSval = Math.Abs(MaxVal)
            Else
                SRSval = Math.Abs(MinVal)
            End If

            SRSmax(Oct) = MaxVal
            SRSmin(Oct) = MinVal
            SRSabs(Oct) = SRSval
        Next Oct

    End Sub

    ''' <summary>
    ''' Same sweep, windowing and outputs as Analysis_SRSaccZ, computed in Single precision with a
    ''' different coefficient set built from K2 = 1/tan(0.5) and the damping term B.
    ''' </summary>
    Public Sub Analysis_SRSaccZ_BAK(ByRef IData() As Single, ByRef SRSmax() As Single, ByRef SRSmin() As Single, ByRef SRSabs() As Single, _
                                ByRef X() As Single, ByVal EventEndx As Integer, ByVal Damping As Single, ByVal PPO As Single, ByVal SRStype As Integer, _
                                ByVal SampleInterval As Single, ByVal Bndx As Integer, ByVal Endx As Integer)

        Dim Qi As Single, TmStep As Single, W As Single, WD As Double, WT As Double, D As Single
        Dim A As Single, K2 As Single, Ca As Single, Cv As Single, Cd As Single, B As Single
        Dim Aroot As Single, Bv As Single, Bd As Single, B1 As Single, B2 As Single, B0 As Single, E As Single
        Dim Y1 As Single, Y2 As Single, OpRes As Single, R As Single, Yi As Single, R1 As Single, Y As Single
        Dim Ndx As Integer, FshiftEndx As Integer, OctCnt As Single, Oct As Integer
        Dim FshiftBegx As Single

        Dim Fo As Single, Fs As Single, Nextfreq As Single, MaxVal As Single, MinVal As Single, DampDecay As Single, SRSval As Single
        Dim Fsi As Double, Fnyq As Single, T As Double

        Fs = 1 / SampleInterval / (Endx - Bndx + 1)
        Fnyq = 1 / (SampleInterval * 2)
        Fo = Fs

        OctCnt = (Math.Log(Fnyq / Fs) / Math.Log(2))

        For Oct = 0 To OctCnt * PPO - 1
            Fsi = Fs * 2 ^ ((Oct - 1) / PPO)
            If Fsi > Fnyq Then Exit For

            X(Oct) = Fsi

            T = SampleInterval
            WT = 2 * Math.PI * Fsi
            WD = WT * T * (WT * T)
            K2 = CSng(1 / Math.Tan(0.5))
            A = K2 * K2
            B = CSng(2 * Damping * WT * T * K2)
            OpRes = A + B + WD
            Ca = (B + WD) / OpRes
            Cv = 2 * WD / OpRes
            Cd = (WD - B) / OpRes
            Bv = (2 * A - 2 * WD) / OpRes
            Bd = -(A - B + WD) / OpRes

            MaxVal = 0
            MinVal = 0

            B1 = Ca * IData(Bndx)
            B2 = Ca * IData(Bndx + 1) + Cv * IData(Bndx) + Bv * B1

            For Ndx = Bndx + 3 To Endx
                B0 = Ca * IData(Ndx) + Cv * IData(Ndx - 1) + Cd * IData(Ndx - 2) + _
                    Bv * B2 + Bd * B1
                B1 = B2 : B2 = B0

                If SRStype = 1 Then
                    'event only
                    If B0 > MaxVal Then MaxVal = B0
                    If B0 < MinVal Then MinVal = B0
                    If Ndx > EventEndx Then Exit For
                ElseIf SRStype = 2 Then
                    'post event only
                    If Ndx > EventEndx Then
                        If B0 > MaxVal Then MaxVal = B0
                        If B0 < MinVal Then MinVal = B0
                    End If
                ElseIf SRStype = 3 Then
                    'event+post event
                    If B0 > MaxVal Then MaxVal = B0
                    If B0 < MinVal Then MinVal = B0
                End If
            Next Ndx

            If Math.Abs(MaxVal) > Math.Abs(MinVal) Then
                SRSval = Math.Abs(MaxVal)
            Else
                SRSval = Math.Abs(MinVal)
            End If

            SRSmax(Oct) = MaxVal
            SRSmin(Oct) = MinVal
            SRSabs(Oct) = SRSval
        Next Oct

    End Sub

    ''' <summary>
    ''' Builds a histogram of IData with BinWidth-wide bins starting at 0, plus a cumulative-percent
    ''' curve that keeps bin 0 and every bin holding data. The bin is CInt(value / BinWidth), so
    ''' width 0.5 puts 0.2 in bin 0 and 0.3 in bin 1, and values past the end go into the last bin.
    ''' Values must not be below −BinWidth/2, or the bin index is negative. DistCntY is added to,
    ''' not cleared.
    ''' </summary>
    Public Sub Analysis_DataDistribution(ByVal BinWidth As Single, ByRef IData() As Single, _
                                         ByRef DistCntX() As Single, ByRef DistCntY() As Single, _
                                         ByRef DistPctX() As Single, ByRef DistPctY() As Single)

        Dim Ndx1 As Integer, PtsCnt As Integer, BinNdx As Integer, BinsAvail As Integer, CntPct As Single, CumCntPct As Single, BinNdx2 As Integer

        PtsCnt = IData.Length : BinsAvail = DistCntY.Length
        If BinsAvail = 0 Then Exit Sub

        For Ndx1 = 0 To PtsCnt - 1
            BinNdx = CInt(IData(Ndx1) / BinWidth)
            If BinNdx > BinsAvail - 1 Then BinNdx = BinsAvail - 1
            DistCntY(BinNdx) += 1
        Next Ndx1

        For Ndx1 = 0 To BinsAvail - 1
            DistCntX(Ndx1) = BinWidth * Ndx1
        Next

        For Ndx1 = 0 To BinsAvail - 1
            ' CntPct keeps the value from the last bin when PtsCnt is 0, and the cumulative total
            ' is then reset to 0. For example, counts {2, 0, 3} of 5 points keep (0, 40) and
            ' (2·BinWidth, 100).
            If PtsCnt > 0 Then CntPct = DistCntY(Ndx1) / PtsCnt * 100.0 : CumCntPct += CntPct Else CumCntPct = 0
            If CntPct > 0 Or Ndx1 = 0 Then
                DistPctX(BinNdx2) = BinWidth * Ndx1
                DistPctY(BinNdx2) = CumCntPct
                BinNdx2 += 1
            End If
        Next

        ' DistPctX and DistPctY must start at least BinsAvail long; here they are trimmed to the
        ' points kept.
        ReDim Preserve DistPctX(0 To BinNdx2 - 1) : ReDim Preserve DistPctY(0 To BinNdx2 - 1)

    End Sub

    ''' <summary>
    ''' Same histogram and cumulative curve, read from column IDataCol of each DataView row; the
    ''' cell value is divided late-bound, so it must be numeric.
    ''' </summary>
    Public Sub Analysis_DataDistribution(ByVal BinWidth As Single, ByRef IData As DataView, ByVal IDataCol As String, _
                                         ByRef DistCntX() As Single, ByRef DistCntY() As Single, _
                                         ByRef DistPctX() As Single, ByRef DistPctY() As Single)

        Dim Ndx1 As Integer, PtsCnt As Integer, BinNdx As Integer, BinsAvail As Integer, CntPct As Single, CumCntPct As Single, BinNdx2 As Integer

        PtsCnt = IData.Count : BinsAvail = DistCntY.Length
        If BinsAvail = 0 Then Exit Sub

        For Ndx1 = 0 To PtsCnt - 1
            BinNdx = CInt(IData(Ndx1).Item(IDataCol) / BinWidth)
            If BinNdx > BinsAvail - 1 Then BinNdx = BinsAvail - 1
            DistCntY(BinNdx) += 1
        Next Ndx1

        For Ndx1 = 0 To BinsAvail - 1
            DistCntX(Ndx1) = BinWidth * Ndx1
        Next

        For Ndx1 = 0 To BinsAvail - 1
            If PtsCnt > 0 Then CntPct = DistCntY(Ndx1) / PtsCnt * 100.0 : CumCntPct += CntPct Else CumCntPct = 0
            If CntPct > 0 Or Ndx1 = 0 Then
                DistPctX(BinNdx2) = BinWidth * Ndx1
                DistPctY(BinNdx2) = CumCntPct
                BinNdx2 += 1
            End If
        Next

        ReDim Preserve DistPctX(0 To BinNdx2 - 1) : ReDim Preserve DistPctY(0 To BinNdx2 - 1)

    End Sub

    ''' <summary>
    ''' Treats channel 0 of UDGin as a cumulative-percent curve (X values, Y percents) starting from
    ''' a virtual (0, 0). It returns the X at which the curve reaches PcntIn, interpolating linearly
    ''' between successive rising points. Points whose Y does not rise above the last accepted one
    ''' are skipped.
    ''' </summary>
    Public Function Analysis_DataDistribution_PcntAtOrBelow(ByVal UDGin As UDataClass.DataGroup, ByVal PcntIn As Single) As Single

        Dim Ndx As Integer, CX, CX0, CY, CY0 As Single

        Analysis_DataDistribution_PcntAtOrBelow = 0
        CX0 = 0 : CX = 0 : CY0 = 0 : CY = 0

        If UDGin.CH(0).Y.Length <= 1 Then Exit Function

        For Ndx = 0 To UDGin.CH(0).Y.Length - 1 - 1
            If CY < UDGin.CH(0).Y(Ndx + 1) Then
                CX0 = CX : CY0 = CY
                CX = UDGin.CH(0).X(Ndx + 1) : CY = UDGin.CH(0).Y(Ndx + 1)
                ' For the points (1, 75) and (3, 100) and PcntIn 90, the result is 1 + 2·15/25 =
                ' 2.2. A PcntIn above the last value never passes CY >= PcntIn and returns 0.
                If (CY0 <= PcntIn And CY >= PcntIn) Then
                    Dim Pinterp As Single

                    Pinterp = (PcntIn - CY0) / (CY - CY0)
                    Analysis_DataDistribution_PcntAtOrBelow = CX0 + (CX - CX0) * Pinterp
                    Exit Function
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Same search over column FreqLine of PSDpct against PSDbins, with the first bin as the
    ''' starting X, interpolated in log10 of the bin value. Bins 1 and 100 at 0 and 100 percent with
    ''' PcntIn 50 give 10 rather than 50.5. Bin values must be positive for Log10.
    ''' </summary>
    Public Function Analysis_PSDDistribution_PcntAtOrBelow(ByVal PSDbins() As Single, ByVal PSDpct(,) As Single, ByVal FreqLine As Integer, ByVal PcntIn As Single) As Single

        Dim Ndx As Integer, CX, CX0, CY, CY0 As Single

        Analysis_PSDDistribution_PcntAtOrBelow = 0
        CX0 = 0 : CX = 0 : CY0 = 0 : CY = 0

        If PSDbins.Length <= 1 Then Exit Function
        CX = PSDbins(0)

        For Ndx = 0 To PSDbins.Length - 1 - 1
            If CY < PSDpct(Ndx + 1, FreqLine) Then
                CX0 = CX : CY0 = CY
                CX = PSDbins(Ndx + 1) : CY = PSDpct(Ndx + 1, FreqLine)
                If (CY0 <= PcntIn And CY >= PcntIn) Then
                    Dim Pinterp As Single

                    Pinterp = (PcntIn - CY0) / (CY - CY0)
                    Analysis_PSDDistribution_PcntAtOrBelow = CSng(10 ^ (Math.Log10(CX0) + (Math.Log10(CX) - Math.Log10(CX0)) * Pinterp))
                    Exit Function
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Parses a hemisphere letter followed by degrees.minutes.seconds into signed decimal degrees;
    ''' S and W make the value negative. Any other first character counts as positive but is still
    ''' stripped. "N40.26.46,2" gives 40 + 26/60 + 46.2/3600 ≈ 40.4462. Fewer than three
    ''' dot-separated parts throws.
    ''' </summary>
    Public Function EncodeLatLon(ByVal LatLon As String) As Single

        Dim LatLonSplit() As String, NS As String, Multi As Integer, B As Single

        NS = LatLon.Substring(0, 1)
        Select Case NS
            Case "N", "E"
                Multi = 1
            Case "S", "W"
                Multi = -1
            Case Else
                Multi = 1
        End Select

        LatLon = LatLon.Substring(1, LatLon.Length - 1)

        LatLonSplit = LatLon.Split(".")
        ' Val reads only a period as the decimal mark, so the seconds comma is converted after
        ' splitting on periods.
        LatLonSplit(2) = LatLonSplit(2).Replace(",", ".")

        B = (Val(LatLonSplit(0)) + Val(LatLonSplit(1)) / 60 + Val(LatLonSplit(2)) / 3600) * Multi

        Return B

    End Function

    ''' <summary>
    ''' Parses ddmm.mmmm or dddmm.mmmm with a separate hemisphere letter that sets both the sign and
    ''' the number of degree digits. "4807.038" with "N" gives 48 + 7.038/60 ≈ 48.1173. An
    ''' unrecognised letter leaves Split1 at 0, so the whole string is read as minutes.
    ''' </summary>
    Public Function EncodeLatLonImport_CSV(ByVal LatLon As String, ByVal NS As String) As Single

        Dim LatLonSplit() As String, Multi As Integer, B As Single, Split1 As Integer

        Select Case NS
            Case "N" : Multi = 1 : Split1 = 2
            Case "S" : Multi = -1 : Split1 = 2
            Case "E" : Multi = 1 : Split1 = 3
            Case "W" : Multi = -1 : Split1 = 3
            Case Else
                Multi = 1
        End Select

        ReDim LatLonSplit(1)
        LatLonSplit(0) = LatLon.Substring(0, Split1)
        LatLonSplit(1) = LatLon.Substring(Split1, LatLon.Length - Split1)
        B = (Val(LatLonSplit(0)) + Val(LatLonSplit(1)) / 60) * Multi

        Return B

    End Function

    ''' <summary>
    ''' Skips two leading characters and reads degrees up to the first '?', minutes up to the first
    ''' apostrophe, then seconds without the final character. "N 40?26'46\"" splits into 40, 26 and
    ''' 46, giving about 40.4461.
    ''' </summary>
    Public Function EncodeLatLonImport_TXT(ByVal LatLon As String) As Single

        Dim LatLonSplit() As String, NS As String, Multi As Integer, B As Single, QP1 As Integer, QP2 As Integer, Split1 As Integer, Split2 As Integer, Split3 As Integer

        NS = Left(LatLon, 1)
        Select Case NS
            Case "N" : Multi = 1
            Case "S" : Multi = -1
            Case "E" : Multi = 1
            Case "W" : Multi = -1
            Case Else
                Multi = 1
        End Select

        QP1 = LatLon.IndexOf("?") : QP2 = LatLon.IndexOf("'")
        Split1 = QP1 - 2 : Split2 = QP2 - QP1 - 1 : Split3 = LatLon.Length - QP2 - 2

        ReDim LatLonSplit(2)
        LatLonSplit(0) = LatLon.Substring(2, Split1)
        LatLonSplit(1) = LatLon.Substring(QP1 + 1, Split2)
        LatLonSplit(2) = LatLon.Substring(QP2 + 1, Split3)

        B = (Val(LatLonSplit(0)) + (Val(LatLonSplit(1)) / 60) + (Val(LatLonSplit(2)) / 3600)) * Multi

        Return B

    End Function

    ''' <summary>
    ''' Splits an underscore-separated record into latitude, longitude, day.month.year date, h:m:s
    ''' time, speed and heading. FixStatus is stored even when GPSLocation is Nothing. Speed and
    ''' heading use the first three characters of their fields. Speed is then divided by the factor
    ''' UnitMode_Decode returns for arguments 8 and 1.
    ''' </summary>
    Public Sub DecodeGPSLocation(ByVal GPSLocation As String, ByVal GPSFixStatus As Byte, ByRef CurFix As SaverXDataReader.SaverXGPS)

        Dim GPSSplit() As String, Tmp() As Integer, Tst1, Dt() As String, TimeSplit() As String

        CurFix.FixStatus = GPSFixStatus

        If GPSLocation Is Nothing = True Then Exit Sub

        GPSSplit = GPSLocation.Split("_")

        CurFix.Lat = EncodeLatLon(GPSSplit(0))
        CurFix.Lon = EncodeLatLon(GPSSplit(1))
        Dt = GPSSplit(2).Split(".")
        TimeSplit = GPSSplit(3).Split(":")

        ReDim Tmp(2)
        Tmp(2) = TimeSplit(2)
        Tmp(1) = TimeSplit(1)
        Tmp(0) = TimeSplit(0)

        ' Seconds over 59 carry into minutes and then hours, so 12:59:61 becomes 13:00:01. An hour
        ' past 23 is pinned to 23:59:59 instead of rolling the date.
        If Tmp(2) > 59 Then
            Tmp(2) -= 60 : Tmp(1) += 1
            If Tmp(1) > 59 Then Tmp(1) -= 60 : Tmp(0) += 1

            If Tmp(0) > 23 Then Tmp(0) = 23 : Tmp(1) = 59 : Tmp(2) = 59
        End If

        Tst1 = "MM-dd-yyyy HH:mm:ss"

        ' The day.month.year parts are reordered to match the MM-dd-yyyy pattern; ParseExact with
        ' a Nothing provider uses the current culture.
        CurFix.FixTime = System.DateTime.ParseExact(Dt(1) & "-" & Dt(0) & "-" & _
                                Dt(2) & " " & Format(Tmp(0), "00") & ":" & Format(Tmp(1), "00") & ":" & Format(Tmp(2), "00"), Tst1, Nothing)

        CurFix.Speed = CSng(GPSSplit(4).Substring(0, 3))
        CurFix.Heading = CSng(GPSSplit(5).Substring(0, 3))

        Dim UStr As String = "", Dvalue As Double

        SaverX_Module1.U.UnitMode_Decode(8, 1, Dvalue, UStr)
        CurFix.Speed = CurFix.Speed / Dvalue

    End Sub

    ''' <summary>
    ''' Decodes a comma-separated fix with fields for status, latitude, N/S, longitude, E/W, hhmmss
    ''' time and ddmmyy date. A resets FixStatus to 0 and V to 255; anything else sets 253 and
    ''' exits, leaving the other fields unchanged. Speed and heading are not read from the record
    ''' but estimated from LastFix.
    ''' </summary>
    Public Sub DecodeGPSLocationIMPORT_CSV(ByVal GPSLocation As String, ByRef CurFix As SaverXDataReader.SaverXGPS, ByVal LastFix As SaverXDataReader.SaverXGPS)

        Dim GPSSplit() As String, Tmp() As Integer, Tst1, Dt() As String, TimeSplit() As String

        If GPSLocation Is Nothing = True Then Exit Sub

        GPSSplit = GPSLocation.Split(",")

        Select Case UCase(GPSSplit(0))
            Case "A"
                CurFix.FixStatus = 0
            Case "V"
                CurFix.FixStatus = 255
            Case Else
                CurFix.FixStatus = 253
                Exit Sub
        End Select

        CurFix.Lat = EncodeLatLonImport_CSV(GPSSplit(1), GPSSplit(2))
        CurFix.Lon = EncodeLatLonImport_CSV(GPSSplit(3), GPSSplit(4))

        Tst1 = "MM-dd-yy HH:mm:ss"

        ' The ddmmyy field is rearranged to MM-dd-yy to fit the pattern.
        CurFix.FixTime = System.DateTime.ParseExact(GPSSplit(6).Substring(2, 2) & "-" & GPSSplit(6).Substring(0, 2) & "-" & _
                                GPSSplit(6).Substring(4, 2) & " " & GPSSplit(5).Substring(0, 2) & ":" & GPSSplit(5).Substring(2, 2) & ":" & _
                                GPSSplit(5).Substring(4, 2), Tst1, Nothing)

        GPS_EstimateSpeedHeading(CurFix, LastFix, CurFix.Speed, CurFix.Heading)

    End Sub

    ''' <summary>
    ''' Derives speed and heading only when both fixes have FixStatus 0; otherwise both outputs are
    ''' 0. Heading is the initial great-circle bearing from LastFix to CurFix, in degrees from
    ''' north. Speed is the MapSuite distance in metres divided by the time gap in hours.
    ''' </summary>
    Public Sub GPS_EstimateSpeedHeading(ByVal CurFix As SaverXDataReader.SaverXGPS, ByVal LastFix As SaverXDataReader.SaverXGPS, ByRef Speed As Single, ByRef Heading As Single)

        Dim CurLok As New MapSuite.Geometry.PointShape, CurLokP1 As New MapSuite.Geometry.PointShape, MSdis As Double, Tmr As Double

        Speed = 0 : Heading = 0
        If CurFix.FixStatus = 0 And LastFix.FixStatus = 0 Then
            'Don't compute speed and heading until we are running...
            'how, we don't get speed and heading directly...
            'probably have to compute from last two fix points

            CurLok.Y = CurFix.Lat : CurLok.X = CurFix.Lon
            CurLokP1.Y = LastFix.Lat : CurLokP1.X = LastFix.Lon
            MSdis = CurLok.DistanceTo(CurLokP1, MapSuite.Geometry.MapLengthUnits.Meters)

            'Heading = The direction that our vehicle is traveling, measured in degrees from due North, so, for example, if we are traveling South, our heading is 180 degrees. 
            'Bearing = The clockwise angle between due North and the line between point A and point B.

            Dim lat1, lat2, lon1, lon2, latRad1, latRad2, lonRad1, lonRad2 As Double, Conv As Double

            Conv = System.Math.PI / 180

            lat1 = LastFix.Lat
            lat2 = CurFix.Lat
            lon1 = LastFix.Lon
            lon2 = CurFix.Lon

            latRad1 = lat1 * Conv
            latRad2 = lat2 * Conv
            lonRad1 = lon1 * Conv
            lonRad2 = lon2 * Conv

            Heading = CSng(System.Math.Atan2(System.Math.Sin(lonRad2 - lonRad1) * System.Math.Cos(latRad2), _
                                    System.Math.Cos(latRad1) * System.Math.Sin(latRad2) - System.Math.Sin(latRad1) * System.Math.Cos(latRad2) * System.Math.Cos(lonRad2 - lonRad1)))
            Heading = CSng(Heading / Conv)
            ' atan2 returns −180..180°; a fix due west gives −90, stored as 270.
            If Heading < 0 Then Heading = 360 + Heading

            ' DateDiff counts whole seconds. A 30 s gap is 0.00833 h, so 100 m between the fixes
            ' gives 12000 metres per hour.
            Tmr = DateDiff(DateInterval.Second, LastFix.FixTime, CurFix.FixTime) / 3600
            ' A zero or negative time gap, or an unchanged position, yields speed 0; results under
            ' 1 are also zeroed.
            If Tmr > 0 And Not (CurLokP1.X = CurLok.X And CurLokP1.Y = CurLok.Y) Then
                Try
                    Speed = CSng(MSdis / Tmr)
                Catch ex As Exception
                End Try
                If Speed < 1 Then Speed = 0
            Else
                Speed = 0
            End If
        Else
            Speed = 0
        End If

    End Sub

    ''' <summary>
    ''' Places CurFix on the straight line between LastFix and NextFix in proportion to its time
    ''' offset, counted in whole seconds. A fix 10 s into a 40 s gap moves a quarter of the way, and
    ''' offsets outside the gap extrapolate. A zero or reversed gap copies LastFix's position.
    ''' </summary>
    Public Sub GPS_EstimatePosition(ByRef CurFix As SaverXDataReader.SaverXGPS, ByVal LastFix As SaverXDataReader.SaverXGPS, ByVal NextFix As SaverXDataReader.SaverXGPS)

        Dim CurLok As New MapSuite.Geometry.PointShape, CurLokP1 As New MapSuite.Geometry.PointShape
        Dim Itvl, dLon, dLat, dTime As Double

        CurLokP1.Y = NextFix.Lat : CurLokP1.X = NextFix.Lon
        CurLok.Y = LastFix.Lat : CurLok.X = LastFix.Lon
        Itvl = (DateDiff(DateInterval.Second, LastFix.FixTime, NextFix.FixTime) / 3600)
        dTime = DateDiff(DateInterval.Second, LastFix.FixTime, CurFix.FixTime) / 3600

        dLon = NextFix.Lon - LastFix.Lon
        dLat = NextFix.Lat - LastFix.Lat
        If Itvl > 0 Then
            CurFix.Lon = LastFix.Lon + (dLon * dTime / Itvl)
            CurFix.Lat = LastFix.Lat + (dLat * dTime / Itvl)
        Else
            CurFix.Lon = LastFix.Lon
            CurFix.Lat = LastFix.Lat
        End If

    End Sub

    ''' <summary>
    ''' Reads date, time, latitude, longitude, speed and heading fields. FixStatus is set to 0
    ''' without any status field, and the coordinates go through EncodeLatLonImport_TXT.
    ''' </summary>
    Public Sub DecodeGPSLocationIMPORT_TXT(ByVal GPSLocation As String, ByRef CurFix As SaverXDataReader.SaverXGPS)

        Dim GPSSplit() As String, Tmp() As Integer, Tst1, Dt() As String, TimeSplit() As String

        If GPSLocation Is Nothing = True Then Exit Sub

        GPSSplit = GPSLocation.Split(",")

        CurFix.FixStatus = 0

        Tst1 = "MM-dd-yyyy HH:mm:ss"

        CurFix.FixTime = System.DateTime.ParseExact(GPSSplit(0) & " " & GPSSplit(1), Tst1, Nothing)

        CurFix.Lat = EncodeLatLonImport_TXT(GPSSplit(2))
        CurFix.Lon = EncodeLatLonImport_TXT(GPSSplit(3))

        CurFix.Speed = Val(GPSSplit(4))
        CurFix.Heading = Val(GPSSplit(5))

    End Sub

    ''' <summary>
    ''' Reads one combined date-time field, then decimal latitude, longitude, speed and heading,
    ''' each converted with Val; FixStatus is set to 0.
    ''' </summary>
    Public Sub DecodeGPSLocationIMPORT_SmartPhone2(ByVal GPSLocation As String, ByRef CurFix As SaverXDataReader.SaverXGPS)

        Dim GPSSplit() As String, Tmp() As Integer, Tst1, Dt() As String, TimeSplit() As String

        If GPSLocation Is Nothing = True Then Exit Sub

        GPSSplit = GPSLocation.Split(",")

        CurFix.FixStatus = 0

        Tst1 = "MM-dd-yyyy HH:mm:ss"

        CurFix.FixTime = System.DateTime.ParseExact(GPSSplit(0), Tst1, Nothing)

        CurFix.Lat = Val(GPSSplit(1))
        CurFix.Lon = Val(GPSSplit(2))

        CurFix.Speed = CSng(Val(GPSSplit(3)))
        CurFix.Heading = CSng(Val(GPSSplit(4)))

    End Sub

    ''' <summary>
    ''' Reads a 12-hour date-time with an AM/PM designator and decimal coordinates. Speed and
    ''' heading come from GPS_EstimateSpeedHeading against LastFix.
    ''' </summary>
    Public Sub DecodeGPSLocationIMPORT_GE(ByVal GPSLocation As String, ByRef CurFix As SaverXDataReader.SaverXGPS, ByVal LastFix As SaverXDataReader.SaverXGPS)

        Dim GPSSplit() As String, Tmp() As Integer, Tst1, Dt() As String, TimeSplit() As String

        If GPSLocation Is Nothing = True Then Exit Sub

        GPSSplit = GPSLocation.Split(",")

        CurFix.FixStatus = 0

        Tst1 = "MM/dd/yyyy hh:mm:ss tt"

        CurFix.FixTime = System.DateTime.ParseExact(GPSSplit(0), Tst1, Nothing)

        CurFix.Lat = Val(GPSSplit(1))
        CurFix.Lon = Val(GPSSplit(2))

        GPS_EstimateSpeedHeading(CurFix, LastFix, CurFix.Speed, CurFix.Heading)

    End Sub


    ''' <summary>
    ''' Rounds |InVal| up to the next 1, 2 or 5 times a power of ten, with a floor of 0.1. For
    ''' example, 37 has decade 10 and digit 3.7 and becomes 50, while 0.03 is raised to 0.1. A digit
    ''' of exactly 2 or 5 matches the lower Case and stays 2 or 5.
    ''' </summary>
    Public Function AutoScale125(ByVal Divisions As Single, ByVal InVal As Single) As Single

        Dim UnitInc As Double, DispDigit As Double, Base10Mult As Integer, Min As Double, D1 As Double
        Dim TstVal As Double, MinDigit As Double

        Min = 0.1
        D1 = Math.Abs(InVal)
        If D1 < Min Then D1 = Min
        Base10Mult = Int(Math.Log(D1) / Math.Log(10#))

        DispDigit = D1 / 10 ^ Base10Mult

        Select Case DispDigit

            Case Is <= 1
                D1 = 1 * 10 ^ Base10Mult
            Case 1 To 2
                D1 = 2 * 10 ^ Base10Mult
            Case 2 To 5
                D1 = 5 * 10 ^ Base10Mult
            Case 5 To 10
                D1 = 10 * 10 ^ Base10Mult
        End Select

        Return D1

    End Function

    ''' <summary>
    ''' Names the face pointing up from three tilt angles. When every magnitude equals 127 the
    ''' result is "In Motion". When the dominant magnitude exceeds 110 or either other magnitude
    ''' exceeds 20, the result is indefinite. Otherwise the dominant axis and its sign pick the
    ''' face: (2, -5, 88) gives "Top face up".
    ''' </summary>
    Public Function AutoAnalyzeStaticDir(ByVal tiltX As Single, ByVal tiltY As Single, ByVal tiltZ As Single) As String

        Dim B As String, DeltaVsum As Single, Ndx1 As Integer
        Dim OA() As OrientSorter

        B = "---"
        OA = New OrientSorter(2) {}
        OA(0).Values = tiltX : OA(0).Channel = 1
        OA(1).Values = tiltY : OA(1).Channel = 2
        OA(2).Values = tiltZ : OA(2).Channel = 3

        Array.Sort(OA)

        If Math.Abs(OA(2).Values) = 127 And Math.Abs(OA(1).Values) = 127 And Math.Abs(OA(0).Values) = 127 Then
            B = "N/A - In Motion"
        ElseIf (Math.Abs(OA(2).Values) - 90) > 20 Or Math.Abs(OA(1).Values) > 20 Or Math.Abs(OA(0).Values) > 20 Then
            B = "N/A - Indefinite"
        Else

            If OA(2).Values > 0 Then
                Select Case OA(2).Channel
                    Case 1 : B = "Right face up"
                    Case 2 : B = "Back face up"
                    Case 3 : B = "Top face up"
                End Select
            Else
                Select Case OA(2).Channel
                    Case 1 : B = "Left face up"
                    Case 2 : B = "Front face up"
                    Case 3 : B = "Bottom face up"
                End Select
            End If

        End If

        Return B

    End Function

    ''' <summary>
    ''' Same mapping from channel and sign to face word as EncodeOrientation.
    ''' </summary>
    Public Function EncodeOrientation_Static(ByVal OValue As OrientSorter) As String

        Dim B As String

        'X
        B = ""
        Select Case OValue.Channel
            Case 1
                'Assume vertical orientation (and ~0 with X
                '1.    X - positive - left
                '2.    X - negative - right
                If OValue.Values >= 0 Then
                    B = "Left "
                Else
                    B = "Right "
                End If

            Case 2
                '3.     Y - positive - front
                '4.    Y - negative - back
                If OValue.Values >= 0 Then
                    B = "Front "
                Else
                    B = "Back "
                End If

            Case 3
                '5.    Z - positive - bottom
                '6.    Z - negative - top
                If OValue.Values >= 0 Then
                    B = "Bottom "
                Else
                    B = "Top "
                End If

        End Select

        Return B

    End Function

    ''' <summary>
    ''' Same accumulation, thresholds and codes as Analysis_EventClassification_0, except that code
    ''' 1 is promoted to 3 for drop heights above 2 only when Is200FS is 0.
    ''' </summary>
    Public Function Analysis_EventClassification(ByVal ChanResultsIN() As SaverXDataReader.SaverXEventDetailChanResults, _
                                                   ByVal VibResultsIN() As SaverXDataReader.SaverXEventDetailVibResults, _
                                                   ByVal DropResultsIN As SaverXDataReader.SaverXEventDropHtResults, Is200FS As Integer) As Byte

        Dim PEAL As Single, GRMS As Single, DeltaV As Single
        Dim UStep As Single, PGRMS As Single, PGRMSMarker As Single
        Const UG As Single = 1
        Dim Ndx As Integer

        Dim ReturnValue As Byte

        ReturnValue = 0

        PEAL = 0
        GRMS = 0
        PGRMSMarker = 0
        PGRMS = 0
        DeltaV = 0

        For Ndx = 1 To ChanResultsIN.Length - 1

            If ChanResultsIN(Ndx).EventID > 0 Then
                UStep = ChanResultsIN(Ndx).Accel / ChanResultsIN(Ndx).RMS
                If UStep > PEAL Then
                    PEAL = UStep
                End If

                If VibResultsIN(Ndx).GRMS > GRMS Then
                    GRMS = VibResultsIN(Ndx).GRMS
                End If

                If Math.Abs(ChanResultsIN(Ndx).DeltaV) > DeltaV Then
                    DeltaV = Math.Abs(ChanResultsIN(Ndx).DeltaV)
                End If

                If Ndx > 0 Then
                    If VibResultsIN(Ndx).chMax > PGRMS Then
                        PGRMSMarker = VibResultsIN(Ndx).MarkerMax
                        PGRMS = VibResultsIN(Ndx).chMax
                    End If
                End If
            End If

        Next Ndx

        If GRMS > 0.01 * UG Then
            If PEAL >= 12 Then ReturnValue = 1
            If PEAL < 12 Then ReturnValue = 2
        End If

        If GRMS > (0.1 * UG) Then
            If DeltaV > (50.0 * UG) Then ReturnValue = 1
        End If

        If ReturnValue = 1 And Is200FS = 0 Then
            If DropResultsIN.DropHeight > 2 Then ReturnValue = 3
        End If

        Return ReturnValue

    End Function

End Module
