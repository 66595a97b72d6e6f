' Builds the Simple Health Monitor pages of a PDF report for the one recording session that
' EventMaster_Filter selects in DS. The method reads the session's master row and events, decodes
' the stored setup bytes into per-segment limits, and gathers each event's channel peaks into a
' temporary DataTable. DataView sorts and row filters over that table give the overall peaks, the
' events that set them, and counts of events in the engineering, statistical and acceptable bands.
' These fill a styled DynamicPDF table that is handed to PDF_TableToPage. Unless the segment type
' starts with "AEC ", temperature and humidity tables from sibling routines follow; they share the
' same decoded SaverXCom.
Imports System.IO
Imports System.IO.Stream
Imports System.Reflection
Imports System.Attribute
Imports System.Array
Imports System.Math
Imports System.Runtime.InteropServices

Imports Janus.Windows
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI
Imports Janus.Windows.EditControls

Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements

Imports LabelAngle
Imports ColorCombobox

Imports SaverXDataReader.SaverXEventReaderClass
Imports SaverXDataConversion

Imports JaldeTro
Imports UDataClass

Imports SaverXHardware.Module_Globals
Imports SaverXHardware.Module_Event_Globals
Imports SaverXHardware.Module_EventMonitor_Setup
Imports SaverXHardware.Module_SaverXReport_Tests

Imports SaverXReportFunctions.SaverX_ReportFunctions

Imports RenderUSA
Imports SaverXUnitConverstions

Imports SaverXHardware.SaverX_CmdList
Imports SaverXHardware.SaverX_ReadRegisterList

Imports SaverXDataReader.Module_ReadSaverXData

Imports SaverAPI.SaverAPIClass

Partial Module SaverX_PDF
    ''' <summary>
    ''' Preconditions: DS must hold an EventsMaster table, an Events table with a primary key that
    ''' Rows.Find can match on EventID, and an Events-to-detail relation named "EventsDetail". If no
    ''' events pass the filter, the method shows a message box and returns without adding any page;
    ''' otherwise it adds both page calls, each passing PNumber on.
    ''' </summary>
    Public Sub Report_SimpleHealthMonitor_BELMEZA(ByVal myPDF As ceTe.DynamicPDF.Document, ByVal LogoImage As ceTe.DynamicPDF.PageElements.Image, ByRef PNumber As Integer, ByVal EventMaster_Filter As String, ByVal db As SaverXDataReader.SaverXEventReaderClass, ByVal DS As DataSet)
        Dim t_height, t_width As Single
        Dim myRow As ceTe.DynamicPDF.PageElements.Row2
        Dim table_color As ceTe.DynamicPDF.Color

        Dim EventTrig() As String
        Dim EventTrigMin() As String

        Dim events_dv, nevmst_dv, ss_dv, ch_dv As DataView
        Dim ss_rowindex As Integer
        Dim EventMaster_rows() As DataRow
        Dim EventMaster_row As DataRow
        Dim EventsRow As DataRowView
        ' Each array is indexed by channel 0 to 3. Inside the event loop they hold one event's
        ' values. After the loop, CHMax and CHMin are overwritten with the session-wide extremes.
        Dim CHAcc() As Single
        Dim CHMin() As Single
        Dim CHMax() As Single
        Dim SearchCH As Integer
        Dim accel_dv As DataView
        Dim Cargo_Shock As Boolean
        Dim TriggerMethod As Integer

        Dim channel_orientation_array() As String
        Dim trig_string As String
        Dim Accel_XY, Accel_YZ, Accel_ZX As Single
        ' First index 1 counts events where both channels of a pair exceed 1, and index 0 counts
        ' the rest. The second index is the pair: 1 = channels 1&2, 2 = 2&3, 3 = 3&1.
        Dim CH_ENG_INT(,) As Integer
        Dim EventTrig_CH_ENG_NEG() As String
        Dim CH_ACC_POS_NUM(,) As Single

        ' Indexed as (band 0..2, channel 1..3, sign 0 = positive / 1 = negative). Band 0 is
        ' acceptable, 1 statistical and 2 engineering; channel index 0 is never filled.
        Dim testarr(,,) As Integer

        Dim CHState_dr As DataRowView
        Dim MaxCH_txt_POS_Stat, MaxCH_txt_POS_ENG, MaxCH_txt_NEG_ENG As String

        Dim t_SaverXCom As SaverXHardware.SaverXCom

        Dim TRIG_Typ As String

        ' Only the first matching EventsMaster row is read, so the filter must match at least one
        ' row. Otherwise Item(0) throws before the no-data check below.
        nevmst_dv = New DataView(DS.Tables("EventsMaster"))
        nevmst_dv.RowFilter = EventMaster_Filter

        ' CargoDescription serves as the segment type. It drives the limit lookup below and the
        ' "AEC " test that decides whether the pair and temperature/humidity sections are built.
        trig_string = CStr(nevmst_dv.Item(0).Item("CargoDescription"))

        Cargo_Shock = False
        Dim OriginalFilename As String
        OriginalFilename = CStr(nevmst_dv.Item(0).Item("OriginalFilename"))

        ' The test ignores case and looks only at the final three characters, so "run.atd" and
        ' "RUN.ATD" both select the signal-only path.
        If OriginalFilename.ToUpper.EndsWith("ATD") Then

            Cargo_Shock = True

        End If


        ' EventMaster {EventsMaster} points to EventsDetail {EventDetail}
        events_dv = New DataView(DS.Tables("Events"))

        ' For these files only events with TriggerMethodID 0, which the loop labels "Signal",
        ' enter the summary. The event counts further down apply the same restriction, so the
        ' totals agree with the rows summarised.
        If Cargo_Shock Then
            events_dv.RowFilter = EventMaster_Filter & " AND TriggerMethodID=0"
        Else

            events_dv.RowFilter = EventMaster_Filter

        End If


        ' The same filter is restored before the event loop. This guard therefore also ensures
        ' TheHealthDT gets at least one row, which the Item(0) reads after sorting depend on.
        If events_dv.Count = 0 Then
            MsgBox("There is no data available for the report.")
            Exit Sub
        End If

        Dim tmp_EventMasterID As Integer
        Dim arrEventMstRow As Byte() = New Byte(0) {}

        tmp_EventMasterID = CInt(nevmst_dv(0).Item("EventMasterID"))

        ' Reads the stored setup bytes for the session's EventMasterID. The placeholder one-byte
        ' array is replaced here before anything uses it.
        arrEventMstRow = db.ReadEventMasterSetup(tmp_EventMasterID)


        t_SaverXCom = New SaverXHardware.SaverXCom
        Dim ss_BELMEZA As DataSet
        Dim ss_Gen As DataSet
        Dim ss_Gen_THP As SaverX_Module1.SHM_TRHPressure

        ' Fresh default sets are passed in so the decode can fill them with the limits stored for
        ' this session. ss_Gen and ss_Gen_THP are not read again in this method after the call.
        ss_BELMEZA = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels
        ss_Gen = SaverX_SimpleHealth.Gen_DefaultSafetyLevels
        ss_Gen_THP = SaverX_SimpleHealth.Gen_DefaultSafetyLevels_TRHPressure

        ' The limits below are read from ss_BELMEZA only after this call. The same t_SaverXCom is
        ' later handed to the temperature and humidity tables.
        SaverX_Module2.AttachmentDecode_DirectRead_JustSetup(arrEventMstRow, t_SaverXCom, ss_BELMEZA, ss_Gen, ss_Gen_THP)

        ' Both views are built on the decoded set. ch_dv is replaced below by the child rows of
        ' the chosen segment type.
        ss_dv = New DataView(ss_BELMEZA.Tables("SHM_SegmentTypes"))

        ch_dv = New DataView(ss_BELMEZA.Tables("SHM_CHDetails"))


        ' Single quotes in the segment name are doubled so the RowFilter string literal stays
        ' valid. For example, O'Neil becomes 'O''Neil'.
        ss_dv.RowFilter = "SegmentType='" & Replace(trig_string, "'", "''") & "'"
        ' When the decoded set lacks this segment type, the code reloads the built-in defaults and
        ' searches again by name. If that also fails, it takes the row with SegmentTypeID 0, so
        ' the defaults must contain such a row for ss_dv(0) to exist.
        If ss_dv.Count = 0 Then

            MsgBox("Segment Type not found - using defaults.")
            ss_BELMEZA = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels
            ss_dv = New DataView(ss_BELMEZA.Tables("SHM_SegmentTypes"))
            ch_dv = New DataView(ss_BELMEZA.Tables("SHM_CHDetails"))

            ss_dv.RowFilter = "SegmentType='" & Replace(trig_string, "'", "''") & "'"
            If ss_dv.Count = 0 Then
                ss_dv.RowFilter = "SegmentTypeID=0"
            End If

        End If

        ' The channel limits come from the "SHM_CHDetails" relation of the chosen segment row, so
        ' only that segment's channels are in ch_dv.
        ch_dv = ss_dv(0).CreateChildView("SHM_CHDetails")
        ' An empty child view triggers the same fallback to default limits as a missing segment
        ' type. The child rows are then taken again from the default set.
        If ch_dv.Count = 0 Then
            MsgBox("Segment Type Channel Details not found - using defaults.")
            ss_BELMEZA = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels
            ss_dv = New DataView(ss_BELMEZA.Tables("SHM_SegmentTypes"))
            ch_dv = New DataView(ss_BELMEZA.Tables("SHM_CHDetails"))

            ss_dv.RowFilter = "SegmentType='" & Replace(trig_string, "'", "''") & "'"
            If ss_dv.Count = 0 Then
                ss_dv.RowFilter = "SegmentTypeID=0"
            End If

            ch_dv = ss_dv(0).CreateChildView("SHM_CHDetails")
        End If

        ' Sorting on CH is required twice. ch_dv.Find in the band loop searches only the sort key,
        ' and the Item(0..2) reads below rely on rows being in CH order.
        ch_dv.Sort = "CH"

        ' The array is sized 0..3 so it can be indexed by channel number, and slot 0 is left
        ' empty. ch_dv must hold at least three rows, or Item(2) throws.
        ReDim channel_orientation_array(3)
        channel_orientation_array(1) = CStr(ch_dv.Item(0).Item("Orientation"))
        channel_orientation_array(2) = CStr(ch_dv.Item(1).Item("Orientation"))
        channel_orientation_array(3) = CStr(ch_dv.Item(2).Item("Orientation"))

        Dim PageHeight, PageWidth As Single


        ' The page width and height used for every table below come from this call.
        PDF_GetPageSize(PageWidth, PageHeight)

        ' Create outer table
        Dim table_outer As New ceTe.DynamicPDF.PageElements.Table2(0, 0, PageWidth, 1)
        table_outer.Columns.Add(PageWidth)
        table_outer.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        table_outer.CellDefault.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None

        ' Set the default color
        table_color = ceTe.DynamicPDF.RgbColor.WhiteSmoke

        ' Create 1st table, and set the style
        Dim table_1 As New ceTe.DynamicPDF.PageElements.Table2(0, 0, PageWidth, 1)

        ' The table border is hidden, cells keep a thin silver border, and the first row repeats
        ' as a column header when the table spans pages.
        table_1.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        table_1.CellDefault.Border.Width = 0.25
        table_1.CellDefault.Border.Color = ceTe.DynamicPDF.RgbColor.Silver
        table_1.RepeatColumnHeaderCount = 1

        ' There are nine columns: a label column and seven value columns, which hold max and min
        ' for each of three channels plus one resultant. The last column takes whatever page width
        ' is left after the 7.25 given to the first eight.
        table_1.Columns.Add(SaverX_PDF.InToPT(2))
        table_1.Columns.Add(SaverX_PDF.InToPT(0.75))
        table_1.Columns.Add(SaverX_PDF.InToPT(0.75))
        table_1.Columns.Add(SaverX_PDF.InToPT(0.75))
        table_1.Columns.Add(SaverX_PDF.InToPT(0.75))
        table_1.Columns.Add(SaverX_PDF.InToPT(0.75))
        table_1.Columns.Add(SaverX_PDF.InToPT(0.75))
        table_1.Columns.Add(SaverX_PDF.InToPT(0.75))
        table_1.Columns.Add(PageWidth - SaverX_PDF.InToPT(7.25))

        ' Set the default color
        table_color = ceTe.DynamicPDF.RgbColor.Navy

        ' The title row has a label plus one blank cell spanning seven columns. The ninth column
        ' is left empty on every row.
        myRow = Table_AddRow(table_1, table_color)
        myRow.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
        myRow.Cells.Add("Data Source")
        myRow.Cells.Add("")
        myRow.Cells(1).ColumnSpan = 7
        t_height = myRow.ActualRowHeight

        table_color = ceTe.DynamicPDF.RgbColor.White
        myRow = Table_AddRow(table_1, table_color)
        ' Each data-source row puts its label in column 0 and the EventsMaster value, centred,
        ' across columns 1 to 7.
        myRow.Cells.Add("Flight Hardware ID")
        myRow.Cells.Add(nevmst_dv.Item(0).Item("ProjectID"))
        myRow.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        myRow.Cells(1).ColumnSpan = 7
        t_height = myRow.ActualRowHeight

        myRow = Table_AddRow(table_1, table_color)
        myRow.Cells.Add("Side")
        myRow.Cells.Add(nevmst_dv.Item(0).Item("LoadingType"))
        myRow.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        myRow.Cells(1).ColumnSpan = 7
        t_height = myRow.ActualRowHeight

        myRow = Table_AddRow(table_1, table_color)
        myRow.Cells.Add("Segment Type")
        myRow.Cells.Add(nevmst_dv.Item(0).Item("CargoDescription"))
        myRow.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        myRow.Cells(1).ColumnSpan = 7
        t_height = myRow.ActualRowHeight

        myRow = Table_AddRow(table_1, table_color)
        myRow.Cells.Add("Ship To")
        myRow.Cells.Add(nevmst_dv.Item(0).Item("ShipTo"))
        myRow.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        myRow.Cells(1).ColumnSpan = 7
        t_height = myRow.ActualRowHeight

        myRow = Table_AddRow(table_1, table_color)
        myRow.Cells.Add("Ship From")
        myRow.Cells.Add(nevmst_dv.Item(0).Item("ShipFrom"))
        myRow.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        myRow.Cells(1).ColumnSpan = 7
        t_height = myRow.ActualRowHeight

        myRow = Table_AddRow(table_1, table_color)
        myRow.Cells.Add("From Date")
        myRow.Cells.Add(nevmst_dv.Item(0).Item("ShipVia"))
        myRow.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        myRow.Cells(1).ColumnSpan = 7
        t_height = myRow.ActualRowHeight

        myRow = Table_AddRow(table_1, table_color)
        myRow.Cells.Add("Source File")
        myRow.Cells.Add(nevmst_dv.Item(0).Item("OriginalFilename"))
        myRow.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        myRow.Cells(1).ColumnSpan = 7
        t_height = myRow.ActualRowHeight


        ' All three counts come from the Events view by changing its RowFilter. Signal is
        ' TriggerMethodID 0 and Timer is TriggerMethodID 1.
        Dim NumberOfEvents, NumberOfEvents_Signal, NumberOfEvents_Timer As Integer

        events_dv.RowFilter = EventMaster_Filter & " AND TriggerMethodID=0"
        NumberOfEvents_Signal = events_dv.Count

        events_dv.RowFilter = EventMaster_Filter & " AND TriggerMethodID=1"
        NumberOfEvents_Timer = events_dv.Count

        ' Signal-only sessions report only signal events, and the timer count is forced to zero to
        ' match.
        If Cargo_Shock Then
            events_dv.RowFilter = EventMaster_Filter & " AND TriggerMethodID=0"
            NumberOfEvents = events_dv.Count
            NumberOfEvents_Timer = 0

        Else
            ' This must leave events_dv with the same filter set at the start of the method,
            ' because the loop below iterates this view.
            events_dv.RowFilter = EventMaster_Filter
            NumberOfEvents = events_dv.Count


        End If

        ' Each axis header spans two columns (a max and a min). For example, channel 1 shows "X",
        ' "Channel 1" and the orientation read from the first CH-sorted row.
        table_color = ceTe.DynamicPDF.RgbColor.Navy
        myRow = Table_AddRow(table_1, table_color)
        myRow.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
        myRow.Cells.Add("Simple Health Monitor")
        myRow.Cells.Add("X" & ControlChars.NewLine & "Channel 1" & ControlChars.NewLine & channel_orientation_array(1))
        myRow.Cells.Add("Y" & ControlChars.NewLine & "Channel 2" & ControlChars.NewLine & channel_orientation_array(2))
        myRow.Cells.Add("Z" & ControlChars.NewLine & "Channel 3" & ControlChars.NewLine & channel_orientation_array(3))
        myRow.Cells(1).ColumnSpan = 2
        myRow.Cells(2).ColumnSpan = 2
        myRow.Cells(3).ColumnSpan = 2
        myRow.Cells.Add("Vector" & ControlChars.NewLine & "Resultant")
        myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Center

        table_color = ceTe.DynamicPDF.RgbColor.White

        ' TheHealthDT gets one row per summarised event. Column order matters because rows are
        ' added positionally.
        Dim TheHealthDT As New DataTable
        TheHealthDT.Namespace = "TmpSummary"
        TheHealthDT.Columns.Add(New DataColumn("EventID", GetType(Integer)))
        TheHealthDT.Columns.Add(New DataColumn("EventTrig", GetType(String)))
        TheHealthDT.Columns.Add(New DataColumn("CHAcc1", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHMax1", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHMin1", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHAcc2", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHMax2", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHMin2", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHAcc3", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHMax3", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHMin3", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHMax0", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHAcc12", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHAcc23", GetType(Single)))
        TheHealthDT.Columns.Add(New DataColumn("CHAcc31", GetType(Single)))

        ' Slots 0 to 3 match channel numbers. Slot 0 of CHMax holds channel 0's peak.
        ReDim CHAcc(3)
        ReDim CHMax(3)
        ReDim CHMin(3)
        ReDim EventTrig(3)
        ReDim EventTrigMin(3)

        ' Retun responses for each event and fill table
        For Each EventsRow In events_dv


            ' Find needs a primary key on the Events table, and an EventID with no match returns
            ' Nothing, making GetChildRows throw. The found row is needed only to fetch its detail
            ' rows; the inner loop then reuses the same variable.
            EventMaster_row = DS.Tables("Events").Rows.Find(EventsRow.Item("EventID"))
            EventMaster_rows = EventMaster_row.GetChildRows("EventsDetail")

            Dim j As Integer = 0

            ' The values are reset per event, so a channel with no detail row is recorded as 0
            ' instead of carrying over the previous event's value.
            CHMax(0) = 0
            CHMax(1) = 0
            CHMax(2) = 0
            CHMax(3) = 0
            CHMin(0) = 0
            CHMin(1) = 0
            CHMin(2) = 0
            CHMin(3) = 0
            CHAcc(0) = 0
            CHAcc(1) = 0
            CHAcc(2) = 0
            CHAcc(3) = 0


            For Each EventMaster_row In EventMaster_rows
                j = CInt(EventMaster_row.Item("Channel"))
                ' Only channels 0 to 3 are kept; any other channel number is skipped. If two
                ' detail rows share a channel, the later one wins.
                Select Case j

                    Case 0
                    Case 1
                    Case 2
                    Case 3
                    Case Else
                        Continue For
                End Select

                CHMax(j) = CSng(EventMaster_row.Item("chMax"))
                CHMin(j) = CSng(EventMaster_row.Item("chMin"))
                CHAcc(j) = CSng(EventMaster_row.Item("Accel"))

            Next 'Each EventMaster_row

            ' Any TriggerMethodID other than 0 is labelled Timer. The label then gets the trigger
            ' number appended, for example "Signal 3" or "Timer 12".
            TriggerMethod = CInt(EventsRow.Item("TriggerMethodID"))

            If TriggerMethod = 0 Then
                TRIG_Typ = "Signal "
            Else
                TRIG_Typ = "Timer "
            End If

            TRIG_Typ = TRIG_Typ & EventsRow.Item("TriggerNumber")

            ' These are the magnitudes of each axis pair. For example, CHAcc(1)=3 and CHAcc(2)=4
            ' give Accel_XY = sqrt(9+16) = 5.
            Accel_XY = CSng(System.Math.Sqrt((System.Math.Pow(CHAcc(1), 2)) + ((System.Math.Pow(CHAcc(2), 2)))))
            Accel_YZ = CSng(System.Math.Sqrt((System.Math.Pow(CHAcc(2), 2)) + ((System.Math.Pow(CHAcc(3), 2)))))
            Accel_ZX = CSng(System.Math.Sqrt(((System.Math.Pow(CHAcc(3), 2)) + (System.Math.Pow(CHAcc(1), 2)))))

            ' Values must follow TheHealthDT's column order: ID, label, then Acc/Max/Min for
            ' channels 1 to 3, CHMax0, and the three pair resultants.
            TheHealthDT.Rows.Add(EventsRow.Item("EventID"), TRIG_Typ, CHAcc(1), CHMax(1), CHMin(1), CHAcc(2), CHMax(2), CHMin(2), CHAcc(3), CHMax(3), CHMin(3), CHMax(0), Accel_XY, Accel_YZ, Accel_ZX)


        Next 'FOR EACH EventsROW

        ' Each change of Sort reorders the whole view, so Item(0) is the top event for that
        ' column. On ties, the event named is whichever row the view places first.
        accel_dv = New DataView(TheHealthDT)
        accel_dv.Sort = "CHMax1 Desc"
        CHMax(1) = CSng(accel_dv.Item(0).Item("CHMax1"))
        EventTrig(1) = CStr(accel_dv.Item(0).Item("EventTrig"))
        accel_dv.Sort = "CHMax2 Desc"
        CHMax(2) = CSng(accel_dv.Item(0).Item("CHMax2"))
        EventTrig(2) = CStr(accel_dv.Item(0).Item("EventTrig"))
        accel_dv.Sort = "CHMax3 Desc"
        CHMax(3) = CSng(accel_dv.Item(0).Item("CHMax3"))
        EventTrig(3) = CStr(accel_dv.Item(0).Item("EventTrig"))
        accel_dv.Sort = "CHMax0 Desc"
        CHMax(0) = CSng(accel_dv.Item(0).Item("CHMax0"))
        EventTrig(0) = CStr(accel_dv.Item(0).Item("EventTrig"))


        ' Minimums sort ascending so the most negative value comes first. For example, mins of -2,
        ' -5 and 1 give -5.
        accel_dv.Sort = "CHMin1 Asc"
        CHMin(1) = CSng(accel_dv.Item(0).Item("CHMin1"))
        EventTrigMin(1) = CStr(accel_dv.Item(0).Item("EventTrig"))
        accel_dv.Sort = "CHMin2 Asc"
        CHMin(2) = CSng(accel_dv.Item(0).Item("CHMin2"))
        EventTrigMin(2) = CStr(accel_dv.Item(0).Item("EventTrig"))
        accel_dv.Sort = "CHMin3 Asc"
        CHMin(3) = CSng(accel_dv.Item(0).Item("CHMin3"))
        EventTrigMin(3) = CStr(accel_dv.Item(0).Item("EventTrig"))

        ' Indexes run (band 0..2, channel 1..3, sign 0..1). The bands split events cleanly only
        ' while Stat_Pos <= Eng_Pos and Eng_Neg <= Stat_Neg.
        ReDim testarr(2, 3, 1)

        MaxCH_txt_POS_ENG = ""
        MaxCH_txt_NEG_ENG = ""
        MaxCH_txt_POS_Stat = ""


        ' The peaks above were read while accel_dv had no RowFilter. Each filter below leaves the
        ' view narrowed, so any later read has to set its own filter first.
        For SearchCH = 1 To 3
            ' Find returns -1 when no row has this CH, and Item(-1) throws. The limits must
            ' therefore include channels 1, 2 and 3.
            ss_rowindex = ch_dv.Find(SearchCH)
            ' Limits are written with InvariantCulture so the filter expression always uses "." as
            ' its decimal separator; a comma from some locales would break the expression.
            CHState_dr = ch_dv.Item(ss_rowindex)

            'Positives
            accel_dv.RowFilter = "(CHMax" & CStr(SearchCH) & " > " & Convert.ToString(CHState_dr.Item("Eng_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
            testarr(2, SearchCH, 0) = accel_dv.Count

            ' Positive bands example with Stat_Pos=5 and Eng_Pos=8: CHMax 9 falls in band 2, 6 in
            ' band 1, and 5 in band 0, because the boundaries use > and <=.
            accel_dv.RowFilter = "(CHMax" & CStr(SearchCH) & " > " & Convert.ToString(CHState_dr.Item("Stat_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ") and (CHMax" & SearchCH & " <= " & Convert.ToString(CHState_dr.Item("Eng_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
            testarr(1, SearchCH, 0) = accel_dv.Count
            accel_dv.RowFilter = "(CHMax" & CStr(SearchCH) & " <= " & Convert.ToString(CHState_dr.Item("Stat_Pos"), System.Globalization.CultureInfo.InvariantCulture) & ")"
            testarr(0, SearchCH, 0) = accel_dv.Count

            'Negatives
            accel_dv.RowFilter = "(CHMin" & CStr(SearchCH) & " >= " & Convert.ToString(CHState_dr.Item("Stat_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"
            testarr(0, SearchCH, 1) = accel_dv.Count

            ' Negative bands example with Stat_Neg=-5 and Eng_Neg=-8: CHMin -4 falls in band 0, -6
            ' in band 1, and -9 in band 2.
            accel_dv.RowFilter = "(CHMin" & CStr(SearchCH) & " < " & Convert.ToString(CHState_dr.Item("Stat_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ") and (CHMin" & SearchCH & " >= " & Convert.ToString(CHState_dr.Item("Eng_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"
            testarr(1, SearchCH, 1) = accel_dv.Count
            accel_dv.RowFilter = "(CHMin" & CStr(SearchCH) & " < " & Convert.ToString(CHState_dr.Item("Eng_Neg"), System.Globalization.CultureInfo.InvariantCulture) & ")"
            testarr(2, SearchCH, 1) = accel_dv.Count

        Next


        ' Cells run max then min for channels 1 to 3, followed by channel 0's peak, matching the
        ' column header above.
        myRow = Table_AddRow(table_1, table_color)
        myRow.Cells.Add("Peak Acceleration")
        myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        ' Stored values are multiplied by U.Units(0).Constant, shown with two decimals, and
        ' followed by U.Units(0).Label. The same pattern is used for every figure below.
        myRow.Cells.Add(CStr(Format(CHMax(1) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label))
        myRow.Cells.Add(CStr(Format(CHMin(1) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label))
        myRow.Cells.Add(CStr(Format(CHMax(2) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label))
        myRow.Cells.Add(CStr(Format(CHMin(2) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label))
        myRow.Cells.Add(CStr(Format(CHMax(3) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label))
        myRow.Cells.Add(CStr(Format(CHMin(3) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label))
        myRow.Cells.Add(CStr(Format(CHMax(0) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label))
        t_height = myRow.ActualRowHeight

        ' Names the event that set each figure in the peak row, in the same cell order.
        myRow = Table_AddRow(table_1, table_color)
        myRow.Cells.Add("Event")
        myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        myRow.Cells.Add(CStr(EventTrig(1)))
        myRow.Cells.Add(CStr(EventTrigMin(1)))
        myRow.Cells.Add(CStr(EventTrig(2)))
        myRow.Cells.Add(CStr(EventTrigMin(2)))
        myRow.Cells.Add(CStr(EventTrig(3)))
        myRow.Cells.Add(CStr(EventTrigMin(3)))
        myRow.Cells.Add(CStr(EventTrig(0)))
        t_height = myRow.ActualRowHeight

        ' The summary text spans six columns and a blank cell closes the row. For example, a
        ' session with 4 signal and 2 timer events reads "6 Events (Signal:4  Timer:2) ...".
        myRow = Table_AddRow(table_1, table_color)
        myRow.CellDefault.BackgroundColor = ceTe.DynamicPDF.RgbColor.Navy
        myRow.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        myRow.Cells.Add("Number of Events")
        myRow.Cells.Add(CStr(NumberOfEvents) & " Events (Signal:" & CStr(NumberOfEvents_Signal) & "  Timer:" & CStr(NumberOfEvents_Timer) & ") selected for Summary in this Recording Session")
        myRow.Cells(1).ColumnSpan = 6
        myRow.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Right
        myRow.Cells.Add("")


        ' This grey band labels the positive rows below. They run from engineering down to
        ' acceptable, so the rows nearest the "Zero" band are the mildest.
        myRow = Table_AddRow(table_1, table_color)
        myRow.CellDefault.BackgroundColor = ceTe.DynamicPDF.RgbColor.Gainsboro
        myRow.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
        myRow.CellDefault.FontSize = 16
        myRow.Cells.Add("")
        myRow.Cells.Add("Positive (+)")
        myRow.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
        myRow.Cells(1).ColumnSpan = 6
        myRow.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Right
        t_height = myRow.ActualRowHeight

        ' Each channel's cell spans two columns and shows its band-2 count above the limit it was
        ' compared with.
        myRow = Table_AddRow(table_1, table_color)

        myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right


        myRow.Cells.Add("Engineering Violation")
        myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify

        ' Thresholds come from ch_dv rows 0, 1 and 2 in CH order, one per displayed channel,
        ' despite the variable names.
        MaxCH_txt_POS_ENG = CStr(Format(ch_dv.Item(0).Item("Eng_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_NEG_ENG = CStr(Format(ch_dv.Item(1).Item("Eng_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_POS_Stat = CStr(Format(ch_dv.Item(2).Item("Eng_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)


        myRow.Cells.Add(CStr(Format(testarr(2, 1, 0), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
        myRow.Cells.Add(CStr(Format(testarr(2, 2, 0), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_NEG_ENG))
        myRow.Cells.Add(CStr(Format(testarr(2, 3, 0), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_POS_Stat))
        myRow.Cells(1).ColumnSpan = 2
        myRow.Cells(2).ColumnSpan = 2
        myRow.Cells(3).ColumnSpan = 2

        ' Red marks any channel with at least one event above its engineering limit.
        If testarr(2, 1, 0) > 0 Then myRow.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        If testarr(2, 2, 0) > 0 Then myRow.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        If testarr(2, 3, 0) > 0 Then myRow.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        t_height = myRow.ActualRowHeight

        ' Band-1 counts are events above Stat_Pos but not above Eng_Pos.
        myRow = Table_AddRow(table_1, table_color)
        myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right

        myRow.Cells.Add("Statistical Violation")
        myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify

        MaxCH_txt_POS_ENG = CStr(Format(ch_dv.Item(0).Item("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_NEG_ENG = CStr(Format(ch_dv.Item(1).Item("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_POS_Stat = CStr(Format(ch_dv.Item(2).Item("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)

        myRow.Cells.Add(CStr(Format(testarr(1, 1, 0), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
        myRow.Cells.Add(CStr(Format(testarr(1, 2, 0), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_NEG_ENG))
        myRow.Cells.Add(CStr(Format(testarr(1, 3, 0), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_POS_Stat))
        myRow.Cells(1).ColumnSpan = 2
        myRow.Cells(2).ColumnSpan = 2
        myRow.Cells(3).ColumnSpan = 2

        ' Yellow marks any channel with at least one event in the statistical band.
        If testarr(1, 1, 0) > 0 Then myRow.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        If testarr(1, 2, 0) > 0 Then myRow.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        If testarr(1, 3, 0) > 0 Then myRow.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        t_height = myRow.ActualRowHeight


        ' Band-0 counts are events at or below Stat_Pos.
        myRow = Table_AddRow(table_1, table_color)
        myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right

        myRow.Cells.Add("Acceptable")
        myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify

        MaxCH_txt_POS_ENG = CStr(Format(ch_dv.Item(0).Item("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_NEG_ENG = CStr(Format(ch_dv.Item(1).Item("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_POS_Stat = CStr(Format(ch_dv.Item(2).Item("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)

        myRow.Cells.Add(CStr(Format(testarr(0, 1, 0), "f0") & ControlChars.NewLine & "Under" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
        myRow.Cells.Add(CStr(Format(testarr(0, 2, 0), "f0") & ControlChars.NewLine & "Under" & ControlChars.NewLine & MaxCH_txt_NEG_ENG))
        myRow.Cells.Add(CStr(Format(testarr(0, 3, 0), "f0") & ControlChars.NewLine & "Under" & ControlChars.NewLine & MaxCH_txt_POS_Stat))
        myRow.Cells(1).ColumnSpan = 2
        myRow.Cells(2).ColumnSpan = 2
        myRow.Cells(3).ColumnSpan = 2

        ' Green is set only when neither higher band has any event. For example, counts 4/0/0 turn
        ' green, while 4/1/0 stay white and the statistical row is yellow instead.
        If testarr(1, 1, 0) = 0 And testarr(2, 1, 0) = 0 Then myRow.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        If testarr(1, 2, 0) = 0 And testarr(2, 2, 0) = 0 Then myRow.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        If testarr(1, 3, 0) = 0 And testarr(2, 3, 0) = 0 Then myRow.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        t_height = myRow.ActualRowHeight

        ' A grey divider marks the change of sign. The negative rows below mirror the positive
        ' ones in reverse order, moving from acceptable out to engineering.
        myRow = Table_AddRow(table_1, ceTe.DynamicPDF.RgbColor.Gainsboro)
        myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right

        myRow.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
        myRow.CellDefault.FontSize = 16

        myRow.Cells.Add("")
        myRow.Cells.Add("Zero")
        myRow.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
        myRow.Cells(1).ColumnSpan = 6


        ' Band-0 negative counts are events whose minimum is at or above Stat_Neg.
        myRow = Table_AddRow(table_1, table_color)
        myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right


        myRow.Cells.Add("Acceptable")
        myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify

        MaxCH_txt_POS_ENG = CStr(Format(ch_dv.Item(0).Item("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_NEG_ENG = CStr(Format(ch_dv.Item(1).Item("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_POS_Stat = CStr(Format(ch_dv.Item(2).Item("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)

        myRow.Cells.Add(CStr(Format(testarr(0, 1, 1), "f0") & ControlChars.NewLine & "Under" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
        myRow.Cells.Add(CStr(Format(testarr(0, 2, 1), "f0") & ControlChars.NewLine & "Under" & ControlChars.NewLine & MaxCH_txt_NEG_ENG))
        myRow.Cells.Add(CStr(Format(testarr(0, 3, 1), "f0") & ControlChars.NewLine & "Under" & ControlChars.NewLine & MaxCH_txt_POS_Stat))
        myRow.Cells(1).ColumnSpan = 2
        myRow.Cells(2).ColumnSpan = 2
        myRow.Cells(3).ColumnSpan = 2

        ' As on the positive side, green needs zero events in both the statistical and engineering
        ' negative bands.
        If testarr(1, 1, 1) = 0 And testarr(2, 1, 1) = 0 Then myRow.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        If testarr(1, 2, 1) = 0 And testarr(2, 2, 1) = 0 Then myRow.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        If testarr(1, 3, 1) = 0 And testarr(2, 3, 1) = 0 Then myRow.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        t_height = myRow.ActualRowHeight


        ' Band-1 negative counts are minimums below Stat_Neg but at or above Eng_Neg.
        myRow = Table_AddRow(table_1, table_color)
        myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right


        myRow.Cells.Add("Statistical Violation")
        myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify

        MaxCH_txt_POS_ENG = CStr(Format(ch_dv.Item(0).Item("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_NEG_ENG = CStr(Format(ch_dv.Item(1).Item("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_POS_Stat = CStr(Format(ch_dv.Item(2).Item("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)

        myRow.Cells.Add(CStr(Format(testarr(1, 1, 1), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
        myRow.Cells.Add(CStr(Format(testarr(1, 2, 1), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_NEG_ENG))
        myRow.Cells.Add(CStr(Format(testarr(1, 3, 1), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_POS_Stat))
        myRow.Cells(1).ColumnSpan = 2
        myRow.Cells(2).ColumnSpan = 2
        myRow.Cells(3).ColumnSpan = 2

        If testarr(1, 1, 1) > 0 Then myRow.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        If testarr(1, 2, 1) > 0 Then myRow.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        If testarr(1, 3, 1) > 0 Then myRow.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        t_height = myRow.ActualRowHeight

        ' Band-2 negative counts are minimums below Eng_Neg, shown in red when any exist.
        myRow = Table_AddRow(table_1, table_color)
        myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right

        myRow.Cells.Add("Engineering Violation")
        myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify

        MaxCH_txt_POS_ENG = CStr(Format(ch_dv.Item(0).Item("Eng_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_NEG_ENG = CStr(Format(ch_dv.Item(1).Item("Eng_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        MaxCH_txt_POS_Stat = CStr(Format(ch_dv.Item(2).Item("Eng_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)

        myRow.Cells.Add(CStr(Format(testarr(2, 1, 1), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
        myRow.Cells.Add(CStr(Format(testarr(2, 2, 1), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_NEG_ENG))
        myRow.Cells.Add(CStr(Format(testarr(2, 3, 1), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_POS_Stat))
        myRow.Cells(1).ColumnSpan = 2
        myRow.Cells(2).ColumnSpan = 2
        myRow.Cells(3).ColumnSpan = 2

        If testarr(2, 1, 1) > 0 Then myRow.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        If testarr(2, 2, 1) > 0 Then myRow.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        If testarr(2, 3, 1) > 0 Then myRow.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        t_height = myRow.ActualRowHeight

        myRow = Table_AddRow(table_1, ceTe.DynamicPDF.RgbColor.Gainsboro)
        myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right

        myRow.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
        myRow.CellDefault.FontSize = 16

        myRow.Cells.Add("")
        myRow.Cells.Add("Negative (-)")
        myRow.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
        myRow.Cells(1).ColumnSpan = 6

        ' A navy row spanning eight columns closes the band section.
        myRow = Table_AddRow(table_1, ceTe.DynamicPDF.RgbColor.Navy)
        myRow.Cells.Add("")
        myRow.Cells(0).ColumnSpan = 8


        ' Segment types starting with "AEC " get no pair section. The temperature and humidity
        ' tables are skipped for them as well.
        If Not trig_string.StartsWith("AEC ") Then
            myRow = Table_AddRow(table_1, table_color)
            myRow.Cells.Add("")
            myRow.Cells(0).ColumnSpan = 8

            ' Pair index 1 = channels 1&2, 2 = 2&3, 3 = 3&1. In CH_ACC_POS_NUM, index 0 and 1 hold
            ' the two channel values of the worst event.
            ReDim CH_ENG_INT(1, 3)
            ReDim EventTrig_CH_ENG_NEG(3)
            ReDim CH_ACC_POS_NUM(1, 3)

            ' An event counts when both channels exceed 1. The row label calls this limit 1G. For
            ' example, CHAcc1=1.5 and CHAcc2=2 count, and their CHAcc12 is sqrt(2.25+4) = 2.5.
            accel_dv.RowFilter = "((CHAcc1 > 1) and (CHAcc2 > 1))"
            ' Sorting by the pair resultant puts the event with the largest combined value first,
            ' and that event is reported for this pair.
            accel_dv.Sort = "CHAcc12 DESC"
            CH_ENG_INT(1, 1) = accel_dv.Count
            If accel_dv.Count > 0 Then
                EventTrig_CH_ENG_NEG(1) = CStr(accel_dv.Item(0).Item("EventTrig"))
                CH_ACC_POS_NUM(0, 1) = CSng(accel_dv.Item(0).Item("CHAcc1"))
                CH_ACC_POS_NUM(1, 1) = CSng(accel_dv.Item(0).Item("CHAcc2"))

            Else
                ' "---" marks a pair with no such event. The display code checks this exact text
                ' to print "---" instead of formatted values.
                EventTrig_CH_ENG_NEG(1) = "---"
                CH_ACC_POS_NUM(0, 1) = 0
                CH_ACC_POS_NUM(1, 1) = 0

            End If

            ' The NOT filter counts every other event, so for each pair the two counts add up to
            ' the number of summarised events.
            accel_dv.RowFilter = "NOT((CHAcc1 > 1) and (CHAcc2 > 1))"
            CH_ENG_INT(0, 1) = accel_dv.Count

            accel_dv.RowFilter = "((CHAcc2 > 1) and (CHAcc3 > 1))"
            accel_dv.Sort = "CHAcc23 DESC"
            CH_ENG_INT(1, 2) = accel_dv.Count
            If accel_dv.Count > 0 Then
                EventTrig_CH_ENG_NEG(2) = CStr(accel_dv.Item(0).Item("EventTrig"))
                CH_ACC_POS_NUM(0, 2) = CSng(accel_dv.Item(0).Item("CHAcc2"))
                CH_ACC_POS_NUM(1, 2) = CSng(accel_dv.Item(0).Item("CHAcc3"))

            Else
                EventTrig_CH_ENG_NEG(2) = "---"
                CH_ACC_POS_NUM(0, 2) = 0
                CH_ACC_POS_NUM(1, 2) = 0

            End If

            accel_dv.RowFilter = "NOT((CHAcc2 > 1) and (CHAcc3 > 1))"
            CH_ENG_INT(0, 2) = accel_dv.Count

            ' Here the count is read before Sort is set. Sorting does not change the count, so the
            ' order of these lines does not affect it.
            accel_dv.RowFilter = "((CHAcc1 > 1) and (CHAcc3 > 1))"
            CH_ENG_INT(1, 3) = accel_dv.Count
            accel_dv.Sort = "CHAcc31 DESC"
            If accel_dv.Count > 0 Then
                EventTrig_CH_ENG_NEG(3) = CStr(accel_dv.Item(0).Item("EventTrig"))
                CH_ACC_POS_NUM(0, 3) = CSng(accel_dv.Item(0).Item("CHAcc3"))
                CH_ACC_POS_NUM(1, 3) = CSng(accel_dv.Item(0).Item("CHAcc1"))

            Else
                EventTrig_CH_ENG_NEG(3) = "---"
                CH_ACC_POS_NUM(0, 3) = 0
                CH_ACC_POS_NUM(1, 3) = 0

            End If


            accel_dv.RowFilter = "NOT((CHAcc1 > 1) and (CHAcc3 > 1))"
            CH_ENG_INT(0, 3) = accel_dv.Count

            ' A navy heading row spanning eight columns introduces the restricted-pair section.
            myRow = Table_AddRow(table_1, ceTe.DynamicPDF.RgbColor.Navy)

            myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right


            myRow.Cells.Add("Additional Restrictions apply for this Segment Type")
            myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            myRow.Cells(0).ColumnSpan = 8
            myRow.Cells(0).TextColor = ceTe.DynamicPDF.RgbColor.White

            table_color = ceTe.DynamicPDF.RgbColor.Navy
            ' Each pair header spans two columns and joins the two orientations, for example "X &
            ' Y" over channels 1 and 2.
            myRow = Table_AddRow(table_1, table_color)
            myRow.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
            myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
            myRow.Cells.Add("Note 2- Exceptions")
            myRow.Cells.Add("X & Y" & ControlChars.NewLine & "Channels 1 & 2" & ControlChars.NewLine & channel_orientation_array(1) & "/" & channel_orientation_array(2))
            myRow.Cells.Add("Y & Z" & ControlChars.NewLine & "Channels 2 & 3" & ControlChars.NewLine & channel_orientation_array(2) & "/" & channel_orientation_array(3))
            myRow.Cells.Add("Z & X" & ControlChars.NewLine & "Channels 3 & 1" & ControlChars.NewLine & channel_orientation_array(3) & "/" & channel_orientation_array(1))
            myRow.Cells(1).ColumnSpan = 2
            myRow.Cells(2).ColumnSpan = 2
            myRow.Cells(3).ColumnSpan = 2
            myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Center

            table_color = ceTe.DynamicPDF.RgbColor.White

            ' Each pair gets two cells: the two channel values of the event with the largest pair
            ' resultant, or "---" in both when no event qualified.
            myRow = Table_AddRow(table_1, table_color)
            myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right


            myRow.Cells.Add("Abs Acceleration")
            myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify

            If EventTrig_CH_ENG_NEG(1) = "---" Then
                MaxCH_txt_POS_ENG = "---"
                MaxCH_txt_NEG_ENG = "---"

            Else
                MaxCH_txt_POS_ENG = CStr(Format(CH_ACC_POS_NUM(0, 1) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
                MaxCH_txt_NEG_ENG = CStr(Format(CH_ACC_POS_NUM(1, 1) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
            End If

            myRow.Cells.Add(MaxCH_txt_POS_ENG)
            myRow.Cells.Add(MaxCH_txt_NEG_ENG)

            If EventTrig_CH_ENG_NEG(2) = "---" Then
                MaxCH_txt_POS_ENG = "---"
                MaxCH_txt_NEG_ENG = "---"

            Else
                MaxCH_txt_POS_ENG = CStr(Format(CH_ACC_POS_NUM(0, 2) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
                MaxCH_txt_NEG_ENG = CStr(Format(CH_ACC_POS_NUM(1, 2) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
            End If

            myRow.Cells.Add(MaxCH_txt_POS_ENG)
            myRow.Cells.Add(MaxCH_txt_NEG_ENG)

            If EventTrig_CH_ENG_NEG(3) = "---" Then
                MaxCH_txt_POS_ENG = "---"
                MaxCH_txt_NEG_ENG = "---"

            Else
                MaxCH_txt_POS_ENG = CStr(Format(CH_ACC_POS_NUM(0, 3) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
                MaxCH_txt_NEG_ENG = CStr(Format(CH_ACC_POS_NUM(1, 3) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
            End If

            myRow.Cells.Add(MaxCH_txt_POS_ENG)
            myRow.Cells.Add(MaxCH_txt_NEG_ENG)

            t_height = myRow.ActualRowHeight

            myRow = Table_AddRow(table_1, table_color)
            myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right


            myRow.Cells.Add("Event")
            myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify


            ' Names the qualifying event per pair, or "---" when none did. Each cell spans two
            ' columns.
            myRow.Cells.Add(CStr(EventTrig_CH_ENG_NEG(1)))
            myRow.Cells.Add(CStr(EventTrig_CH_ENG_NEG(2)))
            myRow.Cells.Add(CStr(EventTrig_CH_ENG_NEG(3)))

            myRow.Cells(1).ColumnSpan = 2
            myRow.Cells(2).ColumnSpan = 2
            myRow.Cells(3).ColumnSpan = 2

            ' A grey band labels the pair rows as covering both signs.
            myRow = Table_AddRow(table_1, table_color)
            myRow.CellDefault.BackgroundColor = ceTe.DynamicPDF.RgbColor.Gainsboro
            myRow.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
            myRow.CellDefault.FontSize = 16

            myRow.Cells.Add("")
            myRow.Cells.Add("Positive / Negative (+/-)")
            myRow.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
            myRow.Cells(1).ColumnSpan = 6
            myRow.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Right

            table_color = ceTe.DynamicPDF.RgbColor.White

            myRow = Table_AddRow(table_1, table_color)

            myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right

            myRow.Cells.Add("Plus / Minus (+/-) 1G any two Channels")
            myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify
            ' The 1.0 limit is shown in display units by the same scaling as every other figure.
            MaxCH_txt_POS_ENG = CStr(Format(1.0 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)

            myRow.Cells.Add(CStr(Format(CH_ENG_INT(1, 1), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
            myRow.Cells.Add(CStr(Format(CH_ENG_INT(1, 2), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
            myRow.Cells.Add(CStr(Format(CH_ENG_INT(1, 3), "f0") & ControlChars.NewLine & "Exceeded" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
            myRow.Cells(1).ColumnSpan = 2
            myRow.Cells(2).ColumnSpan = 2
            myRow.Cells(3).ColumnSpan = 2

            ' Red marks a pair with any event where both channels exceeded 1.
            If CH_ENG_INT(1, 1) > 0 Then myRow.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
            If CH_ENG_INT(1, 2) > 0 Then myRow.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
            If CH_ENG_INT(1, 3) > 0 Then myRow.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
            t_height = myRow.ActualRowHeight


            myRow = Table_AddRow(table_1, table_color)

            myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right

            myRow.Cells.Add("Acceptable")
            myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
            myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify

            MaxCH_txt_POS_ENG = CStr(Format(1.0 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)


            myRow.Cells.Add(CStr(Format(CH_ENG_INT(0, 1), "f0") & ControlChars.NewLine & "Under" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
            myRow.Cells.Add(CStr(Format(CH_ENG_INT(0, 2), "f0") & ControlChars.NewLine & "Under" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
            myRow.Cells.Add(CStr(Format(CH_ENG_INT(0, 3), "f0") & ControlChars.NewLine & "Under" & ControlChars.NewLine & MaxCH_txt_POS_ENG))
            myRow.Cells(1).ColumnSpan = 2
            myRow.Cells(2).ColumnSpan = 2
            myRow.Cells(3).ColumnSpan = 2


            ' Green depends only on the exceeded count being zero, not on the acceptable count
            ' shown in the cell.
            If CH_ENG_INT(1, 1) = 0 Then myRow.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
            If CH_ENG_INT(1, 2) = 0 Then myRow.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
            If CH_ENG_INT(1, 3) = 0 Then myRow.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
            t_height = myRow.ActualRowHeight

            ' A grey "Zero" band followed by a navy row closes the pair section, following the
            ' band section's layout.
            myRow = Table_AddRow(table_1, ceTe.DynamicPDF.RgbColor.Gainsboro)
            myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right

            myRow.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
            myRow.CellDefault.FontSize = 16

            myRow.Cells.Add("")
            myRow.Cells.Add("Zero")
            myRow.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
            myRow.Cells(1).ColumnSpan = 6

            myRow = Table_AddRow(table_1, ceTe.DynamicPDF.RgbColor.Navy)
            myRow.Cells.Add("")
            myRow.Cells(0).ColumnSpan = 8

        End If

        ' The table height is set to what all its rows need before the table is placed.
        table_1.Height = table_1.GetRequiredHeight

        ' The first page gets the main summary table. PNumber is passed on so numbering continues
        ' into the next call.
        PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, t_width, table_1)

        ' table_2 is a single full-width column whose rows each hold a nested table, keeping
        ' temperature and humidity together in one placement.
        Dim table_2 As New ceTe.DynamicPDF.PageElements.Table2(0, 0, PageWidth, 1)
        table_2.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        table_2.CellDefault.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None

        Dim table_3, table_2_1 As ceTe.DynamicPDF.PageElements.Table2

        table_2.Columns.Add(PageWidth)

        ' An empty placeholder. It is replaced by the routine's result only in the non-AEC branch.
        table_3 = New ceTe.DynamicPDF.PageElements.Table2(0, 0, PageWidth, 1)

        If Not trig_string.StartsWith("AEC ") Then

            ' The routine receives the same t_SaverXCom that the setup decode filled above,
            ' together with the session filter and segment type.
            table_3 = Report_SimpleHealthMonitor_BELMEZA_Temperature(myPDF, PageWidth, PageHeight, DS, EventMaster_Filter, trig_string, t_SaverXCom)

            myRow = Table_AddRow(table_2, ceTe.DynamicPDF.RgbColor.White)
            myRow.Cells.Add(table_3)


        End If

        ' As with temperature, the humidity table is only built and added for segment types not
        ' starting with "AEC ".
        table_2_1 = New ceTe.DynamicPDF.PageElements.Table2(0, 0, PageWidth, 1)
        If Not trig_string.StartsWith("AEC ") Then


            table_2_1 = Report_SimpleHealthMonitor_BELMEZA_RH(myPDF, PageWidth, PageHeight, DS, EventMaster_Filter, trig_string, t_SaverXCom)
            myRow = Table_AddRow(table_2, ceTe.DynamicPDF.RgbColor.White)
            myRow.Cells.Add(table_2_1)


        End If

        ' For "AEC " segment types table_2 has no rows at this point, and it is still passed to
        ' PDF_TableToPage.
        PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, t_width, table_2)

    End Sub

End Module
