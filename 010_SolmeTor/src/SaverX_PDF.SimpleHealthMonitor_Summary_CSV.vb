' Writes a CSV summary of one filtered recording for use in a spreadsheet. Output is a fixed
' header line, then one data row with project and source-file fields, time span, route,
' temperature and humidity extremes, alarm, warning and acceptable event counts, peak temperature
' change rate and a RED/GREEN status. The EventMaster filter string is applied in turn to views
' over the EventsMaster and Events tables of the supplied DataSet. The stored setup bytes of the
' first matching master row are read through db and decoded with a SaverXCom object and
' safety-level sets. Per-event channel extremes are gathered into a temporary table, and filter
' expressions built from the safety limits of channels in a dynamic group classify each event. Any
' exception ends the report with a message box, leaving whatever was written so far.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.OleDb

Imports System.Math
Imports System.Drawing.Color
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports ceTe.DynamicPDF.PageElements.Charting

Imports ceTe.DynamicPDF.PageElements.Charting.NumericAxisScaling

Partial Module SaverX_PDF


    'To print out an ASCII comma separated file, such that Excel can handle it correctly
    'Be sure to call this subroutine with newly created objects
    Public Sub Report_SimpleHealthMonitor_Summary_CSV(ByVal fName As String, ByVal EventMaster_Filter As String, ByVal db As SaverXDataReader.SaverXEventReaderClass, ByVal DS As DataSet)
        Dim f0 As String = "E" 'Format used to display floats, use "0" for integers
        Dim f2 As String = "f2" 'Format used to display floats, use "0" for integers
        Dim f_0 As String = "f0" 'Format used to display floats, use "0" for integers
        Dim Use_Standardized_Units As Boolean = True

        ' sw is declared before the Try so the Catch block can close it and release the file when
        ' a later step throws; it stays Nothing if the failure happens before the writer is
        ' created.
        Dim sw As StreamWriter = Nothing
        Try
            ' Any earlier report at the same path is removed first, so after a failure the file
            ' holds only what this call managed to write.
            If File.Exists(fName) Then
                File.Delete(fName)
            End If

            ' The StreamWriter wraps the FileStream, so closing the writer at the end also closes
            ' the stream; the StreamWriter(Stream) constructor writes UTF-8.
            Dim fs As New FileStream(fName, FileMode.Create)
            sw = New StreamWriter(fs)
            Dim bw As New BinaryWriter(fs)

            '*******************************************
            'Process for setting units conversion
            '********************************************

            Dim New_RangeUnits(1) As String
            Dim Scaling_Factor As Double
            Dim RangeVal_Units(1) As Single

            ' UnitMode_Decode is called for slots 6 and 7 with 0 as second argument; because
            ' Use_Standardized_Units is set, the labels are then replaced by U.Units(6).Label and
            ' U.Units(7).Label, and the slot 6 label heads the temperature and change-rate
            ' columns.
            U.UnitMode_Decode(6, 0, Scaling_Factor, New_RangeUnits(0))
            U.UnitMode_Decode(7, 0, Scaling_Factor, New_RangeUnits(1))
            If Use_Standardized_Units = True Then
                New_RangeUnits(0) = U.Units(6).Label
                New_RangeUnits(1) = U.Units(7).Label
            End If
            '*******************************************


            Dim Temp_Units_Label As String
            Dim Humidity_Units_Label As String

            Dim i As Integer

            Dim Cur_Rng_Value As Single
            Dim Cur_Rng_Value_SI As Single
            Dim WarnRng_Value As Single
            Dim WarnRng_Value_SI As Single

            Dim CHrow As DataRow
            Dim Evrow As DataRow

            Dim EventsMasterTable As DataTable
            Dim eventViewMaster As DataView

            Dim Results_Total As Integer
            Dim Results_Warn As Integer
            Dim Results_Alarm As Integer
            Dim Results_Within_Warn As Integer
            Dim Results_Within_Alarm As Integer

            Dim EventViewByEvent As DataView 'Sort by event
            Dim EventView As DataView

            Dim JustAlarmed As Integer

            Dim CHrows() As DataRow
            Dim CHrel As DataRowView

            Dim Counter As Integer

            Dim tmpEvent As DataRowView

            Dim intervalCount As Integer


            Dim HoldTemp_High As Single
            Dim HoldTemp_Low As Single
            Dim HoldRH_High As Single
            Dim HoldRH_Low As Single

            Dim First_Event_Time As DateTime
            Dim Last_Event_Time As DateTime

            Dim Event_Trigger_Desc As String
            Dim TriggerTime As String
            Dim TriggerMethod As Integer

            Dim ti As TimeSpan
            Dim TmpSngTotalPath As Single

            Dim Temp_Row As DataRow
            Dim newTempTbl As DataTable
            Dim newTempViewSorted As DataView

            Dim Filter_Level_Static As String
            Dim Filter_Level_Dynamic As String

            Dim Filter_Level_Warn_Static As String
            Dim Filter_Level_Alarm_Static As String
            Dim Filter_Level_Warn_Only_Static As String

            Temp_Units_Label = New_RangeUnits(0)

            '****************************
            'Column headers
            '******************************
            sw.Write("Project_ID,")
            ' The header names sixteen columns in the same order as the data writes below; every
            ' field ends with a comma except Status, which ends the line with CRLF, so a new
            ' column must be added both here and at the matching write.
            sw.Write("Source_File,")
            sw.Write("Total_Time_Recorded,")
            sw.Write("Depart_Time,")
            sw.Write("Arrival_Time,")
            sw.Write("ShipFrom,")
            sw.Write("ShipTo,")
            sw.Write("High Temperature (" & Temp_Units_Label & "),")
            sw.Write("Low Temperature (" & Temp_Units_Label & "),")
            sw.Write("High Humidity (%RH),")
            sw.Write("Low Humidity (%RH),")
            sw.Write("Alarm_Event_Count,")
            sw.Write("Warning_Event_Count,")
            sw.Write("Acceptable_Event_Count,")
            sw.Write("Maximum Temperature Change Rate (" & Temp_Units_Label & "/hour),")
            sw.Write("Status" & vbCrLf)

            '****************************
            'EventMaster Filter
            '******************************
            Dim eventMaster_Select_Filter As String = EventMaster_Filter

            '*****************************
            'Get Attachments with Setup Information and Safety Levels
            ' This must be at the beginning, so that a data set without events
            ' does not keep the previous setup information.
            Dim eventMasterView As DataView = New DataView(DS.Tables("EventsMaster"))
            Dim DataTempOriginalFilename As String
            ' The same filter string is later applied to the Events table, so it may only name
            ' columns present in both EventsMaster and Events, otherwise setting RowFilter throws.
            eventMasterView.RowFilter = eventMaster_Select_Filter 'Apply EventMaster Filter
            Dim Data(0) As Byte
            '***
            Dim EventMasterID As Integer = eventMasterView(0).Item("EventMasterID")
            Data = db.ReadEventMasterSetup(EventMasterID)


            Dim x As New SaverXHardware.SaverXCom

            ' These defaults are created fresh on every call and handed with x and the setup bytes
            ' to AttachmentDecode_DirectRead_JustSetup; x.SetupGen, x.SetupChans,
            ' SH_Gen_State_Extreme and DS_Gen_SafetyLevels are read after that call, so it must
            ' stay ahead of every use of them.
            Dim DS_BELMEZA_SafetyLevels As DataSet = BELMEZA_DefaultSafetyLevels()
            'This decodes, but does not store the safety levels, those will be applied fresh to whoever is viewing the page.
            Dim DS_Gen_SafetyLevels As DataSet = Gen_DefaultSafetyLevels()
            Dim SH_Gen_State_Extreme As SHM_TRHPressure = Gen_DefaultSafetyLevels_TRHPressure()

            Call AttachmentDecode_DirectRead_JustSetup(Data, x, DS_BELMEZA_SafetyLevels, DS_Gen_SafetyLevels, SH_Gen_State_Extreme)
            '****

            Dim SetupIsBELMEZA As Boolean = False
            DataTempOriginalFilename = eventMasterView(0).Item("OriginalFilename")

            'If a file came originally from an BELMEZA, set this flag for special processing.
            If DataTempOriginalFilename.ToUpper.EndsWith("ATD") Then
                SetupIsBELMEZA = True
            End If

            '************************************************************************************************************
            'This section is used to get start/stop time of the logger via the Events.
            '************************************************************************************************************

            'Open Events table
            eventViewMaster = New DataView(DS.Tables("Events"))
            ' Project ID and original file name are written before the event check, so they appear
            ' even when no event passes the filter; all remaining fields are written only inside
            ' the following If.
            sw.Write(eventMasterView(0).Item("ProjectID") & ",")
            sw.Write(eventMasterView(0).Item("OriginalFilename") & ",")


            eventViewMaster.RowFilter = eventMaster_Select_Filter 'Apply EventMaster Filter
            ' Sorting by time ascending makes row 0 the first event and the last row the final
            ' one, so their difference is the recorded span.
            eventViewMaster.Sort = "EventTime ASC"

            If eventViewMaster.Count <> 0 Then
                First_Event_Time = eventViewMaster(0).Item("EventTime")
                Last_Event_Time = eventViewMaster(eventViewMaster.Count - 1).Item("EventTime")

                ti = Last_Event_Time - First_Event_Time
                ' TotalDays is fractional; events 36 hours apart give 1.5, written as "1.50
                ' (Days)".
                sw.Write(ti.TotalDays.ToString(f2) & " (Days),")

                ' Times are converted with ToLocalTime and written in the current culture's
                ' default date and time form.
                sw.Write(First_Event_Time.ToLocalTime & ",")
                sw.Write(Last_Event_Time.ToLocalTime & ",")

                ' Each route field is wrapped in double quotes with every inner quote doubled, the
                ' CSV escaping Excel reads, so He said "x" becomes "He said ""x"""; appending ""
                ' first turns a DBNull into an empty string.
                sw.Write("""" & Replace(eventMasterView(0).Item("ShipFrom") & "", """", """""") & """,")
                sw.Write("""" & Replace(eventMasterView(0).Item("ShipTo") & "", """", """""") & """,")

                'The setup temperature limits are converted to absolute values in Deg C,
                'that is the way we always store these values internally in the database.

                Dim Olddispmode As Integer
                ' The slot 6 mode is saved so U can be set back to the mode it had on entry once
                ' the limits are converted, before the temperature outputs below.
                Olddispmode = U.Units(6).UnitMode
                ' The conversion runs only when AlarmTemperature is not 2; otherwise the decoded
                ' limits are left as they are.
                If SH_Gen_State_Extreme.AlarmTemperature <> 2 Then
                    U.SetUnit(6, 0) ' We need (C) absolute values for temps NO Conversion from now on
                    SH_Gen_State_Extreme.TemperatureHigh = U.TempConv_In(SH_Gen_State_Extreme.TemperatureHigh)
                    SH_Gen_State_Extreme.TemperatureLow = U.TempConv_In(SH_Gen_State_Extreme.TemperatureLow)

                    U.SetUnit(6, Olddispmode)

                End If

                Dim Event_Count_Sum(13) As Integer
                Dim timerInterval As Integer
                Dim SensorChangeRatePerHour As Integer
                Dim Max_Temp_Change_Val As Single
                Dim TimeValue As Single

                timerInterval = CInt(x.SetupGen.TimerModeWakeupInterval)

                ''*****Change Rate
                'Temperature change rate from the timer triggered events
                eventViewMaster = New DataView(DS.Tables("Events"))
                ' Only timer-triggered events (TriggerMethodID 1) feed the change rate, sorted
                ' newest first for ChangeRateT.
                eventViewMaster.RowFilter = eventMaster_Select_Filter & " AND TriggerMethodID = 1"
                eventViewMaster.Sort = "EventTime DESC"
                If eventViewMaster.Count > 0 Then
                    ' The window passed to ChangeRateT is 3600 divided by the interval, capped at
                    ' the number of timer events: an interval of 600 gives 6, and with only 4
                    ' timer events it becomes 4. A zero interval makes the Double quotient
                    ' infinite and CInt throws, ending in the Catch block.
                    SensorChangeRatePerHour = CInt(3600 / timerInterval)
                    SensorChangeRatePerHour = Math.Min(SensorChangeRatePerHour, eventViewMaster.Count)

                    ' ChangeRateT gets the window size and the descending view, and its result is
                    ' converted for output with U.TempIncreamentConv_Out; without timer events
                    ' Max_Temp_Change_Val keeps its default of 0.
                    Max_Temp_Change_Val = ChangeRateT(SensorChangeRatePerHour, eventViewMaster)
                    Max_Temp_Change_Val = U.TempIncreamentConv_Out(Max_Temp_Change_Val)
                End If

                '*******************************
                'Temperature Info
                '**********************************
                eventViewMaster = New DataView(DS.Tables("Events"))
                eventViewMaster.RowFilter = eventMaster_Select_Filter
                ' Sorting by Temperature descending puts the maximum at row 0 and the minimum at
                ' the last row; both are converted with U.TempConv_Out and formatted with two
                ' decimals, and "---" stays when no row is found.
                eventViewMaster.Sort = "Temperature DESC"

                Dim Temp_Val_str As String
                Dim Temp_Val As Single
                Dim Temp_Min_Val As Single
                Dim Temp_Min_Val_str As String

                Temp_Val_str = "---"
                Temp_Min_Val_str = "---"
                If eventViewMaster.Count > 0 Then
                    'Getting Max Temperature
                    Temp_Val = eventViewMaster(0).Item("Temperature")
                    'Getting Min Temperature
                    Temp_Min_Val = eventViewMaster(eventViewMaster.Count - 1).Item("Temperature")
                    TimeValue = eventViewMaster.Count * timerInterval

                    Temp_Val_str = Format(U.TempConv_Out(Temp_Val), "f2")
                    Temp_Min_Val_str = Format(U.TempConv_Out(Temp_Min_Val), "f2")
                End If

                'Output High Temp
                sw.Write(Temp_Val_str & ",")


                'Output Low Temp
                sw.Write(Temp_Min_Val_str & ",")


                '********Relative Humidity
                Humidity_Units_Label = New_RangeUnits(1)

                eventViewMaster = New DataView(DS.Tables("Events"))
                eventViewMaster.RowFilter = eventMaster_Select_Filter
                ' Humidity uses the same sort to find max and min, but the values are written
                ' unconverted, matching the fixed %RH header.
                eventViewMaster.Sort = "RH DESC"

                Temp_Val_str = "---"
                Temp_Min_Val_str = "---"
                If eventViewMaster.Count > 0 Then
                    'Getting Max RH
                    Temp_Val = eventViewMaster(0).Item("RH")
                    'Getting Min RH
                    Temp_Min_Val = eventViewMaster(eventViewMaster.Count - 1).Item("RH")
                    TimeValue = eventViewMaster.Count * timerInterval

                    Temp_Val_str = Format(Temp_Val, "f2")
                    Temp_Min_Val_str = Format(Temp_Min_Val, "f2")

                End If

                'Output High rH
                sw.Write(Temp_Val_str & ",")


                'Output Low rH
                sw.Write(Temp_Min_Val_str & ",")

                '********************************************************
                'Overall SACM Full Setup Information
                '********************************************************

                Dim NumAlarms As Integer
                Dim NumWarnings As Integer
                Dim NumNo_Alarm_No_Warnings As Integer
                Dim Triggers As Integer

                Dim Attach_SaverX_Safety_View_Temp As DataView

                'The safety level view is sorted by channel for later.
                Attach_SaverX_Safety_View_Temp = New DataView(DS_Gen_SafetyLevels.Tables("SHM_Gen_CHDetails"))
                If Attach_SaverX_Safety_View_Temp.Count = 0 Then
                    DS_Gen_SafetyLevels = Gen_DefaultSafetyLevels()
                    Attach_SaverX_Safety_View_Temp = New DataView(DS_Gen_SafetyLevels.Tables("SHM_Gen_CHDetails"))
                End If

                ' Sorting by CH is what lets Find(i) below locate a channel's row; Find returns -1
                ' when a channel is absent, and indexing with -1 throws into the Catch block.
                Attach_SaverX_Safety_View_Temp.Sort = "CH"

                'Count the signal triggered events
                eventViewMaster.RowFilter = eventMaster_Select_Filter & " AND TriggerMethodID=0"
                Dim SignalTriggers As Integer = eventViewMaster.Count

                'Count the timer triggered events
                eventViewMaster.RowFilter = eventMaster_Select_Filter & " AND TriggerMethodID=1"
                Dim TimerTriggers As Integer = eventViewMaster.Count

                'If the file came from a BELMEZA, assume that all events are shocks
                'and look only at the shocks.  We should NEVER have both timer and shock events in a BELMEZA file.
                If SetupIsBELMEZA = True Then
                    eventViewMaster.RowFilter = eventMaster_Select_Filter & " AND TriggerMethodID=0"
                    Triggers = eventViewMaster.Count
                    TimerTriggers = 0
                Else
                    eventViewMaster.RowFilter = eventMaster_Select_Filter

                    'Otherwise all events are used.
                    Triggers = eventViewMaster.Count
                End If


                '****
                NumAlarms = 0
                NumWarnings = 0
                NumNo_Alarm_No_Warnings = 0

                ' With no qualifying events the three count columns get "---", and the status
                ' written later is "---" too.
                If Triggers = 0 Then
                    sw.Write("---,")
                    sw.Write("---,")
                    sw.Write("---,")
                Else

                    'Make the results table event level
                    newTempTbl = New DataTable()
                    newTempTbl.Namespace = "TmpSummary"
                    newTempTbl.Columns.Add(New DataColumn("EventID", GetType(Integer)))
                    newTempTbl.Columns.Add(New DataColumn("EventTrig", GetType(String)))

                    For i = 1 To 9
                        newTempTbl.Columns.Add(New DataColumn("CHAcc" & i, GetType(Single)))
                        newTempTbl.Columns.Add(New DataColumn("CHMax" & i, GetType(Single)))
                        newTempTbl.Columns.Add(New DataColumn("CHMin" & i, GetType(Single)))
                    Next
                    newTempTbl.Columns.Add(New DataColumn("CHMax0", GetType(Single)))

                    ' The arrays run from 0 to 9 so a channel number can index them directly.
                    Dim Temp_CHAccel(9) As Single
                    Dim Temp_CHMax(9) As Single
                    Dim Temp_CHMin(9) As Single
                    Dim max_CHMax_Channel(9) As String
                    Dim min_CHMin_Channel(9) As String

                    'Get the absolute min and maxes
                    For Each tmpEvent In eventViewMaster
                        ' Rows.Find looks up the event by the Events table primary key, and
                        ' GetChildRows follows the relation named EventsDetail to that event's
                        ' per-channel rows.
                        Evrow = DS.Tables("Events").Rows.Find(tmpEvent.Item("EventID"))

                        CHrows = Evrow.GetChildRows("EventsDetail")
                        Dim CHSelected As Integer = 0

                        ' The arrays are cleared for each event, so a channel with no detail row
                        ' here contributes 0 to max, min and accel rather than a value left from
                        ' the previous event.
                        For i = 0 To 9
                            Temp_CHAccel(i) = 0
                            Temp_CHMax(i) = 0
                            Temp_CHMin(i) = 0
                        Next


                        For Each CHrow In CHrows
                            CHSelected = CInt(CHrow.Item("Channel"))

                            ' Only channels 0 through 9 pass the Select Case; any other channel
                            ' number skips to the next detail row, keeping the array indexes in
                            ' range. If an event has two detail rows for one channel, the later
                            ' one wins.
                            Select Case CHSelected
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
                            Temp_CHMax(CHSelected) = CHrow.Item("chMax")
                            Temp_CHMin(CHSelected) = CHrow.Item("chMin")
                            Temp_CHAccel(CHSelected) = CHrow.Item("Accel")
                        Next

                        'Get a value in there to put in the table.


                        Dim TriggerMethod1 As Integer = CInt(tmpEvent.Item("TriggerMethodID"))
                        ' Trigger method 0 is labelled Signal and any other value Timer, followed
                        ' by the trigger number, giving labels such as "Signal 3" or "Timer 12".
                        If TriggerMethod1 = 0 Then
                            Event_Trigger_Desc = "Signal "
                        Else
                            Event_Trigger_Desc = "Timer "
                        End If

                        Event_Trigger_Desc &= tmpEvent.Item("TriggerNumber")

                        '****************************************************************
                        'This loop moves all data from SaverX to the STAT table
                        newTempTbl.Rows.Add(New Object() _
                        {tmpEvent.Item("EventID"), Event_Trigger_Desc, Temp_CHAccel(1), Temp_CHMax(1), Temp_CHMin(1), _
                              Temp_CHAccel(2), Temp_CHMax(2), Temp_CHMin(2), _
                              Temp_CHAccel(3), Temp_CHMax(3), Temp_CHMin(3), _
                              Temp_CHAccel(4), Temp_CHMax(4), Temp_CHMin(4), _
                              Temp_CHAccel(5), Temp_CHMax(5), Temp_CHMin(5), _
                              Temp_CHAccel(6), Temp_CHMax(6), Temp_CHMin(6), _
                              Temp_CHAccel(7), Temp_CHMax(7), Temp_CHMin(7), _
                              Temp_CHAccel(8), Temp_CHMax(8), Temp_CHMin(8), _
                              Temp_CHAccel(9), Temp_CHMax(9), Temp_CHMin(9), Temp_CHMax(0)})
                    Next


                    ' One view is re-sorted per column: after a descending sort row 0 holds that
                    ' column's largest value across all events, after an ascending sort the
                    ' smallest, and that row's EventTrig names the event. The view has rows here
                    ' because Triggers is above 0.
                    Dim NewTempViewSortedByChannelMaxDesc As New DataView(newTempTbl)

                    NewTempViewSortedByChannelMaxDesc.Sort = "CHMax0 Desc"
                    Temp_CHMax(0) = NewTempViewSortedByChannelMaxDesc(0).Item("CHMax0")
                    max_CHMax_Channel(0) = NewTempViewSortedByChannelMaxDesc(0).Item("EventTrig")

                    For i = 1 To 9
                        NewTempViewSortedByChannelMaxDesc.Sort = "CHMax" & i.ToString & " Desc"
                        Temp_CHMax(i) = NewTempViewSortedByChannelMaxDesc(0).Item("CHMax" & i.ToString)
                        max_CHMax_Channel(i) = NewTempViewSortedByChannelMaxDesc(0).Item("EventTrig")


                        NewTempViewSortedByChannelMaxDesc.Sort = "CHMin" & i.ToString & " Asc"
                        Temp_CHMin(i) = NewTempViewSortedByChannelMaxDesc(0).Item("CHMin" & i.ToString)
                        min_CHMin_Channel(i) = NewTempViewSortedByChannelMaxDesc(0).Item("EventTrig")

                    Next


                    'Limit Type, 0=Pos, 1=Neg
                    'Lim State, 0=Not exceeded, 1=Exceded Warning, 2=Exceeded Alarm
                    'Channel          0=Temp, 1=Vib1, 2..9 other inputs.
                    Dim max_CH_Channel_Limt(2, 9, 1) As Integer

                    Dim Item0 As String = ""
                    Dim Item1 As String = ""
                    Dim Item2 As String = ""
                    Dim Item3 As String = ""
                    Dim Item4 As String = ""
                    ' Item5, Item6 and Item7 are built as RowFilter expressions over newTempTbl:
                    ' Item5 matches events in alarm, Item6 events in the warning band, Item7
                    ' events whose included channels all stay within the warning limits.
                    Dim Item5 As String = ""
                    Dim Item6 As String = ""
                    Dim Item7 As String = ""
                    Dim At_Channel As Integer
                    Dim EventRow As DataRowView
                    'Get the limit being crossed Max CHs
                    For i = 1 To 9
                        ' Channel i's limits come from the safety row whose CH is i, while its
                        ' setup flags come from SetupChans(i - 1), so the setup array is indexed
                        ' from 0 for channel 1.
                        At_Channel = Attach_SaverX_Safety_View_Temp.Find(i)
                        EventRow = Attach_SaverX_Safety_View_Temp(At_Channel)


                        ' Only channels in the signal-mode or timer-mode dynamic group add
                        ' clauses; channels outside both groups never affect the counts.
                        If x.SetupChans(i - 1).IncludeInSignalModeDynamicGroup Or x.SetupChans(i - 1).IncludeInTimerModeDynamicGroup Then
                            '
                            '       Alarm, Pos Limit
                            '
                            If Item5.Length > 0 Then
                                ' Limits are converted with the invariant culture so each number
                                ' uses a period as decimal separator, as filter expressions
                                ' expect. With Alarm_Pos 2.5 and Alarm_Neg -2.5 on channel 1,
                                ' Item5 becomes (CHMax1 > 2.5) OR (CHMin1 < -2.5).
                                Item5 = Item5 & " OR (CHMax" & i & " > " & Convert.ToString(EventRow.Item("Alarm_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                            Else
                                Item5 = Item5 & "(CHMax" & i & " > " & Convert.ToString(EventRow.Item("Alarm_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                            End If

                            '       Alarm, Neg Limit
                            '
                            Item5 = Item5 & " OR (CHMin" & i & " < " & Convert.ToString(EventRow.Item("Alarm_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"


                            '
                            '    Warning, Pos Limit (and not in Alarm)
                            '
                            If Item6.Length > 0 Then
                                ' AND binds tighter than OR in filter expressions, so each "(max >
                                ' warn) and (max <= alarm)" pair forms its own term between the
                                ' ORs and selects the band above the warning limit up to the alarm
                                ' limit. An event in alarm on one channel and in the warning band
                                ' on another matches both Item5 and Item6.
                                Item6 = Item6 & " OR (CHMax" & i & " > " & Convert.ToString(EventRow.Item("Warn_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ") and (CHMax" & i & " <= " & Convert.ToString(EventRow.Item("Alarm_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                            Else
                                Item6 = Item6 & "(CHMax" & i & " > " & Convert.ToString(EventRow.Item("Warn_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ") and (CHMax" & i & " <= " & Convert.ToString(EventRow.Item("Alarm_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                            End If

                            '       Warning, neg Limit
                            '
                            Item6 = Item6 & " OR (CHMin" & i & " < " & Convert.ToString(EventRow.Item("Warn_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ") and (CHMin" & i & " >= " & Convert.ToString(EventRow.Item("Alarm_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"


                            '
                            '    No Warning and No Alarm, Pos Limit
                            '
                            If Item7.Length > 0 Then
                                ' Item7 joins every bound with AND, so an event counts as
                                ' acceptable only if each included channel stays between Warn_Neg
                                ' and Warn_Pos; a CHMax1 of 1.2 against a Warn_Pos of 1.0 drops
                                ' the event from this count.
                                Item7 = Item7 & " AND (CHMax" & i & " <= " & Convert.ToString(EventRow.Item("Warn_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                            Else
                                Item7 = Item7 & "(CHMax" & i & " <= " & Convert.ToString(EventRow.Item("Warn_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                            End If

                            '       No Warning and No Alarm, neg Limit
                            Item7 = Item7 & " AND (CHMin" & i & " >= " & Convert.ToString(EventRow.Item("Warn_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                        End If


                    Next

                    ' If no channel is in a dynamic group, Item5, Item6 and Item7 stay empty, and
                    ' an empty RowFilter matches every row. The alarm and warning filters then
                    ' match no row, and every event counts as acceptable.
                    NewTempViewSortedByChannelMaxDesc.RowFilter = IIf(Item5.Length > 0, Item5, "1 = 0")
                    NumAlarms = NewTempViewSortedByChannelMaxDesc.Count


                    ' Each count is read right after its filter is set, so the order of the three
                    ' filters does not change the results.
                    NewTempViewSortedByChannelMaxDesc.RowFilter = Item7
                    NumNo_Alarm_No_Warnings = NewTempViewSortedByChannelMaxDesc.Count

                    NewTempViewSortedByChannelMaxDesc.RowFilter = IIf(Item6.Length > 0, Item6, "1 = 0")
                    NumWarnings = NewTempViewSortedByChannelMaxDesc.Count


                    'Count of all Alarms
                    sw.Write(NumAlarms & ",")

                    'Output number of warnings
                    sw.Write(NumWarnings & ",")

                    'Output number of within warnings
                    sw.Write(NumNo_Alarm_No_Warnings & ",")

                End If

                'Maximum Temperature Change Rate
                If (x.SetupGen.TimerMemoryProtection = 1 Or x.SetupGen.TimerMemoryProtection = 2) Then
                    sw.Write(Format(Max_Temp_Change_Val, "f2") & ",")
                Else
                    sw.Write("---,")
                End If

                'Output Status
                '---      No events
                'RED      Some events are outside the acceptable limits
                'GREEN    All events are within the acceptable limits
                If Triggers = 0 Then
                    sw.Write("---")
                ElseIf Triggers > NumNo_Alarm_No_Warnings Then
                    sw.Write("RED")
                Else
                    sw.Write("GREEN")
                End If

                'Status
                sw.Write(Chr(13) + Chr(10))

                sw.Write(Chr(13) + Chr(10))

            End If

            ' Closing the writer flushes the buffered text and closes the underlying FileStream.
            sw.Close()

            sw = Nothing
            bw = Nothing
            fs = Nothing

        Catch
            ' On any error the writer is closed so the partial file is released, and
            ' Err.Description is shown in a message box; nothing is rethrown to the caller.
            If sw IsNot Nothing Then sw.Close()
            MsgBox(Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' AvsumResults pairs an event count with two SumResultsDetails sets, A and V.
    ''' </summary>
    Private Structure AVsumResults
        Public Cnt As Integer
        Public A As SumResultsDetails
        Public V As SumResultsDetails
    End Structure

    Private Enum Direction As Integer
        P = 0
        N = 1
    End Enum

    ''' <summary>
    ''' Lim names the values 0, 1 and 2 as OK, Stat and Eng.
    ''' </summary>
    Private Enum Lim As Integer
        OK = 0
        Stat = 1
        Eng = 2
    End Enum

    ''' <summary>
    ''' SumResults pairs a count with a single SumResultsDetails set.
    ''' </summary>
    Private Structure SumResults
        Public Cnt As Integer
        Public D As SumResultsDetails
    End Structure

    ''' <summary>
    ''' SumResultsDetails holds six Single statistics named max, min, avg, std, pct_90 and pct_95.
    ''' </summary>
    Private Structure SumResultsDetails
        Public max As Single
        Public min As Single
        Public avg As Single
        Public std As Single
        Public pct_90 As Single
        Public pct_95 As Single
    End Structure

End Module
