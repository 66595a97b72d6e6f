' Rebuilds the derived views of a recorded shock event from its raw waveforms: filtered time data,
' a triaxial resultant, PSD spectra and shock response spectra, each held in its own numbered
' group of one UData. MasterEventDim must size the groups before MasterReCompute fills them. The
' LoadEventData routines chain reading, sizing, copying and recomputing. The convert routines turn
' reader event details into time-domain UData. The quick-history loaders build per-sample trend
' data and graph scales from DataView rows, and LoadQHShockUD builds one point per event.
Imports JaldeTro
Imports UDataClass
Imports SaverAPI
Imports SaverXDataReader

Partial Module SaverX_Module2

    Public netEventID As Integer
    Public netEventCnt As Integer
    Public netEvents As Dictionary(Of Integer, SaverATSaverAMDeviceData)

#Region "Events / Event Update"

    ''' <summary>
    ''' Group 0 holds the raw channels and Group 1 the filtered copies; Groups 2-3 take the PSD and
    ''' Groups 4-6 the SRS. Filter and auto-zero settings are read from ChanResults, so those must
    ''' be loaded first. ChanResults, VibResults, DropResults and ImpactDir are written only when
    ''' DoAnalysis is True. JustPSD skips the resultant, drop-height and SRS stages, but filtering
    ''' and PSD still run.
    ''' </summary>
    Public Sub MasterReCompute(ByVal MemType As Byte, ByRef UDin As UData, ByRef ChanResults() As SaverXEventDetailChanResults, ByVal VibResults() As SaverXEventDetailVibResults, ByRef DropResults As SaverXEventDropHtResults, ByRef ImpactDir As String, ByVal DoAnalysis As Boolean, ByVal JustPSD As Boolean)

        Dim Xsp As Double = UDin.Group(0).XSpacing
        Dim Ch As Integer
        Dim sfc As Integer 'soft filter channel
        Dim sfi As Integer 'soft filter index
        ' Channel 0 is skipped here because it is reserved for the resultant, which is built from
        ' the filtered axes further down.
        For sfc = 1 To UDin.Group(1).DataCHCnt - 1
            If (UDin.Group(0).DataCHMap And 2 ^ sfc) Then
                sfi = ChanResults(sfc).SoftFilterFreq
                Ch = ChanResults(sfc).SoftFilterType
                ' Filters the whole record from Group 0 into Group 1, so later stages only read
                ' Group 1 and the raw data stays untouched.
                Analysis_Filter(UDin.Group(0).CH(sfc).Y, UDin.Group(1).CH(sfc).Y, Ch, sfi, Xsp, 0, UDin.Group(0).DataLength - 1)

                If sfc > 0 Then
                    ' AutoZero 1 uses the window passed to Analysis_AutoZero (0 to 10), and 2
                    ' subtracts the mean; any other value leaves the filtered trace as is.
                    Select Case ChanResults(sfc).AutoZero
                        Case 1
                            Analysis_AutoZero(UDin.Group(1).CH(sfc).Y, 0, UDin.Group(1).DataLength - 1, 0, 10)
                        Case 2
                            Analysis_AutoZero_MeanRemoval(UDin.Group(1).CH(sfc).Y)
                    End Select
                End If

                'Complete Analysis --------------------------------------
                If DoAnalysis = True Then
                    With UDin.Group(1)
                        ChanResults(sfc).Channel = sfc
                        Analysis_AutoAnalyzeShock(UDin.Group(1).CH(sfc).Y, ChanResults(sfc), sfc)
                        Analysis_ComputeDurVel(UDin.Group(1).CH(sfc).Y, .XSpacing, ChanResults(sfc))
                    End With
                End If

            End If
        Next


        If JustPSD = False Then
            If DoAnalysis = True Then
                ImpactDir = "- No Resultant -"
            End If

            With UDin.Group(1)
                ' The mask 14 is bits 1, 2 and 3 (2+4+8), so the resultant is only built when all
                ' three axes are present; it is written into CH(0).
                If (.DataCHMap And 14) = 14 Then
                    Analysis_ComputeTriax(.CH(1).Y, .CH(2).Y, .CH(3).Y, .CH(0).Y)
                    If DoAnalysis = True Then
                        With UDin.Group(1)
                            ChanResults(0).Channel = 0
                            Analysis_AutoAnalyzeShock(UDin.Group(1).CH(0).Y, ChanResults(0), 0)
                            Analysis_ComputeDurVel(UDin.Group(1).CH(0).Y, .XSpacing, ChanResults(0))
                        End With


                        ImpactDir = AutoAnalyzeImpactDir(UDin.Group(1), ChanResults)
                        ' The drop fields are cleared before the estimate, so an event that does
                        ' not reach Analysis_AutoAnalyzeDropHt keeps zeros rather than values from
                        ' an earlier run.
                        DropResults.DropHeight = 0
                        DropResults.DropTypeID = 0
                        DropResults.MarkerDH1 = 0
                        DropResults.MarkerDH2 = 0
                        DropResults.MarkerDHLimit1 = 0
                        DropResults.MarkerDHLimit2 = 0
                        DropResults.Feature1 = 0
                        DropResults.Feature2 = 0
                        DropResults.Feature3 = 0
                        DropResults.Feature4 = 0
                        ' The drop-height estimate runs only when MemType is 0. It uses the
                        ' resultant's MarkerV1 and DeltaV, which are set by the channel-0 analysis
                        ' just above.
                        If MemType = 0 Then
                            Analysis_AutoAnalyzeDropHt(.CH(0).Y, .XSpacing, ChanResults(0).MarkerV1, ChanResults(0).DeltaV, DropResults)
                        End If
                    End If
                End If
            End With
        End If
        With UDin.Group(1)
            If .DataCHCnt > 1 Then
                For sfc = 1 To .DataCHCnt - 1
                    If (.DataCHMap And 2 ^ sfc) Then
                        ' Runs on the filtered Group 1 data. Its outputs go to Group 2 (FREQ
                        ' domain) and Group 3 (PSD domain), using Group 3's frequency spacing set
                        ' in MasterEventDim.
                        Analysis_PSDcompute(.CH(sfc).Y, UDin.Group(2).CH(sfc).Y, UDin.Group(3).CH(sfc).Y, UDin.Group(3).XSpacing, VibResults(sfc).MeanRemoval, ChanResults(sfc).Mean)
                        If DoAnalysis = True Then
                            VibResults(sfc).Channel = sfc
                            ' GRMS and the max/min markers come from the PSD curve in Group 3, not
                            ' from the time trace.
                            VibResults(sfc).GRMS = Analysis_PSDrms(UDin.Group(3).CH(sfc).Y, UDin.Group(3).XSpacing)
                            Analysis_MaxMin(UDin.Group(3).CH(sfc).Y, 0, UDin.Group(3).DataLength - 1, VibResults(sfc).chMax, VibResults(sfc).MarkerMax, VibResults(sfc).chMin, VibResults(sfc).MarkerMin)
                        End If
                    End If
                Next
            End If
        End With

        If JustPSD = False Then
            Dim Damping As Single = 0.1
            Dim FCnt As Integer = 48
            Dim SRStype As Integer = 3
            ' The local Damping and SRStype values are overwritten at once by Defaults, so only
            ' FCnt = 48 is fixed here. It matches the 48 points per doubling that MasterEventDim
            ' uses to size the SRS groups.
            SRStype = Defaults.SRStype
            Damping = Defaults.SRSDamping
            With UDin.Group(1)
                If .DataCHCnt > 1 Then
                    For sfc = 1 To .DataCHCnt - 1
                        If (.DataCHMap And 2 ^ sfc) Then
                            ' Group 4 receives the frequency axis in its X array, and Groups 5 and
                            ' 6 get the other two SRS curves. They share that axis, so Group 4's X
                            ' is copied to them after each channel.
                            Analysis_SRSaccZ(.CH(sfc).Y, UDin.Group(5).CH(sfc).Y, UDin.Group(6).CH(sfc).Y, UDin.Group(4).CH(sfc).Y, UDin.Group(4).X, ChanResults(sfc).MarkerV2, Damping, FCnt, SRStype, .XSpacing, 0, .DataLength - 1)
                            UDin.Group(5).X = UDin.Group(4).X
                            UDin.Group(6).X = UDin.Group(4).X
                        End If
                    Next
                End If
            End With
        End If 'JustPSD = False

    End Sub
    ''' <summary>
    ''' Every later group is sized from the header of the earlier one, and each dimData call uses
    ''' the header as it stands at that moment. The order of header edits and dimData calls
    ''' therefore matters. UDin is created if it is Nothing, otherwise its existing object is
    ''' re-dimensioned.
    ''' </summary>
    Public Sub MasterEventDim(ByRef UDin As UData, ByVal UDbase As UData)
        If UDin Is Nothing Then
            UDin = New UData
        End If
        UDin.header = UDbase.header

        ' When axes 1-3 are all on, adding 1 sets bit 0 so the resultant channel CH(0) gets
        ' storage. For example, map 14 becomes 15.
        If (UDbase.header.DataCHMap And 14) = 14 Then
            UDin.header.DataCHCnt = UDbase.header.DataCHCnt
            UDin.header.DataCHMap = UDbase.header.DataCHMap + 1
        Else
            UDin.header.DataCHCnt = UDbase.header.DataCHCnt
            UDin.header.DataCHMap = UDbase.header.DataCHMap
        End If

        ' Allocates Groups 0 and 1 with the base time-domain header. Group 1's length and spacing
        ' are read back below to size the spectra.
        UDin.dimData(0, 1, False)

        'PSD
        UDin.header.YDomain = UData.Domain.FREQ
        ' Worked example for the PSD sizing: spacing 0.0002 s and 1000 samples give 500 points at
        ' 1/(0.0002*1000) = 5 Hz per step.
        UDin.header.DataLength = UDin.Group(1).DataLength / 2
        UDin.header.XSpacing = 1 / (UDin.Group(1).XSpacing * UDin.Group(1).DataLength)
        UDin.dimData(2, 2, False)

        UDin.header.YDomain = UData.Domain.PSD
        UDin.dimData(3, 3, False)

        'SRS
        UDin.header.YDomain = UData.Domain.SRS
        UDin.header.DataType = UData.DataType.XYYY
        Dim Xdata As Single
        Dim Logdata As Single
        Dim Expdata As Single
        ' The SRS length is 48 points for each doubling from the lowest resolvable frequency up to
        ' half the sample rate. With the numbers above, the span is 5 Hz to 2500 Hz, so log2(500)
        ' ≈ 8.97 and about 430 points. An empty record falls back to one doubling (48 points) and
        ' avoids dividing by zero.
        If UDin.Group(1).DataLength > 0 Then
            Xdata = (1 / (UDin.Group(1).XSpacing * UDin.Group(1).DataLength))
            Logdata = 1 / UDin.Group(1).XSpacing / 2
            Expdata = Math.Log((Logdata / Xdata)) / Math.Log(2)
        Else
            Expdata = 1
        End If
        UDin.header.DataLength = Expdata * 48
        UDin.dimData(4, 6, False)

    End Sub
    ''' <summary>
    ''' Builds a time-domain UData from raw reader counts. The result is always a fresh object, so
    ''' anything UD held before is dropped.
    ''' </summary>
    Public Sub convertEDtoUD(ByVal ED As SaverXDataReaderClass.Event_Details, ByRef UD As UData)
        Dim i, j As Integer
        'We load in based on ED
        Dim sv As Integer
        Dim SnS As Single
        UD = New UData

        'Set properties
        UD.DataGroupCnt = 1
        With UD
            ' The dynamic map is shifted left one bit, so reader channel k becomes UData channel
            ' k+1 and channel 0 is left free for the resultant. sv ends as the highest set bit
            ' plus one. For example, DynamicChannelMap 7 gives map 14 and DataCHCnt 4.
            For i = 0 To 16
                If ((ED.DynamicChannelMap * 2) And (2 ^ i)) <> 0 Then
                    sv = i + 1
                End If
            Next i
            With .header
                .DataCHCnt = sv
                .DataCHMap = ED.DynamicChannelMap * 2
                .DataLength = ED.SampleCount
                .DataType = 0
                .XSpacingLogLin = 0
                .XSpacing = 1 / ED.SampleRate
                .YDomain = UData.Domain.TIME
                .YType = 1
            End With
        End With

        'load in non dynamic data here etc or also only have the group... just a choice...
        UD.dimData(0, 0, False)
        For j = 1 To UD.Group(0).DataCHCnt - 1
            If UD.IsChOn(0, j) <> 0 Then
                For i = 0 To UD.Group(0).DataLength - 1
                    Try
                        ' A full scale of 0 means the range comes from the setup's input
                        ' sensitivity instead of the event. A stored 205 is treated as 500.
                        If ED.FullScale(j - 1) = 0 Then
                            SnS = 5000 / S.SetupChans(j - 1).InputSensitivity
                        Else
                            SnS = ED.FullScale(j - 1)
                            If SnS = 205 Then
                                SnS = 500
                            End If
                        End If
                        ' Counts are scaled as signed 16-bit against full scale. For example,
                        ' 16384 counts at full scale 500 gives 250.
                        UD.Group(0).CH(j).Y(i) = ED.DynamicData(j - 1, i) / 32768 * SnS


                    Catch ex As Exception
                        UD.Group(0).CH(j).Y(i) = 0
                    End Try
                Next i
            End If
        Next j

    End Sub
    ''' <summary>
    ''' Same header layout and channel shift as convertEDtoUD. The DynamicDataTP values are copied
    ''' as they are, with no full-scale scaling.
    ''' </summary>
    Public Sub convertEDTPtoUD(ByVal ED As SaverXDataReaderClass.Event_Details, ByRef UD As UData)
        Dim i, j As Integer
        'We load in based on ED
        Dim sv As Integer
        Dim SnS As Single
        UD = New UData

        'Set properties
        UD.DataGroupCnt = 1
        With UD
            For i = 0 To 16
                If ((ED.DynamicChannelMap * 2) And (2 ^ i)) <> 0 Then
                    sv = i + 1
                End If
            Next i
            With .header
                .DataCHCnt = sv
                .DataCHMap = ED.DynamicChannelMap * 2
                .DataLength = ED.SampleCount
                .DataType = 0
                .XSpacingLogLin = 0
                .XSpacing = 1 / ED.SampleRate
                .YDomain = UData.Domain.TIME
                .YType = 1
            End With
        End With

        'load in non dynamic data here etc or also only have the group... just a choice...
        UD.dimData(0, 0, False)
        For j = 1 To UD.Group(0).DataCHCnt - 1
            If UD.IsChOn(0, j) <> 0 Then
                For i = 0 To UD.Group(0).DataLength - 1
                    Try
                        UD.Group(0).CH(j).Y(i) = ED.DynamicDataTP(j - 1, i)
                    Catch ex As Exception
                        UD.Group(0).CH(j).Y(i) = 0
                    End Try
                Next i
            End If
        Next j

    End Sub
    ''' <summary>
    ''' Recomputes with DoAnalysis False, so the stored results only supply filter and PSD settings
    ''' and are not replaced. The drop-height stage is therefore also skipped, whatever the trigger
    ''' method. Only UDin carries the output back to the caller. The result arrays and ImpactDir are
    ''' local and discarded.
    ''' </summary>
    Public Sub LoadEventData(ByVal Eid As Integer, ByRef UDin As UData, ByVal JustPSD As Boolean, ByVal db As SaverXEventReaderClass)
        Dim UDbase As New UData
        Dim i As Integer
        Dim TriggerMethod As Byte
        Dim eCnt As Integer
        Dim ChanResults(0) As SaverXEventDetailChanResults
        Dim VibResults(0) As SaverXEventDetailVibResults
        Dim DropResults As SaverXEventDropHtResults
        Dim ImpactDir As String = ""

        'Load Data Header Info
        UDbase = db.ReadEventWaveforms(Eid)
        ' TriggerMethod from this call is later passed to MasterReCompute as MemType.
        eCnt = db.dbEventDetail_ALL_Read(Eid, TriggerMethod, ChanResults, VibResults, DropResults)

        MasterEventDim(UDin, UDbase)
        For i = 1 To UDbase.Group(0).DataCHCnt - 1
            If UDbase.IsChOn(0, i) <> 0 Then
                ' Only raw Group 0 channels are copied. Everything in Groups 1-6 is regenerated by
                ' MasterReCompute.
                Analysis_CopyData(UDbase.Group(0).CH(i).Y, UDin.Group(0).CH(i).Y, 0, UDbase.Group(0).DataLength - 1)
            End If
        Next i

        MasterReCompute(TriggerMethod, UDin, ChanResults, VibResults, DropResults, ImpactDir, False, JustPSD)

    End Sub
    ''' <summary>
    ''' Same flow as LoadEventData, but the trigger method and the channel, vibration and drop
    ''' results are read by four separate calls.
    ''' </summary>
    Public Sub LoadEventData_BAK(ByVal Eid As Integer, ByRef UDin As UData, ByVal JustPSD As Boolean, ByVal db As SaverXEventReaderClass)
        Dim UDbase As New UData
        Dim i As Integer
        Dim TriggerMethod As Byte
        Dim eCnt As Integer
        Dim ChanResults(0) As SaverXDataReader.SaverXEventDetailChanResults
        Dim VibResults(0) As SaverXDataReader.SaverXEventDetailVibResults
        Dim DropResults As SaverXDataReader.SaverXEventDropHtResults
        Dim ImpactDir As String = ""

        'Load Data Header Info
        UDbase = db.ReadEventWaveforms(Eid)
        eCnt = db.dbEventDetail_Read(Eid, ChanResults)
        TriggerMethod = db.dbEvent_ReadTriggerMethod(Eid)
        eCnt = db.dbEventDetailVib_Read(Eid, VibResults)
        eCnt = db.dbEventDetailDrop_Read(Eid, DropResults)

        MasterEventDim(UDin, UDbase)
        For i = 1 To UDbase.Group(0).DataCHCnt - 1
            If UDbase.IsChOn(0, i) <> 0 Then
                Analysis_CopyData(UDbase.Group(0).CH(i).Y, UDin.Group(0).CH(i).Y, 0, UDbase.Group(0).DataLength - 1)
            End If
        Next i

        MasterReCompute(TriggerMethod, UDin, ChanResults, VibResults, DropResults, ImpactDir, False, JustPSD)

    End Sub
    ''' <summary>
    ''' Handles the five standard views (indices 0-4) through the single-view loader. All five share
    ''' GSqh, so each call rewrites GSqh(0) to GSqh(7) and the last view's scales remain. Index 5 is
    ''' loaded from the whole DataView array by the tilt/light routine.
    ''' </summary>
    Public Sub LoadQuickHistoryUD(ByVal DVqh() As DataView, ByVal UDqh() As UData, ByVal GSqh() As GraphScale, ByVal XTimeStart As Date, ByVal XTimeEnd As Date)
        Dim i As Integer
        For i = 0 To 4
            UDqh(i) = New UData
            UDqh(i).DataGroupCnt = 1
            LoadQuickHistoryUDSingle(DVqh(i), UDqh(i), GSqh, XTimeStart, XTimeEnd)
        Next i

        LoadQuickHistoryUDSingle_TiltLight(DVqh, UDqh(5), XTimeStart, XTimeEnd) 'made this separate because it has 2 more channels here
    End Sub

    ''' <summary>
    ''' Each DataView row becomes one sample. X holds the seconds from XTimeStart, with the event
    ''' time converted to local time first, and channels 0-7 hold the row's level and environment
    ''' columns.
    ''' </summary>
    Public Sub LoadQuickHistoryUDSingle(ByVal DVqh As DataView, ByRef UDqh As UData, ByVal GSqh() As GraphScale, ByVal XTimeStart As Date, ByVal XTimeEnd As Date)
        Dim TheDate As Date
        Dim drv As DataRowView
        Dim Indx As Integer
        Dim Ncnt As Integer
        Dim tvar As Single
        UDqh = New UData

        'Set properties
        UDqh.DataGroupCnt = 1
        UDqh.header.DataCHCnt = 8
        UDqh.header.DataCHMap = 255
        UDqh.header.DataLength = DVqh.Count
        UDqh.header.DataType = UData.DataType.XYYY
        UDqh.header.XSpacingLogLin = False
        UDqh.header.XDomain = 1
        UDqh.header.XType = UData.ValueType.INT64
        UDqh.header.YDomain = UData.Domain.TIME
        UDqh.header.YType = 1

        'Load in non dynamic data here etc or also only have the group... just a choice...
        Ncnt = UDqh.dimData(0, 0, False)
        Indx = 0
        For Each drv In DVqh
            TheDate = CDate(drv("EventTime"))
            UDqh.Group(0).X(Indx) = DateDiff(DateInterval.Second, XTimeStart, TheDate.ToLocalTime)
            UDqh.Group(0).CH(0).Y(Indx) = drv("QHLevel_A")
            UDqh.Group(0).CH(1).Y(Indx) = drv("QHLevel_V")
            UDqh.Group(0).CH(2).Y(Indx) = drv("QHLevel_RMS")
            UDqh.Group(0).CH(3).Y(Indx) = drv("QHLevel_DH")
            ' A Temperature of 1000 or more marks the row as having no climate reading. Both
            ' temperature and RH are then left unwritten for that sample.
            If drv("Temperature") < 1000 Then
                tvar = drv("Temperature")
                UDqh.Group(0).CH(4).Y(Indx) = tvar
                UDqh.Group(0).CH(5).Y(Indx) = drv("RH")
            End If
            ' Pressure and altitude are written only when positive. Zero or negative rows leave
            ' those samples as allocated.
            If drv("Pressure") > 0 Then UDqh.Group(0).CH(6).Y(Indx) = drv("Pressure")
            If drv("Altitude") > 0 Then UDqh.Group(0).CH(7).Y(Indx) = drv("Altitude")
            Indx = Indx + 1
        Next

        'Set Graph Scales
        For Indx = 0 To 7
            GSqh(Indx).Xmin = 0
            ' Every graph's X range runs from 0 to the full requested window in seconds, not just
            ' the span of the rows, so views with sparse data stay aligned.
            GSqh(Indx).Xmax = DateDiff(DateInterval.Second, XTimeStart, XTimeEnd)
            GraphQHAutoScale(UDqh.Group(0), GSqh(Indx), Indx)
        Next Indx
    End Sub

    ''' <summary>
    ''' Builds two per-event summaries, UDav(0) for TriggerMethodID 0 and UDav(1) for 1. Group 0
    ''' holds each event's Accel and Group 1 its absolute DeltaV, with one sample per filtered event
    ''' row in the DataView's order.
    ''' </summary>
    Public Sub LoadQHShockUD(ByVal DSin As DataSet, ByRef UDav() As UData, ByVal EventMasterID As Integer, ByVal DBin As SaverXDataReader.SaverXEventReaderClass, ByVal Events_SummaryOnly As Boolean, ByVal Events_AnalysisTypeOnly As Boolean)

        Dim drv As DataRowView, ChCnt As Integer, CHDrows() As DataRow, ChCntD As Integer
        Dim TrigDex As Integer, EventRowCnt As Integer, DynaChannels As Byte
        Dim RowRead As Integer, SearchRow As DataRow, ch As Integer, Ncnt As Integer
        Dim ChReflocs(1) As Integer
        Dim dvModels As DataView

        'dimension the UData object
        'dataview used to sort
        UDav(0) = New UData
        UDav(0).DataGroupCnt = 2

        UDav(1) = New UData
        UDav(1).DataGroupCnt = 2

        'Load up the Dataview 
        dvModels = New DataView
        dvModels.Table = DSin.Tables("Events")
        Dim rowfilter As String = "EventMasterID = " & EventMasterID
        ' The optional filters narrow the rows to summary events, analysis-type events
        ' (classification 1), or both.
        If Events_SummaryOnly = True Then
            rowfilter = rowfilter & " AND Summary = TRUE "
        End If
        If Events_AnalysisTypeOnly = True Then
            rowfilter = rowfilter & " AND EventClassificationID = 1 "
        End If
        Dim UDe As New UData

        For TrigDex = 0 To 1

            'load up the UDS with a new spot in the array
            With UDav(TrigDex)
                dvModels.RowFilter = rowfilter & " AND TriggerMethodID = " & CStr(TrigDex)

                .header.DataCHMap = 0  'Gotta have these to set the event channels
                .header.DataCHCnt = 0

                'For each on figure out the properties and start the channels accordingly
                If dvModels.Count > 0 Then
                    EventRowCnt = dvModels(0)("EventID")
                    UDe = DBin.ReadEventWaveforms(EventRowCnt)
                End If
                .header.DataCHMap = UDe.header.DataCHMap
                .header.DataCHCnt = UDe.header.DataCHCnt
                .header.DataLength = dvModels.Count
                .header.DataType = 0
                .header.YType = 1

                UDav(TrigDex).header.YDomain = UData.Domain.TIME
                Ncnt = UDav(TrigDex).dimData(0, 0, False)

                UDav(TrigDex).header.YDomain = UData.Domain.DISP
                Ncnt = UDav(TrigDex).dimData(1, 1, False)

                'now go through each one to set the values at the position in the array and depending on this event guys detail channels 
                RowRead = 0
                For Each drv In dvModels
                    EventRowCnt = drv("EventID")
                    ' Rows.Find needs a primary key on the Events table, and GetChildRows needs a
                    ' relation named EventsDetail in the DataSet.
                    SearchRow = DSin.Tables("Events").Rows.Find(EventRowCnt)
                    CHDrows = SearchRow.GetChildRows("EventsDetail")

                    'For each row put the data in the right position for the event in this datagroup
                    For ChCntD = 0 To CHDrows.Length - 1
                        ch = CHDrows(ChCntD)("Channel")

                        ' Detail rows for channel 0 are skipped, so the resultant channel stays
                        ' unfilled in both groups.
                        If ch > 0 Then
                            '.Group(1) is the DeltaV group
                            UDav(TrigDex).Group(0).CH(ch).Y(RowRead) = CHDrows(ChCntD)("Accel")
                            UDav(TrigDex).Group(1).CH(ch).Y(RowRead) = Math.Abs(CHDrows(ChCntD)("DeltaV")) 'doing it this way helps with autoscaling cause one group bigger value may cause smaller to go off screen entirely    ..not sure if will have a problem w negatives so lets try converting to positive numbers
                        End If
                    Next ChCntD

                    'increment
                    RowRead = RowRead + 1
                Next

            End With
        Next TrigDex

    End Sub
#End Region

End Module
