Imports System.Drawing

''' <summary>
''' Builds styled MapSuite layers for a map of the USA and its neighbours from shapefiles under one
''' data directory. LoadLayers creates one Layer per file and passes each through RenderLayer, which
''' raises SetupLayer and then calls the Render method chosen by the layer's shape name. Each Render
''' method names the layer and adds Threshold objects, each a range of map widths with its own
''' symbol and label renderers. The Render methods share only the colour fields and the pen cache,
''' so two Render calls running at once on one instance would overwrite each other's colours.
''' </summary>
Public Class USARenderers

    ''' <summary>
    ''' RenderLayer raises this once per layer, before it reads the shape name or adds any
    ''' threshold. Override is ByRef, so a handler that sets it True makes RenderLayer return the
    ''' layer exactly as the handler left it. With several handlers attached, each receives the same
    ''' variable, so the value left by the last handler decides.
    ''' </summary>
    Public Event SetupLayer(ByVal Layer As MapSuite.Layer, ByRef [Override] As Boolean)

    ''' <summary>
    ''' Band N runs from ThresholdNLowerLimit up to ThresholdNUpperLimit, and band -1 is written
    ''' Threshold_1. Each band's upper limit equals the lower limit of the band before it, so the
    ''' bands cover every width from 0 upward without gaps. These numbers are repeated as literals
    ''' in GetThresholdNumber and GetThreshWidth, and all three must change together.
    ''' </summary>
    Private Const Threshold_1UpperLimit As Double = Double.MaxValue
    ''' <summary>
    ''' Band -1 has no real upper limit and starts at 500. GetThresholdNumber puts a width of
    ''' exactly 500 in band -1, not band 0.
    ''' </summary>
    Private Const Threshold_1LowerLimit As Double = 500
    Private Const Threshold0UpperLimit As Double = 500
    ''' <summary>
    ''' Bands 0 and 1 are far wider than the rest: band 0 spans 500 - 180 = 320 units and band 1
    ''' spans 180 - 32 = 148, against 32 - 16 = 16 for band 2.
    ''' </summary>
    Private Const Threshold0LowerLimit As Double = 180
    Private Const Threshold1UpperLimit As Double = 180
    ''' <summary>
    ''' From band 1 down, each lower limit is half the one before: 32, 16, 8, 4, 2, 1, 0.5, 0.25,
    ''' 0.125. Bands 10 to 12 use 0.062, 0.032 and 0.016 instead of the exact halves 0.0625, 0.03125
    ''' and 0.015625, and the literals in GetThresholdNumber use the same rounded values.
    ''' </summary>
    Private Const Threshold1LowerLimit As Double = 32
    Private Const Threshold2UpperLimit As Double = 32
    Private Const Threshold2LowerLimit As Double = 16
    Private Const Threshold3UpperLimit As Double = 16
    Private Const Threshold3LowerLimit As Double = 8
    Private Const Threshold4UpperLimit As Double = 8
    Private Const Threshold4LowerLimit As Double = 4
    Private Const Threshold5UpperLimit As Double = 4
    Private Const Threshold5LowerLimit As Double = 2
    Private Const Threshold6UpperLimit As Double = 2
    Private Const Threshold6LowerLimit As Double = 1
    Private Const Threshold7UpperLimit As Double = 1
    Private Const Threshold7LowerLimit As Double = 0.5
    Private Const Threshold8UpperLimit As Double = 0.5
    Private Const Threshold8LowerLimit As Double = 0.25
    Private Const Threshold9UpperLimit As Double = 0.25
    Private Const Threshold9LowerLimit As Double = 0.125
    Private Const Threshold10UpperLimit As Double = 0.125
    Private Const Threshold10LowerLimit As Double = 0.062
    Private Const Threshold11UpperLimit As Double = 0.062
    Private Const Threshold11LowerLimit As Double = 0.032
    Private Const Threshold12UpperLimit As Double = 0.032
    Private Const Threshold12LowerLimit As Double = 0.016
    Private Const Threshold13UpperLimit As Double = 0.016
    ''' <summary>
    ''' Band 13 reaches down to 0, the smallest width GetThresholdNumber accepts, so a Threshold
    ''' whose lower bound is this constant covers every closer zoom.
    ''' </summary>
    Private Const Threshold13LowerLimit As Double = 0.00

    ''' <summary>
    ''' These four colours are scratch state shared by every Render method. Each method overwrites
    ''' the ones it uses, so a method that reads one must set it first or it inherits the previous
    ''' layer's value. GetLKALabelRender resets Label_Color to black as a side effect, and
    ''' SetDefaultLabelerForLPT reads Label_Color without setting it.
    ''' </summary>
    Private Fill_Color As System.Drawing.Color = System.Drawing.Color.Empty
    ''' <summary>
    ''' Read by the line, border, road and point methods for outlines; each sets it before use.
    ''' RenderCities_c and RenderCities_d set it to Transparent because their label masks take their
    ''' pen from it.
    ''' </summary>
    Private Outline_Color As System.Drawing.Color = System.Drawing.Color.Empty
    ''' <summary>
    ''' A SolidBrush stores the Color value it is built with, so changing this field later does not
    ''' recolour labels that were already built from it.
    ''' </summary>
    Private Label_Color As System.Drawing.Color = System.Drawing.Color.Empty
    ''' <summary>
    ''' Set only by the federal-land methods, which build their white halo pens from it right after
    ''' setting it.
    ''' </summary>
    Private Halo_Color As System.Drawing.Color = System.Drawing.Color.Empty
    ''' <summary>
    ''' Holds the caller's collection once LoadLayers starts. AddLayers and every fixed-file line
    ''' append to it, so the private loaders only work inside or after a LoadLayers call.
    ''' </summary>
    Private mLayers As MapSuite.LayerCollection
    ''' <summary>
    ''' Pen cache filled by GetRoundPen; it lives as long as this object and is never cleared.
    ''' </summary>
    Private mPens As New System.Collections.Hashtable
    ''' <summary>
    ''' Root of every shapefile and image path. ImagesBitmap reads it at call time, so icons are
    ''' loaded from the directory given to the most recent LoadLayers call.
    ''' </summary>
    Private mDataDirectory As String
    ''' <summary>
    ''' Read only inside LoadLayers, so changing it afterwards has no effect on layers already
    ''' loaded.
    ''' </summary>
    Private mShowPOI As Boolean

#Region "Public function/sub"

    ''' <summary>
    ''' The four numbers span 59 units from -125 to -66 and 27 units from 50 to 23. A width of 59
    ''' lies in band 1, 32 to 180, where GetThreshWidth gives 106, so GetExtent(1, DefaultExtent)
    ''' returns a rectangle about 106 by 48.5 with the same centre.
    ''' </summary>
    Public ReadOnly Property DefaultExtent() As MapSuite.Geometry.RectangleR
        Get
            Return New MapSuite.Geometry.RectangleR(-125, 50, -66, 23)
        End Get
    End Property

    Public ReadOnly Property DefaultCanvasColor() As System.Drawing.Color
        Get
            ' Same colour as the water fills (153, 179, 204), so water areas match the canvas
            ' behind them.
            Return Color.FromArgb(153, 179, 204)
        End Get
    End Property

    Public Property ShowPointsOfInterests() As Boolean
        Get
            Return mShowPOI
        End Get
        Set(ByVal Value As Boolean)
            mShowPOI = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends to the caller's collection without clearing it, so a second call adds every layer
    ''' again. Layers must not be Nothing. The directory is given without a trailing separator
    ''' because each path adds its own "\". Set ShowPointsOfInterests before calling.
    ''' </summary>
    Public Sub LoadLayers(ByVal Layers As MapSuite.LayerCollection, ByVal ImageLayers As MapSuite.ImageLayerCollection, ByVal ShapefileDataDirectory As String)
        ' Layers is stored without a check, so a Nothing collection fails at the first Add below
        ' with NullReferenceException.
        mLayers = Layers
        mDataDirectory = ShapefileDataDirectory

        ' The call order fixes each layer's index in Layers. Land fills come first, then county
        ' detail, land use and water, then roads and rail, then borders, and names and point
        ' layers last. New layers should go in at the index of their group to keep that sequence.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\canada.shp", True)))
        ' Each fixed file is styled by the one-argument RenderLayer before Add runs. If
        ' RenderLayer throws, Add is never reached, so the collection holds only the layers that
        ' were styled without error up to that point.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\mexico.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\cntry02_minusna.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\states.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\counties.shp", True)))
        ' Each folder load adds every .shp file it finds, in the order Directory.GetFiles returns
        ' them, which is not guaranteed to be sorted. A missing folder throws
        ' DirectoryNotFoundException.
        LoadStateLayers("ctycu")
        ' The urban and federal-land files follow the county fills in the collection, and their
        ' fills are partly transparent so the land colour under them tints through.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\urban_dtl.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\fedlandbia.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\fedlandfs.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\fedlandfws.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\fedlanddod.shp", True)))
        ' interiorlakesgen is added before interiorlakes. Their ranges are 180 to 8 and 8 to 4, so
        ' they meet at 8, and lakes.shp continues from 4 down to 1.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\interiorlakesgen.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\interiorlakes.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\lakes.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\countrylakes.shp", True)))
        ' The files in the wat folder draw only at widths of 0.25 and below, so they add nothing
        ' at the wider views the USA lake files cover.
        LoadStateLayers("wat")
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\fedlandnps.shp", True)))
        ' fedlandnps covers 180 down to 2 and fedlandnpsclip covers 2 down to 0, both with the
        ' same fill, so the park colour passes from one file to the other at width 2.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\fedlandnpsclip.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\swamps.shp", True)))
        ' rivers.shp draws only between widths 4 and 1; closer in, water comes from the wat
        ' folder.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\rivers.shp", True)))
        ' The minor road classes are added before rail and the major classes 20 and 10 after it,
        ' so rail sits between them in the collection.
        LoadLowerRoadLayers()
        ' Rail draws only at widths of 0.062 and below, so in wider views nothing from this file
        ' sits between the two road groups.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\rail100k.shp", True)))
        LoadHighRoadLayers()
        ' The interstate lines pass from file to file by width: ushigh1 from 180 to 8,
        ' highwaynetwork1_50m from 8 to 4, highwaynetwork1_10m from 4 to 0.5, HighwayNetwork1 from
        ' 0.5 to 0.032, and the class 10 tlka files from 0.032 down to 0.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\ushigh1.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\HighwayNetwork2_1b.shp", True)))
        ' HighwayNetwork2_1b starts drawing at 16 and HighwayNetwork2_2 at 2. Both end at 0.032,
        ' where the class 20 tlka files begin.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\HighwayNetwork2_2.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\highwaynetwork1_50m.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\highwaynetwork1_10m.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\HighwayNetwork1.shp", True)))
        ' The three border files draw only from 180 down to 4 or 1, so none of them appears in
        ' bands -1 and 0 or at closer zooms.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\internationalborders.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\stateborders.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\primaryborders.shp", True)))
        ' The city files sit between the borders and the text layers. Their label priority comes
        ' from the LabelOrder each Render method sets (-4 for cities_a, -3 for cities_b, -1 for
        ' the small cities), not from this order; countrycities sets none.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\cities_a.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\countrycities.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\cities_b.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\statetext.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\cities_c2.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\cities_c.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\cities_d.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\cities_e.shp", True)))
        ' Styling airports.shp loads airport.png from the Images folder during this call, so a
        ' missing image stops LoadLayers here.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\airports.shp", True)))
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\countrytext.shp", True)))
        ' Country names and sea names share the same range, any width down to 0.25, so both
        ' disappear together at closer zooms.
        mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\USA\seatext.shp", True)))
        ' Point-of-interest layers are loaded only when ShowPointsOfInterests was True before this
        ' call. They need the lpt and POI folders under the data directory.
        If mShowPOI Then
            ' The lpt classes come before the three POI files. Every one of these layers draws
            ' only at widths below 0.25.
            LoadLPTLayers()
            ' The POI files go through the one-argument RenderLayer, so their whole names gchurch,
            ' ggolf and ghospitl are matched with no prefix removed.
            mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\POI\gchurch.shp", True)))
            mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\POI\ggolf.shp", True)))
            mLayers.Add(RenderLayer(New MapSuite.Layer(mDataDirectory & "\POI\ghospitl.shp", True)))
        End If
    End Sub

#End Region

#Region "Supporting function/sub"
    ''' <summary>
    ''' Each file found is styled with its two-character prefix stripped; see RenderLayer.
    ''' </summary>
    Private Sub LoadStateLayers(ByVal StateLayer As String)
        ' The folder name is also the style key: after two leading characters are removed, a file
        ' in ctycu must read ctycu and one in wat must read wat. Any other name in these folders
        ' makes RenderLayer throw.
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\" & StateLayer, "*.shp"))
    End Sub

    ''' <summary>
    ''' Classes go from 71 down to 30, so the class 30 files end up after the class 71 files in the
    ''' collection.
    ''' </summary>
    Private Sub LoadLowerRoadLayers()
        ' Each pattern selects files by the class digits at the end of the name, for example
        ' "*71.shp" for class 71. GetFiles also matches longer extensions that begin with the
        ' three given characters, such as ".shpx".
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\tlka", "*71.shp"))
        ' Each pattern searches the folder separately, so tlka is listed six times here. A pattern
        ' with no match returns an empty array and adds nothing.
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\tlka", "*70.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\tlka", "*60.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\tlka", "*50.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\tlka", "*40.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\tlka", "*30.shp"))
    End Sub

    Private Sub LoadHighRoadLayers()
        ' Class 20 is added before class 10, so the class 10 files get the highest indices among
        ' the tlka files.
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\tlka", "*20.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\tlka", "*10.shp"))
    End Sub

    Private Sub LoadLPTLayers()
        ' These load in ascending order, 10 to 90, unlike the road loaders. After its
        ' two-character prefix, each file name must read lpt and the class digits, for example
        ' lpt40, which RenderLayer sends to RenderLptD40.
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\lpt", "*10.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\lpt", "*20.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\lpt", "*30.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\lpt", "*40.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\lpt", "*50.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\lpt", "*60.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\lpt", "*70.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\lpt", "*80.shp"))
        AddLayers(System.IO.Directory.GetFiles(mDataDirectory & "\lpt", "*90.shp"))
    End Sub

    ''' <summary>
    ''' Every file here is passed with StateLayer True, so its name loses two leading characters
    ''' before matching. An empty array adds nothing.
    ''' </summary>
    Private Sub AddLayers(ByVal Files As String())
        Dim X As Integer
        For X = 0 To Files.Length - 1
            ' Each pass builds, styles and appends one layer. If RenderLayer throws for one file,
            ' the files after it in the array are never reached, and the ones before it stay in
            ' the collection.
            mLayers.Add(RenderLayer(New MapSuite.Layer(Files(X), True), True))
        Next
    End Sub

    ''' <summary>
    ''' Keeps the centre and the height-to-width ratio of srcExtent and sets the width to band N's
    ''' representative width. Example: a source 59 wide and 27 high, centred on (-95.5, 36.5), with
    ''' N = 3 gives width 12 and height 27 / 59 × 12 ≈ 5.49. The corners are then (-101.5, 39.25)
    ''' and (-89.5, 33.75).
    ''' </summary>
    Public Shared Function GetExtent(ByVal nThresholdNumber As Integer, ByVal srcExtent As MapSuite.Geometry.RectangleR) As MapSuite.Geometry.RectangleR

        ' Any N outside 0 to 13 gives 500 here, the band -1 width, so the result is then 500 wide.
        Dim dTempWidth As Double = GetThreshWidth(nThresholdNumber)
        ' A zero-width source makes this Double division give infinity or NaN rather than throw.
        Dim dTempHeight As Double = srcExtent.Height / srcExtent.Width * dTempWidth

        ' Y grows upward in this rectangle: the top edge is the centre plus half the height, and
        ' the left edge is the centre minus half the width.
        Dim UpperLeft As New MapSuite.Geometry.PointR( _
                srcExtent.Centroid.X - (dTempWidth / 2.0), _
                srcExtent.Centroid.Y + (dTempHeight / 2.0))

        Dim LowerRight As New MapSuite.Geometry.PointR( _
                srcExtent.Centroid.X + (dTempWidth / 2.0), _
                srcExtent.Centroid.Y - (dTempHeight / 2.0))

        ' srcExtent is only read. A new rectangle comes back with the same centre and aspect ratio
        ' and a new size.
        Return New MapSuite.Geometry.RectangleR(UpperLeft, LowerRight)
    End Function

    ''' <summary>
    ''' Returns a width inside band N, mostly its midpoint. Band 1 gives 106, halfway between 32 and
    ''' 180; band 10 gives 0.0935, halfway between 0.062 and 0.125. Band 0 returns its lower edge,
    ''' 180. Any N outside 0 to 13, including -1, keeps the starting 500, which GetThresholdNumber
    ''' maps to -1. So GetThresholdNumber(GetThreshWidth(N)) gives back N for every N from -1 to 13.
    ''' </summary>
    Private Shared Function GetThreshWidth(ByVal nThresholdNumber As Integer) As Double
        ' One starting value covers band -1 and every number the Select Case does not list, such
        ' as 14 or -5.
        Dim dThresholdWidth As Double = 500

        Select Case nThresholdNumber
            Case 0
                dThresholdWidth = 180
            Case 1
                dThresholdWidth = 106
            Case 2
                ' (32 + 16) / 2 = 24, the midpoint of band 2.
                dThresholdWidth = 24
            Case 3
                ' Bands 3 to 9 follow the same rule because each band is one halving wide: 12 =
                ' (16 + 8) / 2, and so on down to 0.1875 = (0.25 + 0.125) / 2.
                dThresholdWidth = 12
            Case 4
                dThresholdWidth = 6
            Case 5
                dThresholdWidth = 3
            Case 6
                dThresholdWidth = 1.5
            Case 7
                dThresholdWidth = 0.75
            Case 8
                dThresholdWidth = 0.375
            Case 9
                dThresholdWidth = 0.1875
            Case 10
                dThresholdWidth = 0.0935
            Case 11
                ' (0.062 + 0.032) / 2 = 0.047.
                dThresholdWidth = 0.047
            Case 12
                ' (0.032 + 0.016) / 2 = 0.024.
                dThresholdWidth = 0.024
            Case 13
                ' (0.016 + 0) / 2 = 0.008, the midpoint of the last band.
                dThresholdWidth = 0.008
        End Select

        Return dThresholdWidth
    End Function

    ''' <summary>
    ''' Widths of 500 and above give -1, 180 up to 500 give 0, and so on down to widths below 0.016,
    ''' which give 13. Each band includes its lower edge: a width of exactly 0.5 gives band 7, not
    ''' 8, and exactly 180 gives band 0.
    ''' </summary>
    Public Shared Function GetThresholdNumber(ByVal dWidth As Double) As Integer
        Dim ThresholdNumber As Integer
        ' Zero is accepted and falls into band 13; only a negative width throws.
        If dWidth < 0 Then
            ' A plain Exception is thrown, so a caller can only catch it as the general type and
            ' tell it apart by its message.
            Throw New Exception("The Width of your Map should be more then 0")
        ElseIf dWidth < 0.016 Then
            ' The ElseIf chain tests limits in ascending order, so the first limit the width falls
            ' below picks the band. For example, 3.2 fails every test up to "< 4" and gives band
            ' 5.
            ThresholdNumber = 13
        ElseIf dWidth < 0.032 Then
            ThresholdNumber = 12
        ElseIf dWidth < 0.062 Then
            ThresholdNumber = 11
        ElseIf dWidth < 0.125 Then
            ThresholdNumber = 10
        ElseIf dWidth < 0.25 Then
            ThresholdNumber = 9
        ElseIf dWidth < 0.5 Then
            ThresholdNumber = 8
        ElseIf dWidth < 1 Then
            ThresholdNumber = 7
        ElseIf dWidth < 2 Then
            ThresholdNumber = 6
        ElseIf dWidth < 4 Then
            ThresholdNumber = 5
        ElseIf dWidth < 8 Then
            ThresholdNumber = 4
        ElseIf dWidth < 16 Then
            ThresholdNumber = 3
        ElseIf dWidth < 32 Then
            ThresholdNumber = 2
        ElseIf dWidth < 180 Then
            ThresholdNumber = 1
        ElseIf dWidth < 500 Then
            ThresholdNumber = 0
        Else
            ' A width of 500 or more, including positive infinity, ends here. NaN also ends here,
            ' since it passes the negative check too: every comparison with NaN is False.
            ThresholdNumber = -1
        End If
        Return ThresholdNumber
    End Function


    ''' <summary>
    ''' Used for the fixed files under USA and POI, whose ShapeName is matched whole.
    ''' </summary>
    Private Function RenderLayer(ByVal CurrentLayer As MapSuite.Layer) As MapSuite.Layer
        ' Fixed files keep their full ShapeName, so their style keys are simply the file names,
        ' lower-cased.
        Return RenderLayer(CurrentLayer, False)
    End Function

    ''' <summary>
    ''' Sets the unit, turns off feature selection, gives SetupLayer handlers the chance to take
    ''' over, then picks a style by the layer's name, matched case-insensitively.
    ''' </summary>
    Private Function RenderLayer(ByVal CurrentLayer As MapSuite.Layer, ByVal StateLayer As Boolean) As MapSuite.Layer
        CurrentLayer.ThresholdUnit = MapSuite.Geometry.ThresholdUnits.Origin
        CurrentLayer.SelectFeatureMode = False
        Dim shapeName As String = Nothing

        ' The flag starts False, so with no handler attached, or with handlers that leave it
        ' alone, this class styles the layer.
        Dim bOverride As Boolean = False
        ' Raised before the shape name is read, so a handler sees the full ShapeName, prefix
        ' included. ThresholdUnit and SelectFeatureMode are already set at this point, and a
        ' handler may still change them.
        RaiseEvent SetupLayer(CurrentLayer, bOverride)

        ' With Override set, the layer is returned with no Name and no thresholds from this class.
        ' The shape-name match below is also skipped, so an unrecognised file does not throw.
        If bOverride = True Then
            Return CurrentLayer
        End If

        ' StateLayer is True only for files that came through AddLayers, which means the ctycu,
        ' wat, tlka and lpt folders.
        If StateLayer Then
            ' Files loaded through AddLayers carry a two-character prefix before the style key, so
            ' only the rest of ShapeName is matched below. For example, a file whose ShapeName
            ' ends in "lkaa40" after two leading characters is styled by RenderLkaA40. A ShapeName
            ' shorter than two characters makes String.Remove throw ArgumentOutOfRangeException.
            shapeName = CurrentLayer.ShapeName.Remove(0, 2)
        Else
            ' The name is matched as it is. For example, HighwayNetwork2_1b lowers to
            ' highwaynetwork2_1b.
            shapeName = CurrentLayer.ShapeName
        End If

        ' Lower-casing first makes the match ignore case, so the mixed-case HighwayNetwork file
        ' names hit the lower-case keys below.
        Select Case shapeName.ToLower()
            Case "cntry02_minusna" : RenderCntry02(CurrentLayer)
            Case "canada" : RenderCanada(CurrentLayer)
            Case "mexico" : RenderMexico(CurrentLayer)
            Case "states" : RenderStates(CurrentLayer)
            Case "internationalborders" : RenderInternationalBorders(CurrentLayer)
            Case "stateborders" : RenderStateBorders(CurrentLayer)
            Case "primaryborders" : RenderPrimaryBorders(CurrentLayer)
            Case "countrytext" : RenderCountryText(CurrentLayer)
            Case "seatext" : RenderSeaText(CurrentLayer)
            Case "statetext" : RenderStateText(CurrentLayer)
            Case "counties" : RenderCounties(CurrentLayer)
            Case "urban_dtl" : RenderUrban_dtl(CurrentLayer)
            Case "fedlanddod" : RenderFedlandDOD(CurrentLayer)
            Case "fedlandbia" : RenderFedlandBIA(CurrentLayer)
            Case "fedlandfs" : RenderFedlandFS(CurrentLayer)
            Case "fedlandfws" : RenderFedlandFWS(CurrentLayer)
            Case "fedlandnps" : RenderFedlandNPS(CurrentLayer)
            Case "fedlandnpsclip" : RenderFedlandNPSclip(CurrentLayer)
            Case "lakes" : RenderLakes(CurrentLayer)
            Case "countrylakes" : RenderCountryLakes(CurrentLayer)
            Case "interiorlakes" : RenderInteriorLakes(CurrentLayer)
            Case "interiorlakesgen" : RenderInteriorLakesGen(CurrentLayer)
            Case "swamps" : RenderSwamps(CurrentLayer)
            Case "highwaynetwork1_50m" : Renderhighwaynetwork1_50m(CurrentLayer)
            Case "highwaynetwork1_10m" : Renderhighwaynetwork1_10m(CurrentLayer)
            ' Keys are compared whole, so similar names such as highwaynetwork1 and
            ' highwaynetwork1_50m, or cities_c and cities_c2, never catch each other's files,
            ' whatever their order in this list.
            Case "highwaynetwork1" : RenderHighWayNetwork1(CurrentLayer)
            Case "highwaynetwork2_1b" : RenderHighWayNetwork2_1b(CurrentLayer)
            Case "highwaynetwork2_2" : RenderHighWayNetwork2_2(CurrentLayer)
            Case "ushigh1" : RenderUSHigh1(CurrentLayer)
            Case "rail100k" : RenderRail100k(CurrentLayer)
            Case "countrycities" : RenderCountryCities(CurrentLayer)
            Case "cities_a" : RenderCities_a(CurrentLayer)
            Case "cities_b" : RenderCities_b(CurrentLayer)
            Case "cities_c2" : RenderCities_c2(CurrentLayer)
            Case "cities_c" : RenderCities_c(CurrentLayer)
            Case "cities_d" : RenderCities_d(CurrentLayer)
            Case "cities_e" : RenderCities_e(CurrentLayer)
            Case "airports" : RenderAirports(CurrentLayer)
            ' ctycu and wat serve both as folder names and as the style keys of the files inside
            ' those folders once the prefix is removed.
            Case "ctycu" : Renderctycu(CurrentLayer)
            ' The tlka files reach these keys only after their two leading characters are removed.
            ' The wildcard patterns in the road loaders pick files by their class digits, but the
            ' rest of the name must still equal one of these lkaa keys exactly.
            Case "lkaa60" : RenderLkaA60(CurrentLayer)
            Case "lkaa65" : RenderLkaA65(CurrentLayer)
            Case "lkaa10" : RenderLkaA10(CurrentLayer)
            Case "lkaa20" : RenderLkaA20(CurrentLayer)
            Case "lkaa30" : RenderLkaA30(CurrentLayer)
            Case "lkaa40" : RenderLkaA40(CurrentLayer)
            Case "lkaa50" : RenderLkaA50(CurrentLayer)
            Case "lkaa70" : RenderLkaA70(CurrentLayer)
            Case "lkaa71" : RenderLkaA71(CurrentLayer)
            Case "wat" : RenderWat(CurrentLayer)
            Case "rivers" : RenderRivers(CurrentLayer)
            ' The lpt keys pair with the RenderLptD methods by class number, from lpt10 with
            ' RenderLptD10 up to lpt90 with RenderLptD90.
            Case "lpt10" : RenderLptD10(CurrentLayer)
            Case "lpt20" : RenderLptD20(CurrentLayer)
            Case "lpt30" : RenderLptD30(CurrentLayer)
            Case "lpt40" : RenderLptD40(CurrentLayer)
            Case "lpt50" : RenderLptD50(CurrentLayer)
            Case "lpt60" : RenderLptD60(CurrentLayer)
            Case "lpt70" : RenderLptD70(CurrentLayer)
            Case "lpt80" : RenderLptD80(CurrentLayer)
            Case "lpt90" : RenderLptD90(CurrentLayer)
            ' These three keys are reached only when ShowPointsOfInterests was True, since only
            ' then does LoadLayers create the POI layers.
            Case "gchurch" : RenderChurch(CurrentLayer)
            Case "ggolf" : RenderGolf(CurrentLayer)
            Case "ghospitl" : RenderHospital(CurrentLayer)
            ' Any shape name without a case here throws. One extra .shp file in the ctycu, wat,
            ' tlka or lpt folder stops LoadLayers partway, and the layers already added stay in
            ' the caller's collection.
            Case Else : Throw New Exception("No Rendering Logic")
        End Select

        ' The incoming Layer object is returned, now named and holding its thresholds. RenderLayer
        ' never builds a new layer.
        Return CurrentLayer

    End Function

#End Region

#Region "Rendering Layer for USA area"

    '#Layers List
    Private Sub RenderCanada(ByRef Layer As MapSuite.Layer)
        ' The name set here is what the layer reports as its Name. The match on ShapeName has
        ' already happened in RenderLayer, so this string can be anything.
        Layer.Name = "Canada"
        ' Fill_Color is set right before it is read, as every Render method must do, because the
        ' field still holds the previous layer's colour.
        Fill_Color = Color.FromArgb(242, 239, 233)

        ' Threshold takes the upper width first and the lower second. MaxValue down to 0 keeps
        ' this fill at every zoom band.
        Dim CanadaThresholdLayer As New MapSuite.Threshold(Threshold_1UpperLimit, Threshold13LowerLimit)

        ' One area symbol with only a brush and no pen, so the land is drawn as a plain fill.
        Dim CanadaRenderer As New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color)))
        CanadaThresholdLayer.SymbolRenderers.Add(CanadaRenderer)

        ' A Threshold affects drawing only once it is added to Layer.Thresholds; everything built
        ' above is just preparation for this call.
        Layer.Thresholds.Add(CanadaThresholdLayer)
    End Sub

    Private Sub RenderMexico(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Mexico"

        Fill_Color = Color.FromArgb(242, 239, 233)

        Dim MexicoThresholdLayer As New MapSuite.Threshold(Threshold_1UpperLimit, Threshold13LowerLimit)

        Dim MexicoRenderer As New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color)))
        MexicoThresholdLayer.SymbolRenderers.Add(MexicoRenderer)

        Layer.Thresholds.Add(MexicoThresholdLayer)
    End Sub

    Private Sub RenderCntry02(ByRef Layer As MapSuite.Layer)
        ' The display name is Country, while RenderLayer matched the shape name cntry02_minusna.
        Layer.Name = "Country"

        Fill_Color = Color.FromArgb(242, 239, 233)

        ' Same fill and range as Canada and Mexico, so all land outside the states shares one
        ' colour.
        Dim CntryCorldThresholdLayer As New MapSuite.Threshold(Threshold_1UpperLimit, Threshold13LowerLimit)

        Dim CntryCountryRenderer As New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color)))
        CntryCorldThresholdLayer.SymbolRenderers.Add(CntryCountryRenderer)

        Layer.Thresholds.Add(CntryCorldThresholdLayer)
    End Sub


    Private Sub RenderSeaText(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Sea Name"

        ' This blue-grey, 80, 120, 160, is also used for the lake names in RenderLakes.
        Label_Color = Color.FromArgb(80, 120, 160)

        ' Shown from any width down to 0.25 (bands -1 to 8). The SymbolRenderer has no symbol, so
        ' this threshold draws names only.
        Dim SeaNameHideThresholdLayer As New MapSuite.Threshold(Threshold_1UpperLimit, Threshold8LowerLimit)
        SeaNameHideThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer)

        Dim SeaNameLabelStyle As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Italic), New System.Drawing.SolidBrush(Label_Color))
        Dim SeaNameLabelRenderer As New MapSuite.LabelRenderer("Name", SeaNameLabelStyle)
        ' Placement and overlap settings go on the threshold's DefaultLabeler, so they are set per
        ' threshold rather than per label renderer.
        SeaNameHideThresholdLayer.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        SeaNameHideThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False
        SeaNameHideThresholdLayer.LabelRenderers.Add(SeaNameLabelRenderer)

        Layer.Thresholds.Add(SeaNameHideThresholdLayer)
    End Sub

    Private Sub RenderCountryText(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Country Name"

        Label_Color = Color.FromArgb(91, 91, 91)

        ' Same range as the sea names, bands -1 to 8; names only, since the SymbolRenderer is
        ' empty.
        Dim CountryNameHideThresholdLayer As New MapSuite.Threshold(Threshold_1UpperLimit, Threshold8LowerLimit)
        CountryNameHideThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer)

        ' Country names use 10-point bold, larger than the 8-point italic sea names, in the grey
        ' 91, 91, 91 that state names also use.
        Dim CountryNameLabelStyle As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 10, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color))
        Dim CountryNameLabelRenderer As New MapSuite.LabelRenderer("Name", CountryNameLabelStyle)
        CountryNameHideThresholdLayer.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        CountryNameHideThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False
        CountryNameHideThresholdLayer.LabelRenderers.Add(CountryNameLabelRenderer)

        Layer.Thresholds.Add(CountryNameHideThresholdLayer)
    End Sub

    Private Sub RenderLakes(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Lakes"
        Fill_Color = Color.FromArgb(153, 179, 204)
        ' Set here for the name threshold further down, which builds its brush from it.
        Label_Color = Color.FromArgb(80, 120, 160)
        ' These lake layers use the speed-oriented settings for their large fills, while the water
        ' and road line layers use HighQuality.
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        ' Render threshold 1
        Dim LakesThresholdLayer As New MapSuite.Threshold(Threshold4LowerLimit, Threshold6LowerLimit)
        ' Bands 5 and 6, from 4 down to 1. interiorlakes.shp ends at 4, so this range continues
        ' the lake fill inward.
        LakesThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(LakesThresholdLayer)

        ' Render threshold 2
        Dim LakeNameHideThresholdLayer As New MapSuite.Threshold(Threshold6LowerLimit, Threshold8LowerLimit)
        ' The empty SymbolRenderer draws no fill, so from 1 down to 0.25 (bands 7 and 8) lakes.shp
        ' adds names only. The lake fill in that range comes from countrylakes.shp.
        LakeNameHideThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer())
        LakeNameHideThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False

        ' Names are read from the Name field, in 8-point italic.
        Dim LakeNameLabelStyle As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Italic), New System.Drawing.SolidBrush(Label_Color))
        Dim LakeNameLabelrenderer As New MapSuite.LabelRenderer("Name", LakeNameLabelStyle)
        LakeNameHideThresholdLayer.LabelRenderers.Add(LakeNameLabelrenderer)

        Layer.Thresholds.Add(LakeNameHideThresholdLayer)
    End Sub

    Private Sub RenderCountryLakes(ByRef Layer As MapSuite.Layer)
        ' Several lake files all take the display name Lakes, so Layer.Name does not identify a
        ' single file.
        Layer.Name = "Lakes"
        Fill_Color = Color.FromArgb(153, 179, 204)

        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        ' Fill from 180 down to 0.25, bands 1 to 8.
        Dim CloudShadowThresholdLayer As New MapSuite.Threshold(Threshold1UpperLimit, Threshold8LowerLimit)
        CloudShadowThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(CloudShadowThresholdLayer)
    End Sub

    Private Sub RenderInteriorLakesGen(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Lakes"
        Fill_Color = Color.FromArgb(153, 179, 204)

        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        ' The generalised lakes run from 180 down to 8 (bands 1 to 3), and interiorlakes.shp takes
        ' band 4 (8 to 4), so the two hand off exactly at 8.
        Dim CloudShadowThresholdLayer As New MapSuite.Threshold(Threshold1UpperLimit, Threshold3LowerLimit)
        CloudShadowThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(CloudShadowThresholdLayer)
    End Sub

    Private Sub RenderInteriorLakes(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Lakes"
        Fill_Color = Color.FromArgb(153, 179, 204)

        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        ' Band 4 only, 8 down to 4. lakes.shp takes over the fill at 4.
        Dim CloudShadowThresholdLayer As New MapSuite.Threshold(Threshold4UpperLimit, Threshold4LowerLimit)
        CloudShadowThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(CloudShadowThresholdLayer)
    End Sub


    Private Sub RenderSwamps(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Swamps"

        Fill_Color = Color.Green
        Dim OuterPenColor As Color = Drawing.Color.Green
        Dim InnerPenColor As Color = Drawing.Color.FromArgb(180, 220, 224, 204)
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        ' Render threshold 1
        Dim LakesThresholdLayer As New MapSuite.Threshold(Threshold4LowerLimit, Threshold13LowerLimit)

        ' The Percent05 hatch paints 5% of pixels in green and the rest in the background colour.
        ' That colour's alpha of 180/255, about 71%, lets what lies underneath tint through.
        LakesThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent05, OuterPenColor, InnerPenColor))))
        ' From 4 down to 0, bands 5 to 13. Unlike the lake fills, the swamp pattern stays at every
        ' closer zoom.
        Layer.Thresholds.Add(LakesThresholdLayer)
    End Sub

    Private Sub RenderWat(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Lakes/Rivers"

        Fill_Color = Color.FromArgb(153, 179, 204)
        ' Navy labels, darker than the blue-grey of the sea and lake names.
        Label_Color = Color.Navy

        ' HighQuality here, while the USA lake layers use HighSpeed.
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        '<Rivers label>
        Dim CNTRWATERFEATPName As New MapSuite.Threshold(Threshold9UpperLimit, Threshold11LowerLimit)
        ' Bands 9 to 11, from 0.25 down to 0.032, the widest range in which the wat files draw.
        ' Fill and names are drawn together here.
        Dim AreaSymbolRenderer As New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color)))
        CNTRWATERFEATPName.SymbolRenderers.Add(AreaSymbolRenderer)

        Dim CNTRWATERFEATPNameSymbol As New MapSuite.TextSymbol(New Font("Arial", 10, FontStyle.Italic), New SolidBrush(Label_Color))
        CNTRWATERFEATPNameSymbol.HaloPen = New Pen(Drawing.Color.White, 0.5F)
        ' Names come from the LandName field, not Name as in the other water layers.
        Dim CNTRWATERFEATPNameRenderer As New MapSuite.LabelRenderer("LandName", CNTRWATERFEATPNameSymbol)
        ' Both overlap flags are False on this threshold, so its names do not overlap labels from
        ' other layers or from this one.
        CNTRWATERFEATPName.DefaultLabeler.AllowInterLayerOverlapping = False
        CNTRWATERFEATPName.DefaultLabeler.AllowOverlapping = False
        CNTRWATERFEATPName.LabelRenderers.Add(CNTRWATERFEATPNameRenderer)
        Layer.Thresholds.Add(CNTRWATERFEATPName)

        ' Bands 12 and 13 repeat the fill without names. The two ranges meet at 0.032, so the wat
        ' files fill water at every width from 0.25 down to 0.
        Dim lakesThresholdLayer As New MapSuite.Threshold(Threshold12UpperLimit, Threshold13LowerLimit)
        lakesThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(lakesThresholdLayer)
    End Sub

    Private Sub RenderRivers(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Rivers"

        Fill_Color = Color.FromArgb(153, 179, 204)

        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        '<Rivers Symbology>
        Dim RiversThresholdLayer As New MapSuite.Threshold(Threshold4LowerLimit, Threshold6LowerLimit)
        ' A 1 px line in the water colour for bands 5 and 6. This is a plain Pen, not a
        ' round-capped one from the cache.
        RiversThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.LineSymbol(New Pen(Fill_Color, 1))))
        Layer.Thresholds.Add(RiversThresholdLayer)
    End Sub


    Private Sub Renderctycu(ByRef Layer As MapSuite.Layer)
        Layer.Name = "County"

        Fill_Color = System.Drawing.Color.FromArgb(233, 232, 214)

        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        ' From width 1 down to 0 (bands 7 to 13). counties.shp covers 8 to 1 and states.shp covers
        ' MaxValue to 2, all with the fill 233, 232, 214, so the land colour does not change where
        ' one file hands over to the next.
        Dim CountyThresholdLayer As New MapSuite.Threshold(Threshold7UpperLimit, Threshold13LowerLimit)
        CountyThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(CountyThresholdLayer)

    End Sub

    Private Sub RenderFedlandBIA(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Bureau Of Indian Affairs"
        ' An alpha of 150/255 is about 59% opaque, so the land fill underneath shows through.
        Fill_Color = Color.FromArgb(150, Color.LightCoral)
        ' Halo_Color is set here because the halo pen further down reads it.
        Label_Color = Color.Red
        Halo_Color = Color.White
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        '<Large area polygon symbolgy>
        Dim fedlandbiaThresholdLayer As New MapSuite.Threshold(Threshold4LowerLimit, Threshold7LowerLimit)
        ' Bands 5 to 7, from 4 down to 0.5: fill only, no labels.
        fedlandbiaThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(fedlandbiaThresholdLayer)

        '<Large area label>
        Dim fedlandbialargeThresholdLayer As New MapSuite.Threshold(Threshold7LowerLimit, Threshold13LowerLimit)
        ' Bands 8 to 13 repeat the same fill and add labels, so at 0.5 and below the colour
        ' carries on while names appear.
        fedlandbialargeThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        fedlandbialargeThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False
        ' AllowDuplicate False keeps the labeler from repeating the same name within this
        ' threshold.
        fedlandbialargeThresholdLayer.DefaultLabeler.AllowDuplicate = False
        Dim fedlandbialargeLabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 10, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color))
        ' Name1 is the label field for every federal-land layer that shows labels.
        Dim fedlandbialargeLabelRenderer As New MapSuite.LabelRenderer("Name1", fedlandbialargeLabelSymbol)
        ' A 0.5 px white halo around the red text.
        fedlandbialargeLabelRenderer.Symbols(0).HaloPen = New Pen(Halo_Color, 0.5F)
        fedlandbialargeThresholdLayer.LabelRenderers.Add(fedlandbialargeLabelRenderer)
        Layer.Thresholds.Add(fedlandbialargeThresholdLayer)
    End Sub

    Private Sub RenderFedlandFS(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Forest Service"
        ' Alpha 150, the same opacity as the BIA and FWS fills.
        Fill_Color = Color.FromArgb(150, 204, 213, 170)
        Label_Color = Color.Green
        Halo_Color = Color.White
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        '<Large area polygon symbolgy>
        Dim FSlargeThresholdLayer As New MapSuite.Threshold(Threshold3UpperLimit, Threshold7LowerLimit)
        ' From 16 down to 0.5, bands 3 to 7. This starts two bands earlier than the BIA, FWS and
        ' DOD fills, which begin at 4.
        FSlargeThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(FSlargeThresholdLayer)

        '<Large area label>
        Dim fslargelabel As New MapSuite.Threshold(Threshold7LowerLimit, Threshold13LowerLimit)
        fslargelabel.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        fslargelabel.DefaultLabeler.AllowInterLayerOverlapping = False
        fslargelabel.DefaultLabeler.AllowDuplicate = False
        Dim fslargelabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 10, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color))
        Dim fslargelabelRenderer As New MapSuite.LabelRenderer("Name1", fslargelabelSymbol)
        fslargelabelRenderer.Symbols(0).HaloPen = New Pen(Halo_Color, 0.5F)
        fslargelabel.LabelRenderers.Add(fslargelabelRenderer)
        Layer.Thresholds.Add(fslargelabel)
    End Sub

    Private Sub RenderFedlandFWS(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Fish and Wild Life Service"
        Fill_Color = Color.FromArgb(150, 170, 213, 191)
        Label_Color = Color.Black
        Halo_Color = Color.White
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        '<Large area polygon symbolgy>
        Dim fwslargeThresholdLayer As New MapSuite.Threshold(Threshold4LowerLimit, Threshold7LowerLimit)
        fwslargeThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(fwslargeThresholdLayer)

        '<Large area label>
        Dim fwslargelabel As New MapSuite.Threshold(Threshold7LowerLimit, Threshold13LowerLimit)
        fwslargelabel.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        fwslargelabel.DefaultLabeler.AllowInterLayerOverlapping = False
        fwslargelabel.DefaultLabeler.AllowDuplicate = False
        Dim fwslargelabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 10, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color))
        Dim fwslargelabelRenderer As New MapSuite.LabelRenderer("Name1", fwslargelabelSymbol)
        fwslargelabelRenderer.Symbols(0).HaloPen = New Pen(Halo_Color, 0.5F)
        fwslargelabel.LabelRenderers.Add(fwslargelabelRenderer)
        Layer.Thresholds.Add(fwslargelabel)
    End Sub


    Private Sub RenderFedlandNPS(ByRef Layer As MapSuite.Layer)
        Layer.Name = "National Park Service "
        ' Three-argument FromArgb gives full opacity, unlike the other federal fills with alpha
        ' 150 or 200.
        Fill_Color = Color.FromArgb(167, 204, 149)
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        '<Large area polygon symbolgy>
        Dim fedlandnpsThresholdLayer1 As New MapSuite.Threshold(Threshold1UpperLimit, Threshold4LowerLimit)
        ' Bands 1 to 4, 180 down to 4.
        fedlandnpsThresholdLayer1.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(fedlandnpsThresholdLayer1)

        ' Band 5, 4 down to 2, with the same fill. Together the two thresholds span 180 to 2, and
        ' fedlandnpsclip continues from 2.
        Dim fedlandnpsThresholdLayer2 As New MapSuite.Threshold(Threshold4LowerLimit, Threshold5LowerLimit)
        fedlandnpsThresholdLayer2.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(fedlandnpsThresholdLayer2)
    End Sub

    Private Sub RenderFedlandNPSclip(ByRef Layer As MapSuite.Layer)
        Layer.Name = "National Park Service"
        Fill_Color = Color.FromArgb(167, 204, 149)
        Label_Color = Color.DarkGreen
        Halo_Color = Color.White
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        '<Large area polygon symbolgy>
        Dim fedlandnpsThresholdLayer As New MapSuite.Threshold(Threshold5LowerLimit, Threshold7LowerLimit)
        ' Bands 6 and 7, 2 down to 0.5, picking up where fedlandnps ends.
        fedlandnpsThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(fedlandnpsThresholdLayer)

        '<Large area label>
        Dim fedlandnpslargeThresholdLayer As New MapSuite.Threshold(Threshold7LowerLimit, Threshold13LowerLimit)
        fedlandnpslargeThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        fedlandnpslargeThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False
        fedlandnpslargeThresholdLayer.DefaultLabeler.AllowDuplicate = False
        ' Italic dark green labels with no halo pen, unlike the bold, haloed labels of the BIA,
        ' FS, FWS and DOD layers.
        Dim fedlandnpslargeLabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 10, Drawing.FontStyle.Italic), New System.Drawing.SolidBrush(Label_Color))
        Dim fedlandnpslargeLabelRenderer As New MapSuite.LabelRenderer("Name1", fedlandnpslargeLabelSymbol)
        fedlandnpslargeThresholdLayer.LabelRenderers.Add(fedlandnpslargeLabelRenderer)
        Layer.Thresholds.Add(fedlandnpslargeThresholdLayer)
    End Sub

    Private Sub RenderFedlandDOD(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Department Of Defense"
        ' An alpha of 200/255 is about 78% opaque.
        Fill_Color = Color.FromArgb(200, Color.DarkGray)
        Label_Color = Color.Black
        Halo_Color = Color.White
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        '<Large area polygon symbolgy>
        Dim fedlanddodlargeThresholdLayer As New MapSuite.Threshold(Threshold4LowerLimit, Threshold7LowerLimit)
        ' Same bands as BIA and FWS: fill from 4 to 0.5, then fill and labels below that.
        fedlanddodlargeThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(fedlanddodlargeThresholdLayer)

        '<Large area label>
        Dim fedlanddodlargelabel As New MapSuite.Threshold(Threshold7LowerLimit, Threshold13LowerLimit)
        fedlanddodlargelabel.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        fedlanddodlargelabel.DefaultLabeler.AllowInterLayerOverlapping = False
        fedlanddodlargelabel.DefaultLabeler.AllowDuplicate = False
        Dim fedlanddodlargelabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 10, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color))
        Dim fedlanddodlargelabelRenderer As New MapSuite.LabelRenderer("Name1", fedlanddodlargelabelSymbol)
        fedlanddodlargelabelRenderer.Symbols(0).HaloPen = New Pen(Halo_Color, 0.5F)
        fedlanddodlargelabel.LabelRenderers.Add(fedlanddodlargelabelRenderer)
        Layer.Thresholds.Add(fedlanddodlargelabel)
    End Sub

    Private Sub RenderRail100k(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Railroads"
        Fill_Color = Color.White
        ' A white core over a dark grey outline, drawn as two separate pens below.
        Outline_Color = Color.DarkGray
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        ' Reused for both dashed pens. Each LineSymbol keeps the Pen it was given, so assigning a
        ' new Pen to TempPen later leaves the first one unchanged.
        Dim TempPen As Pen
        '<Large line symbolgy>
        Dim rail100klargeThresholdLayer As New MapSuite.Threshold(Threshold11UpperLimit, Threshold11LowerLimit)

        TempPen = New Pen(Drawing.Color.DarkGray, 5.0F)
        ' GDI+ scales DashPattern by the pen width. At width 5 each dash is 0.25 × 5 = 1.25 px and
        ' each gap is 5 px, which gives short cross marks over the 3 px outline and 2 px white
        ' core.
        TempPen.DashPattern = New Single() {0.25F, 1.0F}
        ' Symbols are added to one renderer in this order: the 3 px outline first, the 2 px white
        ' core over it, then the dashed ties over both.
        Dim OutlineLineS As New MapSuite.LineSymbol(New Pen(Outline_Color, 3.0F))
        Dim FillLineS As New MapSuite.LineSymbol(New Pen(Fill_Color, 2.0F))
        Dim rail100klargeLineRenderer As New MapSuite.SymbolRenderer
        rail100klargeLineRenderer.Symbols.Add(OutlineLineS)
        rail100klargeLineRenderer.Symbols.Add(FillLineS)
        rail100klargeLineRenderer.Symbols.Add(New MapSuite.LineSymbol(TempPen))
        rail100klargeThresholdLayer.SymbolRenderers.Add(rail100klargeLineRenderer)
        Layer.Thresholds.Add(rail100klargeThresholdLayer)

        '<Large line label>
        Dim rail100klargelabel As New MapSuite.Threshold(Threshold12UpperLimit, Threshold13LowerLimit)
        TempPen = New Pen(Drawing.Color.DarkGray, 6.0F)
        ' At width 6 the dash becomes 1.5 px and the gap 6 px, matching the wider 4 px outline.
        TempPen.DashPattern = New Single() {0.25F, 1.0F}
        ' A 4 px outline around the 2 px core leaves (4 - 2) / 2 = 1 px of grey on each side,
        ' against 0.5 px in band 11.
        Dim TempOutlineLineS As New MapSuite.LineSymbol(New Pen(Outline_Color, 4.0F))
        Dim TempFillLineS As New MapSuite.LineSymbol(New Pen(Fill_Color, 2.0F))
        Dim TempLineRenderer As New MapSuite.SymbolRenderer
        TempLineRenderer.Symbols.Add(TempOutlineLineS)
        TempLineRenderer.Symbols.Add(TempFillLineS)
        TempLineRenderer.Symbols.Add(New MapSuite.LineSymbol(TempPen))
        rail100klargelabel.SymbolRenderers.Add(TempLineRenderer)
        Layer.Thresholds.Add(rail100klargelabel)
    End Sub


    Private Sub RenderAirports(ByRef Layer As MapSuite.Layer)
        Label_Color = Drawing.Color.Black
        Layer.Name = "Airports"
        ' From width 1 down to 0 (bands 7 to 13).
        Dim s1 As New MapSuite.Threshold(Threshold7UpperLimit, Threshold13LowerLimit)

        Dim MyAirportSymbleCollection As New MapSuite.SymbolCollection

        ' The icon is read from Images\airport.png under the data directory. A missing file makes
        ' the Bitmap constructor throw, and GDI+ keeps the file locked while the Bitmap lives.
        Dim AirportBitmap As Drawing.Bitmap = ImagesBitmap("airport.png")

        ' A PointSymbol built from a bitmap draws the image itself at each airport instead of a
        ' shaped marker.
        Dim SymRend As New MapSuite.SymbolRenderer(New MapSuite.PointSymbol(AirportBitmap))
        s1.SymbolRenderers.Add(SymRend)

        ' The 10 and 0 after the brush offset the text by 10 in x and 0 in y, as the other
        ' TextSymbol offsets in this class do.
        Dim AirporttextSymbole As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8.0F, Drawing.FontStyle.Regular), New System.Drawing.SolidBrush(Label_Color), 10, 0)
        ' The mask's pen is transparent, so only the fill 242, 236, 223 shows behind the text.
        AirporttextSymbole.Mask = New MapSuite.AreaSymbol(New Pen(System.Drawing.Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        ' Airport names are read from the Name field.
        Dim NameHideThresholdLayerLabelsRend As New MapSuite.LabelRenderer("Name", AirporttextSymbole)
        s1.LabelRenderers.Add(NameHideThresholdLayerLabelsRend)
        s1.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.BottomRight
        s1.DefaultLabeler.AllowInterLayerOverlapping = False

        Layer.Thresholds.Add(s1)
    End Sub

#End Region

#Region "Rendering Layer for Boarders"
    '#Layers Boarders
    Private Sub RenderStateBorders(ByRef Layer As MapSuite.Layer)
        Layer.Name = "State Borders"
        ' All three border layers use this grey, 156, 155, 154, and differ only in width and
        ' range.
        Outline_Color = Color.FromArgb(156, 155, 154)

        ' 180 down to 1 (bands 1 to 6) as a 1 px dashed line.
        Dim StateBordersThresholdLayer As New MapSuite.Threshold(Threshold1UpperLimit, Threshold6LowerLimit)

        ' A fresh dashed Pen, not one from the round-cap cache, so the dash style set here cannot
        ' reach the road pens that share cached objects.
        Dim statepen As New Pen(Outline_Color, 1.0F)
        statepen.DashStyle = Drawing2D.DashStyle.Dash
        Dim lineSym As New MapSuite.LineSymbol(statepen)
        Dim lineRend As New MapSuite.SymbolRenderer(lineSym)
        StateBordersThresholdLayer.SymbolRenderers.Add(lineRend)
        Layer.Thresholds.Add(StateBordersThresholdLayer)
    End Sub

    Private Sub RenderPrimaryBorders(ByRef Layer As MapSuite.Layer)
        Layer.Name = "State Borders"
        Outline_Color = Color.FromArgb(156, 155, 154)

        ' Same range as the state borders, drawn thinner at 0.5 px.
        Dim StateBordersThresholdLayer As New MapSuite.Threshold(Threshold1UpperLimit, Threshold6LowerLimit)

        ' Half the width of the state border pen.
        Dim statepen As New Pen(Outline_Color, 0.5F)
        statepen.DashStyle = Drawing2D.DashStyle.Dash
        Dim lineSym As New MapSuite.LineSymbol(statepen)
        Dim lineRend As New MapSuite.SymbolRenderer(lineSym)
        StateBordersThresholdLayer.SymbolRenderers.Add(lineRend)
        Layer.Thresholds.Add(StateBordersThresholdLayer)
    End Sub

    Private Sub RenderInternationalBorders(ByRef Layer As MapSuite.Layer)
        Layer.Name = "International Borders"
        Outline_Color = Color.FromArgb(156, 155, 154)

        ' 180 down to 4 (bands 1 to 4) at 1.75 px, the widest of the three border layers.
        Dim StateBordersThresholdLayer As New MapSuite.Threshold(Threshold1UpperLimit, Threshold4LowerLimit)

        Dim statepen As New Pen(Outline_Color, 1.75F)
        statepen.DashStyle = Drawing2D.DashStyle.Dash
        Dim lineSym As New MapSuite.LineSymbol(statepen)
        Dim lineRend As New MapSuite.SymbolRenderer(lineSym)
        StateBordersThresholdLayer.SymbolRenderers.Add(lineRend)
        Layer.Thresholds.Add(StateBordersThresholdLayer)
    End Sub

    Private Sub RenderCounties(ByRef Layer As MapSuite.Layer)
        Fill_Color = Color.FromArgb(233, 232, 214)
        Layer.Name = "Counties"

        ' 8 down to 1 (bands 4 to 6). This overlaps states.shp between 8 and 2 with the same fill
        ' colour.
        Dim CountyThresholdLayer As New MapSuite.Threshold(Threshold4UpperLimit, Threshold6LowerLimit)
        Dim CountyRenderer As New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color)))
        CountyThresholdLayer.SymbolRenderers.Add(CountyRenderer)
        Layer.Thresholds.Add(CountyThresholdLayer)
    End Sub

    Private Sub RenderUrban_dtl(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Detailed Urban Areas"
        ' Alpha 200 light grey, so the land colour under the urban areas still shows.
        Fill_Color = Color.FromArgb(200, Color.LightGray)
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

        '<Large area polygon symbolgy>
        Dim urban_dtlbiaThresholdLayer As New MapSuite.Threshold(Threshold8UpperLimit, Threshold9LowerLimit)
        ' Bands 8 and 9 only, 0.5 down to 0.125. No urban fill appears at wider or closer zooms.
        urban_dtlbiaThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(urban_dtlbiaThresholdLayer)
    End Sub

#End Region

#Region "Rendering Layer for States"
    'States
    Private Sub RenderStates(ByRef Layer As MapSuite.Layer)
        Layer.Name = "States"

        Fill_Color = System.Drawing.Color.FromArgb(233, 232, 214)

        ' Any width down to 2 (bands -1 to 5).
        Dim stateThresholdLayer As New MapSuite.Threshold(Threshold_1UpperLimit, Threshold5LowerLimit)
        stateThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.AreaSymbol(New System.Drawing.SolidBrush(Fill_Color))))
        Layer.Thresholds.Add(stateThresholdLayer)
    End Sub

    Private Sub RenderStateText(ByRef Layer As MapSuite.Layer)
        Layer.Name = "State Name"

        Label_Color = Color.FromArgb(91, 91, 91)

        ' Abbreviations from the Abrv field at widths of 32 and above (bands -1 to 1).
        Dim endorseastatestext As New MapSuite.Threshold(Threshold_1UpperLimit, Threshold1LowerLimit)
        ' The empty SymbolRenderer draws nothing, so this layer contributes labels only.
        endorseastatestext.SymbolRenderers.Add(New MapSuite.SymbolRenderer)

        Dim statesLabelStyle3 As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color))
        ' The Abrv field supplies the short state labels shown in the widest views.
        Dim statesLabelRenderer3 As New MapSuite.LabelRenderer("Abrv", statesLabelStyle3)
        endorseastatestext.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        endorseastatestext.DefaultLabeler.AllowInterLayerOverlapping = False
        endorseastatestext.LabelRenderers.Add(statesLabelRenderer3)
        Layer.Thresholds.Add(endorseastatestext)

        ' From 32 down to 0.25 (bands 2 to 8), names come from the Name field instead.
        Dim endorseastatestext2 As New MapSuite.Threshold(Threshold1LowerLimit, Threshold8LowerLimit)
        endorseastatestext2.SymbolRenderers.Add(New MapSuite.SymbolRenderer)

        Dim statesLabelStyle As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color))
        Dim statesLabelRenderer As New MapSuite.LabelRenderer("Name", statesLabelStyle3)
        endorseastatestext2.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        endorseastatestext2.DefaultLabeler.AllowInterLayerOverlapping = False
        endorseastatestext2.LabelRenderers.Add(statesLabelRenderer)
        Layer.Thresholds.Add(endorseastatestext2)
    End Sub

    Private Sub RenderUSHigh1(ByRef Layer As MapSuite.Layer)
        Layer.Name = "US Highway"
        ' Interstate gold, 216, 171, 33, the same fill as the HighwayNetwork1 files and the class
        ' 10 tlka roads.
        Fill_Color = Color.FromArgb(216, 171, 33)
        Outline_Color = Color.DarkGray

        ' 180 down to 16 (bands 1 and 2) as a 2 px line on a 3 px outline, with no shields.
        Dim ushigh1ThresholdLayer As New MapSuite.Threshold(Threshold1UpperLimit, Threshold2LowerLimit)
        ' Two separate SymbolRenderers, outline then fill, built from plain pens instead of
        ' AddRoundDualLine, so these lines keep the default flat caps of a new Pen.
        ushigh1ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.LineSymbol(New Pen(Outline_Color, 3))))
        ushigh1ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.LineSymbol(New Pen(Fill_Color, 2))))
        Layer.Thresholds.Add(ushigh1ThresholdLayer)

        ' Band 3 (16 to 8) adds shields. highwaynetwork1_50m takes over at 8.
        Dim ushigh1ThresholdLayer2nd As New MapSuite.Threshold(Threshold3UpperLimit, Threshold3LowerLimit)
        ushigh1ThresholdLayer2nd.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.LineSymbol(New Pen(Outline_Color, 3))))
        ushigh1ThresholdLayer2nd.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.LineSymbol(New Pen(Fill_Color, 2))))
        ' Shields are sampled on a grid of 100, with random placement.
        SetDefaultLabelerForRoads(ushigh1ThresholdLayer2nd, 100, True)
        ' Shields come from GetRoadIconsForUSHigh1, whose icon values use the Admn_class and Name
        ' fields.
        ushigh1ThresholdLayer2nd.LabelRenderers.Add(GetRoadIconsForUSHigh1())
        Layer.Thresholds.Add(ushigh1ThresholdLayer2nd)
    End Sub

#End Region

#Region "Rendering Layer for Roads"
    'Roads
    Private Sub RenderLkaA10(ByRef Layer As MapSuite.Layer)
        ' Class 10 takes over from HighwayNetwork1 at 0.032 and keeps the interstate colours all
        ' the way down to 0.
        Layer.Name = "Highways (10)"

        Fill_Color = Color.FromArgb(216, 171, 33)
        Outline_Color = Color.DarkGray

        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        ' 0.032 down to 0 (bands 12 and 13): a 10 px fill on a 13 px outline, with one shield per
        ' name.
        Dim lkaa10ThresholdLayer As New MapSuite.Threshold(Threshold11LowerLimit, Threshold13LowerLimit)
        AddRoundDualLine(Fill_Color, 10, Outline_Color, 13, lkaa10ThresholdLayer)
        lkaa10ThresholdLayer.LabelRenderers.Add(GetHighwayIcons)
        lkaa10ThresholdLayer.DefaultLabeler.AllowDuplicate = False
        Layer.Thresholds.Add(lkaa10ThresholdLayer)
    End Sub

    Private Sub RenderLkaA20(ByRef Layer As MapSuite.Layer)
        ' Yellow 255, 255, 128, a stronger yellow than the class 30 fill 255, 255, 185.
        Fill_Color = Color.FromArgb(255, 255, 128)
        Outline_Color = Color.LightGray
        Label_Color = Color.Black
        Layer.Name = "Major Roads (20)"
        ' HighSpeed here, while classes 30, 40, 50, 60, 70 and 71 use HighQuality.
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        'ThresholdLayer<1>MaxExtent Threshold
        Dim lkaa20_1stThresholdLayer As New MapSuite.Threshold(Threshold12UpperLimit, Threshold13UpperLimit)
        ' Band 12, 0.032 to 0.016: a 9 px fill over a 12 px outline.
        AddRoundDualLine(Fill_Color, 9, Outline_Color, 12, lkaa20_1stThresholdLayer)
        lkaa20_1stThresholdLayer.LabelRenderers.Add(GetLKALabelRender(9))
        lkaa20_1stThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 10
        lkaa20_1stThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False
        lkaa20_1stThresholdLayer.DefaultLabeler.AllowOverlapping = False
        Layer.Thresholds.Add(lkaa20_1stThresholdLayer)

        'ThresholdLayer<2>
        Dim lkaa20_MajorThresholdLayer As New MapSuite.Threshold(Threshold13UpperLimit, Threshold13LowerLimit)
        ' Band 13, below 0.016, widens the line to 12 over 15 and keeps the 9-point labels.
        AddRoundDualLine(Fill_Color, 12, Outline_Color, 15, lkaa20_MajorThresholdLayer)
        lkaa20_MajorThresholdLayer.LabelRenderers.Add(GetLKALabelRender(9))
        lkaa20_MajorThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 2
        lkaa20_MajorThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False
        Layer.Thresholds.Add(lkaa20_MajorThresholdLayer)
    End Sub

    Private Sub RenderLkaA30(ByRef Layer As MapSuite.Layer)
        Fill_Color = Color.FromArgb(255, 255, 185)
        Outline_Color = Color.LightGray
        Label_Color = Color.Black
        Layer.Name = "Secondary Roads (30)"
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        'ThresholdLayer<1>
        Dim lkaa30_primaryThresholdLayer As New MapSuite.Threshold(Threshold12UpperLimit, Threshold13UpperLimit)
        ' Band 12: an 8 px fill over an 11 px outline, with 9-point names.
        AddRoundDualLine(Fill_Color, 8, Outline_Color, 11, lkaa30_primaryThresholdLayer)
        lkaa30_primaryThresholdLayer.LabelRenderers.Add(GetLKALabelRender(9))
        ' Grid 60 without randomizing. The band 13 threshold below sets its labeler directly
        ' instead of calling this helper.
        SetDefaultLabelerForRoads(lkaa30_primaryThresholdLayer, 60, False)
        Layer.Thresholds.Add(lkaa30_primaryThresholdLayer)

        'ThresholdLayer<2>
        Dim lkaa30_majorThresholdLayer As New MapSuite.Threshold(Threshold13UpperLimit, Threshold13LowerLimit)
        AddRoundDualLine(Fill_Color, 11, Outline_Color, 14, lkaa30_majorThresholdLayer)
        lkaa30_majorThresholdLayer.LabelRenderers.Add(GetLKALabelRender(9))
        lkaa30_majorThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 2
        lkaa30_majorThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False
        Layer.Thresholds.Add(lkaa30_majorThresholdLayer)
    End Sub

    Private Sub RenderLkaA40(ByRef Layer As MapSuite.Layer)
        Fill_Color = Color.White

        Outline_Color = System.Drawing.Color.DarkGray
        Label_Color = Color.Black
        Layer.Name = "Local Roads (40)"

        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        'ThresholdLayer<1>
        Dim lkaa40_1stThresholdLayer As New MapSuite.Threshold(Threshold10UpperLimit, Threshold11UpperLimit)
        ' Band 10, 0.125 to 0.062: a plain 1 px grey line with no white core, the widest view at
        ' which class 40 draws.
        lkaa40_1stThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.LineSymbol(New Pen(Drawing.Color.DarkGray, 1))))
        Layer.Thresholds.Add(lkaa40_1stThresholdLayer)

        ' Band 11: the first band with a white core, 3 px over 5 px, still without labels.
        Dim lkaa40_2ndThresholdLayer As New MapSuite.Threshold(Threshold11UpperLimit, Threshold12UpperLimit)
        AddRoundDualLine(Fill_Color, 3, Outline_Color, 5, lkaa40_2ndThresholdLayer)
        Layer.Thresholds.Add(lkaa40_2ndThresholdLayer)

        'ThresholdLayer<3>
        Dim lkaa40_nmthThresholdLayer As New MapSuite.Threshold(Threshold12UpperLimit, Threshold13UpperLimit)
        ' Band 12: 8 over 10 with 7.5-point names.
        AddRoundDualLine(Fill_Color, 8, Outline_Color, 10, lkaa40_nmthThresholdLayer)
        lkaa40_nmthThresholdLayer.LabelRenderers.Add(GetLKALabelRender(7.5))
        lkaa40_nmthThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 2
        SetDefaultLabelerForRoads(lkaa40_nmthThresholdLayer, 60, False)
        Layer.Thresholds.Add(lkaa40_nmthThresholdLayer)

        'ThresholdLayer<4>
        Dim lkaa40_6thThresholdLayer As New MapSuite.Threshold(Threshold13UpperLimit, Threshold13LowerLimit)
        AddRoundDualLine(Fill_Color, 9, Outline_Color, 12, lkaa40_6thThresholdLayer)
        lkaa40_6thThresholdLayer.LabelRenderers.Add(GetLKALabelRender(8))
        lkaa40_6thThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 2
        ' Band 13 uses a grid of 125, about twice the 60 used in band 12.
        SetDefaultLabelerForRoads(lkaa40_6thThresholdLayer, 125, False)
        Layer.Thresholds.Add(lkaa40_6thThresholdLayer)
    End Sub


    Private Sub RenderLkaA50(ByRef Layer As MapSuite.Layer)
        Fill_Color = Color.White
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.Name = "Vehicular Trail (50)"
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        'ThresholdLayer<2>
        Dim lkaa50_SettlementThresholdLayer As New MapSuite.Threshold(Threshold11UpperLimit, Threshold12UpperLimit)
        ' Band 11, 2 over 4. Class 50 starts one band later than class 40 and has no plain-line
        ' stage.
        AddRoundDualLine(Fill_Color, 2, Outline_Color, 4, lkaa50_SettlementThresholdLayer)
        Layer.Thresholds.Add(lkaa50_SettlementThresholdLayer)

        'ThresholdLayer<3>
        Dim lkaa50_nmthThresholdLayer As New MapSuite.Threshold(Threshold12UpperLimit, Threshold13UpperLimit)
        AddRoundDualLine(Fill_Color, 8, Outline_Color, 10, lkaa50_nmthThresholdLayer)
        lkaa50_nmthThresholdLayer.LabelRenderers.Add(GetLKALabelRender(7.5))
        lkaa50_nmthThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 2
        SetDefaultLabelerForRoads(lkaa50_nmthThresholdLayer, 60, False)
        Layer.Thresholds.Add(lkaa50_nmthThresholdLayer)

        'ThresholdLayer<4>
        Dim lkaa50_9thThresholdLayer As New MapSuite.Threshold(Threshold13UpperLimit, Threshold13LowerLimit)
        AddRoundDualLine(Fill_Color, 9, Outline_Color, 12, lkaa50_9thThresholdLayer)
        lkaa50_9thThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 2
        lkaa50_9thThresholdLayer.LabelRenderers.Add(GetLKALabelRender(8))
        SetDefaultLabelerForRoads(lkaa50_9thThresholdLayer, 125, False)
        Layer.Thresholds.Add(lkaa50_9thThresholdLayer)
    End Sub


    Private Sub RenderLkaA60(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Special Roads (60)"

        Fill_Color = System.Drawing.Color.White
        Outline_Color = System.Drawing.Color.DarkGray
        Label_Color = Color.Black

        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        'ThresholdLayer<1> Minor Highway
        Dim lkaa60_MajorThresholdLayer As New MapSuite.Threshold(Threshold12UpperLimit, Threshold13UpperLimit)
        ' Bands 12 and 13 only, with the same widths and label sizes as classes 50 and 70.
        AddRoundDualLine(Fill_Color, 8, Outline_Color, 10, lkaa60_MajorThresholdLayer)
        lkaa60_MajorThresholdLayer.LabelRenderers.Add(GetLKALabelRender(7.5))
        lkaa60_MajorThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 2
        SetDefaultLabelerForRoads(lkaa60_MajorThresholdLayer, 60, False)
        Layer.Thresholds.Add(lkaa60_MajorThresholdLayer)

        'ThresholdLayer<2>
        Dim lkaa60_SettlementThresholdLayer As New MapSuite.Threshold(Threshold13UpperLimit, Threshold13LowerLimit)
        AddRoundDualLine(Fill_Color, 9, Outline_Color, 12, lkaa60_SettlementThresholdLayer)
        lkaa60_SettlementThresholdLayer.LabelRenderers.Add(GetLKALabelRender(8))
        lkaa60_SettlementThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 2
        SetDefaultLabelerForRoads(lkaa60_SettlementThresholdLayer, 125, False)
        Layer.Thresholds.Add(lkaa60_SettlementThresholdLayer)
    End Sub

    Private Sub RenderLkaA65(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Ferry Crossings (65)"
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        'ThresholdLayer<1> Minor Highway
        Dim lkaa65_MajorThresholdLayer As New MapSuite.Threshold(Threshold10UpperLimit, Threshold11LowerLimit)
        ' Bands 10 and 11, 0.125 to 0.032, as a 1 px grey-brown line.
        Dim ferrypen As New System.Drawing.Pen(Drawing.Color.FromArgb(170, 164, 154), 1.0F)
        lkaa65_MajorThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.LineSymbol(ferrypen)))
        Layer.Thresholds.Add(lkaa65_MajorThresholdLayer)

        'ThresholdLayer<2>
        Dim lkaa65_SettlementThresholdLayer As New MapSuite.Threshold(Threshold12UpperLimit, Threshold13LowerLimit)
        ' Bands 12 and 13 use one 12 px round-capped brown line from the pen cache, with no
        ' outline.
        lkaa65_SettlementThresholdLayer.SymbolRenderers.Add(GetRoundLineSymbol(Drawing.Color.Brown, 12))
        lkaa65_SettlementThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 1
        lkaa65_SettlementThresholdLayer.LabelRenderers.Add(GetLKALabelRender(9))
        lkaa65_SettlementThresholdLayer.DefaultLabeler.AllowDuplicate = False
        lkaa65_SettlementThresholdLayer.DefaultLabeler.AllowOverlapping = True
        lkaa65_SettlementThresholdLayer.DefaultLabeler.Randomize = True
        Layer.Thresholds.Add(lkaa65_SettlementThresholdLayer)
    End Sub

    Private Sub RenderLkaA70(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Other Roads (70)"
        Fill_Color = Color.White
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        'ThresholdLayer<2>
        Dim lkaa70_SettlementThresholdLayer As New MapSuite.Threshold(Threshold12UpperLimit, Threshold13UpperLimit)
        AddRoundDualLine(Fill_Color, 8, Outline_Color, 10, lkaa70_SettlementThresholdLayer)
        lkaa70_SettlementThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 2

        lkaa70_SettlementThresholdLayer.LabelRenderers.Add(GetLKALabelRender(7.5))
        SetDefaultLabelerForRoads(lkaa70_SettlementThresholdLayer, 60, False)
        Layer.Thresholds.Add(lkaa70_SettlementThresholdLayer)

        'ThresholdLayer<3>
        Dim lkaa70_nmthThresholdLayer As New MapSuite.Threshold(Threshold13UpperLimit, Threshold13LowerLimit)
        AddRoundDualLine(Fill_Color, 9, Outline_Color, 12, lkaa70_nmthThresholdLayer)
        lkaa70_nmthThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 2
        lkaa70_nmthThresholdLayer.LabelRenderers.Add(GetLKALabelRender(8))
        SetDefaultLabelerForRoads(lkaa70_nmthThresholdLayer, 125, False)
        Layer.Thresholds.Add(lkaa70_nmthThresholdLayer)
    End Sub

    Private Sub RenderLkaA71(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Pedestrian Way (71)"
        Fill_Color = Color.LightGray
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        'ThresholdLayer<3>
        Dim lkaa71_09thThresholdLayer As New MapSuite.Threshold(Threshold13UpperLimit, Threshold13LowerLimit)
        ' Class 71 draws only in band 13, below 0.016, as a 5 px light grey line over 7 px of dark
        ' grey.
        AddRoundDualLine(Fill_Color, 5, Outline_Color, 7, lkaa71_09thThresholdLayer)
        lkaa71_09thThresholdLayer.LabelRenderers.Add(GetLKALabelRender(8))
        lkaa71_09thThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 1
        lkaa71_09thThresholdLayer.DefaultLabeler.AllowDuplicate = False
        lkaa71_09thThresholdLayer.DefaultLabeler.AllowOverlapping = True
        lkaa71_09thThresholdLayer.DefaultLabeler.Randomize = True
        Layer.Thresholds.Add(lkaa71_09thThresholdLayer)
    End Sub


    Private Sub RenderHighWayNetwork1(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Interstates"
        Fill_Color = Color.FromArgb(216, 171, 33)
        Outline_Color = Color.DarkGray
        ' LabelOrder values across layers are: major cities -4, medium cities -3, interstates -2,
        ' small cities -1. Keep them in that relative order.
        Layer.LabelOrder = -2
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        '<Road line symbolgy>
        Dim Highwaynetwork1Highlight5ThresholdLayer As New MapSuite.Threshold(Threshold7LowerLimit, Threshold8LowerLimit)
        ' Band 8, 0.5 to 0.25: fill 4 over outline 7. The widths step up to 6 over 9 in bands 9
        ' and 10 and to 8 over 11 in band 11.
        AddRoundDualLine(Fill_Color, 4, Outline_Color, 7, Highwaynetwork1Highlight5ThresholdLayer)
        ' Grid 200 with random placement for the shields. Each of the three thresholds calls
        ' GetRoadIcons, so each gets its own renderer and freshly loaded bitmaps.
        SetDefaultLabelerForRoads(Highwaynetwork1Highlight5ThresholdLayer, 200, True)
        Highwaynetwork1Highlight5ThresholdLayer.LabelRenderers.Add(GetRoadIcons)
        Layer.Thresholds.Add(Highwaynetwork1Highlight5ThresholdLayer)

        '<Road line symbolgy>
        Dim Highwaynetwork1Highlight4ThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold10LowerLimit)
        AddRoundDualLine(Fill_Color, 6, Outline_Color, 9, Highwaynetwork1Highlight4ThresholdLayer)
        SetDefaultLabelerForRoads(Highwaynetwork1Highlight4ThresholdLayer, 200, True)
        Highwaynetwork1Highlight4ThresholdLayer.LabelRenderers.Add(GetRoadIcons)
        Layer.Thresholds.Add(Highwaynetwork1Highlight4ThresholdLayer)

        '<Road line symbolgy>
        Dim Highwaynetwork1Highlight3ThresholdLayer As New MapSuite.Threshold(Threshold10LowerLimit, Threshold11LowerLimit)
        AddRoundDualLine(Fill_Color, 8, Outline_Color, 11, Highwaynetwork1Highlight3ThresholdLayer)
        SetDefaultLabelerForRoads(Highwaynetwork1Highlight3ThresholdLayer, 200, True)
        Highwaynetwork1Highlight3ThresholdLayer.LabelRenderers.Add(GetRoadIcons)
        Layer.Thresholds.Add(Highwaynetwork1Highlight3ThresholdLayer)
    End Sub

    Private Sub Renderhighwaynetwork1_50m(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Interstates"
        Fill_Color = Color.FromArgb(216, 171, 33)
        Outline_Color = Color.DarkGray
        Layer.LabelOrder = -2
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        Dim ThresholdLayer1000 As New MapSuite.Threshold(Threshold1UpperLimit, Threshold3LowerLimit)
        AddRoundDualLine(Fill_Color, 2.5, Outline_Color, 4.5, ThresholdLayer1000)

        '<Road line symbolgy>
        Dim Highwaynetwork1Highlight5ThresholdLayer As New MapSuite.Threshold(Threshold4UpperLimit, Threshold4LowerLimit)
        ' Band 4 only, 8 down to 4: 2.5 over 4.5 with shields.
        AddRoundDualLine(Fill_Color, 2.5, Outline_Color, 4.5, Highwaynetwork1Highlight5ThresholdLayer)
        Highwaynetwork1Highlight5ThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = True
        SetDefaultLabelerForRoads(Highwaynetwork1Highlight5ThresholdLayer, 200, True)
        Highwaynetwork1Highlight5ThresholdLayer.LabelRenderers.Add(GetRoadIcons)
        Layer.Thresholds.Add(Highwaynetwork1Highlight5ThresholdLayer)
    End Sub

    Private Sub Renderhighwaynetwork1_10m(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Interstates"
        Fill_Color = Color.FromArgb(216, 171, 33)
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.LabelOrder = -2
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        '<Road line symbolgy>
        Dim Highwaynetwork1Highlight6ThresholdLayer As New MapSuite.Threshold(Threshold4LowerLimit, Threshold7LowerLimit)
        ' Bands 5 to 7, 4 down to 0.5: 3.5 over 5.5 with shields.
        AddRoundDualLine(Fill_Color, 3.5, Outline_Color, 5.5, Highwaynetwork1Highlight6ThresholdLayer)
        SetDefaultLabelerForRoads(Highwaynetwork1Highlight6ThresholdLayer, 200, True)
        Highwaynetwork1Highlight6ThresholdLayer.LabelRenderers.Add(GetRoadIcons)
        Layer.Thresholds.Add(Highwaynetwork1Highlight6ThresholdLayer)
    End Sub

    Private Sub RenderHighWayNetwork2_1b(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Primary Roads"
        ' A paler yellow, 239, 232, 119, marks primary roads apart from the interstate gold.
        Fill_Color = Color.FromArgb(239, 232, 119)
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        '<Road line symbolgy>
        Dim highwaynetwork2_1_Highlight7ThresholdLayer As New MapSuite.Threshold(Threshold3UpperLimit, Threshold4LowerLimit)
        ' Bands 3 and 4, 16 down to 4: a thin 1 px line in the outline colour, with no fill or
        ' shields.
        highwaynetwork2_1_Highlight7ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(New MapSuite.LineSymbol(New Pen(Outline_Color, 1))))
        Layer.Thresholds.Add(highwaynetwork2_1_Highlight7ThresholdLayer)

        '<Road line symbolgy>
        Dim highwaynetwork2_1_Highlight6ThresholdLayer As New MapSuite.Threshold(Threshold5UpperLimit, Threshold8LowerLimit)
        ' Bands 5 to 8, 4 down to 0.25: 2 over 4 with shields.
        AddRoundDualLine(Fill_Color, 2, Outline_Color, 4, highwaynetwork2_1_Highlight6ThresholdLayer)
        SetDefaultLabelerForRoads(highwaynetwork2_1_Highlight6ThresholdLayer, 200, True)
        highwaynetwork2_1_Highlight6ThresholdLayer.LabelRenderers.Add(GetRoadIcons)
        Layer.Thresholds.Add(highwaynetwork2_1_Highlight6ThresholdLayer)

        '<Road line symbolgy>
        Dim highwaynetwork2_1_Highlight5ThresholdLayer As New MapSuite.Threshold(Threshold9UpperLimit, Threshold9LowerLimit)
        AddRoundDualLine(Fill_Color, 3, Outline_Color, 6, highwaynetwork2_1_Highlight5ThresholdLayer)
        SetDefaultLabelerForRoads(highwaynetwork2_1_Highlight5ThresholdLayer, 200, True)
        highwaynetwork2_1_Highlight5ThresholdLayer.LabelRenderers.Add(GetRoadIcons)
        Layer.Thresholds.Add(highwaynetwork2_1_Highlight5ThresholdLayer)

        '<Road line symbolgy>
        Dim highwaynetwork2_1_Highlight4ThresholdLayer As New MapSuite.Threshold(Threshold10UpperLimit, Threshold10LowerLimit)
        ' Band 10: 5 over 8, labelled with LNAME text in 6 point instead of shields.
        AddRoundDualLine(Fill_Color, 5, Outline_Color, 8, highwaynetwork2_1_Highlight4ThresholdLayer)
        highwaynetwork2_1_Highlight4ThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 10
        highwaynetwork2_1_Highlight4ThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False

        ' The 0 and -1 offset the text by 0 in x and -1 in y, the same offset GetLKALabelRender
        ' uses for road names.
        Dim highwaynetwork2_1_Highlight4LabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 6, Drawing.FontStyle.Regular), New System.Drawing.SolidBrush(Label_Color), 0, -1)
        Dim highwaynetwork2_1_Highlight4LabelRenderer As New MapSuite.LabelRenderer("LNAME", highwaynetwork2_1_Highlight4LabelSymbol)

        highwaynetwork2_1_Highlight4ThresholdLayer.DefaultLabeler.AllowOverlapping = False
        highwaynetwork2_1_Highlight4ThresholdLayer.LabelRenderers.Add(highwaynetwork2_1_Highlight4LabelRenderer)
        Layer.Thresholds.Add(highwaynetwork2_1_Highlight4ThresholdLayer)

        '<Road line symbolgy>
        Dim highwaynetwork2_1_Highlight3ThresholdLayer As New MapSuite.Threshold(Threshold11UpperLimit, Threshold11LowerLimit)
        ' Band 11: 8 over 11 with 7-point names.
        AddRoundDualLine(Fill_Color, 8, Outline_Color, 11, highwaynetwork2_1_Highlight3ThresholdLayer)
        highwaynetwork2_1_Highlight3ThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 10
        highwaynetwork2_1_Highlight3ThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim highwaynetwork2_1_Highlight3LabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 7, Drawing.FontStyle.Regular), New System.Drawing.SolidBrush(Label_Color), 0, -1)
        Dim highwaynetwork2_1_Highlight3LabelRenderer As New MapSuite.LabelRenderer("LNAME", highwaynetwork2_1_Highlight3LabelSymbol)

        highwaynetwork2_1_Highlight3ThresholdLayer.DefaultLabeler.AllowOverlapping = False
        highwaynetwork2_1_Highlight3ThresholdLayer.LabelRenderers.Add(highwaynetwork2_1_Highlight3LabelRenderer)
        Layer.Thresholds.Add(highwaynetwork2_1_Highlight3ThresholdLayer)
    End Sub

    Private Sub RenderHighWayNetwork2_2(ByRef Layer As MapSuite.Layer)

        Layer.Name = "Primary Roads"
        Fill_Color = Color.FromArgb(239, 232, 119)
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        '<Road line symbolgy>
        Dim highwaynetwork2_2_Highlight2ThresholdLayer As New MapSuite.Threshold(Threshold5LowerLimit, Threshold7LowerLimit)
        ' Bands 6 and 7, 2 down to 0.5: 1 over 3 with no shields.
        AddRoundDualLine(Fill_Color, 1, Outline_Color, 3, highwaynetwork2_2_Highlight2ThresholdLayer)
        Layer.Thresholds.Add(highwaynetwork2_2_Highlight2ThresholdLayer)

        '<Road line symbolgy>
        Dim highwaynetwork2_2_Highlight1ThresholdLayer As New MapSuite.Threshold(Threshold8UpperLimit, Threshold8LowerLimit)
        AddRoundDualLine(Fill_Color, 1, Outline_Color, 3, highwaynetwork2_2_Highlight1ThresholdLayer)
        SetDefaultLabelerForRoads(highwaynetwork2_2_Highlight1ThresholdLayer, 200, True)
        highwaynetwork2_2_Highlight1ThresholdLayer.LabelRenderers.Add(GetRoadIcons)
        Layer.Thresholds.Add(highwaynetwork2_2_Highlight1ThresholdLayer)

        '<Road line symbolgy>
        Dim highwaynetwork2_2_Highlight5ThresholdLayer As New MapSuite.Threshold(Threshold9UpperLimit, Threshold9LowerLimit)
        ' Band 9 widens to 2 over 5 and keeps the shields.
        AddRoundDualLine(Fill_Color, 2, Outline_Color, 5, highwaynetwork2_2_Highlight5ThresholdLayer)
        SetDefaultLabelerForRoads(highwaynetwork2_2_Highlight5ThresholdLayer, 200, True)
        highwaynetwork2_2_Highlight5ThresholdLayer.LabelRenderers.Add(GetRoadIcons)
        Layer.Thresholds.Add(highwaynetwork2_2_Highlight5ThresholdLayer)

        '<Road line symbolgy>
        Dim highwaynetwork2_2_Highlight4ThresholdLayer As New MapSuite.Threshold(Threshold10UpperLimit, Threshold10LowerLimit)
        AddRoundDualLine(Fill_Color, 5, Outline_Color, 8, highwaynetwork2_2_Highlight4ThresholdLayer)
        highwaynetwork2_2_Highlight4ThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 10
        highwaynetwork2_2_Highlight4ThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim highwaynetwork2_2_Highlight4LabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 6, Drawing.FontStyle.Regular), New System.Drawing.SolidBrush(Label_Color), 0, -1)
        Dim highwaynetwork2_2_Highlight4LabelRenderer As New MapSuite.LabelRenderer("LNAME", highwaynetwork2_2_Highlight4LabelSymbol)

        highwaynetwork2_2_Highlight4ThresholdLayer.DefaultLabeler.AllowOverlapping = False
        highwaynetwork2_2_Highlight4ThresholdLayer.LabelRenderers.Add(highwaynetwork2_2_Highlight4LabelRenderer)
        Layer.Thresholds.Add(highwaynetwork2_2_Highlight4ThresholdLayer)

        '<Road line symbolgy>
        Dim highwaynetwork2_2_Highlight3ThresholdLayer As New MapSuite.Threshold(Threshold11UpperLimit, Threshold11LowerLimit)
        ' Band 11: 7 over 10, one pixel narrower than the 8 over 11 that HighwayNetwork2_1b draws
        ' in the same band.
        AddRoundDualLine(Fill_Color, 7, Outline_Color, 10, highwaynetwork2_2_Highlight3ThresholdLayer)
        highwaynetwork2_2_Highlight3ThresholdLayer.DefaultLabeler.TextLineSegmentRatio = 10
        highwaynetwork2_2_Highlight3ThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim highwaynetwork2_2_Highlight3LabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 7, Drawing.FontStyle.Regular), New System.Drawing.SolidBrush(Label_Color), 0, -1)
        Dim highwaynetwork2_2_Highlight3LabelRenderer As New MapSuite.LabelRenderer("LNAME", highwaynetwork2_2_Highlight3LabelSymbol)

        highwaynetwork2_2_Highlight3ThresholdLayer.DefaultLabeler.AllowOverlapping = False
        highwaynetwork2_2_Highlight3ThresholdLayer.LabelRenderers.Add(highwaynetwork2_2_Highlight3LabelRenderer)
        Layer.Thresholds.Add(highwaynetwork2_2_Highlight3ThresholdLayer)
    End Sub
#End Region

#Region "Rendering Layer for Cities Town and Text"

    'Cities Town and Text
    Private Sub RenderCountryCities(ByRef Layer As MapSuite.Layer)
        Layer.Name = "International cities"
        Fill_Color = Color.FromArgb(216, 95, 95)
        Outline_Color = Color.Black
        Label_Color = Color.Black

        ' 180 down to 0 (bands 1 to 13).
        Dim countrycitiesThresholdLayer As New MapSuite.Threshold(Threshold1UpperLimit, Threshold13LowerLimit)
        ' A size 4 circle with a red fill and a 2 px black outline.
        Dim countrycitiesPointSymbol As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 4)
        countrycitiesThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(countrycitiesPointSymbol))
        countrycitiesThresholdLayer.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.RightMiddle
        countrycitiesThresholdLayer.DefaultLabeler.BestPlacement = False
        countrycitiesThresholdLayer.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim CountrycitiesLabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 11, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color), -8, -7)
        CountrycitiesLabelSymbol.HaloPen = New Pen(Drawing.Color.White, 0.5F)

        ' Labels read city_name, while the US city files read areaname or name.
        Dim CountrycitiesLabel As New MapSuite.LabelRenderer("city_name", CountrycitiesLabelSymbol)
        countrycitiesThresholdLayer.LabelRenderers.Add(CountrycitiesLabel)
        Layer.Thresholds.Add(countrycitiesThresholdLayer)
    End Sub

    Private Sub RenderCities_a(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Major cities"
        Fill_Color = Color.FromArgb(216, 95, 95)
        Outline_Color = Color.Black
        Label_Color = Color.Black
        Layer.LabelOrder = -4

        ' Band 1 (180 to 32) shows 4 px dots with 11-point names.
        Dim cities_aThresholdLayerCapitalLabel As New MapSuite.Threshold(Threshold1UpperLimit, Threshold1LowerLimit)
        ' Band 1 uses size 4 dots with 11-point names.
        Dim cities_aPointSymbolCapital As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 4)
        cities_aThresholdLayerCapitalLabel.SymbolRenderers.Add(New MapSuite.SymbolRenderer(cities_aPointSymbolCapital))
        cities_aThresholdLayerCapitalLabel.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.RightMiddle
        cities_aThresholdLayerCapitalLabel.DefaultLabeler.BestPlacement = False
        cities_aThresholdLayerCapitalLabel.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim CapitalCitiesLabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 11, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color), -8, -7)
        CapitalCitiesLabelSymbol.HaloPen = New Pen(Drawing.Color.White, 0.5F)
        Dim CapitalCityLabel As New MapSuite.LabelRenderer("areaname", CapitalCitiesLabelSymbol)
        cities_aThresholdLayerCapitalLabel.LabelRenderers.Add(CapitalCityLabel)
        Layer.Thresholds.Add(cities_aThresholdLayerCapitalLabel)

        '<Capital city and state/Province>
        Dim cities_aThresholdLayerCapitalsspdcty As New MapSuite.Threshold(Threshold1LowerLimit, Threshold5LowerLimit)
        ' Bands 2 to 5, 32 down to 2: larger size 6 dots with 13-point names.
        Dim cities_aPointSymbolCapitalsspdcty As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 6)
        cities_aThresholdLayerCapitalsspdcty.SymbolRenderers.Add(New MapSuite.SymbolRenderer(cities_aPointSymbolCapitalsspdcty))
        cities_aThresholdLayerCapitalsspdcty.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.RightMiddle
        cities_aThresholdLayerCapitalsspdcty.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim CapitalspdctyLabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 13, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color), -10, -10)
        CapitalspdctyLabelSymbol.HaloPen = New Pen(Drawing.Color.White, 0.5F)
        Dim CapitalCitySpdctyLabel As New MapSuite.LabelRenderer("areaname", CapitalspdctyLabelSymbol)
        cities_aThresholdLayerCapitalsspdcty.LabelRenderers.Add(CapitalCitySpdctyLabel)
        Layer.Thresholds.Add(cities_aThresholdLayerCapitalsspdcty)

        '<2nd city above state Capital>
        Dim cities_a2ndThresholdLayerLabel As New MapSuite.Threshold(Threshold5LowerLimit, Threshold7LowerLimit)
        ' From 2 down to 0.5 (bands 6 and 7) the dot is dropped. The empty renderer leaves names
        ' only, at 14 point.
        cities_a2ndThresholdLayerLabel.SymbolRenderers.Add(New MapSuite.SymbolRenderer())
        cities_a2ndThresholdLayerLabel.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        cities_a2ndThresholdLayerLabel.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim MajorCitiesLabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 14, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color), 0, 0)
        MajorCitiesLabelSymbol.HaloPen = New Pen(Drawing.Color.White, 0.5F)
        Dim MajorCityLabel As New MapSuite.LabelRenderer("areaname", MajorCitiesLabelSymbol)
        cities_a2ndThresholdLayerLabel.LabelRenderers.Add(MajorCityLabel)
        Layer.Thresholds.Add(cities_a2ndThresholdLayerLabel)

        '<3rd city above state Capital>
        Dim cities_a3ndThresholdLayerLabel As New MapSuite.Threshold(Threshold7LowerLimit, Threshold9LowerLimit)
        ' Bands 8 and 9, 0.5 to 0.125: 16-point names with a thinner 0.25 px halo. Below 0.125,
        ' major cities show nothing.
        cities_a3ndThresholdLayerLabel.SymbolRenderers.Add(New MapSuite.SymbolRenderer())
        cities_a3ndThresholdLayerLabel.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        cities_a3ndThresholdLayerLabel.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim LabelSymbolMed As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 16, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color), 0, 0)
        LabelSymbolMed.HaloPen = New Pen(Drawing.Color.White, 0.25F)
        Dim LabelRendererMed As New MapSuite.LabelRenderer("areaname", LabelSymbolMed)
        cities_a3ndThresholdLayerLabel.LabelRenderers.Add(LabelRendererMed)
        Layer.Thresholds.Add(cities_a3ndThresholdLayerLabel)
    End Sub

    Private Sub RenderCities_b(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Medium cities"
        Fill_Color = Color.FromArgb(216, 95, 95)
        Outline_Color = Color.Black
        Label_Color = Color.Black
        Layer.LabelOrder = -3

        ' Starts at 32, one band later than cities_a, with dots in bands 2 to 5 and 12-point names
        ' only down to 0.125.
        Dim cities_bThresholdLayerCapitalLabel As New MapSuite.Threshold(Threshold1LowerLimit, Threshold5LowerLimit)
        ' Size 4 dots, against size 6 for major cities in the same bands.
        Dim cities_bPointSymbolCapital As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 4)
        cities_bThresholdLayerCapitalLabel.SymbolRenderers.Add(New MapSuite.SymbolRenderer(cities_bPointSymbolCapital))
        cities_bThresholdLayerCapitalLabel.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.RightMiddle
        cities_bThresholdLayerCapitalLabel.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim CapitalCitiesLabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 11, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color), -10, -8)
        CapitalCitiesLabelSymbol.HaloPen = New Pen(Drawing.Color.White, 0.25F)
        Dim CapitalCityLabel As New MapSuite.LabelRenderer("areaname", CapitalCitiesLabelSymbol)
        cities_bThresholdLayerCapitalLabel.LabelRenderers.Add(CapitalCityLabel)
        Layer.Thresholds.Add(cities_bThresholdLayerCapitalLabel)

        '<2nd city above state Capital>
        Dim cities_b2ndThresholdLayerLabel As New MapSuite.Threshold(Threshold5LowerLimit, Threshold7LowerLimit)
        ' Bands 6 and 7 show names only, in 12 point.
        cities_b2ndThresholdLayerLabel.SymbolRenderers.Add(New MapSuite.SymbolRenderer())
        cities_b2ndThresholdLayerLabel.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        cities_b2ndThresholdLayerLabel.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim LabelSymbol As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 12, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color), 0, 0)
        LabelSymbol.HaloPen = New Pen(Drawing.Color.White, 0.25F)
        Dim LabelRenderer As New MapSuite.LabelRenderer("areaname", LabelSymbol)
        cities_b2ndThresholdLayerLabel.LabelRenderers.Add(LabelRenderer)
        Layer.Thresholds.Add(cities_b2ndThresholdLayerLabel)

        '<3rd city above state Capital>
        Dim cities_b3ndThresholdLayerLabel As New MapSuite.Threshold(Threshold7LowerLimit, Threshold9LowerLimit)
        ' Bands 8 and 9 keep 12 point. cities_b draws nothing above 32 or below 0.125.
        cities_b3ndThresholdLayerLabel.SymbolRenderers.Add(New MapSuite.SymbolRenderer())
        cities_b3ndThresholdLayerLabel.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        cities_b3ndThresholdLayerLabel.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim LabelSymbolMed As New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 12, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Label_Color), 0, 0)
        LabelSymbolMed.HaloPen = New Pen(Drawing.Color.White, 0.25F)
        Dim LabelRendererMed As New MapSuite.LabelRenderer("areaname", LabelSymbolMed)
        cities_b3ndThresholdLayerLabel.LabelRenderers.Add(LabelRendererMed)
        Layer.Thresholds.Add(cities_b3ndThresholdLayerLabel)
    End Sub

    Private Sub RenderCities_c2(ByRef Layer As MapSuite.Layer)
        Fill_Color = Color.FromArgb(226, 147, 147)
        Label_Color = Color.Black
        Layer.Name = "Small Cities"
        Layer.LabelOrder = -1
        ' Band 4 only (8 to 4).
        Dim s As New MapSuite.Threshold(Threshold4UpperLimit, Threshold4LowerLimit)
        ' A Pen given no width is 1 px wide, so these dots have a thinner outline than the 2 px
        ' ones on the larger city dots.
        Dim ps As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Drawing.Color.Black), New SolidBrush(Fill_Color), 4)
        Dim sr As New MapSuite.SymbolRenderer(ps)
        s.SymbolRenderers.Add(sr)
        s.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.BottomRight

        ' The -5 and 3 offset the 10-point names from the dot.
        Dim ts As New MapSuite.TextSymbol(New Font("Arial", 10, FontStyle.Bold), New SolidBrush(Label_Color), -5, 3)
        ts.HaloPen = New Pen(Drawing.Color.White, 0.5F)
        Dim lr As New MapSuite.LabelRenderer("areaname", ts)
        s.LabelRenderers.Add(lr)
        s.DefaultLabeler.AllowInterLayerOverlapping = False
        Layer.Thresholds.Add(s)
    End Sub

    Private Sub RenderCities_c(ByRef Layer As MapSuite.Layer)
        Fill_Color = Color.FromArgb(242, 236, 223)
        Outline_Color = Color.Transparent
        Label_Color = Color.Black
        Layer.Name = "Small Cities "
        Layer.LabelOrder = -1

        '<Small Cities>
        Dim CityMarkerSymbolCollection As New MapSuite.SymbolCollection
        ' A SymbolRenderer over an empty SymbolCollection draws no marker, so both thresholds of
        ' this layer show names alone.
        Dim AreaSymbol As New MapSuite.SymbolRenderer(CityMarkerSymbolCollection)

        ' 4 down to 1 (bands 5 and 6).
        Dim ThresholdLayer1000 As New MapSuite.Threshold(Threshold4LowerLimit, Threshold6LowerLimit)
        ThresholdLayer1000.SymbolRenderers.Add(AreaSymbol)
        Dim textsymbole As New MapSuite.TextSymbol(New Font("Arial", 10, FontStyle.Bold), New SolidBrush(Label_Color), 4, 0)
        textsymbole.Mask = New MapSuite.AreaSymbol(New Pen(Outline_Color), New SolidBrush(Fill_Color))
        textsymbole.HasMask = False
        textsymbole.HaloPen = New Pen(Drawing.Color.White, 0.5F)
        Dim NameHideThresholdLayerLabelsRend As New MapSuite.LabelRenderer("areaname", textsymbole)
        ThresholdLayer1000.LabelRenderers.Add(NameHideThresholdLayerLabelsRend)
        ThresholdLayer1000.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        ThresholdLayer1000.DefaultLabeler.AllowInterLayerOverlapping = False
        Layer.Thresholds.Add(ThresholdLayer1000)

        'Town Label name
        Dim TownSymbolCollection As New MapSuite.SymbolCollection
        Dim SmallTownsSymbol As New MapSuite.SymbolRenderer(TownSymbolCollection)
        ' 1 down to 0.032 (bands 7 to 11). Nothing from this layer shows below 0.032.
        Dim ThresholdLayer500 As New MapSuite.Threshold(Threshold7UpperLimit, Threshold11LowerLimit)
        ThresholdLayer500.SymbolRenderers.Add(SmallTownsSymbol)
        ThresholdLayer500.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        ThresholdLayer500.DefaultLabeler.AllowInterLayerOverlapping = False
        ' 11 point in bands 7 to 11, one point larger than the 10 point used from 4 down to 1.
        Dim textsymbole2 As New MapSuite.TextSymbol(New Font("Arial", 11, FontStyle.Bold), New SolidBrush(Label_Color), 4, 0)
        textsymbole2.Mask = New MapSuite.AreaSymbol(New Pen(Outline_Color), New SolidBrush(Fill_Color))
        textsymbole2.HasMask = False
        textsymbole2.HaloPen = New Pen(Drawing.Color.White, 0.5F)
        Dim NameHideThresholdLayerLabelsRend2 As New MapSuite.LabelRenderer("areaname", textsymbole2)
        ThresholdLayer500.LabelRenderers.Add(NameHideThresholdLayerLabelsRend2)
        ThresholdLayer500.DefaultLabeler.AllowInterLayerOverlapping = False
        Layer.Thresholds.Add(ThresholdLayer500)
    End Sub

    Private Sub RenderCities_d(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Towns"

        Label_Color = Color.Black
        Fill_Color = Color.FromArgb(242, 236, 223)
        Outline_Color = Color.Transparent

        ' Same bands as cities_c: 4 to 1, then 1 to 0.032. Labels come from "name" here, not
        ' "areaname".
        Dim ThresholdLayer1000 As New MapSuite.Threshold(Threshold4LowerLimit, Threshold6LowerLimit)
        Dim TownSymbolCollection As New MapSuite.SymbolCollection
        Dim SmallTownsSymbol As New MapSuite.SymbolRenderer(TownSymbolCollection)
        ThresholdLayer1000.SymbolRenderers.Add(SmallTownsSymbol)
        Layer.Thresholds.Add(ThresholdLayer1000)
        ThresholdLayer1000.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        ThresholdLayer1000.DefaultLabeler.AllowInterLayerOverlapping = False
        ' 9 point here and 10 in the closer range, one point smaller than cities_c at each range.
        Dim textsymbole3 As New MapSuite.TextSymbol(New Font("Arial", 9, FontStyle.Bold), New SolidBrush(Label_Color), 4, 0)
        textsymbole3.Mask = New MapSuite.AreaSymbol(New Pen(Outline_Color), New SolidBrush(Fill_Color))
        textsymbole3.HaloPen = New Pen(Drawing.Color.White, 0.5F)
        textsymbole3.HasMask = False
        Dim label As New MapSuite.LabelRenderer("name", textsymbole3)
        ThresholdLayer1000.LabelRenderers.Add(label)
        ThresholdLayer1000.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim ThresholdLayer500 As New MapSuite.Threshold(Threshold7UpperLimit, Threshold11LowerLimit)
        Dim CityMarkerSymbolCollection As New MapSuite.SymbolCollection
        Dim AreaSymbol As New MapSuite.SymbolRenderer(CityMarkerSymbolCollection)
        ThresholdLayer500.SymbolRenderers.Add(AreaSymbol)
        Layer.Thresholds.Add(ThresholdLayer500)
        Dim textsymbole2 As New MapSuite.TextSymbol(New Font("Arial", 10, FontStyle.Bold), New SolidBrush(Label_Color), 4, 0)
        textsymbole2.Mask = New MapSuite.AreaSymbol(New Pen(Outline_Color), New SolidBrush(Fill_Color))
        textsymbole2.HasMask = False
        textsymbole2.HaloPen = New Pen(Drawing.Color.White, 0.5F)
        Dim NameHideThresholdLayerLabelsRend2 As New MapSuite.LabelRenderer("name", textsymbole2)
        ThresholdLayer500.LabelRenderers.Add(NameHideThresholdLayerLabelsRend2)
        ThresholdLayer500.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        ThresholdLayer500.DefaultLabeler.AllowInterLayerOverlapping = False
    End Sub

    Private Sub RenderCities_e(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Small Towns"

        Label_Color = Color.Black

        ' Band 6 (2 to 1), then 1 to 0.032, with the mask colour given as a literal since
        ' Fill_Color is not set here.
        Dim ThresholdLayer1000 As New MapSuite.Threshold(Threshold6UpperLimit, Threshold6LowerLimit)
        Dim TownSymbolCollection As New MapSuite.SymbolCollection
        Dim SmallTownsSymbol As New MapSuite.SymbolRenderer(TownSymbolCollection)
        ThresholdLayer1000.SymbolRenderers.Add(SmallTownsSymbol)
        Layer.Thresholds.Add(ThresholdLayer1000)

        ThresholdLayer1000.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First
        ' 8 point in band 6 and 9 point from 1 to 0.032, one point smaller again than cities_d in
        ' each range.
        Dim textsymbole3 As New MapSuite.TextSymbol(New Font("Arial", 8, FontStyle.Bold), New SolidBrush(Label_Color), 4, 0)
        ' The mask colour 242, 236, 223 matches the Fill_Color that cities_c and cities_d use for
        ' their masks.
        textsymbole3.Mask = New MapSuite.AreaSymbol(New Pen(Drawing.Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        textsymbole3.HaloPen = New Pen(Drawing.Color.White, 0.5F)
        textsymbole3.HasMask = False
        Dim label As New MapSuite.LabelRenderer("name", textsymbole3)
        ThresholdLayer1000.LabelRenderers.Add(label)
        ThresholdLayer1000.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim ThresholdLayer500 As New MapSuite.Threshold(Threshold7UpperLimit, Threshold11LowerLimit)
        Dim CityMarkerSymbolCollection As New MapSuite.SymbolCollection
        Dim AreaSymbol As New MapSuite.SymbolRenderer(CityMarkerSymbolCollection)
        ThresholdLayer500.SymbolRenderers.Add(AreaSymbol)
        Layer.Thresholds.Add(ThresholdLayer500)
        Dim textsymbole2 As New MapSuite.TextSymbol(New Font("Arial", 9, FontStyle.Bold), New SolidBrush(Label_Color), 4, 0)
        textsymbole2.Mask = New MapSuite.AreaSymbol(New Pen(Drawing.Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        textsymbole2.HasMask = False
        textsymbole2.HaloPen = New Pen(Drawing.Color.White, 0.5F)
        Dim NameHideThresholdLayerLabelsRend2 As New MapSuite.LabelRenderer("name", textsymbole2)
        ThresholdLayer500.LabelRenderers.Add(NameHideThresholdLayerLabelsRend2)
        ThresholdLayer500.DefaultLabeler.PointPlacement = MapSuite.PointPlacement.First

        ThresholdLayer500.DefaultLabeler.AllowInterLayerOverlapping = False
    End Sub

#End Region

#Region "Rendering Layer for Point of Interests (Large Point Of Interests)"

    ''' <summary>
    ''' Reads the shared Label_Color, so the caller must set it first; every caller shown sets
    ''' black. Labels come from the Name field in 8-point text offset 4 to the side.
    ''' </summary>
    Private Sub SetDefaultLabelerForLPT(ByRef Threshold As MapSuite.Threshold)
        Dim TEXTSYMBOLMEDIUMCITYNAME As New MapSuite.TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Label_Color), 4, 0)
        TEXTSYMBOLMEDIUMCITYNAME.HasMask = False
        Dim NAMEMEDIUMCITYNAMELabels As New MapSuite.LabelRenderer("Name", TEXTSYMBOLMEDIUMCITYNAME)
        Threshold.LabelRenderers.Add(NAMEMEDIUMCITYNAMELabels)
        Threshold.DefaultLabeler.BestPlacement = True

        Threshold.DefaultLabeler.AllowInterLayerOverlapping = False
    End Sub

    Private Sub RenderLptD10(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Military installation or reservation"

        Fill_Color = Color.LightGray
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black

        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        ' Visible from width 0.25 down to 0 (bands 9 to 13). This layer exists only when
        ' ShowPointsOfInterests was set.
        Dim lpt10ThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        ' A size 9 circle with a 2 px grey outline. The lpt classes differ only in fill colour,
        ' except that towers use a triangle and open space uses size 12.
        Dim lpt10Symbol As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 9)
        lpt10ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(lpt10Symbol))

        SetDefaultLabelerForLPT(lpt10ThresholdLayer)
        Layer.Thresholds.Add(lpt10ThresholdLayer)

    End Sub

    Private Sub RenderLptD20(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Multi-household or Transient Quarters"
        Fill_Color = Color.Aquamarine
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim lpt20ThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        Dim lpt20Symbol As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 9)
        lpt20ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(lpt20Symbol))

        SetDefaultLabelerForLPT(lpt20ThresholdLayer)
        Layer.Thresholds.Add(lpt20ThresholdLayer)
    End Sub

    Private Sub RenderLptD30(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Custodial Facility"
        Fill_Color = Color.Beige
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim lpt30ThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        Dim lpt30Symbol As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 9)
        lpt30ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(lpt30Symbol))

        SetDefaultLabelerForLPT(lpt30ThresholdLayer)
        Layer.Thresholds.Add(lpt30ThresholdLayer)
    End Sub

    Private Sub RenderLptD40(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Educational or Religious Institution"
        Fill_Color = Color.Red
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim lpt40ThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        Dim lpt40Symbol As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 9)
        lpt40ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(lpt40Symbol))

        SetDefaultLabelerForLPT(lpt40ThresholdLayer)
        Layer.Thresholds.Add(lpt40ThresholdLayer)
    End Sub

    Private Sub RenderLptD50(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Transportation Terminal"
        Fill_Color = Color.DarkOrange
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim lpt50ThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        Dim lpt50Symbol As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 9)
        lpt50ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(lpt50Symbol))

        SetDefaultLabelerForLPT(lpt50ThresholdLayer)
        Layer.Thresholds.Add(lpt50ThresholdLayer)
    End Sub

    Private Sub RenderLptD60(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Employment Center"
        Fill_Color = Color.DarkSalmon
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim lpt60ThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        Dim lpt60Symbol As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 9)
        lpt60ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(lpt60Symbol))

        SetDefaultLabelerForLPT(lpt60ThresholdLayer)
        Layer.Thresholds.Add(lpt60ThresholdLayer)
    End Sub

    Private Sub RenderLptD70(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Tower"
        Fill_Color = Color.DarkTurquoise
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim lpt70ThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        ' Triangle marker, the only lpt class not drawn as a circle.
        Dim lpt70Symbol As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Triangle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 9)
        lpt70ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(lpt70Symbol))

        SetDefaultLabelerForLPT(lpt70ThresholdLayer)
        Layer.Thresholds.Add(lpt70ThresholdLayer)
    End Sub

    Private Sub RenderLptD80(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Open Space"
        Fill_Color = Color.LawnGreen
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim lpt80ThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        ' Size 12, larger than the size 9 of the other lpt classes.
        Dim lpt80Symbol As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 12)
        lpt80ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(lpt80Symbol))

        SetDefaultLabelerForLPT(lpt80ThresholdLayer)
        Layer.Thresholds.Add(lpt80ThresholdLayer)
    End Sub

    Private Sub RenderLptD90(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Special Purpose Landmark"
        Fill_Color = Color.Khaki
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim lpt90ThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        Dim lpt90Symbol As New MapSuite.PointSymbol(MapSuite.PointStyleEnum.Circle, New Pen(Outline_Color, 2), New SolidBrush(Fill_Color), 9)
        lpt90ThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(lpt90Symbol))

        SetDefaultLabelerForLPT(lpt90ThresholdLayer)
        Layer.Thresholds.Add(lpt90ThresholdLayer)
    End Sub

    Private Sub RenderChurch(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Church"
        Fill_Color = Color.Red
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim ChurchThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        ' The number selects a character from the Impact font, so the marker shape depends on that
        ' font. GDI+ substitutes a default family when a named font is not installed.
        Dim ChurchSymbol As New MapSuite.PointSymbol(New Font("Impact", 12, FontStyle.Regular), 67, 0, 0, 0)
        ' The character marker is filled with this brush, built from the red Fill_Color set above.
        ChurchSymbol.Brush = New SolidBrush(Fill_Color)
        ChurchThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(ChurchSymbol))

        SetDefaultLabelerForLPT(ChurchThresholdLayer)
        Layer.Thresholds.Add(ChurchThresholdLayer)
    End Sub

    Private Sub RenderGolf(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Golf"
        Fill_Color = Color.DarkGreen
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim GolfThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        ' Same font and size as the church marker, with a different character number and a dark
        ' green brush.
        Dim GolfSymbol As New MapSuite.PointSymbol(New Font("Impact", 12, FontStyle.Regular), 71, 0, 0, 0)
        GolfSymbol.Brush = New SolidBrush(Fill_Color)
        GolfThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(GolfSymbol))

        SetDefaultLabelerForLPT(GolfThresholdLayer)
        Layer.Thresholds.Add(GolfThresholdLayer)
    End Sub

    Private Sub RenderHospital(ByRef Layer As MapSuite.Layer)
        Layer.Name = "Hospital"
        Fill_Color = Color.DarkBlue
        Outline_Color = Color.DarkGray
        Label_Color = Color.Black
        Layer.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Layer.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Layer.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        Dim HospitalThresholdLayer As New MapSuite.Threshold(Threshold8LowerLimit, Threshold13LowerLimit)
        Dim HospitalSymbol As New MapSuite.PointSymbol(New Font("Impact", 12, FontStyle.Regular), 72, 0, 0, 0)
        HospitalSymbol.Brush = New SolidBrush(Fill_Color)
        HospitalThresholdLayer.SymbolRenderers.Add(New MapSuite.SymbolRenderer(HospitalSymbol))

        SetDefaultLabelerForLPT(HospitalThresholdLayer)
        Layer.Thresholds.Add(HospitalThresholdLayer)
    End Sub

#End Region

#Region "Local Functions"

    ''' <summary>
    ''' Pens are cached under a key of alpha, red, green, blue and width. For example, the
    ''' interstate fill at width 10 is "255|216|171|33|10". Every symbol asking for the same colour
    ''' and width shares one Pen object, so changing a returned pen changes all of them.
    ''' </summary>
    Private Function GetRoundPen(ByVal color As Color, ByVal width As Single) As Drawing.Pen
        Dim key As String, p As System.Drawing.Pen
        ' Single.ToString follows the current culture, so 2.5 may give "2.5" or "2,5". Either way,
        ' equal colours and widths give equal keys.
        key = color.A.ToString() & "|" & color.R.ToString() & "|" & color.G.ToString() & "|" & color.B.ToString() & "|" & width.ToString()

        ' A hit returns the stored Pen, and a miss creates one and stores it, so each colour and
        ' width pair produces exactly one Pen per instance of this class.
        If mPens.ContainsKey(key) = True Then
            p = CType(mPens(key), System.Drawing.Pen)
        Else
            p = New System.Drawing.Pen(color, width)
            ' A GDI+ round cap adds a half-disc of radius width / 2 at each end of the stroke. A
            ' 10 px road therefore reaches 5 px past each end point.
            p.StartCap = Drawing2D.LineCap.Round
            p.EndCap = Drawing2D.LineCap.Round
            mPens.Add(key, p)
        End If

        Return p
    End Function

    ''' <summary>
    ''' The renderer holds the cached pen, so it draws with the same Pen object as every other
    ''' symbol of that colour and width.
    ''' </summary>
    Private Function GetRoundLineSymbol(ByVal color As Color, ByVal width As Single) As MapSuite.SymbolRenderer
        Dim p As System.Drawing.Pen = GetRoundPen(color, width)
        Dim Temp As New MapSuite.SymbolRenderer(New MapSuite.LineSymbol(p))

        Return Temp
    End Function

    ''' <summary>
    ''' The wider lower line is added first and the narrower upper line second, the reverse of the
    ''' parameter order. With a fill of 10 over an outline of 13, the outline shows (13 - 10) / 2 =
    ''' 1.5 px on each side. Keep LowerWidth above UpperWidth or no edge remains visible.
    ''' </summary>
    Private Sub AddRoundDualLine(ByVal UpperColor As Color, ByVal UpperWidth As Single, ByVal LowerColor As Color, ByVal LowerWidth As Single, ByRef threshold As MapSuite.Threshold)
        threshold.SymbolRenderers.Add(GetRoundLineSymbol(LowerColor, LowerWidth))
        threshold.SymbolRenderers.Add(GetRoundLineSymbol(UpperColor, UpperWidth))
    End Sub


    ''' <summary>
    ''' The label text joins four bracketed field names with spaces. Setting Label_Color here
    ''' changes the shared field for whichever renderer reads it next.
    ''' </summary>
    Private Function GetLKALabelRender(ByVal FontWidth As Single) As MapSuite.LabelRenderer
        Label_Color = Color.Black
        ' FontWidth is the font size in points: 7.5 for the band 12 labels of classes 40 to 70, 8
        ' for their band 13 labels, and 9 for classes 20, 30 and 65.
        Dim TextSymbol As New MapSuite.TextSymbol(New Drawing.Font("Arial", FontWidth, FontStyle.Regular), New System.Drawing.SolidBrush(Label_Color), 0, -1)
        Dim LabelString As String
        LabelString = "[fedirp] [fename] [fetype] [fedirs]"
        Dim LabelRender As New MapSuite.LabelRenderer(LabelString, TextSymbol)
        Return LabelRender
    End Function

#End Region

#Region "Set Labeler"

    ''' <summary>
    ''' Besides the grid settings, this sets TextLineSegmentRatio to 10 and both overlap flags to
    ''' False. Any value the caller gave those properties on this threshold before the call is
    ''' replaced, so a setting meant to survive must be assigned after the call.
    ''' </summary>
    Private Sub SetDefaultLabelerForRoads(ByRef Threshold As MapSuite.Threshold, ByVal GridSize As Integer, ByVal bRandomize As Boolean)
        Threshold.DefaultLabeler.AllowDuplicateInQuadrant = True
        Threshold.DefaultLabeler.AllowInterLayerOverlapping = False
        Threshold.DefaultLabeler.AllowOverlapping = False
        Threshold.DefaultLabeler.ClipLines = False
        Threshold.DefaultLabeler.GridSampling = True
        ' In every call shown, bRandomize is True for the shield thresholds and False for the
        ' road-name thresholds.
        Threshold.DefaultLabeler.Randomize = bRandomize

        ' Grid sizes in use are 60 for the band 12 road names, 125 for band 13, 100 for the
        ' ushigh1 shields and 200 for every other shield threshold.
        Threshold.DefaultLabeler.SampleGridSize = GridSize
        Threshold.DefaultLabeler.TextLineSegmentRatio = 10
    End Sub

#End Region

#Region "Set IconRenderer and IconRandValue Based On Threshold"
    ''' <summary>
    ''' One bitmap for every feature, with the fename value drawn in white on it. A new Bitmap is
    ''' loaded on each call.
    ''' </summary>
    Private Function GetHighwayIcons() As MapSuite.IconRenderer
        ' Setup icon for highways
        Dim hwyTextSymbols As New MapSuite.TextSymbolCollection
        ' White 7-point bold text, offset 0 in x and -6 in y.
        hwyTextSymbols.Add(New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 7, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Drawing.Color.White), 0, -6))
        ' The fename value is written on the same Interstate_ThinOutline_2.gif for every feature,
        ' whatever its length. GetRoadIcons instead switches bitmaps by text length.
        Dim HighwayIcon As New MapSuite.IconRenderer("fename", hwyTextSymbols, ImagesBitmap("Interstate_ThinOutline_2.gif"))
        Return HighwayIcon
    End Function

    ''' <summary>
    ''' Every call loads seven new Bitmaps from the Images folder, and each threshold that shows
    ''' shields makes its own call.
    ''' </summary>
    Private Function GetRoadIcons() As MapSuite.IconValueRenderer
        ' Setup icon for Interstate Highway and U.S. Highway 
        Dim IconValues As New MapSuite.IconValueCollection
        ' One TextSymbolCollection holds the black and white copies, and both "I" entries below
        ' share this same collection object.
        Dim TextSymbols As New MapSuite.TextSymbolCollection

        ' The black text at (1, -5) and the white text at (0, -6) differ by one pixel in each
        ' direction, so the black copy shows as a shadow beside the white number.
        TextSymbols.Add(New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Drawing.Color.Black), 1, -5))
        TextSymbols.Add(New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Drawing.Color.White), 0, -6))

        ' Entries are keyed by the values "I", "S" and "U". For "I", text of 1 or 2 characters
        ' uses the _1 bitmap and 3 or 4 characters use _2.
        Dim IconValue1000 As New MapSuite.IconValueRenderer.IconValue("I", ImagesBitmap("Interstate_ThinOutline_1.gif"), TextSymbols)
        IconValue1000.TextFieldValueStringLengthMin = 1
        IconValue1000.TextFieldValueStringLengthMax = 2
        Dim IconValue100 As New MapSuite.IconValueRenderer.IconValue("I", ImagesBitmap("Interstate_ThinOutline_2.gif"), TextSymbols)
        IconValue100.TextFieldValueStringLengthMin = 3
        IconValue100.TextFieldValueStringLengthMax = 4
        ' The "S" entries have a single black text symbol at 0, -7 and no shadow copy:
        ' state-oval.gif for 1 to 2 characters, state-oval-2.gif for 3 to 5.
        Dim IconState0 As New MapSuite.IconValueRenderer.IconValue("S", ImagesBitmap("state-oval.gif"), New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Drawing.Color.Black), 0, -7))
        IconState0.TextFieldValueStringLengthMin = 1
        IconState0.TextFieldValueStringLengthMax = 2
        Dim IconState1 As New MapSuite.IconValueRenderer.IconValue("S", ImagesBitmap("state-oval-2.gif"), New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Drawing.Color.Black), 0, -7))
        IconState1.TextFieldValueStringLengthMin = 3
        IconState1.TextFieldValueStringLengthMax = 5
        ' The "U" entries split lengths three ways, 1 to 2, exactly 3, and 4 to 5, each with its
        ' own bitmap.
        Dim IconUSA0 As New MapSuite.IconValueRenderer.IconValue("U", ImagesBitmap("ushwy-1.gif"), New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Drawing.Color.Black), 0, -7))
        IconUSA0.TextFieldValueStringLengthMin = 1
        IconUSA0.TextFieldValueStringLengthMax = 2
        Dim IconUSA1 As New MapSuite.IconValueRenderer.IconValue("U", ImagesBitmap("ushwy-2.gif"), New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Drawing.Color.Black), 0, -7))
        IconUSA1.TextFieldValueStringLengthMin = 3
        IconUSA1.TextFieldValueStringLengthMax = 3
        Dim IconUSA10 As New MapSuite.IconValueRenderer.IconValue("U", ImagesBitmap("ushwy-3.gif"), New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 8, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Drawing.Color.Black), 0, -7))
        IconUSA10.TextFieldValueStringLengthMin = 4
        IconUSA10.TextFieldValueStringLengthMax = 5

        ' Seven entries in all. A text longer than every maximum for its key, such as six
        ' characters under "S", falls in none of these length ranges.
        IconValues.Add(IconValue1000)
        IconValues.Add(IconValue100)
        IconValues.Add(IconState0)
        IconValues.Add(IconState1)
        IconValues.Add(IconUSA0)
        IconValues.Add(IconUSA1)
        IconValues.Add(IconUSA10)

        ' Every GetRoadIcons call uses the field pair Signt1 and Signn1, while the USHigh1 variant
        ' uses Admn_class and Name.
        Dim IconValueRenderer As New MapSuite.IconValueRenderer("Signt1", "Signn1", IconValues)
        Return IconValueRenderer
    End Function

    Private Function GetRoadIconsForUSHigh1() As MapSuite.IconValueRenderer
        ' Setup icon for Interstate Highway and U.S. Highway 
        Dim IconValues As New MapSuite.IconValueCollection
        Dim TextSymbols As New MapSuite.TextSymbolCollection

        ' Smaller 7-point text with the same one-pixel shadow offset, (1, -4) against (0, -5), to
        ' suit the small shield bitmaps.
        TextSymbols.Add(New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 7, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Drawing.Color.Black), 1, -4))
        TextSymbols.Add(New MapSuite.TextSymbol(New System.Drawing.Font("Arial", 7, Drawing.FontStyle.Bold), New System.Drawing.SolidBrush(Drawing.Color.White), 0, -5))

        ' Interstate entries only: 1–2 characters use the _1 bitmap and 3–4 characters use _2.
        Dim IconValue1000 As New MapSuite.IconValueRenderer.IconValue("Interstate", ImagesBitmap("Small_Interstate_ThinOutline_1.gif"), TextSymbols)
        IconValue1000.TextFieldValueStringLengthMin = 1
        IconValue1000.TextFieldValueStringLengthMax = 2
        Dim IconValue100 As New MapSuite.IconValueRenderer.IconValue("Interstate", ImagesBitmap("Small_Interstate_ThinOutline_2.gif"), TextSymbols)
        IconValue100.TextFieldValueStringLengthMin = 3
        IconValue100.TextFieldValueStringLengthMax = 4

        IconValues.Add(IconValue1000)
        IconValues.Add(IconValue100)

        ' The keys here are "Interstate" rather than a single letter, given with the Admn_class
        ' and Name fields.
        Dim IconValueRenderer As New MapSuite.IconValueRenderer("Admn_class", "Name", IconValues)

        Return IconValueRenderer
    End Function

#End Region

    ''' <summary>
    ''' A bitmap of Images\ under the data directory. GDI+ opens the file itself, past
    ''' MONO_IOMAP, so the path takes the platform's separator.
    ''' </summary>
    Private Function ImagesBitmap(ByVal Name As String) As Drawing.Bitmap
        ' The path is built with "\" and then every "\" becomes the platform separator, so it
        ' stays unchanged on Windows and turns into "/" on systems that use that separator.
        Return New Drawing.Bitmap((mDataDirectory & "\Images\" & Name).Replace("\"c, IO.Path.DirectorySeparatorChar))
    End Function

End Class
