' Builds the Simple Health Monitor pages of a PDF report for the one recording session picked by
' EventMaster_Filter. It reads the session's master row, its events and its stored setup. It then
' fills a first table with data-source details and, per channel, acceleration peaks and warning
' and alarm counts, and passes that table to PDF_TableToPage. A second table gets temperature and
' humidity sections, plus a pressure section when non-zero readings exist, all worked out from
' timer-triggered events. Every duration in that table is an event count times the setup's timer
' wakeup interval. The decoded setup supplies the channel thresholds, the channel inclusion flags
' and the environmental alarm settings, and these drive the colour rules in both tables.
Imports System.IO
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports SolmeTor.SaverX_Module1

Partial Module SaverX_PDF


    ''' <summary>
    ''' DS must hold the EventsMaster and Events tables, and Events needs a child relation named
    ''' "EventsDetail". db is used only to read the stored setup bytes. PNumber is passed by
    ''' reference straight into each PDF_TableToPage call. Output goes into myPDF through those
    ''' calls. The method does not return a value.
    ''' </summary>
    Public Sub Report_SimpleHealthMonitor_Gen_2(ByVal myPDF As Document, ByVal LogoImage As Image, ByRef PNumber As Integer, ByVal EventMaster_Filter As String, ByVal db As SaverXDataReader.SaverXEventReaderClass, ByVal DS As DataSet)

        ' V_Temp holds the highest temperature and V_Pressure the highest pressure. V_RH holds
        ' first the lowest temperature and later the highest humidity. The lowest humidity and
        ' lowest pressure go into RH_MinMax and Pressure_MinMax.
        Dim V_Temp As Single
        Dim V_RH As Single
        Dim V_Pressure As Single
        Dim PageWidth As Single, PageHeight As Single
        Dim TmpTable2 As Table2
        Dim TmpRow2 As Row2
        Dim TmpDuration_sec As Int32
        Dim ORverRecordingEvent As Boolean
        Dim EMV As DataView
        Dim DV_Events As DataView
        Dim DV_Victim As DataView
        Dim OriginalFilename As String
        Dim ChOrient(9) As String
        Dim ChOrientation__Title(3) As String
        Dim DV_MasterFilter As String
        Dim Header_BackColor As Color
        Dim Page_Y As Single = 0
        Dim PreviousRow_Height As Single = 0
        Dim TextToRemove As String
        Dim TmpEventMaster_Filter As String

        Dim TN As Int32
        Dim Current_Data_Row As DataRowView
        Dim EventsCount As Int32
        Dim Trigger_Name As String
        Dim CH_RecordIndex As Int32
        Dim CH_RowIndex As Int32
        Dim DV_TypeDef As DataView
        Dim TmpCH_TypeDefCol As DataRowView
        Dim Accel_CH_Data() As Single
        Dim MaxAccel_CH_Data() As Single
        Dim MinAccel_CH_Data() As Single
        Dim MaxAccel_CH_EventTrigger() As String
        Dim MinAccel_CH_EventTrigger() As String
        Dim AccelMaxValue As Single
        Dim AccelMinValue As Single
        Dim Chan_Cnt As Int32
        Dim EventTypeText As String
        Dim I As Int32
        Dim II As Int32
        Dim DV_Temp As DataView
        Dim DV_PeakAccelSummary As DataView
        ' Slot 0 holds the count of signal-triggered events, slot 1 the count of timer-triggered
        ' events, and slot 2 the total printed in the "Number of Events" row.
        Dim EventsCount_ByTrigger(6) As Int32
        ' Indexed as (level, channel, sign). Level 0 is acceptable, 1 is warning and 2 is alarm.
        ' Channel runs from 1 to 9. Sign 0 counts the positive peak column CHMax and sign 1 the
        ' negative peak column CHMin.
        Dim EventsCount_ByTrigger_POS_WarnAlarm(2, 9, 1) As Int32
        Dim TmpString As String
        Dim Max_Pk_Acc As String
        Dim Max_Pk_time As String
        Dim Min_Pk_Acc As String
        Dim Min_Pk_time As String
        Dim PeakAccelStr As String
        Dim PerfDate_Str As String

        Dim TempStr As String
        Dim RHStr As String

        Dim TempDV As DataTable
        Dim TempByEvent As DataView
        Dim TmpDataRow As DataRow
        Dim TmpDataRow_Trig As DataRow
        Dim TmpDataRowCol As DataRowView
        Dim EventNumber As String
        Dim Temp_MinPos As Single, RH_MinMax As Single, Pressure_MinMax As Single
        Dim TempMaxVal As Single
        Dim Sum_Values(6) As Single
        Dim Sum_Results(6) As SumResults

        Dim TmpAvgVelChg As Single

        Dim RH_AvgRate As Single
        Dim TempRangeInterval_Sec As Int32, RH_RangeInterval_Sec As Int32, RHRangeInterval_Sec As Int32, PR_RangeInterval_Sec As Int32
        ' TempDuration_EventCount has thirteen slots for the temperature bands, and its first ten
        ' slots are reused later for the humidity bands.
        Dim TempDuration_EventCount(12) As Int32, RHDuration_EventCount(9) As Int32

        Dim TmpLong As Long
        Dim Temp_LowIndex As Int32, Temp_HighIndex As Int32, RH_LowIndex As Int32, RH_HighIndex As Int32
        Dim LowDuration As Single
        Dim HighDuration As Single
        Dim RH_LowDuration As Single
        Dim RH_HighDuration As Single
        ' TempDuration_Symbols holds the background colour of each band's time cell, matching
        ' TempDuration_EventCount index for index, and the humidity section reuses it.
        Dim TempDuration_Symbols(12) As Color, RHDuration_Symbols(9) As Color
        Dim UnitMode_Bak As Int32


        Dim ORSensorSetup As SaverXHardware.SaverXCom
        Dim AllSetup_Bytes() As Byte
        Dim DS_TempProfile As DataSet
        Dim DS_AllSetups As DataSet
        Dim DS_THP As DataSet
        Dim SHM_TRHP As SHM_TRHPressure
        Dim SavExTable As Table2

        Dim StartRowIndex As Int32
        Dim ColIndex As Int32

        Dim TROld As Boolean
        Dim TR1 As Boolean
        Dim BackupFilename As String
        Dim WuP As UDataClass.UData() = New UDataClass.UData(2) {}

        ' Only the first matching master row is used: for the header rows, the file name and the
        ' setup ID. The filter therefore has to match at least one EventsMaster row.
        EMV = New DataView(DS.Tables("EventsMaster"))
        EMV.RowFilter = EventMaster_Filter
        TR1 = False
        BackupFilename = EMV(0)("OriginalFilename")
        ' A file name that ends in "ATD" after upper-casing sets TR1. TR1 limits the event view to
        ' signal-triggered events (TriggerMethodID 0), and the summary later forces the timer
        ' count to zero.
        If BackupFilename.ToUpper.EndsWith("ATD") Then
            ' SaverX Aurora ATI
            TR1 = True
        End If

        DV_Events = New DataView(DS.Tables("Events"))
        If TR1 Then
            DV_Events.RowFilter = EventMaster_Filter & " AND TriggerMethodID=0"
        Else
            DV_Events.RowFilter = EventMaster_Filter
        End If


        ' get all setup from DB
        ReDim AllSetup_Bytes(0) 'Tmp code
        ' The setup bytes are read by the EventMasterID of the first master row. The three default
        ' sets built next are handed to AttachmentDecode_DirectRead_JustSetup together with those
        ' bytes. After that call, ORSensorSetup, DS_THP and SHM_TRHP are what the rest of the
        ' report reads for channel inclusion, thresholds and environmental alarms.
        Dim AllSetupID As Int32 = EMV(0)("EventMasterID")
        AllSetup_Bytes = db.ReadEventMasterSetup(AllSetupID)
        ORSensorSetup = New SaverXHardware.SaverXCom
        DS_AllSetups = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels()
        DS_THP = SaverX_SimpleHealth.Gen_DefaultSafetyLevels()
        SHM_TRHP = SaverX_SimpleHealth.Gen_DefaultSafetyLevels_TRHPressure

        AttachmentDecode_DirectRead_JustSetup(AllSetup_Bytes, ORSensorSetup, DS_AllSetups, DS_THP, SHM_TRHP)

        DV_Temp = New DataView(DS_THP.Tables("SHM_Gen_CHDetails"))
        ' If the decoded set has no channel-detail rows, a message box appears and fresh defaults
        ' replace DS_THP. From here on DV_Temp therefore comes from either the decoded table or
        ' the default one.
        If DV_Temp.Count = 0 Then
            ' data not found
            MsgBox("Simple Health Channel Details not found - using defaults.")
            DS_THP = SaverX_SimpleHealth.Gen_DefaultSafetyLevels()
            DV_Temp = New DataView(DS_THP.Tables("SHM_Gen_CHDetails"))
        End If

        ' Sorting by CH orders the rows so that rows 0 to 8 fill ChOrient(1) to ChOrient(9), which
        ' means the view needs at least nine rows. The sort also makes DV_Temp.Find(I) search on
        ' the channel number in the threshold loop further down.
        DV_Temp.Sort = "CH"

        ' Get CH orientation
        ChOrient(1) = DV_Temp(0)("Orientation")
        ChOrient(2) = DV_Temp(1)("Orientation")
        ChOrient(3) = DV_Temp(2)("Orientation")
        ChOrient(4) = DV_Temp(3)("Orientation")
        ChOrient(5) = DV_Temp(4)("Orientation")
        ChOrient(6) = DV_Temp(5)("Orientation")
        ChOrient(7) = DV_Temp(6)("Orientation")
        ChOrient(8) = DV_Temp(7)("Orientation")
        ChOrient(9) = DV_Temp(8)("Orientation")

        ' PDF_GetPageSize fills PageWidth and PageHeight through its arguments. PageWidth sets the
        ' width of each table and of each table's last column.
        PDF_GetPageSize(PageWidth, PageHeight)

        'creates flow control blocks for all text blocks
        '   "Report - Simple Health Monitor_Aurora"
        Dim MainTable As New Table2(0, 0, PageWidth, 1)
        MainTable.Columns.Add(PageWidth)
        MainTable.Border.LineStyle = LineStyle.None
        MainTable.CellDefault.Border.LineStyle = LineStyle.None

        Header_BackColor = RgbColor.WhiteSmoke

        ' The summary table has eleven columns: an InToPT(1.25) label column, nine InToPT(0.75)
        ' channel columns, and a last column that takes the rest of the page. The ten fixed
        ' arguments add up to 8 (1.25 + 9 × 0.75), which is why the last width is PageWidth -
        ' InToPT(8).
        TmpTable2 = New Table2(0, 0, PageWidth, 1)
        TmpTable2.Border.LineStyle = LineStyle.None
        TmpTable2.CellDefault.Border.Width = 0.25
        TmpTable2.CellDefault.Border.Color = RgbColor.Silver
        ' RepeatColumnHeaderCount = 1 marks the first row added, the navy "Data Source" row, as
        ' the header row that DynamicPDF repeats when the table runs across pages.
        TmpTable2.RepeatColumnHeaderCount = 1

        TmpTable2.Columns.Add(InToPT(1.25))
        TmpTable2.Columns.Add(InToPT(0.75))
        TmpTable2.Columns.Add(InToPT(0.75))
        TmpTable2.Columns.Add(InToPT(0.75))
        TmpTable2.Columns.Add(InToPT(0.75))
        TmpTable2.Columns.Add(InToPT(0.75))
        TmpTable2.Columns.Add(InToPT(0.75))
        TmpTable2.Columns.Add(InToPT(0.75))
        TmpTable2.Columns.Add(InToPT(0.75))
        TmpTable2.Columns.Add(InToPT(0.75))
        TmpTable2.Columns.Add(PageWidth - InToPT(8))

        Header_BackColor = RgbColor.Navy

        ' Table_AddRow takes the row's background colour. Throughout both tables, navy with white
        ' text marks section headers and bars.
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)

        TmpRow2.CellDefault.TextColor = RgbColor.White
        TmpRow2.CellDefault.Align = TextAlign.Left

        TmpRow2.Cells.Add("Data Source")
        TmpRow2.Cells.Add("")
        ' A label cell plus a value cell spanning 9 columns covers ten of the eleven columns.
        ' Every data-source row below uses this layout, with the value aligned left.
        TmpRow2.Cells(1).ColumnSpan = 9

        PreviousRow_Height = TmpRow2.ActualRowHeight
        Header_BackColor = RgbColor.White

        ' Project ID
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("Project ID")
        ' Each header value is placed exactly as stored in the first master row, with no
        ' formatting.
        TmpRow2.Cells.Add(EMV(0)("ProjectID"))
        TmpRow2.Cells(1).Align = TextAlign.Left
        TmpRow2.Cells(1).ColumnSpan = 9
        PreviousRow_Height = TmpRow2.ActualRowHeight


        ' LoadingType
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("Loading Type")
        TmpRow2.Cells.Add(EMV(0)("LoadingType"))
        TmpRow2.Cells(1).Align = TextAlign.Left
        TmpRow2.Cells(1).ColumnSpan = 9
        PreviousRow_Height = TmpRow2.ActualRowHeight


        ' CargoDescription
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("Cargo Description")
        TmpRow2.Cells.Add(EMV(0)("CargoDescription"))
        TmpRow2.Cells(1).Align = TextAlign.Left
        TmpRow2.Cells(1).ColumnSpan = 9
        PreviousRow_Height = TmpRow2.ActualRowHeight

        ' Ship To
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("Ship To")
        TmpRow2.Cells.Add(EMV(0)("ShipTo"))
        TmpRow2.Cells(1).Align = TextAlign.Left
        TmpRow2.Cells(1).ColumnSpan = 9
        PreviousRow_Height = TmpRow2.ActualRowHeight

        ' Ship From
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("Ship From")
        TmpRow2.Cells.Add(EMV(0)("ShipFrom"))
        TmpRow2.Cells(1).Align = TextAlign.Left
        TmpRow2.Cells(1).ColumnSpan = 9
        PreviousRow_Height = TmpRow2.ActualRowHeight

        ' Ship Via
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("Ship Via")
        TmpRow2.Cells.Add(EMV(0)("ShipVia"))
        TmpRow2.Cells(1).Align = TextAlign.Left
        TmpRow2.Cells(1).ColumnSpan = 9
        PreviousRow_Height = TmpRow2.ActualRowHeight

        ' Source File
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("Source File")
        TmpRow2.Cells.Add(EMV(0)("OriginalFilename"))
        TmpRow2.Cells(1).Align = TextAlign.Left
        TmpRow2.Cells(1).ColumnSpan = 9
        PreviousRow_Height = TmpRow2.ActualRowHeight

        ' Events
        '   TriggerMethodID   0-signal  1-timer
        If (DV_Events.Count = 0) Then
            ' No Events Found
            TmpTable2.Height = TmpTable2.GetRequiredHeight
            ' When the view has no events, only the data-source table is sized and placed, and the
            ' acceleration summary is skipped. The temperature, humidity and pressure sections
            ' below still run on either path.
            PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, Page_Y, TmpTable2)
        Else

            ' Summary count
            DV_Events.RowFilter = EventMaster_Filter & " AND TriggerMethodID=0"
            ' The same view is refiltered twice, once to count signal events (TriggerMethodID 0)
            ' and once to count timer events (1). Example: 4 signal and 20 timer events put 4 in
            ' slot 0 and 20 in slot 1.
            EventsCount_ByTrigger(0) = DV_Events.Count
            DV_Events.RowFilter = EventMaster_Filter & " AND TriggerMethodID=1"
            EventsCount_ByTrigger(1) = DV_Events.Count

            ' The filter set here also decides which events the loop below visits: signal events
            ' only under TR1, all events otherwise. So slot 2 equals the number of rows added to
            ' TempDV. Example: under TR1 with 4 signal events, the row reads "4 Events (Signal:4
            ' Timer:0)".
            If TR1 Then
                DV_Events.RowFilter = EventMaster_Filter & " AND TriggerMethodID=0"
                EventsCount_ByTrigger(2) = DV_Events.Count
                EventsCount_ByTrigger(1) = 0
            Else
                DV_Events.RowFilter = EventMaster_Filter
                EventsCount_ByTrigger(2) = DV_Events.Count
            End If

            Header_BackColor = RgbColor.Navy
            TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
            TmpRow2.CellDefault.TextColor = RgbColor.White
            TmpRow2.CellDefault.Align = TextAlign.Center

            TmpRow2.Cells.Add("Simple Health Monitor")
            ' Cells 1 to 9 hold channels 1 to 9, so in every row below Cells(I) is channel I. The
            ' first three headings also carry X, Y and Z.
            TmpRow2.Cells.Add("X" & vbCrLf & "Channel 1" & vbCrLf & ChOrient(1))
            TmpRow2.Cells.Add("Y" & vbCrLf & "Channel 2" & vbCrLf & ChOrient(2))
            TmpRow2.Cells.Add("Z" & vbCrLf & "Channel 3" & vbCrLf & ChOrient(3))
            TmpRow2.Cells.Add(vbCrLf & "Channel 4" & vbCrLf & ChOrient(4))
            TmpRow2.Cells.Add(vbCrLf & "Channel 5" & vbCrLf & ChOrient(5))
            TmpRow2.Cells.Add(vbCrLf & "Channel 6" & vbCrLf & ChOrient(6))
            TmpRow2.Cells.Add(vbCrLf & "Channel 7" & vbCrLf & ChOrient(7))
            TmpRow2.Cells.Add(vbCrLf & "Channel 8" & vbCrLf & ChOrient(8))
            TmpRow2.Cells.Add(vbCrLf & "Channel 9" & vbCrLf & ChOrient(9))

            TmpRow2.Cells(0).Align = TextAlign.Left

            ' update header
            Header_BackColor = RgbColor.White

            ' table for warning setups
            TempDV = New DataTable()
            ' TempDV gets one row per event. Each row holds the event's ID and a trigger label,
            ' then Accel, chMax and chMin for channels 1 to 9, then channel 0's chMax in CHMax0.
            ' Views that sort and filter this table produce the peaks and the warning and alarm
            ' counts.
            TempDV.Namespace = "TmpSummary"
            TempDV.Columns.Add(New DataColumn("EventID", GetType(Int32)))
            TempDV.Columns.Add(New DataColumn("EventTrig", GetType(String)))
            For TN = 1 To 9
                TempDV.Columns.Add(New DataColumn("CHAcc" & TN, GetType(Single)))
                TempDV.Columns.Add(New DataColumn("CHMax" & TN, GetType(Single)))
                TempDV.Columns.Add(New DataColumn("CHMin" & TN, GetType(Single)))
            Next
            TempDV.Columns.Add(New DataColumn("CHMax0", GetType(Single)))

            ' While the loop runs, these arrays are per-event scratch space for channels 0 to 9.
            ' After the loop, MaxAccel_CH_Data and MinAccel_CH_Data are reused to hold the session
            ' peaks.
            ReDim Accel_CH_Data(9)
            ReDim MaxAccel_CH_Data(9)
            ReDim MinAccel_CH_Data(9)

            ReDim MaxAccel_CH_EventTrigger(9)
            ReDim MinAccel_CH_EventTrigger(9)

            For Each Current_Data_Row In DV_Events

                ' Rows.Find looks up by the Events table's primary key, and GetChildRows needs the
                ' "EventsDetail" relation, so DS must provide both for this lookup to work.
                TmpDataRow = DS.Tables("Events").Rows.Find(Current_Data_Row("EventID"))
                Dim ChildDataRows As DataRow() = TmpDataRow.GetChildRows("EventsDetail")
                CH_RecordIndex = 0
                ' find max accel in CHs
                For I = 0 To 9
                    Accel_CH_Data(I) = 0
                    MaxAccel_CH_Data(I) = 0
                    MinAccel_CH_Data(I) = 0
                Next
                For Each TmpDataRow_Trig In ChildDataRows
                    CH_RecordIndex = TmpDataRow_Trig("Channel")
                    ' Detail rows are keyed by channel number. Channels 0 to 9 go into the
                    ' matching slot and any other channel number is ignored. If a channel appears
                    ' more than once, the last row read wins.
                    Select Case (CH_RecordIndex)
                        Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9
                            MaxAccel_CH_Data(CH_RecordIndex) = TmpDataRow_Trig("chMax")
                            MinAccel_CH_Data(CH_RecordIndex) = TmpDataRow_Trig("chMin")
                            Accel_CH_Data(CH_RecordIndex) = TmpDataRow_Trig("Accel")
                        Case Else
                            ' do nothing.
                    End Select
                Next
                ' Any TriggerMethodID other than 0 is labelled as a timer. The label adds
                ' TriggerNumber, for example "Timer 12" or "Signal 3". This label is what the peak
                ' row shows as the event behind each peak.
                TN = Current_Data_Row("TriggerMethodID")
                If TN = 0 Then
                    Trigger_Name = "Signal "
                Else
                    Trigger_Name = "Timer "
                End If
                Trigger_Name = Trigger_Name & Current_Data_Row("TriggerNumber")
                ' goes through each of the events
                TempDV.Rows.Add(Current_Data_Row("EventID"), Trigger_Name,
                                Accel_CH_Data(1), MaxAccel_CH_Data(1), MinAccel_CH_Data(1),
                                Accel_CH_Data(2), MaxAccel_CH_Data(2), MinAccel_CH_Data(2),
                                Accel_CH_Data(3), MaxAccel_CH_Data(3), MinAccel_CH_Data(3),
                                Accel_CH_Data(4), MaxAccel_CH_Data(4), MinAccel_CH_Data(4),
                                Accel_CH_Data(5), MaxAccel_CH_Data(5), MinAccel_CH_Data(5),
                                Accel_CH_Data(6), MaxAccel_CH_Data(6), MinAccel_CH_Data(6),
                                Accel_CH_Data(7), MaxAccel_CH_Data(7), MinAccel_CH_Data(7),
                                Accel_CH_Data(8), MaxAccel_CH_Data(8), MinAccel_CH_Data(8),
                                Accel_CH_Data(9), MaxAccel_CH_Data(9), MinAccel_CH_Data(9),
                                MaxAccel_CH_Data(0))
            Next

            ' Peak Accel
            DV_PeakAccelSummary = New DataView(TempDV)
            ' This branch runs only when there is at least one event, so TempDV has at least one
            ' row and row 0 of the sorted view always exists. After a descending sort, row 0 holds
            ' the largest CHMax0 together with its event label.
            DV_PeakAccelSummary.Sort = "CHMax0 Desc"

            MaxAccel_CH_Data(0) = DV_PeakAccelSummary(0)("CHMax0")
            MaxAccel_CH_EventTrigger(0) = DV_PeakAccelSummary(0)("EventTrig")

            ' For each channel the view is sorted twice. A descending sort on CHMaxI finds the
            ' highest peak, and an ascending sort on CHMinI finds the lowest. On a tie, the row
            ' the sort puts first wins. Example: CHMax3 values of 1.2, 4.5 and 2.0 pick 4.5 and
            ' that event's label.
            For I = 1 To 9
                ' maximum CH Data
                DV_PeakAccelSummary.Sort = "CHMax" & I & " Desc"
                MaxAccel_CH_Data(I) = DV_PeakAccelSummary(0)("CHMax" & I)
                MaxAccel_CH_EventTrigger(I) = DV_PeakAccelSummary(0)("EventTrig")

                ' minimum CH Data
                DV_PeakAccelSummary.Sort = "CHMin" & I & " Asc"
                MinAccel_CH_Data(I) = DV_PeakAccelSummary(0)("CHMin" & I)
                MinAccel_CH_EventTrigger(I) = DV_PeakAccelSummary(0)("EventTrig")
            Next

            ' ReDim resets every count to zero before the threshold loop fills them.
            ReDim EventsCount_ByTrigger_POS_WarnAlarm(2, 9, 1)

            Max_Pk_Acc = ""
            Max_Pk_time = ""
            Min_Pk_Acc = ""
            Min_Pk_time = ""
            PerfDate_Str = ""

            For I = 1 To 9
                ' Each channel's thresholds come from the DV_Temp row whose CH equals I. The
                ' threshold values are written into the filter text as stored, so the comparison
                ' uses the unscaled thresholds against the unscaled peaks.
                CH_RowIndex = DV_Temp.Find(I)
                TmpCH_TypeDefCol = DV_Temp(CH_RowIndex)
                ' get number of Warning Alarms for Positive
                DV_PeakAccelSummary.RowFilter = "(CHMax" & I & " > " & TmpCH_TypeDefCol("Alarm_Pos") & ")"
                EventsCount_ByTrigger_POS_WarnAlarm(2, I, 0) = DV_PeakAccelSummary.Count
                DV_PeakAccelSummary.RowFilter = "(CHMax" & I & " > " & TmpCH_TypeDefCol("Warn_Pos") & ") and (CHMax" & I & " <= " & TmpCH_TypeDefCol("Alarm_Pos") & ")"
                EventsCount_ByTrigger_POS_WarnAlarm(1, I, 0) = DV_PeakAccelSummary.Count
                DV_PeakAccelSummary.RowFilter = "(CHMax" & I & " <= " & TmpCH_TypeDefCol("Warn_Pos") & ")"
                EventsCount_ByTrigger_POS_WarnAlarm(0, I, 0) = DV_PeakAccelSummary.Count
                ' get number of Warning Alarms for Negative
                DV_PeakAccelSummary.RowFilter = "(CHMin" & I & " >= " & TmpCH_TypeDefCol("Warn_Neg") & ")"
                EventsCount_ByTrigger_POS_WarnAlarm(0, I, 1) = DV_PeakAccelSummary.Count
                DV_PeakAccelSummary.RowFilter = "(CHMin" & I & " < " & TmpCH_TypeDefCol("Warn_Neg") & ") and (CHMin" & I & " >= " & TmpCH_TypeDefCol("Alarm_Neg") & ")"
                EventsCount_ByTrigger_POS_WarnAlarm(1, I, 1) = DV_PeakAccelSummary.Count
                DV_PeakAccelSummary.RowFilter = "(CHMin" & I & " < " & TmpCH_TypeDefCol("Alarm_Neg") & ")"
                EventsCount_ByTrigger_POS_WarnAlarm(2, I, 1) = DV_PeakAccelSummary.Count


            Next

            ' Write the Summary Data
            TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
            ' For each channel this row shows the highest peak, its event label, the lowest peak
            ' and its label. Each peak is multiplied by U.Units(0).Constant, printed to two
            ' decimals and followed by U.Units(0).Label.
            TmpRow2.Cells.Add("Peak Acceleration")
            TmpRow2.Cells(0).Font = Font.HelveticaBold

            For I = 1 To 9
                TmpString = "---"

                ' SetupChans is read at I - 1 for channel I. A channel whose entry is in neither
                ' the signal-mode nor the timer-mode dynamic group shows "---". Every threshold
                ' row below repeats this same test.
                If (ORSensorSetup.SetupChans(I - 1).IncludeInSignalModeDynamicGroup) Or (ORSensorSetup.SetupChans(I - 1).IncludeInTimerModeDynamicGroup) Then
                    ' single with limits
                    Max_Pk_Acc = Format(MaxAccel_CH_Data(I) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                    Max_Pk_time = MaxAccel_CH_EventTrigger(I)

                    Min_Pk_Acc = Format(MinAccel_CH_Data(I) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                    Min_Pk_time = MinAccel_CH_EventTrigger(I)

                    ' The lines are joined with vbCrLf, so each included channel cell stacks four
                    ' lines: highest peak, its event, lowest peak, its event.
                    TmpString = Max_Pk_Acc & vbCrLf & Max_Pk_time & vbCrLf & Min_Pk_Acc & vbCrLf & Min_Pk_time

                End If

                TmpRow2.Cells.Add(TmpString)
            Next

            PreviousRow_Height = TmpRow2.ActualRowHeight


            TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
            TmpRow2.CellDefault.BackgroundColor = RgbColor.Navy
            TmpRow2.CellDefault.TextColor = RgbColor.White
            TmpRow2.Cells.Add("Number of Events")
            ' Example: 24 events split into 4 signal and 20 timer read "24 Events (Signal:4
            ' Timer:20) selected for Summary in this Recording Session".
            TmpRow2.Cells.Add(EventsCount_ByTrigger(2) & " Events (Signal:" & EventsCount_ByTrigger(0) & "  Timer:" & EventsCount_ByTrigger(1) & ") selected for Summary in this Recording Session")
            TmpRow2.Cells(1).ColumnSpan = 9
            TmpRow2.Cells(1).Align = TextAlign.Center

            ' do the titles for the alarm, etc.
            TmpRow2.Cells.Add("")
            ' The empty cell added just before fills the eleventh column of the events row. The
            ' grey row started here labels the positive rows beneath it.
            TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
            TmpRow2.CellDefault.BackgroundColor = RgbColor.Gainsboro
            TmpRow2.CellDefault.TextColor = RgbColor.DarkGray
            TmpRow2.CellDefault.FontSize = 16
            TmpRow2.Cells.Add("")
            TmpRow2.Cells.Add("Positive (+)")
            TmpRow2.Cells(0).BackgroundColor = RgbColor.White
            TmpRow2.Cells(1).ColumnSpan = 9
            TmpRow2.Cells(1).Align = TextAlign.Center
            PreviousRow_Height = TmpRow2.ActualRowHeight

            ' positive

            TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
            ' From top to bottom the rows run Alarm, Warning and Acceptable for the positive side,
            ' then a "Zero" band, then Acceptable, Warning and Alarm for the negative side, then
            ' "Negative (-)". The table therefore reads as an axis from most positive to most
            ' negative.
            TmpRow2.CellDefault.Align = TextAlign.Center
            TmpRow2.Cells.Add("Alarm")
            TmpRow2.Cells(0).Font = Font.HelveticaBold
            TmpRow2.Cells(0).Align = TextAlign.Right

            For I = 1 To 9

                TmpString = "---"
                If (ORSensorSetup.SetupChans(I - 1).IncludeInSignalModeDynamicGroup) Or (ORSensorSetup.SetupChans(I - 1).IncludeInTimerModeDynamicGroup) Then
                    ' Each included cell stacks three lines: the count of events in the band, the
                    ' word "Exceeded" or "Under", and the threshold, scaled and labelled like the
                    ' peaks. Example: 3 events over an alarm threshold of 5 with a constant of 1
                    ' read "3", "Exceeded" and "5.00" followed by the label.
                    Max_Pk_Acc = Format(EventsCount_ByTrigger_POS_WarnAlarm(2, I, 0), "f0")
                    Max_Pk_time = "Exceeded"

                    Min_Pk_Acc = Format(DV_Temp(I - 1)("Alarm_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label

                    TmpString = Max_Pk_Acc & vbCrLf & Max_Pk_time & vbCrLf & Min_Pk_Acc

                End If

                TmpRow2.Cells.Add(TmpString)

                ' if this is exceeded then turn it red

                If EventsCount_ByTrigger_POS_WarnAlarm(2, I, 0) > 0 Then
                    TmpRow2.Cells(I).BackgroundColor = RgbColor.Red
                End If
            Next
            PreviousRow_Height = TmpRow2.ActualRowHeight


            TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
            TmpRow2.CellDefault.Align = TextAlign.Center
            TmpRow2.Cells.Add("Warning")
            TmpRow2.Cells(0).Font = Font.HelveticaBold
            TmpRow2.Cells(0).Align = TextAlign.Right

            For I = 1 To 9

                TmpString = "---"
                If (ORSensorSetup.SetupChans(I - 1).IncludeInSignalModeDynamicGroup) Or (ORSensorSetup.SetupChans(I - 1).IncludeInTimerModeDynamicGroup) Then
                    Max_Pk_Acc = Format(EventsCount_ByTrigger_POS_WarnAlarm(1, I, 0), "f0")
                    Max_Pk_time = "Exceeded"

                    Min_Pk_Acc = Format(DV_Temp(I - 1)("Warn_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label

                    TmpString = Max_Pk_Acc & vbCrLf & Max_Pk_time & vbCrLf & Min_Pk_Acc

                End If

                TmpRow2.Cells.Add(TmpString)

                ' if this is exceeded then turn it yellow

                If EventsCount_ByTrigger_POS_WarnAlarm(1, I, 0) > 0 Then
                    TmpRow2.Cells(I).BackgroundColor = RgbColor.Yellow
                End If
            Next
            PreviousRow_Height = TmpRow2.ActualRowHeight

            ' positive

            TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
            TmpRow2.CellDefault.Align = TextAlign.Center
            TmpRow2.Cells.Add("Acceptable")
            TmpRow2.Cells(0).Font = Font.HelveticaBold
            TmpRow2.Cells(0).Align = TextAlign.Right

            For I = 1 To 9

                TmpString = "---"
                If (ORSensorSetup.SetupChans(I - 1).IncludeInSignalModeDynamicGroup) Or (ORSensorSetup.SetupChans(I - 1).IncludeInTimerModeDynamicGroup) Then
                    Max_Pk_Acc = Format(EventsCount_ByTrigger_POS_WarnAlarm(0, I, 0), "f0")
                    Max_Pk_time = "Under"

                    ' The Acceptable row shows Warn_Pos as its bound, because acceptable on this
                    ' side means at or below that value.
                    Min_Pk_Acc = Format(DV_Temp(I - 1)("Warn_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label

                    TmpString = Max_Pk_Acc & vbCrLf & Max_Pk_time & vbCrLf & Min_Pk_Acc

                End If

                TmpRow2.Cells.Add(TmpString)

                ' if nothing is exceeded then turn it green

                If (EventsCount_ByTrigger_POS_WarnAlarm(1, I, 0) = 0) And (EventsCount_ByTrigger_POS_WarnAlarm(2, I, 0) = 0) Then
                    TmpRow2.Cells(I).BackgroundColor = RgbColor.Green
                End If
            Next
            PreviousRow_Height = TmpRow2.ActualRowHeight

            ' negative

            TmpRow2 = Table_AddRow(TmpTable2, RgbColor.Gainsboro)
            TmpRow2.CellDefault.Align = TextAlign.Center
            TmpRow2.CellDefault.TextColor = RgbColor.DarkGray
            TmpRow2.CellDefault.FontSize = 16
            TmpRow2.Cells.Add("")
            ' The "Zero" band sits between the positive and negative rows. Like the other band
            ' rows, it has a white label cell and a grey cell spanning nine columns.
            TmpRow2.Cells.Add("Zero")
            TmpRow2.Cells(0).BackgroundColor = RgbColor.White
            TmpRow2.Cells(1).ColumnSpan = 9

            TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
            TmpRow2.CellDefault.Align = TextAlign.Center
            TmpRow2.Cells.Add("Acceptable")
            TmpRow2.Cells(0).Font = Font.HelveticaBold
            TmpRow2.Cells(0).Align = TextAlign.Right

            For I = 1 To 9

                TmpString = "---"
                If (ORSensorSetup.SetupChans(I - 1).IncludeInSignalModeDynamicGroup) Or (ORSensorSetup.SetupChans(I - 1).IncludeInTimerModeDynamicGroup) Then
                    Max_Pk_Acc = Format(EventsCount_ByTrigger_POS_WarnAlarm(0, I, 1), "f0")
                    Max_Pk_time = "Under"

                    ' The negative rows print Warn_Neg or Alarm_Neg, scaled and labelled the same
                    ' way as on the positive side.
                    Min_Pk_Acc = Format(DV_Temp(I - 1)("Warn_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label

                    TmpString = Max_Pk_Acc & vbCrLf & Max_Pk_time & vbCrLf & Min_Pk_Acc

                End If

                TmpRow2.Cells.Add(TmpString)

                ' if nothing is exceeded then turn it green

                If (EventsCount_ByTrigger_POS_WarnAlarm(1, I, 1) = 0) And (EventsCount_ByTrigger_POS_WarnAlarm(2, I, 1) = 0) Then
                    TmpRow2.Cells(I).BackgroundColor = RgbColor.Green
                End If
            Next
            PreviousRow_Height = TmpRow2.ActualRowHeight

            TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
            TmpRow2.CellDefault.Align = TextAlign.Center
            TmpRow2.Cells.Add("Warning")
            TmpRow2.Cells(0).Font = Font.HelveticaBold
            TmpRow2.Cells(0).Align = TextAlign.Right

            For I = 1 To 9

                TmpString = "---"
                If (ORSensorSetup.SetupChans(I - 1).IncludeInSignalModeDynamicGroup) Or (ORSensorSetup.SetupChans(I - 1).IncludeInTimerModeDynamicGroup) Then
                    Max_Pk_Acc = Format(EventsCount_ByTrigger_POS_WarnAlarm(1, I, 1), "f0")
                    Max_Pk_time = "Exceeded"

                    Min_Pk_Acc = Format(DV_Temp(I - 1)("Warn_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label

                    TmpString = Max_Pk_Acc & vbCrLf & Max_Pk_time & vbCrLf & Min_Pk_Acc

                End If

                TmpRow2.Cells.Add(TmpString)

                ' if this is exceeded then turn it yellow

                If EventsCount_ByTrigger_POS_WarnAlarm(1, I, 1) > 0 Then
                    TmpRow2.Cells(I).BackgroundColor = RgbColor.Yellow
                End If
            Next
            PreviousRow_Height = TmpRow2.ActualRowHeight

            TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
            TmpRow2.CellDefault.Align = TextAlign.Center
            TmpRow2.Cells.Add("Alarm")
            TmpRow2.Cells(0).Font = Font.HelveticaBold
            TmpRow2.Cells(0).Align = TextAlign.Right

            For I = 1 To 9

                TmpString = "---"
                If (ORSensorSetup.SetupChans(I - 1).IncludeInSignalModeDynamicGroup) Or (ORSensorSetup.SetupChans(I - 1).IncludeInTimerModeDynamicGroup) Then
                    Max_Pk_Acc = Format(EventsCount_ByTrigger_POS_WarnAlarm(2, I, 1), "f0")
                    Max_Pk_time = "Exceeded"

                    Min_Pk_Acc = Format(DV_Temp(I - 1)("Alarm_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label

                    TmpString = Max_Pk_Acc & vbCrLf & Max_Pk_time & vbCrLf & Min_Pk_Acc

                End If

                TmpRow2.Cells.Add(TmpString)

                ' if this is exceeded then turn it red

                If EventsCount_ByTrigger_POS_WarnAlarm(2, I, 1) > 0 Then
                    TmpRow2.Cells(I).BackgroundColor = RgbColor.Red
                End If
            Next
            PreviousRow_Height = TmpRow2.ActualRowHeight

            TmpRow2 = Table_AddRow(TmpTable2, RgbColor.Gainsboro)
            TmpRow2.CellDefault.Align = TextAlign.Center
            TmpRow2.CellDefault.TextColor = RgbColor.DarkGray
            TmpRow2.CellDefault.FontSize = 16
            TmpRow2.Cells.Add("")
            TmpRow2.Cells.Add("Negative (-)")
            TmpRow2.Cells(0).BackgroundColor = RgbColor.White
            TmpRow2.Cells(1).ColumnSpan = 9

            ' A navy bar spanning ten columns closes the summary table.
            TmpRow2 = Table_AddRow(TmpTable2, RgbColor.Navy)
            TmpRow2.Cells.Add("")
            TmpRow2.Cells(0).ColumnSpan = 10

            ' GetRequiredHeight sizes the table to fit its rows before it goes to PDF_TableToPage,
            ' together with the running PNumber and Page_Y.
            TmpTable2.Height = TmpTable2.GetRequiredHeight
            PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, Page_Y, TmpTable2)

        End If

        ReDim TempDuration_EventCount(12)
        ' TempRangeInterval_Sec comes from the setup's TimerModeWakeupInterval. It is the time
        ' that each timer event stands for: every duration below is an event count multiplied by
        ' this value.
        TempRangeInterval_Sec = ORSensorSetup.SetupGen.TimerModeWakeupInterval


        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________
        ' begin Temperature
        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________

        ' average Rate
        DV_Events = New DataView(DS.Tables("Events"))
        DV_Events.RowFilter = EventMaster_Filter & " AND TriggerMethodID = 1"
        DV_Events.Sort = "EventTime DESC"

        If DV_Events.Count > 0 Then
            ' update beginning and ending rate avg
            Temp_LowIndex = 3600 / TempRangeInterval_Sec
            Temp_LowIndex = Math.Min(Temp_LowIndex, DV_Events.Count)
            TmpAvgVelChg = ChangeRateT(Temp_LowIndex, DV_Events)
            TmpAvgVelChg = U.TempIncreamentConv_Out(TmpAvgVelChg)
        End If

        DV_Events = New DataView(DS.Tables("Events"))
        DV_Events.RowFilter = EventMaster_Filter & " AND TriggerMethodID = 1"
        ' This is a fresh view of the same timer events, sorted by Temperature descending, so row
        ' 0 holds the highest reading and the last row the lowest. With no timer events, the "---"
        ' texts and the zero duration stay as set.
        DV_Events.Sort = "Temperature DESC"

        TempStr = "---"
        RHStr = "---"
        TmpDuration_sec = 0

        If DV_Events.Count > 0 Then
            ' Process
            V_Temp = DV_Events(0)("Temperature")
            V_RH = DV_Events(DV_Events.Count - 1)("Temperature")

            ' Example: 144 timer events at an interval of 600 give 86,400 seconds recorded.
            TmpDuration_sec = DV_Events.Count * TempRangeInterval_Sec
            'calculate HH:MM:SS for the duration_sec

            TempStr = Format(U.TempConv_Out(V_Temp), "f2") & " " & U.Units(6).Label
            RHStr = Format(U.TempConv_Out(V_RH), "f2") & " " & U.Units(6).Label
        End If

        ' The current mode of unit 6 is saved, and then U.SetUnit(6, 0) runs before the band
        ' bounds go through U.TempConv_In. The saved mode is handed back to U.SetUnit for the
        ' change-rate row and again when the temperature section ends. A return between these
        ' calls would leave unit 6 in mode 0.
        UnitMode_Bak = U.Units(6).UnitMode


        U.SetUnit(6, 0)
        '100 - 110

        Dim TRMethod = DV_Events.RowFilter
        DV_Events.RowFilter = TRMethod & " AND Temperature >= " & U.TempConv_In(110)
        TempDuration_EventCount(0) = DV_Events.Count


        DV_Events.RowFilter = TRMethod & " AND (Temperature >= " & U.TempConv_In(100) & " AND Temperature < " & U.TempConv_In(110) & ")"
        TempDuration_EventCount(1) = DV_Events.Count


        DV_Events.RowFilter = TRMethod & " AND (Temperature >= " & U.TempConv_In(90) & " AND Temperature < " & U.TempConv_In(100) & ")"
        TempDuration_EventCount(2) = DV_Events.Count


        DV_Events.RowFilter = TRMethod & " AND (Temperature >= " & U.TempConv_In(80) & " AND Temperature < " & U.TempConv_In(90) & ")"
        TempDuration_EventCount(3) = DV_Events.Count

        DV_Events.RowFilter = TRMethod & " AND (Temperature >= " & U.TempConv_In(70) & " AND Temperature < " & U.TempConv_In(80) & ")"
        TempDuration_EventCount(4) = DV_Events.Count

        DV_Events.RowFilter = TRMethod & " AND (Temperature >= " & U.TempConv_In(60) & " AND Temperature < " & U.TempConv_In(70) & ")"
        TempDuration_EventCount(5) = DV_Events.Count

        DV_Events.RowFilter = TRMethod & " AND (Temperature >= " & U.TempConv_In(50) & " AND Temperature < " & U.TempConv_In(60) & ")"
        TempDuration_EventCount(6) = DV_Events.Count

        DV_Events.RowFilter = TRMethod & " AND (Temperature >= " & U.TempConv_In(40) & " AND Temperature < " & U.TempConv_In(50) & ")"
        TempDuration_EventCount(7) = DV_Events.Count

        DV_Events.RowFilter = TRMethod & " AND (Temperature >= " & U.TempConv_In(30) & " AND Temperature < " & U.TempConv_In(40) & ")"
        TempDuration_EventCount(8) = DV_Events.Count

        DV_Events.RowFilter = TRMethod & " AND (Temperature >= " & U.TempConv_In(20) & " AND Temperature < " & U.TempConv_In(30) & ")"
        TempDuration_EventCount(9) = DV_Events.Count

        DV_Events.RowFilter = TRMethod & " AND (Temperature >= " & U.TempConv_In(10) & " AND Temperature < " & U.TempConv_In(20) & ")"
        TempDuration_EventCount(10) = DV_Events.Count

        DV_Events.RowFilter = TRMethod & " AND (Temperature >= " & U.TempConv_In(0) & " AND Temperature < " & U.TempConv_In(10) & ")"
        TempDuration_EventCount(11) = DV_Events.Count

        DV_Events.RowFilter = TRMethod & " AND Temperature < " & U.TempConv_In(0)
        TempDuration_EventCount(12) = DV_Events.Count

        '******
        TmpTable2 = New Table2(0, 0, PageWidth, 1)
        TmpTable2.Border.LineStyle = LineStyle.None
        TmpTable2.CellDefault.Border.Width = 0.25
        TmpTable2.CellDefault.Border.Color = RgbColor.Silver
        TmpTable2.RepeatColumnHeaderCount = 1

        TmpTable2.Columns.Add(InToPT(2))
        TmpTable2.Columns.Add(InToPT(2))
        TmpTable2.Columns.Add(InToPT(2))
        TmpTable2.Columns.Add(PageWidth - InToPT(6))

        TmpRow2 = Table_AddRow(TmpTable2, RgbColor.Navy)
        TmpRow2.CellDefault.TextColor = RgbColor.White
        TmpRow2.Cells.Add("Temperature Report")
        TmpRow2.Cells(0).Align = TextAlign.Left
        TmpRow2.Cells.Add("")
        TmpRow2.Cells(1).ColumnSpan = 3

        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("High Temperature")
        TmpRow2.Cells.Add(TempStr)
        TmpRow2.Cells(1).ColumnSpan = 3
        ' The high value cell turns red when the highest reading is above what U.TempConv_In
        ' returns for 105. V_Temp stays 0 when there are no timer events.
        If V_Temp > U.TempConv_In(105) Then TmpRow2.Cells(1).BackgroundColor = RgbColor.Red


        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("Low Temperature")
        TmpRow2.Cells.Add(RHStr)
        TmpRow2.Cells(1).ColumnSpan = 3

        ' The change-rate row appears only when TimerMemoryProtection is 1 or 2. Its rate was
        ' converted in the user's mode, so unit 6 is back in that mode while the row is made.
        If (ORSensorSetup.SetupGen.TimerMemoryProtection = 1) Or (ORSensorSetup.SetupGen.TimerMemoryProtection = 2) Then
            U.SetUnit(6, UnitMode_Bak)
            TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
            TmpRow2.Cells.Add("Maximum Temperature Change Rate")
            TmpRow2.Cells.Add(Format(TmpAvgVelChg, "f2") & " " & U.Units(6).Label & "/hour")
            ' When temperature alarms are on, the alarm rate limit goes through the same
            ' conversion as the measured rate before the two are compared. The cell turns red when
            ' the limit is below the measured rate.
            If SHM_TRHP.AlarmTemperature Then
                If (U.TempIncreamentConv_Out(SHM_TRHP.MaxTemperatureRate) < TmpAvgVelChg) Then TmpRow2.Cells(1).BackgroundColor = RgbColor.Red
            End If
            TmpRow2.Cells(1).ColumnSpan = 3
            U.SetUnit(6, 0)
        End If

        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("Total Time Recorded")
        ' TimeSecToDHMS receives the total seconds worked out above, which is 0 when no timer
        ' events were found.
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpDuration_sec))
        TmpRow2.Cells(1).ColumnSpan = 3
        '***************************
        TmpRow2 = Table_AddRow(TmpTable2, RgbColor.Navy)
        TmpRow2.CellDefault.TextColor = RgbColor.White
        TmpRow2.Cells.Add("Temperature Range")     '0
        TmpRow2.Cells.Add("Observed" & vbCrLf & "Time at Temperature") '1 096056 changed for SW037
        TmpRow2.Cells(1).Align = TextAlign.Center
        ' With temperature alarms on, the header row gains a spacer cell and a parameters heading,
        ' and band rows 0 to 2 gain a parameters cell spanning two columns. With alarms off, these
        ' rows have only two cells.
        If SHM_TRHP.AlarmTemperature Then
            TmpRow2.Cells.Add("")
            TmpRow2.Cells(2).BackgroundColor = Header_BackColor
            TmpRow2.Cells(2).Border.Color = Header_BackColor
            TmpRow2.Cells(2).Border.Top.Color = RgbColor.Silver
            TmpRow2.Cells(2).Border.Left.Color = RgbColor.Silver

            TmpRow2.Cells.Add("Alarm Temperature" & vbCrLf & "Parameters")
            TmpRow2.Cells(3).Align = TextAlign.Center
        End If


        ' Every band starts white, and the alarm block below recolours only the bands it covers.
        ReDim TempDuration_Symbols(12)
        For II = 0 To 12
            TempDuration_Symbols(II) = RgbColor.White
        Next


        If SHM_TRHP.AlarmTemperature Then
            ' Temp_HighIndex comes from Get_ndx on the high alarm temperature, and Temp_LowIndex
            ' is one past Get_ndx on the low one. Slots 0 to Temp_HighIndex form the high zone and
            ' slots Temp_LowIndex to 12 the low zone. The slots between the two zones turn green.
            ' HighDuration and LowDuration start at zero as locals and are summed only once per
            ' call.
            Temp_HighIndex = Get_ndx(SHM_TRHP.TemperatureHigh)
            Temp_LowIndex = Get_ndx(SHM_TRHP.TemperatureLow) + 1

            For II = 0 To Temp_HighIndex    'get total time for PriAlarm
                HighDuration = HighDuration + (TempDuration_EventCount(II) * TempRangeInterval_Sec)
            Next

            For II = Temp_LowIndex To 12    'get total time for PriAlarm
                LowDuration = LowDuration + (TempDuration_EventCount(II) * TempRangeInterval_Sec)
            Next

            ' If a zone's total time reaches its duration setting times 60, every non-empty slot
            ' in that zone turns red, and empty slots stay white. Example: with an interval of
            ' 600, slots 0 and 1 holding 2 and 3 events, and Temp_HighIndex 1, HighDuration is
            ' 3000. A TDurationHigh of 45 gives 2700, so both slots turn red.
            For II = 0 To Temp_HighIndex
                If (TempDuration_EventCount(II) > 0) Then
                    If HighDuration >= (SHM_TRHP.TDurationHigh * 60) Then TempDuration_Symbols(II) = RgbColor.Red
                End If
            Next

            ' This loop does nothing when Temp_LowIndex - 1 is below Temp_HighIndex + 1.
            For II = Temp_HighIndex + 1 To Temp_LowIndex - 1
                TempDuration_Symbols(II) = RgbColor.Green
            Next

            For II = Temp_LowIndex To 12
                If (TempDuration_EventCount(II) > 0) Then
                    If LowDuration >= (SHM_TRHP.TDurationLow * 60) Then TempDuration_Symbols(II) = RgbColor.Red
                End If
            Next
        End If

        ' >= 110 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        ' The band labels read U.Units(6).Label while unit 6 is in mode 0, the same mode the band
        ' bounds were converted in.
        TmpRow2.Cells.Add(">= 110 " & U.Units(6).Label)
        ' TmpLong holds the band's seconds, the event count times the interval, before
        ' TimeSecToDHMS formats it.
        TmpLong = TempDuration_EventCount(0) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))

        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(0)
        ' Slot 0's parameter cell shows the change-rate limit only when TimerMemoryProtection is 1
        ' or 2 and temperature alarms are on. This matches the conditions for the change-rate row
        ' above.
        If (ORSensorSetup.SetupGen.TimerMemoryProtection = 1) Or (ORSensorSetup.SetupGen.TimerMemoryProtection = 2) Then
            If (SHM_TRHP.AlarmTemperature) Then
                TmpRow2.Cells.Add("Change Rate:     " & U.TempIncreamentConv_Out(SHM_TRHP.MaxTemperatureRate) & " " & U.Units(6).Label & "/hour")
                TmpRow2.Cells(2).BackgroundColor = Header_BackColor
                TmpRow2.Cells(2).ColumnSpan = 2
                TmpRow2.Cells(2).Align = TextAlign.Right
                TmpRow2.Cells(2).Border.Color = Header_BackColor
                TmpRow2.Cells(2).Border.Left.Color = RgbColor.Silver
            End If
        End If

        ' >= 100 C AND < 110 C

        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 100 " & U.Units(6).Label & " AND < 110 " & U.Units(6).Label)
        TmpRow2.Cells.Add(TimeSecToDHMS(TempDuration_EventCount(1) * TempRangeInterval_Sec))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(1)
        If (SHM_TRHP.AlarmTemperature) Then
            ' Slot 1's row shows the high alarm temperature as stored, followed by FormatDuration
            ' of its duration setting. Slot 2's row shows the low setting in the same way.
            TmpRow2.Cells.Add("Range: >= " & SHM_TRHP.TemperatureHigh.ToString & U.Units(6).Label & "     " & FormatDuration(SHM_TRHP.TDurationHigh))
            TmpRow2.Cells(2).BackgroundColor = Header_BackColor
            TmpRow2.Cells(2).ColumnSpan = 2
            TmpRow2.Cells(2).Align = TextAlign.Right
            TmpRow2.Cells(2).Border.Color = Header_BackColor
            TmpRow2.Cells(2).Border.Left.Color = RgbColor.Silver
        End If
        ' >= 90 C AND < 100 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 90 " & U.Units(6).Label & " AND < 100 " & U.Units(6).Label)
        TmpLong = TempDuration_EventCount(2) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(2)

        If (SHM_TRHP.AlarmTemperature) Then
            TmpRow2.Cells.Add("Range:   < " & SHM_TRHP.TemperatureLow.ToString & U.Units(6).Label & "     " & FormatDuration(SHM_TRHP.TDurationLow))
            TmpRow2.Cells(2).BackgroundColor = Header_BackColor
            TmpRow2.Cells(2).ColumnSpan = 2
            TmpRow2.Cells(2).Align = TextAlign.Right
            TmpRow2.Cells(2).Border.Color = Header_BackColor
            TmpRow2.Cells(2).Border.Left.Color = RgbColor.Silver
        End If
        ' >= 80 C AND < 90 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 80 " & U.Units(6).Label & " AND < 90 " & U.Units(6).Label)
        TmpLong = TempDuration_EventCount(3) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(3)
        ' >= 70 C AND < 80 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 70 " & U.Units(6).Label & " AND < 80 " & U.Units(6).Label)
        TmpLong = TempDuration_EventCount(4) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(4)
        ' >= 60 C AND < 70 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 60 " & U.Units(6).Label & " AND < 70 " & U.Units(6).Label)
        TmpLong = TempDuration_EventCount(5) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(5)
        ' >= 50 C AND < 60 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 50 " & U.Units(6).Label & " AND < 60 " & U.Units(6).Label)
        TmpLong = TempDuration_EventCount(6) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(6)
        ' >= 40 C AND < 50 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 40 " & U.Units(6).Label & " AND < 50 " & U.Units(6).Label)
        TmpLong = TempDuration_EventCount(7) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(7)
        ' >= 30 C AND < 40 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 30 " & U.Units(6).Label & " AND < 40 " & U.Units(6).Label)
        TmpLong = TempDuration_EventCount(8) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(8)
        ' >= 20 C AND < 30 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 20 " & U.Units(6).Label & " AND < 30 " & U.Units(6).Label)
        TmpLong = TempDuration_EventCount(9) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(9)
        ' >= 10 C AND < 20 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 10 " & U.Units(6).Label & " AND < 20 " & U.Units(6).Label)
        TmpLong = TempDuration_EventCount(10) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(10)
        ' >= 0 C AND < 10 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 0 " & U.Units(6).Label & " AND < 10 " & U.Units(6).Label)
        TmpLong = TempDuration_EventCount(11) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(11)
        ' < 0 C
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("< 0 " & U.Units(6).Label)
        TmpLong = TempDuration_EventCount(12) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(12)

        TmpRow2 = Table_AddRow(TmpTable2, RgbColor.Navy)
        TmpRow2.Cells.Add("")
        TmpRow2.Cells(0).ColumnSpan = 4

        ' The caller's unit 6 mode is restored here. The height set next is computed again later,
        ' because the humidity rows are appended to this same table.
        U.SetUnit(6, UnitMode_Bak)
        TmpTable2.Height = TmpTable2.GetRequiredHeight

        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________
        ' Temperature End
        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________



        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________
        ' Humidity Start
        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________

        DV_Events = New DataView(DS.Tables("Events"))
        DV_Events.RowFilter = EventMaster_Filter & " AND TriggerMethodID = 1"
        ' Humidity uses the same timer events and interval. After sorting by RH descending, row 0
        ' gives the highest reading and the last row the lowest. The values are printed as stored,
        ' followed by U.Units(7).Label, with no scaling.
        DV_Events.Sort = "RH DESC"

        TempStr = "---"
        RHStr = "---"
        TmpDuration_sec = 0

        If DV_Events.Count > 0 Then
            ' Process
            V_RH = DV_Events(0)("RH")
            RH_MinMax = DV_Events(DV_Events.Count - 1)("RH")
            TmpDuration_sec = DV_Events.Count * TempRangeInterval_Sec
            'calculate HH:MM:SS for the duration_sec

            TempStr = Format(V_RH, "f2") & " " & U.Units(7).Label
            RHStr = Format(RH_MinMax, "f2") & " " & U.Units(7).Label
        End If

        ' TRMethod is refreshed to this view's base filter. Ten fixed bands, in steps of 10 from
        ' ">= 90" in slot 0 to "< 10" in slot 9, reuse slots 0 to 9 of TempDuration_EventCount.
        ' Slots 10 to 12 keep their temperature counts but are not read in this section. Example:
        ' an RH of 80 counts in slot 1.
        TRMethod = DV_Events.RowFilter
        DV_Events.RowFilter = TRMethod & " AND RH >= 90"
        TempDuration_EventCount(0) = DV_Events.Count
        DV_Events.RowFilter = TRMethod & " AND (RH >= 80 AND RH < 90)"
        TempDuration_EventCount(1) = DV_Events.Count
        DV_Events.RowFilter = TRMethod & " AND (RH >= 70 AND RH < 80)"
        TempDuration_EventCount(2) = DV_Events.Count
        DV_Events.RowFilter = TRMethod & " AND (RH >= 60 AND RH < 70)"
        TempDuration_EventCount(3) = DV_Events.Count
        DV_Events.RowFilter = TRMethod & " AND (RH >= 50 AND RH < 60)"
        TempDuration_EventCount(4) = DV_Events.Count
        DV_Events.RowFilter = TRMethod & " AND (RH >= 40 AND RH < 50)"
        TempDuration_EventCount(5) = DV_Events.Count
        DV_Events.RowFilter = TRMethod & " AND (RH >= 30 AND RH < 40)"
        TempDuration_EventCount(6) = DV_Events.Count
        DV_Events.RowFilter = TRMethod & " AND (RH >= 20 AND RH < 30)"
        TempDuration_EventCount(7) = DV_Events.Count
        DV_Events.RowFilter = TRMethod & " AND (RH >= 10 AND RH < 20)"
        TempDuration_EventCount(8) = DV_Events.Count
        DV_Events.RowFilter = TRMethod & " AND RH < 10"
        TempDuration_EventCount(9) = DV_Events.Count

        ' The humidity rows follow the temperature rows in the same four-column table and use the
        ' same layout.
        TmpRow2 = Table_AddRow(TmpTable2, RgbColor.Navy)
        TmpRow2.CellDefault.TextColor = RgbColor.White
        TmpRow2.Cells.Add("Humidity Report")
        TmpRow2.Cells(0).Align = TextAlign.Left
        TmpRow2.Cells.Add("")
        TmpRow2.Cells(1).ColumnSpan = 3

        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("High Humidity")
        TmpRow2.Cells.Add(TempStr)
        TmpRow2.Cells(1).ColumnSpan = 3

        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("Low Humidity")
        TmpRow2.Cells.Add(RHStr)
        TmpRow2.Cells(1).ColumnSpan = 3

        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("Total Time Recorded")
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpDuration_sec))
        TmpRow2.Cells(1).ColumnSpan = 3

        TmpRow2 = Table_AddRow(TmpTable2, RgbColor.Navy)
        TmpRow2.CellDefault.TextColor = RgbColor.White
        TmpRow2.Cells.Add("Humidity Range")     '0
        TmpRow2.Cells.Add("Observed" & vbCrLf & "Time at Humidity") '1 096056 changed for SW037
        TmpRow2.Cells(1).Align = TextAlign.Center
        If SHM_TRHP.AlarmHumidity Then
            TmpRow2.Cells.Add("")
            TmpRow2.Cells(2).BackgroundColor = Header_BackColor
            TmpRow2.Cells(2).Border.Color = Header_BackColor
            TmpRow2.Cells(2).Border.Top.Color = RgbColor.Silver
            TmpRow2.Cells(2).Border.Left.Color = RgbColor.Silver

            TmpRow2.Cells.Add("Alarm Humidity" & vbCrLf & "Parameters")
            TmpRow2.Cells(3).Align = TextAlign.Center
        End If

        For II = 0 To 12
            ' Header_BackColor is white at this point on both paths above, so every humidity band
            ' starts white, as in the temperature section.
            TempDuration_Symbols(II) = Header_BackColor
        Next

        If SHM_TRHP.AlarmHumidity Then
            ' This uses the temperature zone scheme over slots 0 to 9. RH_HighIndex comes from
            ' Get_ndx on HumidityHigh + 20, and RH_LowIndex is one past Get_ndx on HumidityLow +
            ' 20. The zone totals are compared with RHDurationHigh and RHDurationLow times 60.
            ' Non-empty slots in a zone that has reached its limit turn red, and the slots between
            ' the zones turn green.
            RH_HighIndex = Get_ndx(SHM_TRHP.HumidityHigh + 20)
            RH_LowIndex = Get_ndx(SHM_TRHP.HumidityLow + 20) + 1

            For II = 0 To RH_HighIndex
                RH_HighDuration = RH_HighDuration + (TempDuration_EventCount(II) * TempRangeInterval_Sec)
            Next

            For II = RH_LowIndex To 9
                RH_LowDuration = RH_LowDuration + (TempDuration_EventCount(II) * TempRangeInterval_Sec)
            Next

            For II = 0 To RH_HighIndex
                ' get total time for Alarm
                If (TempDuration_EventCount(II) > 0) Then
                    If RH_HighDuration >= (SHM_TRHP.RHDurationHigh * 60) Then TempDuration_Symbols(II) = RgbColor.Red
                End If

            Next

            For II = RH_HighIndex + 1 To RH_LowIndex - 1
                TempDuration_Symbols(II) = RgbColor.Green
            Next

            For II = RH_LowIndex To 9
                If (TempDuration_EventCount(II) > 0) Then
                    If RH_LowDuration >= (SHM_TRHP.RHDurationLow * 60) Then TempDuration_Symbols(II) = RgbColor.Red
                End If
            Next
        End If

        ' >= 90 %
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 90 " & U.Units(7).Label)

        TmpLong = TempDuration_EventCount(0) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(0)

        If (SHM_TRHP.AlarmHumidity) Then
            ' When humidity alarms are on, the rows for slots 0 and 1 carry the high and low
            ' humidity settings, each followed by FormatDuration of its duration.
            TmpRow2.Cells.Add("Range: >= " & SHM_TRHP.HumidityHigh.ToString & U.Units(7).Label & "     " & FormatDuration(SHM_TRHP.RHDurationHigh))
            TmpRow2.Cells(2).BackgroundColor = Header_BackColor
            TmpRow2.Cells(2).ColumnSpan = 2
            TmpRow2.Cells(2).Align = TextAlign.Right
            TmpRow2.Cells(2).Border.Color = Header_BackColor
            TmpRow2.Cells(2).Border.Left.Color = RgbColor.Silver
        End If


        ' >= 80 % AND < 90 %
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 80 " & U.Units(7).Label & " AND < 90 " & U.Units(7).Label)
        TmpLong = TempDuration_EventCount(1) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(1)

        If (SHM_TRHP.AlarmHumidity) Then
            TmpRow2.Cells.Add("Range:   < " & SHM_TRHP.HumidityLow.ToString & U.Units(7).Label & "     " & FormatDuration(SHM_TRHP.RHDurationLow))
            TmpRow2.Cells(2).BackgroundColor = Header_BackColor
            TmpRow2.Cells(2).ColumnSpan = 2
            TmpRow2.Cells(2).Align = TextAlign.Right
            TmpRow2.Cells(2).Border.Color = Header_BackColor
            TmpRow2.Cells(2).Border.Left.Color = RgbColor.Silver
        End If

        ' >= 70 % AND < 80 %
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 70 " & U.Units(7).Label & " AND < 80 " & U.Units(7).Label)
        TmpLong = TempDuration_EventCount(2) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(2)
        ' >= 60 % AND < 70 %
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 60 " & U.Units(7).Label & " AND < 70 " & U.Units(7).Label)
        TmpLong = TempDuration_EventCount(3) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(3)
        ' >= 50 % AND < 60 %
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 50 " & U.Units(7).Label & " AND < 60 " & U.Units(7).Label)
        TmpLong = TempDuration_EventCount(4) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(4)
        ' >= 40 % AND < 50 %
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 40 " & U.Units(7).Label & " AND < 50 " & U.Units(7).Label)
        TmpLong = TempDuration_EventCount(5) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(5)
        ' >= 30 % AND < 40 %
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 30 " & U.Units(7).Label & " AND < 40 " & U.Units(7).Label)
        TmpLong = TempDuration_EventCount(6) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(6)
        ' >= 20 % AND < 30 %
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 20 " & U.Units(7).Label & " AND < 30 " & U.Units(7).Label)
        TmpLong = TempDuration_EventCount(7) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(7)
        ' >= 10 % AND < 20 %
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add(">= 10 " & U.Units(7).Label & " AND < 20 " & U.Units(7).Label)
        TmpLong = TempDuration_EventCount(8) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(8)
        ' < 10 %
        TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
        TmpRow2.Cells.Add("< 10 " & U.Units(7).Label)
        TmpLong = TempDuration_EventCount(9) * TempRangeInterval_Sec
        TmpRow2.Cells.Add(TimeSecToDHMS(TmpLong))
        TmpRow2.Cells(1).BackgroundColor = TempDuration_Symbols(9)

        TmpRow2 = Table_AddRow(TmpTable2, RgbColor.Navy)
        TmpRow2.Cells.Add("")
        TmpRow2.Cells(0).ColumnSpan = 4

        TmpTable2.Height = TmpTable2.GetRequiredHeight

        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________
        ' Humidity End
        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________

        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________
        ' Pressure Start
        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________


        DV_Events = New DataView(DS.Tables("Events"))
        DV_Events.RowFilter = EventMaster_Filter & " AND TriggerMethodID = 1"
        ' Pressure again uses the timer events, sorted descending. When both the highest and the
        ' lowest readings are 0, every reading is 0, and no pressure rows are added.
        DV_Events.Sort = "Pressure DESC"

        TempStr = "---"
        RHStr = "---"
        TmpDuration_sec = 0

        ' only show when some values are valid

        If DV_Events.Count > 0 Then
            ' Process
            V_Pressure = DV_Events(0)("Pressure")
            Pressure_MinMax = DV_Events(DV_Events.Count - 1)("Pressure")

            If (V_Pressure = Pressure_MinMax) And (V_Pressure = 0) Then
                ' no data is present
            Else

                TmpDuration_sec = DV_Events.Count * TempRangeInterval_Sec
                'calculate HH:MM:SS for the duration_sec

                TempStr = Format(V_Pressure * U.Units(9).Constant, "f2") & " " & U.Units(9).Label
                RHStr = Format(Pressure_MinMax * U.Units(9).Constant, "f2") & " " & U.Units(9).Label

                TmpRow2 = Table_AddRow(TmpTable2, RgbColor.Navy)
                TmpRow2.CellDefault.TextColor = RgbColor.White
                TmpRow2.Cells.Add("Pressure Report")
                TmpRow2.Cells(0).Align = TextAlign.Left
                TmpRow2.Cells.Add("")
                TmpRow2.Cells(1).ColumnSpan = 3

                TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
                TmpRow2.Cells.Add("High Pressure")
                TmpRow2.Cells.Add(TempStr)
                TmpRow2.Cells(1).ColumnSpan = 3

                TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
                TmpRow2.Cells.Add("Low Pressure")
                TmpRow2.Cells.Add(RHStr)
                TmpRow2.Cells(1).ColumnSpan = 3

                TmpRow2 = Table_AddRow(TmpTable2, Header_BackColor)
                TmpRow2.Cells.Add("Total Time Recorded")
                TmpRow2.Cells.Add(TimeSecToDHMS(TmpDuration_sec))
                TmpRow2.Cells(1).ColumnSpan = 3

                TmpRow2 = Table_AddRow(TmpTable2, RgbColor.Navy)
                TmpRow2.Cells.Add("")
                TmpRow2.Cells(0).ColumnSpan = 4

                ' The height is computed again because pressure rows were just added. When they
                ' are not added, the height set after the humidity rows stays in force.
                TmpTable2.Height = TmpTable2.GetRequiredHeight
            End If
        End If

        ' One call places the whole second table, with its temperature, humidity and any pressure
        ' rows. It receives the same PNumber and Page_Y variables as the summary table's call, so
        ' it is placed after that table.
        PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, Page_Y, TmpTable2)


        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________
        ' Pressure End
        '________________________________________________________________________________________________________________________
        '________________________________________________________________________________________________________________________


    End Sub


End Module
