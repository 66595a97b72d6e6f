' Turns event records into PDF report pieces with the DynamicPDF library: level-based colours,
' summary statistics with amplitude distributions, a source-data table, and page layout helpers.
' Each Stats routine reads a filtered DataView and sorts it to get the max and min. It gets the
' average and standard deviation from DataTable.Compute using the view's own RowFilter, then calls
' LoadDataDistribution to size and fill a two-group UData whose group 1 supplies the 90 and 95
' values. Report_SourceData builds a Table2 and hands it to PDF_TableToPage, which calls
' PDF_AddPage for each page until no overflow rows remain. All layout is in points at 72 per inch.
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports SaverXDataReader
Imports UDataClass

Partial Module SaverX_PDF

    ''' <summary>
    ''' Maps a level onto a green-to-yellow-to-red colour scaled by L(0), with blue always 0: up to
    ''' half of L(0) red rises from 0 to 255 while green stays 255, and above half red stays 255
    ''' while green falls as 510 minus the scaled value. With L(0)=10 and a level of 7.5, the scaled
    ''' value is 383, giving red 255 and green 127. Levels of zero or below give black, and levels
    ''' must stay at or below L(0), because past that green goes negative and FromArgb throws.
    ''' </summary>
    Private Function ValueColors(ByVal EventLevel As Single, ByVal L() As Single) As System.Drawing.Color
        If EventLevel > 0 Then
            Dim rd As Integer = 0
            Dim bg As Integer = 255
            Dim ra As Integer = CInt(EventLevel / L(0) * 510)
            rd = ra
            If rd > 255 Then
                rd = 255
                bg = 510 - ra
            End If
            ValueColors = System.Drawing.Color.FromArgb(255, rd, bg, 0)
        Else
            ValueColors = System.Drawing.Color.Black
        End If
    End Function

    ''' <summary>
    ''' Same colour scale as the other overload, but scaled by MaxEventLevel instead of L(0); a
    ''' level of 5 against a maximum of 10 scales to 255, which gives pure yellow.
    ''' </summary>
    Private Function ValueColors(ByVal EventLevel As Single, ByVal MaxEventLevel As Single) As System.Drawing.Color
        If EventLevel > 0 Then
            Dim rd As Integer = 0
            Dim bg As Integer = 255
            Dim ra As Integer = CInt(EventLevel * (510 / MaxEventLevel))
            rd = ra
            If rd > 255 Then
                rd = 255
                bg = 510 - ra
            End If
            ValueColors = System.Drawing.Color.FromArgb(255, rd, bg, 0)
        Else
            ValueColors = System.Drawing.Color.Black
        End If
    End Function

    ''' <summary>
    ''' Appends one row with 8pt Helvetica, centred text and the given background, and returns it so
    ''' the caller can add the cells.
    ''' </summary>
    Private Function Table_AddRow(ByVal TableIn As Table2, ByVal BC As RgbColor) As Row2
        Table_AddRow = TableIn.Rows.Add(1)
        Table_AddRow.CellDefault.Font = Font.Helvetica
        Table_AddRow.CellDefault.FontSize = 8
        Table_AddRow.CellDefault.BackgroundColor = BC
        Table_AddRow.CellDefault.Align = TextAlign.Center
    End Function


    Private Sub Stats_AccVel(ByVal ds As DataSet, ByRef DV As DataView, ByRef AV As AVsumResults, ByRef UDDistA As UData, ByRef UDDistV As UData)
        ' The filter is captured so that Compute below aggregates over exactly the rows the view
        ' shows.
        Dim Flt As String = DV.RowFilter

        'Get Acc Data
        AV.Cnt = DV.Count
        ' On an empty view only Cnt is set; the stats fields and both UData references keep
        ' whatever values they had.
        If AV.Cnt = 0 Then Exit Sub

        ' A descending sort puts the maximum at index 0 and the minimum at the last index; the
        ' sort stays on the caller's DataView afterwards.
        DV.Sort = "QHLevel_A Desc"
        AV.A.max = DV.Item(0)("QHLevel_A")
        AV.A.min = DV.Item(DV.Count - 1)("QHLevel_A")
        AV.A.avg = ds.Tables("Events").Compute("Avg(QHLevel_A)", Flt)
        ' Compute yields DBNull for the sample standard deviation of a single row, so one event is
        ' given 0 instead.
        If AV.Cnt > 1 Then
            AV.A.std = ds.Tables("Events").Compute("StDev(QHLevel_A)", Flt)
        Else
            AV.A.std = 0
        End If

        DV.Sort = "QHLevel_V Desc"
        AV.V.max = DV.Item(0)("QHLevel_V")
        AV.V.min = DV.Item(DV.Count - 1)("QHLevel_V")
        AV.V.avg = ds.Tables("Events").Compute("Avg(QHLevel_V)", Flt)
        If AV.Cnt > 1 Then
            AV.V.std = ds.Tables("Events").Compute("StDev(QHLevel_V)", Flt)
        Else
            AV.V.std = 0
        End If

        UDDistA = New UData
        UDDistV = New UData
        ' The unit index (0 for QHLevel_A, 1 for QHLevel_V) picks the conversion constant
        ' LoadDataDistribution uses to choose a bin width from the maximum.
        LoadDataDistribution(UDDistA, DV, "QHLevel_A", AV.A.max, 0)
        LoadDataDistribution(UDDistV, DV, "QHLevel_V", AV.V.max, 1)
        ' Percent values are read from group 1 of each distribution; LoadDataDistribution has
        ' filled both groups by this point.
        AV.A.pct_90 = Analysis_DataDistribution_PcntAtOrBelow(UDDistA.Group(1), 90)
        AV.A.pct_95 = Analysis_DataDistribution_PcntAtOrBelow(UDDistA.Group(1), 95)
        AV.V.pct_90 = Analysis_DataDistribution_PcntAtOrBelow(UDDistV.Group(1), 90)
        AV.V.pct_95 = Analysis_DataDistribution_PcntAtOrBelow(UDDistV.Group(1), 95)
    End Sub


    ''' <summary>
    ''' Same sequence as Stats_AccVel for the single QHLevel_DH column, using unit index 2 for its
    ''' distribution.
    ''' </summary>
    Private Sub Stats_Drop(ByVal ds As DataSet, ByRef DV As DataView, ByRef D As SumResults, ByRef UDDist As UData)
        Dim Flt As String = DV.RowFilter

        D.Cnt = DV.Count
        If D.Cnt = 0 Then Exit Sub

        DV.Sort = "QHLevel_DH Desc"
        D.D.max = DV.Item(0)("QHLevel_DH")
        D.D.min = DV.Item(DV.Count - 1)("QHLevel_DH")
        D.D.avg = ds.Tables("Events").Compute("Avg(QHLevel_DH)", Flt)
        If D.Cnt > 1 Then
            D.D.std = ds.Tables("Events").Compute("StDev(QHLevel_DH)", Flt)
        Else
            D.D.std = 0
        End If

        UDDist = New UData
        LoadDataDistribution(UDDist, DV, "QHLevel_DH", D.D.max, 2)
        D.D.pct_90 = Analysis_DataDistribution_PcntAtOrBelow(UDDist.Group(1), 90)
        D.D.pct_95 = Analysis_DataDistribution_PcntAtOrBelow(UDDist.Group(1), 95)
    End Sub

    ''' <summary>
    ''' Same sequence for the GRMS column, but aggregates over the DataTable passed in, so the
    ''' view's filter must be valid for that table.
    ''' </summary>
    Private Sub Stats_Vib(ByRef DV As DataView, ByVal DT As DataTable, ByRef D As SumResults, ByRef UDDist As UData)
        Dim Flt As String = DV.RowFilter

        D.Cnt = DV.Count
        If D.Cnt = 0 Then Exit Sub

        DV.Sort = "GRMS Desc"
        D.D.max = DV.Item(0)("GRMS")
        D.D.min = DV.Item(DV.Count - 1)("GRMS")
        D.D.avg = DT.Compute("Avg(GRMS)", Flt)
        If D.Cnt > 1 Then
            D.D.std = DT.Compute("StDev(GRMS)", Flt)
        Else
            D.D.std = 0
        End If

        UDDist = New UData
        LoadDataDistribution(UDDist, DV, "GRMS", D.D.max, 0)
        D.D.pct_90 = Analysis_DataDistribution_PcntAtOrBelow(UDDist.Group(1), 90)
        D.D.pct_95 = Analysis_DataDistribution_PcntAtOrBelow(UDDist.Group(1), 95)
    End Sub

    Private Sub LoadDataDistribution(ByRef UDin As UData, ByVal DVin As DataView, ByVal DVcol As String, ByVal MaxIn As Single, ByVal UnitIDin As Integer)
        'put components into UData
        With UDin
            ' Two groups of one channel each: group 0 and group 1 receive separate X/Y arrays from
            ' Analysis_DataDistribution.
            .DataGroupCnt = 2
            .header.YDomain = 10    'Amplitude Domain
            .header.DataCHMap = 1
            .header.DataCHCnt = 1
            .header.DataType = 2
            .header.XType = 1
            .header.YType = 1
        End With
        Dim bw As Single = 1
        ' The maximum is converted to display units so the bin-width steps below apply to
        ' displayed values.
        Dim tmp1 As Double = MaxIn * U.Units(UnitIDin).Constant
        ' The ranges share their endpoints, and the first match wins, so 0.2 takes 0.002 and 10
        ' takes 0.1. Negative values fall into the first branch, and anything above 500 keeps the
        ' 5 used for 200 to 500.
        If tmp1 < 0.1 Then
            bw = 0.001
        ElseIf tmp1 >= 0.1 And tmp1 <= 0.2 Then
            bw = 0.002
        ElseIf tmp1 >= 0.2 And tmp1 <= 0.5 Then
            bw = 0.005
        ElseIf tmp1 >= 0.5 And tmp1 <= 1.0 Then
            bw = 0.01
        ElseIf tmp1 >= 1.0 And tmp1 <= 2.0 Then
            bw = 0.02
        ElseIf tmp1 >= 2.0 And tmp1 <= 5.0 Then
            bw = 0.05
        ElseIf tmp1 >= 5.0 And tmp1 <= 10.0 Then
            bw = 0.1
        ElseIf tmp1 >= 10.0 And tmp1 <= 100.0 Then
            bw = 1
        ElseIf tmp1 >= 100.0 And tmp1 <= 200.0 Then
            bw = 2
        ElseIf tmp1 >= 200.0 And tmp1 <= 500.0 Then
            bw = 5
        ElseIf tmp1 > 500.0 Then
            bw = 5
        End If
        ' Converts the bin width back to stored units; with a constant of 1 and a maximum of 3.2,
        ' the width stays 0.05.
        bw = bw / U.Units(UnitIDin).Constant

        ' The point count covers the autoscaled top of the range in bins of width bw plus one end
        ' point. A result of 5 with bw 0.05 gives 101 points.
        Dim PointsOut As Integer = CInt((AutoScale125(10, MaxIn) / bw) + 1)
        ' At least 5 points are allocated so that a tiny range still yields a usable distribution.
        If PointsOut < 5 Then PointsOut = 5
        ' The header is set again before each dimData so that both groups are dimensioned with the
        ' same type and length.
        With UDin
            .header.YType = 1
            .header.DataLength = PointsOut
            .dimData(0, 0, False)
            .header.YType = 1
            .header.DataLength = PointsOut
            .dimData(1, 1, False)
        End With
        ' A separate variable is passed so that bw itself stays as computed here.
        Dim BWtemp As Single = bw
        Analysis_DataDistribution(BWtemp, DVin, DVcol, UDin.Group(0).CH(0).X, UDin.Group(0).CH(0).Y, UDin.Group(1).CH(0).X, UDin.Group(1).CH(0).Y)
    End Sub


    Public Sub Report_SourceData(ByVal myPDF As Document, ByVal LogoImage As Image, ByRef PNumber As Integer, ByVal EventMaster_Filter As String, ByVal db As SaverXEventReaderClass, ByVal DS As DataSet)
        ' Builds a four-column table with one navy header row and one row per filtered
        ' EventsMaster record, then paginates it.
        Dim TmpTxt(3) As String
        Dim rw As Row2
        Dim phgt, pwid As Single
        Dim TmpCell(3) As String
        Dim RowHgt As Single = 0
        Dim FirstRowHgt As Single = 0
        Dim bc As RgbColor

        PDF_GetPageSize(pwid, phgt)
        ' The table height is the page body less 0.75 inch, which leaves room for the logo and
        ' title block that PDF_AddPage places above it.
        Dim MyPDFTable As New Table2(0, 0, pwid, phgt - InToPT(0.75))
        MyPDFTable.Border.LineStyle = LineStyle.None
        MyPDFTable.CellDefault.Border.Width = 0.25
        MyPDFTable.CellDefault.Border.Color = RgbColor.Silver
        ' The header row is repeated at the top of every overflow page.
        MyPDFTable.RepeatColumnHeaderCount = 1

        MyPDFTable.Columns.Add(InToPT(2))
        MyPDFTable.Columns.Add(InToPT(2.75))
        MyPDFTable.Columns.Add(InToPT(1.5))
        MyPDFTable.Columns.Add(InToPT(1.5))

        bc = RgbColor.WhiteSmoke
        TmpTxt(0) = ""
        TmpTxt(1) = ""
        TmpTxt(2) = ""
        TmpTxt(3) = ""
        ' IsBELMEZA only changes the header labels; the data cells below always show the same
        ' EventsMaster fields.
        If IsBELMEZA = 0 Then
            TmpTxt(0) = TmpTxt(0) & "Project ID " & vbCrLf
            TmpTxt(0) = TmpTxt(0) & "TripID" & vbCrLf
            TmpTxt(0) = TmpTxt(0) & "Source File"
            TmpTxt(1) = TmpTxt(1) & "Ship To" & vbCrLf
            TmpTxt(1) = TmpTxt(1) & "Ship From" & vbCrLf
            TmpTxt(1) = TmpTxt(1) & "Ship Via"
            TmpTxt(2) = TmpTxt(2) & "Country" & vbCrLf
            TmpTxt(2) = TmpTxt(2) & "Region"
            TmpTxt(3) = TmpTxt(3) & "Transport Type" & vbCrLf
            TmpTxt(3) = TmpTxt(3) & "Loading Type" & vbCrLf
            TmpTxt(3) = TmpTxt(3) & "Cargo Description"
        Else
            TmpTxt(0) = TmpTxt(0) & "Flight Hardware ID" & vbCrLf
            TmpTxt(0) = TmpTxt(0) & "---" & vbCrLf
            TmpTxt(0) = TmpTxt(0) & "Source File"
            TmpTxt(1) = TmpTxt(1) & "Ship To" & vbCrLf
            TmpTxt(1) = TmpTxt(1) & "Ship From" & vbCrLf
            TmpTxt(1) = TmpTxt(1) & "From Date"
            TmpTxt(2) = TmpTxt(2) & "User Name" & vbCrLf
            TmpTxt(2) = TmpTxt(2) & "Badge #"
            TmpTxt(3) = TmpTxt(3) & "---" & vbCrLf
            TmpTxt(3) = TmpTxt(3) & "Side" & vbCrLf
            TmpTxt(3) = TmpTxt(3) & "Type"
        End If
        ' Each cell holds several labels separated by line breaks, so that they line up with the
        ' multi-line data cells beneath.
        rw = MyPDFTable.Rows.Add(1)
        rw.CellDefault.Font = Font.HelveticaBold
        rw.CellDefault.FontSize = 6
        rw.CellDefault.BackgroundColor = RgbColor.Navy
        rw.CellDefault.TextColor = RgbColor.White
        rw.Cells.Add(TmpTxt(0))
        rw.Cells.Add(TmpTxt(1))
        rw.Cells.Add(TmpTxt(2))
        rw.Cells.Add(TmpTxt(3))



        Dim EventsMaster_DV As New DataView(DS.Tables("EventsMaster"))
        EventsMaster_DV.RowFilter = EventMaster_Filter
        Dim EMLine As DataRowView
        For Each EMLine In EventsMaster_DV
            ' Alternates row backgrounds, and since bc starts as WhiteSmoke, the first data row is
            ' white.
            If bc Is RgbColor.White Then
                bc = RgbColor.WhiteSmoke
            Else
                bc = RgbColor.White
            End If
            rw = MyPDFTable.Rows.Add(1)
            rw.CellDefault.Font = Font.Helvetica
            rw.CellDefault.FontSize = 6
            rw.CellDefault.BackgroundColor = bc
            Dim EMID As Integer = EMLine("EventMasterID")
            ' Rows.Find needs a primary key on EventsMaster and returns Nothing when no row has
            ' that EventMasterID.
            Dim EM_DR = DS.Tables("EventsMaster").Rows.Find(EMID)

            TmpCell(0) = ""
            TmpCell(1) = ""
            TmpCell(2) = ""
            TmpCell(3) = ""
            TmpCell(0) = TmpCell(0) & EM_DR.Item("ProjectID") & vbCrLf
            TmpCell(0) = TmpCell(0) & EM_DR.Item("TripID") & vbCrLf
            TmpCell(0) = TmpCell(0) & EM_DR.Item("OriginalFilename")
            TmpCell(1) = TmpCell(1) & EM_DR.Item("ShipTo") & vbCrLf
            TmpCell(1) = TmpCell(1) & EM_DR.Item("ShipFrom") & vbCrLf
            TmpCell(1) = TmpCell(1) & EM_DR.Item("ShipVia")
            TmpCell(2) = TmpCell(2) & EM_DR.Item("Country") & vbCrLf
            TmpCell(2) = TmpCell(2) & EM_DR.Item("Region")
            TmpCell(3) = TmpCell(3) & EM_DR.Item("TransportType") & vbCrLf
            TmpCell(3) = TmpCell(3) & EM_DR.Item("LoadingType") & vbCrLf
            TmpCell(3) = TmpCell(3) & EM_DR.Item("CargoDescription")
            rw.Cells.Add(TmpCell(0))
            rw.Cells.Add(TmpCell(1))
            rw.Cells.Add(TmpCell(2))
            rw.Cells.Add(TmpCell(3))
            RowHgt = rw.ActualRowHeight
        Next
        ' The page counter is passed ByRef, so the caller's count advances by one for each page
        ' produced.
        PDF_TableToPage(myPDF, LogoImage, "Report - Source Data", PNumber, 0, MyPDFTable)
    End Sub

    ''' <summary>
    ''' Creates a page with quarter-inch margins, a right-aligned title, a page number under it and
    ''' the logo. StartY returns a point 6pt below the logo so content starts clear of it.
    ''' </summary>
    Private Function PDF_AddPage(ByVal DocIn As Document, ByVal LogoImage As Image, ByVal PTitle As String, ByVal PNumber As Integer,
                               ByRef StartY As Single) As Page

        PDF_AddPage = New Page
        PDF_AddPage.Dimensions.SetMargins(InToPT(0.25), InToPT(0.25))

        Dim MyPgTitle As TextArea
        ' The title is laid out in a 6-inch box that is then pushed against the right edge of the
        ' body; its height is set to what the text actually needs.
        Dim MyPTitle As New TextArea(PTitle, 0, 0, InToPT(6), 8, Font.HelveticaBoldOblique, 18, TextAlign.Center)
        With MyPTitle
            .X = PDF_AddPage.Dimensions.Body.Width - .Width
            .Height = .GetRequiredHeight()
        End With
        MyPgTitle = New TextArea("page - " & PNumber, 0, 0, InToPT(4), 8, Font.HelveticaOblique, 7, TextAlign.Center)
        With MyPgTitle
            .X = PDF_AddPage.Dimensions.Body.Width - .Width
            ' The page number sits directly below the title's computed height.
            .Y = MyPTitle.Height
        End With
        ' The same logo element, positioned by the caller, is added to every page.
        PDF_AddPage.Elements.Add(LogoImage)
        PDF_AddPage.Elements.Add(MyPTitle)
        PDF_AddPage.Elements.Add(MyPgTitle)
        StartY = (LogoImage.Y + LogoImage.Height) + 6
    End Function

    ''' <summary>
    ''' Reads the body size from a temporary page with the same margins PDF_AddPage uses, so that
    ''' tables sized from it fit those pages.
    ''' </summary>
    Private Sub PDF_GetPageSize(ByRef W As Single, ByRef H As Single)
        Dim tmpPage As New Page
        tmpPage.Dimensions.SetMargins(InToPT(0.25), InToPT(0.25))
        W = tmpPage.Dimensions.Body.Width
        H = tmpPage.Dimensions.Body.Height
        tmpPage = Nothing
    End Sub


    ''' <summary>
    ''' Places the table on a fresh page. GetOverflowRows returns whatever did not fit, or Nothing,
    ''' and the loop repeats with that remainder. TableIn is therefore Nothing on return, and
    ''' PNumber has advanced once per page.
    ''' </summary>
    Private Sub PDF_TableToPage(ByVal DocIn As Document, ByVal LogoImage As Image, ByVal PTitle As String, ByRef PNumber As Integer,
                           ByRef CurY As Single, ByRef TableIn As Table2)
        Dim tmpPage As Page
        Do
            tmpPage = PDF_AddPage(DocIn, LogoImage, PTitle, PNumber, CurY)
            PNumber += 1
            TableIn.X = 0
            TableIn.Y = CurY
            tmpPage.Elements.Add(TableIn)
            DocIn.Pages.Add(tmpPage)
            TableIn = TableIn.GetOverflowRows()
        Loop While Not TableIn Is Nothing
    End Sub

    ''' <summary>
    ''' 72 points per inch, so 0.75 inch becomes 54 points.
    ''' </summary>
    Private Function InToPT(ByVal Inches As Single) As Single
        InToPT = Inches * 72
    End Function

    Private Function PtToIn(ByVal Points As Single) As Single
        PtToIn = Points / 72
    End Function

End Module
