' Builds a two-table PDF report for one recording session chosen by a row filter. The first table
' is a health summary for channels 1 to 9, and the second summarises temperature for the timer
' events. The session's master row and event rows come from the DataSet. The setup bytes read
' through db are decoded to get per-channel thresholds and the group-inclusion flags. Each event's
' per-channel max, min and acceleration are collected into a scratch DataTable, whose sorted and
' filtered views give the peaks and the per-band event counts. Timer events are then banded by
' temperature, the band counts are turned into durations using the wakeup interval, and each table
' is passed to PDF_TableToPage.
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements

Imports SaverXDataReader
Imports SaverXHardware


Partial Module SaverX_PDF

    ''' <summary>
    ''' EventMaster_Filter is applied as a RowFilter to both the EventsMaster and Events tables, so
    ''' it may only name columns that exist in both. PNumber is ByRef and is passed straight on to
    ''' PDF_TableToPage, so any page-count change made there reaches the caller. If the filtered
    ''' Events view is empty, the method shows a message and returns before adding anything to
    ''' myPDF.
    ''' </summary>
    Public Sub Report_SimpleHealthMonitor_Gen_beforeEdit(ByVal myPDF As Document, ByVal LogoImage As ceTe.DynamicPDF.PageElements.Image, ByRef PNumber As Integer, ByVal EventMaster_Filter As String, ByVal db As SaverXEventReaderClass, ByVal DS As DataSet)
        Dim rColor As ceTe.DynamicPDF.Color
        Dim O() As String 'Orientation Description
        Dim EventRow As DataRow
        Dim DeltaY As Single
        Dim ResultsSummary(6) As SumResults
        Dim tmpDataTable As DataTable
        Dim EventsMaster_DV As DataView
        Dim Events_DV As DataView
        Dim Tmp_DV As DataView
        Dim TmpNumber As Integer
        Dim DetailRowArray() As DataRow
        Dim ThisEventRow As DataRow
        Dim Signal_Events As Integer
        Dim Timer_Events As Integer
        Dim SInc As Integer
        Dim XTable As Table2
        Dim DV1 As DataRowView
        Dim L1 As Long
        Dim ParamBox(3) As String
        Dim MaxDelta As Single
        Dim MaxResult(6) As Single
        Dim Condition(,,) As Integer
        Dim NumEvents As Integer
        Dim ASig() As Single, RSig() As Single, PSig() As String 'Arrays for Acceleration, Maximum, Trigger of Maximum
        Dim RTim() As Single, PTim() As String  'Arrays for Minimum, Trigger of Minimum
        Dim SourceFile As String
        Dim LastNumber As String
        Dim ThisRow As DataRowView
        Dim SumTable As Table2
        Dim SumRow As Row2
        Dim TmpFilter As String
        Dim Cmp As Boolean
        Dim EventMasterTriggerOpt As Integer
        Dim TempUnitMode As Integer
        Dim TotalRecordedTime As Single
        Dim CalTxt As String
        Dim UnitData(2) As UDataClass.UData
        ' Events_Filter keeps the caller's filter unchanged, and every Events view below builds on
        ' it by appending TriggerMethodID or Temperature clauses with AND.
        Dim Events_Filter As String = EventMaster_Filter

        Dim PageWidth As Single = 0
        Dim PageHeight As Single = 0

        MaxDelta = 0
        DeltaY = 0

        ' Only the first matching master row is read. Item(0) on an empty view raises, so the
        ' filter must match at least one EventsMaster row.
        EventsMaster_DV = New DataView(DS.Tables("EventsMaster"))
        EventsMaster_DV.RowFilter = EventMaster_Filter

        Cmp = False 'if file is compact mode then filter correctly

        SourceFile = EventsMaster_DV.Item(0).Item("OriginalFilename")
        ' The check is case-insensitive because the name is upper-cased first, so "trip.atd" also
        ' switches on compact handling.
        If (SourceFile.ToUpper.EndsWith("ATD")) Then Cmp = True


        Events_DV = New DataView(DS.Tables("Events"))

        ' In compact mode only TriggerMethodID=0 events are reported on, so the no-data check just
        ' below also counts only those.
        If Cmp = True Then
            Events_DV.RowFilter = Events_Filter & " AND TriggerMethodID=0"
        Else
            Events_DV.RowFilter = Events_Filter
        End If

        If (Events_DV.Count = 0) Then
            MsgBox("There is no data available for the report.")
            Return
        End If

        'Get Channel Setup Data for the Event
        'This is the Session setup
        Dim EventMasterID As Integer
        Dim SBytes() As Byte = {0}
        EventMasterID = EventsMaster_DV.Item(0).Item("EventMasterID")
        ' The placeholder single-byte array is replaced by the setup bytes stored for this
        ' session's EventMasterID.
        SBytes = db.ReadEventMasterSetup(EventMasterID)

        Dim STmp As New SaverXHardware.SaverXCom
        Dim STmp2 As DataSet
        Dim STmp3 As DataSet
        Dim STmp4 As SaverX_Module1.SHM_TRHPressure
        ' All three targets are preloaded with the module defaults before the decode call receives
        ' them, so any part the decode leaves untouched keeps its default.
        STmp2 = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels
        STmp3 = SaverX_SimpleHealth.Gen_DefaultSafetyLevels
        STmp4 = SaverX_SimpleHealth.Gen_DefaultSafetyLevels_TRHPressure

        AttachmentDecode_DirectRead_JustSetup(SBytes, STmp, STmp2, STmp3, STmp4)

        Dim SHMSafety As DataView


        ' Per-channel thresholds (Warn_Pos, Alarm_Pos, Warn_Neg, Alarm_Neg) and orientations come
        ' from SHM_Gen_CHDetails in STmp3 after decoding.
        SHMSafety = New DataView(STmp3.Tables("SHM_Gen_CHDetails"))
        ' If the decoded setup has no channel rows, the method falls back to the default safety
        ' levels and tells the user.
        If (SHMSafety.Count = 0) Then
            MsgBox("Simple Health Channel Details not found - using defaults.")
            STmp3 = SaverX_SimpleHealth.Gen_DefaultSafetyLevels
            SHMSafety = New DataView(STmp3.Tables("SHM_Gen_CHDetails"))

        End If

        ' Sorting on CH does two things. It makes positional index k the row with the (k+1)-th
        ' smallest CH, and it is the key that DataView.Find uses further down.
        SHMSafety.Sort = "CH"

        ReDim O(9)
        ' O(0) stays empty. O(1) to O(9) take the Orientation of sorted rows 0 to 8, so the
        ' details table needs at least nine rows.
        O(1) = SHMSafety(0).Item("Orientation")
        O(2) = SHMSafety(1).Item("Orientation")
        O(3) = SHMSafety(2).Item("Orientation")
        O(4) = SHMSafety(3).Item("Orientation")
        O(5) = SHMSafety(4).Item("Orientation")
        O(6) = SHMSafety(5).Item("Orientation")
        O(7) = SHMSafety(6).Item("Orientation")
        O(8) = SHMSafety(7).Item("Orientation")
        O(9) = SHMSafety(8).Item("Orientation")

        ' PageWidth, taken from PDF_GetPageSize, sets the width of every table below and the size
        ' of each table's last, flexible column.
        PDF_GetPageSize(PageWidth, PageHeight)

        'Build the main section header table
        XTable = New Table2(0.0F, 0.0F, PageWidth, 1.0F)
        XTable.Columns.Add(PageWidth)
        XTable.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        XTable.CellDefault.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        rColor = RgbColor.WhiteSmoke

        'Table to build the Summary for each monitored channel
        SumTable = New Table2(0.0F, 0.0F, PageWidth, 1.0F)
        SumTable.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        SumTable.CellDefault.Border.Width = 0.25F
        SumTable.CellDefault.Border.Color = RgbColor.Silver
        SumTable.RepeatColumnHeaderCount = 1
        ' The ten fixed columns are 1.25 + 9 × 0.75 = 8.0 inches, which is the InToPT(8.0)
        ' subtracted for the eleventh column, so the table fills PageWidth.
        SumTable.Columns.Add(InToPT(1.25))
        SumTable.Columns.Add(InToPT(0.75))
        SumTable.Columns.Add(InToPT(0.75))
        SumTable.Columns.Add(InToPT(0.75))
        SumTable.Columns.Add(InToPT(0.75))
        SumTable.Columns.Add(InToPT(0.75))
        SumTable.Columns.Add(InToPT(0.75))
        SumTable.Columns.Add(InToPT(0.75))
        SumTable.Columns.Add(InToPT(0.75))
        SumTable.Columns.Add(InToPT(0.75))
        SumTable.Columns.Add(PageWidth - InToPT(8.0))
        rColor = RgbColor.Navy
        ' This header row and the info rows below put the value in cell 1 with ColumnSpan 9, so it
        ' covers the nine channel columns.
        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.CellDefault.TextColor = RgbColor.White
        SumRow.CellDefault.Align = TextAlign.Left
        SumRow.Cells.Add("Data Source")
        SumRow.Cells.Add("")
        SumRow.Cells(1).ColumnSpan = 9
        DeltaY = SumRow.ActualRowHeight

        rColor = RgbColor.White

        ' Each info row copies one field from the first master row, and every row uses the same
        ' span and alignment.
        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add("Project ID")
        SumRow.Cells.Add(EventsMaster_DV(0).Item("ProjectID"))
        SumRow.Cells(1).Align = TextAlign.Left
        SumRow.Cells(1).ColumnSpan = 9
        DeltaY = SumRow.ActualRowHeight

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add("Loading Type")
        SumRow.Cells.Add(EventsMaster_DV(0).Item("LoadingType"))
        SumRow.Cells(1).Align = TextAlign.Left
        SumRow.Cells(1).ColumnSpan = 9
        DeltaY = SumRow.ActualRowHeight

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add("Cargo Description")
        SumRow.Cells.Add(EventsMaster_DV(0).Item("CargoDescription"))
        SumRow.Cells(1).Align = TextAlign.Left
        SumRow.Cells(1).ColumnSpan = 9
        DeltaY = SumRow.ActualRowHeight

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add("Ship To")
        SumRow.Cells.Add(EventsMaster_DV(0).Item("ShipTo"))
        SumRow.Cells(1).Align = TextAlign.Left
        SumRow.Cells(1).ColumnSpan = 9
        DeltaY = SumRow.ActualRowHeight

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add("Ship From")
        SumRow.Cells.Add(EventsMaster_DV(0).Item("ShipFrom"))
        SumRow.Cells(1).Align = TextAlign.Left
        SumRow.Cells(1).ColumnSpan = 9
        DeltaY = SumRow.ActualRowHeight

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add("Ship Via")
        SumRow.Cells.Add(EventsMaster_DV(0).Item("ShipVia"))
        SumRow.Cells(1).Align = TextAlign.Left
        SumRow.Cells(1).ColumnSpan = 9
        DeltaY = SumRow.ActualRowHeight

        'Table for the Data Source (I.e. Source file.)
        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add("Source File")
        SumRow.Cells.Add(EventsMaster_DV(0).Item("OriginalFilename"))
        SumRow.Cells(1).Align = TextAlign.Left
        SumRow.Cells(1).ColumnSpan = 9
        DeltaY = SumRow.ActualRowHeight


        ' These counts are taken whatever the file mode, so the "Signal" and "Timer" figures in
        ' the Number of Events row reflect the raw trigger split.
        Events_DV.RowFilter = Events_Filter & " AND TriggerMethodID=0"
        Signal_Events = Events_DV.Count 'Total Number of Signal Events in Recording Session
        Events_DV.RowFilter = Events_Filter & " AND TriggerMethodID=1"
        Timer_Events = Events_DV.Count 'Total Number of Timer Events in Recording Session

        ' Compact mode counts only signal events and reports Timer as 0. Normal mode counts every
        ' filtered event. Either way, Events_DV is left holding the set that the per-event loop
        ' walks.
        If Cmp = True Then 'If Compact
            Events_DV.RowFilter = Events_Filter & " AND TriggerMethodID=0"
            NumEvents = Events_DV.Count
            Timer_Events = 0

        Else 'IF Normal
            Events_DV.RowFilter = Events_Filter
            NumEvents = Events_DV.Count
        End If

        rColor = RgbColor.Navy
        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.CellDefault.TextColor = RgbColor.White
        SumRow.CellDefault.Align = TextAlign.Center
        SumRow.Cells.Add("Simple Health Monitor")
        ' Channels 1 to 3 are headed X, Y and Z. Every channel heading adds its orientation from
        ' O.
        SumRow.Cells.Add("X" & vbCrLf & "Channel 1" & vbCrLf & O(1))
        SumRow.Cells.Add("Y" & vbCrLf & "Channel 2" & vbCrLf & O(2))
        SumRow.Cells.Add("Z" & vbCrLf & "Channel 3" & vbCrLf & O(3))
        SumRow.Cells.Add(vbCrLf & "Channel 4" & vbCrLf & O(4))
        SumRow.Cells.Add(vbCrLf & "Channel 5" & vbCrLf & O(5))
        SumRow.Cells.Add(vbCrLf & "Channel 6" & vbCrLf & O(6))
        SumRow.Cells.Add(vbCrLf & "Channel 7" & vbCrLf & O(7))
        SumRow.Cells.Add(vbCrLf & "Channel 8" & vbCrLf & O(8))
        SumRow.Cells.Add(vbCrLf & "Channel 9" & vbCrLf & O(9))
        SumRow.Cells(0).Align = TextAlign.Left

        rColor = RgbColor.White

        ' The scratch table holds one row per event: EventID, a trigger label, then CHAcc, CHMax
        ' and CHMin for channels 1 to 9, and finally CHMax0. That is 2 + 27 + 1 = 30 columns, and
        ' Rows.Add below must supply values in exactly this order.
        tmpDataTable = New DataTable
        tmpDataTable.Namespace = "TmpSummary"
        tmpDataTable.Columns.Add(New DataColumn("EventID", GetType(Integer)))
        tmpDataTable.Columns.Add(New DataColumn("EventTrig", GetType(String)))
        For TmpNumber = 1 To 9
            tmpDataTable.Columns.Add(New DataColumn("CHAcc" & CStr(TmpNumber), GetType(Single)))
            tmpDataTable.Columns.Add(New DataColumn("CHMax" & CStr(TmpNumber), GetType(Single)))
            tmpDataTable.Columns.Add(New DataColumn("CHMin" & CStr(TmpNumber), GetType(Single)))
        Next TmpNumber

        tmpDataTable.Columns.Add(New DataColumn("CHMax0", GetType(Single)))

        ' The arrays are indexed 0 to 9 by channel number, so channel N is stored at index N.
        ReDim ASig(9)
        ReDim RSig(9)
        ReDim RTim(9)
        ReDim PSig(9)
        ReDim PTim(9)

        For Each ThisRow In Events_DV
            ' The Events table needs a primary key on EventID for Rows.Find. The detail rows are
            ' reached through the "EventsDetail" relation.
            ThisEventRow = DS.Tables("Events").Rows.Find(ThisRow.Item("EventID"))
            DetailRowArray = ThisEventRow.GetChildRows("EventsDetail")
            SInc = 0


            ' Values are zeroed for each event, so a channel missing from this event's details is
            ' recorded as 0 instead of keeping the previous event's value.
            For TmpNumber = 0 To 9
                ASig(TmpNumber) = 0
                RSig(TmpNumber) = 0
                RTim(TmpNumber) = 0
            Next TmpNumber

            For Each EventRow In DetailRowArray
                SInc = EventRow.Item("Channel")
                ' Only channels 0 to 9 fit the arrays. Any other channel number jumps to next2 and
                ' its detail row is ignored.
                Select Case SInc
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
                    Case Else : GoTo next2
                End Select

                ' If an event has two detail rows for the same channel, the later row overwrites
                ' the earlier one.
                RSig(SInc) = EventRow.Item("chMax")
                RTim(SInc) = EventRow.Item("chMin")
                ASig(SInc) = EventRow.Item("Accel")
next2:
            Next EventRow
            ' Only TriggerMethodID 0 gives "Signal". Any other value is labelled "Timer", for
            ' example "Timer 12" for TriggerNumber 12.
            EventMasterTriggerOpt = ThisRow.Item("TriggerMethodID")
            If EventMasterTriggerOpt = 0 Then
                LastNumber = "Signal "
            Else
                LastNumber = "Timer "
            End If
            LastNumber = LastNumber & ThisRow.Item("TriggerNumber")

            ' Channel 0 contributes only its maximum, stored as CHMax0. Its acceleration and
            ' minimum are read but not stored.
            tmpDataTable.Rows.Add(New Object() {ThisRow.Item("EventID"), LastNumber, _
                                                ASig(1), RSig(1), RTim(1), _
                                                ASig(2), RSig(2), RTim(2), _
                                                ASig(3), RSig(3), RTim(3), _
                                                ASig(4), RSig(4), RTim(4), _
                                                ASig(5), RSig(5), RTim(5), _
                                                ASig(6), RSig(6), RTim(6), _
                                                ASig(7), RSig(7), RTim(7), _
                                                ASig(8), RSig(8), RTim(8), _
                                                ASig(9), RSig(9), RTim(9), _
                                                RSig(0)})

        Next ThisRow

        ' The view holds at least one row, because the loop ran over a non-empty Events_DV
        ' (checked at the start). That makes Item(0) valid after each sort.
        Tmp_DV = New DataView(tmpDataTable)

        ' First locate the MaxChannel
        Tmp_DV.Sort = "CHMax0 Desc"
        ' Sorting descending and taking row 0 gives the largest value across all events. The
        ' EventTrig of that same row records which event produced it.
        RSig(0) = Tmp_DV.Item(0).Item("CHMax0")
        PSig(0) = Tmp_DV.Item(0).Item("EventTrig")
        ' For each channel, RSig/PSig receive the highest CHMax and its event, and RTim/PTim
        ' receive the lowest CHMin and its event. This reuses the arrays that held per-event
        ' values.
        For TmpNumber = 1 To 9
            Tmp_DV.Sort = "CHMax" & CStr(TmpNumber) & " Desc"
            RSig(TmpNumber) = Tmp_DV.Item(0).Item("CHMax" & CStr(TmpNumber))
            PSig(TmpNumber) = Tmp_DV.Item(0).Item("EventTrig")
            ' An ascending sort puts the most negative minimum first.
            Tmp_DV.Sort = "CHMin" & CStr(TmpNumber) & " Asc"
            RTim(TmpNumber) = Tmp_DV.Item(0).Item("CHMin" & CStr(TmpNumber))
            PTim(TmpNumber) = Tmp_DV.Item(0).Item("EventTrig")
        Next TmpNumber

        'Count the events in each band for each channel
        ReDim Condition(2, 9, 1) 'Status (Acceptable/Warning/Alarm), Channel, Sign (Pos/Neg)

        Dim CK As Integer 'CKOEFF

        Dim ST1 As String = ""
        Dim ST2 As String = ""
        Dim ST3 As String = ""
        Dim ST4 As String = ""
        CalTxt = ""

        For TmpNumber = 1 To 9
            ' Find searches the CH sort key and returns -1 when no row has that CH.
            CK = SHMSafety.Find(TmpNumber)
            DV1 = SHMSafety.Item(CK)

            'First load the Result for Alarm+
            Tmp_DV.RowFilter = "(CHMax" & TmpNumber & " > " & DV1.Item("Alarm_Pos") & ")"
            ' Condition is indexed by (band 0=Acceptable, 1=Warning, 2=Alarm; channel; sign
            ' 0=positive via CHMax, 1=negative via CHMin). Each filter replaces the previous one
            ' on Tmp_DV.
            Condition(2, TmpNumber, 0) = Tmp_DV.Count

            'Above WARNING but not above ALARM
            Tmp_DV.RowFilter = "(CHMax" & TmpNumber & " > " & DV1.Item("Warn_Pos") & _
                               ") and (CHMax" & TmpNumber & " <= " & DV1.Item("Alarm_Pos") & ")"
            Condition(1, TmpNumber, 0) = Tmp_DV.Count

            'Now check the Acceptable+, Acceptable-, Warning- and Alarm- results.
            Tmp_DV.RowFilter = "(CHMax" & TmpNumber & " <= " & DV1.Item("Warn_Pos") & ")"
            ' The positive bands split CHMax at Warn_Pos and Alarm_Pos, with upper bounds
            ' inclusive. With Warn_Pos 5 and Alarm_Pos 10: CHMax 12 counts as Alarm, 7 as Warning,
            ' and exactly 5 as Acceptable.
            Condition(0, TmpNumber, 0) = Tmp_DV.Count

            ' The negative bands split CHMin at Warn_Neg and Alarm_Neg, with lower bounds
            ' inclusive. With Warn_Neg -5 and Alarm_Neg -10: CHMin -5 counts as Acceptable, -7 as
            ' Warning, -12 as Alarm, and exactly -10 as Warning.
            Tmp_DV.RowFilter = "(CHMin" & TmpNumber & " >= " & DV1.Item("Warn_Neg") & ")"
            Condition(0, TmpNumber, 1) = Tmp_DV.Count

            Tmp_DV.RowFilter = "(CHMin" & TmpNumber & " < " & DV1.Item("Warn_Neg") & ") and (CHMin" & _
                                TmpNumber & " >= " & DV1.Item("Alarm_Neg") & ")"
            Condition(1, TmpNumber, 1) = Tmp_DV.Count

            Tmp_DV.RowFilter = "(CHMin" & TmpNumber & " < " & DV1.Item("Alarm_Neg") & ")"
            Condition(2, TmpNumber, 1) = Tmp_DV.Count

        Next TmpNumber

        'Peak values for each monitored channel
        SumRow = Table_AddRow(SumTable, rColor)
        ' Cell 0 is the row label, so channel N lands in cell N. This is the index the colour
        ' checks below rely on.
        SumRow.Cells.Add("Peak Acceleration")
        SumRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold

        For TmpNumber = 1 To 9
            CalTxt = "---"

            ' Setup channel index is the channel number minus one. Channels in neither the
            ' signal-mode nor the timer-mode dynamic group show "---".
            If STmp.SetupChans(TmpNumber - 1).IncludeInSignalModeDynamicGroup Or _
                STmp.SetupChans(TmpNumber - 1).IncludeInTimerModeDynamicGroup Then

                ' The four cell lines are: highest max scaled by U.Units(0).Constant with its
                ' label, the event that produced it, lowest min scaled the same way, and that
                ' event.
                ST1 = Format(RSig(TmpNumber) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                ST2 = PSig(TmpNumber)
                ST3 = Format(RTim(TmpNumber) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                ST4 = PTim(TmpNumber)
                CalTxt = ST1 & vbCrLf & ST2 & vbCrLf & ST3 & vbCrLf & ST4

            End If
            SumRow.Cells.Add(CalTxt)

        Next TmpNumber

        DeltaY = SumRow.ActualRowHeight

        'The Rest of the Information for each channel is the number of events in each band.

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.CellDefault.BackgroundColor = RgbColor.Navy
        SumRow.CellDefault.TextColor = RgbColor.White
        SumRow.Cells.Add("Number of Events")
        ' The count text spans the nine channel columns, and the extra empty cell fills the
        ' eleventh column.
        SumRow.Cells.Add(CStr(NumEvents) & " Events (Signal:" & CStr(Signal_Events) & "  Timer:" & CStr(Timer_Events) & ") selected for Summary in this Recording Session")
        SumRow.Cells(1).ColumnSpan = 9
        SumRow.Cells(1).Align = TextAlign.Center
        SumRow.Cells.Add("")

        'Display details positive

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.CellDefault.BackgroundColor = RgbColor.Gainsboro
        SumRow.CellDefault.TextColor = RgbColor.DarkGray
        ' Row colours set through CellDefault apply to this banner row only. The white first cell
        ' keeps the label column blank-looking.
        SumRow.CellDefault.FontSize = 16
        SumRow.Cells.Add("")
        SumRow.Cells.Add("Positive (+)")
        SumRow.Cells(0).BackgroundColor = (RgbColor.White)
        SumRow.Cells(1).ColumnSpan = 9
        SumRow.Cells(1).Align = TextAlign.Center
        DeltaY = SumRow.ActualRowHeight

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.CellDefault.Align = TextAlign.Center
        SumRow.Cells.Add("Alarm")
        SumRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        SumRow.Cells(0).Align = TextAlign.Right

        For TmpNumber = 1 To 9
            CalTxt = "---"

            'READ CHANNEL DETAILS FROM ARRAY
            If STmp.SetupChans(TmpNumber - 1).IncludeInSignalModeDynamicGroup Or _
                STmp.SetupChans(TmpNumber - 1).IncludeInTimerModeDynamicGroup Then
                ' The cell shows the alarm count, the word "Exceeded", and Alarm_Pos scaled by
                ' U.Units(0).Constant. Thresholds are read positionally, so sorted row TmpNumber-1
                ' must be channel TmpNumber.
                ST1 = Format(Condition(2, TmpNumber, 0), "f0")
                ST2 = "Exceeded"
                ST3 = Format(SHMSafety(TmpNumber - 1).Item("Alarm_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                CalTxt = ST1 & vbCrLf & ST2 & vbCrLf & ST3
            End If

            SumRow.Cells.Add(CalTxt)

            ' The red highlight depends only on the count, so it also appears on channels that
            ' show "---" if they have alarm events.
            If Condition(2, TmpNumber, 0) > 0 Then SumRow.Cells(TmpNumber).BackgroundColor = RgbColor.Red
        Next TmpNumber
        DeltaY = SumRow.ActualRowHeight


        'Warning +
        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.CellDefault.Align = TextAlign.Center
        SumRow.Cells.Add("Warning")
        SumRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        SumRow.Cells(0).Align = TextAlign.Right

        For TmpNumber = 1 To 9
            CalTxt = "---"

            If STmp.SetupChans(TmpNumber - 1).IncludeInSignalModeDynamicGroup Or _
                STmp.SetupChans(TmpNumber - 1).IncludeInTimerModeDynamicGroup Then
                ST1 = Format(Condition(1, TmpNumber, 0), "f0")
                ST2 = "Exceeded"
                ST3 = Format(SHMSafety(TmpNumber - 1).Item("Warn_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                CalTxt = ST1 & vbCrLf & ST2 & vbCrLf & ST3
            End If
            SumRow.Cells.Add(CalTxt)

            ' Any positive-side warning count turns the cell yellow.
            If Condition(1, TmpNumber, 0) > 0 Then SumRow.Cells(TmpNumber).BackgroundColor = RgbColor.Yellow
        Next TmpNumber
        DeltaY = SumRow.ActualRowHeight

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.CellDefault.Align = TextAlign.Center
        SumRow.Cells.Add("Acceptable")
        SumRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        SumRow.Cells(0).Align = TextAlign.Right

        For TmpNumber = 1 To 9
            CalTxt = "---"

            'READ CHANNEL DETAILS FROM ARRAY
            If STmp.SetupChans(TmpNumber - 1).IncludeInSignalModeDynamicGroup Or _
                STmp.SetupChans(TmpNumber - 1).IncludeInTimerModeDynamicGroup Then
                ' The Acceptable cell shows Warn_Pos, because "Under" means CHMax at or below the
                ' warning level.
                ST1 = Format(Condition(0, TmpNumber, 0), "f0")
                ST2 = "Under"
                ST3 = Format(SHMSafety(TmpNumber - 1).Item("Warn_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                CalTxt = ST1 & vbCrLf & ST2 & vbCrLf & ST3
            End If
            SumRow.Cells.Add(CalTxt)

            ' Green is used only when the positive side has no warning and no alarm events,
            ' regardless of the acceptable count.
            If (Condition(1, TmpNumber, 0) = 0) And (Condition(2, TmpNumber, 0) = 0) Then SumRow.Cells(TmpNumber).BackgroundColor = RgbColor.Green
        Next TmpNumber
        DeltaY = SumRow.ActualRowHeight

        SumRow = Table_AddRow(SumTable, RgbColor.Gainsboro)
        SumRow.CellDefault.Align = TextAlign.Center
        SumRow.CellDefault.TextColor = RgbColor.DarkGray
        SumRow.CellDefault.FontSize = 16
        SumRow.Cells.Add("")
        ' The "Zero" banner separates the positive bands above from the negative bands below. The
        ' negative bands are listed in mirror order: Acceptable, Warning, Alarm.
        SumRow.Cells.Add("Zero")
        SumRow.Cells(0).BackgroundColor = (RgbColor.White)
        SumRow.Cells(1).ColumnSpan = 9

        'DISPLAY DETAILS NEGATIVE

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.CellDefault.Align = TextAlign.Center
        SumRow.Cells.Add("Acceptable")
        SumRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        SumRow.Cells(0).Align = TextAlign.Right

        For TmpNumber = 1 To 9
            CalTxt = "---"

            'READ CHANNEL DETAILS FROM ARRAY
            If STmp.SetupChans(TmpNumber - 1).IncludeInSignalModeDynamicGroup Or _
                STmp.SetupChans(TmpNumber - 1).IncludeInTimerModeDynamicGroup Then
                ' Negative-side acceptable counts are events whose CHMin is at or above Warn_Neg.
                ST1 = Format(Condition(0, TmpNumber, 1), "f0")
                ST2 = "Under"
                ST3 = Format(SHMSafety(TmpNumber - 1).Item("Warn_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                CalTxt = ST1 & vbCrLf & ST2 & vbCrLf & ST3
            End If
            SumRow.Cells.Add(CalTxt)


            ' Green is used only when the negative side has no warning and no alarm events.
            If (Condition(1, TmpNumber, 1) = 0) And (Condition(2, TmpNumber, 1) = 0) Then SumRow.Cells(TmpNumber).BackgroundColor = RgbColor.Green

        Next TmpNumber
        DeltaY = SumRow.ActualRowHeight

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.CellDefault.Align = TextAlign.Center
        SumRow.Cells.Add("Warning")
        SumRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        SumRow.Cells(0).Align = TextAlign.Right

        For TmpNumber = 1 To 9
            CalTxt = "---"

            'READ CHANNEL DETAILS FROM ARRAY
            If STmp.SetupChans(TmpNumber - 1).IncludeInSignalModeDynamicGroup Or _
                STmp.SetupChans(TmpNumber - 1).IncludeInTimerModeDynamicGroup Then
                ST1 = Format(Condition(1, TmpNumber, 1), "f0")
                ST2 = "Exceeded"
                ST3 = Format(SHMSafety(TmpNumber - 1).Item("Warn_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                CalTxt = ST1 & vbCrLf & ST2 & vbCrLf & ST3
            End If
            SumRow.Cells.Add(CalTxt)

            ' Any negative-side warning count turns the cell yellow.
            If Condition(1, TmpNumber, 1) > 0 Then SumRow.Cells(TmpNumber).BackgroundColor = RgbColor.Yellow
        Next TmpNumber
        DeltaY = SumRow.ActualRowHeight

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.CellDefault.Align = TextAlign.Center
        SumRow.Cells.Add("Alarm")
        SumRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        SumRow.Cells(0).Align = TextAlign.Right

        For TmpNumber = 1 To 9
            CalTxt = "---"

            'READ CHANNEL DETAILS FROM ARRAY
            If STmp.SetupChans(TmpNumber - 1).IncludeInSignalModeDynamicGroup Or _
                STmp.SetupChans(TmpNumber - 1).IncludeInTimerModeDynamicGroup Then
                ST1 = Format(Condition(2, TmpNumber, 1), "f0")
                ST2 = "Exceeded"
                ST3 = Format(SHMSafety(TmpNumber - 1).Item("Alarm_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                CalTxt = ST1 & vbCrLf & ST2 & vbCrLf & ST3
            End If
            SumRow.Cells.Add(CalTxt)

            ' Any event below Alarm_Neg turns the cell red.
            If Condition(2, TmpNumber, 1) > 0 Then SumRow.Cells(TmpNumber).BackgroundColor = RgbColor.Red
        Next TmpNumber

        DeltaY = SumRow.ActualRowHeight

        SumRow = Table_AddRow(SumTable, RgbColor.Gainsboro)
        SumRow.CellDefault.Align = TextAlign.Center
        SumRow.CellDefault.TextColor = RgbColor.DarkGray
        SumRow.CellDefault.FontSize = 16
        SumRow.Cells.Add("")
        SumRow.Cells.Add("Negative (-)")
        SumRow.Cells(0).BackgroundColor = (RgbColor.White)
        SumRow.Cells(1).ColumnSpan = 9

        SumRow = Table_AddRow(SumTable, RgbColor.Navy)
        SumRow.Cells.Add("")
        ' The closing navy bar spans label plus nine channel columns, which is ten of the eleven
        ' columns.
        SumRow.Cells(0).ColumnSpan = 10

        'Add Main Table (Measured data from the event) and manage page breaks.

        SumTable.Height = SumTable.GetRequiredHeight()
        ' The height is fixed to GetRequiredHeight first, so PDF_TableToPage receives the table's
        ' full content height when placing it.
        PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, MaxDelta, SumTable)

        'Temperature Events Summary (Timer type events)
        '1) High Temperature
        '2) Low Temperature
        '3) Total recorded time of recording
        '4) Breakdown of recorded time in 10 degree bands.

        Dim ETemp(12) As Integer
        Dim TimInt As Integer
        Dim TmpText As String
        Dim LoText As String
        Dim HiTemp As Single
        Dim LoTemp As Single


        ' TimInt is the timer wakeup interval from the decoded setup. Each timer event stands for
        ' one interval of recorded time.
        TimInt = STmp.SetupGen.TimerModeWakeupInterval

        ' A fresh view drops the filter and sort left on the earlier view. Only TriggerMethodID =
        ' 1 events are used here, whether or not the file is compact.
        Events_DV = New DataView(DS.Tables("Events"))

        Events_DV.RowFilter = Events_Filter & " AND TriggerMethodID = 1"
        ' Sorting by Temperature descending puts the highest temperature at index 0 and the lowest
        ' at the last index.
        Events_DV.Sort = "Temperature DESC"

        TmpText = "---"
        LoText = "---"

        ' With no timer events, the texts stay "---", HiTemp stays 0, and TotalRecordedTime stays
        ' 0.
        If (Events_DV.Count > 0) Then
            HiTemp = Events_DV.Item(0).Item("Temperature")
            LoTemp = Events_DV.Item(Events_DV.Count - 1).Item("Temperature")

            ' Recorded time is event count × interval, for example 48 events × 1800 = 86400, which
            ' is then passed to TimeSecToDHMS.
            TotalRecordedTime = Events_DV.Count * TimInt

            'Temperature.
            TmpText = Format(U.TempConv_Out(HiTemp), "f2") & " " & U.Units(6).Label
            ' The high/low texts are formatted before the unit change below, so they use the
            ' caller's current U.Units(6) mode.
            LoText = Format(U.TempConv_Out(LoTemp), "f2") & " " & U.Units(6).Label

        End If

        ' The current mode of unit 6 is saved so it can be restored after the band thresholds and
        ' labels are produced with mode 0.
        TempUnitMode = U.Units(6).UnitMode
        U.SetUnit(6, 0)

        'Calculate Periods of various high temps from the main selection.
        TmpFilter = Events_DV.RowFilter
        ' TmpFilter keeps the timer-event filter, so each band filter is that base plus one
        ' temperature range.
        Events_DV.RowFilter = TmpFilter & " AND Temperature >= " & U.TempConv_In(110)
        ETemp(0) = Events_DV.Count
        ' Each band is half-open, from lower bound inclusive to upper bound exclusive, and each
        ' lower bound is the next band's upper bound. A reading equal to TempConv_In(100)
        ' therefore counts in ETemp(1), not ETemp(2). ETemp(0) is the top band and ETemp(12)
        ' everything below TempConv_In(0).
        Events_DV.RowFilter = TmpFilter & " AND (Temperature >= " & U.TempConv_In(100) & " AND Temperature < " & U.TempConv_In(110) & ")"
        ETemp(1) = Events_DV.Count
        Events_DV.RowFilter = TmpFilter & " AND (Temperature >= " & U.TempConv_In(90) & " AND Temperature < " & U.TempConv_In(100) & ")"
        ETemp(2) = Events_DV.Count
        Events_DV.RowFilter = TmpFilter & " AND (Temperature >= " & U.TempConv_In(80) & " AND Temperature < " & U.TempConv_In(90) & ")"
        ETemp(3) = Events_DV.Count
        Events_DV.RowFilter = TmpFilter & " AND (Temperature >= " & U.TempConv_In(70) & " AND Temperature < " & U.TempConv_In(80) & ")"
        ETemp(4) = Events_DV.Count
        Events_DV.RowFilter = TmpFilter & " AND (Temperature >= " & U.TempConv_In(60) & " AND Temperature < " & U.TempConv_In(70) & ")"
        ETemp(5) = Events_DV.Count
        Events_DV.RowFilter = TmpFilter & " AND (Temperature >= " & U.TempConv_In(50) & " AND Temperature < " & U.TempConv_In(60) & ")"
        ETemp(6) = Events_DV.Count
        Events_DV.RowFilter = TmpFilter & " AND (Temperature >= " & U.TempConv_In(40) & " AND Temperature < " & U.TempConv_In(50) & ")"
        ETemp(7) = Events_DV.Count
        Events_DV.RowFilter = TmpFilter & " AND (Temperature >= " & U.TempConv_In(30) & " AND Temperature < " & U.TempConv_In(40) & ")"
        ETemp(8) = Events_DV.Count
        Events_DV.RowFilter = TmpFilter & " AND (Temperature >= " & U.TempConv_In(20) & " AND Temperature < " & U.TempConv_In(30) & ")"
        ETemp(9) = Events_DV.Count
        Events_DV.RowFilter = TmpFilter & " AND (Temperature >= " & U.TempConv_In(10) & " AND Temperature < " & U.TempConv_In(20) & ")"
        ETemp(10) = Events_DV.Count
        Events_DV.RowFilter = TmpFilter & " AND (Temperature >= " & U.TempConv_In(0) & " AND Temperature < " & U.TempConv_In(10) & ")"
        ETemp(11) = Events_DV.Count
        Events_DV.RowFilter = TmpFilter & " AND Temperature < " & U.TempConv_In(0)
        ETemp(12) = Events_DV.Count


        'Table to build the Temperature Report
        SumTable = New Table2(0.0F, 0.0F, PageWidth, 1.0F)
        SumTable.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        SumTable.CellDefault.Border.Width = 0.25F
        SumTable.CellDefault.Border.Color = RgbColor.Silver
        SumTable.RepeatColumnHeaderCount = 1
        ' Three 2.0-inch columns plus PageWidth - InToPT(6.0) fill the page width.
        SumTable.Columns.Add(InToPT(2.0))
        SumTable.Columns.Add(InToPT(2.0))
        SumTable.Columns.Add(InToPT(2.0))
        SumTable.Columns.Add(PageWidth - InToPT(6.0))

        SumRow = Table_AddRow(SumTable, RgbColor.Navy)
        SumRow.CellDefault.TextColor = RgbColor.White
        SumRow.Cells.Add("Temperature Report")
        SumRow.Cells(0).Align = TextAlign.Left
        SumRow.Cells.Add("")
        SumRow.Cells(1).ColumnSpan = 3

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add("High Temperature")
        SumRow.Cells.Add(TmpText)
        SumRow.Cells(1).ColumnSpan = 3
        ' HiTemp is compared against TempConv_In(105) while unit 6 is in mode 0. With no timer
        ' events HiTemp is 0, so the cell is not turned red by a missing value.
        If HiTemp > U.TempConv_In(105) Then SumRow.Cells(1).BackgroundColor = RgbColor.Red

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add("Low Temperature")
        SumRow.Cells.Add(LoText)
        SumRow.Cells(1).ColumnSpan = 3

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add("Total Time Recorded")
        ' Total time uses the count of all timer events and is independent of the band filters.
        SumRow.Cells.Add(TimeSecToDHMS(TotalRecordedTime))
        SumRow.Cells(1).ColumnSpan = 3

        SumRow = Table_AddRow(SumTable, RgbColor.Navy)
        SumRow.CellDefault.TextColor = RgbColor.White
        SumRow.Cells.Add("Temperature Range")
        SumRow.Cells.Add("Observed" & vbCrLf & "Time at Temperature")
        SumRow.Cells(1).Align = TextAlign.Center

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 110 " & U.Units(6).Label)

        ' Each band's duration is its event count × TimInt, passed to TimeSecToDHMS. For example,
        ' 3 events × 600 gives 1800.
        L1 = ETemp(0) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 100 " & U.Units(6).Label & " AND < 110 " & U.Units(6).Label)
        SumRow.Cells.Add(TimeSecToDHMS(ETemp(1) * TimInt))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 90 " & U.Units(6).Label & " AND < 100 " & U.Units(6).Label)
        L1 = ETemp(2) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 80 " & U.Units(6).Label & " AND < 90 " & U.Units(6).Label)
        L1 = ETemp(3) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 70 " & U.Units(6).Label & " AND < 80 " & U.Units(6).Label)
        L1 = ETemp(4) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 60 " & U.Units(6).Label & " AND < 70 " & U.Units(6).Label)
        L1 = ETemp(5) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 50 " & U.Units(6).Label & " AND < 60 " & U.Units(6).Label)
        L1 = ETemp(6) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 40 " & U.Units(6).Label & " AND < 50 " & U.Units(6).Label)
        L1 = ETemp(7) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 30 " & U.Units(6).Label & " AND < 40 " & U.Units(6).Label)
        L1 = ETemp(8) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 20 " & U.Units(6).Label & " AND < 30 " & U.Units(6).Label)
        L1 = ETemp(9) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 10 " & U.Units(6).Label & " AND < 20 " & U.Units(6).Label)
        L1 = ETemp(10) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add(">= 0 " & U.Units(6).Label & " AND < 10 " & U.Units(6).Label)
        L1 = ETemp(11) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        SumRow = Table_AddRow(SumTable, rColor)
        SumRow.Cells.Add("< 0 " & U.Units(6).Label)
        L1 = ETemp(12) * TimInt
        SumRow.Cells.Add(TimeSecToDHMS(L1))

        ' The closing navy bar spans all four columns.
        SumRow = Table_AddRow(SumTable, RgbColor.Navy)
        SumRow.Cells.Add("")
        SumRow.Cells(0).ColumnSpan = 4

        ' The saved temperature unit mode is restored so later code sees the unit 6 setting it had
        ' on entry.
        U.SetUnit(6, TempUnitMode)

        SumTable.Height = SumTable.GetRequiredHeight()
        ' The same report title and running PNumber are reused, so the temperature table continues
        ' the page numbering after the health summary.
        PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, MaxDelta, SumTable)

    End Sub

End Module
