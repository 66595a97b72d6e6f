' Builds the Simple Health Monitor pages of a PDF report for one recording session. It filters the
' session's events, looks up per-channel safety thresholds for the session's segment type, and
' summarises each channel's peak accelerations against those thresholds. Each event's channel
' detail rows are flattened into a temporary DataTable, and DataViews over that table are sorted
' to find peaks and filtered to count events per threshold band. The summary grid goes to the page
' first. For segment types whose description does not begin with "AEC ", a pairwise-channel
' restriction block is added to the grid, and the temperature and humidity tables are placed in a
' following container table.
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports System.Globalization

Partial Module SaverX_PDF

    ''' <summary>
    ''' Writes the report into myPDF. EventMaster_Filter is used as a RowFilter expression on both
    ''' the Events and EventsMaster tables of DS, so it must name only columns that exist in both.
    ''' PNumber is passed by reference and handed on to each PDF_TableToPage call. When the filter
    ''' matches no events, the method shows a message and returns without adding anything.
    ''' </summary>
    Public Sub Report_SimpleHealthMonitor_BELMEZA_0(ByVal myPDF As Document, ByVal LogoImage As PageElements.Image, _
                                ByRef PNumber As Integer, ByVal EventMaster_Filter As String, _
                                ByVal db As SaverXDataReader.SaverXEventReaderClass, ByVal DS As DataSet)

        Dim EventTitle As String
        Dim NextY As Single = 0
        Dim PrevY As Single = 0
        ' Index 0 is left unused so that Orientation(1) to Orientation(3) line up with channel
        ' numbers 1 to 3.
        Dim Orientation(3) As String

        Dim PageHeight As Single
        Dim PageWidth As Single

        Dim EventFilter As String = EventMaster_Filter

        ' Re-dimensioned to 0..3 before the event loop. Index 0 holds the resultant channel and
        ' indexes 1 to 3 hold the axis channels.
        Dim CHAccel(6) As Single

        Dim CHMax(3) As Single
        Dim CHMin(3) As Single

        ' Trigger labels of the events that produced each channel's peak, indexed the same way as
        ' CHMax and CHMin.
        Dim MaxEvent(3) As String
        Dim MinEvent(3) As String

        Dim Peak(6) As SumResults

        Dim r As Row2

        Dim DR_E, DR_ED As DataRow
        Dim DV_E As DataView

        Dim TDC As DataTable


        Dim SETable As Table2
        Dim DataTable As Table2

        ' Resultant of two axis channels' Accel values for the current event, recomputed on each
        ' pass of the event loop.
        Dim Acc12 As Single
        Dim Acc23 As Single
        Dim Acc31 As Single

        Dim EventCount As Integer

        Dim SeIndex As Integer

        Dim S_Eng As String

        Dim X As Integer

        Dim DR As DataRowView

        Dim Event1 As String
        Dim Event2 As String
        Dim Event3 As String

        ' If the view has no matches, the report ends here with a message box, before any table or
        ' page is created.
        DV_E = New DataView(DS.Tables("Events"))
        DV_E.RowFilter = EventFilter
        If DV_E.Count = 0 Then
            MsgBox("There is no data available for the report.")
            Exit Sub
        End If


        Dim EM As DataView
        ' Only the first matching master row is used. Other matches are ignored, and if nothing
        ' matches, EM(0) throws.
        EM = New DataView(DS.Tables("EventsMaster"))
        EM.RowFilter = EventMaster_Filter
        ' EventTitle later selects the threshold row, and its "AEC " prefix decides whether the
        ' extra blocks are produced.
        EventTitle = EM(0)("CargoDescription") 'Cargo description doubles as Segment Type

        Dim Att() As Byte
        ReDim Att(0)
        Dim EventMasterID As Integer = EM(0)("EventMasterID")
        ' The stored setup bytes for this session are decoded together with freshly built default
        ' datasets. The segment-type lookup below reads DS_Def as it stands after this call.
        Att = db.ReadEventMasterSetup(EventMasterID)

        Dim SXH As New SaverXHardware.SaverXCom

        Dim DS_Def As DataSet = BELMEZA_DefaultSafetyLevels()
        Dim DS_Default As DataSet = Gen_DefaultSafetyLevels()
        Dim DS_TrhPres As SHM_TRHPressure = Gen_DefaultSafetyLevels_TRHPressure()
        AttachmentDecode_DirectRead_JustSetup(Att, SXH, DS_Def, DS_Default, DS_TrhPres)

        Dim DV_SegTypes As DataView = New DataView(DS_Def.Tables("SHM_SegmentTypes"))

        Dim DV_ChDetails As New DataView(DS_Def.Tables("SHM_CHDetails"))

        ' Single quotes in the title are doubled so that an apostrophe cannot end the string
        ' literal in the filter expression. For example, a title A'B becomes SegmentType='A''B'.
        DV_SegTypes.RowFilter = "SegmentType='" & Replace(EventTitle, "'", "''") & "'"
        ' If the decoded setup has no row for this segment type, the lookup is repeated against a
        ' fresh default set. If that also misses, the row with SegmentTypeID=0 is used instead.
        If DV_SegTypes.Count = 0 Then
            MsgBox("Segment Type not found - using defaults.")
            DS_Def = BELMEZA_DefaultSafetyLevels()
            DV_SegTypes = New DataView(DS_Def.Tables("SHM_SegmentTypes"))
            DV_ChDetails = New DataView(DS_Def.Tables("SHM_CHDetails"))
            DV_SegTypes.RowFilter = "SegmentType='" & Replace(EventTitle, "'", "''") & "'"
            If DV_SegTypes.Count = 0 Then DV_SegTypes.RowFilter = "SegmentTypeID=0"
        End If

        ' Channel rows come through the SHM_CHDetails relation of the chosen segment row. An empty
        ' child set triggers the same reload-and-fallback sequence as above.
        DV_ChDetails = DV_SegTypes(0).CreateChildView("SHM_CHDetails")
        If DV_ChDetails.Count = 0 Then
            MsgBox("Segment Type Channel Details not found - using defaults.")
            DS_Def = BELMEZA_DefaultSafetyLevels()
            DV_SegTypes = New DataView(DS_Def.Tables("SHM_SegmentTypes"))
            DV_ChDetails = New DataView(DS_Def.Tables("SHM_CHDetails"))
            DV_SegTypes.RowFilter = "SegmentType='" & Replace(EventTitle, "'", "''") & "'"
            If DV_SegTypes.Count = 0 Then DV_SegTypes.RowFilter = "SegmentTypeID=0"
            DV_ChDetails = DV_SegTypes(0).CreateChildView("SHM_CHDetails")
        End If
        ' Sorting by CH lets DataView.Find(X) locate a channel row below, and puts positional rows
        ' 0, 1 and 2 in ascending channel order. At least three rows must exist, or the next lines
        ' throw.
        DV_ChDetails.Sort = "CH"
    
        Orientation(1) = DV_ChDetails(0)("Orientation")
        Orientation(2) = DV_ChDetails(1)("Orientation")
        Orientation(3) = DV_ChDetails(2)("Orientation")

        PDF_GetPageSize(PageWidth, PageHeight)

        SETable = New Table2(0, 0, PageWidth, 1)
        SETable.Columns.Add(PageWidth)
        SETable.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        SETable.CellDefault.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        Dim BColor As Color = ceTe.DynamicPDF.RgbColor.WhiteSmoke


        ' Summary grid with a header row that repeats on every page the table spans. Each row
        ' fills a label column plus seven value columns.
        DataTable = New Table2(0, 0, PageWidth, 1)

        DataTable.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        DataTable.CellDefault.Border.Width = 0.25
        DataTable.CellDefault.Border.Color = ceTe.DynamicPDF.RgbColor.Silver
        DataTable.RepeatColumnHeaderCount = 1

        ' Widths are given in inches: 2 for labels, then seven columns of 0.75 (max and min for X,
        ' Y and Z, plus the resultant). The last column takes whatever page width remains after 2
        ' + 7 × 0.75 = 7.25.
        DataTable.Columns.Add(InToPT(2))
        DataTable.Columns.Add(InToPT(0.75))
        DataTable.Columns.Add(InToPT(0.75))
        DataTable.Columns.Add(InToPT(0.75))
        DataTable.Columns.Add(InToPT(0.75))
        DataTable.Columns.Add(InToPT(0.75))
        DataTable.Columns.Add(InToPT(0.75))
        DataTable.Columns.Add(InToPT(0.75))
        DataTable.Columns.Add(PageWidth - InToPT(7.25))

        BColor = ceTe.DynamicPDF.RgbColor.Navy
        ' Title row. The empty second cell spans the seven value columns, so together with the
        ' label cell the row covers eight of the nine columns.
        r = Table_AddRow(DataTable, BColor)
        r.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
        r.Cells.Add("Data Source")
        r.Cells.Add("")
        r.Cells(1).ColumnSpan = 7
        NextY = r.ActualRowHeight

        BColor = ceTe.DynamicPDF.RgbColor.White
        r = Table_AddRow(DataTable, BColor)
        ' Each information row pairs a label with one field of the first master row. The field is
        ' centred and spread across the seven value columns.
        r.Cells.Add("Flight Hardware ID") : r.Cells.Add(EM(0)("ProjectID"))
        r.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        r.Cells(1).ColumnSpan = 7
        NextY = r.ActualRowHeight

        r = Table_AddRow(DataTable, BColor)
        r.Cells.Add("Side") : r.Cells.Add(EM(0)("LoadingType"))
        r.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        r.Cells(1).ColumnSpan = 7
        NextY = r.ActualRowHeight

        r = Table_AddRow(DataTable, BColor)
        r.Cells.Add("Segment Type") : r.Cells.Add(EM(0)("CargoDescription"))
        r.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        r.Cells(1).ColumnSpan = 7
        NextY = r.ActualRowHeight


        r = Table_AddRow(DataTable, BColor)
        r.Cells.Add("Ship To") : r.Cells.Add(EM(0)("ShipTo"))
        r.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        r.Cells(1).ColumnSpan = 7
        NextY = r.ActualRowHeight

        r = Table_AddRow(DataTable, BColor)
        r.Cells.Add("Ship From") : r.Cells.Add(EM(0)("ShipFrom"))
        r.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        r.Cells(1).ColumnSpan = 7
        NextY = r.ActualRowHeight
        r = Table_AddRow(DataTable, BColor)
        r.Cells.Add("From Date") : r.Cells.Add(EM(0)("ShipVia"))
        r.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        r.Cells(1).ColumnSpan = 7
        NextY = r.ActualRowHeight

        r = Table_AddRow(DataTable, BColor)
        r.Cells.Add("Source File") : r.Cells.Add(EM(0)("OriginalFilename"))
        r.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Center
        r.Cells(1).ColumnSpan = 7
        NextY = r.ActualRowHeight


        Dim DVMax As DataView
        Dim DVMin As DataView

        Dim EventCount0 As Integer
        Dim EventCount1 As Integer

        ' The filter is narrowed to TriggerMethodID 0, then to 1, then restored. The restore
        ' matters because the event loop below walks DV_E under whatever filter is current at that
        ' point.
        DV_E.RowFilter = EventFilter & " AND TriggerMethodID=0"
        EventCount0 = DV_E.Count
        DV_E.RowFilter = EventFilter & " AND TriggerMethodID=1"
        EventCount1 = DV_E.Count

        DV_E.RowFilter = EventFilter
        ' EventCount uses the full filter. It can therefore exceed EventCount0 + EventCount1 if
        ' other trigger method IDs appear.
        EventCount = DV_E.Count

        BColor = ceTe.DynamicPDF.RgbColor.Navy
        ' Column header. Each axis cell spans a Max and a Min column, and the resultant takes one
        ' column, giving 1 + 3 × 2 + 1 = 8 columns.
        r = Table_AddRow(DataTable, BColor)
        r.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
        r.Cells.Add("Simple Health Monitor")
        r.Cells.Add("X" & vbCrLf & "Channel 1" & vbCrLf & Orientation(1))
        r.Cells.Add("Y" & vbCrLf & "Channel 2" & vbCrLf & Orientation(2))
        r.Cells.Add("Z" & vbCrLf & "Channel 3" & vbCrLf & Orientation(3))

        r.Cells(1).ColumnSpan = 2
        r.Cells(2).ColumnSpan = 2
        r.Cells(3).ColumnSpan = 2
        r.Cells.Add("Vector" & vbCrLf & "Resultant")
        r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Center

        BColor = ceTe.DynamicPDF.RgbColor.White


        ' Scratch table with one row per event. The sort and filter strings below refer to these
        ' column names as text, so renaming a column here means editing those expressions too.
        TDC = New DataTable
        TDC.Namespace = "TmpSummary"

        TDC.Columns.Add(New DataColumn("EventID", GetType(Integer)))
        TDC.Columns.Add(New DataColumn("EventTrig", GetType(String)))

        TDC.Columns.Add(New DataColumn("CHAcc1", GetType(Single)))
        TDC.Columns.Add(New DataColumn("CHMax1", GetType(Single)))
        TDC.Columns.Add(New DataColumn("CHMin1", GetType(Single)))

        TDC.Columns.Add(New DataColumn("CHAcc2", GetType(Single)))
        TDC.Columns.Add(New DataColumn("CHMax2", GetType(Single)))
        TDC.Columns.Add(New DataColumn("CHMin2", GetType(Single)))

        TDC.Columns.Add(New DataColumn("CHAcc3", GetType(Single)))
        TDC.Columns.Add(New DataColumn("CHMax3", GetType(Single)))
        TDC.Columns.Add(New DataColumn("CHMin3", GetType(Single)))

        ' Channel 0 keeps only its maximum, which feeds the Vector Resultant column.
        TDC.Columns.Add(New DataColumn("CHMax0", GetType(Single)))

        ' Pairwise resultants, used only by the restriction block. 12 covers channels 1 and 2, 23
        ' covers 2 and 3, and 31 covers 3 and 1.
        TDC.Columns.Add(New DataColumn("CHAcc12", GetType(Single)))
        TDC.Columns.Add(New DataColumn("CHAcc23", GetType(Single)))
        TDC.Columns.Add(New DataColumn("CHAcc31", GetType(Single)))


        ' ReDim without Preserve gives fresh zeroed arrays indexed 0..3, matching channel numbers
        ' 0 to 3.
        ReDim CHAccel(3)
        ReDim CHMax(3)
        ReDim CHMin(3)
        ReDim MaxEvent(3)
        ReDim MinEvent(3)

        For Each DR In DV_E
            ' Rows.Find searches by primary key, so the Events table must have EventID as its key
            ' for this lookup to work.
            DR_E = DS.Tables("Events").Rows.Find(DR("EventID"))

            Dim CR() As DataRow
            CR = DR_E.GetChildRows("EventsDetail")
            Dim DC As Integer = 0
            ' Values are reset for each event, so a channel with no detail row records 0 rather
            ' than the previous event's reading.
            CHAccel(0) = 0
            CHAccel(1) = 0
            CHAccel(2) = 0
            CHAccel(3) = 0

            CHMax(0) = 0
            CHMax(1) = 0
            CHMax(2) = 0
            CHMax(3) = 0

            CHMin(0) = 0
            CHMin(1) = 0
            CHMin(2) = 0
            CHMin(3) = 0


            For Each DR_ED In CR
                DC = DR_ED("Channel")
                ' The empty cases let channels 0 to 3 fall through to the assignments below, and
                ' any other channel number is skipped. If an event had two rows for the same
                ' channel, the later row would overwrite the earlier one.
                Select Case DC
                    Case 0 'the regular accel value for resultant (for Avg & Max Res)
                    Case 1
                    Case 2
                    Case 3
                    Case Else
                        Continue For
                End Select
                CHMax(DC) = DR_ED("chMax")
                CHMin(DC) = DR_ED("chMin")
                CHAccel(DC) = DR_ED("Accel")
            Next

            ' Any non-zero TriggerMethodID is labelled Timer. The resulting label, such as "Signal
            ' 4", is the text later shown in the Event rows.
            Dim TrigType As Integer = DR("TriggerMethodID")
            Dim EvTrig As String
            If TrigType = 0 Then
                EvTrig = "Signal "
            Else
                EvTrig = "Timer "
            End If
            EvTrig = EvTrig & DR("TriggerNumber")

            ' Example: Accel values of 3 and 4 on channels 1 and 2 give Acc12 = √(9 + 16) = 5.
            Acc12 = Math.Sqrt((CHAccel(1) ^ 2) + (CHAccel(2) ^ 2))
            Acc23 = Math.Sqrt((CHAccel(2) ^ 2) + (CHAccel(3) ^ 2))
            Acc31 = Math.Sqrt((CHAccel(3) ^ 2) + (CHAccel(1) ^ 2))


            ' Rows.Add maps values by position, so the argument order must follow the column order
            ' defined above.
            TDC.Rows.Add(DR("EventID"), EvTrig, CHAccel(1), CHMax(1), CHMin(1), CHAccel(2), CHMax(2), CHMin(2), CHAccel(3), CHMax(3), CHMin(3), CHMax(0), Acc12, Acc23, Acc31)

        Next

        ' Peaks are found by sorting the whole table and taking row 0. This must happen before any
        ' RowFilter is set on DVMax, or the peak would come only from the filtered rows. When
        ' maxima are equal, the event shown is whichever row the sort places first.
        DVMax = New DataView(TDC)
        DVMax.Sort = "CHMax1 Desc"
        CHMax(1) = DVMax(0)("CHMax1")
        MaxEvent(1) = DVMax(0)("EventTrig")
        DVMax.Sort = "CHMax2 Desc"
        CHMax(2) = DVMax(0)("CHMax2")
        MaxEvent(2) = DVMax(0)("EventTrig")
        DVMax.Sort = "CHMax3 Desc"
        CHMax(3) = DVMax(0)("CHMax3")
        MaxEvent(3) = DVMax(0)("EventTrig")
        DVMax.Sort = "CHMax0 Desc"
        CHMax(0) = DVMax(0)("CHMax0")
        MaxEvent(0) = DVMax(0)("EventTrig")

        ' Minima sort ascending so the most negative value comes first. Channel 0 has no minimum
        ' column, so there is no resultant minimum.
        DVMin = New DataView(TDC)
        DVMin.Sort = "CHMin1 Asc"
        CHMin(1) = DVMin(0)("CHMin1")
        MinEvent(1) = DVMin(0)("EventTrig")
        DVMin.Sort = "CHMin2 Asc"
        CHMin(2) = DVMin(0)("CHMin2")
        MinEvent(2) = DVMin(0)("EventTrig")
        DVMin.Sort = "CHMin3 Asc"
        CHMin(3) = DVMin(0)("CHMin3")
        MinEvent(3) = DVMin(0)("EventTrig")

        ' Summary(band, channel, side). Band 0 is acceptable, 1 statistical and 2 engineering;
        ' channel runs 1 to 3; side 0 holds maxima checked against positive limits and side 1
        ' holds minima checked against negative limits.
        Dim Summary(2, 3, 1) As Integer

        Dim E1 As String = ""
        Dim E2 As String = ""
        Dim E3 As String = ""

        ' For each channel, the maxima are split into three disjoint bands by Stat_Pos and
        ' Eng_Pos, and the minima the same way by Stat_Neg and Eng_Neg. Example with Stat_Pos 2
        ' and Eng_Pos 3: a maximum of 2 is acceptable, 3 is statistical because the upper bound is
        ' inclusive, and 3.1 is engineering.
        For X = 1 To 3
            ' Find searches on the CH sort key. A missing channel returns -1, and the next line
            ' would then throw.
            SeIndex = DV_ChDetails.Find(X)
            ' DR, which held the event row view in the loop above, now holds this channel's
            ' threshold row. Thresholds are written into the filter text with the invariant
            ' culture so the decimal separator is always a point, as DataView expressions require,
            ' whatever the machine's locale.
            DR = DV_ChDetails(SeIndex)

            'Eng Max

            DVMax.RowFilter = "(CHMax" & X & " > " & Convert.ToString(DR("Eng_Pos"), CultureInfo.InvariantCulture) & ")"
            Summary(2, X, 0) = DVMax.Count

            'Stat Max
            DVMax.RowFilter = "(CHMax" & X & " > " & Convert.ToString(DR("Stat_Pos"), CultureInfo.InvariantCulture) & ") and (CHMax" & X & " <= " & Convert.ToString(DR("Eng_Pos"), CultureInfo.InvariantCulture) & ")"
            Summary(1, X, 0) = DVMax.Count

            'Okay Max
            DVMax.RowFilter = "(CHMax" & X & " <= " & Convert.ToString(DR("Stat_Pos"), CultureInfo.InvariantCulture) & ")"
            Summary(0, X, 0) = DVMax.Count

            'Okay Min
            DVMin.RowFilter = "(CHMin" & X & " >= " & Convert.ToString(DR("Stat_Neg"), CultureInfo.InvariantCulture) & ")"
            ' The negative side mirrors the positive one. Values at or above Stat_Neg are
            ' acceptable, lower values are statistical, and values below Eng_Neg are engineering.
            Summary(0, X, 1) = DVMin.Count

            'Stat Min
            DVMin.RowFilter = "(CHMin" & X & " < " & Convert.ToString(DR("Stat_Neg"), CultureInfo.InvariantCulture) & ") and (CHMin" & X & " >= " & Convert.ToString(DR("Eng_Neg"), CultureInfo.InvariantCulture) & ")"
            Summary(1, X, 1) = DVMin.Count

            'Eng Min
            DVMin.RowFilter = "(CHMin" & X & " < " & Convert.ToString(DR("Eng_Neg"), CultureInfo.InvariantCulture) & ")"
            Summary(2, X, 1) = DVMin.Count

        Next


        ' Peak row with seven values in the header's order: max then min for X, Y and Z, then the
        ' resultant maximum. Each value is multiplied by U.Units(0).Constant and followed by
        ' U.Units(0).Label. The threshold filters above compare the unscaled stored values.
        r = Table_AddRow(DataTable, BColor)
        r.Cells.Add("Peak Acceleration")
        r.Cells(0).Font = Font.HelveticaBold
        r.Cells.Add(Format(CHMax(1) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        r.Cells.Add(Format(CHMin(1) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        r.Cells.Add(Format(CHMax(2) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        r.Cells.Add(Format(CHMin(2) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        r.Cells.Add(Format(CHMax(3) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        r.Cells.Add(Format(CHMin(3) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        r.Cells.Add(Format(CHMax(0) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        NextY = r.ActualRowHeight

        ' Names the trigger label that produced each peak, in the same cell order as the peak row.
        r = Table_AddRow(DataTable, BColor)
        r.Cells.Add("Event")
        r.Cells(0).Font = Font.HelveticaBold
        r.Cells.Add(MaxEvent(1)) : r.Cells.Add(MinEvent(1))
        r.Cells.Add(MaxEvent(2)) : r.Cells.Add(MinEvent(2))
        r.Cells.Add(MaxEvent(3)) : r.Cells.Add(MinEvent(3))
        r.Cells.Add(MaxEvent(0))
        NextY = r.ActualRowHeight

        ' The count text spans six columns, and the empty last cell fills the eighth.
        r = Table_AddRow(DataTable, BColor)
        r.CellDefault.BackgroundColor = ceTe.DynamicPDF.RgbColor.Navy
        r.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        r.Cells.Add("Number of Events")
        r.Cells.Add(EventCount & " Events (Signal:" & EventCount0 & "  Timer:" & EventCount1 & ") selected for Summary in this Recording Session")
        r.Cells(1).ColumnSpan = 6
        r.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Right
        r.Cells.Add("")

        ' Band rows run from the Positive banner down to Zero, then outward to the Negative
        ' banner. This places the engineering rows furthest from zero on each side.
        r = Table_AddRow(DataTable, BColor)
        r.CellDefault.BackgroundColor = ceTe.DynamicPDF.RgbColor.Gainsboro
        r.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
        r.CellDefault.FontSize = 16
        r.Cells.Add("") : r.Cells.Add("Positive (+)")
        r.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
        r.Cells(1).ColumnSpan = 6
        r.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Right
        NextY = r.ActualRowHeight

        ' Each cell shows the band count, a word, and that channel's threshold. The threshold text
        ' comes from positional rows 0 to 2 of DV_ChDetails, which follow the CH sort.
        r = Table_AddRow(DataTable, BColor)
        r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
        r.Cells.Add("Engineering Violation")
        r.Cells(0).Font = Font.HelveticaBold
        r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify
        Event1 = Format(DV_ChDetails(0)("Eng_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event2 = Format(DV_ChDetails(1)("Eng_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event3 = Format(DV_ChDetails(2)("Eng_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label

        r.Cells.Add(Format(Summary(2, 1, 0), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event1)
        r.Cells.Add(Format(Summary(2, 2, 0), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event2)
        r.Cells.Add(Format(Summary(2, 3, 0), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event3)
        r.Cells(1).ColumnSpan = 2
        r.Cells(2).ColumnSpan = 2
        r.Cells(3).ColumnSpan = 2
        ' Red marks any channel with at least one engineering exceedance on this side.
        If Summary(2, 1, 0) > 0 Then r.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        If Summary(2, 2, 0) > 0 Then r.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        If Summary(2, 3, 0) > 0 Then r.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        NextY = r.ActualRowHeight

        r = Table_AddRow(DataTable, BColor)
        r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
        r.Cells.Add("Statistical Violation")
        r.Cells(0).Font = Font.HelveticaBold
        r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify
        Event1 = Format(DV_ChDetails(0)("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event2 = Format(DV_ChDetails(1)("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event3 = Format(DV_ChDetails(2)("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        r.Cells.Add(Format(Summary(1, 1, 0), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event1)
        r.Cells.Add(Format(Summary(1, 2, 0), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event2)
        r.Cells.Add(Format(Summary(1, 3, 0), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event3)
        r.Cells(1).ColumnSpan = 2
        r.Cells(2).ColumnSpan = 2
        r.Cells(3).ColumnSpan = 2
        ' Yellow marks any channel with a statistical exceedance.
        If Summary(1, 1, 0) > 0 Then r.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        If Summary(1, 2, 0) > 0 Then r.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        If Summary(1, 3, 0) > 0 Then r.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        NextY = r.ActualRowHeight

        r = Table_AddRow(DataTable, BColor)
        r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
        r.Cells.Add("Acceptable")
        r.Cells(0).Font = Font.HelveticaBold
        r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify
        ' The acceptable row quotes the statistical limit, because its band is the values at or
        ' under Stat_Pos.
        Event1 = Format(DV_ChDetails(0)("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event2 = Format(DV_ChDetails(1)("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event3 = Format(DV_ChDetails(2)("Stat_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        r.Cells.Add(Format(Summary(0, 1, 0), "f0") & vbCrLf & "Under" & vbCrLf & Event1)
        r.Cells.Add(Format(Summary(0, 2, 0), "f0") & vbCrLf & "Under" & vbCrLf & Event2)
        r.Cells.Add(Format(Summary(0, 3, 0), "f0") & vbCrLf & "Under" & vbCrLf & Event3)
        r.Cells(1).ColumnSpan = 2
        r.Cells(2).ColumnSpan = 2
        r.Cells(3).ColumnSpan = 2
        ' Green is set when neither higher band has a count for the channel, not from the
        ' acceptable count itself. A channel with no events in any band therefore also turns
        ' green.
        If Summary(1, 1, 0) = 0 And Summary(2, 1, 0) = 0 Then r.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        If Summary(1, 2, 0) = 0 And Summary(2, 2, 0) = 0 Then r.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        If Summary(1, 3, 0) = 0 And Summary(2, 3, 0) = 0 Then r.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        NextY = r.ActualRowHeight

        r = Table_AddRow(DataTable, ceTe.DynamicPDF.RgbColor.Gainsboro)
        r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
        r.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
        r.CellDefault.FontSize = 16
        r.Cells.Add("") : r.Cells.Add("Zero")
        r.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
        r.Cells(1).ColumnSpan = 6

        r = Table_AddRow(DataTable, BColor)
        r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
        r.Cells.Add("Acceptable")
        r.Cells(0).Font = Font.HelveticaBold
        r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify
        Event1 = Format(DV_ChDetails(0)("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event2 = Format(DV_ChDetails(1)("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event3 = Format(DV_ChDetails(2)("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        r.Cells.Add(Format(Summary(0, 1, 1), "f0") & vbCrLf & "Under" & vbCrLf & Event1)
        r.Cells.Add(Format(Summary(0, 2, 1), "f0") & vbCrLf & "Under" & vbCrLf & Event2)
        r.Cells.Add(Format(Summary(0, 3, 1), "f0") & vbCrLf & "Under" & vbCrLf & Event3)
        r.Cells(1).ColumnSpan = 2
        r.Cells(2).ColumnSpan = 2
        r.Cells(3).ColumnSpan = 2
        ' The same green rule as the positive side, applied to the minima bands.
        If Summary(1, 1, 1) = 0 And Summary(2, 1, 1) = 0 Then r.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        If Summary(1, 2, 1) = 0 And Summary(2, 2, 1) = 0 Then r.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        If Summary(1, 3, 1) = 0 And Summary(2, 3, 1) = 0 Then r.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
        NextY = r.ActualRowHeight


        r = Table_AddRow(DataTable, BColor)
        r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
        r.Cells.Add("Statistical Violation")
        r.Cells(0).Font = Font.HelveticaBold
        r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify
        Event1 = Format(DV_ChDetails(0)("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event2 = Format(DV_ChDetails(1)("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event3 = Format(DV_ChDetails(2)("Stat_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        r.Cells.Add(Format(Summary(1, 1, 1), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event1)
        r.Cells.Add(Format(Summary(1, 2, 1), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event2)
        r.Cells.Add(Format(Summary(1, 3, 1), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event3)
        r.Cells(1).ColumnSpan = 2
        r.Cells(2).ColumnSpan = 2
        r.Cells(3).ColumnSpan = 2
        ' Yellow marks any minimum in the statistical band for that channel.
        If Summary(1, 1, 1) > 0 Then r.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        If Summary(1, 2, 1) > 0 Then r.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        If Summary(1, 3, 1) > 0 Then r.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Yellow
        NextY = r.ActualRowHeight

        r = Table_AddRow(DataTable, BColor)
        r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
        r.Cells.Add("Engineering Violation")
        r.Cells(0).Font = Font.HelveticaBold
        r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify
        Event1 = Format(DV_ChDetails(0)("Eng_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event2 = Format(DV_ChDetails(1)("Eng_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        Event3 = Format(DV_ChDetails(2)("Eng_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
        r.Cells.Add(Format(Summary(2, 1, 1), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event1)
        r.Cells.Add(Format(Summary(2, 2, 1), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event2)
        r.Cells.Add(Format(Summary(2, 3, 1), "f0") & vbCrLf & "Exceeded" & vbCrLf & Event3)
        r.Cells(1).ColumnSpan = 2
        r.Cells(2).ColumnSpan = 2
        r.Cells(3).ColumnSpan = 2
        ' Red marks any minimum below the engineering negative limit.
        If Summary(2, 1, 1) > 0 Then r.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        If Summary(2, 2, 1) > 0 Then r.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        If Summary(2, 3, 1) > 0 Then r.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
        NextY = r.ActualRowHeight

        r = Table_AddRow(DataTable, ceTe.DynamicPDF.RgbColor.Gainsboro)
        r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
        r.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
        r.CellDefault.FontSize = 16
        r.Cells.Add("") : r.Cells.Add("Negative (-)")
        r.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
        r.Cells(1).ColumnSpan = 6

        ' Navy rule closing the main summary, spanning the eight columns the rows use.
        r = Table_AddRow(DataTable, ceTe.DynamicPDF.RgbColor.Navy)
        r.Cells.Add("")
        r.Cells(0).ColumnSpan = 8

        ' Segment titles beginning with "AEC " skip this restriction block here, and skip the
        ' temperature and humidity tables further down.
        If EventTitle.StartsWith("AEC ") = False Then

            r = Table_AddRow(DataTable, BColor)
            r.Cells.Add("")
            r.Cells(0).ColumnSpan = 8

            ' DataConverted(0 under or 1 exceeded, pair), ZeroMaxEventTrig(pair) and
            ' DataMaxCH(first or second channel, pair) use pair 1 for channels 1 and 2, pair 2 for
            ' 2 and 3, and pair 3 for 3 and 1.
            Dim DataConverted(1, 3) As Integer
            Dim ZeroMaxEventTrig(3) As String
            Dim DataMaxCH(1, 3) As Single

            ' An event exceeds a pair only when both channels' Accel values are above 1 in stored
            ' units. Sorting by the pair resultant puts the qualifying event with the largest
            ' combined value at row 0.
            DVMax.RowFilter = "((CHAcc1 > 1) and (CHAcc2 > 1))" : DVMax.Sort = "CHAcc12 DESC"
            DataConverted(1, 1) = DVMax.Count
            ' With no qualifying event, "---" becomes a sentinel that the display rows test for
            ' instead of printing zeros. Real labels start with "Signal " or "Timer ", so they
            ' never equal it.
            If DVMax.Count > 0 Then
                ZeroMaxEventTrig(1) = DVMax(0)("EventTrig")
                DataMaxCH(0, 1) = DVMax(0)("CHAcc1")
                DataMaxCH(1, 1) = DVMax(0)("CHAcc2")
            Else
                ZeroMaxEventTrig(1) = "---"
                DataMaxCH(0, 1) = 0
                DataMaxCH(1, 1) = 0
            End If

            ' The NOT of the same condition counts every other event, so exceeded plus under
            ' equals the event count. For example, 10 events with 3 qualifying give 3 and 7.
            DVMax.RowFilter = "NOT((CHAcc1 > 1) and (CHAcc2 > 1))"
            DataConverted(0, 1) = DVMax.Count

            DVMax.RowFilter = "((CHAcc2 > 1) and (CHAcc3 > 1))" : DVMax.Sort = "CHAcc23 DESC"
            DataConverted(1, 2) = DVMax.Count
            If DVMax.Count > 0 Then
                ZeroMaxEventTrig(2) = DVMax(0)("EventTrig")
                DataMaxCH(0, 2) = DVMax(0)("CHAcc2")
                DataMaxCH(1, 2) = DVMax(0)("CHAcc3")
            Else
                ZeroMaxEventTrig(2) = "---"
                DataMaxCH(0, 2) = 0
                DataMaxCH(1, 2) = 0
            End If

            DVMax.RowFilter = "NOT((CHAcc2 > 1) and (CHAcc3 > 1))"
            DataConverted(0, 2) = DVMax.Count

            DVMax.RowFilter = "((CHAcc1 > 1) and (CHAcc3 > 1))"
            DataConverted(1, 3) = DVMax.Count

            ' Sort is set after Count here. Count depends only on the filter, so this pair is
            ' counted the same way as the other two.
            DVMax.Sort = "CHAcc31 DESC"
            If DVMax.Count > 0 Then
                ZeroMaxEventTrig(3) = DVMax(0)("EventTrig")
                ' Stored as channel 3 then channel 1, to match the Z & X heading.
                DataMaxCH(0, 3) = DVMax(0)("CHAcc3")
                DataMaxCH(1, 3) = DVMax(0)("CHAcc1")
            Else
                ZeroMaxEventTrig(3) = "---"
                DataMaxCH(0, 3) = 0
                DataMaxCH(1, 3) = 0
            End If

            DVMax.RowFilter = "NOT((CHAcc1 > 1) and (CHAcc3 > 1))"
            DataConverted(0, 3) = DVMax.Count


            r = Table_AddRow(DataTable, ceTe.DynamicPDF.RgbColor.Navy)
            r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
            r.Cells.Add("Additional Restrictions apply for this Segment Type")
            r.Cells(0).Font = Font.HelveticaBold
            r.Cells(0).ColumnSpan = 8
            r.Cells(0).TextColor = ceTe.DynamicPDF.RgbColor.White

            BColor = ceTe.DynamicPDF.RgbColor.Navy

            ' The pair header mirrors the axis header: each pair cell spans the two columns used
            ' for max and min above.
            r = Table_AddRow(DataTable, BColor)
            r.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
            r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
            r.Cells.Add("Note 2- Exceptions")
            r.Cells.Add("X & Y" & vbCrLf & "Channels 1 & 2" & vbCrLf & Orientation(1) & "/" & Orientation(2))
            r.Cells.Add("Y & Z" & vbCrLf & "Channels 2 & 3" & vbCrLf & Orientation(2) & "/" & Orientation(3))
            r.Cells.Add("Z & X" & vbCrLf & "Channels 3 & 1" & vbCrLf & Orientation(3) & "/" & Orientation(1))


            r.Cells(1).ColumnSpan = 2
            r.Cells(2).ColumnSpan = 2
            r.Cells(3).ColumnSpan = 2

            r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Center

            BColor = ceTe.DynamicPDF.RgbColor.White


            'Acceleration
            r = Table_AddRow(DataTable, BColor)
            ' Two values per pair, one per column: the two channels' Accel readings for the pair's
            ' top event, or --- in both cells when there is no such event.
            r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
            r.Cells.Add("Abs Acceleration")
            r.Cells(0).Font = Font.HelveticaBold
            r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify
            Dim ND1 As String
            Dim ND2 As String

            If ZeroMaxEventTrig(1) = "---" Then
                ND1 = "---"
                ND2 = "---"
            Else
                ND1 = Format(DataMaxCH(0, 1) * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
                ND2 = Format(DataMaxCH(1, 1) * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
            End If
            r.Cells.Add(ND1)
            r.Cells.Add(ND2)

            If ZeroMaxEventTrig(2) = "---" Then
                ND1 = "---"
                ND2 = "---"
            Else
                ND1 = Format(DataMaxCH(0, 2) * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
                ND2 = Format(DataMaxCH(1, 2) * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
            End If
            r.Cells.Add(ND1)
            r.Cells.Add(ND2)

            If ZeroMaxEventTrig(3) = "---" Then
                ND1 = "---"
                ND2 = "---"
            Else
                ND1 = Format(DataMaxCH(0, 3) * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
                ND2 = Format(DataMaxCH(1, 3) * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
            End If
            r.Cells.Add(ND1)
            r.Cells.Add(ND2)

            NextY = r.ActualRowHeight

            r = Table_AddRow(DataTable, BColor)
            r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
            r.Cells.Add("Event")
            r.Cells(0).Font = Font.HelveticaBold
            r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify
            ' Trigger label of each pair's top event, or --- when no event qualified.
            r.Cells.Add(ZeroMaxEventTrig(1))
            r.Cells.Add(ZeroMaxEventTrig(2))
            r.Cells.Add(ZeroMaxEventTrig(3))
            r.Cells(1).ColumnSpan = 2
            r.Cells(2).ColumnSpan = 2
            r.Cells(3).ColumnSpan = 2


            r = Table_AddRow(DataTable, BColor)
            r.CellDefault.BackgroundColor = ceTe.DynamicPDF.RgbColor.Gainsboro
            r.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
            r.CellDefault.FontSize = 16
            r.Cells.Add("") : r.Cells.Add("Positive / Negative (+/-)")
            r.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
            r.Cells(1).ColumnSpan = 6
            r.Cells(1).Align = ceTe.DynamicPDF.TextAlign.Right

            BColor = ceTe.DynamicPDF.RgbColor.White

            ' The fixed limit of 1 is scaled and labelled the same way as the other displayed
            ' values, although the filters compare against the unscaled 1.
            r = Table_AddRow(DataTable, BColor)
            r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
            r.Cells.Add("Plus / Minus (+/-) 1G any two Channels")
            r.Cells(0).Font = Font.HelveticaBold
            r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify
            S_Eng = Format(1 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
            r.Cells.Add(Format(DataConverted(1, 1), "f0") & vbCrLf & "Exceeded" & vbCrLf & S_Eng)
            r.Cells.Add(Format(DataConverted(1, 2), "f0") & vbCrLf & "Exceeded" & vbCrLf & S_Eng)
            r.Cells.Add(Format(DataConverted(1, 3), "f0") & vbCrLf & "Exceeded" & vbCrLf & S_Eng)
            r.Cells(1).ColumnSpan = 2
            r.Cells(2).ColumnSpan = 2
            r.Cells(3).ColumnSpan = 2
            ' Red when at least one event had both channels of the pair above the limit.
            If DataConverted(1, 1) > 0 Then r.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
            If DataConverted(1, 2) > 0 Then r.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
            If DataConverted(1, 3) > 0 Then r.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Red
            NextY = r.ActualRowHeight

            r = Table_AddRow(DataTable, BColor)
            r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
            r.Cells.Add("Acceptable")
            r.Cells(0).Font = Font.HelveticaBold
            r.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Justify
            S_Eng = Format(1 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
            r.Cells.Add(Format(DataConverted(0, 1), "f0") & vbCrLf & "Under" & vbCrLf & S_Eng)
            r.Cells.Add(Format(DataConverted(0, 2), "f0") & vbCrLf & "Under" & vbCrLf & S_Eng)
            r.Cells.Add(Format(DataConverted(0, 3), "f0") & vbCrLf & "Under" & vbCrLf & S_Eng)
            r.Cells(1).ColumnSpan = 2
            r.Cells(2).ColumnSpan = 2
            r.Cells(3).ColumnSpan = 2
            ' Green depends only on the exceeded count for the pair being zero.
            If DataConverted(1, 1) = 0 Then r.Cells(1).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
            If DataConverted(1, 2) = 0 Then r.Cells(2).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
            If DataConverted(1, 3) = 0 Then r.Cells(3).BackgroundColor = ceTe.DynamicPDF.RgbColor.Green
            NextY = r.ActualRowHeight

            r = Table_AddRow(DataTable, ceTe.DynamicPDF.RgbColor.Gainsboro)
            r.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Right
            r.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.DarkGray
            r.CellDefault.FontSize = 16
            r.Cells.Add("") : r.Cells.Add("Zero")
            r.Cells(0).BackgroundColor = ceTe.DynamicPDF.RgbColor.White
            r.Cells(1).ColumnSpan = 6

            ' Navy rule closing the restriction block.
            r = Table_AddRow(DataTable, ceTe.DynamicPDF.RgbColor.Navy)
            r.Cells.Add("")
            r.Cells(0).ColumnSpan = 8
        End If

        ' The grid is given its full required height before being passed, with the running page
        ' number, to PDF_TableToPage.
        DataTable.Height = DataTable.GetRequiredHeight

        Call PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, PrevY, DataTable)


        'TEMPERATURE BELOW

        Dim SE As New Table2(0, 0, PageWidth, 1)
        ' Single-column container whose cells each hold a whole sub-table, so the temperature and
        ' humidity tables are placed by one PDF_TableToPage call.
        SE.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        SE.CellDefault.Border.LineStyle = ceTe.DynamicPDF.LineStyle.None
        SE.Columns.Add(PageWidth)

        Dim MTSE As New Table2(0, 0, PageWidth, 1)

        If EventTitle.StartsWith("AEC ") = False Then
            ' The temperature table receives the same events filter, segment title and hardware
            ' object that were used to build the summary above.
            MTSE = Report_SimpleHealthMonitor_BELMEZA_Temperature(myPDF, PageWidth, PageHeight, DS, EventFilter, EventTitle, SXH)
            r = Table_AddRow(SE, RgbColor.White)
            r.Cells.Add(MTSE)
        End If

        Dim RHSig As New Table2(0, 0, PageWidth, 1)

        If EventTitle.StartsWith("AEC ") = False Then
            ' The humidity table is built from the same inputs and nested as the next row of the
            ' container.
            RHSig = Report_SimpleHealthMonitor_BELMEZA_RH(myPDF, PageWidth, PageHeight, DS, EventFilter, EventTitle, SXH)
            r = Table_AddRow(SE, RgbColor.White)
            r.Cells.Add(RHSig)
        End If

        ' For "AEC " segments, SE has no rows when it is passed on.
        Call PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, PrevY, SE)

    End Sub


End Module
