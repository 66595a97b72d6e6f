''' <summary>
''' Tests RenderWorld.Renderers.LoadUSALayers against a temporary folder of empty shapefile
''' placeholders. The first test checks that 35 layers come back in order, each measured in miles
''' with thresholds, and spot-checks the styling of several of them. The second hooks SetupLayer to
''' show that when a handler sets Override, the layer is left as the handler shaped it. Each test
''' gets a fresh root folder that Dispose deletes.
''' </summary>
Public Class RenderersTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own random folder under the
    ''' temp directory.
    ''' </summary>
    Private ReadOnly Root As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Recursive delete removes the placeholders along with the folders.
        IO.Directory.Delete(Root, True)
    End Sub

    ''' <summary>
    ''' An empty placeholder for each shapefile LoadUSALayers opens, at the path it forms
    ''' (data folder & "\physical\cover.shp" and so on).
    ''' </summary>
    Private Function DataFolder() As String
        Dim Dir As String = IO.Path.Combine(Root, "data")
        ' Thirty-five names, matching the 35 layers expected; utility is the 23rd and equator the
        ' last.
        For Each Name As String In ("physical\cover human\cntry02 human\countrytext physical\ocean physical\evergreen physical\evergreen2 " &
                "physical\grass physical\crop physical\tundra physical\snowice physical\seaice physical\swamp physical\sand " &
                "physical\permanentriver physical\intermittentriver physical\canal human\urbanarea human\mainroad human\minorroad " &
                "human\rail human\pass human\pipeline human\utility human\Internationalborder human\Primaryborder " &
                "human\Contestedborder physical\mainriver physical\lake human\capital human\noncapital physical\oceantext " &
                "human\latlon human\degree30 human\degree20 human\equator").Split(" "c)
            ' Paths are joined with backslashes, matching the form the summary describes.
            Dim P As String = Dir & "\" & Name & ".shp"
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(P))
            ' Zero-length files; closing at once releases each handle so Dispose can delete the
            ' folder.
            IO.File.Create(P).Close()
        Next
        Return Dir
    End Function

    <Fact>
    Public Sub LoadUSALayersStylesEveryLayerInOrder()
        Dim Layers As New LayerCollection
        Call New RenderWorld.Renderers(DataFolder()).LoadUSALayers(Layers, Nothing)

        Assert.Equal(35, Layers.Count)
        For Each L As Layer In Layers
            Assert.Equal(Geometry.ThresholdUnits.Miles, L.ThresholdUnit)
            Assert.NotEmpty(L.Thresholds)
        Next
        ' cover is the sea, in the ocean's colour.
        Assert.Equal("cover", Layers(0).ShapeName)
        Assert.Equal("Ocean", Layers(0).Name)
        Dim T As Threshold = Layers(0).Thresholds(0)
        ' The ocean fill is read from the first area symbol of the first threshold's first symbol
        ' renderer.
        Assert.Equal(Color.FromArgb(179, 198, 212), CType(CType(T.SymbolRenderers(0).Symbols(0), AreaSymbol).Brush, SolidBrush).Color)

        ' cntry02: outline and fill above 20 miles; below, a fill and country names.
        Assert.Equal("Country", Layers(1).Name)
        ' Threshold 1 is the below-20-miles one; its first label renderer names countries from
        ' Cntry_name.
        Dim Names As LabelValueRenderer = Layers(1).Thresholds(1).LabelRenderers(0)
        Assert.Equal("Cntry_name", Names.TextFieldName)
        Assert.Equal(3, Names.Values.Count)
        Assert.False(Layers(1).Thresholds(1).DefaultLabeler.AllowInterLayerOverlapping)

        ' The utility layer is loaded but switched off.
        Assert.False(Layers(22).Active)
        Assert.Equal("utility", Layers(22).ShapeName)
        Assert.Equal("Equator", Layers(34).Name)
    End Sub

    Private Sub KeepOwnSetup(ByVal Layer As Layer, ByRef Override As Boolean)
        ' Override is true only for cover, so only that layer skips the built-in setup and keeps
        ' the Origin unit set here.
        Override = (Layer.ShapeName = "cover")
        Layer.ThresholdUnit = Geometry.ThresholdUnits.Origin
    End Sub

    <Fact>
    Public Sub SetupLayerOverrideKeepsTheHandlersSetup()
        Dim Layers As New LayerCollection
        Dim R As New RenderWorld.Renderers(DataFolder())
        AddHandler R.SetupLayer, AddressOf KeepOwnSetup
        R.LoadUSALayers(Layers, Nothing)

        ' cover was left as the handler shaped it: no name, no thresholds, and the Origin unit.
        Assert.Equal("", Layers(0).Name)
        Assert.Empty(Layers(0).Thresholds)
        Assert.Equal(Geometry.ThresholdUnits.Origin, Layers(0).ThresholdUnit)
        ' Without Override the built-in setup runs and puts the unit back to miles.
        Assert.Equal(Geometry.ThresholdUnits.Miles, Layers(1).ThresholdUnit)
        Assert.Equal("Country", Layers(1).Name)
    End Sub

End Class
