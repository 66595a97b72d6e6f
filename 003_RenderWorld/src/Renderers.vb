' Builds a world base map from a directory of shapefiles and styles each layer with scale bands,
' so that features, labels and symbol sizes change as the view zooms. LoadUSALayers creates one
' layer per shapefile and passes each through RenderLayer before appending it to the caller's
' collection. RenderLayer raises SetupLayer so a handler can style the layer itself. Otherwise it
' picks a Render routine by the layer's shape name. Each Render routine names the layer and adds
' one or more Threshold objects. Each threshold holds symbol renderers for geometry and, where
' needed, label renderers.
Imports MapSuite

Public Class Renderers
    ''' <summary>
    ''' Root folder for every shapefile path built in LoadUSALayers. It is fixed once by the
    ''' constructor, and each relative path is appended to it starting with a backslash.
    ''' </summary>
    Dim mShapefileDataDirectory As String
    ''' <summary>
    ''' Collection handed in by the caller, kept so the styled layers can be appended to it. It is
    ''' only set when LoadUSALayers runs.
    ''' </summary>
    Dim mLayers As LayerCollection
    ''' <summary>
    ''' Extent passed to LoadUSALayers and stored alongside the layer collection.
    ''' </summary>
    Dim mCurrentExtent As Geometry.RectangleR

    ''' <summary>
    ''' Upper bound, in miles, for bands that should show from the widest view down to some lower
    ''' limit. Bands such as 500 to 20 use it so that the top tier of each layer shares one ceiling.
    ''' </summary>
    Const MAXTHRESHOLD As Double = 500
    ''' <summary>
    ''' Raised once for every layer before built-in styling. Override is ByRef, so a handler that
    ''' sets it to True makes RenderLayer return the layer exactly as the handler left it. With no
    ''' handler attached, Override stays False and the built-in style is applied.
    ''' </summary>
    Event SetupLayer(ByVal Layer As Layer, ByRef [Override] As Boolean)

    Public Sub New(ByVal ShapefileDataDirectory As String)
        mShapefileDataDirectory = ShapefileDataDirectory
    End Sub

    ''' <summary>
    ''' Appends a fixed list of layers to Layers, with no clearing first, so a second call adds
    ''' every layer again. Layers must already exist because Add is called on it directly.
    ''' </summary>
    Public Sub LoadUSALayers(ByVal Layers As LayerCollection, ByVal CurrentExtent As Geometry.RectangleR)
        mCurrentExtent = CurrentExtent
        mLayers = Layers

        ' Cover, country fills and country labels are added first. The water, land-cover,
        ' transport, border, city and grid groups follow in the order written here, and that order
        ' is the order of the collection.
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\cover.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\cntry02.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\countrytext.shp", True)))

        ' Land-cover group. Ocean is styled only below 20 miles and cover only above it, so
        ' between them one water fill covers every zoom level.
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\ocean.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\evergreen.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\evergreen2.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\grass.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\crop.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\tundra.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\snowice.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\seaice.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\swamp.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\sand.shp", True)))


        ' Small water lines all end their bands at 6 miles or less, so they appear only at close
        ' zoom.
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\permanentriver.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\intermittentriver.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\canal.shp", True)))

        ' Urban areas come before roads, so roads follow them in the collection.
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\urbanarea.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\mainroad.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\minorroad.shp", True)))

        ' Rail, passes, pipelines and utilities. Utility is switched inactive by its Render
        ' routine even though it is still added.
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\rail.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\pass.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\pipeline.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\utility.shp", True)))

        ' These file names are capitalised, and RenderLayer's case labels use the same
        ' capitalisation to match them.
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\Internationalborder.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\Primaryborder.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\Contestedborder.shp", True)))

        ' Main rivers and lakes are styled from MAXTHRESHOLD down to 10 and 15 miles, so they
        ' cover the wide views the small river layers leave out.
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\mainriver.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\lake.shp", True)))

        ' Capitals and other cities have layered bands that reveal more population ranks as the
        ' view narrows.
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\capital.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\noncapital.shp", True)))

        ' Ocean labels sit near the end so they follow the area and line layers in the collection.
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\physical\oceantext.shp", True)))

        ' Graticule layers. Degree30, degree20 and latlon split the scale range at 80 and 40
        ' miles, so the grid gets denser as the view zooms in. The equator shows at every scale up
        ' to MAXTHRESHOLD.
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\latlon.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\degree30.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\degree20.shp", True)))
        mLayers.Add(RenderLayer(New Layer(mShapefileDataDirectory & "\human\equator.shp", True)))


    End Sub

    ''' <summary>
    ''' Styles one layer and returns that same object so it can be passed straight to Add. The event
    ''' runs first; the Select Case runs only when no handler claimed the layer.
    ''' </summary>
    Private Function RenderLayer(ByVal Layer As Layer) As Layer
        ' Starts False so that doing nothing in a handler, or having no handler, means "use the
        ' built-in style".
        Dim Override As Boolean = False
        ' Set before the event so a handler sees miles as the unit for any thresholds it builds.
        Layer.ThresholdUnit = MapSuite.Geometry.ThresholdUnits.Miles
        RaiseEvent SetupLayer(Layer, Override)
        ' A handler that set Override keeps full control; none of the Render routines below touch
        ' this layer.
        If Override Then Return Layer

        ' Set again after the event, so a handler that changed the unit without overriding still
        ' gets miles, which the built-in threshold numbers assume.
        Layer.ThresholdUnit = MapSuite.Geometry.ThresholdUnits.Miles
        ' Dispatch on the layer's shape name. The labels are the base file names used in
        ' LoadUSALayers, plus names for shapefiles this loader does not add. A shape name with no
        ' matching case falls through, and the layer is returned with no thresholds added here.
        Select Case Layer.ShapeName
            Case "cover"
                RenderCover(Layer)
            Case "latlon"
                RenderLatLon(Layer)
            Case "equator"
                RenderEquator(Layer)
            Case "degree30"
                RenderDegree30(Layer)
            Case "degree20"
                RenderDegree20(Layer)
            ' Continent, coastline, settlement and several later cases are reached only when a
            ' layer with that shape name passes through RenderLayer, for example through another
            ' caller of this method.
            Case "continent"
                RenderContinent(Layer)
            Case "cntry02"
                RenderCntry02(Layer)
            Case "coastline"
                RenderCoastLine(Layer)
            Case "Primaryborder"
                RenderPrimaryBorder(Layer)
            Case "Contestedborder"
                RenderContestedBorder(Layer)
            Case "Internationalborder"
                RenderInternationalBorder(Layer)
            Case "ocean"
                RenderOcean(Layer)
            Case "urbanarea"
                RenderUrbanArea(Layer)
            Case "settlement"
                RenderSettlement(Layer)
            Case "pass"
                RenderPass(Layer)
            Case "mainroad"
                RenderMainRoad(Layer)
            Case "minorroad"
                RenderMinorRoad(Layer)
            Case "rail"
                RenderRail(Layer)
            Case "pipeline"
                RenderPipeline(Layer)
            Case "utility"
                RenderUtility(Layer)
            Case "capital"
                RenderCapital(Layer)
            Case "noncapital"
                RenderNonCapital(Layer)
            Case "countrytext"
                RenderCountryText(Layer)
            Case "mainriver"
                RenderMainRiver(Layer)
            Case "lake"
                RenderLake(Layer)
            Case "oceantext"
                RenderOceanText(Layer)
            Case "physicaltext"
                RenderPhysicalText(Layer)
            Case "inlandwater"
                RenderInlandWater(Layer)
            Case "subjectinundation"
                RenderSubjectInundation(Layer)
            Case "inlandwaterintermittent"
                RenderInlandWaterIntermittent(Layer)
            Case "permanentriver"
                RenderPermanentRiver(Layer)
            Case "intermittentriver"
                RenderIntermittentRiver(Layer)
            Case "canal"
                RenderCanal(Layer)
            Case "airport"
                RenderAirport(Layer)
            Case "extractarea"
                RenderExtractArea(Layer)
            Case "extractpoint"
                RenderExtractPoint(Layer)
            Case "industry"
                RenderIndustry(Layer)
            Case "elevpoint"
                RenderElevPoint(Layer)
            Case "elevpoint4"
                RenderElevPoint4(Layer)
            Case "elevpoint3"
                RenderElevPoint3(Layer)
            Case "elevpoint2"
                RenderElevPoint2(Layer)
            Case "elevpoint1"
                RenderElevPoint1(Layer)
            Case "elevpoint0"
                RenderElevPoint0(Layer)
            Case "evergreen"
                RenderEverGreen(Layer)
            Case "evergreen2"
                RenderEverGreen2(Layer)
            Case "grass"
                RenderGrass(Layer)
            Case "crop"
                RenderCrop(Layer)
            Case "swamp"
                RenderSwamp(Layer)
            Case "tundra"
                RenderTundra(Layer)
            Case "snowice"
                RenderSnowIce(Layer)
            Case "seaice"
                RenderSeaIce(Layer)
            Case "sand"
                RenderSand(Layer)
            Case "depthline"
                RenderDepthLine(Layer)
            Case "seadanger"
                RenderSeaDanger(Layer)
        End Select
        ' The same instance that came in is returned, whichever path was taken.
        Return Layer
    End Function

    ''' <summary>
    ''' Background fill for wide views. Its band stops at 20 miles, where RenderOcean's band of 20
    ''' to 0 takes over with the same colour. That is why this layer is also named "Ocean".
    ''' </summary>
    Private Sub RenderCover(ByRef Layer As Layer)
        Layer.Name = "Ocean"
        ' Band from MAXTHRESHOLD down to 20 miles. The first Threshold argument is the larger
        ' bound in every threshold of this class.
        Dim myThreshold As New Threshold(MAXTHRESHOLD, 20)
        ' RGB 179,198,212 is the shared water colour, also used for ocean, lakes, rivers, canals
        ' and inland water.
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New SolidBrush(Color.FromArgb(179, 198, 212))))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Finest graticule. It is drawn only from 40 miles down to 0, below the band where
    ''' RenderDegree20 stops.
    ''' </summary>
    Private Sub RenderLatLon(ByRef Layer As Layer)
        Layer.Name = "Latitude & Longitude"

        ' For example, at a 30 mile view only this band applies among the three graticule layers;
        ' at 60 miles RenderDegree20's band of 80 to 40 applies instead.
        Dim myThreshold As New Threshold(40, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.LightGray, 0.5)))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' The equator uses a full-scale band down to zero with a 1 pixel black pen, so it stays
    ''' visible when the lighter grid lines change.
    ''' </summary>
    Private Sub RenderEquator(ByRef Layer As Layer)
        Layer.Name = "Equator"

        Dim myThreshold As New Threshold(MAXTHRESHOLD, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.Black, 1)))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Coarsest graticule, shown only above 80 miles. It shares its display name and 0.5 pixel
    ''' light grey pen with the other two grid layers.
    ''' </summary>
    Private Sub RenderDegree30(ByRef Layer As Layer)
        Layer.Name = "Latitude & Longitude"

        Dim myThreshold As New Threshold(MAXTHRESHOLD, 80)
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.LightGray, 0.5)))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Middle graticule band from 80 to 40 miles. Its edges match RenderDegree30's lower bound and
    ''' RenderLatLon's upper bound, so exactly one grid layer covers any scale from 0 to
    ''' MAXTHRESHOLD.
    ''' </summary>
    Private Sub RenderDegree20(ByRef Layer As Layer)
        Layer.Name = "Latitude & Longitude"

        Dim myThreshold As New Threshold(80, 40)
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.LightGray, 0.5)))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Uses the same maroon outline and wheat fill as the wide band of RenderCntry02.
    ''' </summary>
    Private Sub RenderContinent(ByRef Layer As Layer)
        Layer.Name = "Continent"
        Dim myThreshold As New Threshold(MAXTHRESHOLD, 20)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New Pen(Color.Maroon), New SolidBrush(Color.Wheat)))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Country polygons in two bands. Above 20 miles they are drawn with a maroon outline and no
    ''' labels. From 20 miles down they are filled without an outline and labelled by size class.
    ''' </summary>
    Private Sub RenderCntry02(ByRef Layer As Layer)
        Layer.Name = "Country"

        ' Despite its name, this band holds the outlined country fill, not water.
        Dim myThresholdOcean As New Threshold(MAXTHRESHOLD, 20)

        Dim myThreshold As New Threshold(20, 0)

        ' Outline plus fill, used only in the wide band.
        Dim mySymbolRenderercountry As New SymbolRenderer(New AreaSymbol(New Pen(Color.Maroon), New SolidBrush(Color.Wheat)))
        myThresholdOcean.SymbolRenderers.Add(mySymbolRenderercountry)

        ' Built but not attached to any threshold.
        Dim masterLabelRenderer As New LabelValueCollection
        Dim myTextSymbols1 As New TextSymbolCollection
        myTextSymbols1.Add(New TextSymbol(New Font("Arial", 12, FontStyle.Bold), New SolidBrush(Color.Black)))

        Dim myTextSymbols2 As New TextSymbolCollection
        myTextSymbols2.Add(New TextSymbol(New Font("Arial", 10, FontStyle.Bold), New SolidBrush(Color.Black)))

        ' Close band fill, with no pen, so country edges come from the border layers instead.
        Dim mySymbolRendererRange As New SymbolRenderer(New AreaSymbol(New SolidBrush(Color.Wheat)))
        myThreshold.SymbolRenderers.Add(mySymbolRendererRange)
        Dim myLabelRenderer As New LabelValueCollection
        ' Size value "1" gets the 12 point style, and "2" and "0" share the 10 point style. Text
        ' values with no entry here have no style in this collection.
        myLabelRenderer.Add(New LabelValueRenderer.LabelValue("1", myTextSymbols1))


        myLabelRenderer.Add(New LabelValueRenderer.LabelValue("2", myTextSymbols2))
        myLabelRenderer.Add(New LabelValueRenderer.LabelValue("0", myTextSymbols2))

        ' Picks a text style by the value of the first field (size) and draws text from the second
        ' (Cntry_name).
        Dim myLabel As New LabelValueRenderer("size", "Cntry_name", myLabelRenderer)

        myThreshold.LabelRenderers.Add(myLabel)
        ' Stops these labels from overlapping labels of other layers. Most labelled thresholds in
        ' this class set the same flag.
        myThreshold.DefaultLabeler.AllowInterLayerOverlapping = False

        Layer.Thresholds.Add(myThresholdOcean)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Country names for wide views, from MAXTHRESHOLD down to 30 miles. RenderCntry02 labels only
    ''' from 20 miles down, so between 30 and 20 miles neither routine supplies country names.
    ''' </summary>
    Private Sub RenderCountryText(ByVal Layer As Layer)
        Layer.Name = "Country Labeling"

        Dim threshold As Threshold = New Threshold(MAXTHRESHOLD, 30)

        ' The point symbol has a transparent brush, so the anchor point is not visible and only
        ' the label shows.
        Dim mySymbolRendererSpot As New SymbolRenderer(New PointSymbol(PointStyleEnum.Dot, New SolidBrush(Color.Transparent), 2))
        threshold.SymbolRenderers.Add(mySymbolRendererSpot)

        Dim myTextSymbols1 As New TextSymbolCollection
        myTextSymbols1.Add(New TextSymbol(New Font("Arial", 9, FontStyle.Bold), New SolidBrush(Color.Black)))

        Dim myTextSymbols2 As New TextSymbolCollection
        myTextSymbols2.Add(New TextSymbol(New Font("Arial", 8, FontStyle.Bold), New SolidBrush(Color.Black)))

        Dim myLabelRenderer As New LabelValueCollection
        myLabelRenderer.Add(New LabelValueRenderer.LabelValue("1", myTextSymbols1))
        myLabelRenderer.Add(New LabelValueRenderer.LabelValue("0", myTextSymbols2))

        ' Keys on a field named Size and takes its text from Country; these field names differ
        ' from the ones RenderCntry02 uses.
        Dim myLabel As New LabelValueRenderer("Size", "Country", myLabelRenderer)

        threshold.LabelRenderers.Add(myLabel)
        ' Places each label over its point rather than beside it, since the point itself is
        ' invisible.
        threshold.DefaultLabeler.PointPlacement = PointPlacement.Over
        threshold.DefaultLabeler.AllowInterLayerOverlapping = False

        Layer.Thresholds.Add(threshold)
    End Sub

    ''' <summary>
    ''' Close-range water fill from 20 miles down. It continues RenderCover's band with the same
    ''' colour, so the sea keeps one appearance across the switch.
    ''' </summary>
    Private Sub RenderOcean(ByRef Layer As Layer)
        Layer.Name = "Ocean"
        Dim myThresholdOcean As New Threshold(20, 0)

        Dim mySymbolRendererOcean As New SymbolRenderer(New AreaSymbol(New SolidBrush(Color.FromArgb(179, 198, 212))))
        myThresholdOcean.SymbolRenderers.Add(mySymbolRendererOcean)

        Layer.Thresholds.Add(myThresholdOcean)
    End Sub

    ''' <summary>
    ''' Ocean names in two bands, split at 100 miles. The wide band labels only Size "1" features in
    ''' 12 point. The close band labels Size "1" in 14 point and Size "0" in 10 point.
    ''' </summary>
    Private Sub RenderOceanText(ByRef Layer As Layer)
        Layer.Name = "Ocean Labeling"

        ' For example, at 200 miles only threshold2 applies, so a Size "0" ocean has no entry and
        ' gets no style; at 50 miles it gets the 10 point style.
        Dim threshold2 As New Threshold(MAXTHRESHOLD, 100)
        Dim threshold As New Threshold(100, 0)

        ' A transparent pen keeps the layer's geometry from showing. The same renderer instance is
        ' added to both bands.
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.Transparent)))
        threshold2.SymbolRenderers.Add(mySymbolRenderer)
        Dim oil2 As New LabelValueCollection
        oil2.Add(New LabelValueRenderer.LabelValue("1", New TextSymbol(New Font("Arial", 12, FontStyle.Italic), New SolidBrush(Color.Navy))))
        Dim con As New LabelValueRenderer("Size", "Name", oil2)
        threshold2.LabelRenderers.Add(con)
        threshold2.DefaultLabeler.AllowInterLayerOverlapping = False

        threshold.SymbolRenderers.Add(mySymbolRenderer)
        Dim oil As New LabelValueCollection
        oil.Add(New LabelValueRenderer.LabelValue("1", New TextSymbol(New Font("Arial", 14, FontStyle.Italic), New SolidBrush(Color.Navy))))
        oil.Add(New LabelValueRenderer.LabelValue("0", New TextSymbol(New Font("Arial", 10, FontStyle.Italic), New SolidBrush(Color.Navy))))
        Dim ocean As New LabelValueRenderer("Size", "Name", oil)
        threshold.LabelRenderers.Add(ocean)
        threshold.DefaultLabeler.AllowInterLayerOverlapping = False


        Layer.Thresholds.Add(threshold2)
        Layer.Thresholds.Add(threshold)
    End Sub

    ''' <summary>
    ''' Text features in two bands split at 8 miles. Between 30 and 8 miles only "Named Location"
    ''' entries have a style; below 8 miles "Text Description" entries are styled too, in a smaller
    ''' 6 point font.
    ''' </summary>
    Private Sub RenderPhysicalText(ByRef Layer As Layer)
        Layer.Name = "Feature Labeling"

        ' Above 30 miles this layer has no band at all.
        Dim threshold2 As New Threshold(30, 8)
        Dim threshold As New Threshold(8, 0)

        ' A transparent four-pointed star marks the anchor without drawing anything visible. One
        ' renderer instance is added to both bands.
        Dim mySymbolRenderer As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New SolidBrush(Color.Transparent), 2))
        threshold2.SymbolRenderers.Add(mySymbolRenderer)
        Dim oil2 As New LabelValueCollection
        oil2.Add(New LabelValueRenderer.LabelValue("Named Location", New TextSymbol(New Font("Arial", 7, FontStyle.Italic), New SolidBrush(Color.Black))))
        ' Matches on the exact F_codedesc text, so the label keys must equal those strings
        ' character for character.
        Dim con As New LabelValueRenderer("F_codedesc", "Textstring", oil2)
        threshold2.LabelRenderers.Add(con)
        threshold2.DefaultLabeler.AllowInterLayerOverlapping = False

        threshold.SymbolRenderers.Add(mySymbolRenderer)
        Dim oil As New LabelValueCollection
        oil.Add(New LabelValueRenderer.LabelValue("Named Location", New TextSymbol(New Font("Arial", 7, FontStyle.Italic), New SolidBrush(Color.Black))))
        oil.Add(New LabelValueRenderer.LabelValue("Text Description", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Black))))
        Dim ocean As New LabelValueRenderer("F_codedesc", "Textstring", oil)
        threshold.LabelRenderers.Add(ocean)
        threshold.DefaultLabeler.AllowInterLayerOverlapping = False


        Layer.Thresholds.Add(threshold2)
        Layer.Thresholds.Add(threshold)
    End Sub

    ''' <summary>
    ''' Single maroon line for the coast from 30 miles down.
    ''' </summary>
    Private Sub RenderCoastLine(ByRef Layer As Layer)
        Layer.Name = "Coast Line"
        Dim myThreshold As New Threshold(30, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.Maroon)))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Two line symbols in one collection: a 1 pixel maroon line, then a 4 pixel green with alpha
    ''' 150. They are added in that order.
    ''' </summary>
    Private Sub RenderInternationalBorder(ByRef Layer As Layer)
        Layer.Name = "International Border"
        Dim Symbols As LineSymbol
        Dim Symbols1 As LineSymbol

        Dim myCollection As New SymbolCollection
        Symbols = New LineSymbol(New Pen(Color.Maroon, 1))
        Symbols1 = New LineSymbol(New Pen(Color.FromArgb(150, Color.Green), 4))
        myCollection.Add(Symbols)
        myCollection.Add(Symbols1)

        ' Same 30 to 0 band as the other border routines, so all borders appear and disappear
        ' together.
        Dim myThreshold As New Threshold(30, 0)
        Dim mySymbolRenderer As New SymbolRenderer(myCollection)
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Dashed maroon line paired with a 3 pixel green line of alpha 100. Compared with the
    ''' international border, the green band is thinner and more transparent, and the line is
    ''' dashed.
    ''' </summary>
    Private Sub RenderPrimaryBorder(ByRef Layer As Layer)
        Layer.Name = "Regional Border"
        Dim Symbols, Symbols1 As LineSymbol
        Dim myPen As New Pen(Color.Maroon, 1)
        ' The dash style is set on this pen before the LineSymbol is built from it.
        myPen.DashStyle = Drawing2D.DashStyle.Dash

        Dim myCollection As New SymbolCollection
        Symbols = New LineSymbol(myPen)
        Symbols1 = New LineSymbol(New Pen(Color.FromArgb(100, Color.Green), 3))

        myCollection.Add(Symbols)
        myCollection.Add(Symbols1)

        Dim myThreshold As New Threshold(30, 0)
        Dim mySymbolRenderer As New SymbolRenderer(myCollection)
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' A single red dashed line, with no second band, from 30 miles down.
    ''' </summary>
    Private Sub RenderContestedBorder(ByRef Layer As Layer)
        Layer.Name = "Contested Border"
        Dim myPen As New Pen(Color.Red, 1)
        myPen.DashStyle = Drawing2D.DashStyle.Dash

        Dim myThreshold As New Threshold(30, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(myPen))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Urban polygons in two bands split at 3.5 miles. From 7 to 3.5 miles only polygons whose Pop
    ''' is "7", "6" or "5" are drawn and labelled. Below 3.5 miles every polygon is filled, and
    ''' labels use one style per Pop value from "7", "6", "5" and "0".
    ''' </summary>
    Private Sub RenderUrbanArea(ByRef layer As Layer)
        layer.Name = "Urban Area"
        Dim masterSymbol As AreaSymbol
        Dim symbol1 As AreaSymbol
        Dim symbol2 As AreaSymbol

        Dim mySymbolCollection As New SymbolCollection()
        ' masterSymbol is given a YOffset but is never added to a collection.
        masterSymbol = New AreaSymbol(New SolidBrush(Color.Yellow))
        symbol2 = New AreaSymbol(New Pen(Color.Black), New SolidBrush(Color.Yellow))
        symbol1 = New AreaSymbol(New SolidBrush(Color.Black))
        ' symbol1 is black with an X offset of 1 and is added before symbol2, the outlined yellow
        ' fill, so the black copy sits one unit to the side.
        symbol1.XOffset = 1
        masterSymbol.YOffset = 1
        mySymbolCollection.Add(symbol1)
        mySymbolCollection.Add(symbol2)

        ' Close band; its upper edge equals the lower edge of newThreshold, so the two meet at 3.5
        ' miles.
        Dim thresholda As New Threshold(3.5, 0)
        ' For example, at 5 miles a polygon with Pop "4" matches no entry in this band's value
        ' renderer and gets no symbol; at 2 miles the plain SymbolRenderer draws it regardless of
        ' Pop.
        Dim newThreshold As New Threshold(7, 3.5)

        Dim masterSymbolRenderer As New SymbolRenderer(mySymbolCollection)
        ' A plain SymbolRenderer ignores field values, which is why every polygon is filled in
        ' this band.
        thresholda.SymbolRenderers.Add(masterSymbolRenderer)

        Dim masterLabelRenderer As New LabelValueCollection
        ' Larger fonts get a larger second offset (-8 against -6). Each label also gets a light
        ' yellow mask behind its text.
        Dim city0 As TextSymbol = New TextSymbol(New Font("Arial", 12, FontStyle.Bold), New SolidBrush(Color.Black), 0, -8)
        city0.HasMask = True
        city0.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        Dim city1 As TextSymbol = New TextSymbol(New Font("Arial", 10, FontStyle.Bold), New SolidBrush(Color.Black), 0, -6)
        city1.HasMask = True
        city1.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        Dim city2 As TextSymbol = New TextSymbol(New Font("Arial", 8, FontStyle.Bold), New SolidBrush(Color.Black), 0, -6)
        city2.HasMask = True
        city2.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        Dim city3 As TextSymbol = New TextSymbol(New Font("Arial", 6, FontStyle.Bold), New SolidBrush(Color.Black), 0, -6)
        city3.HasMask = True
        city3.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        ' A Pop value that is not "7", "6", "5" or "0" has no entry here, and so no label style.
        masterLabelRenderer.Add(New LabelValueRenderer.LabelValue("7", city0))
        masterLabelRenderer.Add(New LabelValueRenderer.LabelValue("6", city1))
        masterLabelRenderer.Add(New LabelValueRenderer.LabelValue("5", city2))
        masterLabelRenderer.Add(New LabelValueRenderer.LabelValue("0", city3))

        ' Style is chosen by Pop and the text is taken from Nam.
        Dim masterLabel As New LabelValueRenderer("Pop", "Nam", masterLabelRenderer)

        thresholda.LabelRenderers.Add(masterLabel)
        thresholda.DefaultLabeler.AllowInterLayerOverlapping = False

        ' All three population values share symbol2 and the legend text "Major".
        Dim masterSymbolValueClassification201 As New SymbolValueCollection()
        masterSymbolValueClassification201.Add(New SymbolValueRenderer.Value("7", symbol2, "Major"))
        masterSymbolValueClassification201.Add(New SymbolValueRenderer.Value("6", symbol2, "Major"))
        masterSymbolValueClassification201.Add(New SymbolValueRenderer.Value("5", symbol2, "Major"))

        Dim masterSymbolValueRenderer1 As SymbolValueRenderer = New SymbolValueRenderer("Pop", masterSymbolValueClassification201)
        newThreshold.SymbolRenderers.Add(masterSymbolValueRenderer1)

        ' Label set for the wider band, one point smaller than the close band for each Pop value,
        ' with no "0" entry.
        Dim labelValueCollection1 As LabelValueCollection = New LabelValueCollection()
        Dim city01 As TextSymbol = New TextSymbol(New Font("Arial", 10, FontStyle.Bold), New SolidBrush(Color.Black), 0, -8)
        city01.HasMask = True
        city01.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))
        Dim city02 As TextSymbol = New TextSymbol(New Font("Arial", 8, FontStyle.Bold), New SolidBrush(Color.Black), 0, -6)
        city02.HasMask = True
        city02.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))
        Dim city03 As TextSymbol = New TextSymbol(New Font("Arial", 6, FontStyle.Bold), New SolidBrush(Color.Black), 0, -6)
        city03.HasMask = True
        city03.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))
        labelValueCollection1.Add(New LabelValueRenderer.LabelValue("7", city01))
        labelValueCollection1.Add(New LabelValueRenderer.LabelValue("6", city02))
        labelValueCollection1.Add(New LabelValueRenderer.LabelValue("5", city03))

        Dim labelValueRenderer5 As LabelValueRenderer = New LabelValueRenderer("Pop", "Nam", labelValueCollection1)
        newThreshold.LabelRenderers.Add(labelValueRenderer5)
        newThreshold.DefaultLabeler.AllowInterLayerOverlapping = False

        ' Bands are added close band first, then the wider band.
        layer.Thresholds.Add(thresholda)
        layer.Thresholds.Add(newThreshold)

    End Sub

    ''' <summary>
    ''' Capital cities from 200 miles down. The symbol size follows pop_rank 1, 2 or 3. Labels
    ''' appear only down to 7 miles. Below 7 miles the same symbols are drawn with no labels.
    ''' </summary>
    Private Sub RenderCapital(ByRef Layer As Layer)
        Layer.Name = "Capitals (Population)"

        ' newThreshold covers 200 to 7 miles and newThreshold2 covers 7 to 0. Above 200 miles
        ' capitals are not drawn by this layer.
        Dim newThreshold As New Threshold(200, 7)
        Dim newThreshold2 As New Threshold(7, 0)

        Dim MasterSymbols1 As New SymbolCollection
        ' Each rank is a white circle with a black outline under a smaller filled black circle: 10
        ' over 7, 8 over 5 and 6 over 3.
        MasterSymbols1.Add(New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.White), 10))
        MasterSymbols1.Add(New PointSymbol(PointStyleEnum.Circle, New SolidBrush(Color.Black), 7))

        Dim MasterSymbols2 As New SymbolCollection
        MasterSymbols2.Add(New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.White), 8))
        MasterSymbols2.Add(New PointSymbol(PointStyleEnum.Circle, New SolidBrush(Color.Black), 5))

        Dim MasterSymbols3 As New SymbolCollection
        MasterSymbols3.Add(New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.White), 6))
        MasterSymbols3.Add(New PointSymbol(PointStyleEnum.Circle, New SolidBrush(Color.Black), 3))

        ' The third Value argument is legend text for each rank.
        Dim SymbolValueCollection As New SymbolValueCollection
        SymbolValueCollection.Add(New SymbolValueRenderer.Value("1", MasterSymbols1, "More than 5 Million"))
        SymbolValueCollection.Add(New SymbolValueRenderer.Value("2", MasterSymbols2, "1 to 5 Million"))
        SymbolValueCollection.Add(New SymbolValueRenderer.Value("3", MasterSymbols3, "Less than 1 Million"))

        ' Symbols key on "pop_rank" while labels key on "Pop_rank"; each string is passed to its
        ' renderer exactly as written.
        Dim SymbolValueRenderer As New SymbolValueRenderer("pop_rank", SymbolValueCollection)
        newThreshold.SymbolRenderers.Add(SymbolValueRenderer)

        Dim masterLabelRenderer As New LabelValueCollection
        ' Underlined fonts set capital labels apart from the regular-weight labels of other
        ' cities.
        Dim city1 As New TextSymbol(New Font("Arial", 12, FontStyle.Underline), New SolidBrush(Color.Black), 0, -8)
        city1.HasMask = True
        city1.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        Dim city2 As New TextSymbol(New Font("Arial", 10, FontStyle.Underline), New SolidBrush(Color.Black), 0, -6)
        city2.HasMask = True
        city2.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        Dim city3 As New TextSymbol(New Font("Arial", 8, FontStyle.Underline), New SolidBrush(Color.Black), 0, -6)
        city3.HasMask = True
        city3.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        masterLabelRenderer.Add(New LabelValueRenderer.LabelValue("1", city1, "More than 5 Million"))
        masterLabelRenderer.Add(New LabelValueRenderer.LabelValue("2", city2, "1 to 5 Million"))
        masterLabelRenderer.Add(New LabelValueRenderer.LabelValue("3", city3, "Less than 1 Million"))

        Dim masterLabel As New LabelValueRenderer("Pop_rank", "City_Name", masterLabelRenderer)

        newThreshold.LabelRenderers.Add(masterLabel)
        newThreshold.DefaultLabeler.AllowInterLayerOverlapping = False

        ' The same SymbolValueRenderer instance is reused, so any later change to it affects both
        ' bands.
        newThreshold2.SymbolRenderers.Add(SymbolValueRenderer)

        Layer.Thresholds.Add(newThreshold)
        Layer.Thresholds.Add(newThreshold2)
    End Sub

    ''' <summary>
    ''' Non-capital cities with four bands, where each narrower view reveals more population ranks.
    ''' For example, at 150 miles only rank 1 is drawn; at 50 miles ranks 1 to 3; at 10 miles ranks
    ''' 1 to 7 with labels for ranks 1 to 5; below 7 miles all seven ranks are drawn and labelled.
    ''' </summary>
    Private Sub RenderNonCapital(ByRef Layer As Layer)
        Layer.Name = "Other Cities (Population)"

        ' Ranks 1 to 3 use a dot over a smaller black dot. Ranks 4 to 7 use a single outlined dot
        ' that shrinks from 6 down to 3.
        Dim MasterSymbolsNew As New SymbolCollection
        MasterSymbolsNew.Add(New PointSymbol(PointStyleEnum.Dot, New Pen(Color.Black), New SolidBrush(Color.White), 10))
        MasterSymbolsNew.Add(New PointSymbol(PointStyleEnum.Dot, New SolidBrush(Color.Black), 7))

        Dim MasterSymbols1 As New SymbolCollection
        MasterSymbols1.Add(New PointSymbol(PointStyleEnum.Dot, New Pen(Color.Black), New SolidBrush(Color.White), 8))
        MasterSymbols1.Add(New PointSymbol(PointStyleEnum.Dot, New SolidBrush(Color.Black), 5))

        Dim MasterSymbols2 As New SymbolCollection
        MasterSymbols2.Add(New PointSymbol(PointStyleEnum.Dot, New Pen(Color.Black), New SolidBrush(Color.White), 6))
        MasterSymbols2.Add(New PointSymbol(PointStyleEnum.Dot, New SolidBrush(Color.Black), 3))

        Dim MasterSymbols2a As New SymbolCollection
        MasterSymbols2a.Add(New PointSymbol(PointStyleEnum.Dot, New Pen(Color.Black), New SolidBrush(Color.White), 6))

        Dim MasterSymbols3 As New SymbolCollection
        MasterSymbols3.Add(New PointSymbol(PointStyleEnum.Dot, New Pen(Color.Black), New SolidBrush(Color.White), 5))

        Dim MasterSymbols4 As New SymbolCollection
        MasterSymbols4.Add(New PointSymbol(PointStyleEnum.Dot, New Pen(Color.Black), New SolidBrush(Color.White), 4))

        Dim MasterSymbols5 As New SymbolCollection
        MasterSymbols5.Add(New PointSymbol(PointStyleEnum.Dot, New Pen(Color.Black), New SolidBrush(Color.White), 3))

        ' The band edges at 100, 20 and 7 miles chain together, so exactly one band applies
        ' between 0 and 200 miles. Above 200 miles nothing is drawn.
        Dim newThreshold1 As New Threshold(200, 100)
        Dim newThreshold2 As New Threshold(100, 20)
        Dim newThreshold3 As New Threshold(20, 7)
        Dim newThreshold4 As New Threshold(7, 0)

        ' The widest band has only rank 1, so smaller cities stay hidden at continental scales.
        Dim SymbolValueCollection0 As New SymbolValueCollection
        SymbolValueCollection0.Add(New SymbolValueRenderer.Value("1", MasterSymbolsNew, "More than 5 Million"))
        Dim SymbolValueRenderer0 As New SymbolValueRenderer("pop_rank", SymbolValueCollection0)
        newThreshold1.SymbolRenderers.Add(SymbolValueRenderer0)

        ' The city1 to city7 text symbols are created once and shared by every label collection
        ' below. A change to one of them changes the labels in every band that uses it.
        Dim masterLabelRenderer1 As New LabelValueCollection
        Dim city1 As New TextSymbol(New Font("Arial", 12, FontStyle.Regular), New SolidBrush(Color.Black), 0, -8)
        city1.HasMask = True
        city1.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        Dim city2 As New TextSymbol(New Font("Arial", 10, FontStyle.Regular), New SolidBrush(Color.Black), 0, -6)
        city2.HasMask = True
        city2.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        Dim city3 As New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Black), 0, -6)
        city3.HasMask = True
        city3.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        ' city4 and city5 share an 8 point font but use a smaller second offset (-3) than city3
        ' (-6).
        Dim city4 As New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Black), 0, -3)
        city4.HasMask = True
        city4.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        Dim city5 As New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Black), 0, -3)
        city5.HasMask = True
        city5.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        Dim city6 As New TextSymbol(New Font("Arial", 7, FontStyle.Regular), New SolidBrush(Color.Black), 0, -3)
        city6.HasMask = True
        city6.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        Dim city7 As New TextSymbol(New Font("Arial", 7, FontStyle.Regular), New SolidBrush(Color.Black), 0, -3)
        city7.HasMask = True
        city7.Mask = New AreaSymbol(New SolidBrush(Color.LightGoldenrodYellow))

        masterLabelRenderer1.Add(New LabelValueRenderer.LabelValue("1", city1))
        Dim masterLabel0 As New LabelValueRenderer("Pop_rank", "City_Name", masterLabelRenderer1)
        newThreshold1.LabelRenderers.Add(masterLabel0)
        newThreshold1.DefaultLabeler.AllowInterLayerOverlapping = False


        ' Ranks 2 and 3 join at 100 miles with progressively smaller symbols.
        Dim SymbolValueCollection1 As New SymbolValueCollection
        SymbolValueCollection1.Add(New SymbolValueRenderer.Value("1", MasterSymbolsNew, "More than 5 Million"))
        SymbolValueCollection1.Add(New SymbolValueRenderer.Value("2", MasterSymbols1, "1 to 5 Million"))
        SymbolValueCollection1.Add(New SymbolValueRenderer.Value("3", MasterSymbols2, "500,000 to 1 Million"))

        Dim SymbolValueRenderer1 As New SymbolValueRenderer("pop_rank", SymbolValueCollection1)
        newThreshold2.SymbolRenderers.Add(SymbolValueRenderer1)

        Dim masterLabelRenderer2 As New LabelValueCollection
        masterLabelRenderer2.Add(New LabelValueRenderer.LabelValue("1", city1))
        masterLabelRenderer2.Add(New LabelValueRenderer.LabelValue("2", city2))
        masterLabelRenderer2.Add(New LabelValueRenderer.LabelValue("3", city3))

        Dim masterLabel1 As New LabelValueRenderer("Pop_rank", "City_Name", masterLabelRenderer2)
        newThreshold2.LabelRenderers.Add(masterLabel1)
        newThreshold2.DefaultLabeler.AllowInterLayerOverlapping = False

        ' Full set of seven ranks. This collection's renderer is also reused by newThreshold4, so
        ' both close bands draw identical symbols.
        Dim SymbolValueCollection2 As New SymbolValueCollection
        SymbolValueCollection2.Add(New SymbolValueRenderer.Value("1", MasterSymbolsNew, "More than 5 Million"))
        SymbolValueCollection2.Add(New SymbolValueRenderer.Value("2", MasterSymbols1, "1 to 5 Million"))
        SymbolValueCollection2.Add(New SymbolValueRenderer.Value("3", MasterSymbols2, "500,000 to 1 Million"))
        SymbolValueCollection2.Add(New SymbolValueRenderer.Value("4", MasterSymbols2a, "250,000 to 500,000"))
        SymbolValueCollection2.Add(New SymbolValueRenderer.Value("5", MasterSymbols3, "100,000 to 250,000"))
        SymbolValueCollection2.Add(New SymbolValueRenderer.Value("6", MasterSymbols4, "50,000 to 100,000"))
        SymbolValueCollection2.Add(New SymbolValueRenderer.Value("7", MasterSymbols5, "Less than 50,000"))

        Dim SymbolValueRenderer2 As New SymbolValueRenderer("pop_rank", SymbolValueCollection2)
        newThreshold3.SymbolRenderers.Add(SymbolValueRenderer2)

        ' Labels lag one step behind symbols here: ranks 6 and 7 are drawn in this band but have
        ' no label style.
        Dim masterLabelRenderer3 As New LabelValueCollection
        masterLabelRenderer3.Add(New LabelValueRenderer.LabelValue("1", city1))
        masterLabelRenderer3.Add(New LabelValueRenderer.LabelValue("2", city2))
        masterLabelRenderer3.Add(New LabelValueRenderer.LabelValue("3", city3))
        masterLabelRenderer3.Add(New LabelValueRenderer.LabelValue("4", city4))
        masterLabelRenderer3.Add(New LabelValueRenderer.LabelValue("5", city5))
        Dim masterLabel2 As New LabelValueRenderer("Pop_rank", "City_Name", masterLabelRenderer3)
        newThreshold3.LabelRenderers.Add(masterLabel2)
        newThreshold3.DefaultLabeler.AllowInterLayerOverlapping = False

        ' Reuses SymbolValueRenderer2 rather than building a new renderer.
        newThreshold4.SymbolRenderers.Add(SymbolValueRenderer2)

        ' The closest band is the only one with label styles for ranks 6 and 7.
        Dim masterLabelRenderer4 As New LabelValueCollection
        masterLabelRenderer4.Add(New LabelValueRenderer.LabelValue("1", city1))
        masterLabelRenderer4.Add(New LabelValueRenderer.LabelValue("2", city2))
        masterLabelRenderer4.Add(New LabelValueRenderer.LabelValue("3", city3))
        masterLabelRenderer4.Add(New LabelValueRenderer.LabelValue("4", city4))
        masterLabelRenderer4.Add(New LabelValueRenderer.LabelValue("5", city5))
        masterLabelRenderer4.Add(New LabelValueRenderer.LabelValue("6", city6))
        masterLabelRenderer4.Add(New LabelValueRenderer.LabelValue("7", city7))
        Dim masterLabel4 As New LabelValueRenderer("Pop_rank", "City_Name", masterLabelRenderer4)
        newThreshold4.LabelRenderers.Add(masterLabel4)
        newThreshold4.DefaultLabeler.AllowInterLayerOverlapping = False


        ' Bands are added widest first.
        Layer.Thresholds.Add(newThreshold1)
        Layer.Thresholds.Add(newThreshold2)
        Layer.Thresholds.Add(newThreshold3)
        Layer.Thresholds.Add(newThreshold4)


    End Sub

    ''' <summary>
    ''' Settlements only at very close range, from 2 miles down. Each point gets a white dot with a
    ''' black outline and a label taken from the TXT field.
    ''' </summary>
    Private Sub RenderSettlement(ByRef Layer As Layer)
        Layer.Name = "Settlement"


        Dim newThreshold5 As New Threshold(2, 0)
        Dim spot3 As New SymbolRenderer(New PointSymbol(PointStyleEnum.Dot, New Pen(Color.Black), New SolidBrush(Color.White), 6))
        Dim namenew3 As New LabelRenderer("TXT", New TextSymbol(New Font("Arial", 6, FontStyle.Bold), New SolidBrush(Color.Black)))
        newThreshold5.SymbolRenderers.Add(spot3)
        newThreshold5.LabelRenderers.Add(namenew3)
        newThreshold5.DefaultLabeler.AllowInterLayerOverlapping = False
        Layer.Thresholds.Add(newThreshold5)
    End Sub

    ''' <summary>
    ''' Main roads as a 2 pixel red line from 30 to 5 miles. Below 5 miles a 3 pixel black line and
    ''' the red line are drawn by two separate renderers, added black first.
    ''' </summary>
    Private Sub RenderMainRoad(ByRef Layer As Layer)
        Layer.Name = "Main Road"
        Dim threshold As New Threshold(30, 5)
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.Red, 2)))
        threshold.SymbolRenderers.Add(mySymbolRenderer)


        Dim newThreshold2 As New Threshold(5, 0)

        ' masterSymbol2 is built with the same two lines but is never attached to a threshold.
        Dim masterSymbol2 As New SymbolCollection
        masterSymbol2.Add(New LineSymbol(New Pen(Color.Black, 3)))
        masterSymbol2.Add(New LineSymbol(New Pen(Color.Red, 2)))

        ' Two renderers in one threshold, added black then red.
        Dim mySymbolRenderer2 As New SymbolRenderer(New LineSymbol(New Pen(Color.Black, 3)))
        Dim mySymbolRenderer21 As New SymbolRenderer(New LineSymbol(New Pen(Color.Red, 2)))
        newThreshold2.SymbolRenderers.Add(mySymbolRenderer2)
        newThreshold2.SymbolRenderers.Add(mySymbolRenderer21)



        Layer.Thresholds.Add(threshold)
        Layer.Thresholds.Add(newThreshold2)


    End Sub

    ''' <summary>
    ''' Minor roads from 15 miles down. From 15 to 3 miles each road is a thin black line. Below 3
    ''' miles it is a 2 pixel black line and a 1 pixel yellow line in one symbol collection.
    ''' </summary>
    Private Sub RenderMinorRoad(ByRef Layer As Layer)
        Layer.Name = "Minor Road"
        Dim outer As New Threshold(15, 3)
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.Black)))
        outer.SymbolRenderers.Add(mySymbolRenderer)

        Dim inner1 As New Threshold(3, 0)

        ' Black is added first and yellow second, the same order as RenderMainRoad's close band,
        ' but with one collection instead of two renderers.
        Dim masterSymbol1New As LineSymbol
        Dim mySymbolCollection1 As New SymbolCollection
        masterSymbol1New = New LineSymbol(New Pen(Color.Black, 2))
        mySymbolCollection1.Add(masterSymbol1New)
        mySymbolCollection1.Add(New LineSymbol(New Pen(Color.Yellow, 1)))


        Dim mySymbolRenderer21 As New SymbolRenderer(mySymbolCollection1)
        inner1.SymbolRenderers.Add(mySymbolRenderer21)

        Layer.Thresholds.Add(outer)
        Layer.Thresholds.Add(inner1)
    End Sub

    ''' <summary>
    ''' Rail as a dashed black line, only below 8 miles.
    ''' </summary>
    Private Sub RenderRail(ByRef Layer As Layer)
        Layer.Name = "Rail"
        Dim newThreshold As New Threshold(8, 0)

        Dim mySymbolPen As New Pen(Color.Black)
        mySymbolPen.DashStyle = Drawing2D.DashStyle.Dash
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(mySymbolPen))

        newThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(newThreshold)
    End Sub

    ''' <summary>
    ''' Passes as a wide 5 pixel orange line with alpha 150, from 10 miles down.
    ''' </summary>
    Private Sub RenderPass(ByRef Layer As Layer)
        Layer.Name = "Pass"
        Dim newThreshold As New Threshold(10, 0)

        Dim mySymbolPen As New Pen(Color.FromArgb(150, Color.Orange), 5)
        ' Sets Solid explicitly on the pen.
        mySymbolPen.DashStyle = Drawing2D.DashStyle.Solid
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(mySymbolPen))

        newThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(newThreshold)

    End Sub

    ''' <summary>
    ''' Pipelines coloured by Locdesc text: gold for "On Ground Surface", dark orange for the
    ''' below-surface value. Records whose Locdesc matches neither key have no symbol in this
    ''' renderer.
    ''' </summary>
    Private Sub RenderPipeline(ByRef Layer As Layer)
        Layer.Name = "Pipe Line"
        Dim threshold As New Threshold(10, 0)
        Dim masterSymbolValueRenderer As SymbolValueRenderer

        Dim masterSymbolValueClassification As New SymbolValueCollection
        ' Each Value carries the match key, the symbol and the legend text.
        masterSymbolValueClassification.Add(New SymbolValueRenderer.Value("On Ground Surface", New LineSymbol(New Pen(Color.Gold, 2)), "On Ground Surface"))
        masterSymbolValueClassification.Add(New SymbolValueRenderer.Value("Below Surface/Submerged/Underground ", New LineSymbol(New Pen(Color.DarkOrange, 2)), "Below Surface/Submerged/Underground"))
        masterSymbolValueRenderer = New SymbolValueRenderer("Locdesc", masterSymbolValueClassification)
        threshold.SymbolRenderers.Add(masterSymbolValueRenderer)

        Layer.Thresholds.Add(threshold)
    End Sub

    ''' <summary>
    ''' Utility lines keyed on F_codedesc, with violet for power lines and purple for telephone or
    ''' telegraph lines, from 10 miles down.
    ''' </summary>
    Private Sub RenderUtility(ByRef Layer As Layer)
        ' The layer is still added to the collection, but it starts inactive until something sets
        ' Active back to True.
        Layer.Active = False
        Layer.Name = "Utility"
        Dim threshold As New Threshold(10, 0)
        Dim masterSymbolValueRenderer As SymbolValueRenderer
        Dim masterSymbolValueClassification As New SymbolValueCollection
        masterSymbolValueClassification.Add(New SymbolValueRenderer.Value("Power Transmission Line", New LineSymbol(New Pen(Color.BlueViolet, 2)), "Power Transmission Line"))
        masterSymbolValueClassification.Add(New SymbolValueRenderer.Value("Telephone Line/Telegraph Line", New LineSymbol(New Pen(Color.Purple, 2)), "Telephone Line/Telegraph Line"))
        masterSymbolValueRenderer = New SymbolValueRenderer("F_codedesc", masterSymbolValueClassification)
        threshold.SymbolRenderers.Add(masterSymbolValueRenderer)


        Layer.Thresholds.Add(threshold)

    End Sub

    ''' <summary>
    ''' Major rivers in the water colour from MAXTHRESHOLD down to 10 miles. Below 10 miles this
    ''' layer has no band.
    ''' </summary>
    Private Sub RenderMainRiver(ByRef Layer As Layer)
        Layer.Name = "River"
        Dim myThreshold As New Threshold(MAXTHRESHOLD, 10)
        Dim mySymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.FromArgb(179, 198, 212))))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Close-range forest fill from 20 miles down. RenderEverGreen2 covers the range above 20 with
    ''' the same name and brush, so the two files read as one forest layer.
    ''' </summary>
    Private Sub RenderEverGreen(ByRef Layer As Layer)
        Layer.Name = "Forest"
        Dim myThreshold As New Threshold(20, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New SolidBrush(Color.FromArgb(150, Color.LightGreen))))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Sand uses a confetti hatch of two light tones from 20 miles down, and the layer is set
    ''' active explicitly.
    ''' </summary>
    Private Sub RenderSand(ByRef Layer As Layer)
        Layer.Active = True
        Layer.Name = "Sand"
        Dim myThreshold As New Threshold(20, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.SmallConfetti, Color.LightGoldenrodYellow, Color.Moccasin)))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)

        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Swamp uses horizontal dashes over light yellow, with alpha 150 dark green, from 20 miles
    ''' down.
    ''' </summary>
    Private Sub RenderSwamp(ByRef Layer As Layer)
        Layer.Active = True
        Layer.Name = "Swamp"
        Dim myThreshold As New Threshold(20, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DashedHorizontal, Color.LightGoldenrodYellow, Color.FromArgb(150, Color.DarkGreen))))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)

        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Grass is a yellow-green fill with alpha 150, from 20 miles down.
    ''' </summary>
    Private Sub RenderGrass(ByRef Layer As Layer)
        Layer.Active = True
        Layer.Name = "Grass"
        Dim myThreshold As New Threshold(20, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New SolidBrush(Color.FromArgb(150, Color.YellowGreen))))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)

        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Crop is styled like the other land-cover fills but is set inactive, so it starts hidden
    ''' although it is loaded.
    ''' </summary>
    Private Sub RenderCrop(ByRef Layer As Layer)
        Layer.Active = False
        Layer.Name = "Crop"
        Dim myThreshold As New Threshold(20, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New SolidBrush(Color.FromArgb(150, Color.LightCoral))))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)

        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Tundra is a brown fill with alpha 150, from 20 miles down.
    ''' </summary>
    Private Sub RenderTundra(ByRef Layer As Layer)
        Layer.Active = True
        Layer.Name = "Tundra"
        Dim myThreshold As New Threshold(20, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New SolidBrush(Color.FromArgb(150, Color.Brown))))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)

        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Snow and ice use a confetti hatch of light blue and snow white, from 20 miles down.
    ''' </summary>
    Private Sub RenderSnowIce(ByRef Layer As Layer)
        Layer.Active = True
        Layer.Name = "Snow/Ice"
        Dim myThreshold As New Threshold(20, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.LargeConfetti, Color.LightBlue, Color.Snow)))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)

        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Sea ice uses the snow hatch pattern with light sea green in place of light blue, so it can
    ''' be told apart from land snow.
    ''' </summary>
    Private Sub RenderSeaIce(ByRef Layer As Layer)
        Layer.Active = True
        Layer.Name = "Ice-barrier (Winter Extent)"
        Dim myThreshold As New Threshold(20, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.LargeConfetti, Color.LightSeaGreen, Color.Snow)))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)

        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Purple fill with alpha 150 for land subject to inundation, from 20 miles down.
    ''' </summary>
    Private Sub RenderSubjectInundation(ByRef Layer As Layer)
        Layer.Active = True
        Layer.Name = "Land Subject to Inundation"
        Dim myThreshold As New Threshold(20, 0)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New SolidBrush(Color.FromArgb(150, Color.Purple))))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)

        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Wide-range half of the forest pair, from MAXTHRESHOLD to 20 miles. Its lower bound meets
    ''' RenderEverGreen's upper bound, so together they cover every scale.
    ''' </summary>
    Private Sub RenderEverGreen2(ByRef Layer As Layer)
        Layer.Name = "Forest"
        Dim myThreshold As New Threshold(MAXTHRESHOLD, 20)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New SolidBrush(Color.FromArgb(150, Color.LightGreen))))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Lakes in the water colour from MAXTHRESHOLD down to 15 miles, with no close band.
    ''' </summary>
    Private Sub RenderLake(ByRef Layer As Layer)
        Layer.Name = "Lake"
        Dim myThreshold As New Threshold(MAXTHRESHOLD, 15)
        Dim mySymbolRenderer As New SymbolRenderer(New AreaSymbol(New SolidBrush(Color.FromArgb(179, 198, 212))))
        myThreshold.SymbolRenderers.Add(mySymbolRenderer)
        Layer.Thresholds.Add(myThreshold)
    End Sub

    ''' <summary>
    ''' Inland water polygons from 15 miles down, in two bands split at 4 miles. Both bands share
    ''' one fill renderer; only the close band adds labels from the nam field.
    ''' </summary>
    Private Sub RenderInlandWater(ByRef Layer As Layer)
        Layer.Name = "Inland Water"

        ' For example, at 10 miles a lake is filled but unlabelled; at 2 miles it is filled and
        ' labelled in 6 point navy italic.
        Dim oil2 As New Threshold(15, 4)
        Dim oil As New Threshold(4, 0)

        Dim renderer3 As New SymbolRenderer(New AreaSymbol(New SolidBrush(Color.FromArgb(179, 198, 212))))
        oil2.SymbolRenderers.Add(renderer3)
        oil.SymbolRenderers.Add(renderer3)

        Dim reD1 As New LabelRenderer("nam", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Navy)))
        oil.LabelRenderers.Add(reD1)
        oil.DefaultLabeler.AllowInterLayerOverlapping = False

        Layer.Thresholds.Add(oil2)
        Layer.Thresholds.Add(oil)
    End Sub

    ''' <summary>
    ''' Same layout as RenderInlandWater, but with a dashed horizontal hatch of water colour and
    ''' light yellow to mark water that is not always there.
    ''' </summary>
    Private Sub RenderInlandWaterIntermittent(ByRef Layer As Layer)
        Layer.Name = "Inland Water Intermittent"

        Dim oil2 As New Threshold(15, 4)
        Dim oil As New Threshold(4, 0)

        Dim renderer3 As New SymbolRenderer(New AreaSymbol(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DashedHorizontal, Color.FromArgb(179, 198, 212), Color.LightGoldenrodYellow)))
        oil2.SymbolRenderers.Add(renderer3)
        oil.SymbolRenderers.Add(renderer3)

        Dim reD1 As New LabelRenderer("nam", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Navy)))
        oil.LabelRenderers.Add(reD1)
        oil.DefaultLabeler.AllowInterLayerOverlapping = False

        Layer.Thresholds.Add(oil2)
        Layer.Thresholds.Add(oil)
    End Sub

    ''' <summary>
    ''' Canals from 6 miles down: a 3 pixel black line, then a 2 pixel water-coloured line, in one
    ''' collection. Labels from nam appear only below 3 miles.
    ''' </summary>
    Private Sub RenderCanal(ByRef Layer As Layer)
        Layer.Name = "Canal"
        ' The split at 3 miles is shared with the permanent and intermittent river routines, so
        ' canal and river labels appear at the same zoom.
        Dim oil16 As New Threshold(6, 3)
        Dim oil8 As New Threshold(3, 0)

        Dim mySymbolCollection5 As New SymbolCollection
        mySymbolCollection5.Add(New LineSymbol(New Pen(Color.Black, 3)))
        mySymbolCollection5.Add(New LineSymbol(New Pen(Color.FromArgb(179, 198, 212), 2)))

        Dim renderer14 As New SymbolRenderer(mySymbolCollection5)
        oil16.SymbolRenderers.Add(renderer14)
        oil8.SymbolRenderers.Add(renderer14)

        ' The second offset is positive (4) here, unlike the negative offsets used for city
        ' labels.
        Dim reD3 As New LabelRenderer("nam", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Navy), 0, 4))
        oil8.LabelRenderers.Add(reD3)
        oil8.DefaultLabeler.AllowInterLayerOverlapping = False

        Layer.Thresholds.Add(oil16)
        Layer.Thresholds.Add(oil8)
    End Sub

    ''' <summary>
    ''' Permanent rivers as thin water-coloured lines from 6 miles down, with nam labels below 3
    ''' miles.
    ''' </summary>
    Private Sub RenderPermanentRiver(ByRef Layer As Layer)
        Layer.Name = "Permanent River"
        Dim oil16 As New Threshold(6, 3)
        Dim oil8 As New Threshold(3, 0)

        Dim renderer14 As New SymbolRenderer(New LineSymbol(New Pen(Color.FromArgb(179, 198, 212))))
        oil16.SymbolRenderers.Add(renderer14)
        oil8.SymbolRenderers.Add(renderer14)

        Dim reD3 As New LabelRenderer("nam", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Navy), 0, 4))
        oil8.LabelRenderers.Add(reD3)
        oil8.DefaultLabeler.AllowInterLayerOverlapping = False

        Layer.Thresholds.Add(oil16)
        Layer.Thresholds.Add(oil8)
    End Sub

    ''' <summary>
    ''' Same bands and labels as RenderPermanentRiver, but the pen is dashed.
    ''' </summary>
    Private Sub RenderIntermittentRiver(ByRef Layer As Layer)
        Layer.Name = "Intermittent River"
        Dim oil16 As New Threshold(6, 3)
        Dim oil8 As New Threshold(3, 0)

        ' The dash style must be set on the pen before the LineSymbol is created from it.
        Dim myPen As New Pen(Color.FromArgb(179, 198, 212))
        myPen.DashStyle = Drawing2D.DashStyle.Dash
        Dim renderer14 As New SymbolRenderer(New LineSymbol(myPen))
        oil16.SymbolRenderers.Add(renderer14)
        oil8.SymbolRenderers.Add(renderer14)

        Dim reD3 As New LabelRenderer("nam", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Navy), 0, 4))
        oil8.LabelRenderers.Add(reD3)
        oil8.DefaultLabeler.AllowInterLayerOverlapping = False

        Layer.Thresholds.Add(oil16)
        Layer.Thresholds.Add(oil8)
    End Sub

    ''' <summary>
    ''' Depth contours as navy lines with alpha 150 from 80 miles down, each labelled with its Crv
    ''' value. A single band handles both lines and labels.
    ''' </summary>
    Private Sub RenderDepthLine(ByRef Layer As Layer)
        Layer.Active = True
        Layer.Name = "Depth Line"
        Dim oil16 As New Threshold(80, 0)

        Dim renderer14 As New SymbolRenderer(New LineSymbol(New Pen(Color.FromArgb(150, Color.Navy))))
        oil16.SymbolRenderers.Add(renderer14)

        Dim reD3 As New LabelRenderer("Crv", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Navy), 0, 4))
        oil16.LabelRenderers.Add(reD3)
        oil16.DefaultLabeler.AllowInterLayerOverlapping = False

        Layer.Thresholds.Add(oil16)
    End Sub

    ''' <summary>
    ''' Sea hazards from 5 miles down as circles keyed on F_codedesc: brown for "Rock" and purple
    ''' for "Wreck". Other codes have no symbol in this renderer.
    ''' </summary>
    Private Sub RenderSeaDanger(ByRef Layer As Layer)
        Layer.Name = "Sea Danger"
        Dim oil16 As New Threshold(5, 0)

        Dim masterSymbolValueRenderer As SymbolValueRenderer

        ' Both symbols share the trailing arguments 4, 0, 0, 45 and differ only in fill colour.
        Dim masterSymbolValueClassification As New SymbolValueCollection
        masterSymbolValueClassification.Add(New SymbolValueRenderer.Value("Rock", New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Brown), 4, 0, 0, 45), "Rock"))
        masterSymbolValueClassification.Add(New SymbolValueRenderer.Value("Wreck", New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Purple), 4, 0, 0, 45), "Wreck"))
        masterSymbolValueRenderer = New SymbolValueRenderer("F_codedesc", masterSymbolValueClassification)
        oil16.SymbolRenderers.Add(masterSymbolValueRenderer)

        Layer.Thresholds.Add(oil16)
    End Sub

    ''' <summary>
    ''' Airports as red four-pointed stars from 6 miles down. Labels from nam are added only below 2
    ''' miles.
    ''' </summary>
    Private Sub RenderAirport(ByRef Layer As Layer)
        Layer.Name = "Airport"
        Dim oil16 As New Threshold(6, 2)
        Dim oil8 As New Threshold(2, 0)

        ' One renderer instance is added to both bands.
        Dim renderer14 As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New Pen(Color.Black), New SolidBrush(Color.Red), 8, 0, 0, 180))
        oil16.SymbolRenderers.Add(renderer14)
        oil8.SymbolRenderers.Add(renderer14)

        ' Dark red text with both offsets set to 4.
        Dim reD3 As New LabelRenderer("nam", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.DarkRed), 4, 4))
        oil8.LabelRenderers.Add(reD3)
        oil8.DefaultLabeler.AllowInterLayerOverlapping = False

        Layer.Thresholds.Add(oil16)
        Layer.Thresholds.Add(oil8)
    End Sub

    ''' <summary>
    ''' Extraction areas keyed on F_codedesc from 10 miles down. These Values carry no legend text,
    ''' unlike the pipeline and utility entries.
    ''' </summary>
    Private Sub RenderExtractArea(ByRef Layer As Layer)
        Layer.Name = "Extract Zone"

        Dim threshold As New Threshold(10, 0)
        Dim masterSymbolValueRenderer As SymbolValueRenderer

        Dim masterSymbolValueClassification As New SymbolValueCollection
        masterSymbolValueClassification.Add(New SymbolValueRenderer.Value("Mine/Quarry", New AreaSymbol(New SolidBrush(Color.Gray))))
        masterSymbolValueClassification.Add(New SymbolValueRenderer.Value("Oil/Gas Field", New AreaSymbol(New SolidBrush(Color.DarkKhaki))))
        ' The salt evaporator entry uses a vertical hatch of water colour and light grey.
        masterSymbolValueClassification.Add(New SymbolValueRenderer.Value("Salt Evaporator", New AreaSymbol(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Vertical, Color.FromArgb(179, 198, 212), Color.LightGray))))


        masterSymbolValueRenderer = New SymbolValueRenderer("F_codedesc", masterSymbolValueClassification)
        threshold.SymbolRenderers.Add(masterSymbolValueRenderer)
        Layer.Thresholds.Add(threshold)
    End Sub

    ''' <summary>
    ''' Extraction points keyed on F_codedesc from 6 miles down, as 6 pixel outlined circles: grey
    ''' for mines or quarries, dark khaki for wells.
    ''' </summary>
    Private Sub RenderExtractPoint(ByRef Layer As Layer)
        Layer.Name = "Extract Spot"

        Dim threshold As New Threshold(6, 0)
        Dim masterSymbolValueRenderer As SymbolValueRenderer

        Dim masterSymbolValueClassification As New SymbolValueCollection
        masterSymbolValueClassification.Add(New SymbolValueRenderer.Value("Mine/Quarry", New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Gray), 6)))
        masterSymbolValueClassification.Add(New SymbolValueRenderer.Value("Well", New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.DarkKhaki), 6)))

        masterSymbolValueRenderer = New SymbolValueRenderer("F_codedesc", masterSymbolValueClassification)
        threshold.SymbolRenderers.Add(masterSymbolValueRenderer)

        Layer.Thresholds.Add(threshold)
    End Sub

    ''' <summary>
    ''' Industry points as brown circles from 6 miles down, with labels from the Txt field added
    ''' only below 2 miles.
    ''' </summary>
    Private Sub RenderIndustry(ByRef Layer As Layer)
        Layer.Name = "Industry"
        Dim newThreshold1 As New Threshold(6, 2)
        Dim newThreshold2 As New Threshold(2, 0)

        Dim renderer14 As New SymbolRenderer(New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Brown), 6))
        newThreshold1.SymbolRenderers.Add(renderer14)
        newThreshold2.SymbolRenderers.Add(renderer14)

        ' A negative second offset (-4), the same sign as the city labels.
        Dim reD3 As New LabelRenderer("Txt", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Brown), 0, -4))
        newThreshold2.LabelRenderers.Add(reD3)
        newThreshold2.DefaultLabeler.AllowInterLayerOverlapping = False

        Layer.Thresholds.Add(newThreshold1)
        Layer.Thresholds.Add(newThreshold2)
    End Sub

    ''' <summary>
    ''' Generic elevation points are drawn only below 3 miles, as black stars labelled with the Zv2
    ''' field.
    ''' </summary>
    Private Sub RenderElevPoint(ByRef Layer As Layer)
        Layer.Name = "Elevation Point"
        ' The label renderer is added before the symbol renderer; the other routines usually add
        ' symbols first.
        Dim threshold As New Threshold(3, 0)
        Dim spot As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New SolidBrush(Color.Black), 6))
        Dim text As New LabelRenderer("Zv2", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Black), 0, -2))
        threshold.LabelRenderers.Add(text)
        threshold.DefaultLabeler.AllowInterLayerOverlapping = False
        threshold.SymbolRenderers.Add(spot)
        Layer.Thresholds.Add(threshold)
    End Sub

    ''' <summary>
    ''' Highest peaks in three bands. Above 60 miles they are translucent brown stars (alpha 150).
    ''' From 60 to 6 miles they are outlined and more opaque (alpha 200). Below 6 miles they are
    ''' black stars labelled with Zv2.
    ''' </summary>
    Private Sub RenderElevPoint4(ByRef Layer As Layer)
        Layer.Name = "Elevation Point (more than 5000 m)"
        ' For example, at 100 miles a peak uses the size 8 translucent star; at 3 miles it uses
        ' the size 10 black star with its label.
        Dim threshold2 As New Threshold(MAXTHRESHOLD, 60)
        Dim threshold1 As New Threshold(60, 6)
        Dim threshold As New Threshold(6, 0)

        Dim spot2 As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New SolidBrush(Color.FromArgb(150, Color.Brown)), 8))
        threshold2.SymbolRenderers.Add(spot2)
        Dim spot1 As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New Pen(Color.Black), New SolidBrush(Color.FromArgb(200, Color.Brown)), 8))
        threshold1.SymbolRenderers.Add(spot1)
        ' The close-range star is the largest of the elevation classes: 10 here, against 9, 8, 7
        ' and 6 for the lower classes.
        Dim spot As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New SolidBrush(Color.Black), 10))
        Dim text As New LabelRenderer("Zv2", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Black), 0, -2))
        threshold.LabelRenderers.Add(text)
        threshold.DefaultLabeler.AllowInterLayerOverlapping = False
        threshold.SymbolRenderers.Add(spot)

        Layer.Thresholds.Add(threshold2)
        Layer.Thresholds.Add(threshold1)
        Layer.Thresholds.Add(threshold)
    End Sub

    ''' <summary>
    ''' Same three-band layout as RenderElevPoint4, in orange with size 6 stars for the far bands
    ''' and a size 9 black star up close.
    ''' </summary>
    Private Sub RenderElevPoint3(ByRef Layer As Layer)
        Layer.Name = "Elevation Point (3000 to 5000 m)"
        Dim threshold2 As New Threshold(MAXTHRESHOLD, 60)
        Dim threshold1 As New Threshold(60, 6)
        Dim threshold As New Threshold(6, 0)

        Dim spot2 As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New SolidBrush(Color.FromArgb(150, Color.Orange)), 6))
        threshold2.SymbolRenderers.Add(spot2)

        Dim spot1 As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New Pen(Color.Black), New SolidBrush(Color.FromArgb(200, Color.Orange)), 6))
        threshold1.SymbolRenderers.Add(spot1)
        Dim spot As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New SolidBrush(Color.Black), 9))

        Dim text As New LabelRenderer("Zv2", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Black), 0, -2))
        threshold.LabelRenderers.Add(text)
        threshold.DefaultLabeler.AllowInterLayerOverlapping = False
        threshold.SymbolRenderers.Add(spot)

        Layer.Thresholds.Add(threshold2)
        Layer.Thresholds.Add(threshold1)
        Layer.Thresholds.Add(threshold)
    End Sub

    ''' <summary>
    ''' Same three-band layout again, in gold with size 5 stars for the far bands and a size 8 black
    ''' star up close.
    ''' </summary>
    Private Sub RenderElevPoint2(ByRef Layer As Layer)
        Layer.Name = "Elevation Point (2000 to 3000 m)"
        Dim threshold2 As New Threshold(MAXTHRESHOLD, 60)
        Dim threshold1 As New Threshold(60, 6)
        Dim threshold As New Threshold(6, 0)

        Dim spot2 As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New SolidBrush(Color.FromArgb(150, Color.Gold)), 5))
        threshold2.SymbolRenderers.Add(spot2)

        Dim spot1 As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New Pen(Color.Black), New SolidBrush(Color.FromArgb(200, Color.Gold)), 5))
        threshold1.SymbolRenderers.Add(spot1)
        Dim spot As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New SolidBrush(Color.Black), 8))
        Dim text As New LabelRenderer("Zv2", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Black), 0, -2))
        threshold.LabelRenderers.Add(text)
        threshold.DefaultLabeler.AllowInterLayerOverlapping = False
        threshold.SymbolRenderers.Add(spot)

        Layer.Thresholds.Add(threshold2)
        Layer.Thresholds.Add(threshold1)
        Layer.Thresholds.Add(threshold)
    End Sub

    ''' <summary>
    ''' Only two bands, so points in this class are hidden above 60 miles. The middle band reuses
    ''' the gold outlined style of RenderElevPoint2.
    ''' </summary>
    Private Sub RenderElevPoint1(ByRef Layer As Layer)
        Layer.Name = "Elevation Point (1000 to 2000 m)"
        Dim threshold1 As New Threshold(60, 6)
        Dim threshold As New Threshold(6, 0)


        Dim spot1 As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New Pen(Color.Black), New SolidBrush(Color.FromArgb(200, Color.Gold)), 5))
        threshold1.SymbolRenderers.Add(spot1)
        Dim spot As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New SolidBrush(Color.Black), 7))
        Dim text As New LabelRenderer("Zv2", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Black), 0, -2))
        threshold.LabelRenderers.Add(text)
        threshold.DefaultLabeler.AllowInterLayerOverlapping = False
        threshold.SymbolRenderers.Add(spot)

        Layer.Thresholds.Add(threshold1)
        Layer.Thresholds.Add(threshold)
    End Sub

    ''' <summary>
    ''' The lowest class appears only below 3 miles, like RenderElevPoint, with a size 6 black star
    ''' and a Zv2 label.
    ''' </summary>
    Private Sub RenderElevPoint0(ByRef Layer As Layer)
        Layer.Name = "Elevation Point (Less than 1000 m)"
        Dim threshold As New Threshold(3, 0)
        Dim spot As New SymbolRenderer(New PointSymbol(PointStyleEnum.FourPointedStar, New SolidBrush(Color.Black), 6))
        Dim text As New LabelRenderer("Zv2", New TextSymbol(New Font("Arial", 6, FontStyle.Italic), New SolidBrush(Color.Black), 0, -2))
        threshold.LabelRenderers.Add(text)
        threshold.DefaultLabeler.AllowInterLayerOverlapping = False
        threshold.SymbolRenderers.Add(spot)
        Layer.Thresholds.Add(threshold)
    End Sub


End Class
