' Shows one recorded trip's GPS points on a map, with each point colored by the measurement picked
' on the toolbar, and draws a matching legend beside the map. Loading runs as a chain of one-shot
' timers. TimerMapSetup checks the map folders and sets up the map control. Timer1 loads the World
' or USA layers. TimerGPSTrack calls DisplayGPSTrack, which reads the points from DB, colors and
' rotates a symbol for each one, zooms to them on the first pass, redraws the legend and rebuilds
' the speed histogram. The Lat/Lon bounds, the L thresholds and ColorMode are fields, so drawing,
' legend and zoom must see the same values.
Imports MapSuite
Imports MapSuite.DesktopEdition


Public Class frmGPSmap

    ''' <summary>
    ''' Whole-world rectangle in degrees, set in Load and used as the first extent before any track
    ''' is drawn.
    ''' </summary>
    Private mFullExtent As MapSuite.Geometry.RectangleR
    ''' <summary>
    ''' Updated from the map's scale-change event with each new extent.
    ''' </summary>
    Private mPreviousExtent As MapSuite.Geometry.RectangleR
    Private mRenderWorld As RenderWorld.Renderers
    Private mRenderUSA As RenderUSA.USARenderers

    ''' <summary>
    ''' Stays False until TimerMapSetup finishes; mouse, toolbar, resize and paint handlers exit
    ''' while it is False, and Closing sets it back.
    ''' </summary>
    Private FormIsLoaded As Boolean
    Private HasFocus As Boolean

    Public EventMasterID As Integer
    Public Caption As String
    Public MapDataPath As String                             'Supplied by the parent form
    Public DB As SaverXDataReader.SaverXEventReaderClass     'supplied by the parent form


    ''' <summary>
    ''' True only until the first track draw has zoomed to the data, so later redraws keep the
    ''' user's view.
    ''' </summary>
    Private ZoomTO As Boolean

    ''' <summary>
    ''' Track bounds in degrees, reset to opposite infinities at the start of each DisplayGPSTrack;
    ''' ZoomToData treats Min &gt; Max as "no points".
    ''' </summary>
    Private LatMax As Single
    Private LatMin As Single

    Private LonMax As Single
    Private LonMin As Single

    'Speed Distribution
    Dim UDDist As UDataClass.UData
    ''' <summary>
    ''' Raw speed of each track row in DataView order; this feeds the histogram and the distribution
    ''' window.
    ''' </summary>
    Dim Speeds() As Single


    'Legend
    Private mLegendRefreshed As Boolean
    ''' <summary>
    ''' Vertices of the triangle symbol inside a 16 by 16 symbol bitmap.
    ''' </summary>
    Private PtsArrow() As Point
    ''' <summary>
    ''' Six ascending thresholds for the current measurement, filled by ValueColors_SetLevels; they
    ''' split values into seven color bands.
    ''' </summary>
    Private L() As Single
    ''' <summary>
    ''' Legend image, never smaller than 128 by 365, which is painted into PictureBox1 and placed
    ''' next to the map when printing.
    ''' </summary>
    Private mLegend As Bitmap
    Private LegendLevel As String
    Private LegendUnit As String
    ''' <summary>
    ''' 0 to 6 in toolbar order (Accel, DeltaV, Vib, Drop, Temp, RH, Speed); GetColorMode leaves it
    ''' unchanged when none of those buttons is pushed.
    ''' </summary>
    Private ColorMode As Integer

    Private MapPathUSA As String
    Private MapPathWorld As String


    ''' <summary>
    ''' Sets what the timers and the legend draw with (the six legend levels, the triangle symbol,
    ''' the whole-world extent, the legend bitmap), takes the map folder from the GPS map folder
    ''' option when the opener gives none, and starts the set-up chain with TimerMapSetup.
    ''' </summary>
    Private Sub frmGPSmap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReDim L(5)
        PtsArrow = New Point() {New Point(7, 2), New Point(12, 12), New Point(2, 12)}
        mFullExtent = New Geometry.RectangleR(-180, 90, 180, -90)
        mLegend = New Bitmap(Math.Max(PictureBox1.Width, 128), Math.Max(PictureBox1.Height, 365))
        If MapDataPath = "" Then MapDataPath = PathGPSmap
        TimerMapSetup.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs once: the timer turns itself off first, and Timer1 is enabled only at the end, after
    ''' FormIsLoaded is set.
    ''' </summary>
    Private Sub TimerMapSetup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMapSetup.Tick
        TimerMapSetup.Enabled = False

        MapPathWorld = MapDataPath + "\RenderWorldData"
        MapWorld.Enabled = IO.Directory.Exists(MapPathWorld)

        MapPathUSA = MapDataPath + "\RenderUSAData2"
        MapUSA.Enabled = IO.Directory.Exists(MapPathUSA)

        ' When the USA data is missing, World is selected. When only World is missing, it is
        ' unpushed and the USA button keeps its designer state.
        If MapUSA.Enabled = False Then
            MapUSA.Pushed = False
            MapWorld.Pushed = True
        End If

        If MapWorld.Enabled = False Then
            MapWorld.Pushed = False
        End If

        If MapUSA.Enabled = False And MapWorld.Enabled = False Then
            MsgBox("Unable to locate the map data files...")
            Me.Close()
            Exit Sub
        End If

        Map1.Enabled = False

        Map1.AutoFullExtent = False
        Map1.CurrentExtent = mFullExtent
        Map1.MapUnit = Geometry.MapLengthUnits.USSurveyFoot
        Map1.Mode = ModeType.Pan
        ZoomTO = True


        ' Keeps the wheel percentage negative whatever value the designer set.
        If Map1.MouseWheelZoomPercentage > 0 Then Map1.MouseWheelZoomPercentage *= -1
        Map1.MouseWheelInterval = 1000

        Map1.ScaleBar.Visible = True
        Map1.ScaleBar.Location = ScaleBarLocationEnum.BottomRight

        ' The 0/1 value is cast by number to the scale bar's UnitSystem, so it must match that
        ' enum's English and metric members; unit settings other than English or Metric fall back
        ' to 0.
        Dim UnitMode As Integer
        Select Case SaverX_Module1.U.Units(8).UnitMode
            Case UnitSetting.UnitModes.English
                UnitMode = 0
            Case UnitSetting.UnitModes.Metric
                UnitMode = 1
            Case Else
                UnitMode = 0
        End Select
        Map1.ScaleBar.UnitFamily = CType(UnitMode, Geometry.UnitSystem)

        FormIsLoaded = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the base layers for whichever map button is pushed, keeps the current view, and
    ''' then queues a track redraw because the point shapes were cleared.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Map1.UseWaitCursor = True
        Map1.Enabled = False

        If MapWorld.Pushed = True Or MapUSA.Pushed = True Then

            Dim Extent As New Geometry.RectangleR
            ' The extent is saved before the layers change and put back afterward, so switching
            ' between World and USA keeps the same view.
            Extent = Map1.CurrentExtent

            Map1.MapShapes.Clear()
            Map1.Layers.Clear()

            If MapWorld.Pushed Then
                ' The renderer field for the other map is released and a collection forced before
                ' the new layers load.
                mRenderUSA = Nothing
                GC.Collect()
                Dim mRmupWorld As New RenderWorld.Renderers(MapPathWorld)
                mRmupWorld.LoadUSALayers(Map1.Layers, Map1.CurrentExtent)
            End If

            If MapUSA.Pushed Then
                mRenderWorld = Nothing
                GC.Collect()
                Dim mRmupUSA As New RenderUSA.USARenderers
                mRmupUSA.ShowPointsOfInterests = False
                mRmupUSA.LoadLayers(Map1.Layers, Map1.ImageLayers, MapPathUSA)
            End If

            Map1.CurrentExtent = Extent
            Map1.Enabled = True
            Map1.Refresh()
        End If

        Map1.Enabled = True
        Map1.UseWaitCursor = False

        ' The track always redraws after a layer load, because MapShapes.Clear above removed the
        ' points.
        TimerGPSTrack.Enabled = True

    End Sub

    ''' <summary>
    ''' Reports whether the folder exists and shows a message box when it does not.
    ''' </summary>
    Private Function MapExists(ByVal MapPath As String) As Boolean
        If IO.Directory.Exists(MapPath) Then
            MapExists = True
        Else
            MapExists = False
            MsgBox("Unable to locate the map data files...")
        End If
    End Function


    ''' <summary>
    ''' While the form is active, hovering over the map gives it keyboard focus, so the mouse wheel
    ''' is delivered to the map.
    ''' </summary>
    Private Sub Map1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map1.MouseEnter
        If FormIsLoaded = False Then Exit Sub
        If HasFocus = True Then Map1.Focus()
    End Sub


    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) _
        Handles ToolBar1.ButtonClick
        If FormIsLoaded = False Then Exit Sub
        Dim Btn As ToolBarButton = e.Button
        ' Each zoom action releases the zoom-box toggle and returns to pan mode; zoom in and out
        ' use a fixed 40 percent step.
        If Btn Is TB_ZoomIn Then
            TB_ZoomBox.Pushed = False
            Map1.Mode = ModeType.Pan
            Map1.ZoomIn(40)
        End If
        If Btn Is TB_ZoomOut Then
            TB_ZoomBox.Pushed = False
            Map1.Mode = ModeType.Pan
            Map1.ZoomOut(40)
        End If
        If Btn Is TB_ZoomData Then
            TB_ZoomBox.Pushed = False
            Map1.Mode = ModeType.Pan
            ZoomToData()
        End If
        If Btn Is TB_ZoomBox Then
            If Btn.Pushed Then
                Map1.Mode = ModeType.TrackZoomIn
            Else
                Map1.Mode = ModeType.Pan
            End If
        End If

        ' The seven measurement buttons act as a radio group: pushing one releases the others, and
        ' the redraw runs later on TimerGPSTrack instead of inside the click.
        Dim DisplayGPSFlag As Boolean = False
        If Btn Is TB_Accel OrElse Btn Is TB_DeltaV OrElse Btn Is TB_Vib OrElse Btn Is TB_Drop _
            OrElse Btn Is TB_Temp OrElse Btn Is TB_RH OrElse Btn Is TB_Speed Then
            DisplayGPSFlag = True
            UnPushToolBarButton(Btn)
        End If


        If DisplayGPSFlag Then
            TimerGPSTrack.Enabled = True
            UnPushToolBarButton(Btn)
        End If

        If Btn Is TB_SpeedDistribution Then
            DisplayForm_DataDistribution(False)
        End If


        ' Print preview draws its pages through PrintDoc_PrintPage.
        If Btn Is TB_Print Then
            PrintDoc.DefaultPageSettings.Landscape = False
            SaverX_Print.PreparePrintDocument(PrintDoc, Me.Text)
            Dim ppd As New PrintPreviewDialog
            ppd.Document = PrintDoc
            ppd.ShowDialog()
        End If

        ' The two map buttons exclude each other; the layers reload on Timer1's next tick.
        If Btn Is MapUSA Then
            MapWorld.Pushed = False
            Timer1.Enabled = True
        End If
        If Btn Is MapWorld Then
            MapUSA.Pushed = False
            Timer1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Releases every measurement button except the one passed in; passing a button outside the
    ''' group releases all seven.
    ''' </summary>
    Private Sub UnPushToolBarButton(ByVal TB As ToolBarButton)
        If Not TB Is TB_Accel Then TB_Accel.Pushed = False
        If Not TB Is TB_DeltaV Then TB_DeltaV.Pushed = False
        If Not TB Is TB_Vib Then TB_Vib.Pushed = False
        If Not TB Is TB_Drop Then TB_Drop.Pushed = False
        If Not TB Is TB_Temp Then TB_Temp.Pushed = False
        If Not TB Is TB_RH Then TB_RH.Pushed = False
        If Not TB Is TB_Speed Then TB_Speed.Pushed = False
    End Sub

    ''' <summary>
    ''' Redraws every track point from DB's GPS summary for EventMasterID, colored by the pushed
    ''' measurement, and refreshes the legend and the speed histogram.
    ''' </summary>
    Public Sub DisplayGPSTrack()

        Map1.UseWaitCursor = True

        Dim G As Graphics
        Dim EventTypeID As Byte
        Dim BMP As Bitmap
        Dim TLB As DataTable = New DataTable
        TLB = DB.ReadEventGPSSummary(EventMasterID)
        Dim DV As DataView = New DataView(TLB)

        ' The rows are sorted by the selected measurement in ascending order, so higher values are
        ' added to the map later.
        If TB_Accel.Pushed Then DV.Sort = "QHLevel_A"
        If TB_DeltaV.Pushed Then DV.Sort = "QHLevel_V"
        If TB_Vib.Pushed Then DV.Sort = "QHLevel_RMS"
        If TB_Drop.Pushed Then DV.Sort = "QHLevel_DH"
        If TB_Temp.Pushed Then DV.Sort = "Temperature"
        If TB_RH.Pushed Then DV.Sort = "Rh"
        If TB_Speed.Pushed Then DV.Sort = "Speed"

        Dim pointMapShape As MapSuite.PointMapShape
        Dim Pt As MapSuite.Geometry.PointShape = New Geometry.PointShape
        Dim PointSymbol As New PointSymbol
        BMP = New Bitmap(16, 16)
        G = Graphics.FromImage(BMP)

        ' Opposite infinities make the first point set all four bounds; when there are no rows
        ' they stay crossed, and ZoomToData does nothing.
        LatMax = Single.NegativeInfinity
        LatMin = Single.PositiveInfinity
        LonMax = Single.NegativeInfinity
        LonMin = Single.PositiveInfinity
        GetColorMode()
        ValueColors_SetLevels(Me.ColorMode)

        ' One slot per row. Sorting a DataView does not change how many rows it has, so i never
        ' passes the end.
        ReDim Speeds(TLB.Rows.Count - 1)
        Dim i As Integer = 0

        Map1.MapShapes.Clear()

        For Each Rec As DataRowView In DV

            Speeds(i) = CSng(Rec.Item("Speed"))
            i += 1

            Pt = New Geometry.PointShape
            Pt.Y = CDbl(Rec.Item("Lat"))
            Pt.X = CDbl(Rec.Item("Lon"))
            If Me.LatMax < Pt.Y Then Me.LatMax = Pt.Y
            If Me.LatMin > Pt.Y Then Me.LatMin = Pt.Y
            If Me.LonMax < Pt.X Then Me.LonMax = Pt.X
            If Me.LonMin > Pt.X Then Me.LonMin = Pt.X

            ' The two colors stay empty unless one measurement button is pushed. Each raw value is
            ' multiplied by its unit Constant, or converted with TempConv_Out for temperature, so
            ' it is compared with L in the units that are displayed.
            Dim BrushColor As Color = Nothing
            Dim PenColor As Color = Nothing

            If TB_Accel.Pushed Then ValueColors(0, CSng(Rec.Item("QHLevel_A") * SaverX_Module1.U.Units(0).Constant), BrushColor, PenColor)
            If TB_DeltaV.Pushed Then ValueColors(1, CSng(Rec.Item("QHLevel_V") * SaverX_Module1.U.Units(1).Constant), BrushColor, PenColor)
            If TB_Vib.Pushed Then ValueColors(2, CSng(Rec.Item("QHLevel_RMS") * SaverX_Module1.U.Units(0).Constant), BrushColor, PenColor)
            If TB_Drop.Pushed Then ValueColors(3, CSng(Rec.Item("QHLevel_DH") * SaverX_Module1.U.Units(2).Constant), BrushColor, PenColor)
            If TB_Temp.Pushed Then ValueColors(4, SaverX_Module1.U.TempConv_Out(CSng(Rec.Item("Temperature"))), BrushColor, PenColor)
            If TB_RH.Pushed Then ValueColors(5, CSng(Rec.Item("Rh")), BrushColor, PenColor)
            If TB_Speed.Pushed Then ValueColors(6, CSng(Rec.Item("Speed") * SaverX_Module1.U.Units(8).Constant), BrushColor, PenColor)
            Dim B1 As New SolidBrush(BrushColor)
            Dim P1 As New Pen(PenColor, 1)


            'Draw the symbol and set the point symbol
            BMP = New Bitmap(16, 16)
            ' Each point gets its own 16 by 16 bitmap, rotated by the row's Heading around pixel
            ' (7, 7), which is Width/2 - 1, so the symbol turns in place.
            G = Graphics.FromImage(BMP)

            Dim width As Integer = BMP.Width
            Dim pointF As New PointF(CSng(BMP.Width / 2 - 1), CSng(BMP.Height / 2 - 1))
            Dim um As New System.Drawing.Drawing2D.Matrix
            um.RotateAt(CSng(Rec.Item("Heading")), pointF)
            G.Transform = um

            ' The classification picks the shape in DrawSymbol, and the selected measurement picks
            ' the colors.
            EventTypeID = CByte(Rec.Item("EventClassificationID"))
            DrawSymbol(G, EventTypeID, BrushColor, PenColor)
            G.Dispose()
            B1.Dispose()
            P1.Dispose()
            PointSymbol = New PointSymbol(BMP)

            pointMapShape = New PointMapShape(Pt, PointSymbol)
            Map1.MapShapes.Add(pointMapShape)

        Next

        ' An extra shape is added as the last item, a copy of the final point. HiLitePoint
        ' replaces this last item, so highlighting never removes a real track point. With no rows
        ' it holds the initial empty point and symbol.
        pointMapShape = New PointMapShape(Pt, PointSymbol)
        Map1.MapShapes.Add(pointMapShape)

        ' Zooming happens only on the first draw; after that, a change of button keeps the user's
        ' view.
        If ZoomTO Then
            ZoomToData()
            ZoomTO = False
        End If

        Map1.RefreshDynamic()

        DrawLegend(mLegend)
        PictureBox1.Refresh()

        SpeedDistribution()

        Map1.UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' Moves the highlight marker to the given position by swapping out the last map shape.
    ''' Headings from 0 to 180 use image 8 rotated by Heading - 90, for example 90 gives rotation 0;
    ''' other headings use image 9 rotated by Heading + 90, for example 270 gives 360.
    ''' </summary>
    Public Sub HiLitePoint(ByVal Lat As Double, ByVal Lon As Double, ByVal Heading As Integer)
        Dim Pt As MapSuite.Geometry.PointShape = New Geometry.PointShape
        Pt.X = Lon
        Pt.Y = Lat

        Dim index As Integer
        Dim PointSymbol As New PointSymbol(PointStyleEnum.ArrowUp)
        If Heading >= 0 And Heading <= 180 Then
            PointSymbol.BitMap = New Bitmap(ImageList1.Images(8))
            PointSymbol.Rotation = CSng(Heading - 90)
        Else
            PointSymbol.BitMap = New Bitmap(ImageList1.Images(9))
            PointSymbol.Rotation = CSng(Heading + 90)
        End If


        Dim pointMapShape As MapSuite.PointMapShape = New PointMapShape(Pt, PointSymbol)
        index = Map1.MapShapes.Count - 1
        ' With an empty shape list nothing is added, so the highlight appears only after a track
        ' has been drawn.
        If index >= 0 Then
            Map1.MapShapes.RemoveAt(index)
            Map1.MapShapes.Add(pointMapShape)
        End If

        Map1.RefreshDynamic()

    End Sub


    ''' <summary>
    ''' Draws into a 16 by 16 area. ID 0 is a pen-drawn cross, 1 to 3 are filled shapes, and -1 is
    ''' the tall bar used for legend color swatches; any other ID draws nothing.
    ''' </summary>
    Private Sub DrawSymbol(ByVal G As Graphics, ByVal EventTypeID As Integer, ByVal C1 As Color, ByVal C2 As Color)
        Dim B As New SolidBrush(C1)
        Dim P As New Pen(C2, 1)
        Select Case EventTypeID
            Case 0 'ClassificationID_Unspecified = 0
                G.DrawLine(P, 4, 4, 12, 12)
                G.DrawLine(P, 12, 4, 4, 12)

            Case 1 'ClassificationID_Ellipse = 1
                G.FillEllipse(B, 4, 4, 8, 8)

            Case 2 'ClassificationID_Triangle = 2
                G.FillPolygon(B, PtsArrow)

            Case 3 'ClassificationID_Square = 3
                G.FillRectangle(B, 4, 4, 8, 8)

            Case -1
                G.FillRectangle(B, 4, 0, 8, 14)

        End Select
        B.Dispose()
        P.Dispose()

    End Sub

    ''' <summary>
    ''' Lays out rows 16 pixels apart. With zero margins the last level row is at y = 248, which
    ''' fits inside the 365 pixel minimum height.
    ''' </summary>
    Private Sub DrawLegend(ByRef G As Graphics, ByVal Xmargin As Integer, ByVal Ymargin As Integer)
        Dim BgColor As Color = PictureBox1.BackColor
        G.Clear(BgColor)

        Dim B As SolidBrush
        Dim LableFont As Font = New Font("Arial", 8)
        Dim C1 As Color
        Dim C2 As Color
        B = New SolidBrush(Color.Black)

        Dim BMP As Bitmap = New Bitmap(16, 16)
        Dim G1 As Graphics = Graphics.FromImage(BMP)
        Dim SymbolX As Integer
        Dim TextX As Integer = Xmargin + 32
        Dim y As Integer
        SymbolX = Xmargin + 8

        'draw Event Classification
        y = Ymargin
        ' The first section draws each classification symbol with fixed black and gray, since
        ' measurement colors do not apply to it.
        y += 8
        G.DrawString("Event Classification", LableFont, B, SymbolX, y)
        'id = 0
        y += 16
        G1.Clear(BgColor)
        DrawSymbol(G1, 0, Color.Black, Color.Gray)
        G.DrawImage(BMP, SymbolX, y)
        G.DrawString("General", LableFont, B, TextX, y)
        'id = 1
        y += 16
        G1.Clear(BgColor)
        DrawSymbol(G1, 1, Color.Black, Color.Gray)
        G.DrawImage(BMP, SymbolX, y)
        G.DrawString("Shock", LableFont, B, TextX, y)
        'id = 2
        y += 16
        G1.Clear(BgColor)
        DrawSymbol(G1, 2, Color.Black, Color.Gray)
        G.DrawImage(BMP, SymbolX, y)
        G.DrawString("Vibration", LableFont, B, TextX, y)
        'id = 3
        y += 16
        G1.Clear(BgColor)
        DrawSymbol(G1, 3, Color.Black, Color.Gray)
        G.DrawImage(BMP, SymbolX, y)
        G.DrawString("Drop", LableFont, B, TextX, y)

        'draw the level legend
        'id = 1
        y += 32
        G1.Clear(BgColor)
        ' The mode and thresholds are read again here, so a legend redraw from a resize still
        ' matches the pushed button.
        GetColorMode()
        ValueColors_SetLevels(Me.ColorMode)

        G.DrawString("Event Level", LableFont, B, SymbolX, y)
        y += 16
        G.DrawString(Me.LegendLevel, LableFont, B, SymbolX, y)
        y += 16
        G.DrawString("(" & LegendUnit & ")", LableFont, B, SymbolX, y)

        y += 16
        G1.Clear(BgColor)
        ' Each swatch takes its color from a sample value. L(0) - 0.01 lands below the first
        ' threshold, and each L(k) falls in the band that ends at L(k), because Select Case takes
        ' the first range that matches. For acceleration, 4 gives the 2-to-4 band.
        ValueColors(Me.ColorMode, CSng(L(0) - 0.01), C1, C2)
        DrawSymbol(G1, -1, C1, C2)
        G.DrawImage(BMP, SymbolX, y)
        G.DrawString("Less than " & L(0).ToString, LableFont, B, TextX, y)
        'id = 1
        G1.Clear(BgColor)
        ValueColors(Me.ColorMode, L(1), C1, C2)
        DrawSymbol(G1, -1, C1, C2)
        y += 16
        G.DrawImage(BMP, SymbolX, y)
        G.DrawString(L(0).ToString & " to " & L(1).ToString, LableFont, B, TextX, y)
        'id = 2
        G1.Clear(BgColor)
        ValueColors(Me.ColorMode, L(2), C1, C2)
        DrawSymbol(G1, -1, C1, C2)
        y += 16
        G.DrawImage(BMP, SymbolX, y)
        G.DrawString(L(1).ToString & " to " & L(2).ToString, LableFont, B, TextX, y)
        'id = 3
        G1.Clear(BgColor)
        ValueColors(Me.ColorMode, L(3), C1, C2)
        DrawSymbol(G1, -1, C1, C2)
        y += 16
        G.DrawImage(BMP, SymbolX, y)
        G.DrawString(L(2).ToString & " to " & L(3).ToString, LableFont, B, TextX, y)
        'id = 4
        G1.Clear(BgColor)
        ValueColors(Me.ColorMode, L(4), C1, C2)
        DrawSymbol(G1, -1, C1, C2)
        y += 16
        G.DrawImage(BMP, SymbolX, y)
        G.DrawString(L(3).ToString & " to " & L(4).ToString, LableFont, B, TextX, y)
        'id = 5
        G1.Clear(BgColor)
        ValueColors(Me.ColorMode, L(5), C1, C2)
        DrawSymbol(G1, -1, C1, C2)
        y += 16
        G.DrawImage(BMP, SymbolX, y)
        G.DrawString(L(4).ToString & " to " & L(5).ToString, LableFont, B, TextX, y)
        'id = 6
        G1.Clear(BgColor)
        ' L(5) + 0.01 lands in the top "Over" band.
        ValueColors(Me.ColorMode, CSng(L(5) + 0.01), C1, C2)
        DrawSymbol(G1, -1, C1, C2)
        y += 16
        G.DrawImage(BMP, SymbolX, y)
        G.DrawString("Over " & L(5).ToString, LableFont, B, TextX, y)

        G1.Dispose()
        BMP.Dispose()
        B.Dispose()
        LableFont.Dispose()
    End Sub
    Private Sub DrawLegend(ByRef BmpIn As Bitmap)
        Dim G As Graphics = Graphics.FromImage(BmpIn)
        DrawLegend(G, 0, 0)
        G.Dispose()
    End Sub

    ''' <summary>
    ''' If several buttons were pushed, the last one checked wins; with none pushed, the earlier
    ''' mode and labels remain.
    ''' </summary>
    Private Sub GetColorMode()
        If TB_Accel.Pushed Then
            ColorMode = 0
            LegendLevel = "Acceleration"
            LegendUnit = SaverX_Module1.U.Units(0).Label
        End If

        If TB_DeltaV.Pushed Then
            ColorMode = 1
            LegendLevel = "Delta V"
            LegendUnit = SaverX_Module1.U.Units(1).Label
        End If

        If TB_Vib.Pushed Then
            ColorMode = 2
            LegendLevel = "RMS"
            LegendUnit = SaverX_Module1.U.Units(0).Label
        End If

        If TB_Drop.Pushed Then
            ColorMode = 3
            LegendLevel = "Drop Height"
            LegendUnit = SaverX_Module1.U.Units(2).Label
        End If

        If TB_Temp.Pushed Then
            ColorMode = 4
            LegendLevel = "Temperature"
            LegendUnit = SaverX_Module1.U.Units(6).Label
        End If

        If TB_RH.Pushed Then
            ColorMode = 5
            LegendLevel = "Relative Humidity"
            LegendUnit = SaverX_Module1.U.Units(7).Label
        End If

        If TB_Speed.Pushed Then
            ColorMode = 6
            LegendLevel = "Speed"
            LegendUnit = SaverX_Module1.U.Units(8).Label
        End If
    End Sub
    ''' <summary>
    ''' Fills L with six ascending limits for the mode. Speed limits depend on whether the speed
    ''' unit is English, since the compared values have already been converted to display units.
    ''' </summary>
    Private Sub ValueColors_SetLevels(ByVal ColorMode As Byte)

        Select Case ColorMode
            Case 0
                '0 = Acceleration
                L(0) = 2
                L(1) = 4
                L(2) = 6
                L(3) = 8
                L(4) = 10
                L(5) = 12
            Case 1
                '1 = Delta V
                L(0) = 5
                L(1) = 10
                L(2) = 15
                L(3) = 20
                L(4) = 25
                L(5) = 30
            Case 2
                '2 = RMS
                L(0) = 0.05
                L(1) = 0.1
                L(2) = 0.2
                L(3) = 0.4
                L(4) = 0.6
                L(5) = 0.8
            Case 3
                '3 = Drop Height
                L(0) = 6
                L(1) = 12
                L(2) = 18
                L(3) = 24
                L(4) = 36
                L(5) = 42
            Case 4
                '4 = Temp F
                L(0) = 10
                L(1) = 20
                L(2) = 40
                L(3) = 60
                L(4) = 80
                L(5) = 100
            Case 5
                '5 = RH
                L(0) = 10
                L(1) = 20
                L(2) = 40
                L(3) = 60
                L(4) = 80
                L(5) = 90
            Case 6
                If SaverX_Module1.U.Units(8).UnitMode = UnitSetting.UnitModes.English Then
                    '6 = Speed MPH
                    L(0) = 10
                    L(1) = 20
                    L(2) = 40
                    L(3) = 60
                    L(4) = 70
                    L(5) = 80
                Else
                    '6 = Speed KPH
                    L(0) = 15
                    L(1) = 30
                    L(2) = 60
                    L(3) = 75
                    L(4) = 90
                    L(5) = 105
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Maps a value to interior and outline colors through the seven bands set by L. Because ranges
    ''' share their ends and the first match wins, a value equal to L(k) gets the lower band: for
    ''' RMS, 0.1 is YellowGreen and 0.11 is GreenYellow.
    ''' </summary>
    Private Sub ValueColors(ByVal ColorMode As Byte, ByVal EventLevel As Single, ByRef color1 As Color, ByRef Color2 As Color)
        'Color1 = interior color
        'Color2 = outline color

        Dim ColorFlip As Boolean = False
        ' For speed the scale is reversed, so slow points show red and fast points show dark
        ' green.
        If ColorMode = 6 Then ColorFlip = True

        Select Case ColorFlip
            Case False
                '0 = Acceleration
                '1 = DeltaV
                '2 = RS
                '3 = DropHeight
                '4 = TempF
                '5 = RH
                '6 = Speed
                Select Case EventLevel
                    Case Is < L(0)
                        color1 = Color.DarkGreen
                        Color2 = Color.ForestGreen
                    Case L(0) To L(1)
                        color1 = Color.YellowGreen
                        Color2 = Color.Green
                    Case L(1) To L(2)
                        color1 = Color.GreenYellow
                        Color2 = Color.ForestGreen
                    Case L(2) To L(3)
                        color1 = Color.Yellow
                        Color2 = Color.Chocolate
                    Case L(3) To L(4)
                        color1 = Color.Gold
                        Color2 = Color.Chocolate
                    Case L(4) To L(5)
                        color1 = Color.Orange
                        Color2 = Color.Chocolate
                    Case Is > L(5)
                        color1 = Color.Red
                        Color2 = Color.Chocolate
                End Select
            Case True
                '6 = Speed
                Select Case EventLevel
                    Case Is < L(0)
                        color1 = Color.Red
                        Color2 = Color.Chocolate
                    Case L(0) To L(1)
                        color1 = Color.Orange
                        Color2 = Color.Chocolate
                    Case L(1) To L(2)
                        color1 = Color.Gold
                        Color2 = Color.Chocolate
                    Case L(2) To L(3)
                        color1 = Color.Yellow
                        Color2 = Color.Chocolate
                    Case L(3) To L(4)
                        color1 = Color.GreenYellow
                        Color2 = Color.ForestGreen
                    Case L(4) To L(5)
                        color1 = Color.YellowGreen
                        Color2 = Color.Green
                    Case Is > L(5)
                        color1 = Color.DarkGreen
                        Color2 = Color.ForestGreen
                End Select
        End Select


    End Sub

    ''' <summary>
    ''' Sets the view to the box around the drawn points. A single point at latitude 40, longitude
    ''' -75 grows to 39.5 to 40.5 by -75.5 to -74.5.
    ''' </summary>
    Private Sub ZoomToData()
        Dim BoundingBox As New MapSuite.Geometry.StraightRectangle
        Dim UpperPt As New Geometry.PointShape
        Dim LowerPt As New Geometry.PointShape

        ' Crossed bounds mean no point was read.
        If Me.LatMin > Me.LatMax OrElse Me.LonMin > Me.LonMax Then Exit Sub

        'Does the data span a line?
        If Me.LatMin = Me.LatMax Then
            Me.LatMin -= 0.5
            Me.LatMax += 0.5
        End If

        If Me.LonMin = Me.LonMax Then
            Me.LonMin -= 0.5
            Me.LonMax += 0.5
        End If

        'set the bounding extent to the extreme of the gps data points
        LowerPt.X = CDbl(Me.LonMax)
        ' The upper-left corner takes the west longitude and north latitude, and the lower-right
        ' corner the east and south, which is the order RectangleR uses in Load.
        LowerPt.Y = CDbl(Me.LatMin)
        UpperPt.X = CDbl(Me.LonMin)
        UpperPt.Y = CDbl(Me.LatMax)
        BoundingBox.LowerRightPoint = LowerPt
        BoundingBox.UpperLeftPoint = UpperPt

        'diminsions must be in decimal degress for meaningful scale up..
        BoundingBox.ScaleUp(25)

        ' The box is scaled up with ScaleUp(25) before it becomes the current extent.
        Map1.CurrentExtent = BoundingBox.ToRectangleR
    End Sub

    ''' <summary>
    ''' Draws once for each time the timer is enabled, which lets toolbar clicks and layer loads
    ''' queue a redraw.
    ''' </summary>
    Private Sub TimerGPSTrack_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerGPSTrack.Tick
        TimerGPSTrack.Enabled = False
        DisplayGPSTrack()
    End Sub


    ''' <summary>
    ''' Looks among the owned windows for a distribution window with the same EventMasterID and
    ''' pushes the current speeds and histogram into it. FirstTimeOpen is set when such a window is
    ''' found. With OpenOnly True, only an existing window is updated; otherwise a new one is opened
    ''' when none exists and EventMasterID is positive.
    ''' </summary>
    Private Sub DisplayForm_DataDistribution(ByVal OpenOnly As Boolean)
        Dim frm As Form
        Dim FirstTimeOpen As Boolean = False
        For Each frm In OwnedForms
            If TypeOf frm Is frmDataDistribution Then
                Dim frm2 As frmDataDistribution = frm
                If frm2.EventMasterID = EventMasterID Then
                    frm2.Caption = Caption
                    frm2.D = Speeds
                    frm2.UDin = UDDist
                    frm2.Timer1.Enabled = True
                    If OpenOnly = False Then frm2.BringToFront()
                    FirstTimeOpen = True
                    Exit For
                End If
            End If
        Next

        If OpenOnly = True Then Exit Sub
        If FirstTimeOpen = False AndAlso EventMasterID > 0 Then
            Dim frm2 As New frmDataDistribution
            frm2.EventMasterID = EventMasterID
            frm2.Caption = Caption
            frm2.D = Speeds
            frm2.UDin = UDDist
            frm2.UnitType = UnitSetting.SpeedMPH
            frm2.Owner = Me
            frm2.Show()
        End If
    End Sub

    ''' <summary>
    ''' Builds a two-group histogram of Speeds, where group 1 has twice group 0's length, and then
    ''' refreshes any open distribution window without bringing it forward.
    ''' </summary>
    Private Sub SpeedDistribution()
        UDDist = New UDataClass.UData
        UDDist.DataGroupCnt = 2
        UDDist.header.YDomain = 10 'Normal
        UDDist.header.DataCHMap = 1
        UDDist.header.DataCHCnt = 1
        UDDist.header.DataType = 2 '32 bit float
        UDDist.header.XType = 1 'Even

        Dim DataLength As Integer
        Dim Resolution As Single

        ' Speeds holds raw values, while display values are raw times Constant. A resolution of
        ' 1/Constant therefore makes each bin one display unit wide: a Constant of 2 gives bins
        ' 0.5 raw units wide. English uses 100 bins of 1.
        If SaverX_Module1.U.Units(8).UnitMode = UnitSetting.UnitModes.English Then
            'MPH
            DataLength = 100
            Resolution = 1.0F
        Else
            DataLength = 120
            Resolution = CSng(1 / SaverX_Module1.U.Units(8).Constant)
        End If

        UDDist.header.YType = 1
        UDDist.header.DataLength = DataLength
        UDDist.dimData(0, 0, False)

        UDDist.header.YType = 1
        UDDist.header.DataLength = DataLength * 2
        UDDist.dimData(1, 1, False)

        ' The analysis call fills the X and Y arrays of both groups, which were sized by the
        ' dimData calls above.
        Analysis_Module1.Analysis_DataDistribution(Resolution, Speeds, _
                                UDDist.Group(0).CH(0).X, UDDist.Group(0).CH(0).Y, _
                                UDDist.Group(1).CH(0).X, UDDist.Group(1).CH(0).Y)

        DisplayForm_DataDistribution(True)

    End Sub

    Private Sub Map1_MapNewScaleFactor(ByVal Extent As MapSuite.Geometry.RectangleR, ByVal MapWidth As Integer, ByVal MapHeight As Integer, ByVal MapUnit As MapSuite.Geometry.MapLengthUnits) Handles Map1.MapNewScaleFactor
        mPreviousExtent = Extent
    End Sub


    ''' <summary>
    ''' HasFocus records whether the form is active, and Map1_MouseEnter reads it.
    ''' </summary>
    Private Sub frmGPSmap_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        HasFocus = True
    End Sub
    Private Sub frmGPSmap_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs)
        HasFocus = False
    End Sub
    ''' <summary>
    ''' Clears FormIsLoaded first, so resize and paint handlers stop before the map and timers are
    ''' shut down.
    ''' </summary>
    Private Sub frmGPSmap_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        FormIsLoaded = False


        'Un-allocate the map
        Me.Map1.Enabled = False
        Me.Map1.Layers.Clear()
        Me.Map1.Dispose()

        Me.Timer1.Enabled = False
        TimerGPSTrack.Enabled = False

    End Sub

    ''' <summary>
    ''' Prints the map as shown, with its legend to the right, under the page header, scaled to the
    ''' page width. Positions are from the margin (PreparePrintDocument sets OriginAtMargins).
    ''' </summary>
    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim g As Graphics = e.Graphics
        Dim rc As New RectangleF(0, 0, e.MarginBounds.Width, e.MarginBounds.Height)

        ' The drawing is shifted by the margin only when the clip bounds reach further left than
        ' the negative margin offset.
        If g.VisibleClipBounds.X < -e.MarginBounds.X Then
            g.TranslateTransform(e.MarginBounds.X, e.MarginBounds.Y)
        End If

        SaverX_Print.Print_PageHeader(g, rc, Caption, 0)

        Dim MapImage As New Bitmap(Map1.Width, Map1.Height)
        Map1.DrawToBitmap(MapImage, New Rectangle(0, 0, Map1.Width, Map1.Height))
        ' One scale for map and legend, so the whole width fits the page.
        Dim Scale As Single = Math.Min(1, rc.Width / (MapImage.Width + mLegend.Width))
        ' The map starts 70 units down, below the header. Example: a 650-wide area with an
        ' 800-wide map and a 128-wide legend gives scale 0.70, so the map is 560 wide and the
        ' legend follows at x = 560; the scale is capped at 1 and never enlarges.
        Dim MapRect As New RectangleF(0, 70, MapImage.Width * Scale, MapImage.Height * Scale)
        g.DrawImage(MapImage, MapRect)
        g.DrawRectangle(Pens.LightGray, MapRect.X, MapRect.Y, MapRect.Width, MapRect.Height)
        g.DrawImage(mLegend, MapRect.Right, MapRect.Y, mLegend.Width * Scale, mLegend.Height * Scale)
        MapImage.Dispose()
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Rebuilds the legend bitmap at the box size, with a minimum of 128 by 365, and redraws it. It
    ''' is skipped before setup finishes and while the form is minimized.
    ''' </summary>
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        If FormIsLoaded = False Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        If FormIsLoaded Then
            Dim pb_w, pb_h As Integer
            pb_w = PictureBox1.Width
            pb_h = PictureBox1.Height
            If pb_h < 365 Then pb_h = 365
            If pb_w < 128 Then pb_w = 128

            mLegend = New Bitmap(pb_w, pb_h)
            DrawLegend(mLegend)
            PictureBox1.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Paints only the cached legend bitmap; the legend is drawn again only by DisplayGPSTrack and
    ''' the resize handler.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If FormIsLoaded = False Then Exit Sub
        e.Graphics.DrawImage(mLegend, 0, 0)
    End Sub

    Private Sub Map1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map1.Resize

    End Sub


    ''' <summary>
    ''' The body is empty, so exceptions the map reports through this event are dropped.
    ''' </summary>
    Private Sub Map1_UnhandledException(ByVal Ex As System.Exception) Handles Map1.UnhandledException

    End Sub


End Class
