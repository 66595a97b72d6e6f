' Builds the vibration orientation page of an event report as a PDF table. Report_VibDir filters
' the Events table to summary events of classification 2 and finds, for each event, which of
' channels 1 to 3 had the largest GRMS. It then tallies those winning channels. Each channel's
' subset goes to Stats_Vib, whose results fill count, percentage and statistic rows in
' unit-converted RMS. The percentages also drive a pie chart, drawn into a bitmap and placed
' beside those rows. The finished table is nested in a one-column outer table and handed to
' PDF_TableToPage, with the page number passed by reference.
Imports SaverXDataReader
Imports UDataClass
Imports JaldeTro
Imports SaverXHardware
Imports SaverAPI
Imports SaverXUnitConverstions
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports DesktopEdition

Partial Module SaverX_PDF

#Region "Event Reports"


    ''' <summary>
    ''' DS must hold an Events table with a primary key on EventID and an EventsDetailVib relation
    ''' to detail rows that carry Channel and GRMS. EventMaster_Filter must be a valid DataView row
    ''' filter expression on its own.
    ''' </summary>
    Sub Report_VibDir(ByVal myPDF As Document, ByVal LogoImage As ceTe.DynamicPDF.PageElements.Image, ByRef PNumber As Integer, ByVal EventMaster_Filter As String, ByVal db As SaverXEventReaderClass, ByVal DS As DataSet)

        ' X is the Static x location in decimal inches
        ' Y is the Starting Y location in decimal Inches.   Each insert will increment down the Y value.

        Dim dr As DataRow

        ' Statistic results in display order: index 0 is Top/Bottom (channel 3), 1 is Front/Back
        ' (channel 2) and 2 is Left/Right (channel 1). Entries 3 to 6 are not filled here.
        Dim D As SumResults()

        Dim ev_all As DataTable
        Dim VibView As DataView
        Dim rCh As DataRow()
        Dim r As DataRow
        Dim p As Integer
        Dim g As Graphics
        Dim c As ceTe.DynamicPDF.Color
        Dim bgColor As System.Drawing.Color
        Dim scales As GraphScale()
        Dim r2 As Row2
        Dim t As Table2

        Dim x As Single
        Dim y As Single
        Dim TextString(3) As String
        Dim pW As Single
        Dim pH As Single
        Dim NewTableRow As Row2
        Dim NewTable As Table2
        Dim bg As Single
        ' Only entries 0 to 2 are filled, in the same column order as D. They feed both the
        ' percent row and the pie chart.
        Dim rPercent(6) As Single
        Dim D1 As UData()
        Dim dView As DataView
        Dim str As String
        Dim md As Single
        Dim rv As DataRowView
        Dim r_bounds As RectangleF
        Dim img As ceTe.DynamicPDF.PageElements.Image
        Dim bmp As Bitmap
        Dim GW As UGraph
        Dim colors As System.Drawing.Color()
        Dim legend_text As String()
        Dim cnt As Integer
        Const str_pOrient As String = "Vibration Orientation"

        ReDim D1(2)

        x = 0
        y = 0

        ReDim D(6)

        ' Filter on Non-Save Actions

        str = EventMaster_Filter & " AND (EventClassificationID=2) AND Summary=True "

        ' Create the Summarized events
        dView = New DataView(DS.Tables("Events"))
        ' The caller's filter is joined without parentheses, so an OR inside it binds looser than
        ' the appended ANDs. A filter of "A OR B" becomes A OR (B AND classification AND summary).
        dView.RowFilter = str

        ' Report - Summary
        PDF_GetPageSize(pW, pH)
        NewTable = New Table2(0, 0, pW, 1)

        NewTable.Columns.Add(pW)
        NewTable.Border.LineStyle = LineStyle.None
        NewTable.CellDefault.Border.LineStyle = LineStyle.None
        c = RgbColor.WhiteSmoke

        ' Create the subtable for the Table2 Cell
        t = New Table2(0, 0, pW, 1)
        t.Border.LineStyle = LineStyle.None
        t.CellDefault.Border.Width = 0.25
        t.CellDefault.Border.Color = RgbColor.Silver
        t.RepeatColumnHeaderCount = 1

        ' The four fixed columns total 5 inches, and the last column takes whatever is left of the
        ' page width pW. That last column later holds the pie chart.
        t.Columns.Add(InToPT(2))
        t.Columns.Add(InToPT(1))
        t.Columns.Add(InToPT(1))
        t.Columns.Add(InToPT(1))
        t.Columns.Add(pW - InToPT(5))
        ' cnt counts every filtered event, including any that yield no winning channel below.
        ' Because of that, the three percentages can add up to less than 100.
        cnt = dView.Count

        ' Create Row
        c = RgbColor.Navy
        NewTableRow = Table_AddRow(t, c)
        NewTableRow.CellDefault.TextColor = RgbColor.White
        NewTableRow.CellDefault.Align = TextAlign.Center
        NewTableRow.Cells.Add(str_pOrient & " Overview")
        NewTableRow.Cells.Add("Top/Bottom" & vbCrLf & "rms")
        NewTableRow.Cells.Add("Front/Back" & vbCrLf & "rms")
        NewTableRow.Cells.Add("Left/Right" & vbCrLf & "rms")
        NewTableRow.Cells.Add(cnt & " Events")
        NewTableRow.Cells(0).Align = TextAlign.Left

        c = RgbColor.White
        ' Here is where it gets tricky.  I cant loop through the events, I have to loop through
        ' the channels and sort the data by channel biggest to smallest, then count the number

        ' Ok, so cant use the Data Reader, Have to use the DataSet and Relations.  Change to the 
        ' envets dataview of sum only events and bound to dView

        ev_all = New DataTable
        ev_all.Namespace = "VibSummary"
        ev_all.Columns.Add(New DataColumn("EventID", GetType(Integer)))
        ev_all.Columns.Add(New DataColumn("Channel", GetType(Integer)))
        ev_all.Columns.Add(New DataColumn("GRMS", GetType(Single)))

        For Each rv In dView

            ' Get the set of hits
            r = DS.Tables("Events").Rows.Find(rv.Item("EventID"))
            ' Find needs EventID to be the Events primary key. Each lookup succeeds because dView
            ' is built over that same table.
            rCh = r.GetChildRows("EventsDetailVib")
            p = 0
            md = 0

            For Each dR In rCh
                ' Only check Vibration Channels.
                If dR.Item("Channel") >= 1 And dR.Item("Channel") <= 3 Then
                    ' Using >= means a tie goes to the later detail row in child order. Because md
                    ' starts at 0, a GRMS of exactly zero still picks a channel, while negative
                    ' readings never do.
                    If dR.Item("GRMS") >= md Then
                        p = dR.Item("Channel")
                        md = dR.Item("GRMS")
                    End If
                End If
            Next


            ' Events with no detail row on channels 1 to 3 (or only negative GRMS) are left out of
            ' ev_all, but they still count in cnt.
            If p > 0 Then
                ev_all.Rows.Add(rv.Item("EventID"), p, md)
            End If

        Next

        ' Do this quick and dirty.  Gonna create a dataview and rowfilter it by channel
        VibView = New DataView(ev_all)
        VibView.RowFilter = "Channel=3"
        ' Each share is relative to all filtered events; for example, 8 channel-3 winners out of
        ' 10 events gives 80. With no events at all, cnt is 0 and the floating division 0/0 yields
        ' NaN rather than raising.
        rPercent(0) = (VibView.Count / cnt) * 100
        ' Stats_Vib gets the channel-filtered view, the full table and this column's slots in D
        ' and D1. The rows below read D(i).Cnt and the D(i).D fields, so this call must run before
        ' them.
        Stats_Vib(VibView, ev_all, D(0), D1(0))

        VibView.RowFilter = "Channel=2"
        rPercent(1) = (VibView.Count / cnt) * 100
        Stats_Vib(VibView, ev_all, D(1), D1(1))

        VibView.RowFilter = "Channel=1"
        rPercent(2) = (VibView.Count / cnt) * 100
        Stats_Vib(VibView, ev_all, D(2), D1(2))

        ' Add Row
        NewTableRow = Table_AddRow(t, c)

        ' Add Cell
        NewTableRow.Cells.Add("Number of Events")

        ' Change Font
        NewTableRow.Cells(0).Font = Font.HelveticaBold


        ' Add Cell
        NewTableRow.Cells.Add(D(0).Cnt)
        NewTableRow.Cells.Add(D(1).Cnt)
        NewTableRow.Cells.Add(D(2).Cnt)

        bg = NewTableRow.ActualRowHeight

        ' Add Percent Row
        NewTableRow = Table_AddRow(t, c)
        NewTableRow.Cells.Add("% Occurance")
        NewTableRow.Cells(0).Font = Font.HelveticaBold
        ' Format "f0" rounds to a whole number, so 66.67 prints as "67%".
        NewTableRow.Cells.Add(Format(rPercent(0), "f0") & "%")
        NewTableRow.Cells.Add(Format(rPercent(1), "f0") & "%")
        NewTableRow.Cells.Add(Format(rPercent(2), "f0") & "%")
        bg = NewTableRow.ActualRowHeight

        NewTableRow = Table_AddRow(t, c)
        ' This row only labels the unit: a single navy cell with the current unit's label. It has
        ' no per-channel values.
        NewTableRow.Cells.Add(U.Units(0).Label & " RMS")
        NewTableRow.Cells(0).BackgroundColor = RgbColor.Navy
        NewTableRow.Cells(0).TextColor = RgbColor.White
        bg = NewTableRow.ActualRowHeight

        ' Add Max Row
        NewTableRow = Table_AddRow(t, c)
        NewTableRow.Cells.Add("Max")
        NewTableRow.Cells(0).Font = Font.HelveticaBold
        ' Stored values are scaled by U.Units(0).Constant and rounded to three decimals. For
        ' example, 0.1234 with a constant of 2 prints "0.247" followed by the label and "RMS". The
        ' Min, Average, Standard Deviation, 90% and 95% rows below follow the same pattern.
        NewTableRow.Cells.Add(Format(D(0).D.max * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(1).D.max * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(2).D.max * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")

        bg = NewTableRow.ActualRowHeight

        ' Add Min Row
        NewTableRow = Table_AddRow(t, c)
        NewTableRow.Cells.Add("Min")
        NewTableRow.Cells(0).Font = Font.HelveticaBold
        NewTableRow.Cells.Add(Format(D(0).D.min * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(1).D.min * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(2).D.min * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        bg = NewTableRow.ActualRowHeight

        ' Add Average Row
        NewTableRow = Table_AddRow(t, c)
        NewTableRow.Cells.Add("Average")
        NewTableRow.Cells(0).Font = Font.HelveticaBold
        NewTableRow.Cells.Add(Format(D(0).D.avg * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(1).D.avg * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(2).D.avg * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        bg = NewTableRow.ActualRowHeight

        ' Add std Row
        NewTableRow = Table_AddRow(t, c)
        NewTableRow.Cells.Add("Standard Deviation")
        NewTableRow.Cells(0).Font = Font.HelveticaBold
        NewTableRow.Cells.Add(Format(D(0).D.std * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(1).D.std * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(2).D.std * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        bg = NewTableRow.ActualRowHeight

        NewTableRow = Table_AddRow(t, c)
        NewTableRow.Cells.Add("90% at or Below")
        NewTableRow.Cells(0).Font = Font.HelveticaBold
        NewTableRow.Cells.Add(Format(D(0).D.pct_90 * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(1).D.pct_90 * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(2).D.pct_90 * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        bg = NewTableRow.ActualRowHeight

        NewTableRow = Table_AddRow(t, c)
        NewTableRow.Cells.Add("95% at or Below")
        NewTableRow.Cells(0).Font = Font.HelveticaBold
        NewTableRow.Cells.Add(Format(D(0).D.pct_95 * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(1).D.pct_95 * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        NewTableRow.Cells.Add(Format(D(2).D.pct_95 * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
        bg = NewTableRow.ActualRowHeight

        ' Pie Chart

        GW = New UGraph
        g = Nothing
        r_bounds = Nothing
        bgColor = System.Drawing.Color.White
        ReDim scales(1)
        bmp = New Bitmap(640, 480)
        ' g and r_bounds start as Nothing and are set by GraphInitBmp. The plotting calls below
        ' draw through them onto bmp.
        GraphInitBmp(GW, False, bmp, g, r_bounds)
        bmp.SetResolution(240, 240)

        p = 1
        ReDim colors(5)
        ReDim legend_text(5)

        colors(0) = System.Drawing.Color.Bisque : colors(1) = System.Drawing.Color.Yellow : colors(2) = System.Drawing.Color.Wheat

        colors(3) = System.Drawing.Color.Blue : colors(4) = System.Drawing.Color.Coral : colors(5) = System.Drawing.Color.Brown

        legend_text(0) = "Top/Bottom - " & Format(rPercent(0), "f0") & "%"
        legend_text(1) = "Front/Back - " & Format(rPercent(1), "f0") & "%"
        legend_text(2) = "Left/Right - " & Format(rPercent(2), "f0") & "%"

        GW.pieProperties.StartAngle = 0
        GW.pieProperties.labelInPie = 0 ' No
        GW.pieProperties.labelOffset = 15
        ' PlotPie and PlotPieLabel both receive rPercent together with 0 and 2. These match the
        ' three filled entries of rPercent and legend_text.
        GW.PlotPie(p, g, r_bounds, colors, rPercent, 0, 2)
        GW.PlotPieLabel(p, g, r_bounds, legend_text, rPercent, 0, 2)
        ' Only the drawing surface is released here. bmp itself must stay alive, because the PDF
        ' image is built from it on the next line.
        g.Dispose()

        img = New ceTe.DynamicPDF.PageElements.Image(bmp, 0, 0)

        ' Add to table at second row.
        t.Rows(1).Cells.Add(img)
        ' Adjust spans
        t.Rows(1).Cells(4).RowSpan = 16

        ' The inner table's height is taken from GetRequiredHeight only after the image and its
        ' span are in place, so the chart's height is counted.
        bg = t.Rows(1).ActualRowHeight
        ' Resize table
        t.Height = t.GetRequiredHeight

        ' Add Rows
        r2 = NewTable.Rows.Add(8)
        ' Add table to the row
        r2.Cells.Add(t)
        ' The outer table's height is likewise recomputed after the inner table has been added as
        ' its single cell.
        bg = r2.ActualRowHeight
        NewTable.Height = NewTable.GetRequiredHeight

        ' y is still 0 here, and PNumber is passed through by reference along with the page title.
        PDF_TableToPage(myPDF, LogoImage, "Report - Vibration Orientation", PNumber, y, NewTable)

    End Sub

#End Region

End Module
