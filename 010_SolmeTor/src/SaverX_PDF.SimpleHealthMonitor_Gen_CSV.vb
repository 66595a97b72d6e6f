' Builds a health-monitor CSV report for one recording session and writes it to the path given. It
' reads the session's master row, events and per-channel event details from the DataSet through
' DataViews whose RowFilter is changed again and again. The device setup read by db is passed
' together with gencom and the health-default objects to AttachmentDecode_DirectRead_JustSetup,
' and those objects then decide which channels are shown and which thresholds and durations apply.
' The report has header fields, a per-channel peak acceleration summary with counts per threshold
' level, then temperature, humidity and pressure sections built from timer events. The temperature
' unit slot in SaverX_Module1.U is switched for a while and then set back, and any exception ends
' in the Catch, which closes the file and shows the message.
Imports System.IO
Imports System.Math

Partial Module SaverX_PDF

    ''' <summary>
    ''' EventMaster_Filter is used as a RowFilter on both the EventsMaster and the Events tables, so
    ''' it must only name columns that both tables have. DS must hold an EventsMaster table, an
    ''' Events table with a primary key (Rows.Find needs it) and a child relation named
    ''' "EventsDetail". The report sections further down also read the Events columns
    ''' TriggerMethodID, TriggerNumber, EventTime, Temperature, RH and Pressure.
    ''' </summary>
    Public Sub Report_SimpleHealthMonitor_Gen_CSV(ByVal fName As String, ByVal EventMaster_Filter As String, ByVal db As SaverXDataReader.SaverXEventReaderClass, ByVal DS As DataSet)
        Dim TemperatureColor() As String
        Dim SHM_Record() As String
        Dim i As Integer
        Dim j As Integer
        Dim ndx1 As Long
        Dim LastBand As Integer
        Dim nEvents As Integer
        Dim nSignalEvents As Integer
        Dim nTimerEvents As Integer
        Dim myRowsDetail() As DataRow
        Dim myRowDetail As DataRow
        Dim myRowEvent As DataRow
        Dim Chan1 As Integer
        Dim TriggerMethodID As Integer
        Dim dt As DataTable
        Dim r As Integer
        Dim ndxPos(,,) As Integer
        Dim TSinceLastEvent As Single
        Dim CountChange As Single
        Dim TriggerString As String
        Dim rw As DataRowView
        Dim ev As DataRowView
        Dim gencom As SaverXHardware.SaverXCom
        Dim EventPacket() As Byte
        Dim DSdefaults As DataSet
        Dim dsHealthDefaults As DataSet
        Dim healthdefaults As SHM_TRHPressure
        Dim temperatureUnit As String
        Dim humidityUnit As String
        Dim temperatureUnitMode As Integer
        Dim MaxTempRate As Single
        Dim dvgen As DataView
        Dim ChanDetails() As String
        Dim EventFilter As String
        Dim EventMaster As String
        Dim EvMaster() As UDataClass.UData
        Dim dv1 As DataView
        Dim TempIsATD As Boolean
        Dim UnskewedConstant As Double
        Dim CTime As Single
        Dim Alpha_XYZ As String = "E"
        ' The "f2" format in FormatTemp is also used for the humidity and pressure extremes, not
        ' only for temperature.
        Dim FormatTemp As String = "f2"
        Dim FormatTime As String = "f0"
        Dim FeetOrMeters As Boolean = True
        ' Declared before the Try so the Catch block can still reach the stream and close it when
        ' a later step throws.
        Dim fs As FileStream = Nothing

        Try
            ' Any existing report is deleted first, and FileMode.Create then opens a new empty
            ' file at the same path.
            If IO.File.Exists(fName) = True Then
                IO.File.Delete(fName)
            End If

            fs = New FileStream(fName, FileMode.Create)
            ' All report text goes through this StreamWriter. Each CSV line is built from several
            ' Write calls and ended with an explicit CrLf, so a row only ends where a CrLf is
            ' written.
            Dim sw As StreamWriter = New StreamWriter(fs)
            Dim bw As BinaryWriter = New BinaryWriter(fs)
            Dim xx(0 To 1) As String
            Dim zz(0 To 1) As Single

            ' Unit slots 6 and 7 give the temperature and humidity labels. xx(0) ends up in
            ' temperatureUnit and xx(1) in humidityUnit further down.
            SaverX_Module1.U.UnitMode_Decode(6, 0, UnskewedConstant, xx(0))
            SaverX_Module1.U.UnitMode_Decode(7, 0, UnskewedConstant, xx(1))
            ' FeetOrMeters is set True when declared, so the labels from U.Units always replace
            ' whatever UnitMode_Decode wrote into xx.
            If FeetOrMeters Then
                xx(0) = SaverX_Module1.U.Units(6).Label     ' degF, degC, K
                xx(1) = SaverX_Module1.U.Units(7).Label     ' %RH
            End If

            ' The title line is written before anything is read from DS, so a failure further down
            ' still leaves a file that holds at least this line.
            sw.Write("SolmeTor Health Monitor CSV File" & ControlChars.CrLf)

            ReDim SHM_Record(0 To 3)
            EventFilter = EventMaster_Filter
            ReDim EvMaster(0 To 2)
            ' Only the first master row matching the filter is used. If the filter matches no
            ' master row, dv1(0) throws and the Catch reports the error.
            dv1 = New DataView(DS.Tables("EventsMaster"))
            dv1.RowFilter = EventMaster_Filter
            TempIsATD = False
            EventMaster = dv1(0)("OriginalFilename")
            ' The check ignores case because of ToUpper. For an ATD source, the summary view and
            ' the event counts below are limited to signal events (TriggerMethodID 0).
            If EventMaster.ToUpper.EndsWith("ATD") Then
                TempIsATD = True
            End If
            dvgen = New DataView(DS.Tables("Events"))
            If TempIsATD Then
                dvgen.RowFilter = EventFilter & " AND TriggerMethodID=0"
            Else
                dvgen.RowFilter = EventFilter
            End If

            ReDim EventPacket(0 To 0)
            ' The master ID selects the setup packet that is decoded next. ReDim on EventPacket
            ' has no lasting effect, because the read replaces the array.
            Dim EventMasterID As Integer = dv1(0)("EventMasterID")
            EventPacket = db.ReadEventMasterSetup(EventMasterID)
            gencom = New SaverXHardware.SaverXCom
            ' Three sets of defaults are built and handed to the decode call along with gencom.
            ' From this point on gencom.SetupChans, gencom.SetupGen, the SHM_Gen_CHDetails table
            ' of dsHealthDefaults and healthdefaults are all read as the session's settings, so
            ' they must be filled in by the time this call returns.
            DSdefaults = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels()
            dsHealthDefaults = SaverX_SimpleHealth.Gen_DefaultSafetyLevels()
            healthdefaults = SaverX_SimpleHealth.Gen_DefaultSafetyLevels_TRHPressure
            AttachmentDecode_DirectRead_JustSetup(EventPacket, gencom, DSdefaults, dsHealthDefaults, healthdefaults)

            Dim dvChanDetails As New DataView(dsHealthDefaults.Tables("SHM_Gen_CHDetails"))
            ' If the decoded data has no channel-detail rows, a fresh default set is loaded after
            ' a warning box. Without it, the Orientation lookups below would fail on an empty
            ' view.
            If dvChanDetails.Count = 0 Then
                MsgBox("Simple Health Channel Details not found - using defaults.")

                dsHealthDefaults = SaverX_SimpleHealth.Gen_DefaultSafetyLevels
                dvChanDetails = New DataView(dsHealthDefaults.Tables("SHM_Gen_CHDetails"))
            End If

            ' The sort on CH matters for two things: Find(i) in the threshold loop searches the
            ' sort key, and dvChanDetails(i - 1) in the report rows is taken to be channel i only
            ' because the rows are in CH order.
            dvChanDetails.Sort = "CH"
            ' Index 0 stays Nothing. Indexes 1 to 9 hold the Orientation of the first nine rows in
            ' CH order, so a table with fewer than nine rows throws here.
            ChanDetails = New String(0 To 9) {}
            ChanDetails(1) = dvChanDetails(0)("Orientation")
            ChanDetails(2) = dvChanDetails(1)("Orientation")
            ChanDetails(3) = dvChanDetails(2)("Orientation")
            ChanDetails(4) = dvChanDetails(3)("Orientation")
            ChanDetails(5) = dvChanDetails(4)("Orientation")
            ChanDetails(6) = dvChanDetails(5)("Orientation")
            ChanDetails(7) = dvChanDetails(6)("Orientation")
            ChanDetails(8) = dvChanDetails(7)("Orientation")
            ChanDetails(9) = dvChanDetails(8)("Orientation")

            ' Data source
            sw.Write("Data Source" & ControlChars.CrLf)
            sw.Write("Project ID," & dv1(0)("ProjectID") & ControlChars.CrLf)
            sw.Write("Loading Type," & dv1(0)("LoadingType") & ControlChars.CrLf)
            sw.Write("Cargo Description," & dv1(0)("CargoDescription") & ControlChars.CrLf)
            ' Ship To and Ship From are wrapped in double quotes, and any quote inside the value
            ' is doubled, so commas or quotes in an address stay inside one CSV field. Appending
            ' "" turns the value into a String before Replace runs.
            sw.Write("Ship To,""" & Replace(dv1(0)("ShipTo") & "", """", """""") & """" & ControlChars.CrLf)
            sw.Write("Ship From,""" & Replace(dv1(0)("ShipFrom") & "", """", """""") & """" & ControlChars.CrLf)
            sw.Write("Ship Via," & dv1(0)("ShipVia") & ControlChars.CrLf)
            sw.Write("Source File," & dv1(0)("OriginalFilename") & ControlChars.CrLf)
            sw.Write("" & ControlChars.CrLf)

            ' If the filter found no events, the whole acceleration summary is left out and the
            ' file goes straight on to the temperature section.
            If dvgen.Count <> 0 Then
                ' Both counts always use the full filter plus a trigger method, even for ATD
                ' sources. The ATD branch then sets nTimerEvents to 0 and limits nEvents to signal
                ' events.
                dvgen.RowFilter = EventFilter & " AND TriggerMethodID=0"
                nSignalEvents = dvgen.Count
                dvgen.RowFilter = EventFilter & " AND TriggerMethodID=1"
                nTimerEvents = dvgen.Count
                If TempIsATD Then
                    dvgen.RowFilter = EventFilter & " AND TriggerMethodID=0"  ' only show signal mode events
                    nEvents = dvgen.Count
                    nTimerEvents = 0
                Else
                    ' The filter is set back to the plain EventFilter here so that the For Each
                    ' below walks over every selected event when the source is not ATD.
                    dvgen.RowFilter = EventFilter
                    nEvents = dvgen.Count
                End If

                ' The header row has one column per channel 1 to 9. Columns 1 to 3 get X, Y and Z
                ' prefixes, and each heading ends with that channel's orientation text.
                sw.Write("Simple Health Monitor")
                sw.Write(",X_CH1_" & ChanDetails(1) & _
                        ",Y_CH2_" & ChanDetails(2) & _
                        ",Z_CH3_" & ChanDetails(3))

                sw.Write(",CH4_" & ChanDetails(4) & _
                         ",CH5_" & ChanDetails(5) & _
                         ",CH6_" & ChanDetails(6))

                sw.Write(",CH7_" & ChanDetails(7) & _
                         ",CH8_" & ChanDetails(8) & _
                         ",CH9_" & ChanDetails(9))

                sw.Write(ControlChars.CrLf)

                ' This scratch table holds one row per event, with Accel, Max and Min for channels
                ' 1 to 9 plus the max of channel 0. Sorting and filtering it gives both the peaks
                ' and the per-level counts.
                dt = New DataTable()
                dt.Namespace = "TmpSummary"
                dt.Columns.Add(New DataColumn("EventID", GetType(Integer)))
                dt.Columns.Add(New DataColumn("EventTrig", GetType(String)))
                For i = 1 To 9
                    dt.Columns.Add(New DataColumn("CHAcc" & i, GetType(Single)))
                    dt.Columns.Add(New DataColumn("CHMax" & i, GetType(Single)))
                    dt.Columns.Add(New DataColumn("CHMin" & i, GetType(Single)))
                Next
                dt.Columns.Add(New DataColumn("CHMax0", GetType(Single)))
                ' The arrays are indexed directly by channel number 0 to 9. The same pos and neg
                ' arrays are reused later for the overall peaks.
                Dim accel() As Single = New Single(0 To 9) {}
                Dim pos() As Single = New Single(0 To 9) {}
                Dim neg() As Single = New Single(0 To 9) {}
                Dim trigp() As String = New String(0 To 9) {}
                Dim trign() As String = New String(0 To 9) {}
                For Each rw In dvgen
                    ' Detail rows are reached through the parent Events row, so the view row is
                    ' first matched to its table row by primary key.
                    myRowEvent = DS.Tables("Events").Rows.Find(rw("EventID"))
                    myRowsDetail = myRowEvent.GetChildRows("EventsDetail")
                    Chan1 = 0
                    ' The values are reset for every event, so a channel with no detail row for
                    ' this event is stored as 0 and not as the previous event's value.
                    For i = 0 To 9
                        accel(i) = 0
                        pos(i) = 0
                        neg(i) = 0
                    Next
                    For Each myRowDetail In myRowsDetail
                        Chan1 = myRowDetail("Channel")
                        ' Channels 0 to 9 fall through to the assignments below. Any other channel
                        ' number hits Continue For, which skips to the next detail row of the
                        ' inner loop, so it can never index past the arrays.
                        Select Case Chan1
                            Case 0
                            Case 1
                            Case 2
                            Case 3
                            Case 4
                            Case 5
                            Case 6
                            Case 7
                            Case 8
                            Case 9
                            Case Else
                                Continue For
                        End Select
                        pos(Chan1) = myRowDetail("chMax")
                        neg(Chan1) = myRowDetail("chMin")
                        accel(Chan1) = myRowDetail("Accel")
                    Next
                    ' The trigger label is "Signal " for method 0 and "Timer " for any other
                    ' value, followed by TriggerNumber (for example "Signal 12"). This label is
                    ' what the Ndx rows print.
                    TriggerMethodID = rw("TriggerMethodID")
                    If TriggerMethodID = 0 Then
                        TriggerString = "Signal "
                    Else
                        TriggerString = "Timer "
                    End If
                    TriggerString = TriggerString & rw("TriggerNumber")
                    ' Values are passed by position and must follow the column order set up above:
                    ' EventID, EventTrig, then Acc, Max and Min for each channel 1 to 9, and last
                    ' the max of channel 0.
                    dt.Rows.Add(rw("EventID"), TriggerString, accel(1), pos(1), neg(1), accel(2), pos(2), neg(2), accel(3), pos(3), neg(3), accel(4), pos(4), neg(4), accel(5), pos(5), neg(5), accel(6), pos(6), neg(6), accel(7), pos(7), neg(7), accel(8), pos(8), neg(8), accel(9), pos(9), neg(9), pos(0))
                Next rw

                Dim dv2 As New DataView(dt)
                ' After a descending sort, row 0 holds the largest value. For example, if CHMax1
                ' is 2.1, 3.4 and 1.0 over three events, pos(1) becomes 3.4 and trigp(1) becomes
                ' that event's trigger label.
                dv2.Sort = "CHMax0 Desc"
                pos(0) = dv2(0)("CHMax0")
                trigp(0) = dv2(0)("EventTrig")

                For i = 1 To 9
                    dv2.Sort = "CHMax" & i & " Desc"
                    pos(i) = dv2(0)("CHMax" & i)
                    trigp(i) = dv2(0)("EventTrig")
                    ' The minimum uses an ascending sort, so neg(i) is the most negative CHMin and
                    ' trign(i) names the event it came from.
                    dv2.Sort = "CHMin" & i & " Asc"
                    neg(i) = dv2(0)("CHMin" & i)
                    trign(i) = dv2(0)("EventTrig")
                Next

                ' The first index is the level, the second is the channel (index 0 unused) and the
                ' third is the side, where 0 counts CHMax and 1 counts CHMin.
                ReDim ndxPos(0 To 2, 0 To 9, 0 To 1)     ' acceptable, warn, alarm; high, low

                Dim PosVal, NegVal As String
                PosVal = ""
                NegVal = ""

                Dim label As String = ""
                Dim valNeg As String = ""
                Dim val As String = ""
                For i = 1 To 9
                    ' Find searches on the CH sort key, so r is the position of channel i's
                    ' threshold row. The result is used without a check, so a channel missing from
                    ' the table fails here.
                    r = dvChanDetails.Find(i)
                    ev = dvChanDetails(r)

                    ' Thresholds are turned into text with the invariant culture so the filter
                    ' expression always has a '.' decimal point, whatever the user's regional
                    ' settings. The three positive filters do not overlap: with Warn_Pos 2 and
                    ' Alarm_Pos 5, CHMax values 1.5, 3 and 6 give one acceptable, one warning and
                    ' one alarm event.
                    dv2.RowFilter = "(CHMax" & i & " > " & Convert.ToString(ev("Alarm_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                    ndxPos(2, i, 0) = dv2.Count

                    dv2.RowFilter = "(CHMax" & i & " > " & Convert.ToString(ev("Warn_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ") and (CHMax" & i & " <= " & Convert.ToString(ev("Alarm_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                    ndxPos(1, i, 0) = dv2.Count

                    dv2.RowFilter = "(CHMax" & i & " <= " & Convert.ToString(ev("Warn_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                    ndxPos(0, i, 0) = dv2.Count

                    ' The negative side mirrors the positive one on CHMin. A value of Warn_Neg or
                    ' above is acceptable, a value from Alarm_Neg up to just below Warn_Neg is a
                    ' warning, and a value below Alarm_Neg is an alarm.
                    dv2.RowFilter = "(CHMin" & i & " >= " & Convert.ToString(ev("Warn_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                    ndxPos(0, i, 1) = dv2.Count

                    dv2.RowFilter = "(CHMin" & i & " < " & Convert.ToString(ev("Warn_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ") and (CHMin" & i & " >= " & Convert.ToString(ev("Alarm_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                    ndxPos(1, i, 1) = dv2.Count

                    dv2.RowFilter = "(CHMin" & i & " < " & Convert.ToString(ev("Alarm_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                    ndxPos(2, i, 1) = dv2.Count

                Next i

                ' Each per-channel row prints "---" for a channel that is in neither the
                ' signal-mode nor the timer-mode dynamic group. Peaks are multiplied by the
                ' Units(0) constant and given that unit's label.
                sw.Write("Peak Accel (+)")
                For i = 1 To 9
                    val = ",---"
                    ' SetupChans is zero-based while the report channels start at 1, so channel i
                    ' reads entry i - 1.
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        PosVal = Format(pos(i) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                        val = "," & PosVal
                    End If
                    sw.Write(val)
                Next

                sw.Write(ControlChars.CrLf)

                ' The Ndx rows print the trigger label of the event that produced each channel's
                ' peak, taken from trigp and trign as filled during the sort pass.
                sw.Write("Ndx (+)")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        label = trigp(i)
                        val = "," & label
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)

                sw.Write("Peak Accel (-)")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        NegVal = Format(neg(i) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                        val = "," & NegVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)

                sw.Write("Ndx (-)")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        valNeg = trign(i)
                        val = "," & valNeg
                    End If
                    sw.Write(val)
                Next

                sw.Write(ControlChars.CrLf)

                ' The three counts come from the filters above. For an ATD source the timer count
                ' printed here is 0.
                sw.Write("Number of Events")
                sw.Write("," & nEvents & " Events (Signal:" & nSignalEvents & _
                            "  Timer:" & nTimerEvents & ") selected for Summary in this Recording Session")

                sw.Write(ControlChars.CrLf)

                sw.Write(",Positive (+)")
                sw.Write(ControlChars.CrLf)

                label = "Exceeded "

                ' Each threshold level takes two rows: first the threshold value scaled to the
                ' display unit, then a row that starts with a space and gives how many events fell
                ' in that level, from ndxPos.
                sw.Write("Alarm (+)")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        ' dvChanDetails(i - 1) here, unlike Find(i) above, depends on the CH sort
                        ' putting channel i at position i - 1.
                        NegVal = Format(dvChanDetails(i - 1)("Alarm_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                        val = "," & label & NegVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)
                sw.Write(" ")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        PosVal = Format(ndxPos(2, i, 0), "f0")
                        val = "," & PosVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)

                label = "Exceeded "
                sw.Write("Warning (+)")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        NegVal = Format(dvChanDetails(i - 1)("Warn_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                        val = "," & label & NegVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)
                sw.Write(" ")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        PosVal = Format(ndxPos(1, i, 0), "f0")
                        val = "," & PosVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)

                ' The "Under" acceptable row shows Warn_Pos because the acceptable count covers
                ' CHMax at or below the warning threshold.
                label = "Under "
                sw.Write("Acceptable (+)")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        NegVal = Format(dvChanDetails(i - 1)("Warn_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                        val = "," & label & NegVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)
                sw.Write(" ")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        PosVal = Format(ndxPos(0, i, 0), "f0")
                        val = "," & PosVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)

                ' This " ,Zero" line splits the positive levels printed above from the negative
                ' levels printed below, which run outward from acceptable to alarm.
                sw.Write(" ,Zero" & ControlChars.CrLf)
                label = "Under "
                sw.Write("Acceptable (-)")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        NegVal = Format(dvChanDetails(i - 1)("Warn_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                        val = "," & label & NegVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)
                sw.Write(" ")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        PosVal = Format(ndxPos(0, i, 1), "f0")
                        val = "," & PosVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)

                label = "Exceeded "
                sw.Write("Warning (-)")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        NegVal = Format(dvChanDetails(i - 1)("Warn_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                        val = "," & label & NegVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)
                sw.Write(" ")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        PosVal = Format(ndxPos(1, i, 1), "f0")
                        val = "," & PosVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)

                label = "Exceeded "
                sw.Write("Alarm (-)")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        NegVal = Format(dvChanDetails(i - 1)("Alarm_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                        val = "," & label & NegVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)
                sw.Write(" ")
                For i = 1 To 9
                    val = ",---"
                    If gencom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or gencom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                        PosVal = Format(ndxPos(2, i, 1), "f0")
                        val = "," & PosVal
                    End If
                    sw.Write(val)
                Next
                sw.Write(ControlChars.CrLf)

                sw.Write(",Negative (-)")
                sw.Write(ControlChars.CrLf)
                sw.Write(ControlChars.CrLf)
            End If

            temperatureUnit = xx(0)
            ' The user's temperature unit mode is kept here so it can be restored after the switch
            ' to mode 0 below and again at the end of the temperature section.
            temperatureUnitMode = SaverX_Module1.U.Units(6).UnitMode
            ' ===================================================================================
            '           TEMPERATURE
            ' ===================================================================================

            ' if the alarm temperature (core temp) is being used for alarming, then convert to
            ' whatever the units selected by the user.  TemperatureHigh and TemperatureLow
            ' are always stored in degF.
            If healthdefaults.AlarmTemperature <> 2 Then
                ' Only an AlarmTemperature value of 2 skips this conversion. The later checks test
                ' for non-zero, so the conversion and the alarm rows are decided separately.
                SaverX_Module1.U.SetUnit(6, 0)     ' UM_F  =  To get degF back
                healthdefaults.TemperatureHigh = SaverX_Module1.U.TempConv_In(healthdefaults.TemperatureHigh)
                healthdefaults.TemperatureLow = SaverX_Module1.U.TempConv_In(healthdefaults.TemperatureLow)
                SaverX_Module1.U.SetUnit(6, temperatureUnitMode)   ' Must set back to selected unit mode before calls to TempConv_Out()
            End If

            ' Each timeT slot counts timer samples in one band, and a count times timeRate gives
            ' seconds. There are 14 slots because 5-degree mode uses bands 0 to 13, while
            ' 10-degree mode uses only 0 to 12.
            Dim timeT(13) As Integer
            Dim timeRate As Integer                        ' seconds between each measurement
            Dim nRecords As Integer
            Dim S As String

            ' Timer events are sorted newest first so the change-rate calculation starts from the
            ' most recent samples.
            timeRate = gencom.SetupGen.TimerModeWakeupInterval
            dvgen = New DataView(DS.Tables("Events"))
            dvgen.RowFilter = EventFilter & " AND TriggerMethodID = 1"
            dvgen.Sort = "EventTime DESC"                       ' start at most recent

            ' NOTE
            ' If temperature-time moves slower than timeRate then may have to prorate
            ' some array locations.   2 rows might be 2 hours apart, not 1 hour apart

            If dvgen.Count > 0 Then

                ' Example: a 600 s wakeup interval gives CInt(3600 / 600) = 6 records per hour,
                ' cut down to the number of timer events if there are fewer. An interval of 0
                ' makes the division infinite, CInt overflows and the Catch reports it.
                nRecords = CInt(3600 / timeRate)      ' number of records in 1 hr
                nRecords = Min(nRecords, dvgen.Count)

                ' ChangeRateT gets the record count and the sorted view. Its result is then
                ' converted with the increment conversion, which is the one used for differences,
                ' not absolute temperatures. MaxTempRate stays 0 if there are no timer events.
                MaxTempRate = ChangeRateT(nRecords, dvgen)      ' (degF/hr) measured in delta degF and hours
                MaxTempRate = SaverX_Module1.U.TempIncreamentConv_Out(MaxTempRate)

            End If

            ' A new view sorted by Temperature descending puts the highest reading at row 0 and
            ' the lowest at the last row.
            dvgen = New DataView(DS.Tables("Events"))
            dvgen.RowFilter = EventFilter & " AND TriggerMethodID = 1"
            dvgen.Sort = "Temperature DESC"
            Dim Tmax As Single
            Dim Tmin As Single
            Dim tstring1 As String
            Dim tstring2 As String
            tstring1 = "---"
            tstring2 = "---"
            If dvgen.Count > 0 Then
                Tmax = dvgen(0)("Temperature")
                Tmin = dvgen(dvgen.Count - 1)("Temperature")

                ' Total time assumes one sample every timeRate seconds. For example, 144 timer
                ' events at 600 s give CTime = 86400. With no timer events, CTime stays 0.
                CTime = dvgen.Count * timeRate      ' in seconds

                tstring1 = Format(SaverX_Module1.U.TempConv_Out(Tmax), FormatTemp)
                tstring2 = Format(SaverX_Module1.U.TempConv_Out(Tmin), FormatTemp)

            End If

            Dim SS As String
            ' The base filter is saved so each band filter adds its range to the timer-event
            ' filter and not to the previous band's range.
            SS = dvgen.RowFilter

            ' Mode 1 uses 5-degree bands from 40 down to -20, and band edges pass through
            ' TempConv_In before being compared with the Temperature column. Each band is [lower,
            ' upper), so a reading exactly on an edge counts in the higher band.
            If temperatureUnitMode = 1 Then
                dvgen.RowFilter = SS & " AND Temperature >= " & SaverX_Module1.U.TempConv_In(40)
                timeT(0) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(35) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(40) & ")"
                timeT(1) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(30) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(35) & ")"
                timeT(2) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(25) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(30) & ")"
                timeT(3) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(20) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(25) & ")"
                timeT(4) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(15) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(20) & ")"
                timeT(5) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(10) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(15) & ")"
                timeT(6) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(5) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(10) & ")"
                timeT(7) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(0) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(5) & ")"
                timeT(8) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(-5) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(0) & ")"
                timeT(9) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(-10) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(-5) & ")"
                timeT(10) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(-15) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(-10) & ")"
                timeT(11) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(-20) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(-15) & ")"
                timeT(12) = dvgen.Count

                dvgen.RowFilter = SS & " AND Temperature < " & SaverX_Module1.U.TempConv_In(-20)
                timeT(13) = dvgen.Count

            Else

                ' Any mode other than 1 uses 10-degree bands from 110 down to 0, giving 13 bands,
                ' and timeT(13) stays 0.
                dvgen.RowFilter = SS & " AND Temperature >= " & SaverX_Module1.U.TempConv_In(110)
                timeT(0) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(100) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(110) & ")"
                timeT(1) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(90) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(100) & ")"
                timeT(2) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(80) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(90) & ")"
                timeT(3) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(70) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(80) & ")"
                timeT(4) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(60) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(70) & ")"
                timeT(5) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(50) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(60) & ")"
                timeT(6) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(40) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(50) & ")"
                timeT(7) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(30) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(40) & ")"
                timeT(8) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(20) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(30) & ")"
                timeT(9) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(10) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(20) & ")"
                timeT(10) = dvgen.Count

                dvgen.RowFilter = SS & " AND (Temperature >= " & SaverX_Module1.U.TempConv_In(0) & " AND Temperature < " & SaverX_Module1.U.TempConv_In(10) & ")"
                timeT(11) = dvgen.Count

                dvgen.RowFilter = SS & " AND Temperature < " & SaverX_Module1.U.TempConv_In(0)
                timeT(12) = dvgen.Count

            End If

            sw.Write("Temperature Report")
            sw.Write(ControlChars.CrLf)
            sw.Write("High Temperature (" & temperatureUnit & ")")
            sw.Write("," & tstring1)

            sw.Write(ControlChars.CrLf)
            sw.Write("Low Temperature (" & temperatureUnit & ")")
            sw.Write("," & tstring2)

            sw.Write(ControlChars.CrLf)

            ' The rate row appears only when TimerMemoryProtection is 1 or 2. A third column "red"
            ' marks a measured rate above the configured maximum, with both values in the same
            ' increment unit.
            If gencom.SetupGen.TimerMemoryProtection = 1 Or gencom.SetupGen.TimerMemoryProtection = 2 Then
                sw.Write("Maximum Temperature Change Rate (" & temperatureUnit & "/hour)")
                sw.Write("," & Format(MaxTempRate, FormatTemp))
                If MaxTempRate > SaverX_Module1.U.TempIncreamentConv_Out(healthdefaults.MaxTemperatureRate) Then
                    sw.Write(",red")
                Else
                    sw.Write(",")
                End If
                sw.Write(ControlChars.CrLf)
            End If

            sw.Write("Total Time Recorded (Seconds)")
            sw.Write("," & CTime.ToString)
            sw.Write(ControlChars.CrLf)

            ' The parameters row shows the configured change rate (only when the rate row is
            ' printed), the high and low temperature limits in the display unit, and each limit's
            ' duration as formatted by FormatDuration.
            If healthdefaults.AlarmTemperature <> 0 Then   ' at least warning is used.
                sw.Write("Alarm Temperature Parameters")
                If gencom.SetupGen.TimerMemoryProtection = 1 Or gencom.SetupGen.TimerMemoryProtection = 2 Then
                    sw.Write(",Change Rate: " & SaverX_Module1.U.TempIncreamentConv_Out(healthdefaults.MaxTemperatureRate).ToString("##.##") & " " & temperatureUnit & "/hour")
                End If
                sw.Write(",Range: >= " & SaverX_Module1.U.TempConv_Out(healthdefaults.TemperatureHigh).ToString & temperatureUnit & " " & FormatDuration(healthdefaults.TDurationHigh))
                sw.Write(",Range:   < " & SaverX_Module1.U.TempConv_Out(healthdefaults.TemperatureLow).ToString & temperatureUnit & " " & FormatDuration(healthdefaults.TDurationLow))

                sw.Write(ControlChars.CrLf)
            End If
            sw.Write("Temperature Range, Observed Time at Temperature (Seconds)")
            sw.Write(ControlChars.CrLf)

            ReDim TemperatureColor(0 To 13)
            ' LastBand is the last band index for the current mode: 12 for 10-degree bands and 13
            ' for 5-degree bands. The coloring and summing loops stop there.
            LastBand = 12
            If temperatureUnitMode = 1 Then
                LastBand = 13
            End If
            For j = 0 To LastBand
                TemperatureColor(j) = " "
            Next
            ' Bands from 0 to td1 are the high side, bands from td2p to LastBand the low side, and
            ' the bands between them are green. A side's non-empty bands turn red only when the
            ' seconds summed over that whole side reach the configured duration times 60.
            If healthdefaults.AlarmTemperature <> 0 Then
                Dim td1 As Integer
                Dim td2p As Integer
                Select Case temperatureUnitMode
                    Case 1  ' 5 degree steps
                        ' Assigning the division result to an Integer rounds it to the nearest
                        ' whole number, so the limit snaps to the nearest band edge. For example,
                        ' 77 / 5 = 15.4 gives 75, and 78 / 5 = 15.6 gives 80.
                        Dim TH1 As Integer = SaverX_Module1.U.TempConv_Out(healthdefaults.TemperatureHigh) / 5
                        Dim TL1 As Integer = SaverX_Module1.U.TempConv_Out(healthdefaults.TemperatureLow) / 5

                        TH1 = TH1 * 5
                        TL1 = TL1 * 5
                        ' td1 is the band index taken as the last high-side band, and td2p is one
                        ' past the low limit's band, which makes it the first low-side band.
                        td1 = Get_ndx_C(TH1)
                        td2p = Get_ndx_C(TL1) + 1

                        ' The snapped limits are written back into healthdefaults in the stored
                        ' scale, replacing the values read from the setup.
                        healthdefaults.TemperatureHigh = SaverX_Module1.U.TempConv_In(TH1)
                        healthdefaults.TemperatureLow = SaverX_Module1.U.TempConv_In(TL1)

                    Case Else ' 10 degree steps
                        Dim TH1 As Integer = SaverX_Module1.U.TempConv_Out(healthdefaults.TemperatureHigh) / 10
                        Dim TL1 As Integer = SaverX_Module1.U.TempConv_Out(healthdefaults.TemperatureLow) / 10

                        TH1 = TH1 * 10
                        TL1 = TL1 * 10
                        td1 = Get_ndx(TH1)
                        td2p = Get_ndx(TL1) + 1

                        healthdefaults.TemperatureHigh = SaverX_Module1.U.TempConv_In(TH1)
                        healthdefaults.TemperatureLow = SaverX_Module1.U.TempConv_In(TL1)

                End Select

                ' The high-side and low-side totals each start at 0 and are summed only once per
                ' call. Example: with timeRate 600, timeT(0) = 2, timeT(1) = 4 and td1 = 1, the
                ' high side totals 3600 s.
                For j = 0 To td1
                    TSinceLastEvent += timeT(j) * timeRate    ' timeT is in samples.  TSinceLastEvent is number of seconds so far.
                Next j
                For j = td2p To LastBand
                    CountChange += timeT(j) * timeRate    ' timeT is in samples.  CountChange is number of seconds so far.
                Next j

                For j = 0 To td1
                    ' Continuing that example, a TDurationHigh of 30 gives 1800 s, so both
                    ' non-empty high bands turn red. An empty band stays blank even when the side
                    ' total is over the limit.
                    If timeT(j) > 0 AndAlso TSinceLastEvent >= healthdefaults.TDurationHigh * 60 Then
                        TemperatureColor(j) = ("red")
                    End If
                Next j
                ' If td2p is not greater than td1 + 1, this loop does not run and no band is
                ' marked green.
                For j = td1 + 1 To td2p - 1
                    TemperatureColor(j) = ("green")
                Next j
                For j = td2p To LastBand
                    If timeT(j) > 0 AndAlso CountChange >= healthdefaults.TDurationLow * 60 Then
                        TemperatureColor(j) = ("red")
                    End If
                Next j

            End If

            ' Each band row gives a range label, the seconds spent in that band and the color
            ' cell. The label text is hard-coded and must be kept in step with the band edges used
            ' in the filters above.
            ndx1 = timeT(0) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">= 40 " & temperatureUnit
                Case Else
                    S = ">= 110 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(0)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(1) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">= 35 " & temperatureUnit & " AND < 40 " & temperatureUnit
                Case Else
                    S = ">= 100 " & temperatureUnit & " AND < 110 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(1)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(2) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">= 30 " & temperatureUnit & " AND < 35 " & temperatureUnit
                Case Else
                    S = ">= 90 " & temperatureUnit & " AND < 100 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(2)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(3) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">= 25 " & temperatureUnit & " AND < 30 " & temperatureUnit
                Case Else
                    S = ">= 80 " & temperatureUnit & " AND < 90 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(3)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(4) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">= 20 " & temperatureUnit & " AND < 25 " & temperatureUnit
                Case Else
                    S = ">= 70 " & temperatureUnit & " AND < 80 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(4)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(5) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">= 15 " & temperatureUnit & " AND < 20 " & temperatureUnit
                Case Else
                    S = ">= 60 " & temperatureUnit & " AND < 70 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(5)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(6) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">= 10 " & temperatureUnit & " AND < 15 " & temperatureUnit
                Case Else
                    S = ">= 50 " & temperatureUnit & " AND < 60 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(6)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(7) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">=  5 " & temperatureUnit & " AND < 10 " & temperatureUnit
                Case Else
                    S = ">= 40 " & temperatureUnit & " AND < 50 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(7)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(8) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">=  0 " & temperatureUnit & " AND <   5 " & temperatureUnit
                Case Else
                    S = ">= 30 " & temperatureUnit & " AND < 40 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(8)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(9) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">=  -5 " & temperatureUnit & " AND <   0 " & temperatureUnit
                Case Else
                    S = ">= 20 " & temperatureUnit & " AND < 30 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(9)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(10) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">= -10 " & temperatureUnit & " AND <  -5 " & temperatureUnit
                Case Else
                    S = ">= 10 " & temperatureUnit & " AND < 20 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(10)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(11) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">= -15 " & temperatureUnit & " AND < -10 " & temperatureUnit
                Case Else
                    S = ">=  0 " & temperatureUnit & " AND < 10 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(11)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(12) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = ">= -20 " & temperatureUnit & " AND < -15 " & temperatureUnit
                Case Else
                    S = "<  0 " & temperatureUnit
            End Select
            S = S & "," & ndx1.ToString & "," & TemperatureColor(12)
            sw.Write(S)
            sw.Write(ControlChars.CrLf)

            ' The fourteenth band (below -20) exists only in 5-degree mode, so its row is written
            ' only for unit mode 1.
            ndx1 = timeT(13) * timeRate
            Select Case temperatureUnitMode
                Case 1
                    S = "< -20 " & temperatureUnit
                    S = S & "," & ndx1.ToString & "," & TemperatureColor(13)
                    sw.Write(S)
                    sw.Write(ControlChars.CrLf)
            End Select
            sw.Write(ControlChars.CrLf)
            ' The temperature unit mode is restored once more so that later users of U see the
            ' user's selection.
            SaverX_Module1.U.SetUnit(6, temperatureUnitMode)

            ' ===================================================================================
            '           HUMIDITY
            ' ===================================================================================

            dvgen = New DataView(DS.Tables("Events"))     ' all events, signal and timer
            ' Only TriggerMethodID 1 rows are kept, the same timer events the temperature section
            ' used, so CTime here matches the temperature total when there are readings.
            dvgen.RowFilter = EventFilter & " AND TriggerMethodID = 1"
            dvgen.Sort = "RH DESC"
            Dim RHmax As Single
            Dim RHmin As Single
            tstring1 = "---"
            tstring2 = "---"
            ' RH values are shown as stored with two decimals, with no unit conversion, unlike
            ' temperature and pressure.
            If dvgen.Count > 0 Then
                RHmax = dvgen(0)("RH")
                RHmin = dvgen(dvgen.Count - 1)("RH")
                CTime = dvgen.Count * timeRate
                tstring1 = Format(RHmax, FormatTemp)
                tstring2 = Format(RHmin, FormatTemp)

            End If

            SS = dvgen.RowFilter
            ' Humidity uses ten fixed 10% bands in slots 0 to 9. Each band includes its lower
            ' edge, so a reading of exactly 90 goes in slot 0.
            dvgen.RowFilter = SS & " AND RH >= 90"
            timeT(0) = dvgen.Count
            dvgen.RowFilter = SS & " AND (RH >= 80 AND RH < 90)"
            timeT(1) = dvgen.Count
            dvgen.RowFilter = SS & " AND (RH >= 70 AND RH < 80)"
            timeT(2) = dvgen.Count
            dvgen.RowFilter = SS & " AND (RH >= 60 AND RH < 70)"
            timeT(3) = dvgen.Count
            dvgen.RowFilter = SS & " AND (RH >= 50 AND RH < 60)"
            timeT(4) = dvgen.Count
            dvgen.RowFilter = SS & " AND (RH >= 40 AND RH < 50)"
            timeT(5) = dvgen.Count
            dvgen.RowFilter = SS & " AND (RH >= 30 AND RH < 40)"
            timeT(6) = dvgen.Count
            dvgen.RowFilter = SS & " AND (RH >= 20 AND RH < 30)"
            timeT(7) = dvgen.Count
            dvgen.RowFilter = SS & " AND (RH >= 10 AND RH < 20)"
            timeT(8) = dvgen.Count
            dvgen.RowFilter = SS & " AND RH < 10"
            timeT(9) = dvgen.Count

            humidityUnit = xx(1)

            sw.Write("Humidity Report")
            sw.Write(ControlChars.CrLf)
            sw.Write("High Humidity (" & humidityUnit & ")")
            sw.Write("," & tstring1)
            sw.Write(ControlChars.CrLf)
            sw.Write("Low Humidity (" & humidityUnit & ")")
            sw.Write("," & tstring2)
            sw.Write(ControlChars.CrLf)
            sw.Write("Total Time Recorded")
            sw.Write("," & CTime.ToString)
            sw.Write(ControlChars.CrLf)

            ' The color array is reused for humidity and cleared up to LastBand, which is at least
            ' 12, so slots 0 to 9 always start blank.
            For j = 0 To LastBand
                TemperatureColor(j) = " "
            Next
            If healthdefaults.AlarmHumidity <> 0 Then   ' at least warning is used.
                sw.Write("Alarm Humidity Parameters")
                ' The doubled commas leave an empty CSV cell in front of each range, so the
                ' humidity ranges sit one column further right than the temperature ones.
                sw.Write(",,Range: >= " & healthdefaults.HumidityHigh.ToString & U.Units(7).Label & "     " & FormatDuration(healthdefaults.RHDurationHigh))
                sw.Write(",,Range:  < " & healthdefaults.HumidityLow.ToString & U.Units(7).Label & "     " & FormatDuration(healthdefaults.RHDurationLow))
                sw.Write(ControlChars.CrLf)
            End If
            sw.Write("Humidity Range,Observed Time at Humidity (Seconds)")
            sw.Write(ControlChars.CrLf)

            If healthdefaults.AlarmHumidity <> 0 Then   ' at least warning is used.
                ' The humidity limits are offset by 20 before being passed to Get_ndx, and the
                ' results are used as humidity band indexes 0 to 9. The side sums and the red and
                ' green rules below follow the temperature logic, with RHDurationHigh and
                ' RHDurationLow in place of the temperature durations.
                Dim td1 As Integer = Get_ndx(healthdefaults.HumidityHigh + 20)
                Dim td2p As Integer = Get_ndx(healthdefaults.HumidityLow + 20) + 1

                Dim tempHigh As Single
                Dim tempLow As Single

                For j = 0 To td1
                    tempHigh += timeT(j) * timeRate    ' timeT is in samples.  tempHigh is number of seconds so far.
                Next j
                ' The low side of humidity always ends at slot 9, the last humidity band, whatever
                ' LastBand is for temperature.
                For j = td2p To 9
                    tempLow += timeT(j) * timeRate    ' timeT is in samples.  tempLow is number of seconds so far.
                Next j

                For j = 0 To td1
                    If timeT(j) > 0 AndAlso tempHigh >= healthdefaults.RHDurationHigh * 60 Then
                        TemperatureColor(j) = ("red")
                    End If
                Next j
                For j = td1 + 1 To td2p - 1
                    TemperatureColor(j) = ("green")
                Next j
                For j = td2p To 9
                    If timeT(j) > 0 AndAlso tempLow >= healthdefaults.RHDurationLow * 60 Then
                        TemperatureColor(j) = ("red")
                    End If
                Next j

            End If

            ' The band labels are hard-coded to match the RH filter edges above and use the
            ' Units(7) label. Seconds are the sample count times timeRate.
            ndx1 = timeT(0) * timeRate
            sw.Write(">= 90 " & SaverX_Module1.U.Units(7).Label & "," & ndx1.ToString & "," & TemperatureColor(0))
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(1) * timeRate
            sw.Write(">= 80 " & SaverX_Module1.U.Units(7).Label & " AND < 90 " & SaverX_Module1.U.Units(7).Label & "," & ndx1.ToString & "," & TemperatureColor(1))
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(2) * timeRate
            sw.Write(">= 70 " & SaverX_Module1.U.Units(7).Label & " AND < 80 " & SaverX_Module1.U.Units(7).Label & "," & ndx1.ToString & "," & TemperatureColor(2))
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(3) * timeRate
            sw.Write(">= 60 " & SaverX_Module1.U.Units(7).Label & " AND < 70 " & SaverX_Module1.U.Units(7).Label & "," & ndx1.ToString & "," & TemperatureColor(3))
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(4) * timeRate
            sw.Write(">= 50 " & SaverX_Module1.U.Units(7).Label & " AND < 60 " & SaverX_Module1.U.Units(7).Label & "," & ndx1.ToString & "," & TemperatureColor(4))
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(5) * timeRate
            sw.Write(">= 40 " & SaverX_Module1.U.Units(7).Label & " AND < 50 " & SaverX_Module1.U.Units(7).Label & "," & ndx1.ToString & "," & TemperatureColor(5))
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(6) * timeRate
            sw.Write(">= 30 " & SaverX_Module1.U.Units(7).Label & " AND < 40 " & SaverX_Module1.U.Units(7).Label & "," & ndx1.ToString & "," & TemperatureColor(6))
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(7) * timeRate
            sw.Write(">= 20 " & SaverX_Module1.U.Units(7).Label & " AND < 30 " & SaverX_Module1.U.Units(7).Label & "," & ndx1.ToString & "," & TemperatureColor(7))
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(8) * timeRate
            sw.Write(">= 10 " & SaverX_Module1.U.Units(7).Label & " AND < 20 " & SaverX_Module1.U.Units(7).Label & "," & ndx1.ToString & "," & TemperatureColor(8))
            sw.Write(ControlChars.CrLf)

            ndx1 = timeT(9) * timeRate
            sw.Write("< 10 " & SaverX_Module1.U.Units(7).Label & "," & ndx1.ToString & "," & TemperatureColor(9))
            sw.Write(ControlChars.CrLf)
            sw.Write(ControlChars.CrLf)

            ' ===================================================================================
            '           PRESSURE
            ' ===================================================================================

            Dim PressureUnit As String
            ' Pressure values are multiplied by the Units(9) constant for display, and this label
            ' goes in the row headings.
            PressureUnit = U.Units(9).Label

            dvgen = New DataView(DS.Tables("Events"))     ' all events, signal and timer
            dvgen.RowFilter = EventFilter & " AND TriggerMethodID = 1"
            dvgen.Sort = "Pressure DESC"
            Dim Pmax As Single
            Dim Pmin As Single
            tstring1 = "---"
            tstring2 = "---"
            If dvgen.Count > 0 Then
                Pmax = dvgen(0)("Pressure")
                Pmin = dvgen(dvgen.Count - 1)("Pressure")
                ' When the highest and lowest readings are both 0, every timer event has a
                ' pressure of 0, and the whole pressure section is left out of the file.
                If Not (Pmax = Pmin And Pmax = 0) Then    ' if Pressure is always 0, skip the pressure report
                    ' CTime is worked out again from this view's count, which matches the other
                    ' sections because the same timer filter is used.
                    CTime = dvgen.Count * timeRate
                    tstring1 = Format(Pmax * U.Units(9).Constant, FormatTemp)
                    tstring2 = Format(Pmin * U.Units(9).Constant, FormatTemp)

                    S = "Pressure Report"
                    sw.Write(S)
                    sw.Write(ControlChars.CrLf)
                    S = "High Pressure (" & PressureUnit & ")"
                    S = S & "," & tstring1
                    sw.Write(S)
                    sw.Write(ControlChars.CrLf)
                    S = "Low Pressure (" & PressureUnit & ")"
                    S = S & "," & tstring2
                    sw.Write(S)
                    sw.Write(ControlChars.CrLf)
                    S = "Total Time Recorded (Seconds)"
                    S = S & "," & CTime.ToString
                    sw.Write(S)
                    sw.Write(ControlChars.CrLf)

                    sw.Write(ControlChars.CrLf)
                End If
            End If

            ' Closing the StreamWriter flushes the buffered text and also closes the FileStream
            ' under it, so nothing else needs to close fs on success.
            sw.Close()
            sw = Nothing
            bw = Nothing
            fs = Nothing

        Catch ex As Exception
            ' On failure only the stream is closed, to release the file handle, and the error text
            ' is shown. Whatever had reached the file so far stays in place.
            If fs IsNot Nothing Then fs.Close()
            MsgBox(Err.Description)
        End Try
    End Sub

End Module
