' Builds one PDF page that breaks summary drop events down by impact orientation. It filters the
' shared "Events" view repeatedly and collects statistics for each group through Stats_Drop. It
' then writes two tables: one with Flat, Edge and Corner columns, and one with Bottom, Top, Front,
' Back, Left and Right columns. Each table carries a pie chart drawn onto a bitmap with the UGraph
' helper. Both tables are nested in a single-column outer table, which PDF_TableToPage places
' under a title, with PNumber passed through by reference.
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements


Partial Module SaverX_PDF
    ''' <summary>
    ''' The event data comes only from DS.Tables("Events") through a DataView; db is never read
    ''' here. EventMaster_Filter must be a complete RowFilter expression, because extra conditions
    ''' are appended to it with AND.
    ''' </summary>
    Public Sub Report_DropDir(ByVal myPDF As Document, ByVal LogoImage As Image, ByRef PNumber As Integer, ByVal EventMaster_Filter As String,
                              ByVal db As SaverXDataReader.SaverXEventReaderClass, ByVal DS As DataSet)

        Dim Units(3) As String
        Dim Offset As Single = 0
        Dim sHeight As Single = 0
        ' Base filter for every group below: the caller's filter narrowed to classification 3 and
        ' Summary rows. Each group filter is this string plus one more AND clause, so groups never
        ' escape the caller's selection.
        Dim MyEventFilter As String = EventMaster_Filter & " AND (EventClassificationID=3) AND Summary=True "
        ' Seven slots, though the first section uses indexes 0 to 2 and the second uses 0 to 5.
        ' Pct feeds both the table's percentage row and the pie slices, so its contents at the
        ' time of each PlotPie call matter.
        Dim Pct(0 To 6) As Single
        ' One statistics result per group, filled by Stats_Drop and read afterwards for counts and
        ' drop-height figures.
        Dim Sum(0 To 6) As SumResults
        Dim rr0 As Row2
        Dim rr1 As Row2
        Dim tab1 As Table2
        Dim tabA As Table2
        Dim tabB As Table2
        Dim aUData As New UDataClass.UData
        ' A single view is reused, and its RowFilter is rewritten before each count, so every
        ' dv.Count and Stats_Drop call reflects only the filter set just before it.
        Dim dv As DataView = New DataView(DS.Tables("Events"))
        dv.RowFilter = MyEventFilter

        Dim Depth As Integer
        Dim mht, mwt As Single
        ' Fills mwt and mht by reference; mwt is the usable width that every table and last column
        ' below is sized from.
        Call PDF_GetPageSize(mwt, mht)
        ' Outer layout table: one column the full width, borderless, used only to stack the two
        ' section tables.
        tab1 = New Table2(0, 0, mwt, 1)
        tab1.Columns.Add(mwt)
        tab1.Border.LineStyle = LineStyle.None
        tab1.CellDefault.Border.LineStyle = LineStyle.None
        Dim WhiteSmoke As Color = RgbColor.WhiteSmoke


        ' First section table, with a header row that repeats if the table breaks across pages.
        tabA = New Table2(0, 0, mwt, 1)
        tabA.Border.LineStyle = LineStyle.None
        tabA.CellDefault.Border.Width = 0.25
        tabA.CellDefault.Border.Color = RgbColor.Silver
        tabA.RepeatColumnHeaderCount = 1
        tabA.Columns.Add(InToPT(2)) '1 Descr
        tabA.Columns.Add(InToPT(0.75))
        tabA.Columns.Add(InToPT(0.75))
        tabA.Columns.Add(InToPT(0.75))
        ' The last column takes whatever width is left: 2 + 3 × 0.75 = 4.25 inches go to the label
        ' and three value columns, and the pie occupies the remainder.
        tabA.Columns.Add(mwt - InToPT(4.25))



        '********************************************Overview
        Depth = dv.Count
        ' Depth, read just above while only MyEventFilter is applied, is the total used as the
        ' denominator for every percentage and shown in both header rows. WhiteSmoke holds the row
        ' background passed to Table_AddRow: Navy for header rows, then White for data rows.
        WhiteSmoke = RgbColor.Navy
        rr0 = Table_AddRow(tabA, WhiteSmoke)
        rr0.CellDefault.TextColor = RgbColor.White
        rr0.CellDefault.Align = TextAlign.Center
        rr0.Cells.Add("Drop Orientation Overview")
        rr0.Cells.Add("Flat" & vbCrLf & "Drops")
        rr0.Cells.Add("Edge" & vbCrLf & "Drops")
        rr0.Cells.Add("Corner" & vbCrLf & "Drops")
        rr0.Cells.Add(Depth & " Events")
        ' Header cells are centred by the row default; only the first cell, the section caption,
        ' is switched back to left alignment.
        rr0.Cells(0).Align = TextAlign.Left
        WhiteSmoke = RgbColor.White

        ' LIKE 'Flat%' matches any ImpactDir that begins with Flat, so "Flat - Bottom" falls into
        ' this group.
        dv.RowFilter = MyEventFilter & " AND ImpactDir LIKE 'Flat%'"
        ' This is a share of all filtered events; for example, 12 flat events out of 48 gives 25.
        ' With Depth = 0 the floating division gives NaN, so the shares are then set to 0. The
        ' three shares total 100 only when every ImpactDir starts with Flat, Edge or Corner.
        Pct(0) = dv.Count / Depth * 100
        ' Must run right after its RowFilter line. Sum(0) then holds the Flat group's results.
        Call Stats_Drop(DS, dv, Sum(0), aUData)
        dv.RowFilter = MyEventFilter & " AND ImpactDir LIKE 'Edge%'"
        Pct(1) = dv.Count / Depth * 100
        Call Stats_Drop(DS, dv, Sum(1), aUData)
        dv.RowFilter = MyEventFilter & " AND ImpactDir LIKE 'Corner%'"
        Pct(2) = dv.Count / Depth * 100
        Call Stats_Drop(DS, dv, Sum(2), aUData)
        ' The reset happens before the percentage row and the pie are built, so an empty selection
        ' shows 0% everywhere instead of NaN.
        If Depth = 0 Then Array.Clear(Pct, 0, Pct.Length)

        rr0 = Table_AddRow(tabA, WhiteSmoke)
        rr0.Cells.Add("Number of Events")
        rr0.Cells(0).Font = Font.HelveticaBold
        ' Row 1 of tabA, directly under the header; the pie image is appended to this row later.
        rr0.Cells.Add(Sum(0).Cnt)
        rr0.Cells.Add(Sum(1).Cnt)
        rr0.Cells.Add(Sum(2).Cnt)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabA, WhiteSmoke)
        rr0.Cells.Add("% Occurance")
        rr0.Cells(0).Font = Font.HelveticaBold
        ' "f0" rounds to a whole number, so 33.33 shows as "33%"; rounded shares can therefore add
        ' to 99 or 101.
        rr0.Cells.Add(Format(Pct(0), "f0") & "%")
        rr0.Cells.Add(Format(Pct(1), "f0") & "%")
        rr0.Cells.Add(Format(Pct(2), "f0") & "%")
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabA, WhiteSmoke)
        rr0.Cells.Add("Drop Height")
        ' A section label row with only one cell, styled like a header, so the statistic rows
        ' below read as drop-height values.
        rr0.Cells(0).BackgroundColor = RgbColor.Navy
        rr0.Cells(0).TextColor = RgbColor.White
        sHeight = rr0.ActualRowHeight


        rr0 = Table_AddRow(tabA, WhiteSmoke)
        rr0.Cells.Add("Max")
        rr0.Cells(0).Font = Font.HelveticaBold
        ' Stored heights are scaled by U.Units(2).Constant and suffixed with its Label. For
        ' example, a max of 0.5 with a Constant of 100 prints "50.00" followed by the label. The
        ' same conversion applies to every statistic row in both tables.
        rr0.Cells.Add(Format(Sum(0).D.max * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.max * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.max * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabA, WhiteSmoke)
        rr0.Cells.Add("Min")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Sum(0).D.min * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.min * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.min * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabA, WhiteSmoke)
        rr0.Cells.Add("Average")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Sum(0).D.avg * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.avg * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.avg * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabA, WhiteSmoke)
        rr0.Cells.Add("Standard Deviation")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Sum(0).D.std * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.std * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.std * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabA, WhiteSmoke)
        rr0.Cells.Add("90% at or Below")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Sum(0).D.pct_90 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.pct_90 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.pct_90 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabA, WhiteSmoke)
        rr0.Cells.Add("95% at or Below")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Sum(0).D.pct_95 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.pct_95 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.pct_95 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight


        Dim g As New JaldeTro.UGraph
        Dim gr As Drawing.Graphics = Nothing
        Dim ImageBounds As New RectangleF()
        Dim Graph_Background As Drawing.Color = Drawing.Color.White
        Dim S9(0 To 1) As JaldeTro.GraphScale
        ' With 240 dpi set below, this 640×480 bitmap measures about 2.67 by 2 inches. The second
        ' chart's 320×240 bitmap comes to about 1.33 by 1 inch.
        Dim Bmp As New Bitmap(640, 480)
        Dim FieldType As Integer
        Call GraphInitBmp(g, False, Bmp, gr, ImageBounds)
        Bmp.SetResolution(240, 240)
        FieldType = 1

        ' Six colours and labels are filled, but the first pie reads only indexes 0 to 2.
        Dim PieColors(0 To 5) As Drawing.Color
        Dim PieLabels(0 To 5) As String

        PieColors(0) = Drawing.Color.Bisque
        PieColors(1) = Drawing.Color.Yellow
        PieColors(2) = Drawing.Color.Wheat
        PieColors(3) = Drawing.Color.Blue
        PieColors(4) = Drawing.Color.Coral
        PieColors(5) = Drawing.Color.Brown
        ' Labels reuse the same rounded percentages as the table, so the chart and the "%
        ' Occurance" row agree.
        PieLabels(0) = "Flat - " & Format(Pct(0), "f0") & "%"
        PieLabels(1) = "Edge - " & Format(Pct(1), "f0") & "%"
        PieLabels(2) = "Corner - " & Format(Pct(2), "f0") & "%"
        g.pieProperties.StartAngle = 0
        g.pieProperties.labelInPie = 0
        g.pieProperties.labelOffset = 15

        ' The last two arguments select indexes 0 through 2 of Pct and PieColors, giving three
        ' slices. Pct(0) is Flat, Pct(1) is Edge and Pct(2) is Corner, as computed above.
        g.PlotPie(FieldType, gr, ImageBounds, PieColors, Pct, 0, 2)
        g.PlotPieLabel(FieldType, gr, ImageBounds, PieLabels, Pct, 0, 2)
        Dim curImage As New Image(Bmp, 0, 0)
        ' Rows(1) already holds the label plus three values (cells 0 to 3), so the image becomes
        ' cell 4 in the wide last column. RowSpan then extends it down beside the statistic rows.
        tabA.Rows(1).Cells.Add(curImage)
        tabA.Rows(1).Cells(4).RowSpan = 16
        sHeight = tabA.Rows(1).ActualRowHeight

        ' Sets the table height to what its rows and the spanning image need, before it is nested
        ' in tab1.
        tabA.Height = tabA.GetRequiredHeight()

        '*********************************************************************************


        tabB = New Table2(0, 0, mwt, 1)
        tabB.Border.LineStyle = LineStyle.None
        tabB.CellDefault.Border.Width = 0.25
        tabB.CellDefault.Border.Color = RgbColor.Silver
        tabB.RepeatColumnHeaderCount = 1
        tabB.Columns.Add(InToPT(2)) '1 Descr
        tabB.Columns.Add(InToPT(0.75))
        tabB.Columns.Add(InToPT(0.75))
        tabB.Columns.Add(InToPT(0.75))
        tabB.Columns.Add(InToPT(0.75))
        tabB.Columns.Add(InToPT(0.75))
        tabB.Columns.Add(InToPT(0.75))
        ' 2 + 6 × 0.75 = 6.5 inches go to the label and six value columns, and the last column
        ' gets the rest for the second pie.
        tabB.Columns.Add(mwt - InToPT(6.5))


        '********************************************Enclosure

        WhiteSmoke = RgbColor.Navy
        rr0 = Table_AddRow(tabB, WhiteSmoke)
        rr0.CellDefault.TextColor = RgbColor.White
        rr0.CellDefault.Align = TextAlign.Center
        rr0.Cells.Add("Primary Orientation Contributor")
        rr0.Cells.Add("Bottom" & vbCrLf & "Drops")
        rr0.Cells.Add("Top" & vbCrLf & "Drops")
        rr0.Cells.Add("Front" & vbCrLf & "Drops")
        rr0.Cells.Add("Back" & vbCrLf & "Drops")
        rr0.Cells.Add("Left" & vbCrLf & "Drops")
        rr0.Cells.Add("Right" & vbCrLf & "Drops")
        ' Reuses Depth from the first section rather than dv.Count, which by now reflects the last
        ' Corner filter.
        rr0.Cells.Add(Depth & " Events")
        rr0.Cells(0).Align = TextAlign.Left
        WhiteSmoke = RgbColor.White

        ' Each side group ORs the three orientation prefixes. An ImpactDir beginning "Edge -
        ' Bottom" or "Corner - Bottom" counts as Bottom, matching on the word right after the
        ' orientation.
        dv.RowFilter = MyEventFilter & " AND (ImpactDir LIKE 'Flat - Bottom%' OR ImpactDir LIKE 'Edge - Bottom%' OR ImpactDir LIKE 'Corner - Bottom%')"
        Pct(0) = dv.Count / Depth * 100
        Call Stats_Drop(DS, dv, Sum(0), aUData)
        dv.RowFilter = MyEventFilter & " AND (ImpactDir LIKE 'Flat - Top%' OR ImpactDir LIKE 'Edge - Top%' OR ImpactDir LIKE 'Corner - Top%')"
        Pct(1) = dv.Count / Depth * 100
        Call Stats_Drop(DS, dv, Sum(1), aUData)
        dv.RowFilter = MyEventFilter & " AND (ImpactDir LIKE 'Flat - Front%' OR ImpactDir LIKE 'Edge - Front%' OR ImpactDir LIKE 'Corner - Front%')"
        Pct(2) = dv.Count / Depth * 100
        Call Stats_Drop(DS, dv, Sum(2), aUData)
        dv.RowFilter = MyEventFilter & " AND (ImpactDir LIKE 'Flat - Back%' OR ImpactDir LIKE 'Edge - Back%' OR ImpactDir LIKE 'Corner - Back%')"
        Pct(3) = dv.Count / Depth * 100
        Call Stats_Drop(DS, dv, Sum(3), aUData)
        dv.RowFilter = MyEventFilter & " AND (ImpactDir LIKE 'Flat - Left%' OR ImpactDir LIKE 'Edge - Left%' OR ImpactDir LIKE 'Corner - Left%')"
        Pct(4) = dv.Count / Depth * 100
        Call Stats_Drop(DS, dv, Sum(4), aUData)
        dv.RowFilter = MyEventFilter & " AND (ImpactDir LIKE 'Flat - Right%' OR ImpactDir LIKE 'Edge - Right%' OR ImpactDir LIKE 'Corner - Right%')"
        Pct(5) = dv.Count / Depth * 100
        Call Stats_Drop(DS, dv, Sum(5), aUData)
        ' Same NaN reset as in the first section, applied to the six side shares before they reach
        ' the table and the pie.
        If Depth = 0 Then Array.Clear(Pct, 0, Pct.Length)

        rr0 = Table_AddRow(tabB, WhiteSmoke)
        rr0.Cells.Add("Number of Events")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Sum(0).Cnt)
        rr0.Cells.Add(Sum(1).Cnt)
        rr0.Cells.Add(Sum(2).Cnt)
        rr0.Cells.Add(Sum(3).Cnt)
        rr0.Cells.Add(Sum(4).Cnt)
        rr0.Cells.Add(Sum(5).Cnt)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabB, WhiteSmoke)
        rr0.Cells.Add("% Occurance")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Pct(0), "f0") & "%")
        rr0.Cells.Add(Format(Pct(1), "f0") & "%")
        rr0.Cells.Add(Format(Pct(2), "f0") & "%")
        rr0.Cells.Add(Format(Pct(3), "f0") & "%")
        rr0.Cells.Add(Format(Pct(4), "f0") & "%")
        rr0.Cells.Add(Format(Pct(5), "f0") & "%")
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabB, WhiteSmoke)
        rr0.Cells.Add("Drop Height")
        rr0.Cells(0).BackgroundColor = RgbColor.Navy
        rr0.Cells(0).TextColor = RgbColor.White
        sHeight = rr0.ActualRowHeight


        rr0 = Table_AddRow(tabB, WhiteSmoke)
        rr0.Cells.Add("Max")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Sum(0).D.max * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.max * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.max * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(3).D.max * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(4).D.max * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(5).D.max * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabB, WhiteSmoke)
        rr0.Cells.Add("Min")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Sum(0).D.min * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.min * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.min * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(3).D.min * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(4).D.min * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(5).D.min * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabB, WhiteSmoke)
        rr0.Cells.Add("Average")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Sum(0).D.avg * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.avg * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.avg * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(3).D.avg * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(4).D.avg * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(5).D.avg * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabB, WhiteSmoke)
        rr0.Cells.Add("Standard Deviation")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Sum(0).D.std * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.std * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.std * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(3).D.std * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(4).D.std * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(5).D.std * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabB, WhiteSmoke)
        rr0.Cells.Add("90% at or Below")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Sum(0).D.pct_90 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.pct_90 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.pct_90 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(3).D.pct_90 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(4).D.pct_90 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(5).D.pct_90 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight

        rr0 = Table_AddRow(tabB, WhiteSmoke)
        rr0.Cells.Add("95% at or Below")
        rr0.Cells(0).Font = Font.HelveticaBold
        rr0.Cells.Add(Format(Sum(0).D.pct_95 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(1).D.pct_95 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(2).D.pct_95 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(3).D.pct_95 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(4).D.pct_95 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        rr0.Cells.Add(Format(Sum(5).D.pct_95 * U.Units(2).Constant, "f2") & " " & U.Units(2).Label)
        sHeight = rr0.ActualRowHeight


        ' Releases the first drawing surface before GraphInitBmp prepares one for a new bitmap.
        ' The first Bmp stays referenced by the Image already placed in tabA.
        gr.Dispose()
        Bmp = New Bitmap(320, 240)

        Call GraphInitBmp(g, False, Bmp, gr, ImageBounds)
        Bmp.SetResolution(240, 240)

        PieColors(0) = Drawing.Color.Bisque
        PieColors(1) = Drawing.Color.Yellow
        PieColors(2) = Drawing.Color.Wheat
        PieColors(3) = Drawing.Color.Blue
        PieColors(4) = Drawing.Color.Coral
        PieColors(5) = Drawing.Color.Brown

        ' Side labels carry no percentage text, unlike the first pie.
        PieLabels(0) = "Bottom"
        PieLabels(1) = "Top"
        PieLabels(2) = "Front"
        PieLabels(3) = "Back"
        PieLabels(4) = "Left"
        PieLabels(5) = "Right"

        g.pieProperties.StartAngle = 0
        ' labelInPie differs from the first chart's 0; the label placement behaviour comes from
        ' UGraph.
        g.pieProperties.labelInPie = 1
        g.pieProperties.labelOffset = 15
        ' Indexes 0 through 5 give six slices, one per side, in the same order as the table
        ' columns.
        g.PlotPie(FieldType, gr, ImageBounds, PieColors, Pct, 0, 5)
        g.PlotPieLabel(FieldType, gr, ImageBounds, PieLabels, Pct, 0, 5)
        ' curImage is reassigned; the first chart's Image object is unaffected because it was
        ' already added to tabA.
        curImage = New Image(Bmp, 0, 0)
        gr.Dispose()
        ' Row 1 holds the label plus six values (cells 0 to 6), so the image lands in cell 7, the
        ' last column.
        tabB.Rows(1).Cells.Add(curImage)
        tabB.Rows(1).Cells(7).RowSpan = 16
        sHeight = tabB.Rows(1).ActualRowHeight
        tabB.Height = tabB.GetRequiredHeight()

        ' Each Rows.Add(8) passes 8 as the row height; the nested table sets the real size through
        ' its own Height.
        rr1 = tab1.Rows.Add(8)
        rr1.Cells.Add(tabA)
        sHeight = rr1.ActualRowHeight
        rr1 = tab1.Rows.Add(8)
        ' An empty row acts as a gap between the two section tables.
        rr1.Cells.Add("")
        sHeight = rr1.ActualRowHeight
        rr1 = tab1.Rows.Add(8)
        rr1.Cells.Add(tabB)
        sHeight = rr1.ActualRowHeight

        ' The outer table is sized to fit both nested tables and the spacer before it is handed to
        ' the page writer.
        tab1.Height = tab1.GetRequiredHeight()
        ' Writes tab1 to myPDF under this title with the logo. PNumber is passed on by reference,
        ' and Offset is still 0.
        Call PDF_TableToPage(myPDF, LogoImage, "Report - Impact Orientation", PNumber, Offset, tab1)


        Exit Sub


    End Sub
End Module
