' Builds one report page that breaks summarized events down by the text of their ImpactDir column.
' It first splits them into three groups matched by prefix, then into six side groups, and each
' group becomes a table column of event count, percentage share, and acceleration and velocity
' statistics. A single DataView over the Events table is re-filtered for each group; for each
' filter, the share is computed against the base count and Stats_AccVel fills that group's entry
' of Results, which the rows then format. Each table gets a pie chart bitmap in a cell spanning
' its body rows. Both tables are nested in a one-column outer table that PDF_TableToPage places
' under a title.
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports JaldeTro
Imports UDataClass

Partial Module SaverX_PDF

    ''' <summary>
    ''' EventMaster_Filter is joined with AND into every filter below, so it must be a complete
    ''' RowFilter expression. PNumber is ByRef and is handed straight to PDF_TableToPage, so any
    ''' change made there reaches the caller. The output is the content added to myPDF.
    ''' </summary>
    Public Sub Report_ImpactDir(ByVal myPDF As Document, ByVal LogoImage As Image, ByRef PNumber As Integer, ByVal EventMaster_Filter As String, ByVal db As SaverXDataReader.SaverXEventReaderClass, ByVal DS As Data.DataSet)
        '--------------------------------------------------------------
        ' Impact Direction Report
        '--------------------------------------------------------------
        Dim Row As Row2
        Dim Table As Table2
        Dim Zincr As Single = 0
        Dim Results(6) As SaverX_PDF.AVsumResults
        Dim Items(6) As Single
        Dim RowColor As ceTe.DynamicPDF.Color
        Dim LabelArray() As String = New String(3) {}
        Dim ImpactFilter As String
        Dim ImpactDV As Data.DataView
        Dim EvMax As Integer
        Dim MyBMP As Bitmap
        Dim G As Graphics
        Dim GraphBack As System.Drawing.Color
        Dim NR As RectangleF
        Dim PlotType As Integer
        Dim ColorArray() As System.Drawing.Color
        Dim LegendArray() As String
        Dim GA() As GraphScale
        Dim StatsAcc As New UData
        Dim StatsVel As New UData
        Dim PageHeight As Single
        Dim PageWidth As Single
        Dim RowH As Single

        RowH = 0
        ' The added terms keep only rows with EventClassificationID 1 or 3 and Summary set to
        ' True. The caller's text is not parenthesized, and AND binds tighter than OR, so a
        ' top-level OR inside it would apply these terms only to its last alternative.
        ImpactFilter = EventMaster_Filter & " AND (EventClassificationID=1 or EventClassificationID=3) AND Summary=True "
        ' This one view serves every group. Each later assignment to RowFilter replaces the
        ' previous filter, so Count and the rows Stats_AccVel works on always reflect the most
        ' recent filter.
        ImpactDV = New DataView(DS.Tables("Events"))
        ImpactDV.RowFilter = ImpactFilter

        '------Start of Report Table-----------------------------------------------------

        PDF_GetPageSize(PageWidth, PageHeight)
        ' This is the outer layout table: one borderless column the full page width, whose rows
        ' later hold Table1, an empty spacer and Table2. It starts with height 1 and is sized to
        ' its content only at the end.
        Table = New Table2(0, 0, PageWidth, 1)
        Table.Columns.Add(PageWidth)
        Table.Border.LineStyle = LineStyle.None
        Table.CellDefault.Border.LineStyle = LineStyle.None

        RowColor = ceTe.DynamicPDF.RgbColor.WhiteSmoke

        ' Table1 cells get thin silver borders. RepeatColumnHeaderCount = 1 repeats the navy
        ' header row when the table is split across pages.
        Dim Table1 As New Table2(0, 0, PageWidth, 1)
        Table1.Border.LineStyle = LineStyle.None
        Table1.CellDefault.Border.Width = 0.25F
        Table1.CellDefault.Border.Color = RgbColor.Silver
        Table1.RepeatColumnHeaderCount = 1
        ' The 2-inch label column and the three 0.75-inch group columns sum to 4.25 inches. That
        ' is why the fifth column, which holds the pie chart, is PageWidth minus InToPT(4.25), so
        ' the five columns together fill PageWidth.
        Table1.Columns.Add(InToPT(2))
        Table1.Columns.Add(InToPT(0.75))
        Table1.Columns.Add(InToPT(0.75))
        Table1.Columns.Add(InToPT(0.75))

        Table1.Columns.Add(PageWidth - InToPT(4.25))

        ' EvMax is the count under the base filter alone, and every percentage below divides by
        ' it. With no events the divisor is taken as 1, so every share shows as zero.
        EvMax = ImpactDV.Count

        '   Table 1.1 : Header Row for Table 1.1 Impact Direction Overview
        RowColor = ceTe.DynamicPDF.RgbColor.Navy
        ' The header row holds the label cell, three group headings, and a fifth cell showing the
        ' base event count above the chart column. CellDefault is set before the cells are added,
        ' then cell 0 alone is switched back to left alignment.
        Row = Table_AddRow(Table1, RowColor)
        Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        Row.CellDefault.Align = TextAlign.Center
        Row.Cells.Add("Impact Orientation Overview")
        Row.Cells.Add("Flat" & vbCrLf & "Impacts")
        Row.Cells.Add("Edge" & vbCrLf & "Impacts")
        Row.Cells.Add("Corner" & vbCrLf & "Impacts")
        Row.Cells.Add(CStr(EvMax) & " Events")
        Row.Cells(0).Align = TextAlign.Left

        RowColor = ceTe.DynamicPDF.RgbColor.White
        'Catagory  Name and Average
        ImpactDV.RowFilter = ImpactFilter & " AND ImpactDir LIKE 'Flat%'"
        ' VB's / operator divides as floating point, so partial shares survive. For example, 12
        ' matching rows out of 40 give 12 / 40 * 100 = 30, shown as "30%", and 1 row out of 3
        ' gives 33.33, shown as "33%" by the f0 format.
        Items(0) = CSng(ImpactDV.Count / Math.Max(EvMax, 1) * 100)
        ' The rows below read Results(0) for Cnt and for the A and V statistics. This call must
        ' therefore follow the filter change and come before those rows are built. StatsAcc and
        ' StatsVel are the same objects passed for every group.
        Stats_AccVel(DS, ImpactDV, Results(0), StatsAcc, StatsVel)

        ImpactDV.RowFilter = ImpactFilter & " AND ImpactDir LIKE 'Edge%'"
        Items(1) = CSng(ImpactDV.Count / Math.Max(EvMax, 1) * 100)
        Stats_AccVel(DS, ImpactDV, Results(1), StatsAcc, StatsVel)

        ImpactDV.RowFilter = ImpactFilter & " AND ImpactDir LIKE 'Corner%'"
        Items(2) = CSng(ImpactDV.Count / Math.Max(EvMax, 1) * 100)
        Stats_AccVel(DS, ImpactDV, Results(2), StatsAcc, StatsVel)

        ' This first body row is index 1 of Table1, where the chart cell is appended later. Its
        ' counts are the Cnt values from Stats_AccVel, not a fresh count of the view.
        Row = Table_AddRow(Table1, RowColor)
        Row.Cells.Add("Number of Events")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(CStr(Results(0).Cnt))
        Row.Cells.Add(CStr(Results(1).Cnt))
        Row.Cells.Add(CStr(Results(2).Cnt))
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        ' The f0 format rounds shares to whole percents, so the displayed values may not add up
        ' exactly even when the groups cover every event.
        Row.Cells.Add("% Occurance")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Items(0), "f0") & "%")
        Row.Cells.Add(Format(Items(1), "f0") & "%")
        Row.Cells.Add(Format(Items(2), "f0") & "%")
        RowH = Row.ActualRowHeight

        '   Table 1.1 : Acceleratio Header Row for Table 1.1 Impact Direction Overview g
        Row = Table_AddRow(Table1, RowColor)
        Row.Cells.Add("Acceleration")
        Row.Cells(0).BackgroundColor = RgbColor.Navy
        Row.Cells(0).TextColor = RgbColor.White
        RowH = Row.ActualRowHeight

        '   Table 1.1 : Data Stats Acceleration
        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("Max")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        ' Each acceleration value is multiplied by the Constant of U.Units(0), formatted to two
        ' decimals and followed by that entry's Label. For example, a stored maximum of 12.5 with
        ' a Constant of 2 would read "25.00" followed by the label.
        Row.Cells.Add(Format(Results(0).A.max * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.max * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.max * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("Min")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).A.min * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.min * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.min * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("Average")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).A.avg * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.avg * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.avg * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("Standard Deviation")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).A.std * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.std * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.std * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("90% at or Below")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        ' The 90% and 95% rows print the pct_90 and pct_95 fields of Results after unit scaling
        ' only; no percentile is computed in this method.
        Row.Cells.Add(Format(Results(0).A.pct_90 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.pct_90 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.pct_90 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("95% at or Below")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).A.pct_95 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.pct_95 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.pct_95 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight


        'Delta V
        '   Table 1.1 : Header Row for Table 1.1 Impact Direction Overview g
        Row = Table_AddRow(Table1, RowColor)
        ' The velocity section repeats the acceleration layout, but scales and labels with
        ' U.Units(1) and shows one decimal instead of two.
        Row.Cells.Add("Delta V")
        Row.Cells(0).BackgroundColor = RgbColor.Navy
        Row.Cells(0).TextColor = RgbColor.White
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("Max")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        ' For example, a stored value of 4.0 with a Constant of 3.6 prints as "14.4" followed by
        ' the U.Units(1) label.
        Row.Cells.Add(Format(Results(0).V.max * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.max * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.max * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("Min")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).V.min * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.min * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.min * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("Average")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).V.avg * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.avg * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.avg * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("Standard Deviation")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).V.std * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.std * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.std * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("90% at or Below")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).V.pct_90 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.pct_90 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.pct_90 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table1, RowColor)
        '   Table 1.1 : Stats DataCol Results(3)
        Row.Cells.Add("95% at or Below")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).V.pct_95 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.pct_95 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.pct_95 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight


        'Now the pie chart    Percent Measure distribution
        Dim TG As New UGraph
        ' G and NR are set only by GraphInitBmp, which receives them together with the bitmap. It
        ' must therefore run before any drawing call that uses them.
        G = Nothing
        NR = Nothing
        GraphBack = System.Drawing.Color.White
        GA = New GraphScale(1) {}

        ' The chart is drawn on a 640 by 480 pixel bitmap marked at 240 dpi; the second chart
        ' later uses a bitmap half as wide and half as high.
        MyBMP = New Bitmap(640, 480)
        Call GraphInitBmp(TG, False, MyBMP, G, NR)
        MyBMP.SetResolution(240, 240)
        PlotType = 1
        ' Both arrays get six entries so the same arrays can serve the six-group chart later. This
        ' first chart uses only entries 0 to 2.
        ReDim ColorArray(5)
        ReDim LegendArray(5)
        ColorArray(0) = System.Drawing.Color.Bisque
        ColorArray(1) = System.Drawing.Color.Yellow
        ColorArray(2) = System.Drawing.Color.Wheat
        ColorArray(3) = System.Drawing.Color.Blue
        ColorArray(4) = System.Drawing.Color.Coral
        ColorArray(5) = System.Drawing.Color.Brown
        ' The legend text carries the same f0-rounded share as the table row, for example "Flat -
        ' 30%".
        LegendArray(0) = "Flat - " & Format(Items(0), "f0") & "%"
        LegendArray(1) = "Edge - " & Format(Items(1), "f0") & "%"
        LegendArray(2) = "Corner - " & Format(Items(2), "f0") & "%"
        TG.pieProperties.StartAngle = 0
        TG.pieProperties.labelInPie = 0
        TG.pieProperties.labelOffset = 15
        ' The last two arguments, 0 and 2, match the three filled entries of Items, ColorArray and
        ' LegendArray. Items still holds the three group shares at this point, so this chart must
        ' be drawn before Items is overwritten for the second table.
        TG.PlotPie(PlotType, G, NR, ColorArray, Items, 0, 2)
        TG.PlotPieLabel(PlotType, G, NR, LegendArray, Items, 0, 2)

        ' The Image is built from the finished bitmap before G is released on the next line, so
        ' all drawing must be complete by now.
        Dim p1 As New Image(MyBMP, 0, 0)
        G.Dispose()

        ' Row 1 already has four cells, so the picture becomes cell 4, in the chart column.
        ' RowSpan 16 covers rows 1 to 16: the count row, the share row, and two section headings
        ' each followed by six statistic rows, which is every body row of Table1.
        Table1.Rows(1).Cells.Add(p1)
        Table1.Rows(1).Cells(4).RowSpan = 16
        RowH = Table1.Rows(1).ActualRowHeight

        ' Table1 was created with a height of 1. Setting it to the required height gives it its
        ' real size before it is nested in the outer table.
        Table1.Height = Table1.GetRequiredHeight()

        '------Start of Report Table-----------------------------------------------------
        Dim Table2 As New Table2(0, 0, PageWidth, 1)
        ' Table2 has a 2-inch label column plus six 0.75-inch group columns, 6.5 inches in all,
        ' and a last column that takes the rest of PageWidth for the second chart.
        Table2.Border.LineStyle = LineStyle.None
        Table2.CellDefault.Border.Width = 0.25F
        Table2.CellDefault.Border.Color = RgbColor.Silver
        Table2.RepeatColumnHeaderCount = 1
        Table2.Columns.Add(InToPT(2))
        Table2.Columns.Add(InToPT(0.75))
        Table2.Columns.Add(InToPT(0.75))
        Table2.Columns.Add(InToPT(0.75))
        Table2.Columns.Add(InToPT(0.75))
        Table2.Columns.Add(InToPT(0.75))
        Table2.Columns.Add(InToPT(0.75))
        Table2.Columns.Add(PageWidth - InToPT(6.5))


        '   Table 2.1 : Header Row for Table 2.1 Impact Direction Overview
        'now we are in the Table2
        RowColor = ceTe.DynamicPDF.RgbColor.Navy
        ' The eight header cells match the eight columns; as in Table1, the last one shows the
        ' base event count.
        Row = Table_AddRow(Table2, RowColor)
        Row.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        Row.CellDefault.Align = TextAlign.Center
        Row.Cells.Add("Primary Orientation Contributor")
        Row.Cells.Add("Bottom" & vbCrLf & "Impacts")
        Row.Cells.Add("Top" & vbCrLf & "Impacts")
        Row.Cells.Add("Front" & vbCrLf & "Impacts")
        Row.Cells.Add("Back" & vbCrLf & "Impacts")
        Row.Cells.Add("Left" & vbCrLf & "Impacts")
        Row.Cells.Add("Right" & vbCrLf & "Impacts")
        Row.Cells.Add(CStr(EvMax) & " Events")
        Row.Cells(0).Align = TextAlign.Left

        RowColor = ceTe.DynamicPDF.RgbColor.White
        'Catagory  Name and Average
        ImpactDV.RowFilter = ImpactFilter & " AND (ImpactDir LIKE 'Flat - Bottom%' OR ImpactDir LIKE 'Edge - Bottom%' OR ImpactDir LIKE 'Corner - Bottom%')"
        ' Items(0) to Items(5) and Results(0) to Results(5) are overwritten from here on. Table1
        ' is unaffected because its cells already hold formatted strings and its chart is already
        ' drawn. The divisor is the same EvMax as before.
        Items(0) = CSng(ImpactDV.Count / Math.Max(EvMax, 1) * 100)
        Stats_AccVel(DS, ImpactDV, Results(0), StatsAcc, StatsVel)

        ImpactDV.RowFilter = ImpactFilter & " AND (ImpactDir LIKE 'Flat - Top%' OR ImpactDir LIKE 'Edge - Top%' OR ImpactDir LIKE 'Corner - Top%')"
        Items(1) = CSng(ImpactDV.Count / Math.Max(EvMax, 1) * 100)
        Stats_AccVel(DS, ImpactDV, Results(1), StatsAcc, StatsVel)

        ImpactDV.RowFilter = ImpactFilter & " AND (ImpactDir LIKE 'Flat - Front%' OR ImpactDir LIKE 'Edge - Front%' OR ImpactDir LIKE 'Corner - Front%')"
        Items(2) = CSng(ImpactDV.Count / Math.Max(EvMax, 1) * 100)
        Stats_AccVel(DS, ImpactDV, Results(2), StatsAcc, StatsVel)

        ImpactDV.RowFilter = ImpactFilter & " AND (ImpactDir LIKE 'Flat - Back%' OR ImpactDir LIKE 'Edge - Back%' OR ImpactDir LIKE 'Corner - Back%')"
        Items(3) = CSng(ImpactDV.Count / Math.Max(EvMax, 1) * 100)
        Stats_AccVel(DS, ImpactDV, Results(3), StatsAcc, StatsVel)

        ImpactDV.RowFilter = ImpactFilter & " AND (ImpactDir LIKE 'Flat - Left%' OR ImpactDir LIKE 'Edge - Left%' OR ImpactDir LIKE 'Corner - Left%')"
        Items(4) = CSng(ImpactDV.Count / Math.Max(EvMax, 1) * 100)
        Stats_AccVel(DS, ImpactDV, Results(4), StatsAcc, StatsVel)

        ImpactDV.RowFilter = ImpactFilter & " AND (ImpactDir LIKE 'Flat - Right%' OR ImpactDir LIKE 'Edge - Right%' OR ImpactDir LIKE 'Corner - Right%')"
        Items(5) = CSng(ImpactDV.Count / Math.Max(EvMax, 1) * 100)
        Stats_AccVel(DS, ImpactDV, Results(5), StatsAcc, StatsVel)


        ' Row index 1 again receives the chart cell later. It holds six Cnt values, one per side
        ' group.
        Row = Table_AddRow(Table2, RowColor)
        Row.Cells.Add("Number of Events")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(CStr(Results(0).Cnt))
        Row.Cells.Add(CStr(Results(1).Cnt))
        Row.Cells.Add(CStr(Results(2).Cnt))
        Row.Cells.Add(CStr(Results(3).Cnt))
        Row.Cells.Add(CStr(Results(4).Cnt))
        Row.Cells.Add(CStr(Results(5).Cnt))
        RowH = Row.ActualRowHeight


        Row = Table_AddRow(Table2, RowColor)
        Row.Cells.Add("% Occurance")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Items(0), "f0") & "%")
        Row.Cells.Add(Format(Items(1), "f0") & "%")
        Row.Cells.Add(Format(Items(2), "f0") & "%")
        Row.Cells.Add(Format(Items(3), "f0") & "%")
        Row.Cells.Add(Format(Items(4), "f0") & "%")
        Row.Cells.Add(Format(Items(5), "f0") & "%")
        RowH = Row.ActualRowHeight


        '   Table 2.1 : Acceleratio Header for Table 2.1 Impact Direction Overview g
        Row = Table_AddRow(Table2, RowColor)
        Row.Cells.Add("Acceleration")
        Row.Cells(0).BackgroundColor = RgbColor.Navy
        Row.Cells(0).TextColor = RgbColor.White
        RowH = Row.ActualRowHeight

        '   TableData_2 : Data Stats Acceleration
        Row = Table_AddRow(Table2, RowColor)
        '   Table 2.1 : Stats DataCol Results(3)
        Row.Cells.Add("Max")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        ' Acceleration values here use the same U.Units(0) scaling and two-decimal format as in
        ' Table1, one cell per side group from Results(0) to Results(5).
        Row.Cells.Add(Format(Results(0).A.max * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.max * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.max * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(3).A.max * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(4).A.max * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(5).A.max * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table2, RowColor)
        '   Table 2.1 : Stats DataCol Results(3)
        Row.Cells.Add("Min")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).A.min * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.min * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.min * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(3).A.min * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(4).A.min * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(5).A.min * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table2, RowColor)
        '   Table 2.1 : Stats DataCol Results(3)
        Row.Cells.Add("Average")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).A.avg * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.avg * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.avg * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(3).A.avg * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(4).A.avg * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(5).A.avg * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table2, RowColor)
        Row.Cells.Add("Standard Deviation")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).A.std * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.std * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.std * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(3).A.std * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(4).A.std * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(5).A.std * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table2, RowColor)
        '   Table 2.1 : Stats DataCol Results(3)
        Row.Cells.Add("90% at or Below")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).A.pct_90 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.pct_90 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.pct_90 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(3).A.pct_90 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(4).A.pct_90 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(5).A.pct_90 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table2, RowColor)
        '   Table 2.1 : Stats DataCol Results(3)
        Row.Cells.Add("95% at or Below")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).A.pct_95 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(1).A.pct_95 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(2).A.pct_95 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(3).A.pct_95 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(4).A.pct_95 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        Row.Cells.Add(Format(Results(5).A.pct_95 * U.Units(0).Constant, "f2") & " " & U.Units(0).Label)
        RowH = Row.ActualRowHeight

        'Delta V
        '   Table 2.1 : Header Row for Table 2.1 Impact Direction Overview g
        Row = Table_AddRow(Table2, RowColor)
        ' The velocity block for the side groups uses U.Units(1) scaling with one decimal, the
        ' same as in Table1.
        Row.Cells.Add("Delta V")
        Row.Cells(0).BackgroundColor = RgbColor.Navy
        Row.Cells(0).TextColor = RgbColor.White
        RowH = Row.ActualRowHeight


        '   TableData_2 : Data Stats Delta V 
        Row = Table_AddRow(Table2, RowColor)
        '   Table 2.1 : Stats DataCol Results(3)
        Row.Cells.Add("Max")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).V.max * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.max * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.max * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(3).V.max * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(4).V.max * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(5).V.max * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table2, RowColor)
        '   Table 2.1 : Stats DataCol Results(3)
        Row.Cells.Add("Min")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).V.min * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.min * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.min * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(3).V.min * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(4).V.min * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(5).V.min * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table2, RowColor)
        '   Table 2.1 : Stats DataCol Results(3)
        Row.Cells.Add("Average")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).V.avg * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.avg * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.avg * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(3).V.avg * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(4).V.avg * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(5).V.avg * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table2, RowColor)
        Row.Cells.Add("Standard Deviation")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).V.std * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.std * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.std * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(3).V.std * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(4).V.std * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(5).V.std * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table2, RowColor)
        Row.Cells.Add("90% at or Below")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).V.pct_90 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.pct_90 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.pct_90 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(3).V.pct_90 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(4).V.pct_90 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(5).V.pct_90 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight

        Row = Table_AddRow(Table2, RowColor)
        Row.Cells.Add("95% at or Below")
        Row.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        Row.Cells.Add(Format(Results(0).V.pct_95 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(1).V.pct_95 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(2).V.pct_95 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(3).V.pct_95 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(4).V.pct_95 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        Row.Cells.Add(Format(Results(5).V.pct_95 * U.Units(1).Constant, "f1") & " " & U.Units(1).Label)
        RowH = Row.ActualRowHeight

        'Now the pie chart    Percent Measure distribution
        MyBMP = New Bitmap(320, 240)
        Call GraphInitBmp(TG, False, MyBMP, G, NR)
        MyBMP.SetResolution(240, 240)
        ' The same six colors are reassigned, and this time all six entries of both arrays are
        ' used.
        ColorArray(0) = System.Drawing.Color.Bisque
        ColorArray(1) = System.Drawing.Color.Yellow
        ColorArray(2) = System.Drawing.Color.Wheat
        ColorArray(3) = System.Drawing.Color.Blue
        ColorArray(4) = System.Drawing.Color.Coral
        ColorArray(5) = System.Drawing.Color.Brown
        ' These legends carry only the side names, without percentages, and labelInPie is 1 for
        ' this chart where the first chart used 0.
        LegendArray(0) = "Bottom"
        LegendArray(1) = "Top"
        LegendArray(2) = "Front"
        LegendArray(3) = "Back"
        LegendArray(4) = "Left"
        LegendArray(5) = "Right"
        TG.pieProperties.StartAngle = 0
        TG.pieProperties.labelInPie = 1
        TG.pieProperties.labelOffset = 15
        ' The index range 0 to 5 covers all six side shares now held in Items.
        TG.PlotPie(PlotType, G, NR, ColorArray, Items, 0, 5)
        TG.PlotPieLabel(PlotType, G, NR, LegendArray, Items, 0, 5)

        ' As with p1, the Image is created before G is disposed, so the second chart must be fully
        ' drawn by now.
        Dim p2 As New Image(MyBMP, 0, 0)
        G.Dispose()


        ' Row 1 of Table2 has seven cells, so the picture becomes cell 7. RowSpan 16 again covers
        ' all sixteen body rows, since Table2 has the same row layout as Table1.
        Table2.Rows(1).Cells.Add(p2)
        Table2.Rows(1).Cells(7).RowSpan = 16
        RowH = Table2.Rows(1).ActualRowHeight

        ' Table2 is sized to its content like Table1, so the outer table can measure it.
        Table2.Height = Table2.GetRequiredHeight()

        'so we have two tables, create a final table.   Add a row as a Table2 and add 2 cols  which are T1 and T2


        '---------------------------------------------------------------------------------------------------------------
        '   Message: Create a Table that is PageWidth Wide and RowHeight High (no header)
        '---------------------------------------------------------------------------------------------------------------


        '   TableData_1 : Add a row to the table
        Row = Table.Rows.Add(8)
        '   TableData_1  : Add a DynamicPDF.Table object into the table's cell collection
        '            This table "T1" will contain data table Table1
        '            the table width and the column width for the cell that contains table1
        '            will automatically expand to the width of table1.
        Row.Cells.Add(Table1)
        ' The nested table's row in the outer table takes its height from Table1, which is why
        ' Table1's height was set first.
        RowH = Row.ActualRowHeight


        ' The 8 passed to Rows.Add is the row's height. This row holds only an empty cell and
        ' serves as a spacer between the two nested tables.
        Row = Table.Rows.Add(8)
        Row.Cells.Add("")
        RowH = Row.ActualRowHeight

        Row = Table.Rows.Add(8)
        ' Table2 goes in the third row of the outer table, below the spacer.
        Row.Cells.Add(Table2)
        RowH = Row.ActualRowHeight

        ' The outer height is computed last because it depends on the heights of both nested
        ' tables.
        Table.Height = Table.GetRequiredHeight()


        ' PDF_TableToPage receives the outer table with the page title. Zincr stays 0 for the
        ' whole method, and PNumber is passed on by reference.
        Call PDF_TableToPage(myPDF, LogoImage, "Report - Impact Orientation", PNumber, Zincr, Table)


    End Sub

End Module
