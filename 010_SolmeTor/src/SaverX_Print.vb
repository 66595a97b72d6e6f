Option Explicit On

''' <summary>
''' The module declares no fields of its own; state moves between its procedures only through ByRef
''' arguments such as PageNumber, SummaryPageNumber, StartRow, CurXY and hasTilt, and through the
''' PrintColumns objects that the PrnCols_ functions return and the Print_Fill functions overwrite.
''' </summary>
Module SaverX_Print


#Region "Printing"

    ''' <summary>
    ''' Must run before printing starts, because the page routines lay out everything relative to
    ''' the margin origin it sets up. PrintDocument margins are in hundredths of an inch, so the
    ''' bottom margin of 75 is three quarters of an inch and the other three are half an inch.
    ''' </summary>
    Sub PreparePrintDocument(ByVal PrnDoc As System.Drawing.Printing.PrintDocument, ByVal DocName As String)
        With PrnDoc
            .DocumentName = DocName
            ' With OriginAtMargins set, point 0,0 of the page Graphics is the top-left corner
            ' inside the margins, so every X and Y used below is measured from the margin and MB
            ' only needs the printable width and height.
            .OriginAtMargins = True
            .DefaultPageSettings.Margins.Top = 50  '50 = 0.5 inch (inches start at 100)
            .DefaultPageSettings.Margins.Bottom = 75
            .DefaultPageSettings.Margins.Left = 50
            .DefaultPageSettings.Margins.Right = 50
        End With
    End Sub

    ''' <summary>
    ''' Draws the logo at the top left, the caption right-aligned at the top right and, when
    ''' PageNumber is positive, a small page line under the caption. Every page routine calls it
    ''' first and starts its own content at Y 70 so that nothing overlaps this band.
    ''' </summary>
    Sub Print_PageHeader(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal Caption As String, ByVal PageNumber As Integer)

        Dim Myassembly As [Reflection].Assembly = [Reflection].Assembly.GetExecutingAssembly()
        ' The resource name must match the embedded resource exactly, including its namespace
        ' prefix; when no resource has that name GetManifestResourceStream returns Nothing and the
        ' Bitmap constructor on the next line throws.
        Dim MyStream As System.IO.Stream = Myassembly.GetManifestResourceStream("SolmeTor.ALTEMEX-LOGO-LARGE2.png")

        Dim CompLogo As New System.Drawing.Bitmap(MyStream)

        Dim r As System.Drawing.RectangleF

        '****** Draw the Header
        '***
        With r
            ' The logo is scaled into this fixed 200 by 58.82353 box at the origin whatever the
            ' pixel size of the bitmap, because DrawImage stretches the image to the rectangle it
            ' is given.
            .X = 0
            .Y = 0
            .Width = 200
            .Height = 58.82353
        End With
        G.DrawImage(CompLogo, r)

        Dim font As New System.Drawing.Font("Arial", 18, System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Bold, GraphicsUnit.Point)

        Dim sf As New System.Drawing.StringFormat
        sf.Alignment = StringAlignment.Far

        ' The caption box runs from X 300 to the right edge of MB and keeps the logo box height;
        ' with MB.Width 750 it is 450 wide, and Far alignment pushes the text against the right
        ' margin.
        With r
            .X = 300
            .Width = MB.Width - 300
        End With

        ' The caption height is measured only to place the page line directly under the caption
        ' text.
        Dim fh As SizeF = G.MeasureString(Caption, font)

        G.DrawString(Caption, font, Brushes.Black, r, sf)

        ' Callers that pass 0 or a negative number get a header without a page line.
        If PageNumber > 0 Then
            With r
                ' With a caption that measures 28 high, the page line box starts at Y 28, still
                ' right-aligned inside the same X 300 to right-edge box.
                .Y += fh.Height
                font = New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Italic, GraphicsUnit.Point)
            End With

            Dim txt As String = "page - " & PageNumber
            G.DrawString(txt, font, Brushes.Black, r, sf)

        End If

        'Free up resources.
        CompLogo.Dispose()
        ' The bitmap is disposed before its stream because a GDI+ bitmap built from a stream needs
        ' that stream open for as long as the bitmap lives.
        MyStream.Dispose()
        CompLogo = Nothing
        font = Nothing

    End Sub

#Region "Project Overview"

    ''' <summary>
    ''' Draws a single overview page: stacked outlined boxes for project, instrument, trip, other,
    ''' notes, message and channel information, each with a bold right-aligned label column and a
    ''' regular value column, then up to two project images along the bottom edge. It adds one to
    ''' PageNumber before drawing the header. Data comes from the EventsMaster row found by
    ''' EventMasterID, its Instruments row, its EventsMasterChannels child rows, and the two images
    ''' returned by DBin.ReadEventMasterImage.
    ''' </summary>
    Sub Print_ProjectOverview(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal DS As DataSet, ByVal DBin As SaverXDataReader.SaverXEventReaderClass, ByVal EventMasterID As Integer, ByRef PageNumber As Integer)
        PageNumber += 1
        Print_PageHeader(G, MB, "Project Overview", PageNumber)

        'Prepare the text to draw.

        Dim font As New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim sf As New System.Drawing.StringFormat
        Dim fh As SizeF

        sf.Trimming = StringTrimming.EllipsisCharacter   'Found a setting where you don't get an empty page at the end of the document.

        Dim NumRows As Integer

        Dim Image As Drawing.Image
        Dim BigLabel As String
        Dim BoxAspectRatio As Single
        Dim PicAspectRatio As Single
        Dim ImgHeight As Single
        Dim ImgWidth As Single

        ' PrnR(0) is the outlined box of the current section, PrnR(1) the label column inside it
        ' and PrnR(2) the value column; RA holds a single rectangle because DrawRectangles takes
        ' an array.
        Dim PrnR(2) As System.Drawing.RectangleF
        Dim RA(0) As System.Drawing.RectangleF

        '****** Draw the Project Control Information
        '***

        sf.Alignment = StringAlignment.Far
        ' Each label line pairs with one value line built further down, so the number of lines
        ' here must stay equal to the number of value lines or the columns drift out of line.
        Dim Label As String = "Project ID:" & VbCrLf &
                              "Trip ID:" & VbCrLf &
                              "Source File:"

        ' When IsBELMEZA is set only the label text changes; the values drawn beside it are still
        ' ProjectID, TripID and OriginalFilename, so the "---" line keeps the three-line pairing
        ' intact.
        If IsBELMEZA Then
            Label = "Flight Hardware ID:" & VbCrLf &
                    "---" & VbCrLf &
                    "Source File:"
        End If
        ' The box is sized from the bold label text plus 10, leaving 5 above and 5 below; the
        ' value text is measured separately only to size its own column.
        fh = G.MeasureString(Label, font)
        With PrnR(0)
            .X = 0
            .Y = 70
            ' Width is MB.Width minus X, so with X 0 the box spans the full width between the
            ' margins.
            .Width = MB.Width - .X
            .Height = fh.Height + 10
        End With
        ' RectangleF is a value type, so RA(0) holds a copy and must be refreshed after every
        ' change to PrnR(0) before the outline is drawn.
        RA(0) = PrnR(0)
        G.DrawRectangles(pn, RA)

        ' The label column is 150 wide and sits 5 in from the box on both axes; Far alignment puts
        ' every colon against the start of the value column.
        With PrnR(1)
            .Width = 150
            .Height = fh.Height
            .X = PrnR(0).X + 5
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, font, Brushes.Black, PrnR(1), sf)

        ' Rows.Find needs a primary key on EventsMaster and returns Nothing when no row has this
        ' key, in which case the DR.Item calls below throw.
        Dim DR As DataRow = DS.Tables("EventsMaster").Rows.Find(EventMasterID)
        sf.Alignment = StringAlignment.Near
        ' CStr throws on DBNull, so these EventsMaster columns must hold values for the page to
        ' print.
        Label = CStr(DR.Item("ProjectID")) & VbCrLf &
                CStr(DR.Item("TripID")) & VbCrLf &
                CStr(DR.Item("OriginalFilename"))
        fh = G.MeasureString(Label, fontData)
        ' The value column starts where the label column ends and stops 10 short of the box edge;
        ' with MB.Width 750 it runs from X 155 and is 750 - 150 - 15 = 585 wide, ending at 740.
        With PrnR(2)
            .Width = PrnR(0).Width - PrnR(1).Width - 15
            .Height = fh.Height
            .X = PrnR(1).X + PrnR(1).Width
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, fontData, Brushes.Black, PrnR(2), sf)


        '****** Draw the Instrument Information
        '***

        sf.Alignment = StringAlignment.Far
        Label = "Instrument Type:" & VbCrLf &
                    "Instrument UnitID:"
        fh = G.MeasureString(Label, font)
        With PrnR(0)
            ' Each section starts 5 below the bottom of the previous one: a first box at Y 70 with
            ' height 50 puts this box at 70 + 50 + 5 = 125.
            .Y = PrnR(0).Y + PrnR(0).Height + 5
            .Height = fh.Height + 10
        End With
        RA(0) = PrnR(0)
        G.DrawRectangles(pn, RA)

        ' Only the height and Y of the label column change from here on; X and width are kept from
        ' the first section so the columns line up down the whole page.
        With PrnR(1)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, font, Brushes.Black, PrnR(1), sf)

        ' InstrumentID links the event master row to the primary key of the Instruments table,
        ' which must hold a matching row.
        Dim IID As Integer = CInt(DR.Item("InstrumentID"))
        Dim IR As DataRow = DS.Tables("Instruments").Rows.Find(IID)

        ' Cleared first so that the instrument type line is empty if the next call leaves BigLabel
        ' unchanged.
        BigLabel = ""

        ' BigLabel and NumRows read after this call come from it; NumRows later sets the height of
        ' the channel box.
        Call S.InstrumentTypeDetails(CInt(IR.Item("UnitType")), BoxAspectRatio, BigLabel, NumRows)

        sf.Alignment = StringAlignment.Near
        Label = BigLabel & VbCrLf & CStr(IR.Item("UnitID"))
        fh = G.MeasureString(Label, fontData)
        With PrnR(2)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, fontData, Brushes.Black, PrnR(2), sf)

        '****** Draw the Trip Information
        '***

        sf.Alignment = StringAlignment.Far
        ' Three labels pair with ShipTo, ShipFrom and ShipVia; the IsBELMEZA set below also has
        ' three lines so the pairing holds.
        Label = "Ship To:" & VbCrLf &
                "Ship From:" & VbCrLf &
                "Ship Via:"
        If IsBELMEZA Then
            Label = "Ship To:" & VbCrLf &
                    "Ship From:" & VbCrLf &
                    "Ship From Date:"
        End If
        fh = G.MeasureString(Label, font)
        With PrnR(0)
            .Y = PrnR(0).Y + PrnR(0).Height + 5
            .Height = fh.Height + 10
        End With
        RA(0) = PrnR(0)
        G.DrawRectangles(pn, RA)

        With PrnR(1)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, font, Brushes.Black, PrnR(1), sf)

        sf.Alignment = StringAlignment.Near
        Label = CStr(DR.Item("ShipTo")) & VbCrLf &
                CStr(DR.Item("ShipFrom")) & VbCrLf &
                CStr(DR.Item("ShipVia"))
        fh = G.MeasureString(Label, fontData)
        With PrnR(2)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, fontData, Brushes.Black, PrnR(2), sf)

        '****** Draw the Other Information
        '***

        sf.Alignment = StringAlignment.Far
        ' Five labels pair with five value lines; the IsBELMEZA set keeps five lines, with "---"
        ' holding the place of the third value.
        Label = "Country:" & VbCrLf &
                "Region:" & VbCrLf &
                "Transport Type:" & VbCrLf &
                "Loading Type:" & VbCrLf &
                "Cargo Description:"
        If IsBELMEZA Then
            Label = "User Name:" & VbCrLf &
                    "Badge #:" & VbCrLf &
                    "---" & VbCrLf &
                    "Side:" & VbCrLf &
                    "Type:"
        End If
        fh = G.MeasureString(Label, font)
        With PrnR(0)
            .Y = PrnR(0).Y + PrnR(0).Height + 5
            .Height = fh.Height + 10
        End With
        RA(0) = PrnR(0)
        G.DrawRectangles(pn, RA)

        With PrnR(1)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, font, Brushes.Black, PrnR(1), sf)

        sf.Alignment = StringAlignment.Near
        Label = CStr(DR.Item("Country")) & VbCrLf &
                CStr(DR.Item("Region")) & VbCrLf &
                CStr(DR.Item("TransportType")) & VbCrLf &
                CStr(DR.Item("LoadingType")) & VbCrLf &
                CStr(DR.Item("CargoDescription"))
        fh = G.MeasureString(Label, fontData)
        With PrnR(2)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, fontData, Brushes.Black, PrnR(2), sf)

        '****** Draw the Notes
        '***

        sf.Alignment = StringAlignment.Far
        ' The five trailing line breaks make the label measure six lines high, so the notes box
        ' reserves that room whatever the length of the note itself.
        Label = "Notes:" & VbCrLf & VbCrLf & VbCrLf & VbCrLf & VbCrLf
        fh = G.MeasureString(Label, font)
        With PrnR(0)
            .Y = PrnR(0).Y + PrnR(0).Height + 5
            .Height = fh.Height + 10
        End With
        RA(0) = PrnR(0)
        G.DrawRectangles(pn, RA)

        With PrnR(1)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, font, Brushes.Black, PrnR(1), sf)

        sf.Alignment = StringAlignment.Near
        ' The cell is converted to String implicitly, so a DBNull in Notes throws here just as
        ' CStr would.
        Label = DR.Item("Notes")
        fh = G.MeasureString(Label, fontData)
        With PrnR(2)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, fontData, Brushes.Black, PrnR(2), sf)

        '****** Draw the Message
        '***

        sf.Alignment = StringAlignment.Far
        ' Same six-line reservation as the notes box, applied to the message.
        Label = "Message:" & VbCrLf & VbCrLf & VbCrLf & VbCrLf & VbCrLf
        fh = G.MeasureString(Label, font)
        With PrnR(0)
            .Y = PrnR(0).Y + PrnR(0).Height + 5
            .Height = fh.Height + 10
        End With
        RA(0) = PrnR(0)
        G.DrawRectangles(pn, RA)

        With PrnR(1)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, font, Brushes.Black, PrnR(1), sf)

        sf.Alignment = StringAlignment.Near
        Label = DR.Item("Message")
        fh = G.MeasureString(Label, fontData)
        With PrnR(2)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, fontData, Brushes.Black, PrnR(2), sf)

        '****** Draw the Channel Info
        '***

        sf.Alignment = StringAlignment.Far
        Label = "Channel"

        fh = G.MeasureString(Label, font)
        With PrnR(0)
            .Y = PrnR(0).Y + PrnR(0).Height + 5
            ' The box holds the heading line, NumRows channel lines and one spare line, plus the
            ' 10 of padding: with NumRows 3 and a line height of 12 it is 12 * 5 + 10 = 70 high.
            .Height = (fh.Height * (NumRows + 2)) + 10
        End With
        RA(0) = PrnR(0)
        G.DrawRectangles(pn, RA)

        With PrnR(1)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, font, Brushes.Black, PrnR(1), sf)

        sf.Alignment = StringAlignment.Near
        Label = "Description"

        fh = G.MeasureString(Label, font)
        With PrnR(2)
            .Height = fh.Height
            .Y = PrnR(0).Y + 5
        End With
        G.DrawString(Label, font, Brushes.Black, PrnR(2), sf)


        '-- Add channel information.  PrnR(1) is the column of channel numbers, PrnR(2) the column of descriptions.
        Dim ds_Channel() As DataRow
        ' GetChildRows follows the DataSet relation named EventsMasterChannels, which must exist
        ' in DS; the rows come back in the order of the child table.
        ds_Channel = DR.GetChildRows("EventsMasterChannels")
        Dim ScratchPad As String
        Dim ch As Integer
        Dim ChNdx As Integer
        ' Each pass moves both columns down by one row before drawing, so the first channel lands
        ' one line below the Channel / Description heading.
        For ChNdx = 0 To ds_Channel.Length - 1
            ch = ds_Channel(ChNdx).Item("Channel")
            ' Channel numbers of 0 or less print as Resultant rather than as a number.
            If ch > 0 Then
                ScratchPad = ch.ToString
            Else
                ScratchPad = "Resultant"
            End If
            ScratchPad = ScratchPad & ":"

            sf.Alignment = StringAlignment.Far
            fh = G.MeasureString(ScratchPad, fontData)
            ' The row height is taken from the regular font while the number is drawn in bold, so
            ' both columns advance by the same measured amount.
            PrnR(1).Height = fh.Height
            PrnR(1).Y = PrnR(1).Y + PrnR(1).Height

            G.DrawString(ScratchPad, font, Brushes.Black, PrnR(1), sf)

            sf.Alignment = StringAlignment.Near
            ' Implicit conversion again: a DBNull Description throws.
            ScratchPad = ds_Channel(ChNdx).Item("Description")

            fh = G.MeasureString(ScratchPad, fontData)
            PrnR(2).Height = fh.Height
            PrnR(2).Y = PrnR(2).Y + PrnR(2).Height

            G.DrawString(ScratchPad, fontData, Brushes.Black, PrnR(2), sf)

        Next ChNdx

        sf.Alignment = StringAlignment.Near
        ' The caption is measured now because fh is reused after both photographs are drawn to
        ' place it just above the photo row.
        Label = "Project Images"                   '-- Want to draw at the bottom of the page.  This is done later.
        fh = G.MeasureString(Label, font)


        With PrnR(0)
            ' The photo row is anchored to the bottom of the printable area: with MB.Height 1000
            ' both 320 by 240 boxes start at Y 760.
            .Y = MB.Height - 240
            .Width = 320
            .Height = 240
        End With
        RA(0) = PrnR(0)

        '****** Draw the Photograph - changed to fit the pic on correctly
        '***
        Dim ImgStream As Byte()

        ' Slot 1 is the first project image and slot 2 the second; an array of one byte or less is
        ' treated as no image, and the empty box is still outlined.
        ImgStream = DBin.ReadEventMasterImage(EventMasterID, 1)


        If ImgStream.Length > 1 Then
            'Photograph:
            '***
            Image = Drawing.Image.FromStream(New System.IO.MemoryStream(ImgStream))

            '***Determine the Aspect Ratio of the image to draw.
            PicAspectRatio = Image.Height / Image.Width

            'Initialize the image being  drawn to be the same as the box.
            ImgWidth = PrnR(0).Width
            ' The image starts at the full box width and takes its height from its own aspect
            ' ratio: a 640 by 480 picture has ratio 0.75 and fills the box exactly at 320 by 240.
            ImgHeight = PrnR(0).Width * PicAspectRatio

            '***Determine if you need to scale the image down to fit in the box.
            If (ImgWidth * PicAspectRatio) > 240 Then
                ImgHeight = 240
                ImgWidth = ImgHeight / PicAspectRatio
            End If

            ' The image is drawn from the top-left corner of the box, so a fitted portrait leaves
            ' blank space on the right inside the outline.
            G.DrawImage(Image, PrnR(0).X, PrnR(0).Y, ImgWidth, ImgHeight)
            Image.Dispose()

        End If

        '***
        G.DrawRectangles(pn, RA)

        With PrnR(0)
            ' The second box starts 340 to the right of the first: at X 0 the boxes span 0 to 320
            ' and 340 to 660.
            .X = .X + 320 + 20  '320=width of pic   20=space between the 2 pics
        End With
        RA(0) = PrnR(0)
        ImgStream = DBin.ReadEventMasterImage(EventMasterID, 2)

        If ImgStream.Length > 1 Then
            'Photograph:
            '***
            Image = Drawing.Image.FromStream(New System.IO.MemoryStream(ImgStream))

            '***Determine the Aspect Ratio of the image to draw.
            PicAspectRatio = Image.Height / Image.Width

            'Initialize the image being  drawn to be the same as the box.
            ImgWidth = PrnR(0).Width
            ImgHeight = PrnR(0).Width * PicAspectRatio

            '***Determine if you need to scale the image down to fit in the box.
            If (ImgWidth * PicAspectRatio) > 240 Then
                ImgHeight = 240
                ImgWidth = ImgHeight / PicAspectRatio
            End If

            G.DrawImage(Image, PrnR(0).X, PrnR(0).Y, ImgWidth, ImgHeight)
            Image.Dispose()

        End If

        '***
        G.DrawRectangles(pn, RA)

        '** Draw the Project Images
        '***
        PrnR(1).Height = fh.Height
        PrnR(1).X = 0
        ' The caption sits directly above the photo row at X 0, reusing the height measured before
        ' the images were drawn.
        PrnR(1).Y = MB.Height - 240 - fh.Height
        G.DrawString(Label, font, Brushes.Black, PrnR(1), sf)


        font = Nothing
        fontData = Nothing
        pn = Nothing
        sf = Nothing

    End Sub

#End Region

#Region "Project Summary"

    ''' <summary>
    ''' Draws one project summary page per call, choosing its content from SummaryPageNumber after
    ''' adding one to it and to PageNumber: page 1 shows the top events and a QuickHistory graph for
    ''' the analysis type, page 2 the shock, vibration or drop summary, and page 3 five stacked
    ''' QuickHistory graphs. Every page first draws three boxed blocks of project data, time range
    ''' and event counts. The XTimeStart and XTimeEnd arguments are passed by value and always
    ''' replaced from the filtered events before use, and hasTilt is set by the page 3 graphs.
    ''' </summary>
    Sub Print_ProjectSummary(ByRef G As System.Drawing.Graphics,
                             ByVal MB As RectangleF,
                             ByVal DS As DataSet,
                             ByVal DBin As SaverXDataReader.SaverXEventReaderClass,
                             ByVal EventMasterID As Integer,
                             ByVal VibSum_Avg As Boolean,
                             ByVal VibSum_UE As Boolean,
                             ByVal VibSum_LE As Boolean,
                             ByVal SortOrder As String,
                             ByVal Events_SummaryOnly As Boolean,
                             ByVal Events_AnalysisTypeOnly As Boolean,
                             ByVal XTimeStart As Date,
                             ByVal XTimeEnd As Date,
                             ByVal AnalysisType As Integer,
                             ByRef SummaryPageNumber As Integer,
                             ByRef PageNumber As Integer,
                             ByRef hasTilt As Boolean)

        PageNumber += 1
        SummaryPageNumber += 1
        Print_PageHeader(G, MB, "Project Summary", PageNumber)

        Dim CurXY As System.Drawing.PointF
        Dim font As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim RectangleA(0) As RectangleF

        ' Page 3 covers all event classifications, so the analysis-type filter is dropped there;
        ' the flag is ByVal, so only this call's copy changes, and the Analysis View Only line
        ' below then prints No.
        If SummaryPageNumber = 3 Then
            Events_AnalysisTypeOnly = False
        End If

        'Create the temporary filter to get the minimum and maximum event times
        Dim dv As New DataView
        dv.Table = DS.Tables("Events")
        Dim FilterStr As String = ""
        If Events_SummaryOnly Then
            FilterStr = FilterStr & " AND Summary=TRUE "
        End If

        If Events_AnalysisTypeOnly Then
            ' In Visual Basic + binds tighter than &, so the sum is taken before concatenation:
            ' AnalysisType 1 gives "EventClassificationID=2", linking analysis type k to
            ' classification k + 1.
            FilterStr = FilterStr & " AND EventClassificationID=" & AnalysisType + 1
        End If
        ' With EventMasterID 7 and both options on, the filter reads "EventMasterID=7 AND
        ' Summary=TRUE  AND EventClassificationID=2".
        dv.RowFilter = "EventMasterID=" & EventMasterID & FilterStr
        dv.Sort = "EventTime ASC"

        Dim EventStartTime As Date = Nothing
        Dim EventEndTime As Date = Nothing
        ' The view is sorted by ascending time, so its first and last rows give the earliest and
        ' latest event time.
        If dv.Count >= 1 Then
            EventStartTime = CDate(dv(0).Item("EventTime"))
            EventEndTime = CDate(dv(dv.Count - 1).Item("EventTime"))
        End If

        ' A Date set to Nothing holds Date.MinValue, so this test is true only after an event time
        ' has been read from the view.
        If EventStartTime > Nothing Then
            XTimeStart = EventStartTime.ToLocalTime
            XTimeEnd = EventEndTime.ToLocalTime
        Else
            XTimeStart = Now()
            ' With no events the range becomes the current time plus 10000 ticks, which is one
            ' millisecond, so the graph time axis is never zero wide.
            XTimeEnd = Now.Add(New TimeSpan(10000))
        End If
        '
        '***Draw the Header Information.
        '
        '-- Use the following object to draw the columns.
        '---
        Dim PrintC As New PrintColumns

        Dim DR As DataRow = DS.Tables("EventsMaster").Rows.Find(EventMasterID)

        '-- Specify two columns to draw - all of them are visible.
        '---
        PrintC.Init_Col(1)

        '-- Set the size of each column, adjust the overall height.
        PrintC.Col(0).Width = 150
        PrintC.Col(0).Outline = False
        PrintC.Col(0).Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
        PrintC.Col(0).Bold = True
        ' The second column ends 5 short of the right margin: starting at X 5 after a 150 wide
        ' label column, with MB.Width 750 it is 590 wide and ends at 745.
        PrintC.Col(1).Width = MB.Width - 150 - 10
        PrintC.Col(1).Outline = False
        PrintC.Col(1).Bold = False

        Dim ScratchPad As String
        ScratchPad = ""

        If Not IsBELMEZA Then
            ScratchPad = "Project ID:" & VbCrLf &
                    "Trip ID:" & VbCrLf &
                    "Source File:"
        Else
            ScratchPad = "Flight Hardware ID:" & VbCrLf &
                    "---" & VbCrLf &
                    "Source File:"
        End If
        '-- fill the columns in..
        '***
        PrintC.Col(0).Text = ScratchPad
        PrintC.Col(1).Text = CStr(DR.Item("ProjectID")) & VbCrLf &
                CStr(DR.Item("TripID")) & VbCrLf &
                CStr(DR.Item("OriginalFilename"))

        '-- Draw the Project Control Information
        '********
        Dim TextSize As Drawing.SizeF
        TextSize = G.MeasureString(PrintC.Col(0).Text, font)
        ' RowHeight is the height Print_DrawPrnCols gives the data row and the amount it moves
        ' CurXY.Y down afterwards.
        PrintC.RowHeight = TextSize.Height
        RectangleA(0).X = 0
        RectangleA(0).Y = 70
        RectangleA(0).Width = MB.Width - RectangleA(0).X
        RectangleA(0).Height = TextSize.Height + 10
        G.DrawRectangles(pn, RectangleA)

        ' The text starts 5 inside the box drawn above, which begins at Y 70.
        CurXY.X = 5
        CurXY.Y = 75

        Print_DrawPrnCols(PrintC, False, False, G, font, fontData, CurXY)      '-- Let function compute the height of the row.

        '-- Draw the time data
        '*********
        CurXY.Y = CurXY.Y + 5 + 5 + 5

        '-- set up columns
        '***
        PrintC.Init_Col(3)
        PrintC.Col(0).Width = 150
        PrintC.Col(1).Width = 200
        PrintC.Col(2).Width = 150
        PrintC.Col(3).Width = 200
        PrintC.Col(0).Alignment = StringAlignment.Far
        PrintC.Col(1).Alignment = StringAlignment.Near
        PrintC.Col(2).Alignment = StringAlignment.Far
        PrintC.Col(3).Alignment = StringAlignment.Near
        PrintC.Col(0).Outline = False
        PrintC.Col(1).Outline = False
        PrintC.Col(2).Outline = False
        PrintC.Col(3).Outline = False
        PrintC.Col(0).Bold = True
        PrintC.Col(2).Bold = True

        ' A three-line sample fixes the row height for this block whatever the real text contains,
        ' since the right-hand pair of columns has three lines.
        TextSize = G.MeasureString("X" & VbCrLf & "X" & VbCrLf & "X", font)
        PrintC.RowHeight = TextSize.Height
        RectangleA(0).X = 0
        RectangleA(0).Y += RectangleA(0).Height + 5
        RectangleA(0).Width = MB.Width - RectangleA(0).X
        RectangleA(0).Height = TextSize.Height + 10
        G.DrawRectangles(pn, RectangleA)

        PrintC.Col(0).Text = "Data Retrival:" & VbCrLf &
                             "Data Process:"
        ' CDate throws on DBNull, and the local times become text in the current culture's date
        ' format when concatenated.
        PrintC.Col(1).Text = CDate(DR.Item("RetrivalTime")).ToLocalTime & VbCrLf &
                         CDate(DR.Item("DataProcessTime")).ToLocalTime

        PrintC.Col(2).Text = "First Selected Event:" & VbCrLf &
                             "Last Selected Event:" & VbCrLf &
                             "Elapsed Time:"

        If EventStartTime > Nothing Then
            ' DateDiff with DateInterval.Second counts whole seconds: events at 08:00:00 and
            ' 09:02:05 pass 3725 to TimeSecToDHMS.
            PrintC.Col(3).Text = EventStartTime.ToLocalTime & VbCrLf &
                    EventEndTime.ToLocalTime & VbCrLf &
                    TimeSecToDHMS(DateDiff(DateInterval.Second, EventStartTime, EventEndTime))
        Else
            PrintC.Col(3).Text = "---" & VbCrLf &
                    "---" & VbCrLf &
                    "---"

        End If

        CurXY.X = 5

        Print_DrawPrnCols(PrintC, False, False, G, font, fontData, CurXY)

        '-- Draw the event counts
        '****************************
        CurXY.Y = CurXY.Y + 5 + 5 + 5

        '-- Compute the Analysis type of events.
        Dim ActiveFilterStr As String
        ' NumEvents holds trigger method 0, trigger method 1 and all events in that order;
        ' Num1EventTypes is indexed by trigger method 0 or 1 and then by event classification 0 to
        ' 3.
        Dim NumEvents(2) As Integer
        Dim Num1EventTypes(1, 3) As Integer  'Counts of trigger type 0 events and for each analysis type, then trig type 1 events and for each analysis type.


        ' The base filter is saved so each count appends its own condition to it rather than to
        ' the condition of the previous count.
        ActiveFilterStr = dv.RowFilter

        '-- Compute total number of events for both event types.
        NumEvents(2) = dv.Count
        dv.RowFilter = ActiveFilterStr & " AND TriggerMethodID=0"
        NumEvents(0) = dv.Count
        dv.RowFilter = ActiveFilterStr & " AND TriggerMethodID=1"
        NumEvents(1) = dv.Count

        '-- Now compute the breakdown of the different event classifications.
        For TriggerNdx As Integer = 0 To 1
            For EventClsNdx As Integer = 0 To 3
                ' For trigger 1 and classification 2 the filter ends in " AND TriggerMethodID=1
                ' AND EventClassificationID=2"; each assignment re-filters the view before Count
                ' is read.
                dv.RowFilter = ActiveFilterStr & " AND TriggerMethodID=" & CStr(TriggerNdx) & " AND EventClassificationID=" & CStr(EventClsNdx)
                Num1EventTypes(TriggerNdx, EventClsNdx) = dv.Count
            Next EventClsNdx
        Next TriggerNdx

        ' The base filter must be restored because the same view is handed to
        ' Print_ProjectSummary_QH and Print_ProjectSummary_Drop below, which expect it unfiltered
        ' by trigger or classification.
        dv.RowFilter = ActiveFilterStr

        '-- Draw the text for the Event Counts.
        '*****
        '-- set up the columns.

        PrintC.Init_Col(7)

        '** Event Type
        PrintC.Col(0).Width = 150
        PrintC.Col(1).Width = 60
        PrintC.Col(2).Width = 60
        PrintC.Col(3).Width = 60
        PrintC.Col(4).Width = 60
        PrintC.Col(5).Width = 60
        PrintC.Col(6).Width = 200
        PrintC.Col(7).Width = 60
        PrintC.Col(0).Outline = False
        PrintC.Col(1).Outline = False
        PrintC.Col(2).Outline = False
        PrintC.Col(3).Outline = False
        PrintC.Col(4).Outline = False
        PrintC.Col(5).Outline = False
        PrintC.Col(6).Outline = False
        PrintC.Col(7).Outline = False
        '---
        PrintC.Col(0).Alignment = StringAlignment.Far
        PrintC.Col(1).Alignment = StringAlignment.Far
        PrintC.Col(2).Alignment = StringAlignment.Far
        PrintC.Col(3).Alignment = StringAlignment.Far
        PrintC.Col(4).Alignment = StringAlignment.Far
        PrintC.Col(5).Alignment = StringAlignment.Far
        PrintC.Col(6).Alignment = StringAlignment.Far
        PrintC.Col(7).Alignment = StringAlignment.Near

        '-- Next measure the text to determine the row height and then draw right then left.
        TextSize = G.MeasureString("X" & VbCrLf & "X" & VbCrLf & "X" & VbCrLf & "X", font)
        PrintC.RowHeight = TextSize.Height

        RectangleA(0).X = 0
        RectangleA(0).Y += RectangleA(0).Height + 5
        RectangleA(0).Width = MB.Width - RectangleA(0).X
        RectangleA(0).Height = TextSize.Height + 10
        G.DrawRectangles(pn, RectangleA)


        '-- Counts of Trigger & event types.
        '---
        PrintC.Col(0).Bold = True
        ' The blank first line lines the row labels up under the class captions of the other
        ' columns.
        PrintC.Col(0).Text = " " & VbCrLf &
                             "Signal Events:" & VbCrLf &
                             "Timer Events:" & VbCrLf &
                             "Total Events:"
        '---
        PrintC.Col(1).Text = "General" & VbCrLf &
                              Num1EventTypes(0, 0) & VbCrLf &
                              Num1EventTypes(1, 0) & VbCrLf &
                              Num1EventTypes(0, 0) + Num1EventTypes(1, 0)
        '**Column 3.
        If AnalysisType = 0 Then
            PrintC.Col(2).Bold = True
        End If
        PrintC.Col(2).Text = "Shock" & VbCrLf &
                            Num1EventTypes(0, 1) & VbCrLf &
                            Num1EventTypes(1, 1) & VbCrLf &
                            Num1EventTypes(0, 1) + Num1EventTypes(1, 1)
        '**Column 4.
        If AnalysisType = 1 Then
            PrintC.Col(3).Bold = True
        End If
        PrintC.Col(3).Text = "Vibration" & VbCrLf &
                            Num1EventTypes(0, 2) & VbCrLf &
                            Num1EventTypes(1, 2) & VbCrLf &
                            Num1EventTypes(0, 2) + Num1EventTypes(1, 2)
        '**Column 5.
        If AnalysisType = 2 Then
            PrintC.Col(4).Bold = True
        End If
        PrintC.Col(4).Text = "Drop" & VbCrLf &
                            Num1EventTypes(0, 3) & VbCrLf &
                            Num1EventTypes(1, 3) & VbCrLf &
                            Num1EventTypes(0, 3) + Num1EventTypes(1, 3)
        '-- **Column 6.
        PrintC.Col(5).Bold = True
        ' The Total column uses NumEvents, so it counts events of every classification, including
        ' any beyond the four shown.
        PrintC.Col(5).Text = "Total" & VbCrLf &
                            NumEvents(0) & VbCrLf &
                            NumEvents(1) & VbCrLf &
                            NumEvents(2)
        '-- **Column 7.
        PrintC.Col(6).Bold = True
        PrintC.Col(6).Text = " " & VbCrLf &
                             "Summary Events Only:" & VbCrLf &
                             "Analysis View Only:"

        ' The named format "Yes/No" turns the two Boolean options into Yes or No.
        PrintC.Col(7).Text = " " & VbCrLf &
                             Format(Events_SummaryOnly, "Yes/No") & VbCrLf &
                             Format(Events_AnalysisTypeOnly, "Yes/No")


        CurXY.X = 5

        Print_DrawPrnCols(PrintC, False, False, G, font, fontData, CurXY)


        CurXY.Y = CurXY.Y + 5 + 5 + 5

        ' Any other SummaryPageNumber, or page 2 with an AnalysisType other than 0 to 2, leaves
        ' the page with only the three header blocks.
        Select Case SummaryPageNumber
            Case 1
                Print_ProjectSummary_QH(G, MB, dv, DS, CurXY, XTimeStart, XTimeEnd, AnalysisType)
            Case 2
                Select Case AnalysisType
                    Case 0
                        Print_ProjectSummary_Shock(G, MB, DS, DBin, EventMasterID, SortOrder, Events_SummaryOnly, Events_AnalysisTypeOnly, CurXY, AnalysisType)
                    Case 1
                        Print_ProjectSummary_Vib(G, MB, DS, DBin, EventMasterID, VibSum_Avg, VibSum_UE, VibSum_LE, SortOrder, Events_SummaryOnly, Events_AnalysisTypeOnly, CurXY, AnalysisType)
                    Case 2
                        Print_ProjectSummary_Drop(G, MB, dv, DS, CurXY, AnalysisType)
                End Select
            Case 3
                ' Five graphs share the space left to the bottom, after 90 is set aside for their
                ' titles and gaps: with MB.Height 1000 and CurXY.Y 300 each graph is (1000 - 300 -
                ' 90) / 5 = 122 high.
                Dim GraphHeight As Single = (MB.Height - CurXY.Y - 100 + 10) / 5   '5 Graphs, save room for the header on each graph.
                ' Each call moves CurXY.Y below its own graph, so the order of the calls is the
                ' order on the page; each call also overwrites hasTilt, so the last call's result
                ' is what the caller sees.
                Print_ProjectSummary_QHMulti(G, MB, GraphHeight, DS, CurXY, XTimeStart, XTimeEnd, 0, EventMasterID, Events_SummaryOnly, hasTilt)
                Print_ProjectSummary_QHMulti(G, MB, GraphHeight, DS, CurXY, XTimeStart, XTimeEnd, 1, EventMasterID, Events_SummaryOnly, hasTilt)
                Print_ProjectSummary_QHMulti(G, MB, GraphHeight, DS, CurXY, XTimeStart, XTimeEnd, 2, EventMasterID, Events_SummaryOnly, hasTilt)
                Print_ProjectSummary_QHMulti(G, MB, GraphHeight, DS, CurXY, XTimeStart, XTimeEnd, 3, EventMasterID, Events_SummaryOnly, hasTilt)
                Print_ProjectSummary_QHMulti(G, MB, GraphHeight, DS, CurXY, XTimeStart, XTimeEnd, 4, EventMasterID, Events_SummaryOnly, hasTilt)
        End Select

    End Sub

#Region "Print Quick History Graphs"


    ''' <summary>
    ''' Prints a top-ten table of events for one analysis type and a QuickHistory graph of that type
    ''' filling the rest of the page. QHGraphNdx 0, 1 and 2 select shock, vibration and drop, and
    ''' the shock case adds a second table ranked by QHLevel_V. DV_EM is the caller's view, so the
    ''' sorts applied here stay on it after return.
    ''' </summary>
    Private Sub Print_ProjectSummary_QH(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal DV_EM As DataView, ByVal DS As DataSet, ByRef CurXY As PointF, ByVal XTimeStart As Date, ByVal XTimeEnd As Date, ByVal QHGraphNdx As Integer)
        'Prepare the text to draw.

        Dim font As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim fh As SizeF

        Dim Label As String
        Dim i As Integer
        Dim PrnR(0) As System.Drawing.RectangleF

        ' With no events the page gets a message and returns before DV_EM(0) is read; CurXY is
        ' left where it was.
        If DV_EM.Count = 0 Then
            Label = "No Events to Display"

            fh = G.MeasureString(Label, font)
            PrnR(0).X = 0
            PrnR(0).Y = CurXY.Y
            PrnR(0).Width = MB.Width
            PrnR(0).Height = fh.Height
            G.DrawString(Label, font, Brushes.Black, PrnR(0))

            Return

        End If

        Dim dv_TriggerMethod As New DataView
        dv_TriggerMethod.Table = DS.Tables("TriggerMethods")

        Dim dv_EventClassification As New DataView
        dv_EventClassification.Table = DS.Tables("EventClassifications")

        Dim dv_DropType As New DataView
        dv_DropType.Table = DS.Tables("DropTypes")

        ' maxValues uses the same layout as QHMax in Print_EventTable, indices 0, 2, 3 and 4 for
        ' QHLevel_A, V, RMS and DH; entries left at 0 give no gauge bar in Print_FillEventCols.
        Dim maxValues(4) As Single
        Dim SortStr As String = ""
        Select Case QHGraphNdx
            Case 0
                SortStr = "QHLevel_A DESC"
            Case 1
                SortStr = "QHLevel_RMS DESC"
            Case 2
                SortStr = "QHLevel_DH DESC"
        End Select
        ' Sorting by the chosen level descending puts the largest events first, so the first rows
        ' are the top events and row 0 holds the gauge maximum.
        DV_EM.Sort = SortStr
        ' The graph index doubles as the analysis type here, so the table shows the same columns
        ' as the event table for that type.
        Dim PrintC As PrintColumns = PrnCols_Events(QHGraphNdx)

        Select Case QHGraphNdx
            Case 0
                maxValues(0) = DV_EM(0).Item("QHLevel_A")
            Case 1
                maxValues(3) = DV_EM(0).Item("QHLevel_RMS")
            Case 2
                maxValues(4) = DV_EM(0).Item("QHLevel_DH")
        End Select

        Label = "X" & VbCrLf & "X"

        fh = G.MeasureString(Label, font)
        PrintC.HeaderRowHeight = fh.Height
        Label = "X"
        fh = G.MeasureString(Label, fontData)
        PrintC.RowHeight = fh.Height

        ' Fewer than ten events shrinks the table: four events give "Top 4 Events" and four rows.
        Dim ShowEvents As Integer = 10
        If DV_EM.Count < ShowEvents Then
            ShowEvents = DV_EM.Count
        End If

        Label = "Top " & ShowEvents & " Events"

        fh = G.MeasureString(Label, font)

        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        PrnR(0).Height = fh.Height
        G.DrawString(Label, font, Brushes.Black, PrnR(0))

        CurXY.Y += fh.Height
        CurXY.X = 0

        ' Draws the header row with the two-line HeaderRowHeight; CurXY then sits just below it.
        Print_DrawPrnCols(PrintC, True, False, G, font, fontData, CurXY)

        CurXY.Y += 5

        For i = 0 To ShowEvents - 1
            CurXY.X = 0
            ' The Delta V fill is cleared after filling each row so this table shows no bar in
            ' that column, whatever Print_FillEventCols computed.
            Print_FillEventCols(PrintC, DV_EM(i), maxValues, dv_TriggerMethod, dv_EventClassification, dv_DropType)
            PrintC.Col(6).FillPercentage = 0

            Print_DrawPrnCols(PrintC, False, False, G, font, fontData, CurXY)
        Next

        ' Shock gets a second block of the same size, ranked by QHLevel_V and drawn directly under
        ' the first without its own header.
        If QHGraphNdx = 0 Then
            CurXY.X = 0
            CurXY.Y = CurXY.Y + 5
            DV_EM.Sort = "QHLevel_V DESC"
            ' Zeroing the acceleration maximum removes the bar from that column in this block,
            ' while the V maximum scales the Delta V bars.
            maxValues(0) = 0
            maxValues(2) = DV_EM(0).Item("QHLevel_V")

            For i = 0 To ShowEvents - 1
                CurXY.X = 0
                Print_FillEventCols(PrintC, DV_EM(i), maxValues, dv_TriggerMethod, dv_EventClassification, dv_DropType)
                PrintC.Col(5).FillPercentage = 0

                Print_DrawPrnCols(PrintC, False, False, G, font, fontData, CurXY)
            Next
        End If


        Dim DataTitle As String = ""
        Select Case QHGraphNdx
            Case 0
                DataTitle = DataTitle & "Shock"
            Case 1
                DataTitle = DataTitle & "Vibration"
            Case 2
                DataTitle = DataTitle & "Drop"
        End Select

        CurXY.X = 0
        CurXY.Y += 5 + 5
        Label = "QuickHistory - " & DataTitle

        fh = G.MeasureString(Label, font)

        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        PrnR(0).Height = fh.Height
        G.DrawString(Label, font, Brushes.Black, PrnR(0))

        CurXY.Y += fh.Height
        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        ' The graph box runs from the cursor to the bottom edge of MB.
        PrnR(0).Height = MB.Height - CurXY.Y
        G.DrawRectangles(Drawing.Pens.Black, PrnR)

        'Graph Quick History
        '-- Load the data from the dataview into the array of UData.
        DV_EM.Sort = "EventTime ASC"

        Dim QHUG As New JaldeTro.UGraph
        QHUG.ScaleLimit = 0

        QHUG.Properties.TextFont = New System.Drawing.Font("Arial", 6)
        QHUG.Properties.GraphColor = Color.White

        QHUG.Margin.Bottom = 30
        QHUG.Margin.Top = 5
        QHUG.Margin.Right = 5

        Dim QHUD As New UDataClass.UData
        Dim GS(7) As JaldeTro.GraphScale

        ' Fills QHUD and the eight GS scales from the view for the XTimeStart to XTimeEnd window.
        Call LoadQuickHistoryUDSingle(DV_EM, QHUD, GS, XTimeStart, XTimeEnd)

        '-- Initialize the Background, Traces, Keys, and Scales.
        Dim TraceCnt As Integer = 0
        Dim QHBC As System.Drawing.Color = Color.Transparent
        ' The drawing order is background, then traces, then scale, then key: the traces set bits
        ' in TraceCnt, and the scale and key calls read those bits to know which traces were
        ' drawn.
        Call GraphQHBackground(QHUG, False, False, QHBC, G, PrnR(0), GS(0), XTimeStart, XTimeEnd)
        TraceCnt = 0

        Select Case QHGraphNdx
            Case 0
                ' Trace 1 then trace 0 each set their bit in TraceCnt, leaving 2 Or 1 = 3 for the
                ' scale and key calls.
                Call Display_QHTrace(1, True, TraceCnt, QHUG, QHUD.Group(0), G, PrnR(0), QHBC, GS(1))
                Call Display_QHTrace(0, True, TraceCnt, QHUG, QHUD.Group(0), G, PrnR(0), QHBC, GS(0))
            Case 1
                Call Display_QHTrace(2, True, TraceCnt, QHUG, QHUD.Group(0), G, PrnR(0), QHBC, GS(2))
            Case 2
                Call Display_QHTrace(3, True, TraceCnt, QHUG, QHUD.Group(0), G, PrnR(0), QHBC, GS(3))
        End Select

        Call GraphQHScale(QHUG, False, False, QHBC, G, PrnR(0), GS, TraceCnt)
        Call GraphKeyQH(QHUG, G, PrnR(0), TraceCnt)

    End Sub

    ''' <summary>
    ''' Draws one QuickHistory graph, chosen by QHGraphNdx, with its title into a box GraphHeight
    ''' high at the cursor, then moves CurXY.Y below it so five calls stack down the page. It builds
    ''' filtered views for every event group, loads all of them through LoadQuickHistoryUD and draws
    ''' only the group the index selects. It also sets the caller's hasTilt from whether the sensor
    ''' group came back with data.
    ''' </summary>
    Private Sub Print_ProjectSummary_QHMulti(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal GraphHeight As Single, ByVal DS As DataSet, ByRef CurXY As PointF, ByVal XTimeStart As Date, ByVal XTimeEnd As Date, ByVal QHGraphNdx As Integer, ByVal EventMasterID As Integer, ByVal Events_SummaryOnly As Boolean, ByRef hasTilt As Boolean)
        'Prepare the text to draw.

        Dim font As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim fh As SizeF

        Dim PrnR(0) As System.Drawing.RectangleF

        Dim FilterStr As String = ""
        If Events_SummaryOnly Then
            FilterStr = FilterStr & " AND Summary=TRUE "
        End If

        ' Views 0 to 3 hold classifications 1, 2, 3 and 0 in that order; graph index 0 reads
        ' QHUD(0), so graph index k and classification k + 1 line up, with General in slot 3.
        Dim DV_EM(6) As DataView
        DV_EM(0) = New DataView(DS.Tables("Events"))
        DV_EM(0).RowFilter = "EventMasterID = " & EventMasterID & " AND (EventClassificationID=1) " & FilterStr
        DV_EM(0).Sort = "EventTime ASC"

        DV_EM(1) = New DataView(DS.Tables("Events"))
        DV_EM(1).RowFilter = "EventMasterID = " & EventMasterID & " AND (EventClassificationID=2) " & FilterStr
        DV_EM(1).Sort = "EventTime ASC"

        DV_EM(2) = New DataView(DS.Tables("Events"))
        DV_EM(2).RowFilter = "EventMasterID = " & EventMasterID & " AND (EventClassificationID=3) " & FilterStr
        DV_EM(2).Sort = "EventTime ASC"

        DV_EM(3) = New DataView(DS.Tables("Events"))
        DV_EM(3).RowFilter = "EventMasterID = " & EventMasterID & " AND (EventClassificationID=0) " & FilterStr
        DV_EM(3).Sort = "EventTime ASC"

        DV_EM(4) = New DataView(DS.Tables("Events"))
        ' View 4 keeps only summary events whatever Events_SummaryOnly says, so the summary option
        ' does not change this view.
        DV_EM(4).RowFilter = "EventMasterID = " & EventMasterID & " AND Summary='TRUE'  "
        DV_EM(4).Sort = "EventTime ASC"

        ' View 5 comes from EventsSensorDataQH and keeps only trigger method 1 rows, so that table
        ' must carry EventMasterID, TriggerMethodID and EventTime columns, and Summary when the
        ' summary option is on.
        DV_EM(5) = New DataView(DS.Tables("EventsSensorDataQH"))
        DV_EM(5).RowFilter = "EventMasterID = " & EventMasterID & " AND TriggerMethodID=1 " & FilterStr
        DV_EM(5).Sort = "EventTime ASC"


        Dim DataTitle As String = ""
        Select Case QHGraphNdx
            Case 0
                DataTitle = DataTitle & "Shock"
            Case 1
                DataTitle = DataTitle & "Vibration"
            Case 2
                DataTitle = DataTitle & "Drop"
            Case 3
                DataTitle = DataTitle & "General"
            Case 4
                DataTitle = DataTitle & "Temperature / RH"
                ' The title suffixes follow the same Defaults flags that decide below whether the
                ' pressure and altitude traces are drawn.
                If Defaults.DisplayQH_Pressure Then
                    DataTitle = DataTitle & " / Pressure"
                End If
                If Defaults.DisplayQH_Altitude Then
                    DataTitle = DataTitle & " / Altitude"
                End If
            Case 5
                DataTitle = DataTitle & "Static Orientation / Light"
        End Select

        CurXY.X = 0
        CurXY.Y += 5 + 5
        Dim Label As String = "QuickHistory - " & DataTitle

        fh = G.MeasureString(Label, font)

        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        PrnR(0).Height = fh.Height
        G.DrawString(Label, font, Brushes.Black, PrnR(0))

        CurXY.Y += fh.Height
        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        PrnR(0).Height = GraphHeight
        G.DrawRectangles(Drawing.Pens.Black, PrnR)

        'Graph Quick History
        '-- Load the data from the dataview into the array of UData.
        Dim QHUG As New JaldeTro.UGraph
        QHUG.ScaleLimit = 0

        QHUG.Properties.TextFont = New System.Drawing.Font("Arial", 6)
        QHUG.Properties.GraphColor = Color.White

        QHUG.Margin.Bottom = 30
        QHUG.Margin.Top = 5
        QHUG.Margin.Right = 5

        Dim QHUD(5) As UDataClass.UData
        Dim GS(7) As JaldeTro.GraphScale

        Call LoadQuickHistoryUD(DV_EM, QHUD, GS, XTimeStart, XTimeEnd)

        ' hasTilt is False when no sensor data was loaded or when the first channel of its first
        ' group holds no points, and True otherwise.
        If QHUD(5) Is Nothing Then
            hasTilt = False
        Else
            If QHUD(5).Group(0).CH(0).Y.Length = 0 Then
                hasTilt = False
            Else
                hasTilt = True
            End If
        End If

        '-- Initialize the Background, Traces, Keys, and Scales.
        Dim TraceCnt As Integer = 0
        Dim QHBC As System.Drawing.Color = Color.Transparent
        Call GraphQHBackground(QHUG, False, False, QHBC, G, PrnR(0), GS(0), XTimeStart, XTimeEnd)
        TraceCnt = 0
        ' Indices 0 to 4 draw ordinary QuickHistory traces and move the cursor; the callers in
        ' this module pass only those indices here.
        If QHGraphNdx < 5 Then
            Select Case QHGraphNdx
                Case 0
                    DataTitle = DataTitle & " - Shock"
                    Call Display_QHTrace(1, True, TraceCnt, QHUG, QHUD(0).Group(0), G, PrnR(0), QHBC, GS(1))
                    Call Display_QHTrace(0, True, TraceCnt, QHUG, QHUD(0).Group(0), G, PrnR(0), QHBC, GS(0))
                Case 1
                    DataTitle = DataTitle & " - Vibration"
                    Call Display_QHTrace(2, True, TraceCnt, QHUG, QHUD(1).Group(0), G, PrnR(0), QHBC, GS(2))
                Case 2
                    DataTitle = DataTitle & " - Drop"
                    Call Display_QHTrace(3, True, TraceCnt, QHUG, QHUD(2).Group(0), G, PrnR(0), QHBC, GS(3))
                Case 3
                    DataTitle = DataTitle & " - General"
                    Call Display_QHTrace(0, True, TraceCnt, QHUG, QHUD(3).Group(0), G, PrnR(0), QHBC, GS(0))
                Case 4
                    DataTitle = DataTitle & " - Temperature / RH"
                    ' The Temperature / RH graph draws traces 4 and 5 and, depending on the
                    ' Defaults flags, 6 and 7, each on its own scale in GS, which gives TraceCnt
                    ' 16 Or 32 = 48 before the optional bits.
                    Call Display_QHTrace(4, True, TraceCnt, QHUG, QHUD(4).Group(0), G, PrnR(0), QHBC, GS(4))
                    Call Display_QHTrace(5, True, TraceCnt, QHUG, QHUD(4).Group(0), G, PrnR(0), QHBC, GS(5))
                    If Defaults.DisplayQH_Pressure Then
                        DataTitle = DataTitle & " / Pressure"
                        Call Display_QHTrace(6, True, TraceCnt, QHUG, QHUD(4).Group(0), G, PrnR(0), QHBC, GS(6))
                    End If
                    If Defaults.DisplayQH_Altitude Then
                        DataTitle = DataTitle & " / Altitude"
                        Call Display_QHTrace(7, True, TraceCnt, QHUG, QHUD(4).Group(0), G, PrnR(0), QHBC, GS(7))
                    End If
            End Select

            Call GraphQHScale(QHUG, False, False, QHBC, G, PrnR(0), GS, TraceCnt)
            Call GraphKeyQH(QHUG, G, PrnR(0), TraceCnt)
            ' Moving the cursor by the box height is what lets the next graph start under this
            ' one.
            CurXY.Y += PrnR(0).Height
        Else
            Select Case QHGraphNdx
                Case 5
                    DataTitle = DataTitle & " - Static Orientation / Light"

                    If QHUD(5) Is Nothing Then
                        Exit Sub
                    Else
                        TraceCnt = 14   'First Trace is the 15th in set.
                        Dim LinearScale As New JaldeTro.GraphScale
                        Call Display_QHTrace_TiltLight(1, True, TraceCnt, QHUG, QHUD(5).Group(1), G, PrnR(0), QHBC, LinearScale)
                        Call Display_QHTrace_TiltLight(2, True, TraceCnt, QHUG, QHUD(5).Group(2), G, PrnR(0), QHBC, LinearScale)
                        Call Display_QHTrace_TiltLight(0, True, TraceCnt, QHUG, QHUD(5).Group(0), G, PrnR(0), QHBC, LinearScale)

                        Call GraphQHScale_TiltLight(QHUG, G, PrnR(0))
                        Call GraphKeyQH_TiltLight(QHUG, G, PrnR(0), TraceCnt)
                    End If
            End Select

        End If

    End Sub

    Private Sub Display_QHTrace(ByVal I As Integer, ByVal TraceOnOff As Boolean, ByRef KeyMap As Integer, ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal G As System.Drawing.Graphics, ByVal Rect As RectangleF, ByVal BC As Color, ByRef GS As JaldeTro.GraphScale)
        If TraceOnOff Then
            UG.trace.Series(I).OnOff = 1
            KeyMap = KeyMap Or 2 ^ I

            ' Scale_QH(I) decides between a range taken from the data by GraphQHAutoScale and a
            ' fixed Min / Max; GS is ByRef, so the caller's GS element keeps the scale chosen
            ' here.
            If Scale_QH(I).AutoScale Then
                GraphQHAutoScale(UDg, GS, I)
            Else
                GS.Ymax = Scale_QH(I).Max
                GS.Ymin = Scale_QH(I).Min
            End If
            GraphQHTraces(UG, UDg, False, False, BC, G, Rect, GS, I)
        Else
            UG.trace.Series(I).OnOff = 1
        End If
    End Sub

#End Region

#Region "Print Shock Summary Graph"

    ''' <summary>
    ''' Prints the shock summary table with one row per displayed channel for signal events and then
    ''' timer events, followed by an acceleration versus velocity change graph filling the rest of
    ''' the page. The table and graph use the two UData sets loaded by LoadQHShockUD; channels are
    ''' limited to those with data and set in the displayed channel map from DBin.
    ''' </summary>
    Private Sub Print_ProjectSummary_Shock(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal DS As DataSet, ByVal DBin As SaverXDataReader.SaverXEventReaderClass, ByVal EventMasterID As Integer, ByVal SortOrder As String, ByVal Events_SummaryOnly As Boolean, ByVal Events_AnalysisTypeOnly As Boolean, ByRef CurXY As PointF, ByVal AnalysisType As Integer)

        Dim font As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim fh As SizeF

        Dim Label As String
        Dim i, PrnCh As Integer
        Dim PrnR(0) As System.Drawing.RectangleF

        Dim tempIndex As Integer
        Dim DVIndex As Integer
        Dim AccelMax As Single
        Dim DVMax As Single
        Dim AccelAvg As Double
        Dim DVAvg As Double

        Dim ColMask As Integer
        ' Bit 2 ^ n of the mask stands for channel n, so channel 3 is bit 8.
        ColMask = DBin.db_GetDisplayedChannelMap(EventMasterID)
        Dim QHUG As New JaldeTro.UGraph
        '***
        'Find the global maximum for this event for this channel.  then find the x & y values for that maximum.
        'Find the global average for this event for the given channel.

        Dim QHUD(1) As UDataClass.UData
        ' Fills QHUD(0) and QHUD(1), which the row labels below call Signal and Timer, under the
        ' same summary and analysis-type options as the rest of the report.
        LoadQHShockUD(DS, QHUD, EventMasterID, DBin, Events_SummaryOnly, Events_AnalysisTypeOnly)

        'Draw the Table containing the Shock data.
        '-- First setup the table to hold the data.
        '***
        '-- Set up column sizes. - Graph width is calculated as Printable Width - Sum of Col widths. 
        Dim PrintC As PrintColumns = PrnCols_ShockSummary()

        Dim CellHeight As SizeF
        ' A two-line header height, since each caption carries a units line under its title.
        CellHeight = G.MeasureString("X" & VbCrLf & "X", font)
        PrintC.HeaderRowHeight = CellHeight.Height
        CellHeight = G.MeasureString("X", font)
        PrintC.RowHeight = CellHeight.Height

        CurXY.X = 0

        Print_DrawPrnCols(PrintC, True, False, G, font, fontData, CurXY)
        '***

        For ndx As Integer = 0 To 1

            ' A 5 gap separates the header from the signal rows and the signal rows from the timer
            ' rows.
            CurXY.Y += 5

            '-- For each channel, print the retrieved data.
            For PrnCh = 1 To 16

                ' A channel prints only when its bit is in both masks: for channel 3 with
                ' DataCHMap 14 and ColMask 8 the test is 8 And 8, which is True, but with ColMask
                ' 4 it is 8 And 0, which is False.
                If (QHUD(ndx).Group(0).DataCHMap And 2 ^ PrnCh) And (ColMask And 2 ^ PrnCh) Then
                    ' Series state is written on each of the two passes, so the state left after
                    ' the timer pass is what the ChanMap loop before the graph reads.
                    QHUG.trace.Series(PrnCh).OnOff = -1

                    ' A group with no samples skips the row, but the series has already been
                    ' switched on above.
                    If QHUD(ndx).Group(0).DataLength <= 0 Then
                        Continue For
                    End If

                    '-- Draw the data for this particular channel.

                    PrintC.Col(0).Text = "Channel " & CStr(PrnCh)
                    Select Case ndx
                        Case 0
                            PrintC.Col(1).Text = "Signal"
                        Case 1
                            PrintC.Col(1).Text = "Timer"
                    End Select

                    ' The peak indexes, peaks and averages are reset for each channel, because
                    ' they carry over from the previous one otherwise.
                    tempIndex = 0
                    DVIndex = 0
                    AccelMax = 0
                    DVMax = 0
                    AccelAvg = 0
                    DVAvg = 0

                    With QHUD(ndx)
                        ' One pass finds the sample with the largest Group(0) value and the one
                        ' with the largest Group(1) value while summing both averages; with
                        ' Group(0) values 2, 5, 3 the peak index is 1 and the average 10 / 3 =
                        ' 3.33. Both peaks start at 0, so data that never rises above 0 reports
                        ' sample 0.
                        For i = 0 To .Group(0).DataLength - 1
                            If .Group(0).CH(PrnCh).Y(i) > AccelMax Then
                                AccelMax = .Group(0).CH(PrnCh).Y(i)
                                tempIndex = i
                            End If
                            If .Group(1).CH(PrnCh).Y(i) > DVMax Then
                                DVMax = .Group(1).CH(PrnCh).Y(i)
                                DVIndex = i
                            End If
                            ' Each sample is divided by the length before adding, so the sum ends
                            ' as the mean without a separate division.
                            AccelAvg += .Group(0).CH(PrnCh).Y(i) / .Group(0).DataLength
                            DVAvg += .Group(1).CH(PrnCh).Y(i) / .Group(1).DataLength
                        Next

                        ' Columns 2 and 3 show both values at the Group(0) peak sample and columns
                        ' 4 and 5 both values at the Group(1) peak sample, Group(0) scaled by
                        ' U.Units(0).Constant and Group(1) by U.Units(1).Constant, matching the
                        ' headers of PrnCols_ShockSummary.
                        PrintC.Col(2).Text = Format(.Group(0).CH(PrnCh).Y(tempIndex) * U.Units(0).Constant, "f2")      'Column 2 - Max A event
                        PrintC.Col(3).Text = Format(.Group(1).CH(PrnCh).Y(tempIndex) * U.Units(1).Constant, "f2")      'Column 3
                        PrintC.Col(4).Text = Format(.Group(0).CH(PrnCh).Y(DVIndex) * U.Units(0).Constant, "f2")      'Column 4 - Max V event
                        PrintC.Col(5).Text = Format(.Group(1).CH(PrnCh).Y(DVIndex) * U.Units(1).Constant, "f2")      'Column 5
                        PrintC.Col(6).Text = Format(AccelAvg * U.Units(0).Constant, "f2")      'Column 6
                        PrintC.Col(7).Text = Format(DVAvg * U.Units(1).Constant, "f2")        'Column 7
                    End With

                    CurXY.X = 0

                    Print_DrawPrnCols(PrintC, False, False, G, font, fontData, CurXY)

                Else
                    QHUG.trace.Series(PrnCh).OnOff = 0
                End If
            Next PrnCh

        Next ndx


        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        '-- Draw the Shock Graph.
        '***

        CurXY.Y += (5 + 5 + 5)
        CurXY.X = 0

        CurXY.Y += 5 + 5
        Label = "Shock Summary - Acceleration vs. Velocity Change"


        fh = G.MeasureString(Label, font)

        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        PrnR(0).Height = fh.Height
        G.DrawString(Label, font, Brushes.Black, PrnR(0))

        CurXY.Y += fh.Height
        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        ' The graph box takes all the height left down to the bottom of MB.
        PrnR(0).Height = MB.Height - CurXY.Y
        G.DrawRectangles(Drawing.Pens.Black, PrnR)

        'Graph Shock Summary using the QuickHistory graph.
        QHUG.ScaleLimit = 0

        QHUG.Properties.TextFont = New System.Drawing.Font("Arial", 6)
        QHUG.Properties.GraphColor = Color.White

        QHUG.Margin.Bottom = 30
        QHUG.Margin.Top = 10
        QHUG.Margin.Right = 10

        Dim QHBC As Color = Color.White
        Dim ChanMap As Integer = 0
        ' Builds a channel bit mask from the series switched on in the table pass, so the graph
        ' shows the same channels as the table.
        For ndx As Integer = 0 To 16
            If QHUG.trace.Series(ndx).OnOff Then
                ChanMap = ChanMap Or 2 ^ ndx
            End If
        Next

        Dim GS As New JaldeTro.GraphScale
        ' The ranges come from the data first; Scale_QH(0) then overrides the vertical range and
        ' Scale_QH(1) the horizontal one when their AutoScale is off.
        Call GraphAccVelAutoScale(QHUD, GS, ChanMap)

        'Now check if there is a command to use the Default ranges
        If Scale_QH(0).AutoScale = False Then
            GS.Ymin = Scale_QH(0).Min
            GS.Ymax = Scale_QH(0).Max
        End If

        If Scale_QH(1).AutoScale = False Then
            GS.Xmin = Scale_QH(1).Min
            GS.Xmax = Scale_QH(1).Max
        End If

        ' Background before traces, so the traces are drawn over the grid, and the key last.
        Call GraphAccVel_Background(QHUG, QHUD, False, False, QHBC, G, PrnR(0), GS, 0)
        Call GraphAccVel_Traces(QHUG, QHUD, False, False, QHBC, G, PrnR(0), GS, 0)

        'Now graph Keys and values of traces.
        Call GraphKey(QHUG, G, PrnR(0), False)

    End Sub

#End Region


#Region "Print Vibration Summary PSD Graphs"

    ''' <summary>
    ''' Prints the vibration summary: a table of PSD rms values per displayed channel for the
    ''' signal, timer and combined sets, then a log-frequency PSD graph of the selected average,
    ''' upper envelope and lower envelope curves filling the rest of the page. The three sets come
    ''' from an Analysis_PSD computation, and any of them may be Nothing, in which case it is
    ''' skipped in both the table and the graph.
    ''' </summary>
    Private Sub Print_ProjectSummary_Vib(ByRef G As System.Drawing.Graphics,
                                 ByVal MB As RectangleF,
                                 ByVal DS As DataSet,
                                 ByVal DBin As SaverXDataReader.SaverXEventReaderClass,
                                 ByVal EventMasterID As Integer,
                                 ByVal VibSum_Avg As Boolean,
                                 ByVal VibSum_UE As Boolean,
                                 ByVal VibSum_LE As Boolean,
                                 ByVal SortOrder As String,
                                 ByVal Events_SummaryOnly As Boolean,
                                 ByVal Events_AnalysisTypeOnly As Boolean,
                                 ByRef CurXY As PointF,
                                 ByVal AnalysisType As Integer)

        Dim font As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim fh As SizeF

        Dim Label As String
        Dim PrnCh As Integer

        Dim PrnR(0) As System.Drawing.RectangleF
        Dim ColMask As Integer
        Dim QHUG As New JaldeTro.UGraph
        ColMask = DBin.db_GetDisplayedChannelMap(EventMasterID)
        '***
        'Find the global maximum for this event for this channel.  then find the x & y values for that maximum.
        'Find the global average for this event for the given channel.

        Dim QHUD(2) As UDataClass.UData
        ' The PSD object is configured from the reader's database name and the report options
        ' before Compute, and UDpsd is read only after Compute returns.
        Dim Vib_PSD As New Analysis_PSD
        With Vib_PSD
            .DBName = DBin.DBName
            .EventMasterID = EventMasterID
            .SummaryEventsOnly = Events_SummaryOnly
            .VibEventsOnly = Events_AnalysisTypeOnly
            .Compute()
        End With
        QHUD(0) = Vib_PSD.UDpsd(0)
        QHUD(1) = Vib_PSD.UDpsd(1)
        QHUD(2) = Vib_PSD.UDpsd(2)

        '-- Set up the table to hold the data.
        '*****
        '-- Set up column sizes. - Graph width is calculated as Printable Width - Sum of Col widths. 
        Dim PrintC As PrintColumns = PrnCols_VibrationSummary()

        Dim CellHeight As SizeF
        CellHeight = G.MeasureString("X" & VbCrLf & "X", font)
        PrintC.HeaderRowHeight = CellHeight.Height
        CellHeight = G.MeasureString("X", font)
        PrintC.RowHeight = CellHeight.Height

        CurXY.X = 0

        Print_DrawPrnCols(PrintC, True, False, G, font, fontData, CurXY)
        '***
        Dim UDndx As Integer

        For UDndx = 0 To 2
            ' A set that came back as Nothing adds no rows and no gap.
            If QHUD(UDndx) IsNot Nothing Then
                CurXY.Y += 5

                '-- For each channel, print the retrieved data.
                For PrnCh = 1 To 16

                    If (QHUD(UDndx).Group(0).DataCHMap And 2 ^ PrnCh) And (ColMask And 2 ^ PrnCh) Then
                        QHUG.trace.Series(PrnCh).OnOff = -1

                        PrintC.Col(0).Text = "Channel " & CStr(PrnCh)
                        Select Case UDndx
                            Case 0
                                PrintC.Col(1).Text = "Signal"
                            Case 1
                                PrintC.Col(1).Text = "Timer"
                            Case 2
                                PrintC.Col(1).Text = "Combined"
                        End Select

                        ' Group 0, 1 and 2 hold the average, upper envelope and lower envelope
                        ' curves named by the table headers; each is reduced to one rms value with
                        ' its own frequency spacing and then multiplied by U.Units(0).Constant.
                        Dim AvgValue As Single = Analysis_PSDrms(QHUD(UDndx).Group(0).CH(PrnCh).Y, QHUD(UDndx).Group(0).XSpacing) * U.Units(0).Constant
                        Dim UEValue As Single = Analysis_PSDrms(QHUD(UDndx).Group(1).CH(PrnCh).Y, QHUD(UDndx).Group(1).XSpacing) * U.Units(0).Constant
                        Dim LEValue As Single = Analysis_PSDrms(QHUD(UDndx).Group(2).CH(PrnCh).Y, QHUD(UDndx).Group(2).XSpacing) * U.Units(0).Constant

                        PrintC.Col(2).Text = AvgValue.ToString("f3") & " " & U.Units(0).Label & " rms"      'Column 2
                        PrintC.Col(3).Text = UEValue.ToString("f3") & " " & U.Units(0).Label & " rms"       'Column 3
                        PrintC.Col(4).Text = LEValue.ToString("f3") & " " & U.Units(0).Label & " rms"       'Column 4

                        CurXY.X = 0

                        Print_DrawPrnCols(PrintC, False, False, G, font, fontData, CurXY)

                    Else
                        QHUG.trace.Series(PrnCh).OnOff = 0
                    End If
                Next PrnCh
            End If

        Next UDndx

        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        'Draw the Vibration PSD Summary graph
        '***

        CurXY.Y += (5 + 5 + 5)
        CurXY.X = 0

        CurXY.Y += 5 + 5
        Label = "Vibration Summary - Power Spectral Density"


        fh = G.MeasureString(Label, font)

        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        PrnR(0).Height = fh.Height
        G.DrawString(Label, font, Brushes.Black, PrnR(0))

        CurXY.Y += fh.Height
        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        PrnR(0).Height = MB.Height - CurXY.Y
        G.DrawRectangles(Drawing.Pens.Black, PrnR)


        '- Configure the PSD Graph.
        '***
        QHUG.ScaleLimit = 0

        QHUG.Properties.TextFont = New System.Drawing.Font("Arial", 6)
        QHUG.Properties.GraphColor = Color.White

        QHUG.Margin.Bottom = 30
        QHUG.Margin.Top = 10
        QHUG.Margin.Right = 10

        'Draw the Graphs:  

        Dim BC As Color = Color.Transparent

        ' The frequency range starts inverted, at positive and negative infinity, so the first set
        ' seen sets both ends; each set spans from one spacing to spacing times length, so spacing
        ' 0.5 with 500 points gives 0.5 to 250.
        Dim PSDGS As New JaldeTro.GraphScale With {.Xmin = Single.PositiveInfinity, .Xmax = Single.NegativeInfinity}
        If QHUD(0) IsNot Nothing Then
            If PSDGS.Xmin > QHUD(0).Group(0).XSpacing Then PSDGS.Xmin = QHUD(0).Group(0).XSpacing
            If PSDGS.Xmax < QHUD(0).Group(0).XSpacing * QHUD(0).Group(0).DataLength Then PSDGS.Xmax = QHUD(0).Group(0).XSpacing * QHUD(0).Group(0).DataLength
        End If
        If QHUD(1) IsNot Nothing Then
            If PSDGS.Xmin > QHUD(1).Group(0).XSpacing Then PSDGS.Xmin = QHUD(1).Group(0).XSpacing
            If PSDGS.Xmax < QHUD(1).Group(0).XSpacing * QHUD(1).Group(0).DataLength Then PSDGS.Xmax = QHUD(1).Group(0).XSpacing * QHUD(1).Group(0).DataLength
        End If
        ' With neither the signal nor the timer set present, the axis falls back to 1 to 250.
        If PSDGS.Xmin = Single.PositiveInfinity Then PSDGS.Xmin = 1.0
        If PSDGS.Xmax = Single.NegativeInfinity Then PSDGS.Xmax = 250.0

        ' The logarithmic X axis is switched on before AutoScaleGridX, which takes the maximum
        ' first and the minimum second.
        QHUG.LogXOn = 1
        QHUG.AutoScaleGridX(PSDGS.Xmax, PSDGS.Xmin)

        'Now check if there is a command to use the Default ranges
        If Scale_PSD.AutoScale = False Then
            PSDGS.Ymin = Scale_PSD.Min
            PSDGS.Ymax = Scale_PSD.Max
        Else
            Dim Temp_PSDMaxValue As Single = Single.NegativeInfinity
            Dim Temp_PSDMinValue As Single = Single.PositiveInfinity
            Dim RowNdx As Integer

            For RowNdx = 0 To 2
                If QHUD(RowNdx) IsNot Nothing Then
                    Dim Trace As Boolean

                    Trace = True
                    If Trace = True Then
                        If VibSum_UE Then
                            Call Group_MaxMin(QHUD(RowNdx).Group(1), Temp_PSDMaxValue, Temp_PSDMinValue, False)
                        End If

                        If VibSum_LE Then
                            Call Group_MaxMin(QHUD(RowNdx).Group(2), Temp_PSDMaxValue, Temp_PSDMinValue, False)
                        End If

                        If VibSum_Avg Then
                            Call Group_MaxMin(QHUD(RowNdx).Group(0), Temp_PSDMaxValue, Temp_PSDMinValue, False)
                        End If
                    End If
                End If
            Next RowNdx

            ' The fallbacks keep the scale finite when none of the three curve options is selected
            ' or no set is present.
            If Temp_PSDMaxValue = Single.NegativeInfinity Then Temp_PSDMaxValue = 1.0
            If Temp_PSDMinValue = Single.PositiveInfinity Then Temp_PSDMinValue = 10 ^ -7

            'AutoScale numbers.
            Dim tMULTIPLIER As Single = U.Units(0).Constant ^ 2

            Temp_PSDMaxValue *= tMULTIPLIER
            Temp_PSDMinValue *= tMULTIPLIER

            QHUG.ScaleLimit = 10 ^ -13
            PSDGS.Ymax = QHUG.AutoScaleNumber(Temp_PSDMaxValue, 3)

            PSDGS.Ymin = QHUG.AutoScaleNumber(Temp_PSDMinValue, 2)
        End If

        ' The background grid uses the upper envelope group of the first set present; with neither
        ' the signal nor the timer set present no background is drawn.
        If QHUD(0) IsNot Nothing Then
            GraphFFTBackground(QHUG, QHUD(0).Group(1), False, False, BC, G, PrnR(0), PSDGS, False, False)
        ElseIf QHUD(1) IsNot Nothing Then
            GraphFFTBackground(QHUG, QHUD(1).Group(1), False, False, BC, G, PrnR(0), PSDGS, False, False)
        End If

        ' For each set present the curves are drawn in the order upper envelope, lower envelope,
        ' average, each only when its option is on.
        For UDndx = 0 To 2
            If QHUD(UDndx) IsNot Nothing Then
                Dim Trace As Boolean

                Trace = True

                If Trace = True Then
                    If VibSum_UE Then
                        Call GraphFFTTraces(QHUG, QHUD(UDndx).Group(1), False, False, BC, G, PrnR(0), PSDGS, False, False, 1)
                    End If

                    If VibSum_LE Then
                        Call GraphFFTTraces(QHUG, QHUD(UDndx).Group(2), False, False, BC, G, PrnR(0), PSDGS, False, False, 1)
                    End If

                    If VibSum_Avg Then
                        Call GraphFFTTraces(QHUG, QHUD(UDndx).Group(0), False, False, BC, G, PrnR(0), PSDGS, False, False, 1)
                    End If
                End If
            End If

        Next UDndx

        'Now graph Keys and values of traces.
        Call GraphKey(QHUG, G, PrnR(0), False)

    End Sub

#End Region

#Region "Drop Height Summary."

    ''' <summary>
    ''' Prints the drop height summary: one row with the average, the maximum and the 90% and 95%
    ''' at-or-below heights, then a distribution graph of the drop heights with markers at those
    ''' values. The heights are the QHLevel_DH values of every row in the caller's view, so events
    ''' whose drop height is 0 count in the average and the distribution too.
    ''' </summary>
    Private Sub Print_ProjectSummary_Drop(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal DV_EM As DataView, ByVal DS As DataSet, ByRef CurXY As PointF, ByVal AnalysisType As Integer)

        Dim font As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)

        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim fh As SizeF

        Dim Label As String
        Dim PrnCh As Integer
        Dim PrnR(0) As System.Drawing.RectangleF

        ' An empty view gives an array with no elements, so the statistics below stay at 0 and no
        ' markers are drawn.
        Dim PrintA(DV_EM.Count - 1) As Single
        For DVNdx As Integer = 0 To DV_EM.Count - 1
            PrintA(DVNdx) = DV_EM(DVNdx).Item("QHLevel_DH")
        Next

        Dim QHUG As JaldeTro.UGraph

        '***
        'Load the drop height distribution.
        Dim QHUD As New UDataClass.UData
        ' Builds the distribution from the heights; Group(1) is the set the percentile functions
        ' and the 0 to 100 scale below work on.
        LoadQHDropDistUD(QHUD, PrintA)

        '-- Set up the table to hold the data.
        '*****
        '-- Set up column sizes. - Graph width is calculated as Printable Width - Sum of Col widths. 
        Dim PrintC As PrintColumns = PrnCols_DropSummary()

        Dim CellHeight As SizeF
        CellHeight = G.MeasureString("X" & VbCrLf & "X", font)
        PrintC.HeaderRowHeight = CellHeight.Height
        CellHeight = G.MeasureString("X", font)
        PrintC.RowHeight = CellHeight.Height

        CurXY.X = 0

        Print_DrawPrnCols(PrintC, True, False, G, font, fontData, CurXY)
        '***


        Dim NumSamples As Single = PrintA.Length
        Dim Ave As Single = 0
        Dim Max As Single = 0
        Dim HeightPercentile As Single
        Dim FullHeightPcntl As Single

        ' The average divides each height by the sample count as it adds, and the maximum starts
        ' at 0: heights 1, 3 and 2 give an average of 2 and a maximum of 3.
        For PrnCh = 0 To NumSamples - 1
            Ave += (PrintA(PrnCh) / NumSamples)
            If Max < PrintA(PrnCh) Then Max = PrintA(PrnCh)
        Next
        ' The two percentile heights are read from the same distribution that is graphed, so the
        ' markers drawn later fall on the plotted curve.
        HeightPercentile = Analysis_DataDistribution_PcntAtOrBelow(QHUD.Group(1), 90)
        FullHeightPcntl = Analysis_DataDistribution_PcntAtOrBelow(QHUD.Group(1), 95)


        PrintC.Col(0).Text = "Drop Height"

        PrintC.Col(1).Text = Format(Ave * U.Units(2).Constant, "f1")
        PrintC.Col(2).Text = Format(Max * U.Units(2).Constant, "f1")
        PrintC.Col(3).Text = Format(HeightPercentile * U.Units(2).Constant, "f1")      'Column 4
        PrintC.Col(4).Text = Format(FullHeightPcntl * U.Units(2).Constant, "f1")      'Column 5

        CurXY.X = 0

        Print_DrawPrnCols(PrintC, False, False, G, font, fontData, CurXY)


        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        'Draw the Drop Height Summary graph
        '***

        CurXY.Y += (5 + 5 + 5)
        CurXY.X = 0

        CurXY.Y += 5 + 5
        Label = "Drop Height Summary"


        fh = G.MeasureString(Label, font)

        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        PrnR(0).Height = fh.Height
        G.DrawString(Label, font, Brushes.Black, PrnR(0))

        CurXY.Y += fh.Height
        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        PrnR(0).Height = MB.Height - CurXY.Y
        G.DrawRectangles(Drawing.Pens.Black, PrnR)

        'Graph Drop Height Distribution.
        QHUG = New JaldeTro.UGraph
        QHUG.ScaleLimit = 0

        QHUG.Properties.TextFont = New System.Drawing.Font("Arial", 6)
        QHUG.Properties.GraphColor = Color.White

        QHUG.Margin.Bottom = 30
        QHUG.Margin.Top = 10
        QHUG.Margin.Right = 10

        Dim GS(1) As JaldeTro.GraphScale    '-- One scale for time and one for the distribution plot.
        Dim QHBC As Color = Color.White

        'Now check if there is a command to use the Default ranges
        Call GraphDistributionAutoScale(QHUD.Group(0), GS(0), 0)
        Call GraphDistributionAutoScale(QHUD.Group(1), GS(1), 0)

        If Scale_QH(3).AutoScale = False Then
            GS(0).Xmin = Scale_QH(3).Min
            GS(0).Xmax = Scale_QH(3).Max
            GS(1).Xmin = Scale_QH(3).Min
            GS(1).Xmax = Scale_QH(3).Max
        Else
            'Find the Maximum x value collected.
            Dim XValue As Single = 0.0
            ' Without a fixed range the horizontal axis runs from 0 to a value AutoScale125
            ' derives from the last X of the first distribution group, or from 0 when that group
            ' is empty.
            If QHUD.Group(0).DataLength >= 1 Then
                XValue = QHUD.Group(0).CH(0).X(QHUD.Group(0).DataLength - 1)
            End If

            GS(0).Xmin = 0
            GS(0).Xmax = Analysis_Module1.AutoScale125(10, XValue)
            GS(1).Xmin = 0
            GS(1).Xmax = GS(0).Xmax
        End If

        ' The vertical axis of the second scale is fixed at 0 to 100, the percent axis of the
        ' at-or-below distribution.
        GS(1).Ymin = 0
        GS(1).Ymax = 100

        Dim GID As Integer
        ' The background and the distribution use graph id 2 and the scale and key use id 3.
        GID = 0 + 2
        Call GraphDistributionBackground(QHUG, False, False, QHBC, G, PrnR(0), GS, GID)
        Call GraphDistributionScale(QHUG, False, False, QHBC, G, PrnR(0), GS, GID + 1)
        Call GraphDistribution(QHUG, QHUD, False, False, QHBC, G, PrnR(0), GS, GID)

        'Now graph Keys and values of traces.
        Call GraphKeyDistribution(QHUG, G, PrnR(0), GID + 1)

        'Now color and place markers on the graph.
        PrnCh = 1
        QHUG.marker.Width = 2
        QHUG.marker.Color = System.Drawing.Color.Goldenrod
        ' Two goldenrod markers for the 90% and 95% heights and a green one for the average, each
        ' drawn on the second scale and only when its value is above 0.
        If HeightPercentile > 0 Then QHUG.PlotMarker(PrnCh, G, PrnR(0), HeightPercentile, 0, GS(1), 0)
        If FullHeightPcntl > 0 Then QHUG.PlotMarker(PrnCh, G, PrnR(0), FullHeightPcntl, 0, GS(1), 0)
        QHUG.marker.Color = System.Drawing.Color.Green
        If Ave > 0 Then QHUG.PlotMarker(PrnCh, G, PrnR(0), Ave, 0, GS(1), 0)

    End Sub

#End Region


#End Region

#Region "Print Event Table"

    ''' <summary>
    ''' Prints one page of the event table, continuing from StartRow, and sets StartRow to the next
    ''' row still to print or to -1 when every row is done; on the first page the caller must pass a
    ''' valid row index such as 0. Each row may be followed by that event's graphs and detail
    ''' tables, and the page stops before a row whose total height would pass the bottom of MB.
    ''' </summary>
    Public Sub Print_EventTable(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal DS As DataSet, ByVal DBin As SaverXDataReader.SaverXEventReaderClass, ByVal EventMasterID As Integer, ByVal SortOrder As String, ByVal Events_SummaryOnly As Boolean, ByVal Events_AnalysisTypeOnly As Boolean, ByVal IncludeEventDetails As Boolean, ByVal IncludeEventGraphs As Boolean, ByVal AnalysisType As Integer, ByRef PageNumber As Integer, ByRef StartRow As Integer)

        PageNumber += 1
        Print_PageHeader(G, MB, "Event Table", PageNumber)

        Dim CurXY As System.Drawing.PointF
        'Declare the dataview for the events.
        Dim Dv_Events As DataView
        Dim DrV As DataRowView
        Dim EventID As Integer
        Dim i As Integer

        Dim ColMask As Integer
        '***
        Dim font As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim sf As New System.Drawing.StringFormat
        Dim RowHeight As Single

        sf.Trimming = StringTrimming.EllipsisCharacter

        Dim PrnR(0) As System.Drawing.RectangleF
        ' Indices 0, 2, 3 and 4 are replaced below with the largest QHLevel_A, V, RMS and DH
        ' values; index 1 keeps its initial value and is the Duration gauge range used by
        ' Print_FillDetailCols.
        Dim QHMax() As Single = {25, 10, 150, 1, 48}

        '***
        '-- Get the displayed channel mask.
        '***
        ColMask = DBin.db_GetDisplayedChannelMap(EventMasterID)

        '-- Set up the Dataview object for the events.
        '***
        Dv_Events = New DataView
        Dv_Events.Table = DS.Tables("Events")


        'Add extra filter if only to display data from Summary events.
        Dim CombFilterStr As String = ""
        If Events_SummaryOnly Then
            CombFilterStr = CombFilterStr & " AND Summary=TRUE "
        End If

        'Add extra filter if only to display from the selected analysis type.  Otherwise, 0=general, 1=Shock, 2=vib, 3=drop, everything else "Unknown"
        If Events_AnalysisTypeOnly Then
            CombFilterStr = CombFilterStr & " AND EventClassificationID=" & AnalysisType + 1
        End If

        Dv_Events.RowFilter = "EventMasterID=" & EventMasterID & CombFilterStr

        '-- Initialize the print height.
        '***
        Dim SizeSingle As SizeF
        Dim Label As String

        '-- If there are no events to display, then print statement and leave.
        '***
        If Dv_Events.Count = 0 Then
            Label = "No Events to Display"
            SizeSingle = G.MeasureString(Label, font)
            CurXY.X = 0
            CurXY.Y = 70
            PrnR(0).X = 0
            PrnR(0).Y = CurXY.Y
            PrnR(0).Width = MB.Width
            PrnR(0).Height = SizeSingle.Height
            G.DrawString(Label, font, Brushes.Black, PrnR(0))

            StartRow = -1
            Return
        End If

        '-- Get the maximum QuickHistory values for the gas gauges.
        '***
        Dv_Events.Sort = "QHLevel_A DESC"
        QHMax(0) = Dv_Events.Item(0).Item("QHLevel_A")

        Dv_Events.Sort = "QHLevel_V DESC"
        QHMax(2) = Dv_Events.Item(0).Item("QHLevel_V")

        Dv_Events.Sort = "QHLevel_RMS DESC"
        QHMax(3) = Dv_Events.Item(0).Item("QHLevel_RMS")

        Dv_Events.Sort = "QHLevel_DH DESC"
        QHMax(4) = Dv_Events.Item(0).Item("QHLevel_DH")

        '-- Now set the sort order for displaying of events.
        Dv_Events.Sort = SortOrder


        Dim PrintC As PrintColumns = PrnCols_Events(AnalysisType)

        '*** Set up the Column Height for the Events part
        Label = "X" & VbCrLf & "X"
        SizeSingle = G.MeasureString(Label, font)
        RowHeight = SizeSingle.Height       'Distance needed for the X line
        CurXY.X = 0
        CurXY.Y = 70
        '---
        PrnR(0).X = CurXY.X
        PrnR(0).Y = CurXY.Y
        PrintC.HeaderRowHeight = RowHeight
        Print_DrawPrnCols(PrintC, True, False, G, font, fontData, CurXY)
        ' After the header is drawn CurXY.X is the sum of the visible column widths, so the
        ' outline spans exactly those columns; for AnalysisType 1 with pressure and altitude
        ' hidden that is 38 + 40 + 115 + 33 + 58 + 50 + 65 + 45 + 60 = 504.
        PrnR(0).Width = CurXY.X
        PrnR(0).Height = RowHeight
        G.DrawRectangles(Drawing.Pens.Black, PrnR)

        '-- Set up the Column Height for the Event Details part.
        Label = "X"
        SizeSingle = G.MeasureString(Label, font)
        RowHeight = SizeSingle.Height       'Distance needed for the X line
        CurXY.X = 0
        ' Half a single line of space between the header and the first event row.
        CurXY.Y = CurXY.Y + (RowHeight * 0.5)

        '-- Setup the traffic dataview.
        Dim Dv_TraffcLight As New DataView
        Dim Dv_AltDirect As New DataView
        Dim Dv_DropType As New DataView
        Dv_TraffcLight.Table = DS.Tables("TriggerMethods")
        Dv_AltDirect.Table = DS.Tables("EventClassifications")
        Dv_DropType.Table = DS.Tables("DropTypes")

        Dim CompXY As System.Drawing.PointF
        ' FirstRow remembers where this page began so the fit test below always lets at least one
        ' row onto a page.
        Dim FirstRow As Integer = StartRow

        For i = StartRow To Dv_Events.Count - 1
            DrV = Dv_Events(i)
            EventID = DrV.Item("EventID")

            ' CompXY collects the height the row will take: one row of text, plus whatever the
            ' graph and detail routines add when run with ComputeOnly set, which moves the cursor
            ' without drawing.
            CompXY.Y = RowHeight

            '-- Compute the height of the set of graphs.
            '***
            If IncludeEventGraphs Then
                Print_EventGraphs(G, MB, DBin, AnalysisType, EventID, ColMask, True, CompXY)

            End If

            '-- Compute the height of the set of Event Detail data.
            '*****
            If IncludeEventDetails Then
                Print_EventDetail(G, MB, DS, DBin, AnalysisType, EventID, ColMask, QHMax, True, CompXY)

            End If
            If IncludeEventDetails Or IncludeEventGraphs Then
                CompXY.Y = CompXY.Y + (RowHeight * 0.5)
            End If

            '-- Now check that the row and its details will not exceed the bottom margin.
            '***
            If CurXY.Y + CompXY.Y > MB.Height AndAlso i > FirstRow Then
                Exit For
            End If

            Print_FillEventCols(PrintC, DrV, QHMax, Dv_TraffcLight, Dv_AltDirect, Dv_DropType)

            ' The row height follows the trigger method text in the first column and also becomes
            ' the spacing used for the next row's height estimate.
            Label = PrintC.Col(0).Text      '--Used just to get the row height.
            SizeSingle = G.MeasureString(Label, font)
            RowHeight = SizeSingle.Height       'Distance needed for the X line
            PrintC.RowHeight = RowHeight

            Print_DrawPrnCols(PrintC, False, False, G, font, fontData, CurXY)

            If IncludeEventGraphs Then
                '** Event Graphs
                Print_EventGraphs(G, MB, DBin, AnalysisType, EventID, ColMask, False, CurXY)
            End If


            If IncludeEventDetails Then
                '** Draw the Event Details
                Print_EventDetail(G, MB, DS, DBin, AnalysisType, EventID, ColMask, QHMax, False, CurXY)
            End If
            If IncludeEventDetails Or IncludeEventGraphs Then
                CurXY.Y = CurXY.Y + (RowHeight * 0.5)
            End If

            CurXY.X = 0

            ' Updated after each printed row, so after Exit For it already names the first row of
            ' the next page: with 25 events and rows 0 to 11 printed it is 12.
            StartRow = i + 1

        Next i
        ' When the loop runs to the end, i is one past the last row, which marks the table as
        ' finished.
        If i > Dv_Events.Count - 1 Then
            StartRow = -1
        End If

        '***
        font = Nothing
        fontData = Nothing
        pn = Nothing
        sf = Nothing

    End Sub

    ''' <summary>
    ''' Copies one event row into the 16 event table columns: names from the lookup views, local
    ''' event time, levels scaled by the U.Units constants, gauge fill fractions against
    ''' GasGaugeRanges, and "--" or "---" where a reading is absent. The trigger method ID also
    ''' picks the background colour of the first two cells.
    ''' </summary>
    Public Sub Print_FillEventCols(ByVal PCol As PrintColumns, ByVal DVr As DataRowView, ByVal GasGaugeRanges() As Single, ByVal DV_TrigMethod As DataView, ByVal DV_EventType As DataView, ByVal DV_DropType As DataView)
        '-- Get background cell color for the Trigger type of each row - event is color coded and event time is highlighted for better readability.
        '*****
        Dim mycolor As Color = Nothing
        ' DirectCast needs the boxed value to be exactly a Byte, so the TriggerMethodID column
        ' must be of type Byte or this line throws; IDs other than 0 and 1 keep the Nothing
        ' colour.
        Select Case DirectCast(DVr("TriggerMethodID"), Byte)
            Case 0      'SHOCK
                mycolor = Color.DarkOrange      '***Arbitrary ***
            Case 1      'VIB
                mycolor = Color.LightSlateGray      '***Arbitrary ***
        End Select

        '***
        Dim ScratchPad As String
        Dim Temperature As Single
        Dim RH As Single
        Dim Pressure As Single
        Dim Altitude As Single

        '** TriggerMethodID
        With PCol.Col(0)
            ' The lookup takes row 0 of the filtered view, so each ID in the event must have a
            ' matching row in its lookup table.
            DV_TrigMethod.RowFilter = "TriggerMethodID=" & DVr("TriggerMethodID")
            .Text = DV_TrigMethod(0).Item("TriggerMethod")
            .Backcolor = mycolor
        End With

        With PCol.Col(1)
            .Text = (DVr("TriggerNumber"))       'Column 2
            .Backcolor = mycolor
        End With

        With PCol.Col(2)
            .Text = CDate(DVr("EventTime")).ToLocalTime          'Column 3
        End With

        With PCol.Col(3)
            .Text = DVr("SubSecondOrder")     'Column 4
        End With

        '** EventClassificationID
        With PCol.Col(4)
            DV_EventType.RowFilter = "EventClassificationID=" & DVr("EventClassificationID")
            .Text = DV_EventType(0).Item("EventClassification")     'Column 5
        End With

        '** QHLevel_A
        With PCol.Col(5)
            .Text = Format(DVr("QHLevel_A") * U.Units(0).Constant, "f2")    'Column 6
            ' The bar is the level over the page maximum: a QHLevel_A of 5 against a maximum of 20
            ' fills 0.25 of the 60 wide cell, 15 units; a zero or negative level or range gives no
            ' bar and a transparent cell.
            If (GasGaugeRanges(0) > 0) And (DVr("QHLevel_A") > 0) Then
                .FillPercentage = DVr("QHLevel_A") / GasGaugeRanges(0)
                .Backcolor = Color.BurlyWood      '***Arbitrary ***
            Else
                .FillPercentage = 0
                .Backcolor = Color.Transparent
            End If
        End With

        '** QHLevel_V
        With PCol.Col(6)
            .Text = Format(DVr("QHLevel_V") * U.Units(1).Constant, "f2")    'Column 7
            If (GasGaugeRanges(2) > 0) And (DVr("QHLevel_V") > 0) Then
                .FillPercentage = DVr("QHLevel_V") / GasGaugeRanges(2)
                .Backcolor = Color.BurlyWood      '***Arbitrary ***
            Else
                .FillPercentage = 0
                .Backcolor = Color.Transparent
            End If
        End With

        '** QHLevel_RMS
        With PCol.Col(7)
            .Text = Format(DVr("QHLevel_RMS") * U.Units(0).Constant, "f3")    'Column 8
            If (GasGaugeRanges(3) > 0) And (DVr("QHLevel_RMS") > 0) Then
                .FillPercentage = DVr("QHLevel_RMS") / GasGaugeRanges(3)
                .Backcolor = Color.BurlyWood      '***Arbitrary ***
            Else
                .FillPercentage = 0
                .Backcolor = Color.Transparent
            End If
        End With

        '** QHLevel_DH
        With PCol.Col(8)
            ' A drop height of 0 or less prints "---" with no bar; a positive height is scaled for
            ' the text while the bar uses the unscaled value against the unscaled maximum.
            If DVr("QHLevel_DH") > 0 Then    'Column 9
                .Text = Format(DVr("QHLevel_DH") * U.Units(2).Constant, "f1")
                .Backcolor = Color.BurlyWood      '***Arbitrary ***
                .FillPercentage = DVr("QHLevel_DH") / GasGaugeRanges(4)
            Else
                .Text = "---"
                .Backcolor = Color.Transparent
                .FillPercentage = 0
            End If
        End With

        '** DropTypeID
        With PCol.Col(9)
            DV_DropType.RowFilter = "DropTypeID=" & DVr("DropTypeID")
            .Text = (DV_DropType(0).Item("DropType"))    'Column 10
        End With

        With PCol.Col(10)
            .Text = "  " & DVr("ImpactDir")  'Column 11
        End With

        '** Temperature
        With PCol.Col(11)
            ScratchPad = ""
            Temperature = DVr("Temperature")
            ' Stored temperatures of 1000 or more print as "--"; others go through U.TempConv_Out
            ' and print to one decimal.
            If Temperature >= 1000 Then
                ScratchPad = "--"
            Else
                Temperature = U.TempConv_Out(Temperature)
                ScratchPad = Temperature.ToString("f1")
            End If
            .Text = ScratchPad
        End With

        '** RH
        With PCol.Col(12)
            ScratchPad = ""
            RH = DVr("RH")
            ' RH uses the same rule: 1000 or more prints "--".
            If RH >= 1000 Then
                ScratchPad = "--"
            Else
                RH = RH * U.Units(7).Constant
                ScratchPad = RH.ToString("f1")
            End If
            .Text = ScratchPad
        End With

        '** Pressure
        With PCol.Col(13)
            Pressure = DVr("Pressure") * U.Units(9).Constant
            ' Pressure and altitude are tested after scaling, so a stored 0 prints as "--".
            If Pressure = 0 Then
                ScratchPad = "--"
            Else
                ScratchPad = Pressure.ToString("f2")
            End If
            .Text = ScratchPad
        End With

        '** Altitude
        With PCol.Col(14)
            Altitude = DVr("Altitude") * U.Units(10).Constant
            If Altitude = 0 Then
                ScratchPad = "--"
            Else
                ScratchPad = Altitude.ToString("f0")
            End If
            .Text = ScratchPad
        End With

        '** Summary.
        With PCol.Col(15)
            ' The Summary column is read as a Boolean, so a DBNull here makes this test throw.
            If DVr("Summary") Then   'Column 16
                .Text = "X"
            Else
                .Text = ""
            End If
        End With

    End Sub

    ''' <summary>
    ''' Draws, or with ComputeOnly set only measures, one event's detail block indented 50 from the
    ''' left: the per-channel results table for the analysis type, then GPS rows, tag notes and
    ''' photos when the event has any. Either way CurXY.Y ends below the block, which is how
    ''' Print_EventTable learns the height before drawing. The photo table is read from DBin on both
    ''' the measuring and the drawing pass.
    ''' </summary>
    Public Sub Print_EventDetail(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal DS As DataSet, ByVal DBin As SaverXDataReader.SaverXEventReaderClass, ByVal AnalysisType As Integer, ByVal EventID As Integer, ByVal ChannelMap As Integer, ByVal GasGaugeRanges() As Single, ByVal ComputeOnly As Boolean, ByRef CurXY As PointF)

        Dim DV_Edata As DataView
        Dim DrV As DataRowView
        '***
        Dim font As New System.Drawing.Font("Arial", 6, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 6, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim i As Integer

        Dim PrnR(0) As System.Drawing.RectangleF

        '-- Set up the Dataview object for the events detail (results).
        '***
        DV_Edata = New DataView

        '-- Set up columns for selected Event Detail data for this event.
        '***
        Dim PrintC As PrintColumns = PrnCols_EventDetails(AnalysisType)
        '***

        '-- Draw the header for the Event Details
        Dim Label As String
        Label = "X" & VbCrLf & "X"
        Dim RowHeight As Single = G.MeasureString(Label, font).Height
        PrintC.HeaderRowHeight = RowHeight
        CurXY.X = 50
        ' A quarter line of space above the detail header.
        CurXY.Y = CurXY.Y + RowHeight * 0.25
        Call Print_DrawPrnCols(PrintC, True, ComputeOnly, G, font, fontData, CurXY)

        '-- Draw the value for each column for every row in the Event Detail table.
        '*****
        '-- Select the dataview to filter based on the Analysis type.
        CurXY.X = 50
        ' Analysis types 0 and 2 read EventsDetail and type 1 reads EventsDetailVib, the table
        ' that holds the GRMS column Print_FillDetailCols reads for vibration.
        Select Case AnalysisType
            Case 0, 2
                DV_Edata.Table = DS.Tables("EventsDetail")
            Case 1
                DV_Edata.Table = DS.Tables("EventsDetailVib")
        End Select


        DV_Edata.RowFilter = "EventID=" & EventID

        Label = "X"
        RowHeight = G.MeasureString(Label, font).Height
        PrintC.RowHeight = RowHeight


        '-- Display only the requested channels with data that exist.
        '***

        For i = 0 To DV_Edata.Count - 1
            DrV = DV_Edata(i)
            ' Rows for channels not in the channel map are skipped: channel 2 needs bit 4 and the
            ' Resultant channel 0 needs bit 1.
            If ChannelMap And 2 ^ DrV.Item("Channel") Then

                Call Print_FillDetailCols(PrintC, AnalysisType, DrV, GasGaugeRanges)

                Call Print_DrawPrnCols(PrintC, False, ComputeOnly, G, font, fontData, CurXY)      '-- Let function compute the height of the row.
                CurXY.X = 50
            End If

        Next i
        CurXY.Y = CurXY.Y + 0.5 * RowHeight
        '***
        'Draw the Event Detail GPS data.
        '***
        DV_Edata.Table = DS.Tables("EventsGPS")
        DV_Edata.RowFilter = "EventID=" & EventID
        If DV_Edata.Count > 0 Then
            '-- Configure the printcolumns class.
            PrintC = PrnCols_EventGPS()
            PrintC.HeaderRowHeight = RowHeight
            PrintC.RowHeight = RowHeight

            '-- Draw the header for the GPS data
            CurXY.X = 50

            Call Print_DrawPrnCols(PrintC, True, ComputeOnly, G, font, fontData, CurXY)
            CurXY.X = 50

            Dim GPSStatus As Byte
            Dim Speed As Single

            For i = 0 To DV_Edata.Count - 1
                DrV = DV_Edata(i)

                '**GPSStatus
                With PrintC.Col(0)
                    GPSStatus = DrV.Item("FixStatus")
                    ' Fix status 0, 254 and 255 print as Locked, Searching and No-GPS on green,
                    ' yellow and red cells.
                    Select Case GPSStatus
                        Case 0
                            .Text = "Locked"
                            .Backcolor = Color.Lime
                        Case 254
                            .Text = "Searching"
                            .Backcolor = Color.Yellow
                        Case 255
                            .Text = "No-GPS"
                            .Backcolor = Color.Red
                    End Select
                End With

                With PrintC.Col(1)
                    .Text = CDate(DrV.Item("FixTime")).ToLocalTime      'Column 2 - Time Fixed
                End With
                With PrintC.Col(2)
                    .Text = DrV.Item("Lat")      'Column 3
                End With
                With PrintC.Col(3)
                    .Text = DrV.Item("Lon")     'Column 4
                End With
                With PrintC.Col(4)
                    Speed = DrV.Item("Speed")
                    ' A speed of 0 or less prints "---".
                    If Speed <= 0 Then
                        .Text = "---"     'Column 5
                    Else
                        .Text = Format(Speed, "f1")
                    End If
                End With
                With PrintC.Col(5)
                    .Text = DrV.Item("Heading")     'Column 6
                End With

                Call Print_DrawPrnCols(PrintC, False, ComputeOnly, G, font, fontData, CurXY)      '-- Let function compute the height of the row.
                CurXY.X = 50

            Next i
            CurXY.Y = CurXY.Y + 0.5 * RowHeight

        End If


        '***
        'Draw the Event Detail tag notes.
        '***
        DV_Edata.Table = DS.Tables("EventsTags")
        DV_Edata.RowFilter = "EventID=" & EventID
        If DV_Edata.Count > 0 Then
            '-- Configure the printcolumns class.
            PrintC = PrnCols_EventTagNote()
            PrintC.HeaderRowHeight = RowHeight
            PrintC.RowHeight = RowHeight

            '-- Draw the header for the tag notes
            CurXY.X = 50

            Call Print_DrawPrnCols(PrintC, True, ComputeOnly, G, font, fontData, CurXY)

            ' Stops the whole detail block once the tag header passes the bottom of MB.
            If CurXY.Y > MB.Height Then
                Exit Sub
            End If
            CurXY.X = 50

            For i = 0 To DV_Edata.Count - 1
                DrV = DV_Edata(i)
                With PrintC.Col(0)
                    .Text = DrV.Item("EventTagNote")
                End With

                Call Print_DrawPrnCols(PrintC, False, ComputeOnly, G, font, fontData, CurXY)      '-- Let function compute the height of the row.
                CurXY.X = 50

            Next i
            CurXY.Y = CurXY.Y + 0.5 * RowHeight

        End If
        '***
        'Draw the Event Photo.
        '***
        Dim tbl_EventPhoto As DataTable
        tbl_EventPhoto = DBin.ReadEventPhoto(EventID)
        If tbl_EventPhoto.Rows.Count > 0 Then
            '-- Configure the printcolumns class.
            PrintC = PrnCols_EventPhoto()
            PrintC.HeaderRowHeight = RowHeight
            PrintC.RowHeight = 480

            '-- Draw the header for the photos
            CurXY.X = 50

            Call Print_DrawPrnCols(PrintC, True, ComputeOnly, G, font, fontData, CurXY)
            CurXY.X = 50

            '-- The photo frames share the photo area equally.
            Dim EventRowHeight As Integer = CInt(480 / tbl_EventPhoto.Rows.Count)

            For i = 0 To tbl_EventPhoto.Rows.Count - 1
                PrnR(0).X = CurXY.X
                PrnR(0).Y = CurXY.Y
                ' The frame starts at a 4:3 width, 160 high giving 213.3 wide, which is kept for
                ' the outline when the photo is empty or when only measuring.
                PrnR(0).Width = EventRowHeight * 1.333      '4/3 stays in line.
                PrnR(0).Height = EventRowHeight
                If Not ComputeOnly Then
                    Dim EventPhoto As Byte() = CType(tbl_EventPhoto.Rows(i).Item("EventPhoto"), Byte())
                    Dim ImageGraph As System.Drawing.Bitmap

                    If EventPhoto.Length > 1 Then
                        ' The image is copied into a new Bitmap inside the Using block, so the
                        ' stream image is released at once and only the copy is drawn and then
                        ' disposed.
                        Using SrcImage As System.Drawing.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(EventPhoto))
                            ImageGraph = New System.Drawing.Bitmap(SrcImage)
                        End Using
                        ' The frame width follows the photo's aspect ratio at the shared height: a
                        ' 640 by 480 photo in a 160 high frame is 213.3 wide and a 480 by 640
                        ' photo is 120 wide.
                        PrnR(0).Width = (EventRowHeight / ImageGraph.Height) * ImageGraph.Width
                    Else
                        ' An entry of one byte or less is drawn as a blank bitmap of the frame
                        ' size.
                        ImageGraph = New Bitmap(CInt(PrnR(0).Width), CInt(PrnR(0).Height))
                    End If

                    G.DrawImage(ImageGraph, PrnR(0))
                    ImageGraph.Dispose()

                    G.DrawRectangles(Drawing.Pens.LightGray, PrnR)
                End If

                CurXY.X = 50
                CurXY.Y = CurXY.Y + EventRowHeight

                ' Photos that would start below the bottom of MB are not drawn and the block ends
                ' here.
                If CurXY.Y > MB.Height Then
                    Exit Sub
                End If

            Next i
            CurXY.Y = CurXY.Y + 0.5 * RowHeight

        End If

        tbl_EventPhoto = Nothing

    End Sub

    ''' <summary>
    ''' Fills the detail table columns for one EventsDetail or EventsDetailVib row: the channel name
    ''' for every type, then acceleration, duration, velocity change, max, min and soft filter for
    ''' analysis types 0 and 2, or the rms level for type 1. Gauge bars are the row value over the
    ''' matching GasGaugeRanges entry, and Print_DrawPrnCols clips them to the cell.
    ''' </summary>
    Public Sub Print_FillDetailCols(ByRef PCol As PrintColumns, ByVal AnalysisType As Integer, ByVal DVr As DataRowView, ByVal GasGaugeRanges() As Single)
        Dim ScratchPad As String
        Dim SoftFilter As Single

        '** Channel
        With PCol.Col(0)
            ScratchPad = DVr("Channel")
            ' Channel 0 prints as Resultant, the same rule as the overview page.
            If ScratchPad = "0" Then
                ScratchPad = "Resultant"
            End If
            .Text = ScratchPad
        End With

        Select Case AnalysisType
            Case 0, 2
                '** Acceleration
                With PCol.Col(1)
                    .Text = Format(DVr("Accel") * U.Units(0).Constant, "f2")
                    .Backcolor = Color.Wheat
                    ' Acceleration and velocity change bars use the absolute value, so negative
                    ' readings still give a bar.
                    .FillPercentage = Math.Abs(DVr("Accel")) / GasGaugeRanges(0)
                End With

                '** Duration
                With PCol.Col(2)
                    ' Duration is multiplied by 1000 for the msec header, while its bar uses the
                    ' raw value against GasGaugeRanges(1).
                    .Text = Format(DVr("Duration") * 1000, "f2")
                    .Backcolor = Color.Wheat
                    .FillPercentage = DVr("Duration") / GasGaugeRanges(1)
                End With

                '** Delta V
                With PCol.Col(3)
                    .Text = Format(DVr("DeltaV") * U.Units(1).Constant, "f2")
                    .Backcolor = Color.Wheat
                    .FillPercentage = Math.Abs(DVr("DeltaV")) / GasGaugeRanges(2)
                End With

                '** Max
                With PCol.Col(5)
                    .Text = Format(DVr("ChMax") * U.Units(0).Constant, "f2")
                End With

                '** Min
                With PCol.Col(6)
                    .Text = Format(DVr("ChMin") * U.Units(0).Constant, "f2")
                End With

                '** Soft Filter
                With PCol.Col(7)
                    SoftFilter = DVr("SoftFilterFreq")
                    ' A soft filter frequency of 0 or less prints "---".
                    If SoftFilter <= 0 Then
                        .Text = "---"
                    Else
                        .Text = Format(SoftFilter, "f1")
                    End If
                End With

            Case 1
                '** RMS
                With PCol.Col(4)
                    .Text = Format(DVr("GRMS") * U.Units(0).Constant, "f3")
                    .Backcolor = Color.Wheat
                    .FillPercentage = DVr("GRMS") / GasGaugeRanges(3)
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Loads one event's data and draws, or with ComputeOnly set only measures, a row of 320 wide
    ''' graphs indented 50 from the left: time domain plus SRS, PSD or drop height depending on the
    ''' analysis type. Each call ends with CurXY.Y one header line, half a line and 160 further
    ''' down, which is the height Print_EventTable reserves. An event with no channels in Group(1)
    ''' returns at once, leaving CurXY unchanged and adding no height.
    ''' </summary>
    Public Sub Print_EventGraphs(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal DBin As SaverXDataReader.SaverXEventReaderClass, ByVal AnalysisType As Integer, ByVal EventID As Integer, ByVal ChannelMap As Integer, ByVal ComputeOnly As Boolean, ByRef CurXY As PointF)

        Dim BC As Color
        Dim sf As System.Drawing.StringFormat
        Dim font As New System.Drawing.Font("Arial", 6, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 6, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim GS As New JaldeTro.GraphScale
        Dim XNdx As Integer
        Dim Ndx As Integer
        Dim PrnR(0) As System.Drawing.RectangleF
        Dim RowHeight As Single
        Dim ShowValues As Boolean
        Dim Label As String
        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)

        sf = New System.Drawing.StringFormat
        sf.Trimming = StringTrimming.EllipsisCharacter

        '-- Load the event data, leave if nothing was acquired.
        '***
        Dim EventUD As New UDataClass.UData
        Call LoadEventData(EventID, EventUD, False, DBin)
        If EventUD.Group(1).DataCHMap = 0 Then
            Exit Sub
        End If

        '-- Set up the columns for the graphs of this analysis type.
        '***
        Dim PrintC As PrintColumns = PrnCols_EventGraphs(AnalysisType)
        Label = "X"
        RowHeight = G.MeasureString(Label, font).Height
        PrintC.HeaderRowHeight = RowHeight
        ' The 160 row height matches the 160 high graph boxes, so the header row and the graphs
        ' line up.
        PrintC.RowHeight = 160
        CurXY.X = 50
        CurXY.Y = CurXY.Y + RowHeight * 0.5
        Call Print_DrawPrnCols(PrintC, True, ComputeOnly, G, font, fontData, CurXY)

        '-- Each graph gets a box in its column.
        CurXY.X = 50
        PrnR(0).X = CurXY.X
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = 320
        PrnR(0).Height = 160

        ' One graph object and one GS scale are reused for every column, so settings such as
        ' LogXOn, the series switches and the scale limits carry from one column to the next
        ' unless the column sets them again.
        Dim EventUG As New JaldeTro.UGraph
        BC = Color.White
        EventUG.ScaleLimit = 0

        EventUG.Properties.TextFont = New System.Drawing.Font("Arial", 6)
        EventUG.Properties.GraphColor = Color.White

        EventUG.Margin.Bottom = 30
        EventUG.Margin.Top = 5
        EventUG.Margin.Right = 5

        '-- Turn on the traces of the channels with data that were chosen to be displayed.
        For Ndx = 0 To 16
            ' A channel trace shows only when the event has data for it and the caller's channel
            ' map includes it, the same two-mask rule as the summary tables.
            If (EventUD.Group(1).DataCHMap And 2 ^ Ndx) And (ChannelMap And 2 ^ Ndx) Then
                EventUG.trace.Series(Ndx).OnOff = -1
            Else
                EventUG.trace.Series(Ndx).OnOff = 0
            End If
        Next Ndx

        ShowValues = False
        Dim DropResults As SaverXDataReader.SaverXEventDropHtResults
        For Ndx = 0 To 3
            ShowValues = False
            If PrintC.Col(Ndx).Visible Then
                ' Each visible column gets its own width and the box moves right by that width
                ' after drawing, so the two visible graphs sit side by side.
                PrnR(0).Width = PrintC.Col(Ndx).Width
                If Not ComputeOnly Then
                    Dim NumDiv As Integer
                    Dim TraceNdx As Integer
                    Select Case Ndx
                        Case 0
                            '** Time Domain
                            EventUG.LogXOn = 0
                            EventUG.LogYOn = 0
                            ' With a fixed time scale the grid is set to PDiv divisions above zero
                            ' and PDiv + NDiv in total, at EUperDiv per division.
                            If Not Scale_Time.AutoScale Then
                                GS.Ymin = Scale_Time.Min
                                GS.Ymax = Scale_Time.Max
                                EventUG.Properties.GridPDiv = Scale_Time.PDiv
                                EventUG.Properties.GridYDiv = Scale_Time.PDiv + Scale_Time.NDiv
                                EventUG.Properties.GridYperDiv = Scale_Time.EUperDiv
                            End If
                            Call GraphTimeBackground(EventUG, EventUD.Group(1), False, False, BC, G, PrnR(0), GS, True, Scale_Time.AutoScale)
                            Call GraphTimeTraces(EventUG, EventUD.Group(1), False, False, BC, G, PrnR(0), GS, True, Scale_Time.AutoScale)
                        Case 1
                            '** SRS
                            GS.Xmin = EventUD.Group(4).X(0)
                            For XNdx = EventUD.Group(4).DataLength - 1 To 0 Step -1
                                GS.Xmax = EventUD.Group(4).X(XNdx)
                                If GS.Xmax > 0 Then
                                    Exit For
                                End If
                            Next XNdx
                            If Not Scale_SRS.AutoScale Then
                                GS.Ymin = Scale_SRS.Min
                                GS.Ymax = Scale_SRS.Max
                            End If
                            Call GraphSRSBackground(EventUG, EventUD.Group(4), False, False, BC, G, PrnR(0), GS, False, Scale_SRS.AutoScale)
                            Call GraphSRSTraces(EventUG, EventUD.Group(4), False, False, BC, G, PrnR(0), GS, False, Scale_SRS.AutoScale, 1)
                        Case 2
                            '** PSD
                            GS.Xmin = EventUD.Group(3).XSpacing
                            GS.Xmax = EventUD.Group(3).XSpacing * EventUD.Group(3).DataLength
                            EventUG.LogXOn = 1
                            If Not Scale_PSD.AutoScale Then
                                GS.Ymin = Scale_PSD.Min
                                GS.Ymax = Scale_PSD.Max
                            End If
                            Call GraphFFTBackground(EventUG, EventUD.Group(3), False, False, BC, G, PrnR(0), GS, False, Scale_PSD.AutoScale)
                            Call GraphFFTTraces(EventUG, EventUD.Group(3), False, False, BC, G, PrnR(0), GS, False, Scale_PSD.AutoScale, 1)
                        Case 3
                            '** Drop Height
                            EventUG.LogXOn = 0
                            EventUG.LogYOn = 0
                            ' The drop graph uses a fixed range of 0 to 2 when U.Units(0).UnitMode
                            ' is 0 and 0 to 20 otherwise, split into 10 divisions of 0.2 or 2.
                            If U.Units(0).UnitMode = 0 Then
                                GS.Ymin = 0
                                GS.Ymax = 2
                            Else
                                GS.Ymin = 0
                                GS.Ymax = 20
                            End If
                            NumDiv = 10
                            EventUG.Properties.GridYperDiv = GS.Ymax / NumDiv
                            EventUG.Properties.GridPDiv = NumDiv
                            EventUG.Properties.GridYDiv = NumDiv
                            ' Only series 0 is drawn for the drop graph, whatever the channel map
                            ' chose above.
                            EventUG.trace.Series(0).OnOff = 1
                            For TraceNdx = 1 To EventUG.trace.SeriesCnt - 1
                                EventUG.trace.Series(TraceNdx).OnOff = 0
                            Next TraceNdx
                            ' The drop results read here give GraphDropMarkers the positions to
                            ' mark on the trace.
                            DBin.dbEventDetailDrop_Read(EventID, DropResults)
                            Call GraphTimeBackground(EventUG, EventUD.Group(1), False, False, BC, G, PrnR(0), GS, False, False)
                            Call GraphTimeTraces(EventUG, EventUD.Group(1), False, False, BC, G, PrnR(0), GS, False, False)
                            Call GraphDropMarkers(EventUG, EventUD.Group(1), DropResults, False, G, PrnR(0), GS)
                    End Select
                    ' Values are shown in the key only when series 0 is on.
                    ShowValues = EventUG.trace.Series(0).OnOff <> 0
                    Call GraphKey(EventUG, G, PrnR(0), ShowValues)
                    G.DrawRectangles(Drawing.Pens.LightGray, PrnR)
                End If
                PrnR(0).X += PrnR(0).Width
            End If
        Next Ndx

        CurXY.X = 50
        ' The cursor advances by the graph height even when only measuring, which is what gives
        ' the caller the height of this block.
        CurXY.Y = CurXY.Y + PrnR(0).Height

    End Sub

#Region "PrintColumns"

    ''' <summary>
    ''' Draws one row of a PrintColumns object at CurXY, either the header captions or the data
    ''' texts, skipping invisible columns, filling backgrounds or gauge bars, outlining cells and
    ''' drawing the text with each column's alignment and bold setting. It then moves CurXY to the
    ''' right edge and bottom of the row. With ComputeOnly set nothing is drawn and only CurXY.Y
    ''' moves down, by HeaderRowHeight for a header and RowHeight otherwise.
    ''' </summary>
    Sub Print_DrawPrnCols(ByVal PCol As PrintColumns, ByVal DoHeader As Boolean, ByVal ComputeOnly As Boolean, ByVal G As System.Drawing.Graphics, ByVal fontB As System.Drawing.Font, ByVal fontR As System.Drawing.Font, ByRef CurXY As PointF)
        '-- Print the actual data using the printcolumns class.
        '***
        Dim i As Integer

        Dim PrnR(0) As System.Drawing.RectangleF
        Dim Font As System.Drawing.Font = fontR
        Dim Label As String

        Dim sf As New System.Drawing.StringFormat
        sf.Trimming = StringTrimming.EllipsisCharacter

        '-- Get the height & starting point of the row, width is zeroed and initially x is the starting point of the row.
        PrnR(0).X = CurXY.X
        PrnR(0).Y = CurXY.Y
        ' The row height is fixed before the loop, so each caller must set HeaderRowHeight or
        ' RowHeight first.
        If DoHeader Then    'Set up row height when drawing the header cells.
            PrnR(0).Height = PCol.HeaderRowHeight
        Else
            PrnR(0).Height = PCol.RowHeight
        End If

        If Not ComputeOnly Then
            '-- For each column in the Printcolumns object.
            For i = 0 To PCol.Col.Length - 1
                With PCol.Col(i)
                    If .Visible = False Then
                        Continue For
                    Else
                        '-- Update the width of the box, draw data.
                        '*****
                        PrnR(0).Width = .Width

                        '** Fill in the background color if it is not transparent.
                        '*****
                        If .Backcolor.ToKnownColor <> KnownColor.Transparent Then
                            Dim b As New System.Drawing.SolidBrush(.Backcolor)
                            Dim r As RectangleF = PrnR(0)
                            If Not DoHeader Then
                                ' The clamp writes back into the column, so a fill of 1.7 stays at
                                ' 1 for later rows drawn with this object; a fill of 0 leaves the
                                ' full cell width, so a coloured cell without a gauge is filled
                                ' entirely, while 0.25 of a 60 wide cell fills 15.
                                If .FillPercentage > 1.0F Then .FillPercentage = 1.0F
                                If .FillPercentage < 0 Then .FillPercentage = 0
                                If .FillPercentage > 0 Then
                                    r.Width = r.Width * .FillPercentage
                                End If
                            End If
                            G.FillRectangle(b, r)
                            b.Dispose()
                        End If

                        '** Draw the outline around the cell if requested.
                        '*****
                        If .Outline Then
                            G.DrawRectangles(Drawing.Pens.LightGray, PrnR)
                        End If

                        '** Draw the data inside the cell (justification, bold).
                        '*****
                        If DoHeader Then
                            Label = .HeaderCaption
                            sf.Alignment = .HeaderAlignment
                            If .HeaderBold Then
                                Font = fontB
                            Else
                                Font = fontR
                            End If
                        Else
                            Label = .Text
                            sf.Alignment = .Alignment
                            If .Bold Then
                                Font = fontB
                            Else
                                Font = fontR
                            End If
                        End If

                        G.DrawString(Label, Font, Brushes.Black, PrnR(0), sf)

                        PrnR(0).X += PrnR(0).Width

                    End If

                End With
            Next i

        End If

        ' With ComputeOnly set, PrnR(0).X never advanced, so CurXY.X comes back unchanged and only
        ' the row height is added to Y.
        CurXY.X = PrnR(0).X
        CurXY.Y = PrnR(0).Y + PrnR(0).Height

    End Sub

    ''' <summary>
    ''' Builds the 16 event table columns, always showing trigger, number, time, order, type,
    ''' temperature, RH and summary, and adding columns by analysis type: acceleration, velocity
    ''' change and impact orientation for 0, RMS for 1, drop height, drop type and impact
    ''' orientation for 2. Pressure and altitude follow the Defaults flags. Columns without an
    ''' explicit Visible setting keep the PrintColumns default.
    ''' </summary>
    Function PrnCols_Events(ByVal AnalysisType As Integer) As PrintColumns

        '-- The event table has 16 columns.
        '**************************
        Dim TempCols As New PrintColumns
        ' Init_Col(15) gives Col(0) to Col(15), the index order Print_FillEventCols writes into.
        TempCols.Init_Col(15)
        With TempCols

            With .Col(0)
                .HeaderCaption = "Event"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 38
            End With
            '---
            With .Col(1)
                .HeaderCaption = "#"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 40

            End With
            '---
            With .Col(2)
                .HeaderCaption = "Event Time"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 115

            End With
            '---
            With .Col(3)
                .HeaderCaption = "Order"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 33
            End With
            '---
            With .Col(4)
                .HeaderAlignment = StringAlignment.Near
                .HeaderCaption = "Event Type"
                .Width = 58

            End With
            '---
            With .Col(5)
                .HeaderCaption = "Accleration" & VbCrLf & U.Units(0).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Width = 60
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Visible = False
            End With
            '---
            With .Col(6)
                .HeaderCaption = "Delta V" & VbCrLf & U.Units(1).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Width = 55
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Visible = False
            End With
            '---
            With .Col(7)
                .HeaderCaption = "RMS" & VbCrLf & U.Units(0).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 50
                .Visible = False
            End With
            '---
            With .Col(8)
                .HeaderCaption = "Drop Height" & VbCrLf & U.Units(2).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 65
                .Visible = False
            End With
            '---
            With .Col(9)
                .HeaderCaption = "Drop Type" & VbCrLf & U.Units(2).Label
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 65
                .Visible = False
            End With
            '---
            With .Col(10)
                .HeaderCaption = "Impact Orientation"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 138
                .Visible = False
            End With
            '---
            With .Col(11)
                .HeaderCaption = "Temperature" & VbCrLf & U.Units(6).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 65
            End With
            '---
            With .Col(12)
                .HeaderCaption = "RH" & VbCrLf & U.Units(7).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 45
            End With
            '---
            With .Col(13)
                .HeaderCaption = "Pressure" & VbCrLf & U.Units(9).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 50
            End With
            '---
            With .Col(14)
                .HeaderCaption = "Altitude" & VbCrLf & U.Units(10).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 50
            End With
            '---
            With .Col(15)
                .HeaderCaption = "Summary"
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Width = 60
            End With
            Select Case AnalysisType
                Case 0
                    .Col(5).Visible = True
                    .Col(6).Visible = True
                    .Col(10).Visible = True
                Case 1
                    .Col(7).Visible = True
                Case 2
                    .Col(8).Visible = True
                    .Col(9).Visible = True
                    .Col(10).Visible = True
            End Select
            .Col(13).Visible = Defaults.DisplayQH_Pressure
            .Col(14).Visible = Defaults.DisplayQH_Altitude
        End With

        Return TempCols

    End Function

    ''' <summary>
    ''' Builds the eight detail columns: analysis types 0 and 2 show everything except RMS, type 1
    ''' shows only the channel and RMS, and any other type leaves every column that sets Visible
    ''' False hidden.
    ''' </summary>
    Function PrnCols_EventDetails(ByVal AnalysisType As Integer) As PrintColumns

        '-- The Event Detail table has 8 columns.
        '**************************
        Dim TempCols As New PrintColumns
        TempCols.Init_Col(7)
        With TempCols

            With .Col(0)
                .HeaderCaption = "Channel"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 75
            End With
            '---
            With .Col(1)
                .HeaderCaption = "Accleration" & VbCrLf & U.Units(0).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 60
                .Visible = False
            End With
            '---
            With .Col(2)
                .HeaderCaption = "Duration" & VbCrLf & "msec"
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 60
                .Visible = False
            End With
            '---
            With .Col(3)
                .HeaderCaption = "Delta V" & VbCrLf & U.Units(1).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 60
                .Visible = False
            End With
            '---
            With .Col(4)
                .HeaderCaption = "RMS" & VbCrLf & U.Units(0).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 60
                .Visible = False
            End With
            '---
            With .Col(5)
                .HeaderCaption = "Max" & VbCrLf & U.Units(0).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 60
                .Visible = False
            End With
            '---
            With .Col(6)
                .HeaderCaption = "Min" & VbCrLf & U.Units(0).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 60
                .Visible = False
            End With
            '---
            With .Col(7)
                .HeaderCaption = "Soft Filter" & VbCrLf & "Hz"
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 60
                .Visible = False
            End With
            Select Case AnalysisType
                Case 0, 2
                    .Col(0).Visible = True
                    .Col(1).Visible = True
                    .Col(2).Visible = True
                    .Col(3).Visible = True
                    .Col(5).Visible = True
                    .Col(6).Visible = True
                    .Col(7).Visible = True
                Case 1
                    .Col(0).Visible = True
                    .Col(4).Visible = True
            End Select

        End With

        Return TempCols

    End Function

    ''' <summary>
    ''' A single 435 wide column for tag note rows.
    ''' </summary>
    Function PrnCols_EventTagNote() As PrintColumns

        '-- PrnCols_EventTagNote
        '**************************
        Dim TempCols As New PrintColumns
        TempCols.Init_Col(0)
        With TempCols

            With .Col(0)
                .HeaderCaption = "EventTag Note"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 435
            End With

        End With

        Return TempCols

    End Function

    ''' <summary>
    ''' A single 640 wide column whose caption heads the photo area; the photos themselves are drawn
    ''' by Print_EventDetail, not through this column.
    ''' </summary>
    Function PrnCols_EventPhoto() As PrintColumns

        '-- PrnCols_EventPhoto
        '**************************
        Dim TempCols As New PrintColumns
        TempCols.Init_Col(0)
        With TempCols

            With .Col(0)
                .HeaderCaption = "Event Photo"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 640
            End With

        End With

        Return TempCols

    End Function

    ''' <summary>
    ''' Six GPS columns, 564 wide in total, in the index order Print_EventDetail fills.
    ''' </summary>
    Function PrnCols_EventGPS() As PrintColumns

        '-- PrnCols_EventGPS
        '**************************
        Dim TempCols As New PrintColumns
        TempCols.Init_Col(5)
        With TempCols

            With .Col(0)
                .HeaderCaption = "GPS Status"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 70
            End With
            '---
            With .Col(1)
                .HeaderCaption = "GPS Fix Time"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 134
            End With
            '---
            With .Col(2)
                .HeaderCaption = "Lattitude"
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 120
            End With
            '---
            With .Col(3)
                .HeaderCaption = "Longitude"
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 120
            End With
            '---
            With .Col(4)
                .HeaderCaption = "Speed"
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 60
            End With
            '---
            With .Col(5)
                .HeaderCaption = "Heading"
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far    'Far is Right justified text, near is left justified text.
                .Width = 60
            End With

        End With

        Return TempCols

    End Function


    ''' <summary>
    ''' Four 320 wide graph columns, two visible for each analysis type: time domain with SRS for 0,
    ''' with PSD for 1 and with drop height for 2; Print_EventGraphs draws only the visible ones, in
    ''' index order.
    ''' </summary>
    Function PrnCols_EventGraphs(ByVal AnalysisType As Integer) As PrintColumns

        '-- PrnCols_EventGraphs
        '**************************
        Dim TempCols As New PrintColumns
        TempCols.Init_Col(3)
        With TempCols

            With .Col(0)
                .HeaderCaption = "Time Domain"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 320
                .Visible = False
            End With
            '---
            With .Col(1)
                .HeaderCaption = "SRS"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 320
                .Visible = False
            End With
            '---
            With .Col(2)
                .HeaderCaption = "PSD"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 320
                .Visible = False
            End With
            '---
            With .Col(3)
                .HeaderCaption = "Drop Height"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 320
                .Visible = False
            End With

            Select Case AnalysisType
                Case 0
                    .Col(0).Visible = True
                    .Col(1).Visible = True
                Case 1
                    .Col(0).Visible = True
                    .Col(2).Visible = True
                Case 2
                    .Col(0).Visible = True
                    .Col(3).Visible = True
            End Select

        End With

        Return TempCols

    End Function

    ''' <summary>
    ''' Eight shock summary columns, 525 wide in total; the pairs at indices 2 and 3 and at 4 and 5
    ''' show both values at the acceleration peak and at the velocity peak, under the units labels
    ''' of U.Units(0) and U.Units(1).
    ''' </summary>
    Function PrnCols_ShockSummary() As PrintColumns

        '-- Graph data from the Shock Summary Page.
        '****************************
        Dim TempCols As New PrintColumns
        TempCols.Init_Col(7)
        With TempCols
            '** Channel Number
            '---
            With .Col(0)
                .HeaderCaption = "Channel"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 75
            End With
            '** Event Type
            '---
            With .Col(1)
                .HeaderCaption = ""
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Width = 50
            End With
            '-- Graph Data
            '---
            With .Col(2)
                .HeaderCaption = "Max A Event" & VbCrLf & U.Units(0).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 70
            End With
            '---
            With .Col(3)
                .HeaderCaption = "Max A Event" & VbCrLf & U.Units(1).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 70
            End With

            '---
            With .Col(4)
                .HeaderCaption = "Max V Event" & VbCrLf & U.Units(0).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 70
            End With
            '---
            With .Col(5)
                .HeaderCaption = "Max V Event" & VbCrLf & U.Units(1).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 70
            End With

            '---
            With .Col(6)
                .HeaderCaption = "Average" & VbCrLf & U.Units(0).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 60
            End With
            '---
            With .Col(7)
                .HeaderCaption = "Average" & VbCrLf & U.Units(1).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 60
            End With
        End With

        Return TempCols

    End Function

    ''' <summary>
    ''' Five vibration summary columns, 425 wide in total, for the channel, the signal / timer /
    ''' combined label and the three rms values.
    ''' </summary>
    Function PrnCols_VibrationSummary() As PrintColumns

        '-- Graph data from the Vibration Summary Page.
        '****************************
        Dim TempCols As New PrintColumns
        TempCols.Init_Col(4)
        With TempCols
            '** Channel Number
            '---
            With .Col(0)
                .HeaderCaption = "Channel"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 75
            End With
            '** Event Type
            '---
            With .Col(1)
                .HeaderCaption = ""
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Width = 50
            End With
            '-- Graph Data
            '---
            With .Col(2)
                .HeaderCaption = "Average PSD" & VbCrLf & U.Units(0).Label & " rms"
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 100
            End With
            '---
            With .Col(3)
                .HeaderCaption = "Upper Envelope" & VbCrLf & U.Units(0).Label & " rms"
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 100
            End With

            '---
            With .Col(4)
                .HeaderCaption = "Lower Envelope" & VbCrLf & U.Units(0).Label & " rms"
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 100
            End With

        End With

        Return TempCols

    End Function

    ''' <summary>
    ''' Five drop summary columns, 475 wide in total, for the row label, average, maximum and the
    ''' 90% and 95% heights in U.Units(2).
    ''' </summary>
    Function PrnCols_DropSummary() As PrintColumns

        '-- Graph data from the DropSummary Page.
        '****************************
        Dim TempCols As New PrintColumns
        TempCols.Init_Col(4)
        With TempCols
            '** Label
            '---
            With .Col(0)
                .HeaderCaption = ""
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 75
            End With
            '** Average
            '---
            With .Col(1)
                .HeaderCaption = "Average" & VbCrLf & U.Units(2).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 100
            End With
            '-- Graph Data
            '---
            With .Col(2)
                .HeaderCaption = "Max" & VbCrLf & U.Units(2).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 100
            End With
            '---
            With .Col(3)
                .HeaderCaption = "90% at or Below" & VbCrLf & U.Units(2).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 100
            End With

            '---
            With .Col(4)
                .HeaderCaption = "95% at or Below" & VbCrLf & U.Units(2).Label
                .HeaderAlignment = StringAlignment.Center   'Far is Right justified text, near is left justified text.
                .Alignment = StringAlignment.Far   'Far is Right justified text, near is left justified text.
                .Width = 100
            End With
        End With

        Return TempCols

    End Function


#End Region


    ''' <summary>
    ''' Draws one tilt or light trace through GraphQHTraces_TiltLight, which receives KeyMap by
    ''' reference and so can update the caller's trace bit mask.
    ''' </summary>
    Private Sub Display_QHTrace_TiltLight(ByVal TraceType As Integer, ByVal TraceOnOff As Boolean, ByRef KeyMap As Integer, ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal G As System.Drawing.Graphics, ByVal Rect As RectangleF, ByVal BC As Color, ByRef GS As JaldeTro.GraphScale)
        GraphQHTraces_TiltLight(TraceType, UG, UDg, G, Rect, GS, KeyMap)
    End Sub

    ''' <summary>
    ''' Same view setup, title and drawing as Print_ProjectSummary_QHMulti, but for graph index 5 it
    ''' gives the tilt and light traces a shared linear scale from 0 to the length of the time
    ''' window in seconds and from -130 to 130. Only Print_ProjectSummary_TiltLight calls it, with
    ''' index 5. It does not report hasTilt.
    ''' </summary>
    Private Sub Print_ProjectSummary_QHMulti_TiltLight(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal GraphHeight As Single, ByVal DS As DataSet, ByRef CurXY As PointF, ByVal XTimeStart As Date, ByVal XTimeEnd As Date, ByVal QHGraphNdx As Integer, ByVal EventMasterID As Integer, ByVal Events_SummaryOnly As Boolean)
        'Prepare the text to draw.

        Dim font As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim fh As SizeF

        Dim PrnR(0) As System.Drawing.RectangleF

        Dim FilterStr As String = ""
        If Events_SummaryOnly Then
            FilterStr = FilterStr & " AND Summary=TRUE "
        End If

        Dim DV_EM(5) As DataView
        DV_EM(0) = New DataView(DS.Tables("Events"))
        DV_EM(0).RowFilter = "EventMasterID = " & EventMasterID & " AND (EventClassificationID=1) " & FilterStr
        DV_EM(0).Sort = "EventTime ASC"

        DV_EM(1) = New DataView(DS.Tables("Events"))
        DV_EM(1).RowFilter = "EventMasterID = " & EventMasterID & " AND (EventClassificationID=2) " & FilterStr
        DV_EM(1).Sort = "EventTime ASC"

        DV_EM(2) = New DataView(DS.Tables("Events"))
        DV_EM(2).RowFilter = "EventMasterID = " & EventMasterID & " AND (EventClassificationID=3) " & FilterStr
        DV_EM(2).Sort = "EventTime ASC"

        DV_EM(3) = New DataView(DS.Tables("Events"))
        DV_EM(3).RowFilter = "EventMasterID = " & EventMasterID & " AND (EventClassificationID=0) " & FilterStr
        DV_EM(3).Sort = "EventTime ASC"

        DV_EM(4) = New DataView(DS.Tables("Events"))
        DV_EM(4).RowFilter = "EventMasterID = " & EventMasterID & " AND Summary='TRUE'  "
        DV_EM(4).Sort = "EventTime ASC"

        DV_EM(5) = New DataView(DS.Tables("EventsSensorDataQH"))
        DV_EM(5).RowFilter = "EventMasterID = " & EventMasterID & " AND TriggerMethodID=1 " & FilterStr
        DV_EM(5).Sort = "EventTime ASC"


        Dim DataTitle As String = ""
        Select Case QHGraphNdx
            Case 0
                DataTitle = DataTitle & "Shock"
            Case 1
                DataTitle = DataTitle & "Vibration"
            Case 2
                DataTitle = DataTitle & "Drop"
            Case 3
                DataTitle = DataTitle & "General"
            Case 4
                DataTitle = DataTitle & "Temperature / RH"
                If Defaults.DisplayQH_Pressure Then
                    DataTitle = DataTitle & " / Pressure"
                End If
                If Defaults.DisplayQH_Altitude Then
                    DataTitle = DataTitle & " / Altitude"
                End If
            Case 5
                DataTitle = DataTitle & "Static Orientation / Light"
        End Select

        CurXY.X = 0
        CurXY.Y += 5 + 5
        Dim Label As String = "QuickHistory - " & DataTitle

        fh = G.MeasureString(Label, font)

        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        PrnR(0).Height = fh.Height
        G.DrawString(Label, font, Brushes.Black, PrnR(0))

        CurXY.Y += fh.Height
        PrnR(0).X = 0
        PrnR(0).Y = CurXY.Y
        PrnR(0).Width = MB.Width
        PrnR(0).Height = GraphHeight
        G.DrawRectangles(Drawing.Pens.Black, PrnR)

        'Graph Quick History
        '-- Load the data from the dataview into the array of UData.
        Dim QHUG As New JaldeTro.UGraph
        QHUG.ScaleLimit = 0

        QHUG.Properties.TextFont = New System.Drawing.Font("Arial", 6)
        QHUG.Properties.GraphColor = Color.White

        QHUG.Margin.Bottom = 30
        QHUG.Margin.Top = 5
        QHUG.Margin.Right = 5

        Dim QHUD(5) As UDataClass.UData
        Dim GS(7) As JaldeTro.GraphScale

        Call LoadQuickHistoryUD(DV_EM, QHUD, GS, XTimeStart, XTimeEnd)

        '-- Initialize the Background, Traces, Keys, and Scales.
        Dim TraceCnt As Integer = 0
        Dim QHBC As System.Drawing.Color = Color.Transparent
        Call GraphQHBackground(QHUG, False, False, QHBC, G, PrnR(0), GS(0), XTimeStart, XTimeEnd)
        TraceCnt = 0
        If QHGraphNdx < 5 Then
            Select Case QHGraphNdx
                Case 0
                    DataTitle = DataTitle & " - Shock"
                    Call Display_QHTrace(1, True, TraceCnt, QHUG, QHUD(0).Group(0), G, PrnR(0), QHBC, GS(1))
                    Call Display_QHTrace(0, True, TraceCnt, QHUG, QHUD(0).Group(0), G, PrnR(0), QHBC, GS(0))
                Case 1
                    DataTitle = DataTitle & " - Vibration"
                    Call Display_QHTrace(2, True, TraceCnt, QHUG, QHUD(1).Group(0), G, PrnR(0), QHBC, GS(2))
                Case 2
                    DataTitle = DataTitle & " - Drop"
                    Call Display_QHTrace(3, True, TraceCnt, QHUG, QHUD(2).Group(0), G, PrnR(0), QHBC, GS(3))
                Case 3
                    DataTitle = DataTitle & " - General"
                    Call Display_QHTrace(0, True, TraceCnt, QHUG, QHUD(3).Group(0), G, PrnR(0), QHBC, GS(0))
                Case 4
                    DataTitle = DataTitle & " - Temperature / RH"
                    Call Display_QHTrace(4, True, TraceCnt, QHUG, QHUD(4).Group(0), G, PrnR(0), QHBC, GS(4))
                    Call Display_QHTrace(5, True, TraceCnt, QHUG, QHUD(4).Group(0), G, PrnR(0), QHBC, GS(5))
                    If Defaults.DisplayQH_Pressure Then
                        DataTitle = DataTitle & " / Pressure"
                        Call Display_QHTrace(6, True, TraceCnt, QHUG, QHUD(4).Group(0), G, PrnR(0), QHBC, GS(6))
                    End If
                    If Defaults.DisplayQH_Altitude Then
                        DataTitle = DataTitle & " / Altitude"
                        Call Display_QHTrace(7, True, TraceCnt, QHUG, QHUD(4).Group(0), G, PrnR(0), QHBC, GS(7))
                    End If
            End Select

            Call GraphQHScale(QHUG, False, False, QHBC, G, PrnR(0), GS, TraceCnt)
            Call GraphKeyQH(QHUG, G, PrnR(0), TraceCnt)
            CurXY.Y += PrnR(0).Height
        Else
            Select Case QHGraphNdx
                Case 5
                    DataTitle = DataTitle & " - Static Orientation / Light"

                    If QHUD(5) Is Nothing Then
                        Exit Sub
                    Else
                        TraceCnt = 14   'First Trace is the 15th in set.
                        Dim LinearScale As New JaldeTro.GraphScale
                        ' The horizontal range is the window length in whole seconds: a window
                        ' from 08:00 to 10:00 gives 0 to 7200.
                        LinearScale.Xmin = 0
                        LinearScale.Xmax = DateDiff(DateInterval.Second, XTimeStart, XTimeEnd)
                        LinearScale.Ymax = 130
                        LinearScale.Ymin = -130
                        Call Display_QHTrace_TiltLight(1, True, TraceCnt, QHUG, QHUD(5).Group(1), G, PrnR(0), QHBC, LinearScale)
                        Call Display_QHTrace_TiltLight(2, True, TraceCnt, QHUG, QHUD(5).Group(2), G, PrnR(0), QHBC, LinearScale)
                        Call Display_QHTrace_TiltLight(0, True, TraceCnt, QHUG, QHUD(5).Group(0), G, PrnR(0), QHBC, LinearScale)

                        Call GraphQHScale_TiltLight(QHUG, G, PrnR(0))
                        Call GraphKeyQH_TiltLight(QHUG, G, PrnR(0), TraceCnt)
                    End If
            End Select

        End If

    End Sub
    ''' <summary>
    ''' Draws one summary page per call like Print_ProjectSummary, without the three header blocks,
    ''' so content starts at Y 70; pages 1 to 3 show the same content as there, and page 4 adds the
    ''' static orientation / light graph. It adds one to PageNumber and SummaryPageNumber and
    ''' recomputes the time window from the filtered events.
    ''' </summary>
    Sub Print_ProjectSummary_TiltLight(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal DS As DataSet, ByVal DBin As SaverXDataReader.SaverXEventReaderClass, ByVal EventMasterID As Integer, ByVal VibSum_Avg As Boolean, ByVal VibSum_UE As Boolean, ByVal VibSum_LE As Boolean, ByVal SortOrder As String, ByVal Events_SummaryOnly As Boolean, ByVal Events_AnalysisTypeOnly As Boolean, ByVal XTimeStart As Date, ByVal XTimeEnd As Date, ByVal AnalysisType As Integer, ByRef SummaryPageNumber As Integer, ByRef PageNumber As Integer)

        PageNumber += 1
        SummaryPageNumber += 1
        Print_PageHeader(G, MB, "Project Summary", PageNumber)

        Dim CurXY As System.Drawing.PointF
        Dim font As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim PrnR(0) As System.Drawing.RectangleF

        ' From page 3 on the analysis-type filter is dropped, so pages 3 and 4 cover all
        ' classifications.
        If SummaryPageNumber >= 3 Then
            Events_AnalysisTypeOnly = False
        End If

        'Create the temporary filter to get the minimum and maximum event times
        Dim dv As New DataView
        dv.Table = DS.Tables("Events")
        Dim FilterStr As String = ""
        If Events_SummaryOnly Then
            FilterStr = FilterStr & " AND Summary=TRUE "
        End If

        If Events_AnalysisTypeOnly Then
            FilterStr = FilterStr & " AND EventClassificationID=" & AnalysisType + 1
        End If
        dv.RowFilter = "EventMasterID=" & EventMasterID & FilterStr
        dv.Sort = "EventTime ASC"

        Dim EventStartTime As Date = Nothing
        Dim EventEndTime As Date = Nothing
        If dv.Count >= 1 Then
            EventStartTime = CDate(dv(0).Item("EventTime"))
            EventEndTime = CDate(dv(dv.Count - 1).Item("EventTime"))
        End If

        If EventStartTime > Nothing Then
            XTimeStart = EventStartTime.ToLocalTime
            XTimeEnd = EventEndTime.ToLocalTime
        Else
            XTimeStart = Now()
            XTimeEnd = Now.Add(New TimeSpan(10000))
        End If
        '
        'Print the top of the page information.

        CurXY.X = 5
        CurXY.Y = 70
        Dim GraphHeight As Single
        Select Case SummaryPageNumber
            Case 1
                Print_ProjectSummary_QH(G, MB, dv, DS, CurXY, XTimeStart, XTimeEnd, AnalysisType)
            Case 2
                Select Case AnalysisType
                    Case 0
                        Print_ProjectSummary_Shock(G, MB, DS, DBin, EventMasterID, SortOrder, Events_SummaryOnly, Events_AnalysisTypeOnly, CurXY, AnalysisType)
                    Case 1
                        Print_ProjectSummary_Vib(G, MB, DS, DBin, EventMasterID, VibSum_Avg, VibSum_UE, VibSum_LE, SortOrder, Events_SummaryOnly, Events_AnalysisTypeOnly, CurXY, AnalysisType)
                    Case 2
                        Print_ProjectSummary_Drop(G, MB, dv, DS, CurXY, AnalysisType)
                End Select
            Case 3
                ' The same five-way split as the page 3 graphs is used for the single tilt and
                ' light graph, so it gets one fifth of the remaining height.
                GraphHeight = (MB.Height - CurXY.Y - 100 + 10) / 5
                Print_ProjectSummary_QHMulti(G, MB, GraphHeight, DS, CurXY, XTimeStart, XTimeEnd, 0, EventMasterID, Events_SummaryOnly, True)
                Print_ProjectSummary_QHMulti(G, MB, GraphHeight, DS, CurXY, XTimeStart, XTimeEnd, 1, EventMasterID, Events_SummaryOnly, True)
                Print_ProjectSummary_QHMulti(G, MB, GraphHeight, DS, CurXY, XTimeStart, XTimeEnd, 2, EventMasterID, Events_SummaryOnly, True)
                Print_ProjectSummary_QHMulti(G, MB, GraphHeight, DS, CurXY, XTimeStart, XTimeEnd, 3, EventMasterID, Events_SummaryOnly, True)
                Print_ProjectSummary_QHMulti(G, MB, GraphHeight, DS, CurXY, XTimeStart, XTimeEnd, 4, EventMasterID, Events_SummaryOnly, True)
            Case 4
                GraphHeight = (MB.Height - CurXY.Y - 100 + 10) / 5
                Print_ProjectSummary_QHMulti_TiltLight(G, MB, GraphHeight, DS, CurXY, XTimeStart, XTimeEnd, 5, EventMasterID, Events_SummaryOnly)

        End Select

    End Sub

    ''' <summary>
    ''' Eight columns for the static orientation / light table, 718 wide in total, in the index
    ''' order Print_FillEventCols_TiltLight fills.
    ''' </summary>
    Function PrnCols_TiltLight() As PrintColumns
        Dim TempCols As New PrintColumns
        TempCols.Init_Col(7)
        With TempCols
            '***Column 0
            'Trigger Method Type
            '---
            With .Col(0)
                .HeaderCaption = "Event"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 38
            End With
            '---
            With .Col(1)
                .HeaderCaption = "#"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 40

            End With
            '---
            With .Col(2)
                .HeaderCaption = "Event Time"
                .HeaderAlignment = StringAlignment.Near   'Far is Right justified text, near is left justified text.
                .Width = 115

            End With

            '---
            With .Col(3)
                .HeaderCaption = "Static Orientation" & VbCrLf & "X (Left - Right)"
                .HeaderAlignment = StringAlignment.Center
                .Width = 115
                .Alignment = StringAlignment.Center
                .Visible = True
            End With

            '---
            With .Col(4)
                .HeaderCaption = "Static Orientation" & VbCrLf & "Y (Front - Back)"
                .HeaderAlignment = StringAlignment.Center
                .Width = 115
                .Alignment = StringAlignment.Center
                .Visible = True
            End With

            '---
            With .Col(5)
                .HeaderCaption = "Static Orientation" & VbCrLf & "Z (Bottom - Top)"
                .HeaderAlignment = StringAlignment.Center
                .Alignment = StringAlignment.Center
                .Width = 115
                .Visible = True
            End With

            '---
            With .Col(6)
                .HeaderCaption = "Static Orientation"
                .HeaderAlignment = StringAlignment.Center
                .Alignment = StringAlignment.Center
                .Width = 115
                .Visible = True
            End With
            '--
            With .Col(7)
                .HeaderCaption = "Light"
                .HeaderAlignment = StringAlignment.Center
                .Alignment = StringAlignment.Center
                .Width = 65
                .Visible = True
            End With

        End With

        Return TempCols
    End Function

    ''' <summary>
    ''' Returns True when the first timer-trigger event, in SortOrder, has at least one row in
    ''' EventsSensorDataQH, and False when it has none or when there is no such event; only that
    ''' first event is checked.
    ''' </summary>
    Function getTiltLight(ByVal DS As DataSet, ByVal DBin As SaverXDataReader.SaverXEventReaderClass, ByVal EventMasterID As Integer, ByVal SortOrder As String, ByVal Events_SummaryOnly As Boolean) As Boolean
        Dim dv As New DataView
        'Create the temporary filter for the timer events.
        dv.Table = DS.Tables("Events")
        Dim FilterStr As String = ""
        If Events_SummaryOnly Then
            FilterStr = FilterStr & " AND Summary=TRUE "
        End If

        FilterStr = FilterStr & " AND TriggerMethodID=1 "
        dv.RowFilter = "EventMasterID=" & EventMasterID & FilterStr
        dv.Sort = SortOrder

        Dim SensorData As New DataView
        SensorData.Table = DS.Tables("EventsSensorDataQH")

        Dim eventID As Integer = -1
        Dim isTilt As Boolean

        If dv.Count > 0 Then

            eventID = CInt(dv(0).Item("EventID"))

            SensorData.RowFilter = "EventID=" & eventID.ToString

            If SensorData.Count = 0 Then
                isTilt = False
            Else
                isTilt = True
            End If

        Else
            isTilt = False
        End If

        Return isTilt

    End Function
    ''' <summary>
    ''' Fills the tilt and light columns from one EventsSensorDataQH row: trigger method name and
    ''' number on a colour chosen by trigger method, local event time, the three tilt values to two
    ''' decimals, the static direction text and a dark or light word.
    ''' </summary>
    Public Sub Print_FillEventCols_TiltLight(ByVal PCol As PrintColumns, ByVal DV_Tilt As DataRowView, ByVal DV_TrigMethod As DataView)
        '-- Get background cell color for the Trigger type of each row - event is color coded and event time is highlighted for better readability.
        '*****
        Dim mycolor As Color = Nothing
        Select Case DirectCast(DV_Tilt("TriggerMethodID"), Byte)
            Case 0      'SHOCK
                mycolor = Color.DarkOrange      '***Arbitrary ***
            Case 1      'VIB
                mycolor = Color.LightSlateGray      '***Arbitrary ***
        End Select

        '***
        Dim ScratchPad As String
        Dim ScratchValue As Single


        '-- Trigger_Method ID & background color to highlight soft trigger method.
        With PCol.Col(0)
            DV_TrigMethod.RowFilter = "TriggerMethodID=" & DV_Tilt("TriggerMethodID")
            .Text = DV_TrigMethod(0).Item("TriggerMethod")
            .Backcolor = mycolor
        End With

        '-- Trigger_Number & background color to highlight soft trigger number.
        With PCol.Col(1)
            .Text = (DV_Tilt("TriggerNumber"))
            .Backcolor = mycolor
        End With

        With PCol.Col(2)
            .Text = CDate(DV_Tilt("EventTime")).ToLocalTime      'Column 3
        End With

        ScratchPad = ""
        With PCol.Col(3)
            ' CType needs each tilt value to convert to Single, so a DBNull throws here.
            ScratchValue = CType(DV_Tilt("Tilt_X"), Single)
            ScratchPad = ScratchValue.ToString("f2")
            .Text = ScratchPad
        End With
        With PCol.Col(4)
            ScratchValue = CType(DV_Tilt("Tilt_Y"), Single)
            ScratchPad = ScratchValue.ToString("f2")
            .Text = ScratchPad
        End With
        With PCol.Col(5)
            ScratchValue = CType(DV_Tilt("Tilt_Z"), Single)
            ScratchPad = ScratchValue.ToString("f2")
            .Text = ScratchPad
        End With
        With PCol.Col(6)
            ScratchPad = DV_Tilt("StaticDir")
            .Text = ScratchPad
        End With
        With PCol.Col(7)
            ScratchValue = CType(DV_Tilt("Light"), Single)
            ' Readings below -28000 print as dark and every other reading, including -28000
            ' itself, as light.
            If ScratchValue < -28000 Then
                .Text = "dark"
            Else
                .Text = "light"
            End If
        End With

    End Sub

    ''' <summary>
    ''' Prints one page of the static orientation / light table from EventsSensorDataQH,
    ''' timer-trigger rows only, continuing from StartRow and setting StartRow to the next row or to
    ''' -1 when all rows are printed. Each row is one line high, and the page stops before a row
    ''' that would pass the bottom of MB; with no matching rows a message is printed and StartRow
    ''' becomes -1.
    ''' </summary>
    Public Sub Print_EventTable_TiltLight(ByRef G As System.Drawing.Graphics, ByVal MB As RectangleF, ByVal DS As DataSet, ByVal DBin As SaverXDataReader.SaverXEventReaderClass, ByVal EventMasterID As Integer, ByVal SortOrder As String, ByVal Events_SummaryOnly As Boolean, ByVal Events_AnalysisTypeOnly As Boolean, ByVal IncludeEventDetails As Boolean, ByVal IncludeEventGraphs As Boolean, ByVal AnalysisType As Integer, ByRef PageNumber As Integer, ByRef StartRow As Integer)

        PageNumber += 1
        Print_PageHeader(G, MB, "Static Orientation / Light", PageNumber)

        Dim CurXY As System.Drawing.PointF

        '***
        Dim font As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
        Dim fontData As New System.Drawing.Font("Arial", 7, System.Drawing.FontStyle.Regular, GraphicsUnit.Point)
        Dim pn As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim sf As New System.Drawing.StringFormat
        Dim RowHeight As Single

        sf.Trimming = StringTrimming.EllipsisCharacter

        Dim PrnR(0) As System.Drawing.RectangleF

        '***

        '-- Set up the Dataview object for the events.
        '***
        Dim SensorData As New DataView
        SensorData.Table = DS.Tables("EventsSensorDataQH")

        'Add extra filter if only to display data from Summary events.
        Dim CombFilterStr As String = ""
        If Events_SummaryOnly Then
            CombFilterStr = CombFilterStr & " AND Summary=TRUE "
        End If

        CombFilterStr = CombFilterStr & " AND TriggerMethodID=1 "
        ' EventsSensorDataQH must have EventMasterID and TriggerMethodID columns, and Summary when
        ' the summary option is on, for this filter to work.
        SensorData.RowFilter = "EventMasterID=" & EventMasterID & CombFilterStr

        '-- Initialize the print height.
        '***
        Dim SizeSingle As SizeF

        Dim Label As String
        Dim EventID As Integer
        '-- If there are no events to display, then print statement and leave.

        '***
        If SensorData.Count > 0 Then

            Dim PrintC As PrintColumns = PrnCols_TiltLight()

            '*** Set up the Column Height for the Events part
            Label = "X" & VbCrLf & "X"
            SizeSingle = G.MeasureString(Label, font)
            RowHeight = SizeSingle.Height       'Distance needed for the X line
            CurXY.X = 0
            CurXY.Y = 70
            '---
            PrnR(0).X = CurXY.X
            PrnR(0).Y = CurXY.Y
            PrintC.HeaderRowHeight = RowHeight
            Call Print_DrawPrnCols(PrintC, True, False, G, font, fontData, CurXY)
            PrnR(0).Width = CurXY.X
            PrnR(0).Height = RowHeight
            G.DrawRectangles(Drawing.Pens.Black, PrnR)

            Label = "X"
            SizeSingle = G.MeasureString(Label, font)
            RowHeight = SizeSingle.Height       'Distance needed for the X line
            CurXY.X = 0
            CurXY.Y = CurXY.Y + (RowHeight * 0.5)

            '-- Setup the traffic dataview.
            Dim Dv_TraffcLight As New DataView
            Dv_TraffcLight.Table = DS.Tables("TriggerMethods")

            Dim DRV As DataRowView
            Dim CurY As Single
            Dim i As Integer

            ' StartRow must be a valid row index on entry, 0 for the first page.
            For i = StartRow To SensorData.Count - 1
                CurXY.X = 0
                DRV = SensorData(i)
                EventID = DRV.Item("EventID")

                CurY = RowHeight

                ' The fit test uses the height of the previous row, which matches the next one
                ' since every row is a single line of the same font.
                If (CurXY.Y + CurY) > MB.Height Then
                    Exit For
                End If

                Call Print_FillEventCols_TiltLight(PrintC, DRV, Dv_TraffcLight)

                Label = PrintC.Col(0).Text      '--Used just to get the row height.
                SizeSingle = G.MeasureString(Label, font)
                RowHeight = SizeSingle.Height       'Distance needed for the X line
                PrintC.RowHeight = RowHeight

                Call Print_DrawPrnCols(PrintC, False, False, G, font, fontData, CurXY)
                ' Updated after each printed row, so after Exit For it already names the first row
                ' of the next page.
                StartRow = i + 1


            Next i
            ' When the loop runs to the end, i is one past the last row, which marks the table as
            ' finished.
            If i > SensorData.Count - 1 Then
                StartRow = -1
            End If

        Else
            'Instrument is not of this type, print message to inform the user of this.
            Label = "No Static Orientation / Light to Display"
            SizeSingle = G.MeasureString(Label, font)
            CurXY.X = 0
            CurXY.Y = 70
            PrnR(0).X = 0
            PrnR(0).Y = CurXY.Y
            PrnR(0).Width = MB.Width
            PrnR(0).Height = SizeSingle.Height
            G.DrawString(Label, font, Brushes.Black, PrnR(0))

            StartRow = -1

            Exit Sub

        End If


        font = Nothing
        fontData = Nothing
        pn = Nothing
        sf = Nothing

    End Sub


#End Region

#End Region
End Module
