' Builds one "Vibration Intensity" PDF page for each enabled channel from 1 to 9, and writes PNG
' and CSV side files to ExportPath. Events come from the Events table, filtered by
' EventMaster_Filter plus classification 2 and Summary, and sorted by QHLevel_RMS descending;
' every channel reuses that one view. For each channel, its GRMS values go through Stats_Vib to
' fill an upper statistics table and a distribution graph. Each event's PSD is then loaded with
' LoadEventData and binned into 1 dB levels, giving a histogram, cumulative percentages, six
' percentile spectra and a coloured intensity map for a lower table. Both tables are stacked into
' one table and passed to PDF_TableToPage together with PNumber, which is taken by reference so
' the caller sees the page count that follows.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports JaldeTro
Imports UDataClass
Imports SaverXDataReader
Imports SaverXUnitConverstions
Imports RenderUSA

''' <summary>
''' SaverX PDF Report
''' This handles all the details for generating SaverX PDF Report.
''' </summary>
Partial Module SaverX_PDF
    ''' <summary>
    ''' Adds pages to myPDF. Custom_CPS is an extra percentile that joins the fixed 100, 99, 95, 90
    ''' and 80 levels in the spectra, the CSV exports and the summary rows. ExportPath is joined to
    ''' file names by plain concatenation, so it must already end with a directory separator.
    ''' </summary>
    Sub Report_VibIntensity(ByVal myPDF As Document, ByVal LogoImage As Image, ByRef PNumber As Integer, _
                             ByVal EventMaster_Filter As String, _
        ByVal db As SaverXEventReaderClass, ByVal DS As DataSet, ByVal ExportPath As String, ByVal Custom_CPS As Single)

        ' The full database path goes to every ExportPSD call. The bare file name below becomes
        ' the prefix of every exported file.
        Dim FullExportPath As String = db.DBName
        Dim ExportFileSpec As String = System.IO.Path.GetFileName(db.DBName)
        Dim Title As String = ""
        Dim ExportFullPath As String = ""
        Dim ExportPathFile As String = ""
        Dim SysTitle As String = ""
        Dim Col0Wd As Single
        Dim Col1Wd As Single
        Dim CahnWd As Single
        Dim b() As String = {Nothing, Nothing, Nothing, Nothing}
        Dim PageNum As Single
        Dim RowHt As Single
        Dim TitleRowHt As Single = 0
        Dim ColorRowHt As Single = 0
        Dim ChanIndex As Integer
        Dim PDF_Table_Wd As Single
        Dim PDF_Page_Ht As Single

        Dim COPY_ChanOnOff() As Boolean
        Dim EventID As Single
        Dim cnt As Integer
        Dim TopNm As String
        Dim MastNm As String
        Dim SummaryNumID As Integer
        Dim SearchCriteria As String

        Dim SummaryOn As Boolean    'Show Summary

        Dim myIMG_Table As Image

        Dim J As Integer
        Dim Limit As Single
        Dim TotalEvents As Integer
        Dim Rg As Single

        Dim CalcPcntID As Integer
        Dim CalcPcnt As Integer
        Dim pct_list(,) As Single

        Dim FIND As String
        Dim FilterTxt As String
        Dim EventMasterView As DataView
        Dim ChanNum As Integer

        Dim EventList As DataView
        Dim EventList_Unique As DataTable

        Dim myRow As Row2
        Dim IMG_Width As Single
        Dim IMG_Height As Single

        Dim VibData As UData
        Dim VibData2() As UData

        Dim myFont As Font
        Dim i As Integer        'General Use - Standard counter

        Dim message As String
        Dim k As Integer
        Dim REF(,) As Integer


        Dim X() As Single
        Dim Y() As Single
        Dim copy_date As Boolean
        Dim copy_ID As Boolean
        Dim m As Integer
        Dim S As Single
        Dim stop_point As Boolean
        Dim str As String
        Dim stats As SumResults
        Dim RemarkTable As Table2
        Dim RowIndex As Integer


        Dim graphImage() As System.Drawing.Bitmap
        Dim vb As Byte


        Dim EventView As DataView
        Dim myVibView As DataView


        Dim SmallFontSize As Single
        Dim Table_Fontsize As Single
        Dim TypicalFont As Font


        PageNum = 0
        ChanIndex = 0

        VibData = New UDataClass.UData
        ' Strips the extension from the prefix. Replace is case-sensitive and removes the text
        ' anywhere in the name, not only at the end.
        ExportFileSpec = ExportFileSpec.Replace(".SXe", "")

        ' EventMaster_Filter is joined with AND to the extra conditions here and to the channel
        ' test below, so it must be a complete DataView filter expression on its own.
        Dim EventFilter As String = EventMaster_Filter & " AND (EventClassificationID=2) AND Summary=True "


        Dim title1 As String = ""

        EventView = New DataView(DS.Tables("Events"))
        EventView.RowFilter = EventFilter
        ' With the descending sort, row 0 is the event with the highest QHLevel_RMS; that event's
        ' data sizes the PSD arrays further down.
        EventView.Sort = "QHLevel_RMS DESC"

        ' Fills the usable table width and page height by reference. The width sets the total
        ' column width of every table built here.
        PDF_GetPageSize(PDF_Table_Wd, PDF_Page_Ht)

        ' One view serves all nine channels; only its RowFilter changes on each pass.
        myVibView = New DataView(DS.Tables("EventsMasterChannels"))

        '--------------------------------------------------------------------------------
        'For Loop is Channels 1 - 9
        '--------------------------------------------------------------------------------
        For ChanNum = 1 To 9

            ' Master filter plus this channel number. If several rows match, only the first is
            ' examined.
            myVibView.RowFilter = EventMaster_Filter & " AND (Channel = " & ChanNum & ")"
            myVibView.Sort = "Channel ASC"

            If myVibView.Count = 0 Then Continue For

            Dim drv As DataRowView = myVibView.Item(0)


            ' A channel that is switched off, or has no master row, produces no page and no export
            ' files.
            If drv("Channel") > 0 And drv("ChanOnOff") = True Then

                ChanIndex = drv("Channel")

                Dim ChanTitle As String = ""

                ChanTitle = "Channel " & ChanIndex & " - " & drv("Description")

                '-------------------------------------------------------------------------------------
                ' Need to Look for Vibration Data.....
                '-------------------------------------------------------------------------------------

                Dim MainTable As New Table2(0, 0, PDF_Table_Wd, 1)
                ' One full-width column. The page is assembled as three stacked rows: the
                ' statistics table, a blank spacer and the PSD table.
                MainTable.Columns.Add(PDF_Table_Wd)
                MainTable.Border.LineStyle = LineStyle.None
                MainTable.CellDefault.Border.LineStyle = LineStyle.None

                Dim Col3_header As Table2


                Dim Color1 As ceTe.DynamicPDF.Color = RgbColor.WhiteSmoke

                ' Three columns of 2 in, 1 in and the remaining width; they add up to
                ' PDF_Table_Wd. The third column holds the graph.
                Col3_header = New Table2(0, 0, PDF_Table_Wd, 1)
                Col3_header.Border.LineStyle = LineStyle.None
                Col3_header.CellDefault.Border.Width = 0.25
                Col3_header.CellDefault.Border.Color = RgbColor.Silver

                ' Row 0, the navy title row, repeats if the table breaks across pages.
                Col3_header.RepeatColumnHeaderCount = 1
                Col3_header.Columns.Add(InToPT(2))
                Col3_header.Columns.Add(InToPT(1))
                Col3_header.Columns.Add(PDF_Table_Wd - InToPT(3))

                ' Counts every event that passes the filter, not only events with data on this
                ' channel. This count is the divisor for the cumulative percentages later on.
                TotalEvents = EventView.Count

                Color1 = RgbColor.Navy

                ' Title row. Its third cell carries the channel number and description.
                myRow = Table_AddRow(Col3_header, Color1)
                myRow.CellDefault.TextColor = RgbColor.White
                myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
                myRow.Cells.Add("Vibration Intensity by Event RMS")
                myRow.Cells.Add("")
                myRow.Cells.Add("Event Distributions" & vbCrLf & ChanTitle)
                myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Left

                '-----------------------------------------------------------------------
                'Iterate through all the events
                '-----------------------------------------------------------------------

                Dim DR_Vib() As DataRow

                '----------------------------------------------
                'Load Data
                '----------------------------------------------
                Dim dt As New DataTable()
                ' Ev and G hold the current event row and GRMS value while dt is filled.
                Dim Ev As DataRow
                Dim G As Single

                dt.Namespace = "VibSummary"

                dt.Columns.Add(New DataColumn("EventID", GetType(Int32)))
                dt.Columns.Add(New DataColumn("GRMS", GetType(Single)))

                ' Adds one (EventID, GRMS) row for each EventsDetailVib child record of this
                ' channel. An event with several such records contributes several values; an event
                ' with none contributes nothing.
                For Each EV_RV As DataRowView In EventView
                    ' Rows.Find searches by primary key, so the Events table must have EventID set
                    ' as its key.
                    Ev = DS.Tables("Events").Rows.Find(EV_RV("EventID"))

                    DR_Vib = Ev.GetChildRows("EventsDetailVib")
                    For Each DR In DR_Vib
                        If DR("Channel") = ChanIndex Then
                            G = DR("GRMS")
                            dt.Rows.Add(EV_RV("EventID"), G)
                        End If
                    Next
                Next

                ' A channel with no GRMS rows gets no page. Because dt can only have rows when
                ' EventView holds events, this also ensures EventView is non-empty in the PSD
                ' section.
                If dt.Rows.Count = 0 Then Continue For

                Dim V As DataView = New DataView(dt)

                ' Stats_Vib fills stats with the count, extremes, mean, standard deviation and
                ' 90th and 95th percentile values shown below. It also fills the distribution
                ' curve in VibData that the graph plots.
                Stats_Vib(V, dt, stats, VibData)

                Dim pdfbmp As PageElement

                Color1 = RgbColor.White
                ' This becomes Rows(1). It gets a third cell later for the graph.
                myRow = Table_AddRow(Col3_header, Color1)
                myRow.Cells.Add("Number of Events")
                myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                myRow.Cells.Add(CStr(stats.Cnt))
                RowHt = myRow.ActualRowHeight


                myRow = Table_AddRow(Col3_header, Color1)
                ' Section heading. U.Units(0) supplies both the label and the factor applied to
                ' every stored value below; for example, a max of 0.5 with Constant 2 prints
                ' "1.000".
                myRow.Cells.Add(U.Units(0).Label & " RMS")
                myRow.Cells(0).BackgroundColor = RgbColor.Navy
                myRow.Cells(0).TextColor = RgbColor.White
                RowHt = myRow.ActualRowHeight

                myRow = Table_AddRow(Col3_header, Color1)
                myRow.Cells.Add("Max")
                myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                myRow.Cells.Add(Format(stats.D.max * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
                RowHt = myRow.ActualRowHeight

                myRow = Table_AddRow(Col3_header, Color1)
                myRow.Cells.Add("Min")
                myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                myRow.Cells.Add(Format(stats.D.min * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")


                RowHt = myRow.ActualRowHeight
                myRow = Table_AddRow(Col3_header, Color1)
                myRow.Cells.Add("Average")
                myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                myRow.Cells.Add(Format(stats.D.avg * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
                RowHt = myRow.ActualRowHeight

                myRow = Table_AddRow(Col3_header, Color1)
                myRow.Cells.Add("Standard Deviation")
                myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                myRow.Cells.Add(Format(stats.D.std * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
                RowHt = myRow.ActualRowHeight

                ' Both percentile rows use the values Stats_Vib returned, scaled like the other
                ' rows.
                myRow = Table_AddRow(Col3_header, Color1)
                myRow.Cells.Add("90% at or Below")
                myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                myRow.Cells.Add(Format(stats.D.pct_90 * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
                RowHt = myRow.ActualRowHeight

                myRow = Table_AddRow(Col3_header, Color1)
                myRow.Cells.Add("95% at or Below")
                myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                myRow.Cells.Add(Format(stats.D.pct_95 * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
                RowHt = myRow.ActualRowHeight

                'Add Image Here 
                Dim g2 As New UGraph
                Dim cg As System.Drawing.Graphics = Nothing
                Dim GXR As System.Drawing.RectangleF = Nothing
                Dim sc() As GraphScale
                Dim BkColor As System.Drawing.Color

                BkColor = System.Drawing.Color.White
                ReDim sc(1)

                Dim img As System.Drawing.Bitmap
                ' Small bitmap for the PDF cell. GraphInitBmp prepares cg and the plot rectangle
                ' GXR that every graph call then draws through.
                img = New System.Drawing.Bitmap(450, 192)
                GraphInitBmp(g2, False, img, cg, GXR)

                ' sc(0) runs on X from 0 to the last X value of the distribution curve. sc(1)
                ' copies that X range with a fixed 0 to 100 Y axis.
                sc(0).Xmin = 0
                sc(0).Xmax = VibData.Group(0).X(VibData.Group(0).X.Length - 1)

                sc(1).Xmin = sc(0).Xmin
                sc(1).Xmax = sc(0).Xmax
                sc(1).Ymin = 0
                sc(1).Ymax = 100

                ' Autoscaling adjusts sc(0) from the curve before the background, curve and scale
                ' are drawn onto the same bitmap.
                SaverX_Module2.GraphDistributionAutoScale(VibData.Group(0), sc(0), 0)

                GraphDistributionBackground(g2, True, True, BkColor, cg, GXR, sc, 0)
                GraphDistribution(g2, VibData, True, False, BkColor, cg, GXR, sc, 0)

                GraphDistributionScale(g2, True, False, BkColor, cg, GXR, sc, 3)

                Dim sc1 As GraphScale

                myIMG_Table = New Image(img, 0, 0)
                ' Rows(1) is the "Number of Events" row, which already has two cells, so the image
                ' lands in the third column. A span of 8 covers every row from "Number of Events"
                ' down to "95% at or Below".
                Col3_header.Rows(1).Cells.Add(myIMG_Table)
                Col3_header.Rows(1).Cells(2).RowSpan = 8
                RowHt = Col3_header.Rows(1).ActualRowHeight
                ' The height is recomputed after the image and row span change the layout. Without
                ' this, the nested table keeps the height of 1 it was constructed with.
                Col3_header.Height = Col3_header.GetRequiredHeight

                ' The same graph is redrawn at 640x360 only for the PNG file; this larger copy is
                ' not placed in the PDF.
                img = New System.Drawing.Bitmap(640, 360)
                GraphInitBmp(g2, False, img, cg, GXR)

                SaverX_Module2.GraphDistributionAutoScale(VibData.Group(0), sc(0), 0)

                GraphDistributionBackground(g2, True, True, BkColor, cg, GXR, sc, 0)
                GraphDistribution(g2, VibData, True, False, BkColor, cg, GXR, sc, 0)

                GraphDistributionScale(g2, True, False, BkColor, cg, GXR, sc, 3)

                FIND = "Event Intensity Distribution"
                Title = FIND

                ' For example, prefix Run1 on channel 2 gives
                ' Run1_CH2_Event_Intensity_Distribution.png.
                ExportPathFile = ExportFileSpec & "_CH" & CStr(ChanIndex) & "_" & Title & ".png"
                ExportPathFile = ExportPathFile.Replace(" ", "_")
                ExportPathFile = ExportPath & ExportPathFile

                img.Save(ExportPathFile, System.Drawing.Imaging.ImageFormat.Png)

                '-----------------------------------------------------------------

                Dim Col3_header0 As Table2

                ' Same three-column layout as the statistics table, used for the PSD section.
                Col3_header0 = New Table2(0, 0, PDF_Table_Wd, 1)
                Col3_header0.Border.LineStyle = LineStyle.None
                Col3_header0.CellDefault.Border.Width = 0.25
                Col3_header0.CellDefault.Border.Color = RgbColor.Silver

                Col3_header0.RepeatColumnHeaderCount = 1
                Col3_header0.Columns.Add(InToPT(2))
                Col3_header0.Columns.Add(InToPT(1))
                Col3_header0.Columns.Add(PDF_Table_Wd - InToPT(3))

                Color1 = RgbColor.Navy

                myRow = Table_AddRow(Col3_header0, Color1)
                myRow.CellDefault.TextColor = RgbColor.White
                myRow.CellDefault.Align = ceTe.DynamicPDF.TextAlign.Center
                myRow.Cells.Add("Vibration Intensity by Event PSD")
                myRow.Cells.Add("")
                myRow.Cells.Add(ChanTitle)
                myRow.Cells(0).Align = ceTe.DynamicPDF.TextAlign.Left

                '------------------------------------------------------------------------------------
                'Plot IntensityMap
                '     - Plot Image
                'Create the PSD Constructed Probability Plots
                '       - Save each as a CSV
                '------------------------------------------------------------------------------------

                g2 = New UGraph
                ' Fresh graph object and bitmap for the intensity map, cleared to white before
                ' anything is drawn.
                img = New System.Drawing.Bitmap(672, 480)
                GraphInitBmp(g2, False, img, cg, GXR)

                cg.Clear(System.Drawing.Color.White)

                Dim EventID_ As Integer
                Dim VD As UData
                VD = New UData


                m = 0
                ' When this point is reached, the earlier check on dt means EventView already
                ' holds at least one event.
                If EventView.Count <> 0 Then

                    ' The top-RMS event is loaded only to size REF and pct_list from its Group(0)
                    ' length. Inside the loop, LoadEventData refills VD for each event.
                    EventID_ = EventView.Item(0)("EventID")
                    LoadEventData(EventID_, VD, True, db)

                    ' 131 levels with indexes 0 to 130, one per dB.
                    ReDim X(130)
                    ReDim REF(130, VD.Group(0).DataLength - 1)
                    ReDim pct_list(130, VD.Group(0).DataLength - 1)

                    Dim CalcPcntID_Max As Integer = VD.Group(0).DataLength

                    Dim hz As Single
                    Const dB_Base As Integer = 130

                    Dim fi As Integer
                    fi = 0
                    Do
                        ' X(fi) = 10^-((130 - fi)/10). Level 0 is 1E-13, level 100 is 1E-3 and
                        ' level 130 is 1, so each step is one tenth of a decade.
                        hz = (0 - (dB_Base - fi) / 10)
                        X(fi) = 10 ^ hz
                        fi = fi + 1
                    Loop While fi <= dB_Base

                    m = 0

                    For Each vr As DataRowView In EventView

                        EventID_ = vr("EventID")

                        LoadEventData(EventID_, VD, True, db)

                        ' ReDim Preserve can only grow the last dimension. Here it widens both
                        ' arrays when an event has more points, and the counts already gathered
                        ' are kept.
                        If VD.Group(0).DataLength > CalcPcntID_Max Then
                            ReDim Preserve REF(130, VD.Group(0).DataLength - 1)
                            ReDim Preserve pct_list(130, VD.Group(0).DataLength - 1)
                            CalcPcntID_Max = VD.Group(0).DataLength
                        End If

                        ' Bin 0 is skipped. Non-positive values have no logarithm, so they are
                        ' never counted.
                        For CalcPcntID = 1 To VD.Group(3).DataLength - 1
                            If VD.Group(3).CH(ChanIndex).Y(CalcPcntID) > 0 Then

                                ' This reduces to 130 + 10*log10(y), the inverse of the X formula,
                                ' rounded when stored as an Integer. For example, y = 0.001 gives
                                ' 130 - 30 = 100, matching X(100). Values below 1E-13 or above 1
                                ' are clamped to levels 0 and 130.
                                CalcPcnt = 130 - (Math.Log10(VD.Group(3).CH(ChanIndex).Y(CalcPcntID))) * 10 * -1
                                If CalcPcnt < 0 Then CalcPcnt = 0
                                If CalcPcnt > 130 Then CalcPcnt = 130

                                ' REF(level, bin) counts how many events have this PSD level at
                                ' this frequency bin. m tracks the largest count in any cell; it
                                ' later sets the first colour threshold.
                                REF(CalcPcnt, CalcPcntID) = REF(CalcPcnt, CalcPcntID) + 1

                                If m < REF(CalcPcnt, CalcPcntID) Then
                                    m = REF(CalcPcnt, CalcPcntID)
                                End If
                            End If
                        Next


                    Next

                    cnt = 0

                    ' Uses the Group(3) length of the last event loaded. A running sum over
                    ' levels, from low to high, gives the percentage of events at or below each
                    ' level. For example, with 10 events and 3 counted in levels 0 to 100,
                    ' pct_list(100, bin) is 30. Events skipped for non-positive values stop level
                    ' 130 from reaching 100%.
                    For CalcPcntID = 1 To VD.Group(3).DataLength - 1
                        cnt = 0
                        For CalcPcnt = 0 To 130
                            cnt = cnt + REF(CalcPcnt, CalcPcntID)
                            pct_list(CalcPcnt, CalcPcntID) = (cnt / TotalEvents) * 100
                        Next
                    Next


                    '------------------------------------------------------------------------
                    'Calculate PSD as Percentiles
                    '------------------------------------------------------------------------
                    Dim MapDataE As New UDataClass.UData()
                    ' MapDataE takes the channel layout, length and frequency spacing of the last
                    ' event's Group(3). It holds six result spectra, in groups 0 to 5.
                    MapDataE.header.DataCHCnt = VD.Group(3).DataCHCnt
                    MapDataE.header.DataCHMap = VD.Group(3).DataCHMap
                    MapDataE.header.YDomain = 7
                    MapDataE.header.DataLength = VD.Group(3).DataLength
                    MapDataE.header.XSpacing = VD.Group(3).XSpacing
                    MapDataE.dimData(0, 5, False)

                    ' For each frequency index J, each group takes what
                    ' Analysis_PSDDistribution_PcntAtOrBelow returns from X and pct_list for one
                    ' percentile. Groups 0 to 4 are 100, 99, 95, 90 and 80, and group 5 is
                    ' Custom_CPS. The exports, summary rows and traces below all depend on this
                    ' order.
                    For J = 0 To MapDataE.Group(0).DataLength - 1
                        MapDataE.Group(0).CH(ChanIndex).Y(J) = Analysis_PSDDistribution_PcntAtOrBelow(X, pct_list, J, 100)
                        MapDataE.Group(1).CH(ChanIndex).Y(J) = Analysis_PSDDistribution_PcntAtOrBelow(X, pct_list, J, 99)
                        MapDataE.Group(2).CH(ChanIndex).Y(J) = Analysis_PSDDistribution_PcntAtOrBelow(X, pct_list, J, 95)
                        MapDataE.Group(3).CH(ChanIndex).Y(J) = Analysis_PSDDistribution_PcntAtOrBelow(X, pct_list, J, 90)
                        MapDataE.Group(4).CH(ChanIndex).Y(J) = Analysis_PSDDistribution_PcntAtOrBelow(X, pct_list, J, 80)
                        MapDataE.Group(5).CH(ChanIndex).Y(J) = Analysis_PSDDistribution_PcntAtOrBelow(X, pct_list, J, Custom_CPS)
                    Next

                    ' Title is used in the CSV names and also in the intensity map PNG name.
                    Title = "Constructed Probability Spectra"
                    Dim FilterName As String = Title
                    Dim Cord_FileSpec As String = FilterName

                    '------------------------------------------------------------------------
                    'Export PSD PCT 100
                    '------------------------------------------------------------------------
                    FilterName = Title & " - 100% At Or Below"
                    ' "%" becomes "pct" and spaces become underscores. For example, this gives
                    ' Run1_CH2_Constructed_Probability_Spectra_-_100pct_At_Or_Below.csv.
                    Cord_FileSpec = FilterName
                    Cord_FileSpec = Cord_FileSpec.Replace("%", "pct")

                    ExportPathFile = ExportFileSpec & "_CH" & CStr(ChanIndex) & "_" & Cord_FileSpec & ".csv"
                    ExportPathFile = ExportPathFile.Replace(" ", "_")
                    ExportPathFile = ExportPath & ExportPathFile

                    ' 2 ^ ChanIndex is a single-bit channel value, for example 8 for channel 3.
                    ' FileMode.Create asks for any existing file of that name to be replaced.
                    ExportPSD(2 ^ ChanIndex, MapDataE.Group(0), ExportPathFile, FileMode.Create, FullExportPath, FilterName)


                    '------------------------------------------------------------------------
                    'Export PSD PCT 99
                    '------------------------------------------------------------------------
                    FilterName = Title & " - 99% At Or Below"
                    Cord_FileSpec = FilterName
                    Cord_FileSpec = Cord_FileSpec.Replace("%", "pct")

                    ExportPathFile = ExportFileSpec & "_CH" & CStr(ChanIndex) & "_" & Cord_FileSpec & ".csv"
                    ExportPathFile = ExportPathFile.Replace(" ", "_")
                    ExportPathFile = ExportPath & ExportPathFile

                    ExportPSD(2 ^ ChanIndex, MapDataE.Group(1), ExportPathFile, FileMode.Create, FullExportPath, FilterName)


                    '------------------------------------------------------------------------
                    'Export PSD PCT 95
                    '------------------------------------------------------------------------
                    FilterName = Title & " - 95% At Or Below"
                    Cord_FileSpec = FilterName
                    Cord_FileSpec = Cord_FileSpec.Replace("%", "pct")

                    ExportPathFile = ExportFileSpec & "_CH" & CStr(ChanIndex) & "_" & Cord_FileSpec & ".csv"
                    ExportPathFile = ExportPathFile.Replace(" ", "_")
                    ExportPathFile = ExportPath & ExportPathFile

                    ExportPSD(2 ^ ChanIndex, MapDataE.Group(2), ExportPathFile, FileMode.Create, FullExportPath, FilterName)


                    '------------------------------------------------------------------------
                    'Export PSD PCT 90
                    '------------------------------------------------------------------------
                    FilterName = Title & " - 90% At Or Below"
                    Cord_FileSpec = FilterName
                    Cord_FileSpec = Cord_FileSpec.Replace("%", "pct")

                    ExportPathFile = ExportFileSpec & "_CH" & CStr(ChanIndex) & "_" & Cord_FileSpec & ".csv"
                    ExportPathFile = ExportPathFile.Replace(" ", "_")
                    ExportPathFile = ExportPath & ExportPathFile

                    ExportPSD(2 ^ ChanIndex, MapDataE.Group(3), ExportPathFile, FileMode.Create, FullExportPath, FilterName)

                    '------------------------------------------------------------------------
                    'Export PSD PCT 80
                    '------------------------------------------------------------------------
                    FilterName = Title & " - 80% At Or Below"
                    Cord_FileSpec = FilterName
                    Cord_FileSpec = Cord_FileSpec.Replace("%", "pct")

                    ExportPathFile = ExportFileSpec & "_CH" & CStr(ChanIndex) & "_" & Cord_FileSpec & ".csv"
                    ExportPathFile = ExportPathFile.Replace(" ", "_")
                    ExportPathFile = ExportPath & ExportPathFile

                    ExportPSD(2 ^ ChanIndex, MapDataE.Group(4), ExportPathFile, FileMode.Create, FullExportPath, FilterName)


                    '------------------------------------------------------------------------
                    'Export PSD PCT Custom
                    '------------------------------------------------------------------------
                    FilterName = Title & " - " & Custom_CPS.ToString() & "% At Or Below"
                    Cord_FileSpec = FilterName
                    Cord_FileSpec = Cord_FileSpec.Replace("%", "pct")

                    ExportPathFile = ExportFileSpec & "_CH" & CStr(ChanIndex) & "_" & Cord_FileSpec & ".csv"
                    ExportPathFile = ExportPathFile.Replace(" ", "_")
                    ExportPathFile = ExportPath & ExportPathFile

                    ExportPSD(2 ^ ChanIndex, MapDataE.Group(5), ExportPathFile, FileMode.Create, FullExportPath, FilterName)

                    '--------------------------------------------------------------------
                    'Add Summary Table of Constructed Probability Spectra
                    '--------------------------------------------------------------------

                    Color1 = RgbColor.White
                    ' Summary of the six spectra, in the same group order as the exports.
                    myRow = Table_AddRow(Col3_header0, Color1)
                    myRow.Cells.Add("Constructed Probability Spectra")
                    myRow.Cells(0).BackgroundColor = RgbColor.Navy
                    myRow.Cells(0).TextColor = RgbColor.White
                    RowHt = myRow.ActualRowHeight

                    myRow = Table_AddRow(Col3_header0, Color1)
                    myRow.Cells.Add("100% at or Below")
                    myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                    ' Each row turns its percentile spectrum into an RMS value with
                    ' Analysis_PSDrms, using the bin spacing. It then applies the same unit factor
                    ' as the GRMS rows above.
                    myRow.Cells.Add(Format(Analysis_PSDrms(MapDataE.Group(0).CH(ChanIndex).Y, MapDataE.Group(0).XSpacing) * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
                    RowHt = myRow.ActualRowHeight

                    myRow = Table_AddRow(Col3_header0, Color1)
                    myRow.Cells.Add("99% at or Below")
                    myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                    myRow.Cells.Add(Format(Analysis_PSDrms(MapDataE.Group(1).CH(ChanIndex).Y, MapDataE.Group(1).XSpacing) * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
                    RowHt = myRow.ActualRowHeight

                    myRow = Table_AddRow(Col3_header0, Color1)
                    myRow.Cells.Add("95% at or Below")
                    myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                    myRow.Cells.Add(Format(Analysis_PSDrms(MapDataE.Group(2).CH(ChanIndex).Y, MapDataE.Group(2).XSpacing) * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")


                    RowHt = myRow.ActualRowHeight
                    myRow = Table_AddRow(Col3_header0, Color1)
                    myRow.Cells.Add("90% at or Below")
                    myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                    myRow.Cells.Add(Format(Analysis_PSDrms(MapDataE.Group(3).CH(ChanIndex).Y, MapDataE.Group(3).XSpacing) * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
                    RowHt = myRow.ActualRowHeight

                    myRow = Table_AddRow(Col3_header0, Color1)
                    myRow.Cells.Add("80% at or Below")
                    myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                    myRow.Cells.Add(Format(Analysis_PSDrms(MapDataE.Group(4).CH(ChanIndex).Y, MapDataE.Group(4).XSpacing) * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
                    RowHt = myRow.ActualRowHeight

                    myRow = Table_AddRow(Col3_header0, Color1)
                    myRow.Cells.Add(Custom_CPS.ToString() & "% at or Below")
                    myRow.Cells(0).Font = ceTe.DynamicPDF.Font.HelveticaBold
                    myRow.Cells.Add(Format(Analysis_PSDrms(MapDataE.Group(5).CH(ChanIndex).Y, MapDataE.Group(5).XSpacing) * U.Units(0).Constant, "f3") & " " & U.Units(0).Label & " RMS")
                    RowHt = myRow.ActualRowHeight

                    '--------------------------------------------------------------------

                    Dim sc2 As GraphScale

                    ' The X axis runs from the first nonzero bin to the last bin frequency. The Y
                    ' limits come from Scale_PSD, which decides which dB levels of the map are
                    ' visible.
                    sc2.Xmin = MapDataE.Group(0).XSpacing
                    sc2.Xmax = MapDataE.Group(0).XSpacing * (MapDataE.Group(0).DataLength - 1)
                    sc2.Ymin = Scale_PSD.Min
                    sc2.Ymax = Scale_PSD.Max

                    '-------------------------------------------------------------------------------------------
                    'Plot Intensity Map By Creating a Plot of Rectangles
                    '-------------------------------------------------------------------------------------------
                    Dim Z As Integer

                    Graph_SetColor(g2, True)


                    g2.Properties.XKey = "Frequency (Hz)"
                    g2.Properties.YKey = "PSD " & vbCrLf & "(" & U.Units(0).Label & ")" & ChrW(178) & "/hz"

                    g2.ScaleLimit = 0.0000000000001
                    ' Both axes are logarithmic, matching the decade-spaced levels in X.
                    g2.LogXOn = 1
                    g2.LogYOn = 1

                    Z = 1
                    g2.PlotBackGround(Z, cg, GXR, 0)

                    Dim RectGX As System.Drawing.RectangleF


                    If EventView.Count <> 0 Then

                        ' Series 0 to 3 are switched off first and the channel's series is then
                        ' switched on. For channels 1 to 3, this turns their series back on.
                        g2.trace.Series(0).OnOff = 0
                        g2.trace.Series(1).OnOff = 0
                        g2.trace.Series(2).OnOff = 0
                        g2.trace.Series(3).OnOff = 0
                        g2.trace.Series(ChanIndex).OnOff = 1
                        g2.trace.Series(ChanIndex).LineWidth = 2
                        g2.trace.Series(ChanIndex).Color = System.Drawing.Color.Blue

                        Dim IntensityLevels(6) As Single
                        IntensityLevels(0) = 1
                        IntensityLevels(1) = 5
                        IntensityLevels(2) = 10
                        IntensityLevels(3) = 20
                        IntensityLevels(4) = 40
                        IntensityLevels(5) = 80
                        IntensityLevels(6) = 100

                        ' The first threshold is replaced by m, the largest histogram count.
                        ' ValueColors compares each cell's count against these thresholds.
                        IntensityLevels(0) = m

                        ' Each cell is one bin wide and spans from level fi-1 up to level fi.
                        ' Cells whose upper edge falls outside (Ymin, Ymax] are skipped. Level 0
                        ' serves only as the lower edge of level 1, so its counts are never drawn.
                        For J = 1 To MapDataE.Group(0).DataLength - 1
                            For fi = 1 To 130
                                RectGX.X = J * VD.Group(3).XSpacing
                                RectGX.Width = VD.Group(3).XSpacing
                                RectGX.Y = X(fi)

                                If X(fi) > sc2.Ymin And X(fi) <= sc2.Ymax Then

                                    Dim PlotColor As System.Drawing.Color
                                    PlotColor = ValueColors(REF(fi, J), IntensityLevels)

                                    g2.PlotRectangleF(1, cg, GXR, RectGX.X, X(fi), RectGX.X + RectGX.Width, X(fi - 1), sc2, PlotColor, 1.0, DashStyle.Solid, True, PlotColor)
                                End If
                            Next
                        Next
                        ' The six percentile spectra are drawn over the coloured cells, on the
                        ' same scale.
                        GraphFFTTraces(g2, MapDataE.Group(0), False, False, BkColor, cg, GXR, sc2, False, False, 1)
                        GraphFFTTraces(g2, MapDataE.Group(1), False, False, BkColor, cg, GXR, sc2, False, False, 1)
                        GraphFFTTraces(g2, MapDataE.Group(2), False, False, BkColor, cg, GXR, sc2, False, False, 1)
                        GraphFFTTraces(g2, MapDataE.Group(3), False, False, BkColor, cg, GXR, sc2, False, False, 1)
                        GraphFFTTraces(g2, MapDataE.Group(4), False, False, BkColor, cg, GXR, sc2, False, False, 1)
                        GraphFFTTraces(g2, MapDataE.Group(5), False, False, BkColor, cg, GXR, sc2, False, False, 1)

                    End If
                    ' The grid is drawn after the rectangles and traces, so it lies on top of
                    ' them.
                    g2.PlotGridX(Z, cg, GXR, sc2, 1)
                    g2.PlotGridY(Z, cg, GXR, sc2, 1)


                    ' For example, this gives
                    ' Run1_CH2_Constructed_Probability_Spectra_Intensity_Map.png.
                    ExportPathFile = ExportFileSpec & "_CH" & CStr(ChanIndex) & "_" & Title & "_Intensity_Map.png"
                    ExportPathFile = ExportPathFile.Replace(" ", "_")
                    ExportPathFile = ExportPath & ExportPathFile

                    img.Save(ExportPathFile, System.Drawing.Imaging.ImageFormat.Png)


                    ' The map is added to the PDF as a row spanning all three columns. The height
                    ' is then recomputed for the same reason as in the statistics table.
                    myRow = Table_AddRow(Col3_header0, Color1)
                    pdfbmp = New Image(img, 0, 0)

                    myRow.Cells.Add(pdfbmp)
                    myRow.Cells(0).ColumnSpan = 3
                    RowHt = myRow.ActualRowHeight
                    Col3_header0.Height = Col3_header0.GetRequiredHeight

                End If

                ' The statistics table, an empty spacer row and the PSD table are stacked in one
                ' column, so they move to the page as a single element.
                myRow = MainTable.Rows.Add(8)
                myRow.Cells.Add(Col3_header)
                RowHt = myRow.ActualRowHeight

                myRow = MainTable.Rows.Add(8)
                myRow.Cells.Add("")
                RowHt = myRow.ActualRowHeight

                myRow = MainTable.Rows.Add(8)
                myRow.Cells.Add(Col3_header0)
                RowHt = myRow.ActualRowHeight

                MainTable.Height = MainTable.GetRequiredHeight

                ' One call per channel. The assembled table goes onto its own page under the
                ' report title and logo, and PNumber is passed on so page numbering continues.
                Call PDF_TableToPage(myPDF, LogoImage, "Report - Vibration Intensity", PNumber, PageNum, MainTable)


            End If

        Next

    End Sub




End Module
