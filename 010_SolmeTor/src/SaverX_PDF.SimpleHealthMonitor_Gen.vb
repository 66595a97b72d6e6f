' Builds the Simple Health Monitor pages of a PDF report for the recording session picked by an
' EventsMaster row filter. The session's stored setup bytes are decoded first. They supply the
' per-channel inclusion flags, acceleration thresholds and temperature and humidity alarm settings
' that every later section depends on. A first table lists session details and, when events exist,
' each channel's peak accelerations and the number of events in the alarm, warning and acceptable
' bands on the positive and negative side. A second table reports temperature, humidity and, when
' the readings are not all zero, pressure from timer-triggered events, with the time spent in each
' band coloured against the alarm limits. Each table is placed with PDF_TableToPage, which takes
' the running page number by reference.
Partial Module SaverX_PDF

    ''' <summary>
    ''' Renders the report for the session matched by EventMaster_Filter. The filter is applied to
    ''' both EventsMaster and Events, so every column it names must exist in both tables. It must
    ''' match at least one EventsMaster row, or the first Item(0) read throws. DS must also hold an
    ''' Events table with a primary key, which Rows.Find needs, and an EventsDetail relation to the
    ''' per-channel rows.
    ''' </summary>
    Public Sub Report_SimpleHealthMonitor_Gen(ByVal myPDF As ceTe.DynamicPDF.Document, ByVal LogoImage As ceTe.DynamicPDF.PageElements.Image, ByRef PNumber As Integer, ByVal EventMaster_Filter As String, ByVal db As SaverXDataReader.SaverXEventReaderClass, ByVal DS As DataSet)
        Dim HeaderStr(3) As String
        Dim EventFilter As String = EventMaster_Filter
        Dim TmpDV As DataView

        '---------- Get Setups --------------
        Dim SumAccel(6) As Single
        Dim SumResults(6) As SumResults
        Dim UnitData(2) As UDataClass.UData
        ' Only the first EventsMaster row that passes the filter is used for the file name, the
        ' EventMasterID that fetches the setup bytes, and every header field below.
        TmpDV = New DataView(DS.Tables("EventsMaster"))
        TmpDV.RowFilter = EventMaster_Filter
        Dim IsBELMEZA As Boolean = False
        Dim OriginalFilename As String = CType(TmpDV.Item(0).Item("OriginalFilename"), String)
        ' ToUpper makes the test case-insensitive, so a name ending in atd or ATD both set
        ' IsBELMEZA. That switches the event selection below to signal-triggered events only.
        If OriginalFilename.ToUpper.EndsWith("ATD") = True Then IsBELMEZA = True

        Dim EvDV As DataView = New DataView(DS.Tables("Events"))
        If IsBELMEZA = True Then
            ' The extra condition is appended with AND, so the caller's filter must be a complete
            ' expression on its own. TriggerMethodID 0 is the value that the trigger label later
            ' prints as Signal.
            EvDV.RowFilter = EventFilter & " AND TriggerMethodID=0"
        Else
            EvDV.RowFilter = EventFilter
        End If
        Dim SetupsB(0) As Byte
        Dim EventMasterID As Integer = TmpDV.Item(0).Item("EventMasterID")
        ' This is the raw setup block saved with the session. Every channel flag, threshold and
        ' alarm value the report takes from SetupCom, DS_Gen and SetupGen_A100 comes from decoding
        ' it below.
        SetupsB = db.ReadEventMasterSetup(EventMasterID)

        Dim SetupCom = New SaverXHardware.SaverXCom
        Dim DS_BELMEZA = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels
        Dim DS_Gen = SaverX_SimpleHealth.Gen_DefaultSafetyLevels
        Dim SetupGen_A100 As SaverX_Module1.SHM_TRHPressure = SaverX_SimpleHealth.Gen_DefaultSafetyLevels_TRHPressure
        ' The holders are first set from the default safety-level members and then passed with the
        ' bytes to the decoder. The later code reads inclusion flags from SetupCom, thresholds
        ' from DS_Gen, and temperature, humidity and rate alarms from SetupGen_A100, so this call
        ' must come before any of them is used.
        SaverX_Module2.AttachmentDecode_DirectRead_JustSetup(SetupsB, SetupCom, DS_BELMEZA, DS_Gen, SetupGen_A100)
        '---------- Get Setups --------------

        Dim ChsDV As DataView

        ChsDV = New DataView(DS_Gen.Tables("SHM_Gen_CHDetails"))
        ' If the channel-detail table is empty, the user is told with a modal box and the default
        ' levels are used, so every later threshold lookup has rows to read.
        If ChsDV.Count = 0 Then
            MsgBox("Simple Health Channel Details not found - using defaults.")
            DS_Gen = SaverX_SimpleHealth.Gen_DefaultSafetyLevels
            ChsDV = New DataView(DS_Gen.Tables("SHM_Gen_CHDetails"))
        End If
        ' Index 0 is left unused so that CHOrients(n) holds channel n's orientation text.
        Dim CHOrients(9) As String
        ' Sorting on CH also sets the key that ChsDV.Find uses in the band counts. Orientations
        ' are then read by position, so row 0 feeds channel 1 only while the CH values run 1 to 9.
        ' Fewer than nine rows throws here.
        ChsDV.Sort = "CH"
        CHOrients(1) = CType(ChsDV.Item(0)("Orientation"), String)
        CHOrients(2) = CType(ChsDV.Item(1)("Orientation"), String)
        CHOrients(3) = CType(ChsDV.Item(2)("Orientation"), String)
        CHOrients(4) = CType(ChsDV.Item(3)("Orientation"), String)
        CHOrients(5) = CType(ChsDV.Item(4)("Orientation"), String)
        CHOrients(6) = CType(ChsDV.Item(5)("Orientation"), String)
        CHOrients(7) = CType(ChsDV.Item(6)("Orientation"), String)
        CHOrients(8) = CType(ChsDV.Item(7)("Orientation"), String)
        CHOrients(9) = CType(ChsDV.Item(8)("Orientation"), String)

        Dim PW, PH As Single    ' Page Measurements
        PDF_GetPageSize(PW, PH)   ' Get Page Width/Height

        Dim myTable As ceTe.DynamicPDF.PageElements.Table2
        Dim YStart As Single = 0
        Dim RowCellHeight As Single = 0.0
        Dim DefaultColor As ceTe.DynamicPDF.Color = Nothing

        myTable = New ceTe.DynamicPDF.PageElements.Table2(0, 0, PW, 1)
        myTable.Columns.Add(PW)
        myTable.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        myTable.CellDefault.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        ' Define Colors
        DefaultColor = ceTe.DynamicPDF.RgbColor.WhiteSmoke

        ' The acceleration grid has eleven columns: a wide label column, one narrow column for
        ' each channel 1 to 9, and a last column that takes the page width left after InToPT(1.25
        ' + 9 × 0.75), which is InToPT(8).
        Dim IndexingTable = New ceTe.DynamicPDF.PageElements.Table2(0, 0, PW, 1)
        IndexingTable.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        IndexingTable.CellDefault.Border.Width = 0.25
        IndexingTable.CellDefault.Border.Color = ceTe.DynamicPDF.RgbColor.Silver
        ' The first row is marked as the header to repeat if the grid runs onto another page.
        IndexingTable.RepeatColumnHeaderCount = 1
        IndexingTable.Columns.Add(InToPT(1.25))
        IndexingTable.Columns.Add(InToPT(0.75))
        IndexingTable.Columns.Add(InToPT(0.75))
        IndexingTable.Columns.Add(InToPT(0.75))
        IndexingTable.Columns.Add(InToPT(0.75))
        IndexingTable.Columns.Add(InToPT(0.75))
        IndexingTable.Columns.Add(InToPT(0.75))
        IndexingTable.Columns.Add(InToPT(0.75))
        IndexingTable.Columns.Add(InToPT(0.75))
        IndexingTable.Columns.Add(InToPT(0.75))
        IndexingTable.Columns.Add(PW - InToPT(1.25 + 9 * 0.75))

        '---------------------------- Header -------------------
        DefaultColor = ceTe.DynamicPDF.RgbColor.Navy
        ' Each header row pairs a label with a value cell spanning nine columns. That covers the
        ' channel columns and leaves the eleventh column empty.
        Dim Row As ceTe.DynamicPDF.PageElements.Row2 = Table_AddRow(IndexingTable, DefaultColor)
        Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        Row.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Left
        Row.Cells.Add("Data Source")
        Row.Cells.Add("")
        Row.Cells(1).ColumnSpan = 9
        RowCellHeight = Row.ActualRowHeight

        DefaultColor = ceTe.DynamicPDF.RgbColor.White
        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("Project ID")
        ' Values come straight from the first filtered EventsMaster row and are handed to
        ' Cells.Add as field objects.
        Row.Cells.Add(TmpDV.Item(0).Item("ProjectID"))
        Row.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Left
        Row.Cells(1).ColumnSpan = 9
        RowCellHeight = Row.ActualRowHeight

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("Loading Type")
        Row.Cells.Add(TmpDV.Item(0).Item("LoadingType"))
        Row.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Left
        Row.Cells(1).ColumnSpan = 9
        RowCellHeight = Row.ActualRowHeight

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("Cargo Description")
        Row.Cells.Add(TmpDV.Item(0).Item("CargoDescription"))
        Row.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Left
        Row.Cells(1).ColumnSpan = 9
        RowCellHeight = Row.ActualRowHeight

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("Ship To")
        Row.Cells.Add(TmpDV.Item(0).Item("ShipTo"))
        Row.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Left
        Row.Cells(1).ColumnSpan = 9
        RowCellHeight = Row.ActualRowHeight

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("Ship From")
        Row.Cells.Add(TmpDV.Item(0).Item("ShipFrom"))
        Row.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Left
        Row.Cells(1).ColumnSpan = 9
        RowCellHeight = Row.ActualRowHeight

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("Ship Via")
        Row.Cells.Add(TmpDV.Item(0).Item("ShipVia"))
        Row.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Left
        Row.Cells(1).ColumnSpan = 9
        RowCellHeight = Row.ActualRowHeight

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("Source File")
        Row.Cells.Add(TmpDV.Item(0).Item("OriginalFilename"))
        Row.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Left
        Row.Cells(1).ColumnSpan = 9
        RowCellHeight = Row.ActualRowHeight
        '---------------------------- Header -------------------

        If EvDV.Count = 0 Then
            ' With no selected events, only the session rows are placed. The summary in the other
            ' branch needs at least one event because its peak lookups read row 0 of the sorted
            ' summary view. The height must come from GetRequiredHeight before PDF_TableToPage
            ' places the table.
            IndexingTable.Height = IndexingTable.GetRequiredHeight()
            ' Add Table to page
            PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, YStart, IndexingTable)
        Else

            ' Needed if "Strike Actions under Events Master"
            EvDV.RowFilter = EventMaster_Filter & " AND TriggerMethodID=0"
            ' Signal and timer counts are taken over the whole session filter for the Number of
            ' Events line.
            Dim SigCount = EvDV.Count
            EvDV.RowFilter = EventMaster_Filter & " AND TriggerMethodID=1"
            Dim TimerCount = EvDV.Count
            Dim AllCount As Integer

            ' The filter left on EvDV here is the one the per-event loop walks: signal events only
            ' for an ATD source, every session event otherwise. For ATD sources AllCount equals
            ' the signal count and Timer is printed as 0 even if timer events exist.
            If IsBELMEZA = True Then
                EvDV.RowFilter = EventMaster_Filter & " AND TriggerMethodID=0"
                AllCount = EvDV.Count
                TimerCount = 0
            Else
                EvDV.RowFilter = EventFilter
                AllCount = EvDV.Count
            End If
            '---------- Get Setups --------------
            DefaultColor = ceTe.DynamicPDF.RgbColor.Navy
            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
            Row.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
            Row.Cells.Add("Simple Health Monitor")
            ' Each channel heading stacks three lines: axis letter, channel number and configured
            ' orientation. Only channels 1 to 3 carry X, Y and Z.
            Row.Cells.Add("X" & Chr(13) & Chr(10) & "Channel 1" & Chr(13) & Chr(10) & CHOrients(1))
            Row.Cells.Add("Y" & Chr(13) & Chr(10) & "Channel 2" & Chr(13) & Chr(10) & CHOrients(2))
            Row.Cells.Add("Z" & Chr(13) & Chr(10) & "Channel 3" & Chr(13) & Chr(10) & CHOrients(3))
            Row.Cells.Add("" & Chr(13) & Chr(10) & "Channel 4" & Chr(13) & Chr(10) & CHOrients(4))
            Row.Cells.Add("" & Chr(13) & Chr(10) & "Channel 5" & Chr(13) & Chr(10) & CHOrients(5))
            Row.Cells.Add("" & Chr(13) & Chr(10) & "Channel 6" & Chr(13) & Chr(10) & CHOrients(6))
            Row.Cells.Add("" & Chr(13) & Chr(10) & "Channel 7" & Chr(13) & Chr(10) & CHOrients(7))
            Row.Cells.Add("" & Chr(13) & Chr(10) & "Channel 8" & Chr(13) & Chr(10) & CHOrients(8))
            Row.Cells.Add("" & Chr(13) & Chr(10) & "Channel 9" & Chr(13) & Chr(10) & CHOrients(9))
            ' The label cell is left-aligned, while the channel headings stay centred from the row
            ' default.
            Row.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Left

            ' AccelSummary
            DefaultColor = ceTe.DynamicPDF.RgbColor.White
            ' The summary table holds one row per event. Its column order must match the
            ' positional Rows.Add below: ID, trigger text, then Acc, Max and Min for channels 1 to
            ' 9, then channel 0's maximum.
            Dim dtAccel As New DataTable
            dtAccel.Namespace = "TmpSummary"
            dtAccel.Columns.Add(New DataColumn("EventID", GetType(System.Int32)))
            dtAccel.Columns.Add(New DataColumn("EventTrig", GetType(System.String)))
            For i As Integer = 1 To 9
                dtAccel.Columns.Add(New DataColumn("CHAcc" & i, GetType(System.Single)))
                dtAccel.Columns.Add(New DataColumn("CHMax" & i, GetType(System.Single)))
                dtAccel.Columns.Add(New DataColumn("CHMin" & i, GetType(System.Single)))
            Next
            dtAccel.Columns.Add(New DataColumn("CHMax0", GetType(System.Single)))    ' For use as a source to fill in SumResults() 
            Dim ChTotal(9), ChMax(9), ChMin(9) As Single
            Dim EventTrig(9) As String, EventTrigMin(9) As String
            For Each DVEvent As DataRowView In EvDV
                ' Rows.Find looks the event up by the Events primary key, and GetChildRows follows
                ' the EventsDetail relation to that event's per-channel rows.
                Dim DREvent As DataRow = DS.Tables("Events").Rows.Find(DVEvent.Item("EventID"))
                Dim DRDetail() As DataRow = DREvent.GetChildRows("EventsDetail")
                Dim ChanNum As Integer = 0
                ' The arrays are cleared for each event, so a channel missing from this event's
                ' details records 0 rather than the previous event's values.
                For i As Integer = 0 To 9
                    ChTotal(i) = 0.0
                    ChMax(i) = 0.0
                    ChMin(i) = 0.0
                Next
                For Each DRChan As DataRow In DRDetail
                    ChanNum = DRChan.Item("Channel")

                    ' Only channels 0 to 9 fit the arrays, so other channel numbers are skipped.
                    ' If an event lists a channel twice, the later detail row wins. For channel 0
                    ' only the maximum reaches the summary, as CHMax0.
                    Select Case ChanNum
                        Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9
                        Case Else
                            Continue For
                    End Select
                    ChMax(ChanNum) = DRChan.Item("chMax")
                    ChMin(ChanNum) = DRChan.Item("chMin")
                    ChTotal(ChanNum) = DRChan.Item("Accel")

                Next

                ' TriggerMethodID 0 prints as Signal and any other value as Timer, each followed
                ' by the trigger number, e.g. Signal 3.
                Dim Method As Integer = DVEvent.Item("TriggerMethodID")
                Dim TrigStr As String = ""
                If Method = 0 Then TrigStr = "Signal " Else TrigStr = "Timer "
                TrigStr = TrigStr & DVEvent.Item("TriggerNumber")

                dtAccel.Rows.Add(DVEvent.Item("EventID"), TrigStr _
                          , ChTotal(1), ChMax(1), ChMin(1) _
                          , ChTotal(2), ChMax(2), ChMin(2) _
                          , ChTotal(3), ChMax(3), ChMin(3) _
                          , ChTotal(4), ChMax(4), ChMin(4) _
                          , ChTotal(5), ChMax(5), ChMin(5) _
                          , ChTotal(6), ChMax(6), ChMin(6) _
                          , ChTotal(7), ChMax(7), ChMin(7) _
                          , ChTotal(8), ChMax(8), ChMin(8) _
                          , ChTotal(9), ChMax(9), ChMin(9) _
                          , ChMax(0))
            Next

            ' Each per-channel extreme comes from re-sorting the summary and reading its first
            ' row. For example, channel 1 maxima of 1.2, 3.4 and 2.0 sort with 3.4 first, and that
            ' event's trigger text becomes EventTrig(1). On a tie, whichever row the view puts
            ' first wins.
            Dim TmpdvAccel As New DataView(dtAccel)
            TmpdvAccel.Sort = "CHMax0 Desc"
            ChMax(0) = TmpdvAccel.Item(0).Item("CHMax0")
            EventTrig(0) = TmpdvAccel.Item(0).Item("EventTrig")
            For i As Integer = 1 To 9
                TmpdvAccel.Sort = "CHMax" & i & " Desc"
                ChMax(i) = TmpdvAccel.Item(0).Item("CHMax" & i)
                EventTrig(i) = TmpdvAccel.Item(0).Item("EventTrig")
                ' Minima sort ascending so the most negative value comes first. Its event's
                ' trigger text is kept separately in EventTrigMin.
                TmpdvAccel.Sort = "CHMin" & i & " Asc"
                ChMin(i) = TmpdvAccel.Item(0).Item("CHMin" & i)
                EventTrigMin(i) = TmpdvAccel.Item(0).Item("EventTrig")
            Next

            ' SumCount(band, channel, side) holds event counts. Band 0 is acceptable, 1 warning
            ' and 2 alarm; side 0 counts the positive maxima and side 1 the negative minima.
            Dim SumCount(2, 9, 1) As Integer, Idx As Integer, TmpStr As String = ""
            Dim Peak1 As String = ""
            Dim Peak1Trig As String = ""
            Dim Peak2 As String = ""
            Dim Peak2Trig As String = ""
            For i As Integer = 1 To 9  ' default
                ' Find searches the CH sort key, so the limits come from the row whose CH equals
                ' the channel. A channel with no row returns -1, and Item(-1) throws.
                Idx = ChsDV.Find(i)
                Dim Dr As DataRowView = ChsDV.Item(Idx)
                ' Positive peaks fall into three bands: above Alarm_Pos, above Warn_Pos up to and
                ' including Alarm_Pos, and up to and including Warn_Pos. With Warn_Pos 5 and
                ' Alarm_Pos 10, a peak of 10 is a warning and 10.01 an alarm. Each event lands in
                ' exactly one band only while Warn_Pos is below Alarm_Pos. The limits enter the
                ' filter as text, written in the invariant culture.
                TmpdvAccel.RowFilter = "(CHMax" & i & " > " & Convert.ToString(Dr.Item("Alarm_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                SumCount(2, i, 0) = TmpdvAccel.Count
                TmpdvAccel.RowFilter = "(CHMax" & i & " > " & Convert.ToString(Dr.Item("Warn_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ") and (CHMax" & i & " <= " & Convert.ToString(Dr.Item("Alarm_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                SumCount(1, i, 0) = TmpdvAccel.Count
                TmpdvAccel.RowFilter = "(CHMax" & i & " <= " & Convert.ToString(Dr.Item("Warn_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                SumCount(0, i, 0) = TmpdvAccel.Count

                ' The negative minima mirror the positive bands. A minimum at or above Warn_Neg is
                ' acceptable, one below Warn_Neg down to and including Alarm_Neg is a warning, and
                ' one below Alarm_Neg is an alarm. With Warn_Neg -5 and Alarm_Neg -10, a minimum
                ' of -10 is a warning and -10.01 an alarm. The bands stay disjoint only while
                ' Alarm_Neg is below Warn_Neg.
                TmpdvAccel.RowFilter = "(CHMin" & i & " >= " & Convert.ToString(Dr.Item("Warn_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                SumCount(0, i, 1) = TmpdvAccel.Count
                TmpdvAccel.RowFilter = "(CHMin" & i & " < " & Convert.ToString(Dr.Item("Warn_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ") and (CHMin" & i & " >= " & Convert.ToString(Dr.Item("Alarm_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                SumCount(1, i, 1) = TmpdvAccel.Count
                TmpdvAccel.RowFilter = "(CHMin" & i & " < " & Convert.ToString(Dr.Item("Alarm_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                SumCount(2, i, 1) = TmpdvAccel.Count

            Next

            ' Each channel cell on the peak row lists four lines: its largest maximum, the event
            ' that gave it, its smallest minimum, and that event. Values are multiplied by
            ' U.Units(0).Constant and printed to two decimals with U.Units(0).Label.
            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add("Peak Acceleration")
            Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            For i As Integer = 1 To 9  ' default

                TmpStr = "---"
                ' CLng turns each inclusion flag into a number and Or combines them bitwise, so
                ' the channel is shown when either flag is nonzero. SetupChans is zero-based,
                ' hence i - 1 for channel i. Channels in neither group print ---.
                If (CLng(SetupCom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup) Or CLng(SetupCom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup)) Then
                    Peak1 = Format(ChMax(i) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                    Peak1Trig = EventTrig(i)
                    Peak2 = Format(ChMin(i) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                    Peak2Trig = EventTrigMin(i)
                    TmpStr = Peak1 & Chr(13) & Chr(10) & Peak1Trig & Chr(13) & Chr(10) & Peak2 & Chr(13) & Chr(10) & Peak2Trig
                End If
                Row.Cells.Add(TmpStr)
            Next
            RowCellHeight = Row.ActualRowHeight
            ' AccelSummary

            ' 2 Accel
            Row = Table_AddRow(IndexingTable, DefaultColor)
            ' On the Number of Events line, the spanned cell covers the nine channel columns and
            ' the trailing empty cell fills the last column.
            Row.CellDefault.BackgroundColor = ceTe.DynamicPDF.RgbColor.Navy
            Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
            Row.Cells.Add("Number of Events")
            Row.Cells.Add(AllCount & " Events (Signal:" & SigCount & "  Timer:" & TimerCount & ") selected for Summary in this Recording Session")
            Row.Cells(1).ColumnSpan = 9
            Row.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
            Row.Cells.Add("")

            Row = Table_AddRow(IndexingTable, DefaultColor)
            ' The side banners are grey cells spanning the channel columns, with the label cell
            ' forced back to white.
            Row.CellDefault.BackgroundColor = ceTe.DynamicPDF.RgbColor.Gainsboro
            Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
            Row.CellDefault.FontSize = 16
            Row.Cells.Add("")
            Row.Cells.Add("Positive (+)")
            Row.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
            Row.Cells(1).ColumnSpan = 9
            Row.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
            RowCellHeight = Row.ActualRowHeight

            ' Alarm Pos ------------------
            Row = Table_AddRow(IndexingTable, DefaultColor)
            ' From here the rows run like a vertical axis: positive alarm, warning and acceptable,
            ' a Zero divider, then negative acceptable, warning and alarm.
            Row.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
            Row.Cells.Add("Alarm")
            Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            Row.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Right
            For i As Integer = 1 To 9  ' default
                TmpStr = "---"

                If (CLng(SetupCom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup) Or CLng(SetupCom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup)) Then
                    Peak1 = Format(SumCount(2, i, 0), "f0")
                    Peak1Trig = "Exceeded"
                    ' Each shown cell reads count, Exceeded and the alarm limit converted with the
                    ' same unit constant as the peaks. The limit is taken by position,
                    ' ChsDV.Item(i - 1), which matches the Find(i) row under the CH ordering noted
                    ' above.
                    Peak2 = Format(ChsDV.Item(i - 1).Item("Alarm_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                    TmpStr = Peak1 & Chr(13) & Chr(10) & Peak1Trig & Chr(13) & Chr(10) & Peak2
                End If
                Row.Cells.Add(TmpStr)
                ' Cell index i is channel i because cell 0 holds the row label. The red fill
                ' depends only on the count, not on the inclusion flags.
                If SumCount(2, i, 0) > 0 Then
                    Row.Cells(i).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
                End If
            Next
            RowCellHeight = Row.ActualRowHeight
            ' Alarm Pos ------------------

            ' See GlobClass Warn_Pos ------------------
            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
            Row.Cells.Add("Warning")
            Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            Row.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Right
            For i As Integer = 1 To 9  ' default

                TmpStr = "---"
                If (CLng(SetupCom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup) Or CLng(SetupCom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup)) Then
                    Peak1 = Format(SumCount(1, i, 0), "f0")
                    Peak1Trig = "Exceeded"
                    ' The warning band starts just above Warn_Pos, so Warn_Pos is the limit
                    ' printed with the warning count.
                    Peak2 = Format(ChsDV.Item(i - 1).Item("Warn_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                    TmpStr = Peak1 & Chr(13) & Chr(10) & Peak1Trig & Chr(13) & Chr(10) & Peak2
                End If
                Row.Cells.Add(TmpStr)
                If SumCount(1, i, 0) > 0 Then
                    Row.Cells(i).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
                End If
            Next
            RowCellHeight = Row.ActualRowHeight
            ' See GlobClass Warn_Pos ------------------

            ' Warn_Pos ------------------
            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
            Row.Cells.Add("Acceptable")
            Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            Row.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Right
            For i As Integer = 1 To 9  ' default
                TmpStr = "---"

                If (CLng(SetupCom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup) Or CLng(SetupCom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup)) Then
                    Peak1 = Format(SumCount(0, i, 0), "f0")
                    Peak1Trig = "Under"
                    Peak2 = Format(ChsDV.Item(i - 1).Item("Warn_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                    TmpStr = Peak1 & Chr(13) & Chr(10) & Peak1Trig & Chr(13) & Chr(10) & Peak2
                End If
                Row.Cells.Add(TmpStr)
                ' Green marks a channel whose positive side had no warning or alarm events at all.
                ' Otherwise the acceptable cell keeps the row colour.
                If SumCount(1, i, 0) = 0 And SumCount(2, i, 0) = 0 Then Row.Cells(i).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
            Next
            RowCellHeight = Row.ActualRowHeight
            ' Warn_Pos ------------------

            ' GAP
            Row = Table_AddRow(IndexingTable, ceTe.DynamicPDF.RgbColor.Gainsboro)
            ' The Zero divider splits the positive rows above from the negative rows below.
            Row.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
            Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
            Row.CellDefault.FontSize = 16
            Row.Cells.Add("")
            Row.Cells.Add("Zero")
            Row.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
            Row.Cells(1).ColumnSpan = 9

            ' Warn_Neg ------------------
            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
            Row.Cells.Add("Acceptable")
            Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            Row.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Right
            For i As Integer = 1 To 9  ' default
                TmpStr = "---"
                If (CLng(SetupCom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup) Or CLng(SetupCom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup)) Then
                    Peak1 = Format(SumCount(0, i, 1), "f0")
                    Peak1Trig = "Under"
                    Peak2 = Format(ChsDV.Item(i - 1).Item("Warn_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                    TmpStr = Peak1 & Chr(13) & Chr(10) & Peak1Trig & Chr(13) & Chr(10) & Peak2
                End If
                Row.Cells.Add(TmpStr)
                ' The same rule applies on the negative side: green only when no minimum fell
                ' below Warn_Neg.
                If SumCount(1, i, 1) = 0 And SumCount(2, i, 1) = 0 Then Row.Cells(i).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
            Next
            RowCellHeight = Row.ActualRowHeight
            ' Warn_Neg ------------------

            ' See GlobClass Alarm_Neg ------------------
            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
            Row.Cells.Add("Warning")
            Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            Row.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Right
            For i As Integer = 1 To 9  ' default
                TmpStr = "---"

                If (CLng(SetupCom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup) Or CLng(SetupCom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup)) Then
                    Peak1 = Format(SumCount(1, i, 1), "f0")
                    Peak1Trig = "Exceeded"
                    ' The negative warning band begins just below Warn_Neg, so that limit is
                    ' printed with its count.
                    Peak2 = Format(ChsDV.Item(i - 1).Item("Warn_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                    TmpStr = Peak1 & Chr(13) & Chr(10) & Peak1Trig & Chr(13) & Chr(10) & Peak2
                End If
                Row.Cells.Add(TmpStr)
                If SumCount(1, i, 1) > 0 Then
                    Row.Cells(i).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
                End If
            Next
            RowCellHeight = Row.ActualRowHeight
            ' See GlobClass Alarm_Neg ------------------

            ' Alarm_Neg ------------------
            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
            Row.Cells.Add("Alarm")
            Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            Row.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Right
            For i As Integer = 1 To 9  ' default
                TmpStr = "---"

                If (CLng(SetupCom.SetupChans(i - 1).IncludeInSignalModeDynamicGroup) Or CLng(SetupCom.SetupChans(i - 1).IncludeInTimerModeDynamicGroup)) Then
                    Peak1 = Format(SumCount(2, i, 1), "f0")
                    Peak1Trig = "Exceeded"
                    Peak2 = Format(ChsDV.Item(i - 1).Item("Alarm_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                    TmpStr = Peak1 & Chr(13) & Chr(10) & Peak1Trig & Chr(13) & Chr(10) & Peak2
                End If
                Row.Cells.Add(TmpStr)
                If SumCount(2, i, 1) > 0 Then
                    Row.Cells(i).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
                End If
            Next
            RowCellHeight = Row.ActualRowHeight
            ' Alarm_Neg ------------------

            ' GAP
            Row = Table_AddRow(IndexingTable, ceTe.DynamicPDF.RgbColor.Gainsboro)
            Row.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
            Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
            Row.CellDefault.FontSize = 16
            Row.Cells.Add("")
            Row.Cells.Add("Negative (-)")
            Row.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
            Row.Cells(1).ColumnSpan = 9

            ' A closing navy bar spans the label column and the nine channel columns.
            Row = Table_AddRow(IndexingTable, ceTe.DynamicPDF.RgbColor.Navy)
            Row.Cells.Add("")
            Row.Cells(0).ColumnSpan = 10
            '----------------------------------------------

            ' Add Table to page
            IndexingTable.Height = IndexingTable.GetRequiredHeight()
            ' Add Table to page
            PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, YStart, IndexingTable)
        End If

        '-----------------------------------------------------------------------------------------------------
        '--------------------------------- Temperature Monitor -----------------------------
        '-----------------------------------------------------------------------------------------------------
        Dim tmpInt = U.Units(6).UnitMode
        ' The saved mode of unit slot 6 later selects the five-step or ten-step temperature layout
        ' and is restored at the end. Unless AlarmTemperature is 2, the decoded high and low
        ' limits go through TempConv_In with slot 6 set to mode 0, and the saved mode is put back
        ' at once so later conversions use it.
        If SetupGen_A100.AlarmTemperature <> 2 Then

            U.SetUnit(6, 0) 'Needed for use in TempConv_in below
            SetupGen_A100.TemperatureHigh = U.TempConv_In(SetupGen_A100.TemperatureHigh)
            SetupGen_A100.TemperatureLow = U.TempConv_In(SetupGen_A100.TemperatureLow)

            U.SetUnit(6, tmpInt)
        End If

        ' Ar holds per-band event counts for up to 14 bands. T is the change rate shown later and
        ' stays 0 when there are no timer events. TSPP, T3, T4 and T5 start at zero and add up
        ' seconds.
        Dim Ar(13) As Integer, k, T1, T2, B1, B2, B3 As Integer, T3, T4, T5, TSPP As Single
        Dim T As Single
        ' Every time figure below is a sample count times this interval, handed to TimeSecToDHMS,
        ' e.g. 288 samples × 300 gives 86400.
        Dim timerModeWakeupPeriod As Integer = SetupCom.SetupGen.TimerModeWakeupInterval
        ' NEW Logic ---------------------------------
        EvDV = New DataView(DS.Tables("Events"))
        ' Timer events are sorted newest first for ChangeRateT.
        EvDV.RowFilter = EventMaster_Filter & " AND TriggerMethodID = 1"
        EvDV.Sort = "EventTime DESC"
        If EvDV.Count > 0 Then

            ' This is the number of samples in 3600: the Double quotient is rounded to a whole
            ' number by the Integer assignment, so an interval of 300 gives 12. It is then capped
            ' at the number of events. An interval of 0 makes the quotient infinite, and the
            ' conversion throws.
            Dim aTM As Integer = 3600 / timerModeWakeupPeriod
            aTM = Math.Min(aTM, EvDV.Count)
            T = ChangeRateT(aTM, EvDV)
            T = U.TempIncreamentConv_Out(T)
        End If

        EvDV = New DataView(DS.Tables("Events"))
        EvDV.RowFilter = EventMaster_Filter & " AND TriggerMethodID = 1"
        ' The events are sorted hottest first, so the first row gives the high and the last row
        ' the low. With no timer events both strings stay ---, and HighTemp and the recorded time
        ' stay 0.
        EvDV.Sort = "Temperature DESC"
        Dim strHighTemp As String = "---", strLowTemp As String = "---"
        Dim HighTemp, LowTemp, TotalTimeRecorded As Single

        If EvDV.Count > 0 Then

            HighTemp = CSng(EvDV.Item(0).Item("Temperature"))
            LowTemp = CSng(EvDV.Item(EvDV.Count - 1).Item("Temperature"))
            TotalTimeRecorded = EvDV.Count * timerModeWakeupPeriod

            strHighTemp = Format(U.TempConv_Out(HighTemp), "f2") & " " & U.Units(6).Label
            strLowTemp = Format(U.TempConv_Out(LowTemp), "f2") & " " & U.Units(6).Label
        End If
        ' FilterStr keeps the session and timer condition so each band condition can be appended
        ' to it.
        Dim FilterStr = EvDV.RowFilter
        If tmpInt = 1 Then
            '------------------------
            EvDV.RowFilter = FilterStr & " AND Temperature >= " & U.TempConv_In(40)
            ' Mode 1 counts 14 five-step bands, from >= 40 down to < -20, into Ar(0) to Ar(13).
            ' Each band includes its low edge and excludes its high edge, so a reading of exactly
            ' 35 lands in Ar(1). Edges are written in report units and turned into stored values
            ' by TempConv_In.
            Ar(0) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(35) & " AND Temperature < " & U.TempConv_In(40) & ")"
            Ar(1) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(30) & " AND Temperature < " & U.TempConv_In(35) & ")"
            Ar(2) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(25) & " AND Temperature < " & U.TempConv_In(30) & ")"
            Ar(3) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(20) & " AND Temperature < " & U.TempConv_In(25) & ")"
            Ar(4) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(15) & " AND Temperature < " & U.TempConv_In(20) & ")"
            Ar(5) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(10) & " AND Temperature < " & U.TempConv_In(15) & ")"
            Ar(6) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(5) & " AND Temperature < " & U.TempConv_In(10) & ")"
            Ar(7) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(0) & " AND Temperature < " & U.TempConv_In(5) & ")"
            Ar(8) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(-5) & " AND Temperature < " & U.TempConv_In(0) & ")"
            Ar(9) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(-10) & " AND Temperature < " & U.TempConv_In(-5) & ")"
            Ar(10) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(-15) & " AND Temperature < " & U.TempConv_In(-10) & ")"
            Ar(11) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(-20) & " AND Temperature < " & U.TempConv_In(-15) & ")"
            Ar(12) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND Temperature < " & U.TempConv_In(-20)
            Ar(13) = EvDV.Count

        Else
            '------------------------
            EvDV.RowFilter = FilterStr & " AND Temperature >= " & U.TempConv_In(110)
            ' Other modes count 13 ten-step bands, from >= 110 down to < 0, into Ar(0) to Ar(12).
            ' Ar(13) stays 0 and is not printed.
            Ar(0) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(100) & " AND Temperature < " & U.TempConv_In(110) & ")"
            Ar(1) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(90) & " AND Temperature < " & U.TempConv_In(100) & ")"
            Ar(2) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(80) & " AND Temperature < " & U.TempConv_In(90) & ")"
            Ar(3) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(70) & " AND Temperature < " & U.TempConv_In(80) & ")"
            Ar(4) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(60) & " AND Temperature < " & U.TempConv_In(70) & ")"
            Ar(5) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(50) & " AND Temperature < " & U.TempConv_In(60) & ")"
            Ar(6) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(40) & " AND Temperature < " & U.TempConv_In(50) & ")"
            Ar(7) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(30) & " AND Temperature < " & U.TempConv_In(40) & ")"
            Ar(8) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(20) & " AND Temperature < " & U.TempConv_In(30) & ")"
            Ar(9) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(10) & " AND Temperature < " & U.TempConv_In(20) & ")"
            Ar(10) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND (Temperature >= " & U.TempConv_In(0) & " AND Temperature < " & U.TempConv_In(10) & ")"
            Ar(11) = EvDV.Count

            EvDV.RowFilter = FilterStr & " AND Temperature < " & U.TempConv_In(0)
            Ar(12) = EvDV.Count
        End If

        '-------------------------------------------------------------------------

        IndexingTable = New ceTe.DynamicPDF.PageElements.Table2(0, 0, PW, 1)
        ' The first table has already been placed, so a new four-column table is built for
        ' temperature, humidity and pressure. It is placed only once, after the pressure block.
        IndexingTable.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        IndexingTable.CellDefault.Border.Width = 0.25
        IndexingTable.CellDefault.Border.Color = ceTe.DynamicPDF.RgbColor.Silver
        IndexingTable.RepeatColumnHeaderCount = 1
        ' Three equal columns hold the data, and the last column takes the rest of the page width.
        IndexingTable.Columns.Add(InToPT(2))
        IndexingTable.Columns.Add(InToPT(2))
        IndexingTable.Columns.Add(InToPT(2))
        IndexingTable.Columns.Add(PW - InToPT(2 * 3))

        '---------------------------- Header -------------------
        Row = Table_AddRow(IndexingTable, ceTe.DynamicPDF.RgbColor.Navy)
        Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White

        Row.Cells.Add("Temperature Report")
        Row.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Left
        Row.Cells.Add("")
        Row.Cells(1).ColumnSpan = 3

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("High Temperature")
        Row.Cells.Add(strHighTemp)
        Row.Cells(1).ColumnSpan = 3
        ' HighTemp is still the stored reading, so the report-unit limit of 105 is converted into
        ' the same scale before comparing. With no timer events HighTemp is 0.
        If HighTemp > U.TempConv_In(105) Then
            Row.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        End If

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("Low Temperature")
        Row.Cells.Add(strLowTemp)
        Row.Cells(1).ColumnSpan = 3
        ' The change-rate line appears only for TimerMemoryProtection 1 or 2. It turns red when
        ' temperature alarms are on and MaxTemperatureRate, converted like T, is below the
        ' observed rate.
        If (SetupCom.SetupGen.TimerMemoryProtection = 1 Or SetupCom.SetupGen.TimerMemoryProtection = 2) Then
            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add("Maximum Temperature Change Rate")
            ' T was already converted by TempIncreamentConv_Out and is 0 when no timer events
            ' exist.
            Row.Cells.Add(Format(T, "f2") & " " & U.Units(6).Label & "/hour")
            If (Not (SetupGen_A100.AlarmTemperature = 0) AndAlso U.TempIncreamentConv_Out(SetupGen_A100.MaxTemperatureRate) < T) Then
                Row.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
            End If
            Row.Cells(1).ColumnSpan = 3
        End If

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("Total Time Recorded")
        Row.Cells.Add(TimeSecToDHMS(TotalTimeRecorded))
        Row.Cells(1).ColumnSpan = 3

        Row = Table_AddRow(IndexingTable, ceTe.DynamicPDF.RgbColor.Navy)
        Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        Row.Cells.Add("Temperature Range")
        Row.Cells.Add("Observed" & Chr(13) & Chr(10) & "Time at Temperature")
        Row.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        ' With temperature alarms on, a blank spacer cell separates the data columns from the
        ' Alarm Temperature Parameters heading. Its fill and border match the row colour, except
        ' for a silver top and left edge.
        If SetupGen_A100.AlarmTemperature <> 0 Then
            Row.Cells.Add("")
            Row.Cells(2).BackgroundColor = DefaultColor
            Row.Cells(2).Border.Color = DefaultColor
            Row.Cells(2).Border.Top.Color = ceTe.DynamicPDF.RgbColor.Silver
            Row.Cells(2).Border.Left.Color = ceTe.DynamicPDF.RgbColor.Silver

            Row.Cells.Add("Alarm Temperature" & Chr(13) & Chr(10) & "Parameters")
            Row.Cells(3).Align = ceTe.DynamicPDF.TextAlign.Center
        End If

        Dim Bar(13) As ceTe.DynamicPDF.Color
        ' rng is the last band index: 12 for ten-step bands and 13 for mode 1.
        Dim rng As Integer = 12
        If tmpInt = 1 Then
            rng = 13
        End If
        For k = 0 To rng
            Bar(k) = ceTe.DynamicPDF.RgbColor.White
        Next

        ' Alarm limits are snapped to band edges so the colouring covers whole rows; mode 1 rounds
        ' to a multiple of 5. CInt rounds halves to even: a limit of 38 gives 7.6, then 8, then
        ' 40, while 32.5 gives 6.5, then 6, then 30.
        If Not (SetupGen_A100.AlarmTemperature = 0) Then
            Select Case tmpInt
                Case 1

                    T1 = CInt(U.TempConv_Out(SetupGen_A100.TemperatureHigh) / 5)
                    T2 = CInt(U.TempConv_Out(SetupGen_A100.TemperatureLow) / 5)

                    T1 = T1 * 5
                    T2 = T2 * 5

                    ' B2 is the last band treated as high and B3 the first band treated as low.
                    ' The bands between them form the normal range coloured green below.
                    B2 = CInt(Get_ndx_C(T1))
                    B3 = CInt(Get_ndx_C(T2) + 1)

                    ' The snapped limits are written back into SetupGen_A100, so the Range cells
                    ' further down print the rounded values.
                    SetupGen_A100.TemperatureHigh = U.TempConv_In(T1)
                    SetupGen_A100.TemperatureLow = U.TempConv_In(T2)

                Case Else

                    ' Other modes snap to multiples of 10 and take their band indexes from
                    ' Get_ndx, matching the ten-step rows.
                    T1 = CInt(U.TempConv_Out(SetupGen_A100.TemperatureHigh) / 10)
                    T2 = CInt(U.TempConv_Out(SetupGen_A100.TemperatureLow) / 10)

                    T1 = T1 * 10
                    T2 = T2 * 10

                    B2 = CInt(Get_ndx(T1))
                    B3 = CInt(Get_ndx(T2) + 1)

                    SetupGen_A100.TemperatureHigh = U.TempConv_In(T1)
                    SetupGen_A100.TemperatureLow = U.TempConv_In(T2)
            End Select

            ' TSPP adds up the seconds in all high bands, and T5 the seconds in all low bands.
            ' TDurationHigh and TDurationLow are multiplied by 60 to compare in the same seconds.
            ' With interval 300 and TDurationHigh 60, the threshold is 3600: 12 high-band samples
            ' turn every non-empty high band red, and 11 do not.
            For k = 0 To B2
                TSPP = TSPP + Ar(k) * timerModeWakeupPeriod
            Next

            For k = B3 To rng
                T5 = T5 + (Ar(k) * timerModeWakeupPeriod)
            Next

            ' A band turns red only if it has samples and the total for its whole side reaches the
            ' duration. So a large side total can flag a band that holds a single sample.
            For k = 0 To B2
                If Ar(k) > 0 Then
                    If TSPP >= SetupGen_A100.TDurationHigh * 60.0 Then
                        Bar(k) = ceTe.DynamicPDF.RgbColor.Red
                    End If
                End If
            Next
            ' Bands strictly between the high and low limits are green whatever their counts,
            ' including empty ones.
            For k = B2 + 1 To B3 - 1
                Bar(k) = ceTe.DynamicPDF.RgbColor.Green
            Next
            For k = B3 To rng
                If Ar(k) > 0 Then
                    If T5 >= SetupGen_A100.TDurationLow * 60.0 Then
                        Bar(k) = ceTe.DynamicPDF.RgbColor.Red
                    End If
                End If
            Next

        End If

        Row = Table_AddRow(IndexingTable, DefaultColor)

        Select Case tmpInt
            Case 1
                Row.Cells.Add(">= 40 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">= 110 " & U.Units(6).Label)
        End Select

        ' Each band row shows count times interval as a duration, filled with that band's Bar
        ' colour. When the change-rate line is printed and alarms are on, this first row also
        ' carries the rate limit across the last two columns.
        Dim LT As Long = Ar(0) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(0)
        If (SetupCom.SetupGen.TimerMemoryProtection = 1 Or SetupCom.SetupGen.TimerMemoryProtection = 2) AndAlso Not (SetupGen_A100.AlarmTemperature = 0) Then
            ' The ##.## format drops trailing zeros, so a rate of 2.50 prints as 2.5.
            Row.Cells.Add("Change Rate:     " & U.TempIncreamentConv_Out(SetupGen_A100.MaxTemperatureRate).ToString("##.##") & " " & U.Units(6).Label & "/hour")
            Row.Cells(2).BackgroundColor = DefaultColor
            Row.Cells(2).ColumnSpan = 2
            Row.Cells(2).Align = ceTe.DynamicPDF.TextAlign.Right
            Row.Cells(2).Border.Color = DefaultColor
            Row.Cells(2).Border.Left.Color = ceTe.DynamicPDF.RgbColor.Silver
        End If

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">= 35 " & U.Units(6).Label & " AND < 40 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">= 100 " & U.Units(6).Label & " AND < 110 " & U.Units(6).Label)
        End Select

        Row.Cells.Add(TimeSecToDHMS(Ar(1) * timerModeWakeupPeriod))
        Row.Cells(1).BackgroundColor = Bar(1)
        If Not (SetupGen_A100.AlarmTemperature = 0) Then
            ' The second row carries the snapped high limit with its duration as FormatDuration
            ' renders it. The third row carries the low limit the same way.
            Row.Cells.Add("Range: >= " & U.TempConv_Out(SetupGen_A100.TemperatureHigh).ToString & U.Units(6).Label & "     " & FormatDuration(SetupGen_A100.TDurationHigh))
            Row.Cells(2).BackgroundColor = DefaultColor
            Row.Cells(2).ColumnSpan = 2
            Row.Cells(2).Align = ceTe.DynamicPDF.TextAlign.Right
            Row.Cells(2).Border.Color = DefaultColor
            Row.Cells(2).Border.Left.Color = ceTe.DynamicPDF.RgbColor.Silver
        End If

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">= 30 " & U.Units(6).Label & " AND < 35 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">= 90 " & U.Units(6).Label & " AND < 100 " & U.Units(6).Label)
        End Select

        LT = Ar(2) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(2)
        If Not (SetupGen_A100.AlarmTemperature = 0) Then
            Row.Cells.Add("Range:   < " & U.TempConv_Out(SetupGen_A100.TemperatureLow).ToString & U.Units(6).Label & "     " & FormatDuration(SetupGen_A100.TDurationLow))
            Row.Cells(2).BackgroundColor = DefaultColor
            Row.Cells(2).ColumnSpan = 2
            Row.Cells(2).Align = ceTe.DynamicPDF.TextAlign.Right
            Row.Cells(2).Border.Color = DefaultColor
            Row.Cells(2).Border.Left.Color = ceTe.DynamicPDF.RgbColor.Silver
        End If

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">= 25 " & U.Units(6).Label & " AND < 30 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">= 80 " & U.Units(6).Label & " AND < 90 " & U.Units(6).Label)
        End Select

        LT = Ar(3) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(3)

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">= 20 " & U.Units(6).Label & " AND < 25 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">= 70 " & U.Units(6).Label & " AND < 80 " & U.Units(6).Label)
        End Select

        LT = Ar(4) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(4)

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">= 15 " & U.Units(6).Label & " AND < 20 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">= 60 " & U.Units(6).Label & " AND < 70 " & U.Units(6).Label)
        End Select

        LT = Ar(5) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(5)

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">= 10 " & U.Units(6).Label & " AND < 15 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">= 50 " & U.Units(6).Label & " AND < 60 " & U.Units(6).Label)
        End Select

        LT = Ar(6) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(6)

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">=  5 " & U.Units(6).Label & " AND < 10 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">= 40 " & U.Units(6).Label & " AND < 50 " & U.Units(6).Label)
        End Select

        LT = Ar(7) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(7)

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">=  0 " & U.Units(6).Label & " AND <   5 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">= 30 " & U.Units(6).Label & " AND < 40 " & U.Units(6).Label)
        End Select

        LT = Ar(8) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(8)

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">=  -5 " & U.Units(6).Label & " AND <   0 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">= 20 " & U.Units(6).Label & " AND < 30 " & U.Units(6).Label)
        End Select

        LT = Ar(9) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(9)

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">= -10 " & U.Units(6).Label & " AND <  -5 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">= 10 " & U.Units(6).Label & " AND < 20 " & U.Units(6).Label)
        End Select

        LT = Ar(10) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(10)

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">= -15 " & U.Units(6).Label & " AND < -10 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add(">=  0 " & U.Units(6).Label & " AND < 10 " & U.Units(6).Label)
        End Select

        LT = Ar(11) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(11)

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Select Case tmpInt
            Case 1
                Row.Cells.Add(">= -20 " & U.Units(6).Label & " AND < -15 " & U.Units(6).Label)
            Case Else
                Row.Cells.Add("<  0 " & U.Units(6).Label)
        End Select

        LT = Ar(12) * timerModeWakeupPeriod
        Row.Cells.Add(TimeSecToDHMS(LT))
        Row.Cells(1).BackgroundColor = Bar(12)
        ' Only mode 1 has a fourteenth band, for readings below -20.
        If tmpInt = 1 Then
            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add("< -20 " & U.Units(6).Label)

            LT = Ar(13) * timerModeWakeupPeriod
            Row.Cells.Add(TimeSecToDHMS(LT))
            Row.Cells(1).BackgroundColor = Bar(13)
        End If

        Row = Table_AddRow(IndexingTable, ceTe.DynamicPDF.RgbColor.Navy)
        Row.Cells.Add("")
        Row.Cells(0).ColumnSpan = 4

        ' Slot 6 is set back to the saved mode here as well, whichever branches ran above.
        U.SetUnit(6, tmpInt)

        ' The height is set now, but the table is not placed yet, because the humidity and
        ' pressure rows are appended to it first.
        IndexingTable.Height = IndexingTable.GetRequiredHeight()

        '---------------------------------------------------- Humidity

        EvDV = New DataView(DS.Tables("Events"))
        ' Humidity uses the same timer events, sorted by RH. Readings are printed as stored, with
        ' unit 7's label. The temperature string and value variables are reused, and the total
        ' time is recomputed from the same count.
        EvDV.RowFilter = EventMaster_Filter & " AND TriggerMethodID = 1"
        EvDV.Sort = "RH DESC"
        strHighTemp = "---"
        strLowTemp = "---"

        If EvDV.Count > 0 Then

            HighTemp = CSng(EvDV.Item(0).Item("RH"))
            LowTemp = CSng(EvDV.Item(EvDV.Count - 1).Item("RH"))
            TotalTimeRecorded = EvDV.Count * timerModeWakeupPeriod

            strHighTemp = Format(HighTemp, "f2") & " " & U.Units(7).Label
            strLowTemp = Format(LowTemp, "f2") & " " & U.Units(7).Label
        End If
        FilterStr = EvDV.RowFilter

        '------------------------
        EvDV.RowFilter = FilterStr & " AND RH >= 90"
        ' Ten humidity bands of 10 each, from Ar(0) for >= 90 down to Ar(9) for < 10, each
        ' including its low edge. Ar(10) to Ar(13) keep temperature counts but are not read again.
        Ar(0) = EvDV.Count

        EvDV.RowFilter = FilterStr & " AND (RH >= 80 AND RH < 90)"
        Ar(1) = EvDV.Count

        EvDV.RowFilter = FilterStr & " AND (RH >= 70 AND RH < 80)"
        Ar(2) = EvDV.Count

        EvDV.RowFilter = FilterStr & " AND (RH >= 60 AND RH < 70)"
        Ar(3) = EvDV.Count

        EvDV.RowFilter = FilterStr & " AND (RH >= 50 AND RH < 60)"
        Ar(4) = EvDV.Count

        EvDV.RowFilter = FilterStr & " AND (RH >= 40 AND RH < 50)"
        Ar(5) = EvDV.Count

        EvDV.RowFilter = FilterStr & " AND (RH >= 30 AND RH < 40)"
        Ar(6) = EvDV.Count

        EvDV.RowFilter = FilterStr & " AND (RH >= 20 AND RH < 30)"
        Ar(7) = EvDV.Count

        EvDV.RowFilter = FilterStr & " AND (RH >= 10 AND RH < 20)"
        Ar(8) = EvDV.Count

        EvDV.RowFilter = FilterStr & " AND RH < 10"
        Ar(9) = EvDV.Count
        '-------------------------------------------------------------------------

        '---------------------------- Header -------------------
        Row = Table_AddRow(IndexingTable, ceTe.DynamicPDF.RgbColor.Navy)
        Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White

        Row.Cells.Add("Humidity Report")
        Row.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Left
        Row.Cells.Add("")
        Row.Cells(1).ColumnSpan = 3

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("High Humidity")
        Row.Cells.Add(strHighTemp)
        Row.Cells(1).ColumnSpan = 3

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("Low Humidity")
        Row.Cells.Add(strLowTemp)
        Row.Cells(1).ColumnSpan = 3

        Row = Table_AddRow(IndexingTable, DefaultColor)
        Row.Cells.Add("Total Time Recorded")
        Row.Cells.Add(TimeSecToDHMS(TotalTimeRecorded))
        Row.Cells(1).ColumnSpan = 3

        Row = Table_AddRow(IndexingTable, ceTe.DynamicPDF.RgbColor.Navy)
        Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        Row.Cells.Add("Humidity Range")
        Row.Cells.Add("Observed" & Chr(13) & Chr(10) & "Time at Humidity")
        Row.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        If SetupGen_A100.AlarmHumidity <> 0 Then
            Row.Cells.Add("")
            Row.Cells(2).BackgroundColor = DefaultColor
            Row.Cells(2).Border.Color = DefaultColor
            Row.Cells(2).Border.Top.Color = ceTe.DynamicPDF.RgbColor.Silver
            Row.Cells(2).Border.Left.Color = ceTe.DynamicPDF.RgbColor.Silver

            Row.Cells.Add("Alarm Humidity" & Chr(13) & Chr(10) & "Parameters")
            Row.Cells(3).Align = ceTe.DynamicPDF.TextAlign.Center
        End If

        ' This resets the bar colours left by the temperature section. Humidity uses only entries
        ' 0 to 9.
        For k = 0 To 12
            Bar(k) = DefaultColor
        Next
        If SetupGen_A100.AlarmHumidity <> 0 Then
            ' B1 is the last high band and B2 the first low band, both from Get_ndx with 20 added
            ' to the humidity limit. B2 is reused here and no longer holds the temperature index.
            B1 = Get_ndx(SetupGen_A100.HumidityHigh + 20)
            B2 = Get_ndx(SetupGen_A100.HumidityLow + 20) + 1
            ' T3 and T4 add up the seconds in the high and low bands and are compared against
            ' RHDurationHigh and RHDurationLow times 60, with the same red and green rules as
            ' temperature.
            For k = 0 To B1
                T3 = T3 + Ar(k) * timerModeWakeupPeriod
            Next

            For k = B2 To 9
                T4 = T4 + Ar(k) * timerModeWakeupPeriod
            Next

            For k = 0 To B1
                If Ar(k) > 0 Then
                    If T3 >= SetupGen_A100.RHDurationHigh * 60.0 Then
                        Bar(k) = ceTe.DynamicPDF.RgbColor.Red
                    End If
                End If
            Next
            For k = B1 + 1 To B2 - 1
                Bar(k) = ceTe.DynamicPDF.RgbColor.Green
            Next
            For k = B2 To 9
                If Ar(k) > 0 Then
                    If T4 >= SetupGen_A100.RHDurationLow * 60.0 Then
                        Bar(k) = ceTe.DynamicPDF.RgbColor.Red
                    End If
                End If
            Next
        End If

        ' Do ... Loop While 1 = 0 runs its body exactly once. It only provides a block that Exit
        ' Do can leave early.
        Do
            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add(">= 90 " & U.Units(7).Label)
            LT = Ar(0) * timerModeWakeupPeriod
            Row.Cells.Add(TimeSecToDHMS(LT))
            Row.Cells(1).BackgroundColor = Bar(0)
            If SetupGen_A100.AlarmHumidity <> 0 Then
                ' The first two humidity rows carry the high and low alarm limits with their
                ' durations, printed as configured and without snapping.
                Row.Cells.Add("Range: >= " & SetupGen_A100.HumidityHigh.ToString & U.Units(7).Label & "     " & FormatDuration(SetupGen_A100.RHDurationHigh))
                Row.Cells(2).BackgroundColor = DefaultColor
                Row.Cells(2).ColumnSpan = 2
                Row.Cells(2).Align = ceTe.DynamicPDF.TextAlign.Right
                Row.Cells(2).Border.Color = DefaultColor
                Row.Cells(2).Border.Left.Color = ceTe.DynamicPDF.RgbColor.Silver
            End If

            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add(">= 80 " & U.Units(7).Label & " AND < 90 " & U.Units(7).Label)
            LT = Ar(1) * timerModeWakeupPeriod
            Row.Cells.Add(TimeSecToDHMS(LT))
            Row.Cells(1).BackgroundColor = Bar(1)
            If SetupGen_A100.AlarmHumidity <> 0 Then
                Row.Cells.Add("Range:   < " & SetupGen_A100.HumidityLow.ToString & U.Units(7).Label & "     " & FormatDuration(SetupGen_A100.RHDurationLow))
                Row.Cells(2).BackgroundColor = DefaultColor
                Row.Cells(2).ColumnSpan = 2
                Row.Cells(2).Align = ceTe.DynamicPDF.TextAlign.Right
                Row.Cells(2).Border.Color = DefaultColor
                Row.Cells(2).Border.Left.Color = ceTe.DynamicPDF.RgbColor.Silver
            End If
            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add(">= 70 " & U.Units(7).Label & " AND < 80 " & U.Units(7).Label)
            LT = Ar(2) * timerModeWakeupPeriod
            Row.Cells.Add(TimeSecToDHMS(LT))
            Row.Cells(1).BackgroundColor = Bar(2)

            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add(">= 60 " & U.Units(7).Label & " AND < 70 " & U.Units(7).Label)
            LT = Ar(3) * timerModeWakeupPeriod
            Row.Cells.Add(TimeSecToDHMS(LT))
            Row.Cells(1).BackgroundColor = Bar(3)

            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add(">= 50 " & U.Units(7).Label & " AND < 60 " & U.Units(7).Label)
            LT = Ar(4) * timerModeWakeupPeriod
            Row.Cells.Add(TimeSecToDHMS(LT))
            Row.Cells(1).BackgroundColor = Bar(4)

            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add(">= 40 " & U.Units(7).Label & " AND < 50 " & U.Units(7).Label)
            LT = Ar(5) * timerModeWakeupPeriod
            Row.Cells.Add(TimeSecToDHMS(LT))
            Row.Cells(1).BackgroundColor = Bar(5)

            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add(">= 30 " & U.Units(7).Label & " AND < 40 " & U.Units(7).Label)
            LT = Ar(6) * timerModeWakeupPeriod
            Row.Cells.Add(TimeSecToDHMS(LT))
            Row.Cells(1).BackgroundColor = Bar(6)

            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add(">= 20 " & U.Units(7).Label & " AND < 30 " & U.Units(7).Label)
            LT = Ar(7) * timerModeWakeupPeriod
            Row.Cells.Add(TimeSecToDHMS(LT))
            Row.Cells(1).BackgroundColor = Bar(7)

            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add(">= 10 " & U.Units(7).Label & " AND < 20 " & U.Units(7).Label)
            LT = Ar(8) * timerModeWakeupPeriod
            Row.Cells.Add(TimeSecToDHMS(LT))
            Row.Cells(1).BackgroundColor = Bar(8)

            Row = Table_AddRow(IndexingTable, DefaultColor)
            Row.Cells.Add("< 10 " & U.Units(7).Label)
            LT = Ar(9) * timerModeWakeupPeriod
            Row.Cells.Add(TimeSecToDHMS(LT))
            Row.Cells(1).BackgroundColor = Bar(9)

            ' A closing navy bar spans all four columns for the humidity block.
            Row = Table_AddRow(IndexingTable, ceTe.DynamicPDF.RgbColor.Navy)
            Row.Cells.Add("")
            Row.Cells(0).ColumnSpan = 4

            IndexingTable.Height = IndexingTable.GetRequiredHeight()
        Loop While 1 = 0

        '--------------------------------------------
        '--------------------------------- Pressure ---
        '--------------------------------------------
        EvDV = New DataView(DS.Tables("Events"))
        EvDV.RowFilter = EventMaster_Filter & " AND TriggerMethodID = 1"
        EvDV.Sort = "Pressure DESC"
        strHighTemp = "---"
        strLowTemp = "---"

        Do
            If EvDV.Count > 0 Then

                HighTemp = CSng(EvDV.Item(0).Item("Pressure"))
                LowTemp = CSng(EvDV.Item(EvDV.Count - 1).Item("Pressure"))

                ' Because the sort is descending, a high and a low of 0 mean every reading is 0,
                ' and Exit Do then leaves out the whole pressure block. No timer events leaves it
                ' out too.
                If HighTemp = LowTemp And HighTemp = 0 Then Exit Do

                TotalTimeRecorded = EvDV.Count * timerModeWakeupPeriod

                ' Pressure is multiplied by unit 9's constant and printed with its label. It has
                ' no bands or alarm colouring.
                strHighTemp = Format(HighTemp * U.Units(9).Constant, "f2") & " " & U.Units(9).Label
                strLowTemp = Format(LowTemp * U.Units(9).Constant, "f2") & " " & U.Units(9).Label

                '---------------------------- Header -------------------
                Row = Table_AddRow(IndexingTable, ceTe.DynamicPDF.RgbColor.Navy)
                Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White

                Row.Cells.Add("Pressure Report")
                Row.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Left
                Row.Cells.Add("")
                Row.Cells(1).ColumnSpan = 3

                Row = Table_AddRow(IndexingTable, DefaultColor)
                Row.Cells.Add("High Pressure")
                Row.Cells.Add(strHighTemp)
                Row.Cells(1).ColumnSpan = 3

                Row = Table_AddRow(IndexingTable, DefaultColor)
                Row.Cells.Add("Low Pressure")
                Row.Cells.Add(strLowTemp)
                Row.Cells(1).ColumnSpan = 3

                Row = Table_AddRow(IndexingTable, DefaultColor)
                Row.Cells.Add("Total Time Recorded")
                Row.Cells.Add(TimeSecToDHMS(TotalTimeRecorded))
                Row.Cells(1).ColumnSpan = 3

                Row = Table_AddRow(IndexingTable, ceTe.DynamicPDF.RgbColor.Navy)
                Row.Cells.Add("")
                Row.Cells(0).ColumnSpan = 4

                ' The height is refreshed after the pressure rows, so the single placement at the
                ' end covers everything added.
                IndexingTable.Height = IndexingTable.GetRequiredHeight()
            End If
        Loop While 1 = 0

        ' Add Table to page
        PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, YStart, IndexingTable)
    End Sub

End Module
