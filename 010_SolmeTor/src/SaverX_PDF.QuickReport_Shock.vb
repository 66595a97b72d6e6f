' Builds two report pages into a DynamicPDF document from the Events data in a DataSet. Both
' methods narrow the Events table with the caller's filter plus Summary=True, fill a Table2 row by
' row through Table_AddRow, and hand the finished table to PDF_TableToPage, passing along PNumber,
' which they take by reference. Report_QuickReport lists extreme readings, each found by
' re-sorting one DataView and reading its first row. Report_Shock adds acceleration and delta V
' statistics, two distribution charts and one chart overlaying every event's traces, all drawn
' into bitmaps and placed as table cells.
Imports System.Drawing.Imaging
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports ceTe.DynamicPDF.Shapes

Partial Module SaverX_PDF


    ''' <summary>
    ''' Emits one table: the signal event count, then the maximum acceleration and RMS level and the
    ''' maximum and minimum of temperature and RH, each with the trigger and local time of the event
    ''' holding it. EventMaster_Filter must be a non-empty row-filter expression, since further
    ''' clauses are joined to it with AND. myPDF, LogoImage and PNumber are only passed through to
    ''' PDF_TableToPage, and db is not read here.
    ''' </summary>
    Public Sub Report_QuickReport(ByVal myPDF As ceTe.DynamicPDF.Document, ByVal LogoImage As ceTe.DynamicPDF.PageElements.Image, _
        ByRef PNumber As Integer, ByVal EventMaster_Filter As String, ByVal db As SaverXDataReader.SaverXEventReaderClass, ByVal DS As DataSet)
        ' collect holds the four cell texts reused for every data row: label, value, trigger and
        ' event time.
        Dim tempRow As Row2, color As ceTe.DynamicPDF.Color, t As Table2, th As Single = 0, collect(3) As String, rowh As Single, hiddenr As Single
        Dim pwidth As Single, pheight As Single
        Dim title As String, LevelValue As Single, DTime As Date, DNumber As Integer, DMethodID As Integer

        ' Every later RowFilter starts from this string, so each lookup below only sees summary
        ' events that also pass the caller's filter.
        Dim Filter As String = EventMaster_Filter + " AND Summary=True "
        ' One DataView serves every lookup; changing its RowFilter and Sort changes which row
        ' Item(0) returns.
        Dim DefaultView As DataView = New DataView(DS.Tables("Events"))
        DefaultView.RowFilter = Filter
        PDF_GetPageSize(pwidth, pheight)

        ' The table spans the full page width from PDF_GetPageSize and the page height less
        ' InToPT(0.75).
        t = New Table2(0, 0, pwidth, pheight - InToPT(0.75))
        t.Border.LineStyle = LineStyle.None
        t.CellDefault.Border.Width = 0.25
        t.CellDefault.Border.Color = ceTe.DynamicPDF.RgbColor.Silver

        ' With one repeated header row, the navy title row reappears if the table flows onto
        ' further pages.
        t.RepeatColumnHeaderCount = 1
        ' Five columns: label, value, a spacer that gets an empty cell in each row, trigger and
        ' event time; the widths 2 + 1 + 0.25 + 1 + 2 add up to 6.25 before InToPT.
        t.Columns.Add(InToPT(2)) 'Label
        t.Columns.Add(InToPT(1))
        t.Columns.Add(InToPT(0.25)) 'Spacer
        t.Columns.Add(InToPT(1))
        t.Columns.Add(InToPT(2))

        color = ceTe.DynamicPDF.RgbColor.WhiteSmoke
        color = ceTe.DynamicPDF.RgbColor.Navy

        ' The first three header cells are blank, so titles only sit over the trigger and time
        ' columns.
        tempRow = Table_AddRow(t, color)
        tempRow.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        tempRow.CellDefault.Align = TextAlign.Center
        tempRow.Cells.Add("")
        tempRow.Cells.Add("")
        tempRow.Cells.Add("")
        tempRow.Cells.Add("Event #")
        tempRow.Cells.Add("Event Time")
        hiddenr = tempRow.ActualRowHeight

        If color Is ceTe.DynamicPDF.RgbColor.White Then
            color = ceTe.DynamicPDF.RgbColor.WhiteSmoke
        Else
            color = ceTe.DynamicPDF.RgbColor.White
        End If

        '####################################
        '####################################
        '####################################
        'Events
        DefaultView.RowFilter = Filter + " AND TriggerMethodID=0 "

        ' Counted under the extra TriggerMethodID=0 clause, which the rows below label Signal;
        ' "f0" prints the count with no decimals, e.g. 12 as "12".
        LevelValue = DefaultView.Count
        collect(0) = "Signal Events"
        collect(1) = Format(LevelValue, "f0")
        collect(2) = ""
        collect(3) = ""

        ' Shading: this row is White, the acceleration and RMS maxima WhiteSmoke, both temperature
        ' rows White and both RH rows WhiteSmoke, so related rows share one band.
        color = ceTe.DynamicPDF.RgbColor.White
        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add(collect(0))
        tempRow.Cells.Add(collect(1))
        tempRow.Cells.Add("")
        tempRow.Cells.Add(collect(2))
        tempRow.Cells.Add(collect(3))
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        ' Trigger and time cells are right aligned in every data row and the label cell is bold.
        tempRow.Cells(3).Align = ceTe.DynamicPDF.HorizontalAlign.Right
        tempRow.Cells(4).Align = ceTe.DynamicPDF.HorizontalAlign.Right

        rowh = tempRow.ActualRowHeight

        ' Drops the TriggerMethodID clause again so the maxima consider both signal and timer
        ' events.
        DefaultView.RowFilter = Filter

        ' Find Max Acceleration
        ' ---------------------
        DefaultView.Sort = "QHLevel_A Desc"
        ' After the descending sort Item(0) is the event with the largest QHLevel_A; time, trigger
        ' number and trigger method are read from that same row, so all four cells describe one
        ' event.
        LevelValue = DefaultView.Item(0)("QHLevel_A")
        DTime = DefaultView.Item(0)("EventTime")
        DNumber = DefaultView.Item(0)("TriggerNumber")
        DMethodID = DefaultView.Item(0)("TriggerMethodID")

        title = "Acceleration Max"
        collect(0) = title
        ' The raw level is multiplied by the Constant of Units(0) and followed by its Label; "f2"
        ' keeps two places, so a scaled 2.3456 prints as "2.35".
        collect(1) = Format(LevelValue * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
        ' TriggerMethodID 0 is written as "Signal" and any other value as "Timer".
        If DMethodID = 0 Then
            ' SIGNAL
            collect(2) = "Signal "
        Else
            collect(2) = "Timer "
        End If
        ' The label already ends in a space and another is added, so trigger 7 reads "Signal  7"
        ' with two spaces.
        collect(2) = collect(2) + " " + CType(DNumber, String)
        ' DateTime.ToLocalTime treats an Unspecified Kind as UTC, so stored times are shifted into
        ' the machine's zone and then converted to text in the current culture's format.
        collect(3) = CType(DTime.ToLocalTime, String)

        color = ceTe.DynamicPDF.RgbColor.WhiteSmoke
        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add(collect(0))
        tempRow.Cells.Add(collect(1))
        tempRow.Cells.Add("")
        tempRow.Cells.Add(collect(2))
        tempRow.Cells.Add(collect(3))
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells(3).Align = ceTe.DynamicPDF.HorizontalAlign.Right
        tempRow.Cells(4).Align = ceTe.DynamicPDF.HorizontalAlign.Right

        rowh = tempRow.ActualRowHeight

        ' Find Max RMS
        ' ------------
        DefaultView.Sort = "QHLevel_RMS Desc"
        ' The RMS maximum uses the same Units(0) scaling and label as acceleration; its row keeps
        ' the WhiteSmoke color of the row before.
        LevelValue = DefaultView.Item(0)("QHLevel_RMS")
        DTime = DefaultView.Item(0)("EventTime")
        DNumber = DefaultView.Item(0)("TriggerNumber")
        DMethodID = DefaultView.Item(0)("TriggerMethodID")

        title = "PSD RMS Max"
        collect(0) = title
        collect(1) = Format(LevelValue * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
        If DMethodID = 0 Then
            collect(2) = "Signal " ' SIGNAL
        Else
            collect(2) = "Timer "
        End If
        collect(2) = collect(2) + " " + CType(DNumber, String)
        collect(3) = CType(DTime.ToLocalTime, String)

        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add(collect(0))
        tempRow.Cells.Add(collect(1))
        tempRow.Cells.Add("")
        tempRow.Cells.Add(collect(2))
        tempRow.Cells.Add(collect(3))
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells(3).Align = ceTe.DynamicPDF.HorizontalAlign.Right
        tempRow.Cells(4).Align = ceTe.DynamicPDF.HorizontalAlign.Right

        rowh = tempRow.ActualRowHeight

        'Temperature

        DefaultView.Sort = "Temperature Desc"
        ' DataView sorts nulls lowest, so a descending sort leaves them at the end and the maximum
        ' needs no IS NOT NULL clause.
        LevelValue = DefaultView.Item(0)("Temperature")
        DTime = DefaultView.Item(0)("EventTime")
        DNumber = DefaultView.Item(0)("TriggerNumber")
        DMethodID = DefaultView.Item(0)("TriggerMethodID")

        title = "Temperature Max"
        collect(0) = title
        ' Temperature passes through U.TempConv_Out before being formatted to one decimal place
        ' with the Units(6) label.
        collect(1) = Format(U.TempConv_Out(LevelValue), "f1") + " " + U.Units(6).Label
        If DMethodID = 0 Then
            collect(2) = "Signal " ' SIGNAL
        Else
            collect(2) = "Timer "
        End If
        collect(2) = collect(2) + " " + CType(DNumber, String)
        collect(3) = CType(DTime.ToLocalTime, String)

        color = ceTe.DynamicPDF.RgbColor.White
        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add(collect(0))
        tempRow.Cells.Add(collect(1))
        tempRow.Cells.Add("")
        tempRow.Cells.Add(collect(2))
        tempRow.Cells.Add(collect(3))
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells(3).Align = ceTe.DynamicPDF.HorizontalAlign.Right
        tempRow.Cells(4).Align = ceTe.DynamicPDF.HorizontalAlign.Right

        rowh = tempRow.ActualRowHeight

        ' An ascending DataView sort puts null values first, so rows without a Temperature are
        ' left out here. The same holds for RH below.
        DefaultView.RowFilter = Filter + " AND Temperature IS NOT NULL "
        DefaultView.Sort = "Temperature Asc"
        LevelValue = DefaultView.Item(0)("Temperature")
        DTime = DefaultView.Item(0)("EventTime")
        DNumber = DefaultView.Item(0)("TriggerNumber")
        DMethodID = DefaultView.Item(0)("TriggerMethodID")

        title = "Temperature Min"
        collect(0) = title
        collect(1) = Format(U.TempConv_Out(LevelValue), "f1") + " " + U.Units(6).Label
        If DMethodID = 0 Then
            collect(2) = "Signal " ' SIGNAL
        Else
            collect(2) = "Timer "
        End If
        collect(2) = collect(2) + " " + CType(DNumber, String)
        collect(3) = CType(DTime.ToLocalTime, String)

        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add(collect(0))
        tempRow.Cells.Add(collect(1))
        tempRow.Cells.Add("")
        tempRow.Cells.Add(collect(2))
        tempRow.Cells.Add(collect(3))
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells(3).Align = ceTe.DynamicPDF.HorizontalAlign.Right
        tempRow.Cells(4).Align = ceTe.DynamicPDF.HorizontalAlign.Right

        rowh = tempRow.ActualRowHeight

        'Relative Humidity

        DefaultView.RowFilter = Filter + " AND RH IS NOT NULL "
        ' The RH filter set just above replaces the Temperature clause and stays in force for the
        ' minimum too; RH values are formatted as stored, with no conversion.
        DefaultView.Sort = "RH Desc"
        LevelValue = DefaultView.Item(0)("RH")
        DTime = DefaultView.Item(0)("EventTime")
        DNumber = DefaultView.Item(0)("TriggerNumber")
        DMethodID = DefaultView.Item(0)("TriggerMethodID")

        title = "RH Max"
        collect(0) = title
        collect(1) = Format(LevelValue, "f1") + " " + U.Units(7).Label
        If DMethodID = 0 Then
            collect(2) = "Signal " ' SIGNAL
        Else
            collect(2) = "Timer "
        End If
        collect(2) = collect(2) + " " + CType(DNumber, String)
        collect(3) = CType(DTime.ToLocalTime, String)

        color = ceTe.DynamicPDF.RgbColor.WhiteSmoke
        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add(collect(0))
        tempRow.Cells.Add(collect(1))
        tempRow.Cells.Add("")
        tempRow.Cells.Add(collect(2))
        tempRow.Cells.Add(collect(3))
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells(3).Align = ceTe.DynamicPDF.HorizontalAlign.Right
        tempRow.Cells(4).Align = ceTe.DynamicPDF.HorizontalAlign.Right

        rowh = tempRow.ActualRowHeight

        ' Ascending under the same IS NOT NULL filter, so Item(0) holds the lowest recorded RH.
        DefaultView.Sort = "RH Asc"
        LevelValue = DefaultView.Item(0)("RH")
        DTime = DefaultView.Item(0)("EventTime")
        DNumber = DefaultView.Item(0)("TriggerNumber")
        DMethodID = DefaultView.Item(0)("TriggerMethodID")

        title = "RH Min"
        collect(0) = title
        collect(1) = Format(LevelValue, "f1") + " " + U.Units(7).Label
        If DMethodID = 0 Then
            collect(2) = "Signal " ' SIGNAL
        Else
            collect(2) = "Timer "
        End If
        collect(2) = collect(2) + " " + CType(DNumber, String)
        collect(3) = CType(DTime.ToLocalTime, String)

        ' This row reuses the WhiteSmoke color set for RH Max.
        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add(collect(0))
        tempRow.Cells.Add(collect(1))
        tempRow.Cells.Add("")
        tempRow.Cells.Add(collect(2))
        tempRow.Cells.Add(collect(3))
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells(3).Align = ceTe.DynamicPDF.HorizontalAlign.Right
        tempRow.Cells(4).Align = ceTe.DynamicPDF.HorizontalAlign.Right

        rowh = tempRow.ActualRowHeight

        ' Add the table to the document
        PDF_TableToPage(myPDF, LogoImage, "Report - Quick Ranges", PNumber, th, t)

    End Sub


    ''' <summary>
    ''' Emits the impact intensity page for events with EventClassificationID 1 or 3: a header with
    ''' the event count, rows of max, min, average, standard deviation and 90% and 95% at-or-below
    ''' values for acceleration and delta V, a row with two distribution charts, and a full-width
    ''' chart of every event's traces. With no matching events only the header row is output.
    ''' </summary>
    Public Sub Report_Shock(ByVal myPDF As ceTe.DynamicPDF.Document, ByVal LogoImage As ceTe.DynamicPDF.PageElements.Image, _
       ByRef PNumber As Integer, ByVal EventMaster_Filter As String, ByVal db As SaverXDataReader.SaverXEventReaderClass, ByVal DS As DataSet)
        ' collect starts with the three header texts and is later resized; VCollect holds the
        ' matching delta V texts, so collect(i) and VCollect(i) fill one row together.
        Dim tempRow As Row2, color As ceTe.DynamicPDF.Color, t As Table2, th As Single = 0, collect(2) As String
        Dim pwidth As Single, pheight As Single
        Dim Filter As String
        'Data
        Dim ADV As Single, VDV As Single
        Dim DefaultView As DataView, DefaultRowView As DataRowView
        Dim tc As Integer

        Dim UData() As UDataClass.UData
        Dim EventID As Integer

        Dim grafxx As Bitmap, grfxx As Graphics, Gcolor As System.Drawing.Color, TraceColor As System.Drawing.Color
        Dim buff() As JaldeTro.GraphScale
        Dim xmax As Single, r As RectangleF
        Dim hiddenr As Single

        hiddenr = 0
        ' The parentheses keep the OR inside the classification test, so the caller's filter and
        ' Summary=True apply to both classes.
        Filter = EventMaster_Filter + " AND (EventClassificationID=1 or EventClassificationID=3) AND Summary=True "

        ' Summary 
        ' --------
        DefaultView = New DataView(DS.Tables("Events"))
        DefaultView.RowFilter = Filter
        PDF_GetPageSize(pwidth, pheight)

        ' Table with three columns
        t = New Table2(0, 0, pwidth, pheight - InToPT(0.75))
        t.Border.LineStyle = LineStyle.None
        t.CellDefault.Border.Width = 0.25
        t.CellDefault.Border.Color = ceTe.DynamicPDF.RgbColor.Silver

        t.RepeatColumnHeaderCount = 1
        ' Label column 2 wide and two value columns of 2.75 each, 7.5 in total before InToPT.
        t.Columns.Add(InToPT(2))
        t.Columns.Add(InToPT(2.75))
        t.Columns.Add(InToPT(2.75))

        color = ceTe.DynamicPDF.RgbColor.WhiteSmoke

        tc = DefaultView.Count
        ' Twelve matching events give the header "12 Events"; each value header puts its unit
        ' label on a second line.
        collect(0) = CType(tc, String) + " Events"
        collect(1) = "Acceleraton" + vbNewLine + "(" + U.Units(0).Label + ")"
        collect(2) = "Delta V" + vbNewLine + "(" + U.Units(1).Label + ")"

        color = ceTe.DynamicPDF.RgbColor.Navy
        tempRow = Table_AddRow(t, color)
        tempRow.CellDefault.TextColor = ceTe.DynamicPDF.RgbColor.White
        tempRow.CellDefault.Align = TextAlign.Center
        tempRow.Cells.Add(collect(0))
        tempRow.Cells.Add(collect(1))
        tempRow.Cells.Add(collect(2))

        ' With no events the header-only table is still placed, so the page appears showing "0
        ' Events", and the method returns before any Item(0) lookup or chart.
        If tc = 0 Then
            PDF_TableToPage(myPDF, LogoImage, "Report - Impact Intensity", PNumber, th, t)
            Exit Sub
        End If

        ' color is Navy at this point, so the test yields White, and every statistics and chart
        ' row below uses that one color.
        If color Is ceTe.DynamicPDF.RgbColor.White Then
            color = ceTe.DynamicPDF.RgbColor.WhiteSmoke
        Else
            color = ceTe.DynamicPDF.RgbColor.White
        End If

        ' ReDim without Preserve empties collect into seven entries; slots 0 to 5 feed the six
        ' statistics rows in the same order as VCollect.
        ReDim collect(6)
        Dim VCollect(6) As String

        ' Find Max Acceleration
        ' ---------------------
        DefaultView.Sort = "QHLevel_A Desc"
        ' ADV keeps the raw, unscaled maximum; it is handed to LoadDataDistribution and later sets
        ' the vertical scale of the trace chart.
        ADV = DefaultView.Item(0)("QHLevel_A")
        collect(0) = Format(DefaultView.Item(0)("QHLevel_A") * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
        ' After the descending sort the last item holds the smallest value, so Max and Min come
        ' from the two ends of one sort.
        collect(1) = Format(DefaultView.Item(DefaultView.Count - 1)("QHLevel_A") * U.Units(0).Constant, "f2") + " " + U.Units(0).Label

        ' Compute uses the same Filter as the view, so the average covers exactly the rows counted
        ' in the header; scaling after averaging equals averaging the scaled values.
        collect(2) = Format(DS.Tables("Events").Compute("Avg(QHLevel_A)", Filter) * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
        ' A sample standard deviation needs at least two values, so a single event shows "-"
        ' instead.
        If DefaultView.Count > 1 Then
            collect(3) = Format(DS.Tables("Events").Compute("StDev(QHLevel_A)", Filter) * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
        Else
            collect(3) = "-"
        End If
        collect(6) = Format((DefaultView.Item(0)("QHLevel_A") * U.Units(0).Constant), "f2") + " " + U.Units(0).Label + _
            " (" + Format(DefaultView.Item(0)("QHLevel_V") * U.Units(1).Constant, "f1") + " " + U.Units(1).Label + ")"

        ' Find Max Delta V
        ' ----------------
        DefaultView.Sort = "QHLevel_V Desc"
        ' Delta V repeats the acceleration steps with Units(1) and one decimal place; VDV keeps
        ' its raw maximum for the trace chart's horizontal scale.
        VDV = DefaultView.Item(0)("QHLevel_V")
        VCollect(0) = Format(DefaultView.Item(0)("QHLevel_V") * U.Units(1).Constant, "f1") + " " + U.Units(1).Label
        VCollect(1) = Format(DefaultView.Item(DefaultView.Count - 1)("QHLevel_V") * U.Units(1).Constant, "f1") + " " + U.Units(1).Label

        VCollect(2) = Format(DS.Tables("Events").Compute("Avg(QHLevel_V)", Filter) * U.Units(1).Constant, "f1") + " " + U.Units(1).Label
        If DefaultView.Count > 1 Then
            VCollect(3) = Format(DS.Tables("Events").Compute("StDev(QHLevel_V)", Filter) * U.Units(1).Constant, "f1") + " " + U.Units(1).Label
        Else
            VCollect(3) = "-"
        End If
        VCollect(6) = Format(DefaultView.Item(0)("QHLevel_V") * U.Units(1).Constant, "f1") + " " + U.Units(1).Label + _
            " (" + Format(DefaultView.Item(0)("QHLevel_A") * U.Units(0).Constant, "f2") + " " + U.Units(0).Label + ")"

        ' Data Distribution 
        ' 
        Dim adata As UDataClass.UData = New UDataClass.UData
        Dim vdata As UDataClass.UData = New UDataClass.UData
        ' Each call fills a UData from the current view for one column, given that column's raw
        ' maximum and 0 or 1; Group(1) of the result feeds the percentile lookups and Group(0) the
        ' charts below.
        LoadDataDistribution(adata, DefaultView, "QHLevel_A", ADV, 0)
        LoadDataDistribution(vdata, DefaultView, "QHLevel_V", VDV, 1)
        ' The percentile values come back unscaled and get the same constant, format and label as
        ' Max and Min.
        collect(4) = Format(Analysis_DataDistribution_PcntAtOrBelow(adata.Group(1), 90) * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
        collect(5) = Format(Analysis_DataDistribution_PcntAtOrBelow(adata.Group(1), 95) * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
        VCollect(4) = Format(Analysis_DataDistribution_PcntAtOrBelow(vdata.Group(1), 90) * U.Units(1).Constant, "f1") + " " + U.Units(1).Label
        VCollect(5) = Format(Analysis_DataDistribution_PcntAtOrBelow(vdata.Group(1), 95) * U.Units(1).Constant, "f1") + " " + U.Units(1).Label

        'Max
        tempRow = Table_AddRow(t, color)
        ' Each statistics row holds a bold label, then the acceleration text, then the delta V
        ' text.
        tempRow.Cells.Add("Max")
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells.Add(collect(0))
        tempRow.Cells.Add(VCollect(0))
        hiddenr = tempRow.ActualRowHeight
        'Min
        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add("Min")
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells.Add(collect(1))
        tempRow.Cells.Add(VCollect(1))
        hiddenr = tempRow.ActualRowHeight
        'Avg
        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add("Average")
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells.Add(collect(2))
        tempRow.Cells.Add(VCollect(2))
        hiddenr = tempRow.ActualRowHeight
        'StdDev
        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add("Standard Deviation")
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells.Add(collect(3))
        tempRow.Cells.Add(VCollect(3))
        hiddenr = tempRow.ActualRowHeight

        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add("90% at or Below")
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells.Add(collect(4))
        tempRow.Cells.Add(VCollect(4))
        hiddenr = tempRow.ActualRowHeight

        tempRow = Table_AddRow(t, color)
        tempRow.Cells.Add("95% at or Below")
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        tempRow.Cells.Add(collect(5))
        tempRow.Cells.Add(VCollect(5))
        hiddenr = tempRow.ActualRowHeight

        tempRow = Table_AddRow(t, color)
        ' This row gets only its label here; the two chart images are added as they are drawn,
        ' filling all three columns.
        tempRow.Cells.Add("Event Distributions")
        tempRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
        hiddenr = tempRow.ActualRowHeight

        ' Bitmap Distribution Graphic
        ' -----------------------------
        Dim grafx As JaldeTro.UGraph = New JaldeTro.UGraph
        grfxx = Nothing
        r = New System.Drawing.RectangleF
        Gcolor = System.Drawing.Color.White
        xmax = 0
        ReDim buff(1)
        ' Each distribution chart gets a new 640 by 480 bitmap at 240 dpi, which GraphInitBmp
        ' receives together with grafx, grfxx and r.
        grafxx = New Bitmap(640, 480)
        GraphInitBmp(grafx, False, grafxx, grfxx, r)
        grafxx.SetResolution(240, 240)
        ' The X axis ends at the last X of Group(0), scaled and rounded by AutoScale125; buff(1)
        ' copies that range with Y fixed from 0 to 100.
        xmax = adata.Group(0).X(adata.Group(0).X.Length - 1)
        xmax *= U.Units(0).Constant
        buff(0).Xmin = 0
        buff(0).Xmax = AutoScale125(10, xmax)
        buff(1).Xmin = 0
        buff(1).Xmax = buff(0).Xmax
        buff(1).Ymin = 0
        buff(1).Ymax = 100
        ' Background, curve and scale are drawn in that order onto the same bitmap; the last
        ' argument is 0 here and 1 for the delta V chart, while the scale call is passed 3 in
        ' both.
        GraphDistributionAutoScale(adata.Group(0), buff(0), 0)
        GraphDistributionBackground(grafx, True, True, Gcolor, grfxx, r, buff, 0)
        GraphDistribution(grafx, adata, True, False, Gcolor, grfxx, r, buff, 0)
        GraphDistributionScale(grafx, True, False, Gcolor, grfxx, r, buff, 3)
        Dim gImage As ceTe.DynamicPDF.PageElements.Image
        ' The bitmap becomes an image element in the next cell of the distributions row.
        gImage = New ceTe.DynamicPDF.PageElements.Image(grafxx, 0, 0)
        tempRow.Cells.Add(gImage)

        ' A fresh bitmap is made for the delta V chart; grafx, r and buff are reused, and buff's
        ' ranges are set again before drawing.
        grafxx = New Bitmap(640, 480)
        GraphInitBmp(grafx, False, grafxx, grfxx, r)
        grafxx.SetResolution(240, 240)
        xmax = vdata.Group(0).X(vdata.Group(0).X.Length - 1)
        xmax *= U.Units(1).Constant
        buff(0).Xmin = 0
        buff(0).Xmax = AutoScale125(10, xmax)
        buff(1).Xmin = 0
        buff(1).Xmax = buff(0).Xmax
        buff(1).Ymin = 0
        buff(1).Ymax = 100
        GraphDistributionAutoScale(vdata.Group(0), buff(0), 0)
        GraphDistributionBackground(grafx, True, True, Gcolor, grfxx, r, buff, 1)
        GraphDistribution(grafx, vdata, True, False, Gcolor, grfxx, r, buff, 1)
        GraphDistributionScale(grafx, True, False, Gcolor, grfxx, r, buff, 3)
        gImage = New ceTe.DynamicPDF.PageElements.Image(grafxx, 0, 0)
        tempRow.Cells.Add(gImage)

        ' Graph of the Entire Shock
        ' ___________________________
        tempRow = Table_AddRow(t, color)
        ' Bitmap Shock Scope Graphic
        ' --------------------------
        grafxx = New Bitmap(1708, 1464)
        ' The trace chart uses a larger bitmap at the same 240 dpi, and its cell later spans all
        ' three columns.
        GraphInitBmp(grafx, False, grafxx, grfxx, r)
        grafxx.SetResolution(240, 240)
        ' UData gets two entries, passed to LoadQHShockUD for each event and then drawn.
        ReDim UData(1)
        ' Set Graph Scales
        ' ----------------
        grafx.ScaleLimit = 0
        TraceColor = System.Drawing.Color.White
        Dim Graph As JaldeTro.GraphScale
        ' The vertical axis runs from 0 to the rounded, scaled acceleration maximum ADV and the
        ' horizontal axis from 0 to the rounded, scaled delta V maximum VDV, so both axes are set
        ' by the largest summary values found above.
        Graph.Ymin = 0
        Graph.Ymax = AutoScale125(10, ADV * U.Units(0).Constant)

        Graph.Xmin = 0
        Graph.Xmax = AutoScale125(10, VDV * U.Units(1).Constant)
        ' Graph the traces of every recorded event
        ' -------------------------------
        GraphAccVel_Background(grafx, UData, False, False, TraceColor, grfxx, r, Graph, 0)
        ' The traces come from the EventsMaster table under the caller's filter alone, without the
        ' classification and Summary clauses used for the statistics.
        DefaultView = New DataView(DS.Tables("EventsMaster"))
        DefaultView.RowFilter = EventMaster_Filter

        ' The background is drawn once before this loop and each event's traces are drawn over it
        ' on the same bitmap, so all events appear together in one chart.
        For Each DefaultRowView In DefaultView
            EventID = DefaultRowView("EventMasterID")
            LoadQHShockUD(DS, UData, EventID, db, True, True)
            GraphAccVel_Traces(grafx, UData, False, False, TraceColor, grfxx, r, Graph, 0)
        Next
        gImage = New ceTe.DynamicPDF.PageElements.Image(grafxx, 0, 0)
        tempRow.Cells.Add(gImage)
        ' ColumnSpan 3 lets the single image cell cover the whole table width.
        tempRow.Cells(0).ColumnSpan = 3

        hiddenr = tempRow.ActualRowHeight

        ' Add the table to the document
        PDF_TableToPage(myPDF, LogoImage, "Report - Impact Intensity", PNumber, th, t)

    End Sub
End Module
