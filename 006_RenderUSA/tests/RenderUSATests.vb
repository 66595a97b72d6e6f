''' <summary>
''' Tests the USA renderers against a temporary data folder that the constructor fills with empty
''' shapefile placeholders under USA and in tile folders, plus 1×1 images the styles load. The tests
''' check that LoadLayers builds and orders the fixed and folder layers, that an unrecognised folder
''' file stops the load, and that BuildSpatialIndex writes the index LoadUSALayers and
''' RefreshUSALayers use to pick tiles meeting the view. A last test checks that a
''' ground-transportation tile draws with a texture pen. Private members are reached through
''' reflection.
''' </summary>
Public Class RenderUSATests
    Implements IDisposable

    ''' <summary>
    ''' A fresh random root per test instance, removed in Dispose.
    ''' </summary>
    Private ReadOnly Root As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    ''' <summary>The data folder; each file is made at the path the renderers form, data & "\USA\x.shp".</summary>
    Private ReadOnly Data As String = IO.Path.Combine(Root, "data")

    Public Sub New()
        For Each Name As String In ("canada mexico cntry02_minusna states counties urban_dtl fedlandbia fedlandfs fedlandfws fedlanddod " &
                "interiorlakesgen interiorlakes lakes countrylakes fedlandnps fedlandnpsclip swamps rivers rail100k ushigh1 " &
                "HighwayNetwork2_1b HighwayNetwork2_2 highwaynetwork1_50m highwaynetwork1_10m HighwayNetwork1 internationalborders " &
                "stateborders primaryborders cities_a countrycities cities_b statetext cities_c2 cities_c cities_d cities_e airports " &
                "countrytext seatext cntry02 urban ushigh mjrrds1 mjrrds2 mjrrds3 cities").Split(" "c)
            Shp(Data & "\USA\" & Name & ".shp")
        Next
        ' Folder files carry a two-character prefix before the name their style is chosen by, such
        ' as 01 in 01lkaa71.
        For Each Name As String In "ctycu\01ctycu ctycu\02ctycu wat\01wat tlka\01lkaa71 tlka\01lkaa10 lpt\01lpt10 POI\gchurch POI\ggolf POI\ghospitl".Split(" "c)
            Shp(Data & "\" & Name & ".shp")
        Next
        IO.Directory.CreateDirectory(Data & "\Images")
        ' Real images are saved so styles that load them succeed; the airports test checks its
        ' bitmap is set.
        For Each Name As String In ("airport.png Interstate_ThinOutline_1.gif Interstate_ThinOutline_2.gif state-oval.gif state-oval-2.gif " &
                "ushwy-1.gif ushwy-2.gif ushwy-3.gif Small_Interstate_ThinOutline_1.gif Small_Interstate_ThinOutline_2.gif").Split(" "c)
            Using B As New Bitmap(1, 1)
                B.Save(IO.Path.Combine(Data, "Images", Name))
            End Using
        Next
    End Sub

    ''' <summary>A placeholder .shp; with Box (xmin, ymin, xmax, ymax) it carries a header holding that extent.</summary>
    Private Shared Sub Shp(ByVal Path As String, ByVal ParamArray Box As Double())
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Path))
        ' With no extent the file is empty; otherwise it is 100 bytes, the size of a shapefile's
        ' main header.
        Dim Bytes(If(Box.Length = 0, -1, 99)) As Byte
        For i As Integer = 0 To Box.Length - 1
            ' Doubles land at offsets 36, 44, 52 and 60, the header slots for xmin, ymin, xmax and
            ' ymax in the shapefile layout.
            BitConverter.GetBytes(Box(i)).CopyTo(Bytes, 36 + 8 * i)
        Next
        IO.File.WriteAllBytes(Path, Bytes)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(Root, True)
    End Sub

    <Fact>
    Public Sub LoadLayersStylesFixedAndFolderLayers()
        Dim Layers As New LayerCollection
        Dim R As New USARenderers
        R.LoadLayers(Layers, Nothing, Data)

        Assert.Equal(44, Layers.Count)
        Assert.All(Layers, Sub(L) Assert.Equal(Geometry.ThresholdUnits.Origin, L.ThresholdUnit))
        Assert.All(Layers, Sub(L) Assert.False(L.SelectFeatureMode))
        Assert.Equal("Canada", Layers(0).Name)
        ' Folder files are styled by the name after their two-character prefix, in their group's place.
        Assert.Equal("County", Layers(5).Name)
        Dim Shapes As List(Of String) = Layers.Select(Function(L) L.ShapeName).ToList()
        Assert.Equal("Pedestrian Way (71)", Layers(Shapes.IndexOf("01lkaa71")).Name)
        ' A folder file takes its group's place: 01lkaa71 sorts before rail100k and 01lkaa10 after
        ' it.
        Assert.True(Shapes.IndexOf("01lkaa71") < Shapes.IndexOf("rail100k") AndAlso Shapes.IndexOf("rail100k") < Shapes.IndexOf("01lkaa10"))
        Assert.Equal("seatext", Shapes.Last())
        Dim Airports As SymbolRenderer = Layers(Shapes.IndexOf("airports")).Thresholds(0).SymbolRenderers(0)
        Assert.NotNull(CType(Airports.Symbols(0), PointSymbol).BitMap)

        ' Points of interest come last, and only when asked for.
        Layers.Clear()
        R.ShowPointsOfInterests = True
        R.LoadLayers(Layers, Nothing, Data)
        Assert.Equal(48, Layers.Count)
        Assert.Equal("Church", Layers(45).Name)
    End Sub

    <Fact>
    Public Sub UnknownFileInAFolderStopsTheLoad()
        ' A file whose name after the prefix matches no style.
        Shp(Data & "\wat\01stray.shp")
        Dim Ex As Exception = Assert.Throws(Of Exception)(Sub() Call New USARenderers().LoadLayers(New LayerCollection, Nothing, Data))
        Assert.Equal("No Rendering Logic", Ex.Message)
    End Sub

    <Fact>
    Public Sub SpatialIndexIsWrittenAndReadBack()
        ' Two tiles with their extents; zoomed in on the first, only its county tile is loaded.
        Shp(Data & "\A\B\12345678trtcu.shp", -90.2, 39.8, -90.0, 40.0)
        Shp(Data & "\C\D\87654321trtcu.shp", 10.0, 10.0, 10.2, 10.2)
        Shp(Data & "\A\B\12345678ctycu.shp")
        Shp(Data & "\C\D\87654321ctycu.shp")
        ' A separate folder with an empty SpatialIndex.txt, which BuildSpatialIndex then fills
        ' through reflection.
        Dim Index As String = IO.Directory.CreateDirectory(IO.Path.Combine(Root, "index")).FullName
        IO.File.WriteAllText(Index & "\SpatialIndex.txt", "")
        GetType(Renderers).GetMethod("BuildSpatialIndex", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New Renderers(Index, Data), Nothing)
        ' Two lines, one for each of the two tiles laid out above.
        Assert.Equal(2, IO.File.ReadAllLines(Index & "\SpatialIndex.txt").Length)

        Dim Layers As New LayerCollection
        Dim R As New Renderers(Index, Data)
        ' The view lies inside the first tile's extent (-90.2 to -90.0, 39.8 to 40.0) and nowhere
        ' near the second, so only tile 12345678 is loaded.
        R.LoadUSALayers(Layers, New Geometry.RectangleR(-90.15, 39.95, -90.05, 39.85))
        Assert.Equal(23, Layers.Count)
        Assert.Equal("urban", Layers(4).ShapeName)
        Assert.Equal("12345678ctycu", Layers(5).ShapeName)
        Assert.Equal(RenderUSALayer.LayerTypes.USADynamicly, CType(Layers(5), RenderUSALayer).LayerType)

        R.RefreshUSALayers(New Geometry.RectangleR(-91, 41, -89, 39))
        Assert.Equal(22, Layers.Count)
    End Sub

    <Fact>
    Public Sub GroundTransportationTileTakesItsTextureFromTheDataFolder()
        Shp(Data & "\A\B\12345678lkc.shp")
        Using B As New Bitmap(2, 2)
            B.Save(IO.Path.Combine(Data, "Images", "darkbuffgranite.bmp"))
        End Using
        ' An empty index in the root lets the Renderers built on that folder start; the texture
        ' comes from Data\Images.
        IO.File.WriteAllText(Root & "\SpatialIndex.txt", "")
        Dim Tile As New RenderUSALayer(Data & "\A\B\12345678lkc.shp", RenderUSALayer.LayerTypes.USADynamicly)
        ' RenderLayer is private, so it is invoked through reflection on the lkc tile.
        GetType(Renderers).GetMethod("RenderLayer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New Renderers(Root, Data), {Tile})
        Assert.Equal("Ground Transportation", Tile.Name)
        Assert.Equal(Drawing2D.PenType.TextureFill, CType(Tile.Thresholds(0).SymbolRenderers(0).Symbols(0), LineSymbol).Pen.PenType)
    End Sub

End Class
