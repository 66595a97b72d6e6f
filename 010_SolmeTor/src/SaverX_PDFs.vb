' Writes a CSV health summary for one event master: a header line of fourteen column titles, then
' one data row. The row holds the project and source file, trip timing, temperature and humidity
' extremes, counts of alarm, warning and acceptable events, a temperature change rate and a
' RED/GREEN status. The master is chosen from the EventsMaster table by a row filter, and the same
' filter then selects its events from the Events table. Each event's per-channel detail rows are
' reached through the EventsDetail relation. The stored setup bytes are decoded into a SaverXCom
' object and default safety-level sets, whose channel limits and group flags decide how each event
' is classed. Temperatures pass through the shared unit converter U, whose mode for unit slot 6 is
' briefly switched and then restored.
Imports System.IO
Imports System.Math
Imports SaverXDataReader
Imports SaverXHardware


Partial Module SaverX_PDF

#Region "Simple Health Monitor"

    ''' <summary>
    ''' Builds the summary CSV at fName. EventMaster_Filter is a DataView row-filter expression
    ''' applied to both EventsMaster and Events, so it may only name columns that both tables share.
    ''' It must match at least one master row, or dvMaster(0) throws and the Catch shows the error
    ''' text. Any error leaves a partly written file behind.
    ''' </summary>
    Public Sub Report_SimpleHealthMonitor_Summary_CSV_0(ByVal fName As String, _
                                                        ByVal EventMaster_Filter As String, _
                                                        ByVal db As SaverXEventReaderClass, _
                                                        ByVal DS As DataSet)
        Dim start_Temp As String = "E"

        Dim fmat As String = "f2"
        Dim fmat0 As String = "f0"
        Dim noMultiSheets As Boolean = True
        Dim s As FileStream = Nothing
        Dim SW As StreamWriter = Nothing


        Try


            Dim l As Integer
            Dim burstLevel As String
            Dim idx As Integer
            Dim str As String
            Dim bin As BinaryWriter
            Dim r As DataRow
            Dim dt As DataTable
            Dim dv As DataView
            Dim dvMaster As DataView

            Dim DV_Sum As DataView


            Dim maxima() As DataRow
            Dim thisrow() As DataRow

            Dim mi As Integer
            Dim EvCount_Alarms As Integer
            Dim EvCount_Warnings As Integer
            Dim EvCount_Total As Integer

            Dim AlarmCount As Integer
            Dim WarningCount As Integer
            Dim AcceptableCount As Integer

            Dim dateTmp As DateTime

            Dim tstartDepart As DateTime
            Dim tstartArrival As DateTime


            Dim FS As FileStream
            Dim AutomaticReading As Boolean
            Dim VRSync As Integer

            Dim VRSyncInc As Single

            Dim drv As DataRowView

            Dim dtstartRecorded As DataTable
            Dim EventDateTime As List(Of DateTime)


            'For CSV Summary Report
            Dim DV_Min As DataView
            Dim DV_Max As DataView
            Dim dvEvent As DataView
            Dim filter As String

            Dim SensorWord As String
            Dim EventID As Integer

            Dim HoldingString As String()
            Dim HoldingString_Max As Single()
            Dim HoldingString_Min As String()


            Dim Accel As Single()
            Dim ChMax As Single()
            Dim ChMin As Single()

            Dim Units As String()

            Dim channel As Integer

            Dim AllChanData As Integer(,,)
            Dim ChanList As Integer()

            'Used for Acceleration


            Dim DV_Acc As DataView
            Dim DV_ChMin As DataView
            Dim DV_ChMax As DataView

            Dim cancel As Boolean
            Dim dr As DataRowView


            Dim searchstring As String


            Dim eventf() As String
            Dim allList() As Single
            Dim lineSpace As Single

            Dim deltaT As Single

            Dim dtFirstlast As DataTable
            Dim eventRow As DataRowView


            Dim AlarmText As String

            Dim delta As Single


            Dim unitString_Temp() As String
            Dim unitString_RH As String


            Dim DV_Alarm As DataView
            Dim DV_Warning As DataView
            Dim DV_Acceptable As DataView

            Dim TriggerNum As String
            Dim TriggerString As String

            Dim EM_Setup() As Byte

            Dim AlarmsAcc As String
            Dim AlarmsMax As String
            Dim AlarmsMin As String

            Dim WarningsAcc As String
            Dim WarningsMax As String
            Dim WarningsMin As String

            Dim AcceptableAcc As String
            Dim AcceptableMax As String
            Dim AcceptableMin As String


            Dim strAcc As String
            Dim strMax As String
            Dim strMin As String
            Dim strWarnAcc As String
            Dim strWarnMax As String
            Dim strWarnMin As String

            Dim strAccN As String
            Dim strMaxN As String
            Dim strMinN As String
            Dim strWarnAccN As String
            Dim strWarnMaxN As String
            Dim strWarnMinN As String


            Dim EventTime As DateTime
            Dim EventTrig As String

            Dim EMid As Integer
            Dim iTest As Boolean

            Dim HTC As SaverXHardware.SaverXCom

            Dim dvEM As DataView


            Dim AllDefaults_GN As DataSet
            Dim AllDefaults_BELMEZA As DataSet
            Dim AllDefaults_TRHPress As SHM_TRHPressure

            Dim DV_Filtered As DataView


            Dim tempString As String
            Dim loggingperhour As Integer
            Dim EventMaxTemp As Single
            Dim EventMinTemp As Single
            Dim RHHi As Single
            Dim RHLo As Single
            Dim TrigChangeRate As Single

            Dim chanTrigChangeRate As Single
            Dim ImpactNum As Integer

            Dim CopperValue As Boolean
            Dim displacement As Single


            Dim CurSetupClass As SaverXCom

            Dim indexGen As Integer
            Dim indexBELMEZA As Integer


            Dim timerModeRepSpacing As Integer
            Dim maxtimerevents As Integer

            Dim TO_Biased As Integer

            Dim tempUnit As String
            Dim idxt As Integer

            ' An existing file is deleted before the new one is created, so the report never
            ' appends to an older one.
            If File.Exists(fName) Then
                File.Delete(fName)
            End If

            s = New FileStream(fName, FileMode.Create)

            SW = New StreamWriter(s)
            bin = New BinaryWriter(s)


            Dim DTMP As Double


            Dim mVal As Double
            Dim TR() As Single

            ReDim unitString_Temp(1)
            ReDim TR(1)

            ' Unit slots 6 and 7 supply the temperature and humidity labels. Because noMultiSheets
            ' is set True, the decoded labels are then replaced by the labels held in U.Units.
            U.UnitMode_Decode(6, 0, mVal, unitString_Temp(0))
            U.UnitMode_Decode(7, 0, mVal, unitString_Temp(1))

            'Let unit system decode E and F temperatures properly:
            If noMultiSheets Then
                unitString_Temp(0) = U.Units(6).Label
                unitString_Temp(1) = U.Units(7).Label
            End If

            'Titles One:
            SW.Write("Project_ID,")
            ' The fourteen header titles match, in order, the fourteen values written to the data
            ' row when the master has events.
            SW.Write("Source_File,")

            SW.Write("Total_Time_Recorded,")
            SW.Write("Depart_Time,")
            SW.Write("Arrival_Time,")
            SW.Write("ShipFrom,")
            SW.Write("ShipTo,")
            SW.Write("High Temperature ,")
            SW.Write("Low Temperature ,")
            SW.Write("High Humidity (%RH),")
            SW.Write("Low Humidity (%RH),")
            SW.Write("Alarm_Event_Count,")
            SW.Write("Warning_Event_Count,")
            SW.Write("Acceptable_Event_Count,")
            SW.Write("Maximum Temperature Change Rate ,")
            SW.Write("Status" & vbCrLf)


            EventTrig = EventMaster_Filter

            'First Save The Event Master Setup
            dvMaster = New DataView(DS.Tables("EventsMaster"))
            ' Only the first master row that matches the filter is used, for the setup, project
            ' ID, file name and shipping fields.
            dvMaster.RowFilter = EventTrig


            ReDim EM_Setup(0)
            EMid = dvMaster(0)("EventMasterID")
            ' The setup bytes are decoded before anything reads HTC.SetupGen, HTC.SetupChans or
            ' AllDefaults_TRHPress, since those values come from this decode.
            EM_Setup = db.ReadEventMasterSetup(EMid)


            HTC = New SaverXCom

            ' Both default sets and the temperature/RH/pressure set are handed to the decoder
            ' below. AllDefaults_BELMEZA's SHM_Gen_CHDetails table later supplies the per-channel
            ' alarm and warning limits.
            AllDefaults_GN = BELMEZA_DefaultSafetyLevels()
            AllDefaults_BELMEZA = Gen_DefaultSafetyLevels()
            AllDefaults_TRHPress = Gen_DefaultSafetyLevels_TRHPressure()

            AttachmentDecode_DirectRead_JustSetup(EM_Setup, _
                                                  HTC, _
                                                  AllDefaults_GN, _
                                                  AllDefaults_BELMEZA, _
                                                  AllDefaults_TRHPress)

            AutomaticReading = False
            str = dvMaster(0)("OriginalFilename")
            ' A source file whose name ends with "ATD", in any case, marks an automatic reading.
            ' Such a reading later restricts counting and classification to signal-triggered
            ' events.
            If str.ToUpper.EndsWith("ATD") Then
                AutomaticReading = True
            End If


            'Job Information


            'Write Events:
            dv = New DataView(DS.Tables("Events"))

            SW.Write(dvMaster(0)("ProjectID") & ",")
            SW.Write(dvMaster(0)("OriginalFilename") & ",")

            dv.RowFilter = EventTrig
            ' An ascending sort by time makes the first row the departure and the last row the
            ' arrival.
            dv.Sort = "EventTime ASC"


            Dim tSpan As TimeSpan

            ' When no event matches, the data row stops after the source file name and the
            ' remaining twelve columns are not written.
            If dv.Count <> 0 Then

                tstartDepart = dv(0)("EventTime")
                tstartArrival = dv(dv.Count - 1)("EventTime")

                tSpan = tstartArrival - tstartDepart

                ' Example: a departure at 08:00 on one day and an arrival at 20:00 two days later
                ' give "2.50 (Days)".
                SW.Write(tSpan.TotalDays.ToString(fmat) & " (Days),")

                SW.Write(tstartDepart.ToLocalTime & ",")
                SW.Write(tstartArrival.ToLocalTime & ",")
                ' Each shipping field is CSV-quoted with inner quotes doubled, so Bay "A" becomes
                ' "Bay ""A""". Appending "" turns a DBNull into an empty string.
                SW.Write("""" & Replace(dvMaster(0)("ShipFrom") & "", """", """""") & """,")
                SW.Write("""" & Replace(dvMaster(0)("ShipTo") & "", """", """""") & """,")

                tempUnit = unitString_Temp(0)
                TO_Biased = U.Units(6).UnitMode

                ' TempConv_In runs while slot 6 is set to mode 0. The saved mode is then restored,
                ' so the later TempConv_Out calls report in the user's chosen unit.
                If AllDefaults_TRHPress.AlarmTemperature <> 2 Then
                    Call U.SetUnit(6, 0)

                    AllDefaults_TRHPress.TemperatureHigh = U.TempConv_In(AllDefaults_TRHPress.TemperatureHigh)
                    AllDefaults_TRHPress.TemperatureLow = U.TempConv_In(AllDefaults_TRHPress.TemperatureLow)

                    'Return Unit Back
                    Call U.SetUnit(6, TO_Biased)
                End If

                ReDim ChanList(13)

                timerModeRepSpacing = HTC.SetupGen.TimerModeWakeupInterval

                dv = New DataView(DS.Tables("Events"))
                ' The change rate uses only timer-triggered events (TriggerMethodID 1), newest
                ' first.
                dv.RowFilter = EventTrig & " AND TriggerMethodID = 1"
                dv.Sort = "EventTime DESC"

                If dv.Count > 0 Then

                    ' The window is 3600 divided by the wakeup interval; for example, an interval
                    ' of 300 gives 12. It is capped at the number of timer events, so ChangeRateT
                    ' is never asked for more rows than the view holds. With no timer events,
                    ' TrigChangeRate stays 0.
                    maxtimerevents = 3600 / timerModeRepSpacing
                    maxtimerevents = Min(maxtimerevents, dv.Count)

                    TrigChangeRate = ChangeRateT(maxtimerevents, dv)
                    TrigChangeRate = U.TempIncreamentConv_Out(TrigChangeRate)

                End If

                dv = New DataView(DS.Tables("Events"))
                dv.RowFilter = EventTrig
                ' After a descending sort, the first row holds the highest temperature and the
                ' last row the lowest. Both are converted out to slot 6's current unit.
                dv.Sort = "Temperature DESC"

                AlarmText = "---"
                tempString = "---"

                If dv.Count > 0 Then


                    EventMaxTemp = dv(0)("Temperature")
                    EventMinTemp = dv(dv.Count - 1)("Temperature")

                    deltaT = dv.Count * timerModeRepSpacing

                    AlarmText = Format(U.TempConv_Out(EventMaxTemp), "f2")
                    tempString = Format(U.TempConv_Out(EventMinTemp), "f2")


                End If

                SW.Write(AlarmText & " (" & tempUnit & "),")
                SW.Write(tempString & " (" & tempUnit & "),")


                unitString_RH = unitString_Temp(1)

                dv = New DataView(DS.Tables("Events"))
                dv.RowFilter = EventTrig
                dv.Sort = "RH DESC"

                AlarmText = "---"
                tempString = "---"

                If dv.Count > 0 Then


                    EventMaxTemp = dv(0)("RH")
                    EventMinTemp = dv(dv.Count - 1)("RH")

                    deltaT = dv.Count * timerModeRepSpacing

                    ' Humidity extremes are written as stored, with no unit conversion.
                    AlarmText = Format(EventMaxTemp, "f2")
                    tempString = Format(EventMinTemp, "f2")

                End If


                SW.Write(AlarmText & " (" & unitString_RH & "),")
                SW.Write(tempString & " (" & unitString_RH & "),")

                'Temperature And RH Min Max Events End 

                dvEM = New DataView(AllDefaults_BELMEZA.Tables("SHM_Gen_CHDetails"))

                ' If the decoded set has no channel rows, fresh general defaults are loaded, so
                ' the per-channel lookup below has rows to search.
                If dvEM.Count = 0 Then
                    AllDefaults_BELMEZA = Gen_DefaultSafetyLevels()
                    dvEM = New DataView(AllDefaults_BELMEZA.Tables("SHM_Gen_CHDetails"))
                End If

                ' Sorting by CH lets dvEM.Find(x) return the row index of channel x's limits.
                dvEM.Sort = "CH"

                dv.RowFilter = EventTrig & " AND TriggerMethodID=0"
                EvCount_Alarms = dv.Count

                dv.RowFilter = EventTrig & " AND TriggerMethodID=1"
                EvCount_Warnings = dv.Count

                ' In an automatic reading, only signal events (TriggerMethodID 0) count toward the
                ' total. Because dv's filter is left at that value, only those events are
                ' classified in the loop below; otherwise every matching event is classified.
                If AutomaticReading Then
                    dv.RowFilter = EventTrig & " AND TriggerMethodID=0"
                    EvCount_Total = dv.Count

                    'Only alarms events have total triggers
                    EvCount_Warnings = 0
                Else
                    dv.RowFilter = EventTrig
                    EvCount_Total = dv.Count
                End If

                'Event Details Analyses Etc.

                Dim rHandler As DataRow

                Dim chTest As Integer

                AlarmCount = 0
                WarningCount = 0
                AcceptableCount = 0

                ' An automatic reading that holds only timer events has a total of zero, so the
                ' three count columns show "---".
                If EvCount_Total = 0 Then

                    SW.Write("---,")
                    SW.Write("---,")
                    SW.Write("---,")

                Else

                    ' dt holds one row per classified event: its trigger label, the peak
                    ' acceleration, maximum and minimum for channels 1 to 9, and channel 0's
                    ' maximum. This layout lets DataView sorts and filter expressions compare
                    ' events channel by channel.
                    dt = New DataTable

                    Dim x As Integer

                    dt.Namespace = "TmpSummary"

                    dt.Columns.Add(New DataColumn("EventID", GetType(System.Int32)))
                    dt.Columns.Add(New DataColumn("EventTrig", GetType(System.String)))

                    For x = 1 To 9
                        dt.Columns.Add(New DataColumn("CHAcc" & x, GetType(System.Single)))
                        dt.Columns.Add(New DataColumn("CHMax" & x, GetType(System.Single)))
                        dt.Columns.Add(New DataColumn("CHMin" & x, GetType(System.Single)))
                    Next

                    dt.Columns.Add(New DataColumn("CHMax0", GetType(System.Single)))

                    ReDim Accel(9)
                    ReDim ChMax(9)
                    ReDim ChMin(9)

                    Dim heading As String

                    Dim i As Integer
                    Dim TriggerMethod As Integer
                    ReDim HoldingString(9)

                    ReDim HoldingString_Min(9)


                    For Each drv In dv


                        ' Rows.Find looks the event up by the Events table's primary key.
                        ' GetChildRows then follows the EventsDetail relation to that event's
                        ' channel rows.
                        rHandler = DS.Tables("Events").Rows.Find(drv("EventID"))


                        thisrow = rHandler.GetChildRows("EventsDetail")

                        channel = 0

                        ' The arrays are zeroed for each event, so a channel with no detail row
                        ' reads 0 instead of the previous event's value.
                        For x = 0 To 9

                            Accel(x) = 0

                            ChMax(x) = 0
                            ChMin(x) = 0
                        Next


                        For Each r In thisrow


                            channel = CInt(r("Channel"))

                            Select Case channel

                                ' Detail rows for channels 0 to 9 are kept; any other channel
                                ' number is skipped. For channel 0, only its maximum reaches dt.
                                Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9
                                    ChMax(channel) = r("chMax")
                                    ChMin(channel) = r("chMin")
                                    Accel(channel) = r("Accel")

                                Case Else
                                    Continue For

                            End Select

                        Next

                        TriggerMethod = drv("TriggerMethodID")

                        If TriggerMethod = 0 Then
                            TriggerString = "Signal "
                        Else
                            TriggerString = "Timer "
                        End If

                        ' The label combines the trigger kind and number, for example "Signal 4"
                        ' or "Timer 4".
                        TriggerString = TriggerString & drv("TriggerNumber")


                        dt.Rows.Add(drv("EventID"), TriggerString, Accel(1), ChMax(1), ChMin(1), Accel(2), ChMax(2), ChMin(2), _
                                    Accel(3), ChMax(3), ChMin(3), Accel(4), ChMax(4), ChMin(4), Accel(5), ChMax(5), ChMin(5), _
                                    Accel(6), ChMax(6), ChMin(6), Accel(7), ChMax(7), ChMin(7), Accel(8), ChMax(8), ChMin(8), _
                                    Accel(9), ChMax(9), ChMin(9), ChMax(0))
                    Next


                    DV_Sum = New DataView(dt)

                    ' For each column, the first row after sorting gives the extreme across all
                    ' events, and HoldingString records that event's label. dt always has at least
                    ' one row here, because its row count equals EvCount_Total, which is nonzero
                    ' in this branch.
                    DV_Sum.Sort = "CHMax0 Desc"

                    ChMax(0) = DV_Sum(0)("CHMax0")
                    HoldingString(0) = DV_Sum(0)("EventTrig")

                    ' Sort in descending order for max and min actual values and In ascending order for lowest min actual values

                    For x = 1 To 9

                        DV_Sum.Sort = "CHMax" & x & " Desc"

                        ChMax(x) = DV_Sum(0)("CHMax" & x)
                        HoldingString(x) = DV_Sum(0)("EventTrig")

                        DV_Sum.Sort = "CHMin" & x & " Asc"

                        ChMin(x) = DV_Sum(0)("CHMin" & x)
                        HoldingString_Min(x) = DV_Sum(0)("EventTrig")

                    Next

                    ReDim AllChanData(2, 9, 1)

                    Dim indexArray As Integer
                    Dim indexSetup As Integer

                    Dim Param As Single
                    Dim ValueField As String

                    strAcc = ""
                    strMin = ""
                    strWarnMin = ""
                    strAccN = ""
                    TriggerNum = ""
                    strMax = ""
                    strWarnMax = ""
                    strWarnAcc = ""

                    ' A filter expression is built for each class. A channel takes part only if
                    ' its setup entry, at index x-1, belongs to the signal-mode or timer-mode
                    ' dynamic group. Its limits come from the dvEM row for channel x.
                    For x = 1 To 9

                        indexBELMEZA = dvEM.Find(x)
                        eventRow = dvEM(indexBELMEZA)

                        If HTC.SetupChans(x - 1).IncludeInSignalModeDynamicGroup _
                            Or HTC.SetupChans(x - 1).IncludeInTimerModeDynamicGroup Then

                            If strMax.Length > 0 Then
                                ' Example: channel 2 with Alarm_Pos 5 and Alarm_Neg -5 adds
                                ' "(CHMax2 > 5) OR (CHMin2 < -5)". An event is therefore an alarm
                                ' if any included channel passes either of its alarm limits.
                                strMax = strMax & " OR (CHMax" & x & " > " & eventRow("Alarm_Pos") & ")"
                            Else
                                strMax = strMax & "(CHMax" & x & " > " & eventRow("Alarm_Pos") & ")"
                            End If
                            strMax = strMax & " OR (CHMin" & x & " < " & eventRow("Alarm_Neg") & ")"
                            '****End Alarm Column

                            If strWarnMax.Length > 0 Then
                                ' The warning terms rely on AND binding tighter than OR in
                                ' DataView expressions. Each pair therefore reads as one channel's
                                ' maximum lying between Warn_Pos and Alarm_Pos, or its minimum
                                ' lying between Alarm_Neg and Warn_Neg.
                                strWarnMax = strWarnMax & " OR (CHMax" & x & " > " & eventRow("Warn_Pos") & _
                                ") and (CHMax" & x & " <= " & eventRow("Alarm_Pos") & ")"
                            Else
                                strWarnMax = strWarnMax & "(CHMax" & x & " > " & eventRow("Warn_Pos") & _
                                ") and (CHMax" & x & " <= " & eventRow("Alarm_Pos") & ")"
                            End If

                            strWarnMax = strWarnMax & " OR (CHMin" & x & " < " & eventRow("Warn_Neg") & _
                            ") and (CHMin" & x & " >= " & eventRow("Alarm_Neg") & ")"
                            '*****End Warning Column


                            'Acceptable Buffer Data Contributions
                            If strWarnAcc.Length > 0 Then
                                ' Acceptable terms are joined with AND, so an event is acceptable
                                ' only when every included channel stays within both warning
                                ' limits.
                                strWarnAcc = strWarnAcc & " AND (CHMax" & x & " <= " & eventRow("Warn_Pos") & ")"

                            Else
                                strWarnAcc = strWarnAcc & "(CHMax" & x & " <= " & eventRow("Warn_Pos") & ")"
                            End If

                            strWarnAcc = strWarnAcc & " AND (CHMin" & x & " >= " & eventRow("Warn_Neg") & ")"

                        End If
                    Next

                    ' If no channel is included, all three strings stay empty and an empty
                    ' RowFilter shows every row, so all three counts equal the event count. An
                    ' event can match both the alarm and warning filters when different channels
                    ' fall in different bands, so the counts may overlap.
                    DV_Sum.RowFilter = strMax

                    AlarmCount = DV_Sum.Count

                    DV_Sum.RowFilter = strWarnAcc

                    AcceptableCount = DV_Sum.Count

                    DV_Sum.RowFilter = strWarnMax

                    WarningCount = DV_Sum.Count

                    SW.Write(AlarmCount & ",")
                    SW.Write(WarningCount & ",")
                    SW.Write(AcceptableCount & ",")

                End If


                ' The change rate column is filled only when TimerMemoryProtection is 1 or 2,
                ' labelled per hour in the temperature unit; otherwise it shows "---".
                If HTC.SetupGen.TimerMemoryProtection = 1 Or HTC.SetupGen.TimerMemoryProtection = 2 Then

                    SW.Write(Format(TrigChangeRate, "f2") & " (" & tempUnit & "/hour),")

                Else

                    SW.Write("---,")

                End If


                ' The status is RED when any classified event is not acceptable; for example, 10
                ' events with 8 acceptable give RED. It is GREEN when all are acceptable and "---"
                ' when none were classified.
                If EvCount_Total = 0 Then
                    SW.Write("---")
                ElseIf EvCount_Total > AcceptableCount Then
                    SW.Write("RED")
                Else
                    SW.Write("GREEN")
                End If


                SW.Write(vbCrLf)
                SW.Write(vbCrLf)

            End If


            ' Closing the StreamWriter also closes the FileStream beneath it. The BinaryWriter on
            ' the same stream is never written to and is only released.
            SW.Close()
            SW = Nothing

            bin = Nothing

            s = Nothing

        Catch

            MsgBox(Err.Description)

            ' Only one of the two is closed, because closing the writer already closes its stream;
            ' the stream is closed directly only when the writer was never created.
            If SW IsNot Nothing Then
                SW.Close()
            ElseIf s IsNot Nothing Then
                s.Close()
            End If

        End Try


    End Sub

#End Region


End Module
