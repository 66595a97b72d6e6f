' Fills a map's layer collection with styled USA layers: a fixed list of national shapefiles, plus
' small tile layers chosen for the current view. LoadUSALayers adds the fixed layers, passing each
' through RenderLayer, which raises SetupLayer and then picks a styling method by shape name.
' ReloadLayerCollection then rebuilds the shared collection so that each layer naming a dynamic
' type is followed by that type's tiles. RefreshUSALayers repeats the rebuild for a new extent.
' Tiles are found through the parallel mBoundingBoxes and mShapeFiles arrays, and each tile file
' name is an eight-character key followed by the type name that selects its style.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports MapSuite
Imports MapSuite.Geometry


Partial Public Class Renderers

    ''' <summary>
    ''' Reference to the caller's collection, stored by LoadUSALayers. ReloadLayerCollection empties
    ''' and refills this same object rather than replacing it, so the caller's own reference sees
    ''' every reordering and every tile added or removed. While it is Nothing, RefreshUSALayers does
    ''' nothing at all, not even storing the extent.
    ''' </summary>
    Private mLayers As LayerCollection
    ''' <summary>
    ''' Extent of the last load or refresh. ReloadLayerCollection hands it to DynamiclyLoadLayers,
    ''' whose width test and intersection tests decide which tiles stay in the collection.
    ''' </summary>
    Private mCurrentExtent As RectangleR
    Private mBoundingBoxes(3231) As RectangleR
    ''' <summary>
    ''' Tile keys. AddNewLayers treats each entry as a path under the data directory, to which it
    ''' appends a dynamic type and ".shp" to get the file to open; BuildSpatialIndex writes keys of
    ''' that form, a relative folder path plus the first eight characters of a file name.
    ''' </summary>
    Private mShapeFiles(3231) As String
    ''' <summary>
    ''' Widest view, in the units of the extent's X coordinates, at which tiles are loaded.
    ''' DynamiclyLoadLayers compares the extent's width with it: a width of 0.25 selects the
    ''' intersecting tiles, while 0.31 disposes every tile. Many thresholds in the styling methods
    ''' also switch at 0.3.
    ''' </summary>
    Private Const mUpperDynamicThreshold As Double = 0.3
    ''' <summary>
    ''' Root of the map data. The fixed layers are read from its USA subfolder, tile paths are built
    ''' by appending index keys to it, BuildSpatialIndex strips it from the paths it records, and
    ''' GetClassCThresHold1 loads its texture bitmap from its Images subfolder.
    ''' </summary>
    Dim mShapefileDataDirectory As String
    ''' <summary>
    ''' Folder holding SpatialIndex.txt, which BuildSpatialIndex overwrites on each run.
    ''' </summary>
    Dim mSpatialIndexDirectory As String

    ''' <summary>
    ''' Raised by RenderLayer once for each layer before default styling, with ThresholdUnit already
    ''' set. A handler that sets Override to True keeps the layer exactly as it leaves it: no name,
    ''' thresholds or SelectFeatureMode are applied. Because Override is ByRef, the handler's
    ''' assignment is what RenderLayer reads after the event returns.
    ''' </summary>
    Public Event SetupLayer(ByVal InLayer As RenderUSALayer, ByRef Override As Boolean)

    ''' <summary>
    ''' Assigns both directories first, so ReadSpatialyIndex runs with them already set.
    ''' </summary>
    Public Sub New(ByVal SpatialIndexDirectory As String, ByVal ShapefileDataDirectory As String)
        mSpatialIndexDirectory = SpatialIndexDirectory
        mShapefileDataDirectory = ShapefileDataDirectory
        ReadSpatialyIndex()
    End Sub

    ''' <summary>
    ''' Adds 22 fixed layers to the caller's collection in this order, then rebuilds the collection
    ''' so tile layers follow the layer naming them. The optional third argument names that dynamic
    ''' type: ctycu after urban, lkh after rivers, wat after swamps and lka after fedlanddod. Layers
    ''' already in the collection are kept and take part in the rebuild like the new ones.
    ''' </summary>
    Public Sub LoadUSALayers(ByRef Layers As LayerCollection, ByVal CurrentExtent As RectangleR)
        ' Stored before the additions because ReloadLayerCollection reads it to select tiles.
        mCurrentExtent = CurrentExtent
        ' The same object the caller passed; every later change is made to it directly.
        mLayers = Layers
        ' Each layer is styled by RenderLayer before it is added, so SetupLayer fires once per
        ' fixed layer, in this order, and a handler sees each layer before it joins the
        ' collection.
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\cntry02.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\states.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\counties.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\urban_dtl.shp", RenderUSALayer.LayerTypes.USAStatic)))
        ' The extra argument sets the layer's DynamicLayer, so ReloadLayerCollection inserts the
        ' ctycu tiles directly after this layer.
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\urban.shp", RenderUSALayer.LayerTypes.USAStatic, "ctycu")))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\rivers.shp", RenderUSALayer.LayerTypes.USAStatic, "lkh")))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\lakes.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\swamps.shp", RenderUSALayer.LayerTypes.USAStatic, "wat")))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\fedlandbia.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\fedlandfs.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\fedlandfws.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\fedlandnps.shp", RenderUSALayer.LayerTypes.USAStatic)))
        ' Last of the four layers that name a dynamic type; its lka tiles are styled by RenderLka
        ' and placed directly after it, before the rail layer.
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\fedlanddod.shp", RenderUSALayer.LayerTypes.USAStatic, "lka")))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\rail100k.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\ushigh.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\mjrrds1.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\mjrrds2.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\mjrrds3.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\cities_b.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\cities_d.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\cities.shp", RenderUSALayer.LayerTypes.USAStatic)))
        mLayers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\USA\cities_a.shp", RenderUSALayer.LayerTypes.USAStatic)))
        ' Runs once after all additions, so tile positions are worked out against the complete
        ' list. On this first rebuild no tiles exist yet, so every tile selected for the extent is
        ' opened new.
        ReloadLayerCollection()
    End Sub

    ''' <summary>
    ''' Rebuilds the collection for a new view. Before LoadUSALayers has run there is no collection,
    ''' so the call returns without storing the extent.
    ''' </summary>
    Public Sub RefreshUSALayers(ByVal CurrentExtent As RectangleR)

        If IsNothing(mLayers) = False Then
            mCurrentExtent = CurrentExtent
            ReloadLayerCollection()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds mLayers in place. All layers first move to a snapshot; each is then put back in its
    ''' old order, except tile layers (LayerType USADynamicly), which are dropped from their old
    ''' places. When a kept layer names a dynamic type, that type's tiles are reselected for
    ''' mCurrentExtent and inserted right after it. Example: urban (ctycu) then rivers (lkh) gives
    ''' urban, ctycu tiles, rivers, lkh tiles. A type equal to the one handled just before is not
    ''' handled again, so two adjacent layers naming the same type get one set of tiles.
    ''' </summary>
    Private Sub ReloadLayerCollection()

        Dim NewLayers As LayerCollection = New LayerCollection
        Dim CurrentDynmaticLayer As String = ""
        Dim NewDynamicLayer As String = ""
        ' The upper bound is fixed at the starting count and index 0 is taken on each pass, so
        ' every layer moves, in order, and mLayers ends empty.
        For I As Integer = 0 To mLayers.Count - 1
            NewLayers.Add(mLayers(0))
            mLayers.RemoveAt(0)
        Next
        ' Iterates the snapshot, so adding to mLayers inside the loop does not change what is
        ' iterated.
        For Each Layer As Layer In NewLayers
            ' A type recorded on the previous iteration is handled here, at the top of the next
            ' one, so its tiles land after the layer that named it and before the current layer.
            ' Since the check only runs at the top of an iteration, a layer naming a dynamic type
            ' must not be last in the list for its tiles to be placed.
            If NewDynamicLayer.Length > 0 Then
                Select Case NewDynamicLayer
                    ' Same type as the one handled just before: nothing is reloaded or added.
                    Case CurrentDynmaticLayer
                    Case Else
                        ' Gathers the existing tiles of this type from the snapshot so
                        ' DynamiclyLoadLayers can keep those still in view, dispose the rest and
                        ' open only the missing ones, instead of reopening every tile. On the
                        ' first load the snapshot holds no tiles, so this list starts empty.
                        Dim DynamicLayers As New LayerCollection
                        ' Recorded so an immediately following layer naming the same type falls
                        ' into the empty case above.
                        CurrentDynmaticLayer = NewDynamicLayer
                        For Each DynamicLayer As Layer In NewLayers
                            If TypeOf (DynamicLayer) Is RenderUSALayer Then
                                If CType(DynamicLayer, RenderUSALayer).LayerType = RenderUSALayer.LayerTypes.USADynamicly Then
                                    ' Tile file names are an eight-character key followed by the
                                    ' dynamic type, so Substring(8) gives the type. Example: a
                                    ' tile named abcdefghlka gives lka, which matches a layer
                                    ' whose DynamicLayer is lka. A ShapeName of fewer than eight
                                    ' characters makes Substring throw.
                                    If DynamicLayer.ShapeName.Substring(8) = CurrentDynmaticLayer Then DynamicLayers.Add(DynamicLayer)
                                End If
                            End If
                        Next
                        ' On return DynamicLayers holds exactly the tiles to show: those kept,
                        ' those newly opened, or none when the view is wider than the limit.
                        DynamiclyLoadLayers(mCurrentExtent, DynamicLayers, CurrentDynmaticLayer)
                        ' Appended after the layer that named the type, which was added back on
                        ' the previous iteration.
                        For Each DynamicLayer As Layer In DynamicLayers
                            mLayers.Add(DynamicLayer)
                        Next
                End Select
                ' Cleared so the same type is not processed again on the next iteration.
                NewDynamicLayer = ""
            End If
            If TypeOf (Layer) Is RenderUSALayer Then
                Dim USALayer As RenderUSALayer = CType(Layer, RenderUSALayer)
                ' Old tile layers are skipped; they return only through the block above, and only
                ' if still selected for the extent.
                If USALayer.LayerType <> RenderUSALayer.LayerTypes.USADynamicly Then
                    ' Remembered so the next iteration inserts this type's tiles directly after
                    ' this layer.
                    If USALayer.DynamicLayer.Length > 0 Then
                        NewDynamicLayer = USALayer.DynamicLayer
                    Else
                        ' A layer naming no type clears the pending type, so tiles are only ever
                        ' placed right after the layer that named them.
                        NewDynamicLayer = ""
                    End If
                    mLayers.Add(Layer)
                End If
            Else
                ' Layers that are not RenderUSALayer keep their relative position and, since the
                ' pending type was cleared at the top, leave nothing to insert after them.
                mLayers.Add(Layer)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Brings the given tile list in line with the view. When the view's width is at most
    ''' mUpperDynamicThreshold, every indexed tile whose bounding box intersects the view is
    ''' selected, tiles not selected are disposed and removed, and selected ones not yet present are
    ''' opened. Otherwise every tile in the list is disposed and removed. DynamicType is the suffix
    ''' appended to each selected key to form a file name.
    ''' </summary>
    Private Sub DynamiclyLoadLayers(ByVal CurrentExtent As RectangleR, ByVal Layers As LayerCollection, ByVal DynamicType As String)

        Dim shpline As New LineShape
        Dim strArray As New ArrayList

        shpline.Points.Add(New PointShape(CurrentExtent.UpperLeftPoint))
        shpline.Points.Add(New PointShape(CurrentExtent.UpperRightPoint))

        Dim dblXDist As Double

        ' Width of the view measured along its top edge. Example: an edge from -90.2 to -90.0
        ' gives 0.2, which is within the 0.3 limit and selects tiles.
        dblXDist = CurrentExtent.UpperRightPoint.X - CurrentExtent.UpperLeftPoint.X

        If (dblXDist <= mUpperDynamicThreshold) Then
            ' Tests all 3232 index entries on each call; the selected keys keep the order of the
            ' index.
            For I As Integer = 0 To mBoundingBoxes.Length - 1
                If CurrentExtent.IntersectsWith(mBoundingBoxes(I)) Then strArray.Add(mShapeFiles(I))
            Next
            ' After this call Layers holds only tiles whose file names contain a selected key, so
            ' AddNewLayers has only the missing keys left to open.
            CheckAndRemove(strArray, Layers)
            AddNewLayers(strArray, Layers, DynamicType)
        Else
            ' Index 0 is disposed and removed on each pass with the count fixed at the start, so
            ' the list ends empty and every tile's resources are released; ReloadLayerCollection
            ' then adds no tiles of this type.
            For i As Integer = 0 To Layers.Count - 1
                Layers(0).Dispose()
                Layers.RemoveAt(0)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Opens a tile layer for each key in ShapeFiles that is not already loaded. A key counts as
    ''' loaded when any layer's ShapeFile contains it, compared without regard to case. A missing
    ''' key is opened only when the data directory, a separator, the key, DynamicType and ".shp"
    ''' together name an existing file, and the new layer goes through RenderLayer, so SetupLayer
    ''' fires for it and its style comes from DynamicType.
    ''' </summary>
    Private Sub AddNewLayers(ByVal ShapeFiles As ArrayList, ByVal Layers As LayerCollection, ByVal DynamicType As String)

        Dim bExists As Boolean

        For i As Integer = 0 To ShapeFiles.Count - 1
            For j As Integer = 0 To Layers.Count - 1
                ' Substring match, not equality: any layer whose path contains the key, in any
                ' letter case, marks the key as present.
                If InStr(Layers(j).ShapeFile, ShapeFiles(i), CompareMethod.Text) > 0 Then
                    bExists = True
                    Exit For
                End If
            Next

            ' A Nothing entry ends the whole method, so keys after it are not opened on this call.
            If IsNothing(ShapeFiles(i)) Then
                Exit Sub
            End If

            ' A key whose file is not on disk is skipped without error, leaving that area without
            ' a tile of this type.
            If Not bExists AndAlso File.Exists(mShapefileDataDirectory & "\" & ShapeFiles(i) & DynamicType & ".shp") Then
                Layers.Add(RenderLayer(New RenderUSALayer(mShapefileDataDirectory & "\" & ShapeFiles(i) & DynamicType & ".shp", RenderUSALayer.LayerTypes.USADynamicly)))
            End If
            ' Reset for the next key, because the flag is declared once outside the loop.
            bExists = False
        Next

    End Sub

    ''' <summary>
    ''' Disposes and removes every layer in Layers whose ShapeFile contains none of the keys in
    ''' Shapefiles, compared without regard to case. With an empty Shapefiles no key can match, so
    ''' every layer goes.
    ''' </summary>
    Private Sub CheckAndRemove(ByVal Shapefiles As ArrayList, ByVal Layers As LayerCollection)

        Dim bExists As Boolean

        ' Each pass of the outer loop removes at most one layer. There is one pass per loaded
        ' tile, so every stale tile is removed, including when Shapefiles is empty.
        For i As Integer = 0 To Layers.Count - 1
            ' Scans from the start after each removal, because RemoveAt shifts the later layers
            ' down one place and this loop's bound was fixed when it began; leaving right after a
            ' removal keeps the index within range.
            For j As Integer = 0 To Layers.Count - 1
                bExists = False

                For InnerLoop As Integer = 0 To Shapefiles.Count - 1
                    ' Same case-insensitive containment test as AddNewLayers, so a tile kept here
                    ' is one that AddNewLayers will also count as present.
                    If InStr(Layers(j).ShapeFile, Shapefiles(InnerLoop), CompareMethod.Text) > 0 Then
                        bExists = True
                        Exit For
                    End If
                Next

                If Not bExists Then
                    ' Disposed before removal so the layer's resources are released; nothing uses
                    ' the object afterward.
                    Layers(j).Dispose()
                    Layers.RemoveAt(j)
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns the smallest rectangle enclosing all given rectangles, taking the least left X,
    ''' greatest top Y, greatest right X and least bottom Y, so Y is treated as increasing upward.
    ''' Example: (0,10)-(5,2) and (3,12)-(8,4) give (0,12)-(8,2). The array must hold at least one
    ''' rectangle, because element 0 seeds the result and an empty array throws on that access.
    ''' </summary>
    Private Function GetBoundingBox(ByVal RectangleRs() As RectangleR) As RectangleR

        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double

        Dim iX3 As Double = RectangleRs(0).UpperLeftPoint.X
        Dim iY3 As Double = RectangleRs(0).UpperLeftPoint.Y
        Dim iX4 As Double = RectangleRs(0).LowerRightPoint.X
        Dim iY4 As Double = RectangleRs(0).LowerRightPoint.Y

        ' Starts at element 0 again even though it seeded the values; comparing it with itself
        ' changes nothing.
        For i As Integer = 0 To RectangleRs.Length - 1
            Dim r As RectangleR = RectangleRs(i)
            X1 = r.UpperLeftPoint.X
            Y1 = r.UpperLeftPoint.Y
            X2 = r.LowerRightPoint.X
            Y2 = r.LowerRightPoint.Y

            If (X1 < iX3) Then
                iX3 = X1
            End If

            If (Y1 > iY3) Then
                iY3 = Y1
            End If

            If (X2 > iX4) Then
                iX4 = X2
            End If

            If (Y2 < iY4) Then
                iY4 = Y2
            End If
        Next

        Return (New RectangleR(New PointR(iX3, iY3), New PointR(iX4, iY4)))

    End Function

    ''' <summary>
    ''' Writes SpatialIndex.txt with one line for each file matching *trtcu.shp found exactly two
    ''' folder levels below the data directory. Each line is a key, a vertical bar, then the layer's
    ''' extent as four comma-separated numbers: upper-left X and Y, then lower-right X and Y. The
    ''' key is the file's folder relative to the data directory plus the first eight characters of
    ''' its name. The False argument replaces any existing file rather than appending.
    ''' </summary>
    Private Sub BuildSpatialIndex()

        ' Created before the Try so the Finally closes it even when a folder scan or a layer open
        ' throws; lines written before such an error stay in the file.
        Dim spw As New StreamWriter(mSpatialIndexDirectory & "\SpatialIndex.txt", False)
        Try
            Dim dirs As String() = Directory.GetDirectories(mShapefileDataDirectory)
            Dim subdirs As String()
            Dim files As String()
            Dim strFeature As String
            Dim pos As String
            Dim lay As Layer
            For i As Integer = 0 To dirs.Length - 1
                ' Only second-level folders are searched; shapefiles directly in the data
                ' directory or in first-level folders are never indexed.
                subdirs = Directory.GetDirectories(dirs(i))
                For j As Integer = 0 To subdirs.Length - 1
                    files = Directory.GetFiles(subdirs(j), "*trtcu.shp")
                    For k As Integer = 0 To files.Length - 1
                        ' Each file is opened only to read its extent and is disposed at once, so
                        ' one file is open at a time.
                        lay = New Layer(files(k))
                        ' The numbers are turned to text with the current culture's formatting, so
                        ' whatever reads the file back must parse them under the same conventions.
                        strFeature = lay.Extent.UpperLeftPoint.X & "," & lay.Extent.UpperLeftPoint.Y & "," & lay.Extent.LowerRightPoint.X & "," & lay.Extent.LowerRightPoint.Y
                        lay.Dispose()
                        ' Keeps the first eight characters of the file name. AddNewLayers later
                        ' appends a dynamic type to this key, so tile files of other types must
                        ' share the same eight-character start.
                        pos = subdirs(j) & "\" & Mid(System.IO.Path.GetFileName(files(k)), 1, 8)
                        ' Drops the data directory from the front, starting at the separator that
                        ' follows it. Example: data directory C:\d (4 characters) and path
                        ' C:\d\x\y\abcdefgh give \x\y\abcdefgh. The length argument is one more
                        ' than what remains, which Mid accepts by returning the rest of the
                        ' string.
                        pos = Mid(pos, Len(mShapefileDataDirectory) + 1, Len(pos) - Len(mShapefileDataDirectory) + 1)
                        spw.WriteLine(pos & "|" & strFeature)
                    Next
                Next
            Next
        Finally
            spw.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Builds five named point shapes for sea labels, all sharing one X-style point symbol; the two
    ''' oceans take the 10-point italic text symbol and the other three the 8-point one.
    ''' </summary>
    Private Sub SeaLabeling()

        Dim s As New TextSymbol(New Font("Arial", 10, FontStyle.Italic), New SolidBrush(Color.DarkBlue))
        Dim s1 As New TextSymbol(New Font("Arial", 8, FontStyle.Italic), New SolidBrush(Color.DarkBlue))
        Dim pointWater As New PointSymbol(PointStyleEnum.X)

        Dim ps As PointMapShape = New PointMapShape(New PointShape(-118, 22), pointWater)
        ps.TextSymbols.Add(s)
        ps.Name = "Pacific Ocean"

        Dim ps1 As PointMapShape = New PointMapShape(New PointShape(-71, 31), pointWater)
        ps1.TextSymbols.Add(s)
        ps1.Name = "Atlantic Ocean"

        Dim ps2 As PointMapShape = New PointMapShape(New PointShape(-90, 25), pointWater)
        ps2.TextSymbols.Add(s1)
        ps2.Name = "Gulf of Mexico"

        Dim ps3 As PointMapShape = New PointMapShape(New PointShape(-74, 15), pointWater)
        ps3.TextSymbols.Add(s1)
        ps3.Name = "Caribbean Sea"

        Dim ps4 As PointMapShape = New PointMapShape(New PointShape(-85, 58), pointWater)
        ps4.TextSymbols.Add(s1)
        ps4.Name = "Hudson Bay"

    End Sub

    ''' <summary>
    ''' Applies default styling to a layer and returns the same object. The style is chosen by name:
    ''' a fixed layer's whole ShapeName, or for a tile layer the part after its eight-character key,
    ''' so every tile of type lka gets RenderLka. A name with no matching case is returned without
    ''' thresholds from this method. LoadUSALayers and AddNewLayers pass every layer they create
    ''' through here.
    ''' </summary>
    Private Function RenderLayer(ByVal InLayer As RenderUSALayer) As Layer

        Dim CancelFeatureRender As Boolean = False
        Dim strLayer As String = ""
        With InLayer
            ' Set before the event so a handler sees the unit the default styles are written for.
            .ThresholdUnit = ThresholdUnits.ApproximatedPixels
            'Check if user wants to override default rendering 
            RaiseEvent SetupLayer(InLayer, CancelFeatureRender)
            'Return if user wants to override default rendering
            If CancelFeatureRender Then Return InLayer
            ' Tile names are key plus type, so Substring(8) turns abcdefghlka into lka; a fixed
            ' layer's name is used whole, for example urban_dtl.
            If .LayerType = RenderUSALayer.LayerTypes.USADynamicly Then
                strLayer = .ShapeName.Substring(8)
            Else
                ' Feature selection is turned off for fixed layers only; tile layers are left as
                ' they are here, though Renderctycu and RenderUrb00 turn it off for their own
                ' types.
                .SelectFeatureMode = False
                strLayer = .ShapeName
            End If
            ' Set again after the event, so a handler that changed the unit but left Override
            ' False still gets the unit the default thresholds assume.
            .ThresholdUnit = ThresholdUnits.ApproximatedPixels
        End With

        ' Each case calls one styling method, which sets the layer's display name and appends its
        ' thresholds in order; some also set Active or SelectFeatureMode.
        Select Case strLayer
            Case "cntry02"
                RenderCntry02(InLayer)
            Case "states"
                RenderStates(InLayer)
            Case "counties"
                RenderCounties(InLayer)
            Case "urban"
                RenderUrban(InLayer)
            Case "urban_dtl"
                RenderUrban_dtl(InLayer)
            Case "cd107"
                RenderCD107(InLayer)
            Case "fedlanddod"
                RenderFedlandDOD(InLayer)
            Case "fedlandbia"
                RenderFedlandBIA(InLayer)
            Case "fedlandfs"
                RenderFedlandFS(InLayer)
            Case "fedlandfws"
                RenderFedlandFWS(InLayer)
            Case "fedlandnps"
                RenderFedlandNPS(InLayer)
            Case "rivers"
                RenderRivers(InLayer)
            Case "lakes"
                RenderLakes(InLayer)
            Case "swamps"
                RenderSwamps(InLayer)
            Case "mjrrds"
                RenderMjrrds(InLayer)
            Case "mjrrds1"
                RenderMjrrds1(InLayer)
            Case "mjrrds2"
                RenderMjrrds2(InLayer)
            Case "mjrrds3"
                RenderMjrrds3(InLayer)
            Case "ushigh"
                RenderUSHigh(InLayer)
            Case "rail100k"
                RenderRail100k(InLayer)
            Case "cities_a"
                RenderCities_a(InLayer)
            Case "cities_b"
                RenderCities_b(InLayer)
            Case "cities_c2"
                RenderCities_c2(InLayer)
            Case "cities_c"
                RenderCities_c(InLayer)
            Case "cities_d"
                RenderCities_d(InLayer)
            Case "cities"
                RenderCities(InLayer)
            Case "airports"
                RenderAirports(InLayer)
            Case "ggolf"
                RenderGgolf(InLayer)
            Case "ghospitl"
                RenderGhospitl(InLayer)
            Case "ctycu"
                Renderctycu(InLayer)
            Case "lka"
                RenderLka(InLayer)
            Case "lkh"
                RenderLkh(InLayer)
            Case "wat"
                RenderWat(InLayer)
            Case "lpt"
                RenderLpt(InLayer)
            Case "lkb"
                RenderLkb(InLayer)
            Case "lkc"
                RenderLkc(InLayer)
            Case "lke"
                RenderLke(InLayer)
            Case "lkf"
                RenderLkf(InLayer)
            Case "zcta5cu"
                RenderZcta5cu(InLayer)
            Case "vtd00"
                RenderVtd00(InLayer)
            Case "urb00"
                RenderUrb00(InLayer)
            Case "trtcu"
                RenderTrtcu(InLayer)
            Case "grpcu"
                RenderGrpcu(InLayer)
            Case "blkcu"
                RenderBlkcu(InLayer)
            Case "sdseccu"
                RenderSdseccu(InLayer)
            Case "sdelmcu"
                RenderSdelmcu(InLayer)
            Case "puma5"
                RenderPuma5(InLayer)
            Case "puma1"
                RenderPuma1(InLayer)
            Case "placeec"
                RenderPlaceec(InLayer)
            Case "placecu"
                RenderPlacecu(InLayer)
            Case "lpy"
                RenderLpy(InLayer)
            Case "cousubcu"
                RenderCousubcu(InLayer)

        End Select
        Return InLayer
    End Function

    ''' <summary>
    ''' Country layer: a single band from 180 to 0.3 fills each country light yellow with a
    ''' goldenrod outline and labels it in gray from the Cntry_name field.
    ''' </summary>
    Private Sub RenderCntry02(ByRef InLayer As RenderUSALayer)

        InLayer.Name = "Country"
        ' Threshold arguments are the upper bound then the lower one, as the parameter names of
        ' the Get...ThresHold helpers show; the values are in the ThresholdUnit that RenderLayer
        ' sets.
        Dim ClassAThreshold As New Threshold(180, 0.3)
        Dim ClassASymbol As New AreaSymbol(New Pen(Color.Goldenrod, 1), New SolidBrush(Color.LightGoldenrodYellow))
        Dim ClassASymbolRenderer As New SymbolRenderer(ClassASymbol)
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 10, FontStyle.Regular), New SolidBrush(Color.DarkGray))
        Dim ClassALabelRenderer As New LabelRenderer("Cntry_name", ClassALabelTextSymbol)
        ClassAThreshold.LabelRenderers.Add(ClassALabelRenderer)

        InLayer.Thresholds.Add(ClassAThreshold)

    End Sub

    ''' <summary>
    ''' States: from 180 to 0.3 each state gets two stacked area symbols, a dashed tan outline over
    ''' a beige fill and then a partly transparent tan outline, with bold State_abbr labels. From
    ''' 0.3 to 0 both area symbols have transparent fills, so only the outlines are painted. The 0.3
    ''' boundary equals mUpperDynamicThreshold.
    ''' </summary>
    Private Sub RenderStates(ByRef InLayer As RenderUSALayer)
        InLayer.ThresholdUnit = ThresholdUnits.ApproximatedPixels
        InLayer.Name = "States"
        Dim AreaSymbolCollection As New SymbolCollection
        Dim PenState As New Pen(Color.Tan, 1)
        PenState.DashStyle = DashStyle.Dash
        ' The RGB color 242, 236, 223 is the same land color used for the label masks and for the
        ' ctycu tile fill elsewhere in this class.
        AreaSymbolCollection.Add(New AreaSymbol(PenState, New SolidBrush(Color.FromArgb(242, 236, 223))))
        ' Alpha 150 of 255 makes this second outline partly transparent; its transparent brush
        ' paints no fill.
        AreaSymbolCollection.Add(New AreaSymbol(New Pen(Color.FromArgb(150, Color.Tan), 1), New SolidBrush(Color.Transparent)))

        Dim ClassAThreshold As New Threshold(180, 0.3)
        Dim r1 As New SymbolRenderer(AreaSymbolCollection)
        ClassAThreshold.SymbolRenderers.Add(r1)

        Dim ClassBClassBreakCollection As New SymbolClassBreakCollection
        ClassBClassBreakCollection.Add(New SymbolClassBreakRenderer.ClassBreak(2000000, New AreaSymbol(New Pen(Color.Black), New SolidBrush(Color.LightGoldenrodYellow))))
        ClassBClassBreakCollection.Add(New SymbolClassBreakRenderer.ClassBreak(5000000, New AreaSymbol(New Pen(Color.Black), New SolidBrush(Color.LightGreen))))
        ClassBClassBreakCollection.Add(New SymbolClassBreakRenderer.ClassBreak(9000000, New AreaSymbol(New Pen(Color.Black), New SolidBrush(Color.LimeGreen))))
        Dim ClassBClassBreakCap As New SymbolClassBreakRenderer.ClassBreakCap(15000000, New AreaSymbol(New Pen(Color.Black), New SolidBrush(Color.DarkGreen)), New AreaSymbol(New Pen(Color.Black), New SolidBrush(Color.Green)))
        ClassBClassBreakCollection.Add(ClassBClassBreakCap)
        ClassBClassBreakCollection.Item(3).Active = True
        Dim ClassBSymbolRenderer As New SymbolClassBreakRenderer("Pop1990", ClassBClassBreakCollection)
        Dim ClassBTextSymbol As New TextSymbol(New Font("Arial", 10, FontStyle.Bold), New SolidBrush(Color.FromArgb(194, 71, 12)))
        ' Labels come from the State_abbr field in bold dark orange-brown.
        Dim ClassBLabelRenderer As New LabelRenderer("State_abbr", ClassBTextSymbol)
        ClassBLabelRenderer.Active = True
        ClassAThreshold.LabelRenderers.Add(ClassBLabelRenderer)
        ' Turning off inter-layer overlap keeps these labels from being placed over labels of
        ' other layers.
        ClassAThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        InLayer.Thresholds.Add(ClassAThreshold)

        Dim ClassCSymbolCollection As New SymbolCollection
        Dim StatePen As New Pen(Color.FromArgb(137, 137, 69))
        ' Transparent fill: this band paints only the olive state boundaries, with the tan outline
        ' added next.
        ClassCSymbolCollection.Add(New AreaSymbol(StatePen, New SolidBrush(Color.Transparent)))
        ClassCSymbolCollection.Add(New AreaSymbol(New Pen(Color.FromArgb(150, Color.Tan), 1), New SolidBrush(Color.Transparent)))
        Dim ClassCThreshold As New Threshold(0.3, 0)
        Dim r2 As New SymbolRenderer(ClassCSymbolCollection)
        ClassCThreshold.SymbolRenderers.Add(r2)
        InLayer.Thresholds.Add(ClassCThreshold)

    End Sub

    ''' <summary>
    ''' Urban areas: a single band from 40 to 0.3 with an orange fill and pale outline, labeled in
    ''' bold black from the name field. The label symbol carries a mask in the same colors, but
    ''' HasMask is False.
    ''' </summary>
    Private Sub RenderUrban(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Urban areas"
        Dim ClassAThreshold As New Threshold(40, 0.3)
        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 8, FontStyle.Bold), New SolidBrush(Color.Black))
        Dim ClassALabelRenderer As New LabelRenderer("name", ClassALabelTextSymbol)
        ClassALabelTextSymbol.HasMask = False
        ClassALabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.FromArgb(246, 227, 169), 1), New SolidBrush(Color.FromArgb(253, 207, 123)))
        Dim ClassASymbol As New AreaSymbol(New Pen(Color.FromArgb(246, 227, 169), 1), New SolidBrush(Color.FromArgb(253, 207, 123)))
        Dim ClassASymbolRenderer As New SymbolRenderer(ClassASymbol)
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        ClassAThreshold.LabelRenderers.Add(ClassALabelRenderer)
        InLayer.Thresholds.Add(ClassAThreshold)

    End Sub

    ''' <summary>
    ''' Detailed urban areas: band A (20 to 0.3) draws the orange fill; band B (0.3 to 0.08) carries
    ''' dark red labels from the name field, which may not overlap other layers' labels.
    ''' </summary>
    Private Sub RenderUrban_dtl(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Detailed Urban areas"
        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.DarkRed))
        Dim ClassALabelRenderer As New LabelRenderer("name", ClassALabelTextSymbol)
        ClassALabelTextSymbol.HasMask = False
        ClassALabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.FromArgb(246, 227, 169), 1), New SolidBrush(Color.FromArgb(253, 207, 123)))

        Dim ClassAThreshold As New Threshold(20, 0.3)
        Dim ClassASymbol As New AreaSymbol(New Pen(Color.FromArgb(246, 227, 169), 1), New SolidBrush(Color.FromArgb(253, 207, 123)))
        Dim ClassASymbolRenderer As New SymbolRenderer(ClassASymbol)
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)

        Dim ClassBThreshold As New Threshold(0.3, 0.08)
        Dim ClassBSymbol As New AreaSymbol(New Pen(Color.FromArgb(246, 227, 169), 1), New SolidBrush(Color.FromArgb(253, 207, 123)))
        Dim ClassBSymbolRenderer As New SymbolRenderer(ClassBSymbol)
        ClassBThreshold.LabelRenderers.Add(ClassALabelRenderer)
        ClassBThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Thresholds.Add(ClassBThreshold)

    End Sub


    ''' <summary>
    ''' Counties: band B (15 to 6) draws dotted, partly transparent outlines; band A (6 to 0.3)
    ''' reuses the same renderer object and adds labels from the Name field. Because the renderer is
    ''' shared, a change to its symbol affects both bands.
    ''' </summary>
    Private Sub RenderCounties(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Counties"
        Dim ClassBThreshold As New Threshold(15, 6)
        ' Alpha 150 of 255 makes the olive-yellow outline partly transparent; the dot style is
        ' applied on the next line.
        Dim CountyPen As New Pen(Color.FromArgb(150, Color.FromArgb(203, 205, 112)), 1)
        CountyPen.DashStyle = DashStyle.Dot

        Dim ClassBSymbol As New AreaSymbol(CountyPen, New SolidBrush(Color.Transparent))
        Dim ClassBSymbolRenderer As New SymbolRenderer(ClassBSymbol)
        ClassBThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)

        Dim ClassAThreshold As New Threshold(6, 0.3)
        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.FromArgb(255, Color.DarkRed)))
        Dim ClassALabelRenderer As New LabelRenderer("Name", ClassALabelTextSymbol)
        ClassAThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)
        ClassAThreshold.LabelRenderers.Add(ClassALabelRenderer)
        InLayer.Thresholds.Add(ClassBThreshold)
        InLayer.Thresholds.Add(ClassAThreshold)

    End Sub

    ''' <summary>
    ''' Congressional districts: one band from 180 to 0 with red 2-pixel outlines, transparent fill
    ''' and bold red Districtid labels. The layer is created with Active False.
    ''' </summary>
    Private Sub RenderCD107(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "107th Congressional District"

        Dim CategoryAThreshold As New Threshold(180, 0)
        Dim CategoryASymbolRenderer As New SymbolRenderer(New AreaSymbol(New Pen(Color.Red, 2), New SolidBrush(Color.Transparent)))
        Dim CategoryALabelRenderer As New LabelRenderer("Districtid", New TextSymbol(New Font("Arial", 10, FontStyle.Bold), New SolidBrush(Color.Red)))
        CategoryAThreshold.SymbolRenderers.Add(CategoryASymbolRenderer)
        CategoryAThreshold.LabelRenderers.Add(CategoryALabelRenderer)
        InLayer.Active = False
        InLayer.Thresholds.Add(CategoryAThreshold)

    End Sub

    ''' <summary>
    ''' Forest Service land: band A (20 to 5) fills with a translucent green-gray; band B (5 to 0)
    ''' reuses the same renderer and adds green labels from Name1. The four-argument FromArgb takes
    ''' alpha first, so 150 is the opacity.
    ''' </summary>
    Private Sub RenderFedlandFS(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Forest Service"
        Dim CategoryAThreshold As New Threshold(20, 5)

        Dim CategoryASymbol As New AreaSymbol(New SolidBrush(Color.FromArgb(150, 220, 224, 204)))
        Dim CategoryASymbolRenderer As New SymbolRenderer(CategoryASymbol)
        CategoryAThreshold.SymbolRenderers.Add(CategoryASymbolRenderer)

        Dim CategoryBThreshold As New Threshold(5, 0)
        CategoryBThreshold.SymbolRenderers.Add(CategoryASymbolRenderer)
        Dim ClassALabelRenderer As New LabelRenderer("Name1", New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Green)))
        CategoryBThreshold.LabelRenderers.Add(ClassALabelRenderer)
        CategoryBThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        InLayer.Thresholds.Add(CategoryAThreshold)
        InLayer.Thresholds.Add(CategoryBThreshold)

    End Sub

    ''' <summary>
    ''' Defense land: band A (20 to 5) fills with dark gray at alpha 150; band B (5 to 0) reuses the
    ''' fill renderer and adds black Name1 labels that may not overlap other layers' labels.
    ''' </summary>
    Private Sub RenderFedlandDOD(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Department Of Defense"
        Dim CategoryAThreshold As New Threshold(20, 5)

        Dim CategoryASymbol As New AreaSymbol(New SolidBrush(Color.FromArgb(150, Color.DarkGray)))
        Dim CategoryASymbolRenderer As New SymbolRenderer(CategoryASymbol)
        CategoryAThreshold.SymbolRenderers.Add(CategoryASymbolRenderer)

        Dim CategoryBThreshold As New Threshold(5, 0)
        CategoryBThreshold.SymbolRenderers.Add(CategoryASymbolRenderer)
        Dim ClassALabelRenderer As New LabelRenderer("Name1", New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Black)))
        CategoryBThreshold.LabelRenderers.Add(ClassALabelRenderer)
        CategoryBThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        InLayer.Thresholds.Add(CategoryAThreshold)
        InLayer.Thresholds.Add(CategoryBThreshold)

    End Sub

    Private Sub RenderFedlandBIA(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Bureau Of Indian Affairs"
        Dim CategoryAThreshold As New Threshold(20, 5)

        Dim CategoryASymbol As New AreaSymbol(New SolidBrush(Color.LightCoral))
        Dim CategoryASymbolRenderer As New SymbolRenderer(CategoryASymbol)
        CategoryAThreshold.SymbolRenderers.Add(CategoryASymbolRenderer)
        Dim ClassAValueCollection As New LabelValueCollection
        Dim ClassAValueRenderer As LabelValueRenderer.LabelValue
        Dim ClassBValueRenderer As LabelValueRenderer.LabelValue
        ClassAValueRenderer = New LabelValueRenderer.LabelValue("I", New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Red)))
        ClassBValueRenderer = New LabelValueRenderer.LabelValue("P", New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Green)))
        ClassAValueCollection.Add(ClassAValueRenderer)
        ClassAValueCollection.Add(ClassBValueRenderer)
        Dim ClassALabelRenderer As New LabelValueRenderer("Name3", "Name1", ClassAValueCollection)
        CategoryAThreshold.LabelRenderers.Add(ClassALabelRenderer)

        Dim CategoryBThreshold As New Threshold(5, 0)
        CategoryBThreshold.SymbolRenderers.Add(CategoryASymbolRenderer)
        Dim ClassBLabelRenderer As New LabelRenderer("Name1", New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Red)))
        CategoryBThreshold.LabelRenderers.Add(ClassBLabelRenderer)
        CategoryBThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        InLayer.Thresholds.Add(CategoryAThreshold)
        InLayer.Thresholds.Add(CategoryBThreshold)

    End Sub


    ''' <summary>
    ''' Fish and Wildlife land: same two-band layout as the Forest Service layer, but the
    ''' three-argument FromArgb gives a fully opaque fill, and band B labels are black.
    ''' </summary>
    Private Sub RenderFedlandFWS(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Fish and Wild Life Service"
        Dim CategoryAThreshold As New Threshold(20, 5)

        Dim CategoryASymbol As New AreaSymbol(New SolidBrush(Color.FromArgb(220, 224, 204)))
        Dim CategoryASymbolRenderer As New SymbolRenderer(CategoryASymbol)
        CategoryAThreshold.SymbolRenderers.Add(CategoryASymbolRenderer)

        Dim CategoryBThreshold As New Threshold(5, 0)
        CategoryBThreshold.SymbolRenderers.Add(CategoryASymbolRenderer)
        Dim ClassALabelRenderer As New LabelRenderer("Name1", New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Black)))
        CategoryBThreshold.LabelRenderers.Add(ClassALabelRenderer)
        CategoryBThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        InLayer.Thresholds.Add(CategoryAThreshold)
        InLayer.Thresholds.Add(CategoryBThreshold)

    End Sub

    Private Sub RenderFedlandNPS(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "National Park Service"
        Dim CategoryAThreshold As New Threshold(20, 5)

        Dim CategoryASymbol As New AreaSymbol(New SolidBrush(Color.FromArgb(150, 220, 220, 174)))
        Dim CategoryASymbolRenderer As New SymbolRenderer(CategoryASymbol)
        CategoryAThreshold.SymbolRenderers.Add(CategoryASymbolRenderer)
        Dim ClassAValueCollection As New LabelValueCollection
        Dim ClassAValueRenderer As LabelValueRenderer.LabelValue
        Dim ClassBValueRenderer As LabelValueRenderer.LabelValue
        ClassAValueRenderer = New LabelValueRenderer.LabelValue("I", New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Red)))
        ClassBValueRenderer = New LabelValueRenderer.LabelValue("P", New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Green)))
        ClassAValueCollection.Add(ClassAValueRenderer)
        ClassAValueCollection.Add(ClassBValueRenderer)
        Dim ClassALabelRenderer As New LabelValueRenderer("Name3", "Name1", ClassAValueCollection)
        CategoryAThreshold.LabelRenderers.Add(ClassALabelRenderer)

        Dim CategoryBThreshold As New Threshold(5, 0)
        CategoryBThreshold.SymbolRenderers.Add(CategoryASymbolRenderer)
        Dim ClassBLabelRenderer As New LabelRenderer("Name1", New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Green)))
        CategoryBThreshold.LabelRenderers.Add(ClassBLabelRenderer)
        CategoryBThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        InLayer.Thresholds.Add(CategoryAThreshold)
        InLayer.Thresholds.Add(CategoryBThreshold)

    End Sub

    ''' <summary>
    ''' Rivers: one light blue-gray 1-pixel line from 4 to 0.3. The lkh tiles inserted after this
    ''' layer use the same color in a 0.3 to 0 band.
    ''' </summary>
    Private Sub RenderRivers(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Rivers"
        Dim ClassAThreshold As New Threshold(4, 0.3)
        Dim ClassASymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.FromArgb(179, 198, 212), 1)))
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        InLayer.Thresholds.Add(ClassAThreshold)

    End Sub

    ''' <summary>
    ''' Lakes: band A (8 to 1) draws the blue-gray fill; band B (1 to 0.3) draws the same fill with
    ''' its own renderer object and adds navy italic Name labels that may not overlap other layers'
    ''' labels.
    ''' </summary>
    Private Sub RenderLakes(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Lakes"
        Dim ClassASymbolRenderer As SymbolRenderer
        Dim ClassBSymbolRenderer As SymbolRenderer
        Dim ClassAThreshold As New Threshold(8, 1)
        ClassASymbolRenderer = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(179, 198, 212), 1), New SolidBrush(Color.FromArgb(179, 198, 212))))
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        InLayer.Thresholds.Add(ClassAThreshold)

        Dim ClassBThreshold As New Threshold(1, 0.3)
        ClassBSymbolRenderer = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(179, 198, 212), 1), New SolidBrush(Color.FromArgb(179, 198, 212))))
        Dim ClassBLabelRenderer As New LabelRenderer("Name", New TextSymbol(New Font("Arial", 8, FontStyle.Italic), New SolidBrush(Color.Navy)))
        ClassBThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        ClassBThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)
        ClassBThreshold.LabelRenderers.Add(ClassBLabelRenderer)
        InLayer.Thresholds.Add(ClassBThreshold)

    End Sub

    ''' <summary>
    ''' Swamps: both bands fill with a black dashed horizontal hatch on the land color; band A (8 to
    ''' 1) has no labels, band B (1 to 0.3) adds black Name labels. The wat tiles after this layer
    ''' cover 0.3 to 0.
    ''' </summary>
    Private Sub RenderSwamps(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "swamps"
        Dim ClassASymbolRenderer As SymbolRenderer
        Dim ClassBSymbolRenderer As SymbolRenderer
        Dim ClassAThreshold As New Threshold(8, 1)
        ClassASymbolRenderer = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(179, 198, 212), 1), New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DashedHorizontal, Color.Black, Color.FromArgb(242, 236, 223))))
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        InLayer.Thresholds.Add(ClassAThreshold)

        Dim ClassBThreshold As New Threshold(1, 0.3)
        ClassBSymbolRenderer = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(179, 198, 212), 1), New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DashedHorizontal, Color.Black, Color.FromArgb(242, 236, 223))))
        Dim ClassBLabelRenderer As New LabelRenderer("Name", New TextSymbol(New Font("Arial", 8), New SolidBrush(Color.Black)))
        ClassBThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        ClassBThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)
        ClassBThreshold.LabelRenderers.Add(ClassBLabelRenderer)
        InLayer.Thresholds.Add(ClassBThreshold)

    End Sub

    ''' <summary>
    ''' Highways: one band from 8 to 0.07 with a 3-pixel black line and a 2-pixel orange line, added
    ''' in that order; drawn in that order the orange sits inside the black, leaving half a pixel of
    ''' black on each side. Bold hwyname labels may not overlap other layers' labels.
    ''' </summary>
    Private Sub RenderMjrrds1(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Highway"
        Dim ClassASymbolRenderer As SymbolRenderer
        Dim ClassBSymbolRenderer As SymbolRenderer
        Dim ClassAThreshold As New Threshold(8, 0.07)
        ClassASymbolRenderer = New SymbolRenderer(New LineSymbol(New Pen(Color.Black, 3)))
        ClassBSymbolRenderer = New SymbolRenderer(New LineSymbol(New Pen(Color.Orange, 2)))
        Dim ClassLabelRenderer As New LabelRenderer("hwyname", New TextSymbol(New Font("Arial", 7, FontStyle.Bold), New SolidBrush(Color.Black), 0, 4))
        ClassLabelRenderer.Active = True
        ClassAThreshold.LabelRenderers.Add(ClassLabelRenderer)
        ClassAThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        ClassAThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)
        InLayer.Thresholds.Add(ClassAThreshold)

    End Sub

    ''' <summary>
    ''' Primary roads: band A (8 to 0.5) draws thin orange lines; band B (0.5 to 0.07) draws 2-pixel
    ''' orange lines with small hwyname labels.
    ''' </summary>
    Private Sub RenderMjrrds2(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Primary Roads"
        Dim ClassASymbolRenderer As SymbolRenderer
        Dim ClassBSymbolRenderer As SymbolRenderer
        Dim ClassAThreshold As New Threshold(8, 0.5)
        ClassASymbolRenderer = New SymbolRenderer(New LineSymbol(New Pen(Color.Orange, 1)))
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)

        Dim ClassBThreshold As New Threshold(0.5, 0.07)
        ClassBSymbolRenderer = New SymbolRenderer(New LineSymbol(New Pen(Color.Orange, 2)))
        Dim ClassLabelRenderer As New LabelRenderer("hwyname", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black), 0, 4))
        ClassBThreshold.LabelRenderers.Add(ClassLabelRenderer)
        ClassBThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        ClassBThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Thresholds.Add(ClassBThreshold)

    End Sub

    ''' <summary>
    ''' Secondary roads: band A (0.5 to 0.07) draws thin black lines with hwyname labels; band B
    ''' (0.07 to 0.05) draws 3-pixel dark green lines with the same kind of label. Both label
    ''' symbols carry a land-colored mask that HasMask leaves off.
    ''' </summary>
    Private Sub RenderMjrrds3(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Secondary Roads"
        Dim ClassAThreshold As New Threshold(0.5, 0.07)
        Dim ClassASymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.Black, 1)))
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        Dim ClassATextSymbol As New TextSymbol(New Font("Arial", 7, FontStyle.Regular), New SolidBrush(Color.Black), 0, 4)
        ClassATextSymbol.HasMask = False
        ClassATextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        Dim ClassALabelRenderer As New LabelRenderer("hwyname", ClassATextSymbol)
        ClassAThreshold.LabelRenderers.Add(ClassALabelRenderer)

        Dim ClassBThreshold As New Threshold(0.07, 0.05)
        Dim ClassBSymbolRenderer As New SymbolRenderer(New LineSymbol(New Pen(Color.DarkGreen, 3)))
        Dim ClassBTextSymbol As New TextSymbol(New Font("Arial", 7, FontStyle.Regular), New SolidBrush(Color.Black), 0, 4)
        ClassBTextSymbol.HasMask = False
        ClassBTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        Dim ClassBLabelRenderer As New LabelRenderer("hwyname", ClassBTextSymbol)
        ClassBThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)
        ClassBThreshold.LabelRenderers.Add(ClassBLabelRenderer)

        Dim ClassCThreshold As New Threshold(0.05, 0)
        ClassCThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Thresholds.Add(ClassBThreshold)

    End Sub

    ''' <summary>
    ''' US highways: band A (180 to 20) draws a thin orange line; band B (20 to 5) draws a 3-pixel
    ''' black line and then a 2-pixel round-capped orange line, the same stacked pair as the highway
    ''' layer.
    ''' </summary>
    Private Sub RenderUSHigh(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "US Highway"
        Dim ClassAThreshold As New Threshold(180, 20)
        Dim ClassBThreshold As New Threshold(20, 5)
        Dim ClassASymbolRenderer As SymbolRenderer
        Dim ClassBSymbolRenderer As SymbolRenderer
        Dim ClassCSymbolRenderer As SymbolRenderer
        Dim USPen As Pen
        ClassASymbolRenderer = New SymbolRenderer(New LineSymbol(New Pen(Color.Orange, 1)))
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        ClassBSymbolRenderer = New SymbolRenderer(New LineSymbol(New Pen(Color.Black, 3)))
        USPen = New Pen(Color.Orange, 2)
        USPen.EndCap = System.Drawing.Drawing2D.LineCap.Round
        USPen.StartCap = System.Drawing.Drawing2D.LineCap.Round
        ClassCSymbolRenderer = New SymbolRenderer(New LineSymbol(USPen))

        ClassBThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)
        ClassBThreshold.SymbolRenderers.Add(ClassCSymbolRenderer)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Thresholds.Add(ClassBThreshold)

    End Sub

    ''' <summary>
    ''' Railroads: one band from 3 to 0 with a dashed black 1-pixel line and no labels.
    ''' </summary>
    Private Sub RenderRail100k(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Railroads"
        Dim ClassAThreshold As New Threshold(3, 0)
        Dim ClassASymbolRenderer As SymbolRenderer
        Dim RailRpen As Pen
        RailRpen = New Pen(Color.Black, 1)
        RailRpen.DashStyle = Drawing2D.DashStyle.Dash
        ClassASymbolRenderer = New SymbolRenderer(New LineSymbol(RailRpen))
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        InLayer.Thresholds.Add(ClassAThreshold)

    End Sub

    ''' <summary>
    ''' Big cities: bands A (180 to 40) and B (40 to 10) draw a black 4-pixel square over a gray
    ''' 8-pixel square and label from areaname; band C (10 to 1) labels without symbols. One symbol
    ''' renderer and one label renderer are shared by the bands. In A labels may overlap other
    ''' layers but not each other; in B they may not overlap other layers' labels.
    ''' </summary>
    Private Sub RenderCities_a(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Big cities"
        Dim AThreshold As New Threshold(180, 40)
        Dim BThreshold As New Threshold(40, 10)
        Dim CThreshold As New Threshold(10, 1)
        Dim USCitiesASymbolCollection As New SymbolCollection
        USCitiesASymbolCollection.Add(New PointSymbol(PointStyleEnum.Square, New Pen(Color.Black), New SolidBrush(Color.Gray), 8))
        USCitiesASymbolCollection.Add(New PointSymbol(PointStyleEnum.Square, New Pen(Color.Black), New SolidBrush(Color.Black), 4))
        Dim USCitiesASymbolRenderer As New SymbolRenderer(USCitiesASymbolCollection)

        ' The only city layer whose label mask is switched on, using the land color behind the
        ' text.
        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 8, FontStyle.Bold), New SolidBrush(Color.Black), 5, -2)
        ClassALabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        ClassALabelTextSymbol.HasMask = True
        Dim ClassALabelRenderer As New LabelRenderer("areaname", ClassALabelTextSymbol)

        AThreshold.SymbolRenderers.Add(USCitiesASymbolRenderer)
        AThreshold.LabelRenderers.Add(ClassALabelRenderer)
        AThreshold.DefaultLabeler.AllowInterLayerOverlapping = True
        AThreshold.DefaultLabeler.AllowOverlapping = False
        BThreshold.SymbolRenderers.Add(USCitiesASymbolRenderer)
        BThreshold.LabelRenderers.Add(ClassALabelRenderer)
        BThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        CThreshold.LabelRenderers.Add(ClassALabelRenderer)
        InLayer.Thresholds.Add(AThreshold)
        InLayer.Thresholds.Add(BThreshold)
        InLayer.Thresholds.Add(CThreshold)

    End Sub

    ''' <summary>
    ''' Major cities: same three-band layout as big cities, with bands 50 to 16, 16 to 8 and 8 to 1,
    ''' circles of 6 and 3 pixels, 7-point labels from areaname and the mask left off.
    ''' </summary>
    Private Sub RenderCities_b(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Major cities"
        Dim AThreshold As New Threshold(50, 16)
        Dim BThreshold As New Threshold(16, 8)
        Dim CThreshold As New Threshold(8, 1)
        Dim USCitiesASymbolCollection As New SymbolCollection
        USCitiesASymbolCollection.Add(New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Gray), 6))
        USCitiesASymbolCollection.Add(New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Black), 3))
        Dim USCitiesASymbolRenderer As New SymbolRenderer(USCitiesASymbolCollection)

        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 7, FontStyle.Regular), New SolidBrush(Color.Black), 4, -2)
        ClassALabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        ClassALabelTextSymbol.HasMask = False
        Dim ClassALabelRenderer As New LabelRenderer("areaname", ClassALabelTextSymbol)

        AThreshold.SymbolRenderers.Add(USCitiesASymbolRenderer)
        AThreshold.LabelRenderers.Add(ClassALabelRenderer)
        AThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        BThreshold.SymbolRenderers.Add(USCitiesASymbolRenderer)
        BThreshold.LabelRenderers.Add(ClassALabelRenderer)
        BThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        CThreshold.LabelRenderers.Add(ClassALabelRenderer)
        InLayer.Thresholds.Add(AThreshold)
        InLayer.Thresholds.Add(BThreshold)
        InLayer.Thresholds.Add(CThreshold)

    End Sub


    ''' <summary>
    ''' Towns: one band from 8 to 3 with a gray 4-pixel circle and 7-point areaname labels that may
    ''' not overlap other layers' labels.
    ''' </summary>
    Private Sub RenderCities_c2(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Towns"
        Dim AThreshold As New Threshold(8, 3)
        Dim USCitiesASymbolCollection As New SymbolCollection
        USCitiesASymbolCollection.Add(New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Gray), 4))
        Dim USCitiesASymbolRenderer As New SymbolRenderer(USCitiesASymbolCollection)

        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 7, FontStyle.Regular), New SolidBrush(Color.Black), 4, 0)
        ClassALabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        ClassALabelTextSymbol.HasMask = False
        Dim ClassALabelRenderer As New LabelRenderer("areaname", ClassALabelTextSymbol)

        AThreshold.SymbolRenderers.Add(USCitiesASymbolRenderer)
        AThreshold.LabelRenderers.Add(ClassALabelRenderer)
        AThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        InLayer.Thresholds.Add(AThreshold)

    End Sub

    ''' <summary>
    ''' Towns, second style: band A (3 to 1) draws a gray 4-pixel circle with 7-point labels; band B
    ''' (1 to 0) draws a 6-pixel circle with 10-point bold labels. Both label from areaname with the
    ''' mask off.
    ''' </summary>
    Private Sub RenderCities_c(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Towns"
        Dim AThreshold As New Threshold(3, 1)
        Dim BThreshold As New Threshold(1, 0)
        Dim USCitiesASymbolCollection As New SymbolCollection
        USCitiesASymbolCollection.Add(New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Gray), 4))
        Dim USCitiesASymbolRenderer As New SymbolRenderer(USCitiesASymbolCollection)

        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 7, FontStyle.Regular), New SolidBrush(Color.Black), 4, 0)
        ClassALabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        ClassALabelTextSymbol.HasMask = False
        Dim ClassALabelRenderer As New LabelRenderer("areaname", ClassALabelTextSymbol)

        AThreshold.SymbolRenderers.Add(USCitiesASymbolRenderer)
        AThreshold.LabelRenderers.Add(ClassALabelRenderer)
        AThreshold.DefaultLabeler.AllowInterLayerOverlapping = False

        Dim USCitiesBSymbolCollection As New SymbolCollection
        USCitiesBSymbolCollection.Add(New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Gray), 6))
        Dim USCitiesBSymbolRenderer As New SymbolRenderer(USCitiesBSymbolCollection)

        Dim ClassBLabelTextSymbol As New TextSymbol(New Font("Arial", 10, FontStyle.Bold), New SolidBrush(Color.Black), 4, 0)
        ClassBLabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        ClassBLabelTextSymbol.HasMask = False
        Dim ClassBLabelRenderer As New LabelRenderer("areaname", ClassBLabelTextSymbol)

        BThreshold.SymbolRenderers.Add(USCitiesBSymbolRenderer)
        BThreshold.LabelRenderers.Add(ClassBLabelRenderer)
        BThreshold.DefaultLabeler.AllowInterLayerOverlapping = False

        InLayer.Thresholds.Add(AThreshold)
        InLayer.Thresholds.Add(BThreshold)
    End Sub

    ''' <summary>
    ''' Places: band A (4 to 1) draws a gray 3-pixel circle with 6-point labels; band B (1 to 0)
    ''' draws a 5-pixel circle with 8-point bold labels. Unlike the other city layers these label
    ''' from the name field.
    ''' </summary>
    Private Sub RenderCities_d(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "places"
        Dim AThreshold As New Threshold(4, 1)
        Dim BThreshold As New Threshold(1, 0)
        Dim USCitiesASymbolCollection As New SymbolCollection
        USCitiesASymbolCollection.Add(New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Gray), 3))
        Dim USCitiesASymbolRenderer As New SymbolRenderer(USCitiesASymbolCollection)

        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black), 4, 0)
        ClassALabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        ClassALabelTextSymbol.HasMask = False
        Dim ClassALabelRenderer As New LabelRenderer("name", ClassALabelTextSymbol)

        AThreshold.SymbolRenderers.Add(USCitiesASymbolRenderer)
        AThreshold.LabelRenderers.Add(ClassALabelRenderer)
        AThreshold.DefaultLabeler.AllowInterLayerOverlapping = False


        Dim USCitiesBSymbolCollection As New SymbolCollection
        USCitiesBSymbolCollection.Add(New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Gray), 5))
        Dim USCitiesBSymbolRenderer As New SymbolRenderer(USCitiesBSymbolCollection)

        Dim ClassBLabelTextSymbol As New TextSymbol(New Font("Arial", 8, FontStyle.Bold), New SolidBrush(Color.Black), 4, 0)
        ClassBLabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        ClassBLabelTextSymbol.HasMask = False
        Dim ClassBLabelRenderer As New LabelRenderer("name", ClassBLabelTextSymbol)

        BThreshold.SymbolRenderers.Add(USCitiesBSymbolRenderer)
        BThreshold.LabelRenderers.Add(ClassBLabelRenderer)
        BThreshold.DefaultLabeler.AllowInterLayerOverlapping = False

        InLayer.Thresholds.Add(AThreshold)
        InLayer.Thresholds.Add(BThreshold)
    End Sub

    ''' <summary>
    ''' Foreign cities: a single band from 180 to 0. A value renderer keyed on the Country field
    ''' gives seven listed countries the same pale yellow 6-pixel circle and the same legend text;
    ''' only these seven values have entries. Labels use the same seven keys, each mapped to a
    ''' 6-point black text symbol, with text from Name.
    ''' </summary>
    Private Sub RenderCities(ByVal InLayer As RenderUSALayer)
        InLayer.ThresholdUnit = ThresholdUnits.ApproximatedPixels
        InLayer.Name = "Foreign Cities"

        Dim CategoryThreshold As New Threshold(180, 0)

        Dim CategorySymbolValueCollection As New SymbolValueCollection
        ' Each value gets its own PointSymbol instance though all seven are alike, so changing one
        ' alters only that country.
        Dim CategoryMexicoSymbolValue As New SymbolValueRenderer.Value("Mexico", New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.FromArgb(255, 255, 170)), 6), "Mexico/Canada/Caribean")
        CategorySymbolValueCollection.Add(CategoryMexicoSymbolValue)
        Dim CategoryCanadaSymbolValue As New SymbolValueRenderer.Value("Canada", New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.FromArgb(255, 255, 170)), 6), "Mexico/Canada/Caribean")
        CategorySymbolValueCollection.Add(CategoryCanadaSymbolValue)
        Dim CategoryCubaSymbolValue As New SymbolValueRenderer.Value("Cuba", New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.FromArgb(255, 255, 170)), 6), "Mexico/Canada/Caribean")
        CategorySymbolValueCollection.Add(CategoryCubaSymbolValue)
        Dim CategoryJamaicaSymbolValue As New SymbolValueRenderer.Value("Jamaica", New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.FromArgb(255, 255, 170)), 6), "Mexico/Canada/Caribean")
        CategorySymbolValueCollection.Add(CategoryJamaicaSymbolValue)
        Dim CategoryHaitiSymbolValue As New SymbolValueRenderer.Value("Haiti", New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.FromArgb(255, 255, 170)), 6), "Mexico/Canada/Caribean")
        CategorySymbolValueCollection.Add(CategoryHaitiSymbolValue)
        Dim CategoryDominicanRpSymbolValue As New SymbolValueRenderer.Value("Dominican Rp", New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.FromArgb(255, 255, 170)), 6), "Mexico/Canada/Caribean")
        CategorySymbolValueCollection.Add(CategoryDominicanRpSymbolValue)
        Dim CategoryPuertoRicoSymbolValue As New SymbolValueRenderer.Value("Puerto Rico", New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.FromArgb(255, 255, 170)), 6), "Mexico/Canada/Caribean")
        CategorySymbolValueCollection.Add(CategoryPuertoRicoSymbolValue)
        Dim CategorySymbolRenderer As New SymbolValueRenderer("Country", CategorySymbolValueCollection)
        CategoryThreshold.SymbolRenderers.Add(CategorySymbolRenderer)

        Dim CategoryLabelValueCollection As New LabelValueCollection
        Dim CategoryMexicoLabelValue As New LabelValueRenderer.LabelValue("Mexico", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black)))
        Dim CategoryCanadaLabelValue As New LabelValueRenderer.LabelValue("Canada", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black)))
        Dim CategoryCubaLabelValue As New LabelValueRenderer.LabelValue("Cuba", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black)))
        Dim CategoryJamaicaLabelValue As New LabelValueRenderer.LabelValue("Jamaica", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black)))
        Dim CategoryHaitiLabelValue As New LabelValueRenderer.LabelValue("Haiti", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black)))
        Dim CategoryDominicanRpLabelValue As New LabelValueRenderer.LabelValue("Dominican Rp", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black)))
        Dim CategoryPuertoRicoLabelValue As New LabelValueRenderer.LabelValue("Puerto Rico", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black)))
        CategoryLabelValueCollection.Add(CategoryMexicoLabelValue)
        CategoryLabelValueCollection.Add(CategoryCanadaLabelValue)
        CategoryLabelValueCollection.Add(CategoryCubaLabelValue)
        CategoryLabelValueCollection.Add(CategoryJamaicaLabelValue)
        CategoryLabelValueCollection.Add(CategoryHaitiLabelValue)
        CategoryLabelValueCollection.Add(CategoryDominicanRpLabelValue)
        CategoryLabelValueCollection.Add(CategoryPuertoRicoLabelValue)
        Dim CategoryLabelRenderer As New LabelValueRenderer("Country", "Name", CategoryLabelValueCollection)
        CategoryThreshold.LabelRenderers.Add(CategoryLabelRenderer)
        ' Set after the renderer is added, on the same object, so the setting applies to the
        ' renderer already in the band.
        CategoryLabelRenderer.Active = True
        CategoryThreshold.DefaultLabeler.AllowInterLayerOverlapping = True

        InLayer.Thresholds.Add(CategoryThreshold)

    End Sub

    ''' <summary>
    ''' Golf courses: band A (0.1 to 0) draws a green 16-pixel square with a white symbol built from
    ''' a 12-point Arial font on top, plus green Name labels placed center-right of the point; band
    ''' B (1 to 0.1) draws only a small green triangle.
    ''' </summary>
    Private Sub RenderGgolf(ByVal InLayer As RenderUSALayer)

        Dim ClassADefaultThreshold As New Threshold(0.1, 0)
        Dim RenderedSymbol As PointSymbol
        Dim MiscSymbol As New PointSymbol(New Font("Arial", 12, FontStyle.Bold), 71, -2, 0, 0)
        MiscSymbol.Brush = New SolidBrush(Color.White)
        RenderedSymbol = New PointSymbol(PointStyleEnum.Square, New Pen(Color.White), New SolidBrush(Color.Green), 16)

        Dim ClassASymbolRenderer As New SymbolRenderer
        ClassASymbolRenderer.Symbols.Add(RenderedSymbol)
        ClassASymbolRenderer.Symbols.Add(MiscSymbol)
        ClassADefaultThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Green), 6, 0)
        ' Replaces the vertical offset after construction with -8.
        ClassALabelTextSymbol.YOffset = -8
        ClassALabelTextSymbol.HasMask = False
        ClassALabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        Dim ClassALabelRenderer As New LabelRenderer("Name", ClassALabelTextSymbol)

        ClassADefaultThreshold.LabelRenderers.Add(ClassALabelRenderer)
        ClassADefaultThreshold.DefaultLabeler.PointPlacement = PointPlacement.CenterRight
        InLayer.Thresholds.Add(ClassADefaultThreshold)

        Dim ClassBDefaultThreshold As New Threshold(1, 0.1)
        Dim MiscSymbol1 As New PointSymbol(PointStyleEnum.Triangle, New Pen(Color.Green), New SolidBrush(Color.Green), 6)
        Dim ClassBSymbolRenderer As New SymbolRenderer
        ClassBSymbolRenderer.Symbols.Add(MiscSymbol1)
        ClassBDefaultThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)
        InLayer.Thresholds.Add(ClassBDefaultThreshold)
        InLayer.Name = "Golf Courses"
    End Sub

    ''' <summary>
    ''' Airports: one band from 2 to 0 with a red-outlined dark gray triangle and bold Locid labels
    ''' placed center-right, moved by a vertical offset of -3.
    ''' </summary>
    Private Sub RenderAirports(ByVal InLayer As RenderUSALayer)

        Dim RenderedSymbol As PointSymbol
        Dim ClassDefaultThreshold As New Threshold(2, 0)
        Dim MiscSymbol As New PointSymbol(New Font("Arial", 12, FontStyle.Bold), 146, -2, 0, 0)
        MiscSymbol.Brush = New SolidBrush(Color.White)

        RenderedSymbol = New PointSymbol(PointStyleEnum.Triangle, New Pen(Color.Red, 2), New SolidBrush(Color.DarkGray), 8)
        Dim ClassASymbolRenderer As New SymbolRenderer
        ClassASymbolRenderer.Symbols.Add(RenderedSymbol)
        ClassDefaultThreshold.SymbolRenderers.Add(ClassASymbolRenderer)

        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 8, FontStyle.Bold), New SolidBrush(Color.Black), 6, 0)
        ClassALabelTextSymbol.YOffset = -3
        ClassALabelTextSymbol.HasMask = False
        ClassALabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        Dim ClassALabelRenderer As New LabelRenderer("Locid", ClassALabelTextSymbol)

        ClassDefaultThreshold.LabelRenderers.Add(ClassALabelRenderer)
        ClassDefaultThreshold.DefaultLabeler.PointPlacement = PointPlacement.CenterRight
        InLayer.Thresholds.Add(ClassDefaultThreshold)

        InLayer.Name = "Airport"
    End Sub

    ''' <summary>
    ''' Hospitals: same two-band layout as golf courses in blue, with Name labels in band A (0.1 to
    ''' 0) and a small blue triangle in band B (1 to 0.1).
    ''' </summary>
    Private Sub RenderGhospitl(ByVal InLayer As RenderUSALayer)

        Dim ClassADefaultThreshold As New Threshold(0.1, 0)
        Dim RenderedSymbol As PointSymbol
        Dim MiscSymbol As New PointSymbol(New Font("Arial", 12, FontStyle.Bold), 72, -2, 0, 0)
        MiscSymbol.Brush = New SolidBrush(Color.White)
        RenderedSymbol = New PointSymbol(PointStyleEnum.Square, New Pen(Color.White), New SolidBrush(Color.Blue), 16)

        Dim ClassASymbolRenderer As New SymbolRenderer
        ClassASymbolRenderer.Symbols.Add(RenderedSymbol)
        ClassASymbolRenderer.Symbols.Add(MiscSymbol)
        ClassADefaultThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Blue), 6, 0)
        ClassALabelTextSymbol.YOffset = -8
        ClassALabelTextSymbol.HasMask = False
        ClassALabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        Dim ClassALabelRenderer As New LabelRenderer("Name", ClassALabelTextSymbol)

        ClassADefaultThreshold.LabelRenderers.Add(ClassALabelRenderer)
        ClassADefaultThreshold.DefaultLabeler.PointPlacement = PointPlacement.CenterRight
        InLayer.Thresholds.Add(ClassADefaultThreshold)

        Dim ClassBDefaultThreshold As New Threshold(1, 0.1)
        Dim MiscSymbol1 As New PointSymbol(PointStyleEnum.Triangle, New Pen(Color.Blue), New SolidBrush(Color.Blue), 6)
        Dim ClassBSymbolRenderer As New SymbolRenderer
        ClassBSymbolRenderer.Symbols.Add(MiscSymbol1)
        ClassBDefaultThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)
        InLayer.Thresholds.Add(ClassBDefaultThreshold)
        InLayer.Name = "Hospitals"
    End Sub

    ''' <summary>
    ''' Churches: same layout in red, with band B running from 0.4 to 0.1 and drawing a small red
    ''' circle; the layer is created with Active False.
    ''' </summary>
    Private Sub RenderGchurch(ByVal InLayer As RenderUSALayer)

        Dim ClassADefaultThreshold As New Threshold(0.06, 0)
        Dim RenderedSymbol As PointSymbol
        Dim MiscSymbol As New PointSymbol(New Font("Arial", 12, FontStyle.Bold), 67, -2, 0, 0)
        MiscSymbol.Brush = New SolidBrush(Color.White)
        RenderedSymbol = New PointSymbol(PointStyleEnum.Square, New Pen(Color.White), New SolidBrush(Color.Red), 16)

        Dim ClassASymbolRenderer As New SymbolRenderer
        ClassASymbolRenderer.Symbols.Add(RenderedSymbol)
        ClassASymbolRenderer.Symbols.Add(MiscSymbol)
        ClassADefaultThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Red), 6, 0)
        ClassALabelTextSymbol.YOffset = -8
        ClassALabelTextSymbol.HasMask = False
        ClassALabelTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        Dim ClassALabelRenderer As New LabelRenderer("Name", ClassALabelTextSymbol)

        ClassADefaultThreshold.LabelRenderers.Add(ClassALabelRenderer)
        ClassADefaultThreshold.DefaultLabeler.PointPlacement = PointPlacement.CenterRight
        InLayer.Thresholds.Add(ClassADefaultThreshold)

        Dim ClassBDefaultThreshold As New Threshold(0.4, 0.1)
        Dim MiscSymbol1 As New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Red), New SolidBrush(Color.Red), 6)
        Dim ClassBSymbolRenderer As New SymbolRenderer
        ClassBSymbolRenderer.Symbols.Add(MiscSymbol1)
        ClassBDefaultThreshold.SymbolRenderers.Add(ClassBSymbolRenderer)
        InLayer.Thresholds.Add(ClassBDefaultThreshold)
        InLayer.Name = "Churches"
        InLayer.Active = False
    End Sub

    ''' <summary>
    ''' County tiles: one band from 0.3 to 0 filling each county with the land color and a black
    ''' outline; selection is turned off, as RenderLayer does for fixed layers.
    ''' </summary>
    Private Sub Renderctycu(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "County"
        Dim ClassAThreshold As New Threshold(0.3, 0)
        Dim County As New AreaSymbol(New Pen(Color.Black, 1), New SolidBrush(Color.FromArgb(242, 236, 223)))
        Dim ClassASymbolRenderer As New SymbolRenderer(County)

        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.SelectFeatureMode = False

    End Sub

    ''' <summary>
    ''' Road tiles: GetClassAThresHold1 styles the band from 0.05 to 0 with wide stacked lines and
    ''' street-name labels; GetClassAThresHold2 styles 0.07 to 0.05 with thinner lines and labels
    ''' only for code A11.
    ''' </summary>
    Private Sub RenderLka(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Road"
        Dim ClassAThreshold As Threshold = GetClassAThresHold1(0.05, 0)
        Dim ClassBThreshold As Threshold = GetClassAThresHold2(0.07, 0.05)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Thresholds.Add(ClassBThreshold)

    End Sub

    ''' <summary>
    ''' Landmark tiles: 10-pixel category symbols with Name labels from 0.1 to 0, and 6-pixel
    ''' symbols without labels from 0.3 to 0.1.
    ''' </summary>
    Private Sub RenderLpt(ByVal InLayer As RenderUSALayer)

        InLayer.Name = " Landmark"
        Dim ClassAThreshold As Threshold = GetClassDThresHold1(0.1, 0)
        Dim ClassBThreshold As Threshold = GetClassDThresHold2(0.3, 0.1)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Thresholds.Add(ClassBThreshold)

    End Sub

    ''' <summary>
    ''' River tiles: one band from 0.3 to 0 with the same 1-pixel blue-gray line as the fixed rivers
    ''' layer.
    ''' </summary>
    Private Sub RenderLkh(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Rivers"
        Dim ClassAThreshold As New Threshold(0.3, 0)
        Dim Rivers As New LineSymbol(New Pen(Color.FromArgb(179, 198, 212), 1))
        Dim ClassASymbolRenderer As New SymbolRenderer(Rivers)
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)
        InLayer.Thresholds.Add(ClassAThreshold)

    End Sub

    ''' <summary>
    ''' Water tiles: one band from 0.3 to 0 with the lake fill color and navy italic labels from
    ''' LandName that may not overlap other layers' labels.
    ''' </summary>
    Private Sub RenderWat(ByVal InLayer As RenderUSALayer)
        InLayer.Name = "Lakes"
        Dim ClassAThreshold As New Threshold(0.3, 0)
        Dim Lakes As New AreaSymbol(New Pen(Color.FromArgb(179, 198, 212), 1), New SolidBrush(Color.FromArgb(179, 198, 212)))
        Dim ClassASymbolRenderer As New SymbolRenderer(Lakes)
        ClassAThreshold.SymbolRenderers.Add(ClassASymbolRenderer)

        Dim ClassALabelTextSymbol As New TextSymbol(New Font("Arial", 8, FontStyle.Italic), New SolidBrush(Color.Navy))
        Dim ClassALabelRenderer As New LabelRenderer("LandName", ClassALabelTextSymbol)
        ClassAThreshold.DefaultLabeler.AllowInterLayerOverlapping = False
        ClassAThreshold.LabelRenderers.Add(ClassALabelRenderer)

        InLayer.Thresholds.Add(ClassAThreshold)
    End Sub

    ''' <summary>
    ''' Rail tiles: one band from 2 to 0, dashed dark gray lines from GetClassBThresHold1.
    ''' </summary>
    Private Sub RenderLkb(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Rails"
        Dim ClassAThreshold As Threshold = GetClassBThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)

    End Sub

    ''' <summary>
    ''' Ground transportation tiles: one band from 2 to 0 using the textured line from
    ''' GetClassCThresHold1, which needs its bitmap on disk.
    ''' </summary>
    Private Sub RenderLkc(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Ground Transportation"
        Dim ClassAThreshold As Threshold = GetClassCThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)

    End Sub

    ''' <summary>
    ''' Physical feature tiles: one band from 2 to 0 coloring lines by cfcc codes E0x to E2x.
    ''' </summary>
    Private Sub RenderLke(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Physical Features"
        Dim ClassAThreshold As Threshold = GetClassEThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)

    End Sub

    ''' <summary>
    ''' Nonvisible feature tiles: one band from 2 to 0 with yellow-green lines; the layer is created
    ''' with Active False.
    ''' </summary>
    Private Sub RenderLkf(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Nonvisible Features"
        Dim ClassAThreshold As Threshold = GetClassFThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False

    End Sub

    ''' <summary>
    ''' ZIP tabulation area tiles: blue outlines with zcta labels from 2 to 0; created with Active
    ''' False.
    ''' </summary>
    Private Sub RenderZcta5cu(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "ZIP code tabulation areas"
        Dim ClassAThreshold As Threshold = GetZCTA5CUThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False

    End Sub

    ''' <summary>
    ''' Voting district tiles: red outlines with name labels from 2 to 0; created with Active False.
    ''' </summary>
    Private Sub RenderVtd00(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Voting District"
        Dim ClassAThreshold As Threshold = GetVTD00ThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False

    End Sub

    ''' <summary>
    ''' Urban area tiles: three bands, a pale pink fill from 2 to 0, a red hatch with name labels
    ''' from 6 to 2, and the hatch alone from 15 to 6. This layer is created active and with
    ''' selection off.
    ''' </summary>
    Private Sub RenderUrb00(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Urban Area"
        Dim ClassAThreshold As Threshold = GetURB00ThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        Dim ClassBThreshold As Threshold = GetURB00ThresHold2(6, 2)
        InLayer.Thresholds.Add(ClassBThreshold)
        Dim ClassCThreshold As Threshold = GetURB00ThresHold3(15, 6)
        InLayer.Thresholds.Add(ClassCThreshold)
        InLayer.SelectFeatureMode = False
        InLayer.Active = True

    End Sub

    ''' <summary>
    ''' Tract tiles: yellow-green outlines with tract labels from 2 to 0; created with Active False.
    ''' </summary>
    Private Sub RenderTrtcu(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Tract"
        Dim ClassAThreshold As Threshold = GetTRTCUThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False

    End Sub

    ''' <summary>
    ''' Block group tiles: green-yellow outlines with Stfid labels from 2 to 0; created with Active
    ''' False.
    ''' </summary>
    Private Sub RenderGrpcu(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Tract + group"
        Dim ClassAThreshold As Threshold = GetGRPCUThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False

    End Sub

    ''' <summary>
    ''' Block tiles: 2-pixel indian-red outlines with labels from 0.1 to 0, and 1-pixel outlines
    ''' alone from 2 to 0.1; created with Active False.
    ''' </summary>
    Private Sub RenderBlkcu(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Block"
        Dim ClassAThreshold As Threshold = GetBLKCUThresHold1(0.1, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        Dim ClassBThreshold As Threshold = GetBLKCUThresHold2(2, 0.1)
        InLayer.Thresholds.Add(ClassBThreshold)
        InLayer.Active = False

    End Sub

    ''' <summary>
    ''' Secondary school district tiles: purple outlines with name labels from 2 to 0; created with
    ''' Active False.
    ''' </summary>
    Private Sub RenderSdseccu(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "School District (Secondary)"
        Dim ClassAThreshold As Threshold = GetSDSECCUThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False
    End Sub

    ''' <summary>
    ''' Elementary school district tiles: magenta outlines with name labels from 2 to 0; created
    ''' with Active False.
    ''' </summary>
    Private Sub RenderSdelmcu(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "School District (Elementary)"
        Dim ClassAThreshold As Threshold = GetSDELMCUThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False
    End Sub

    ''' <summary>
    ''' Tiles styled by GetPUMA5ThresHold1: lime-green outlines with puma5 labels from 2 to 0;
    ''' created with Active False.
    ''' </summary>
    Private Sub RenderPuma5(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "PUMA 5%"
        Dim ClassAThreshold As Threshold = GetPUMA5ThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False
    End Sub

    ''' <summary>
    ''' Tiles styled by GetPUMA1ThresHold1: green outlines with puma1 labels from 2 to 0; created
    ''' with Active False.
    ''' </summary>
    Private Sub RenderPuma1(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "PUMA 1%"
        Dim ClassAThreshold As Threshold = GetPUMA1ThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False
    End Sub

    ''' <summary>
    ''' Tiles styled by GetPLACEECThresHold1: indian-red outlines with name labels from 2 to 0;
    ''' created with Active False.
    ''' </summary>
    Private Sub RenderPlaceec(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Place ec"
        Dim ClassAThreshold As Threshold = GetPLACEECThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False
    End Sub

    ''' <summary>
    ''' Tiles styled by GetPLACECUThresHold1: indigo outlines with name labels from 2 to 0; created
    ''' with Active False.
    ''' </summary>
    Private Sub RenderPlacecu(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Place cu"
        Dim ClassAThreshold As Threshold = GetPLACECUThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False
    End Sub

    ''' <summary>
    ''' Polygon tiles: fills chosen by cfcc code with landname labels from 0.2 to 0; this layer is
    ''' created active.
    ''' </summary>
    Private Sub RenderLpy(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Various Polygons"
        Dim ClassAThreshold As Threshold = GetPLACELPYThresHold1(0.2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = True
    End Sub

    ''' <summary>
    ''' County subdivision tiles: lawn-green outlines with 10-point name labels from 2 to 0; created
    ''' with Active False.
    ''' </summary>
    Private Sub RenderCousubcu(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "County Subdivision"
        Dim ClassAThreshold As Threshold = GetCOUSUBCUThresHold1(2, 0)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Active = False
    End Sub

    ''' <summary>
    ''' Major road layer in four bands keyed on the fcc field: 0.05 to 0 draws only A3x roads, 0.07
    ''' to 0.05 draws A3x with labels for A1x to A3x, 0.4 to 0.07 draws A1x to A3x with labels, and
    ''' 5 to 0.4 draws A1x and A2x with labels for A1x.
    ''' </summary>
    Private Sub RenderMjrrds(ByVal InLayer As RenderUSALayer)

        InLayer.Name = "Major Roads"
        Dim ClassAThreshold As Threshold = GetMajorRoadsThresHold1(0.05, 0)
        Dim ClassBThreshold As Threshold = GetMajorRoadsThresHold3(0.07, 0.05)
        Dim ClassCThreshold As Threshold = GetMajorRoadsThresHold4(0.4, 0.07)
        Dim ClassDThreshold As Threshold = GetMajorRoadsThresHold5(5, 0.4)
        InLayer.Thresholds.Add(ClassAThreshold)
        InLayer.Thresholds.Add(ClassBThreshold)
        InLayer.Thresholds.Add(ClassCThreshold)
        InLayer.Thresholds.Add(ClassDThreshold)
    End Sub

    ''' <summary>
    ''' Band for the widest major-road view: fcc codes A10 to A19 get a 3-pixel black line plus a
    ''' 2-pixel orange line from a second renderer, and A20 to A29 a thin orange line. Only A1x
    ''' roads are labeled, in bold from hwyname. Each RenderingCategory call adds ten codes sharing
    ''' one symbol.
    ''' </summary>
    Private Function GetMajorRoadsThresHold5(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim MajorRoadsThreshold5 As New Threshold(UpperThresHold, LowerThresHold)

        Dim MajorRoadsSymbolValueCollection1 As New SymbolValueCollection
        Dim MajorRoadsSymbolValueCollection2 As New SymbolValueCollection

        RenderingCategory(MajorRoadsSymbolValueCollection1, "A1", New LineSymbol(New Pen(Color.Black, 3)), "HighWay")
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A2", New LineSymbol(New Pen(Color.Orange, 1)), "Primary Road")
        ' A second collection and renderer hold the inner orange line for A1x, so those roads get
        ' two stacked lines while A2x roads get one.
        RenderingCategory(MajorRoadsSymbolValueCollection2, "A1", New LineSymbol((New Pen(Color.Orange, 2))), "HighWay")

        Dim MajorRoadsSymbolRenderer1 As New SymbolValueRenderer("fcc", MajorRoadsSymbolValueCollection1)
        Dim MajorRoadsSymbolRenderer2 As New SymbolValueRenderer("fcc", MajorRoadsSymbolValueCollection2)

        Dim MajorRoadsLabelValueCollection As New LabelValueCollection
        RenderingLabelCategory(MajorRoadsLabelValueCollection, "A1", New TextSymbol(New Font("Arial", 7, FontStyle.Bold), New SolidBrush(Color.Black), 0, 4), "Null")

        Dim MajorRoadsLabelRenderer As New LabelValueRenderer("fcc", "hwyname", MajorRoadsLabelValueCollection)
        MajorRoadsLabelRenderer.Active = True

        MajorRoadsThreshold5.LabelRenderers.Add(MajorRoadsLabelRenderer)
        MajorRoadsThreshold5.DefaultLabeler.AllowInterLayerOverlapping = False
        MajorRoadsThreshold5.SymbolRenderers.Add(MajorRoadsSymbolRenderer1)
        MajorRoadsThreshold5.SymbolRenderers.Add(MajorRoadsSymbolRenderer2)

        Return MajorRoadsThreshold5
    End Function

    ''' <summary>
    ''' Middle major-road band: as the widest band, with the A2x line widened to 2 pixels and A3x
    ''' roads added as thin black lines. Labels cover A1x (7-point bold), A2x (6-point) and A3x
    ''' (6-point with a land-colored mask switched on).
    ''' </summary>
    Private Function GetMajorRoadsThresHold4(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim MajorRoadsThreshold4 As New Threshold(UpperThresHold, LowerThresHold)

        Dim MajorRoadsSymbolValueCollection1 As New SymbolValueCollection
        Dim MajorRoadsSymbolValueCollection2 As New SymbolValueCollection

        RenderingCategory(MajorRoadsSymbolValueCollection1, "A1", New LineSymbol(New Pen(Color.Black, 3)), "HighWay")
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A2", New LineSymbol(New Pen(Color.Orange, 2)), "Primary Road")
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A3", New LineSymbol(New Pen(Color.Black, 1)), "Secondary Road")
        RenderingCategory(MajorRoadsSymbolValueCollection2, "A1", New LineSymbol((New Pen(Color.Orange, 2))), "HighWay")

        Dim MajorRoadsSymbolRenderer1 As New SymbolValueRenderer("fcc", MajorRoadsSymbolValueCollection1)
        Dim MajorRoadsSymbolRenderer2 As New SymbolValueRenderer("fcc", MajorRoadsSymbolValueCollection2)

        Dim MajorRoadsLabelValueCollection As New LabelValueCollection
        RenderingLabelCategory(MajorRoadsLabelValueCollection, "A1", New TextSymbol(New Font("Arial", 7, FontStyle.Bold), New SolidBrush(Color.Black), 0, 4), "Null")
        RenderingLabelCategory(MajorRoadsLabelValueCollection, "A2", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black), 0, 4), "Null")


        Dim MajorRoadsTextSymbol3 As New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black), 0, 4)
        MajorRoadsTextSymbol3.HasMask = True
        MajorRoadsTextSymbol3.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        RenderingLabelCategory(MajorRoadsLabelValueCollection, "A3", MajorRoadsTextSymbol3, "Null")

        Dim MajorRoadsLabelRenderer As New LabelValueRenderer("fcc", "hwyname", MajorRoadsLabelValueCollection)
        MajorRoadsLabelRenderer.Active = True

        MajorRoadsThreshold4.LabelRenderers.Add(MajorRoadsLabelRenderer)
        MajorRoadsThreshold4.DefaultLabeler.AllowInterLayerOverlapping = False
        MajorRoadsThreshold4.SymbolRenderers.Add(MajorRoadsSymbolRenderer1)
        MajorRoadsThreshold4.SymbolRenderers.Add(MajorRoadsSymbolRenderer2)

        Return MajorRoadsThreshold4

    End Function

    ''' <summary>
    ''' Narrow major-road band: only A3x roads are drawn, as 3-pixel dark green lines, while labels
    ''' are defined for A1x, A2x and A3x, the last with its mask on.
    ''' </summary>
    Private Function GetMajorRoadsThresHold3(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim MajorRoadsThreshold3 As New Threshold(UpperThresHold, LowerThresHold)

        Dim MajorRoadsSymbolValueCollection As New SymbolValueCollection

        RenderingCategory(MajorRoadsSymbolValueCollection, "A3", New LineSymbol(New Pen(Color.DarkGreen, 3)), "Secondary Road")

        Dim MajorRoadsSymbolRenderer As New SymbolValueRenderer("fcc", MajorRoadsSymbolValueCollection)

        Dim MajorRoadsLabelValueCollection As New LabelValueCollection
        RenderingLabelCategory(MajorRoadsLabelValueCollection, "A1", New TextSymbol(New Font("Arial", 7, FontStyle.Bold), New SolidBrush(Color.Black), 0, 4), "Null")
        RenderingLabelCategory(MajorRoadsLabelValueCollection, "A2", New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black), 0, 4), "Null")

        Dim MajorRoadsTextSymbol3 As New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black), 0, 4)
        MajorRoadsTextSymbol3.HasMask = True
        MajorRoadsTextSymbol3.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        RenderingLabelCategory(MajorRoadsLabelValueCollection, "A3", MajorRoadsTextSymbol3, "Null")

        Dim MajorRoadsLabelRenderer As New LabelValueRenderer("fcc", "hwyname", MajorRoadsLabelValueCollection)
        MajorRoadsLabelRenderer.Active = True
        MajorRoadsThreshold3.LabelRenderers.Add(MajorRoadsLabelRenderer)

        MajorRoadsThreshold3.DefaultLabeler.AllowInterLayerOverlapping = False
        MajorRoadsThreshold3.SymbolRenderers.Add(MajorRoadsSymbolRenderer)

        Return (MajorRoadsThreshold3)
    End Function

    ''' <summary>
    ''' Builds a band drawing A3x roads as 3-pixel dark green lines with masked hwyname labels for
    ''' A3x only. The text symbol is created first because it is passed to RenderingLabelCategory
    ''' further down.
    ''' </summary>
    Private Function GetMajorRoadsThresHold2(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim MajorRoadsThreshold2 As New Threshold(UpperThresHold, LowerThresHold)

        Dim MajorRoadsSymbolValueCollection As New SymbolValueCollection

        Dim MajorRoadsTextSymbol3 As New TextSymbol(New Font("Arial", 6, FontStyle.Regular), New SolidBrush(Color.Black), 0, 4)
        MajorRoadsTextSymbol3.HasMask = True
        MajorRoadsTextSymbol3.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        ' The label argument "Null" is the marker that makes RenderingCategory use the code itself
        ' as the legend text.
        RenderingCategory(MajorRoadsSymbolValueCollection, "A3", New LineSymbol(New Pen(Color.DarkGreen, 3)), "Null")

        Dim MajorRoadsSymbolRenderer As New SymbolValueRenderer("fcc", MajorRoadsSymbolValueCollection)

        MajorRoadsThreshold2.SymbolRenderers.Add(MajorRoadsSymbolRenderer)

        Dim MajorRoadsLabelValueCollection As New LabelValueCollection
        RenderingLabelCategory(MajorRoadsLabelValueCollection, "A3", MajorRoadsTextSymbol3, "Null")
        Dim MajorRoadsLabelRenderer As New LabelValueRenderer("fcc", "hwyname", MajorRoadsLabelValueCollection)
        MajorRoadsLabelRenderer.Active = True
        MajorRoadsThreshold2.LabelRenderers.Add(MajorRoadsLabelRenderer)
        MajorRoadsThreshold2.DefaultLabeler.AllowInterLayerOverlapping = False

        Return MajorRoadsThreshold2

    End Function

    ''' <summary>
    ''' Narrowest major-road band: only A3x roads as 3-pixel dark green lines, with no labels.
    ''' </summary>
    Private Function GetMajorRoadsThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim MajorRoadsThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim MajorRoadsSymbolValueCollection As New SymbolValueCollection
        RenderingCategory(MajorRoadsSymbolValueCollection, "A3", New LineSymbol(New Pen(Color.DarkGreen, 3)), "Secondary Road")
        Dim MajorRoadsSymbolRenderer As New SymbolValueRenderer("fcc", MajorRoadsSymbolValueCollection)
        MajorRoadsThreshold1.SymbolRenderers.Add(MajorRoadsSymbolRenderer)

        Return MajorRoadsThreshold1

    End Function

    ''' <summary>
    ''' Landmark band keyed on Cfcc: each of D0 to D9 expands to ten codes, for example D4 to D40
    ''' through D49, with 10-pixel squares for D0 to D3, circles for D4 to D6 and triangles for D7
    ''' to D9. Name labels carry a land-colored mask with HasMask on.
    ''' </summary>
    Private Function GetClassDThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim ClassDThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim ClassDSymbolValueCollection As New SymbolValueCollection
        Dim ClassD0PointSymbol As New PointSymbol(PointStyleEnum.Square, New Pen(Color.Black), New SolidBrush(Color.Transparent), 10)
        Dim ClassD1PointSymbol As New PointSymbol(PointStyleEnum.Square, New Pen(Color.Black), New SolidBrush(Color.DarkBlue), 10)
        Dim ClassD2PointSymbol As New PointSymbol(PointStyleEnum.Square, New Pen(Color.Black), New SolidBrush(Color.DarkGreen), 10)
        Dim ClassD3PointSymbol As New PointSymbol(PointStyleEnum.Square, New Pen(Color.Black), New SolidBrush(Color.Teal), 10)

        Dim ClassD4PointSymbol As New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Red), 10)
        Dim ClassD5PointSymbol As New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Orange), 10)
        Dim ClassD6PointSymbol As New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Blue), 10)
        Dim ClassD7PointSymbol As New PointSymbol(PointStyleEnum.Triangle, New Pen(Color.Black), New SolidBrush(Color.DarkKhaki), 10)
        Dim ClassD8PointSymbol As New PointSymbol(PointStyleEnum.Triangle, New Pen(Color.Black), New SolidBrush(Color.LightGreen), 10)
        Dim ClassD9PointSymbol As New PointSymbol(PointStyleEnum.Triangle, New Pen(Color.Black), New SolidBrush(Color.LightPink), 10)

        RenderingCategory(ClassDSymbolValueCollection, "D0", ClassD0PointSymbol, "Category Unknown")
        RenderingCategory(ClassDSymbolValueCollection, "D1", ClassD1PointSymbol, "Military Instalation")
        RenderingCategory(ClassDSymbolValueCollection, "D2", ClassD2PointSymbol, "Multihousehold or Transient Quarters")
        RenderingCategory(ClassDSymbolValueCollection, "D3", ClassD3PointSymbol, "Custodial Facility")
        RenderingCategory(ClassDSymbolValueCollection, "D4", ClassD4PointSymbol, "Educational or Religious Institution")
        RenderingCategory(ClassDSymbolValueCollection, "D5", ClassD5PointSymbol, "Transportation Terminal")
        RenderingCategory(ClassDSymbolValueCollection, "D6", ClassD6PointSymbol, "Employement Center")
        RenderingCategory(ClassDSymbolValueCollection, "D7", ClassD7PointSymbol, "Tower")
        RenderingCategory(ClassDSymbolValueCollection, "D8", ClassD8PointSymbol, "Open Space")
        RenderingCategory(ClassDSymbolValueCollection, "D9", ClassD9PointSymbol, "Special Purpose Landmark")

        Dim ClassDSymbolRenderer As New SymbolValueRenderer("Cfcc", ClassDSymbolValueCollection)
        ClassDThreshold1.SymbolRenderers.Add(ClassDSymbolRenderer)

        Dim ClassDTextSymbol As New TextSymbol(New Font("Arial", 8, FontStyle.Regular), New SolidBrush(Color.Black), 6, 0)
        ClassDTextSymbol.HasMask = True
        ClassDTextSymbol.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        Dim ClassDLabelRenderer As New LabelRenderer("Name", ClassDTextSymbol)
        ClassDThreshold1.LabelRenderers.Add(ClassDLabelRenderer)

        Return ClassDThreshold1

    End Function

    ''' <summary>
    ''' Same landmark categories and shapes as GetClassDThresHold1 at 6 pixels, with no labels.
    ''' </summary>
    Private Function GetClassDThresHold2(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim ClassDThreshold2 As New Threshold(UpperThresHold, LowerThresHold)

        Dim ClassDSymbolValueCollection As New SymbolValueCollection
        Dim ClassD0PointSymbol As New PointSymbol(PointStyleEnum.Square, New Pen(Color.Black), New SolidBrush(Color.Transparent), 6)
        Dim ClassD1PointSymbol As New PointSymbol(PointStyleEnum.Square, New Pen(Color.Black), New SolidBrush(Color.DarkBlue), 6)
        Dim ClassD2PointSymbol As New PointSymbol(PointStyleEnum.Square, New Pen(Color.Black), New SolidBrush(Color.DarkGreen), 6)
        Dim ClassD3PointSymbol As New PointSymbol(PointStyleEnum.Square, New Pen(Color.Black), New SolidBrush(Color.Teal), 6)

        Dim ClassD4PointSymbol As New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Red), 6)
        Dim ClassD5PointSymbol As New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Orange), 6)
        Dim ClassD6PointSymbol As New PointSymbol(PointStyleEnum.Circle, New Pen(Color.Black), New SolidBrush(Color.Blue), 6)
        Dim ClassD7PointSymbol As New PointSymbol(PointStyleEnum.Triangle, New Pen(Color.Black), New SolidBrush(Color.DarkKhaki), 6)
        Dim ClassD8PointSymbol As New PointSymbol(PointStyleEnum.Triangle, New Pen(Color.Black), New SolidBrush(Color.LightGreen), 6)
        Dim ClassD9PointSymbol As New PointSymbol(PointStyleEnum.Triangle, New Pen(Color.Black), New SolidBrush(Color.LightPink), 6)

        RenderingCategory(ClassDSymbolValueCollection, "D0", ClassD0PointSymbol, "Category Unknown")
        RenderingCategory(ClassDSymbolValueCollection, "D1", ClassD1PointSymbol, "Military Instalation")
        RenderingCategory(ClassDSymbolValueCollection, "D2", ClassD2PointSymbol, "Multihousehold or Transient Quarters")
        RenderingCategory(ClassDSymbolValueCollection, "D3", ClassD3PointSymbol, "Custodial Facility")
        RenderingCategory(ClassDSymbolValueCollection, "D4", ClassD4PointSymbol, "Educational or Religious Institution")
        RenderingCategory(ClassDSymbolValueCollection, "D5", ClassD5PointSymbol, "Transportation Terminal")
        RenderingCategory(ClassDSymbolValueCollection, "D6", ClassD6PointSymbol, "Employement Center")
        RenderingCategory(ClassDSymbolValueCollection, "D7", ClassD7PointSymbol, "Tower")
        RenderingCategory(ClassDSymbolValueCollection, "D8", ClassD8PointSymbol, "Open Space")
        RenderingCategory(ClassDSymbolValueCollection, "D9", ClassD9PointSymbol, "Special Purpose Landmark")

        Dim ClassDSymbolRenderer As New SymbolValueRenderer("Cfcc", ClassDSymbolValueCollection)
        ClassDThreshold2.SymbolRenderers.Add(ClassDSymbolRenderer)

        Return ClassDThreshold2

    End Function

    ''' <summary>
    ''' Closest road band keyed on cfcc. A1x to A5x expand through RenderingCategory; A6x and A7x
    ''' codes are added one by one because single digits differ: A65 is a dashed brown ferry line,
    ''' the other A6x are dark orange, A71 and A72 are blue pedestrian ways, and the remaining A7x
    ''' are orange-red. A second renderer lays narrower pens over A1x, A2x and A4x. Labels join four
    ''' name fields, with duplicates, overlap and inter-layer overlap off.
    ''' </summary>
    Private Function GetClassAThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim MajorRoadsThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim MajorRoadsSymbolValueCollection1 As New SymbolValueCollection
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A1", New LineSymbol(New Pen(Color.Red, 7)), "HighWay")
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A2", New LineSymbol(New Pen(Color.Black, 4)), "Major Road")
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A3", New LineSymbol(New Pen(Color.DarkGreen, 4)), "Secondary Road")

        Dim ClassA4PenLocalRoad As New Pen(Color.Black, 4)
        ClassA4PenLocalRoad.EndCap = Drawing2D.LineCap.Round
        ClassA4PenLocalRoad.StartCap = Drawing2D.LineCap.Round
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A4", New LineSymbol(ClassA4PenLocalRoad), "Local Road")


        RenderingCategory(MajorRoadsSymbolValueCollection1, "A5", New LineSymbol(New Pen(Color.LightGray, 4)), "Vehicular Trail")
        Dim ClassA6PenLocalRoad As New Pen(Color.Brown, 4)

        ClassA6PenLocalRoad.DashStyle = Drawing2D.DashStyle.DashDotDot
        Dim MajorRoadsSymbolValueCollection3 As SymbolValueCollection
        ' Str gives a leading space for non-negative numbers, which Trim removes, so i = 3 gives
        ' A63; i = 5 takes the ferry symbol instead of the dark orange one.
        For i As Integer = 0 To 9
            If i <> 5 Then
                MajorRoadsSymbolValueCollection1.Add(New SymbolValueRenderer.Value("A6" & Trim(Str(i)), New LineSymbol(New Pen(Color.DarkOrange, 4)), "Special Roads"))
            Else
                MajorRoadsSymbolValueCollection1.Add(New SymbolValueRenderer.Value("A6" & Trim(Str(i)), New LineSymbol(ClassA6PenLocalRoad), "Ferry Crossings"))
            End If
        Next
        MajorRoadsSymbolValueCollection1.Add(New SymbolValueRenderer.Value("A71", New LineSymbol(New Pen(Color.Blue, 4)), "Pedestrian Way"))
        MajorRoadsSymbolValueCollection1.Add(New SymbolValueRenderer.Value("A72", New LineSymbol(New Pen(Color.Blue, 4)), "Pedestrian Way"))

        ' Skips 1 and 2 because A71 and A72 were already added as pedestrian ways; the rest of A70
        ' to A79 become other roads.
        For i As Integer = 0 To 9
            If (i <> 1) And (i <> 2) Then
                MajorRoadsSymbolValueCollection1.Add(New SymbolValueRenderer.Value("A7" & Trim(Str(i)), New LineSymbol(New Pen(Color.OrangeRed, 4)), "Other Roads"))
            End If
        Next


        Dim MajorRoadsSymbolRenderer1 As New SymbolValueRenderer("cfcc", MajorRoadsSymbolValueCollection1)
        ' Overlay set: drawn in the order added, a yellow 5-pixel line over the red 7-pixel A1x
        ' line leaves one pixel of red on each side, red 3 over black 4 marks A2x, and white 3
        ' over black 4 marks A4x.
        MajorRoadsSymbolValueCollection3 = New SymbolValueCollection
        Dim PenA1 As New Pen(Color.Yellow, 5)
        PenA1.EndCap = Drawing2D.LineCap.Round
        PenA1.StartCap = Drawing2D.LineCap.Round
        RenderingCategory(MajorRoadsSymbolValueCollection3, "A1", New LineSymbol(PenA1), "HighWay")
        Dim PenA2 As New Pen(Color.Red, 3)
        PenA2.EndCap = Drawing2D.LineCap.Round
        PenA2.StartCap = Drawing2D.LineCap.Round
        RenderingCategory(MajorRoadsSymbolValueCollection3, "A2", New LineSymbol(PenA2), "Major Road")
        Dim PenA4 As New Pen(Color.White, 3)
        PenA4.EndCap = Drawing2D.LineCap.Round
        PenA4.StartCap = Drawing2D.LineCap.Round
        RenderingCategory(MajorRoadsSymbolValueCollection3, "A4", New LineSymbol(PenA4), "Local Road")
        Dim MajorRoadsSymbolRenderer3 As New SymbolValueRenderer("cfcc", MajorRoadsSymbolValueCollection3)

        MajorRoadsThreshold1.SymbolRenderers.Add(MajorRoadsSymbolRenderer1)
        MajorRoadsThreshold1.SymbolRenderers.Add(MajorRoadsSymbolRenderer3)
        Dim MajorRoadsLabelRenderer0 As New LabelRenderer
        MajorRoadsLabelRenderer0.Active = True
        ' Label text is one template string naming four fields in brackets rather than a single
        ' field name.
        MajorRoadsLabelRenderer0.TextFieldName = "[fedirp] [Fename] [fetype] [fedirs]"
        Dim MajorRoadTextSymbol As New TextSymbol
        With MajorRoadTextSymbol
            .HasMask = False
            .Mask = New AreaSymbol(New Pen(Color.FromArgb(0, 0, 0, 0)), New SolidBrush(Color.FromArgb(242, 236, 223)))
            .Font = New Font("Arial", 9, FontStyle.Bold, GraphicsUnit.Point)
            .Brush = New SolidBrush(Color.Black)
            .XOffset = 0
            .YOffset = 6
        End With
        MajorRoadsLabelRenderer0.Symbols.Add(MajorRoadTextSymbol)
        MajorRoadsThreshold1.LabelRenderers.Add(MajorRoadsLabelRenderer0)
        ' Labeler settings for this band: no duplicate labels, randomized placement, and no
        ' overlap either within the layer or with other layers.
        MajorRoadsThreshold1.DefaultLabeler.AllowDuplicate = False
        MajorRoadsThreshold1.DefaultLabeler.Randomize = True
        MajorRoadsThreshold1.DefaultLabeler.AllowOverlapping = False
        MajorRoadsThreshold1.DefaultLabeler.AllowInterLayerOverlapping = False
        Return MajorRoadsThreshold1

    End Function

    ''' <summary>
    ''' Road band just above the closest one: the same cfcc categories with 1- to 4-pixel pens and
    ''' an overlay for A1x and A2x only. Here the loop skips A65 and adds it afterward as the ferry
    ''' line, so the list order differs from GetClassAThresHold1 but every code still gets one
    ''' entry.
    ''' </summary>
    Private Function GetClassAThresHold2(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim MajorRoadsThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim MajorRoadsSymbolValueCollection1 As New SymbolValueCollection
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A1", New LineSymbol(New Pen(Color.Red, 4)), "HighWay")
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A2", New LineSymbol(New Pen(Color.Black, 3)), "Major Road")
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A3", New LineSymbol(New Pen(Color.DarkGreen, 3)), "Secondary Road")
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A4", New LineSymbol(New Pen(Color.Black, 1)), "Local Road")
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A5", New LineSymbol(New Pen(Color.LightGray, 1)), "Vehicular Trail")
        Dim ClassA6PenLocalRoad As New Pen(Color.Brown, 1)
        ClassA6PenLocalRoad.DashStyle = Drawing2D.DashStyle.DashDotDot
        Dim MajorRoadsSymbolValueCollection3 As SymbolValueCollection

        For i As Integer = 0 To 9
            If i <> 5 Then
                MajorRoadsSymbolValueCollection1.Add(New SymbolValueRenderer.Value("A6" & Trim(Str(i)), New LineSymbol(New Pen(Color.DarkOrange, 1)), "Special Roads"))
            End If
        Next
        MajorRoadsSymbolValueCollection1.Add(New SymbolValueRenderer.Value("A65", New LineSymbol(ClassA6PenLocalRoad), "Ferry Crossings"))
        MajorRoadsSymbolValueCollection1.Add(New SymbolValueRenderer.Value("A71", New LineSymbol(New Pen(Color.Blue, 1)), "Pedestrian Way"))
        MajorRoadsSymbolValueCollection1.Add(New SymbolValueRenderer.Value("A72", New LineSymbol(New Pen(Color.Blue, 1)), "Pedestrian Way"))

        For i As Integer = 0 To 9
            If (i <> 1) And (i <> 2) Then
                MajorRoadsSymbolValueCollection1.Add(New SymbolValueRenderer.Value("A7" & Trim(Str(i)), New LineSymbol(New Pen(Color.OrangeRed, 1)), "Other Roads"))
            End If
        Next

        Dim MajorRoadsSymbolRenderer1 As New SymbolValueRenderer("cfcc", MajorRoadsSymbolValueCollection1)
        MajorRoadsSymbolValueCollection3 = New SymbolValueCollection
        Dim PenA1 As New Pen(Color.Yellow, 2)
        PenA1.EndCap = Drawing2D.LineCap.Round
        PenA1.StartCap = Drawing2D.LineCap.Round
        RenderingCategory(MajorRoadsSymbolValueCollection3, "A1", New LineSymbol(PenA1), "HighWay")
        Dim PenA2 As New Pen(Color.Red, 2)
        PenA2.EndCap = Drawing2D.LineCap.Round
        PenA2.StartCap = Drawing2D.LineCap.Round
        RenderingCategory(MajorRoadsSymbolValueCollection3, "A2", New LineSymbol(PenA2), "Major Road")
        Dim MajorRoadsSymbolRenderer3 As New SymbolValueRenderer("cfcc", MajorRoadsSymbolValueCollection3)

        MajorRoadsThreshold1.SymbolRenderers.Add(MajorRoadsSymbolRenderer1)
        MajorRoadsThreshold1.SymbolRenderers.Add(MajorRoadsSymbolRenderer3)
        Dim MajorRoadsLabelValueCollection As New LabelValueCollection
        Dim MajorRoadsTextSymbol1 As New TextSymbol(New Font("Arial", 8, FontStyle.Bold), New SolidBrush(Color.Black), 0, 4)
        MajorRoadsTextSymbol1.HasMask = True
        MajorRoadsTextSymbol1.Mask = New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(242, 236, 223)))
        Dim MajorRoadsValueRenderer1 As New LabelValueRenderer.LabelValue("A11", MajorRoadsTextSymbol1)
        MajorRoadsLabelValueCollection.Add(MajorRoadsValueRenderer1)
        ' Only code A11 has a label value, so only those roads are labeled, in bold with the
        ' land-colored mask on.
        Dim MajorRoadLabelRenderer1 As New LabelValueRenderer("Cfcc", "[fedirp] [Fename] [fetype] [fedirs]", MajorRoadsLabelValueCollection)
        MajorRoadsThreshold1.LabelRenderers.Add(MajorRoadLabelRenderer1)

        Return MajorRoadsThreshold1

    End Function

    ''' <summary>
    ''' Builds a band drawing only A1x and A2x roads, each as a wide line under a narrower
    ''' round-capped one, with small red labels for code A11 from the four name fields.
    ''' </summary>
    Private Function GetClassAThresHold3(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim MajorRoadsThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim MajorRoadsSymbolValueCollection1 As New SymbolValueCollection
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A1", New LineSymbol(New Pen(Color.Red, 4)), "Null")
        RenderingCategory(MajorRoadsSymbolValueCollection1, "A2", New LineSymbol(New Pen(Color.Black, 3)), "Null")
        Dim MajorRoadsSymbolRenderer1 As New SymbolValueRenderer("cfcc", MajorRoadsSymbolValueCollection1)
        Dim MajorRoadsSymbolValueCollection2 As New SymbolValueCollection
        Dim PenA1 As New Pen(Color.Yellow, 2)
        PenA1.EndCap = Drawing2D.LineCap.Round
        PenA1.StartCap = Drawing2D.LineCap.Round
        RenderingCategory(MajorRoadsSymbolValueCollection2, "A1", New LineSymbol(PenA1), "Null")
        Dim PenA2 As New Pen(Color.Red, 2)
        PenA2.EndCap = Drawing2D.LineCap.Round
        PenA2.StartCap = Drawing2D.LineCap.Round
        RenderingCategory(MajorRoadsSymbolValueCollection2, "A2", New LineSymbol(PenA2), "Null")
        Dim MajorRoadsSymbolRenderer2 As New SymbolValueRenderer("cfcc", MajorRoadsSymbolValueCollection2)
        MajorRoadsThreshold1.SymbolRenderers.Add(MajorRoadsSymbolRenderer1)

        MajorRoadsThreshold1.SymbolRenderers.Add(MajorRoadsSymbolRenderer2)
        Dim MajorRoadsLabelValueCollection As New LabelValueCollection
        Dim MajorRoadsTextSymbol1 As New TextSymbol(New Font("Arial", 6, FontStyle.Bold), New SolidBrush(Color.Red), 0, 6)
        Dim MajorRoadsValueRenderer1 As New LabelValueRenderer.LabelValue("A11", MajorRoadsTextSymbol1)
        MajorRoadsLabelValueCollection.Add(MajorRoadsValueRenderer1)
        Dim MajorRoadLabelRenderer1 As New LabelValueRenderer("Cfcc", "[fedirp] [Fename] [fetype] [fedirs]", MajorRoadsLabelValueCollection)
        MajorRoadsThreshold1.LabelRenderers.Add(MajorRoadLabelRenderer1)
        Return MajorRoadsThreshold1

    End Function

    ''' <summary>
    ''' Returns a band drawing dashed dark gray 1-pixel lines for every feature, with no labels.
    ''' </summary>
    Private Function GetClassBThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim ClassBThreshold1 As New Threshold(UpperThresHold, LowerThresHold)
        Dim RailRpen As Pen
        RailRpen = New Pen(Color.DarkGray, 1)
        RailRpen.DashStyle = Drawing2D.DashStyle.Dash
        Dim ClassBSymbolRenderer1 As New SymbolRenderer(New LineSymbol(RailRpen))

        ClassBThreshold1.SymbolRenderers.Add(ClassBSymbolRenderer1)

        Return (ClassBThreshold1)

    End Function

    ''' <summary>
    ''' Returns a band drawing 3-pixel lines painted with a texture from a bitmap in the data
    ''' directory's Images folder.
    ''' </summary>
    Private Function GetClassCThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim ClassCThreshold1 As New Threshold(UpperThresHold, LowerThresHold)
        ' Backslashes are swapped for the platform's separator so the same path string works where
        ' the separator is a forward slash. The Bitmap constructor throws if the file is missing,
        ' so this band cannot be built without it.
        Dim ClassCPen As New Pen(New TextureBrush(New Bitmap((mShapefileDataDirectory & "\Images\darkbuffgranite.bmp").Replace("\"c, Path.DirectorySeparatorChar))), 3)
        Dim ClassCSymbolRendrer1 As New SymbolRenderer(New LineSymbol(ClassCPen))

        ClassCThreshold1.SymbolRenderers.Add(ClassCSymbolRendrer1)
        Return (ClassCThreshold1)

    End Function

    ''' <summary>
    ''' Returns a band coloring lines by cfcc: E0x and E2x dark green, E1x dark khaki, and no
    ''' labels.
    ''' </summary>
    Private Function GetClassEThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim ClassEThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim ClassESymbolValueCollection As New SymbolValueCollection
        RenderingCategory(ClassESymbolValueCollection, "E0", New LineSymbol(New Pen(Color.DarkGreen, 1)), "Null")
        RenderingCategory(ClassESymbolValueCollection, "E1", New LineSymbol(New Pen(Color.DarkKhaki, 1)), "Null")
        RenderingCategory(ClassESymbolValueCollection, "E2", New LineSymbol(New Pen(Color.DarkGreen, 1)), "Null")
        Dim ClassESymbolRenderer As New SymbolValueRenderer("cfcc", ClassESymbolValueCollection)
        ClassEThreshold1.SymbolRenderers.Add(ClassESymbolRenderer)

        Return (ClassEThreshold1)

    End Function

    ''' <summary>
    ''' Returns a band drawing every feature as a yellow-green 1-pixel line.
    ''' </summary>
    Private Function GetClassFThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim ClassFThreshold1 As New Threshold(UpperThresHold, LowerThresHold)
        Dim ClassFPen As New Pen(Color.YellowGreen, 1)
        Dim ClassFSymbolRendrer1 As New SymbolRenderer(New LineSymbol(ClassFPen))

        ClassFThreshold1.SymbolRenderers.Add(ClassFSymbolRendrer1)
        Return (ClassFThreshold1)

    End Function

    ''' <summary>
    ''' Builds a band coloring lines by cfcc: H1x solid and H2x dashed dark blue, H3x solid and H4x
    ''' dashed dodger blue.
    ''' </summary>
    Private Function GetClassHThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim ClassHThreshold1 As New Threshold(UpperThresHold, LowerThresHold)
        Dim ClassHSymbolValueCollection As New SymbolValueCollection
        RenderingCategory(ClassHSymbolValueCollection, "H1", New LineSymbol(New Pen(Color.DarkBlue, 1)), "Null")
        Dim ClassHPen2 As New Pen(Color.DarkBlue)
        ClassHPen2.DashStyle = Drawing2D.DashStyle.Dash
        RenderingCategory(ClassHSymbolValueCollection, "H2", New LineSymbol(ClassHPen2), "Null")
        RenderingCategory(ClassHSymbolValueCollection, "H3", New LineSymbol(New Pen(Color.DodgerBlue, 1)), "Null")
        Dim ClassHPen4 As New Pen(Color.DodgerBlue)
        ClassHPen4.DashStyle = Drawing2D.DashStyle.Dash
        RenderingCategory(ClassHSymbolValueCollection, "H4", New LineSymbol(ClassHPen4), "Null")
        Dim ClassHSymbolRenderer As New SymbolValueRenderer("cfcc", ClassHSymbolValueCollection)
        ClassHThreshold1.SymbolRenderers.Add(ClassHSymbolRenderer)
        Return (ClassHThreshold1)

    End Function

    ''' <summary>
    ''' Builds a band filling areas by cfcc codes H1x to H5x, with solid, hatched and dashed-outline
    ''' variants, and landname labels drawn with two text symbols sharing one italic font.
    ''' </summary>
    Private Function GetWATThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim WATThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim WATSymbolValueCollection1 As New SymbolValueCollection
        RenderingCategory(WATSymbolValueCollection1, "H1", New AreaSymbol(New Pen(Color.DarkBlue, 1), New SolidBrush(Color.DarkBlue)), "Null")
        Dim WATHPen As New Pen(Color.DarkBlue)
        WATHPen.DashStyle = Drawing2D.DashStyle.Dash
        RenderingCategory(WATSymbolValueCollection1, "H2", New AreaSymbol(WATHPen, New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkDownwardDiagonal, Color.DarkBlue, Color.White)), "Null")
        RenderingCategory(WATSymbolValueCollection1, "H3", New AreaSymbol(New Pen(Color.Navy, 1), New SolidBrush(Color.DodgerBlue)), "Null")
        Dim WATHPen1 As New Pen(Color.DarkBlue)
        WATHPen1.DashStyle = Drawing2D.DashStyle.Dash
        RenderingCategory(WATSymbolValueCollection1, "H4", New AreaSymbol(WATHPen1, New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkUpwardDiagonal, Color.DodgerBlue, Color.White)), "Null")
        RenderingCategory(WATSymbolValueCollection1, "H5", New AreaSymbol(New Pen(Color.Navy), New SolidBrush(Color.DarkSeaGreen)), "Null")
        Dim WATSymbolRenderer1 As New SymbolValueRenderer("cfcc", WATSymbolValueCollection1)
        Dim WATLabelRenderer1 As LabelRenderer

        Dim WATFont As Font

        WATThreshold1.SymbolRenderers.Add(WATSymbolRenderer1)
        Dim WATTextSymbolCollection2 As New TextSymbolCollection

        WATFont = New Font("Arial", 10, FontStyle.Italic)
        WATTextSymbolCollection2.Add(New TextSymbol(WATFont, New SolidBrush(Color.Black)))
        ' Both text symbols share one Font instance; the second differs from the first only by its
        ' blue brush and the -1, -1 arguments.
        WATTextSymbolCollection2.Add(New TextSymbol(WATFont, New SolidBrush(Color.Blue), -1, -1))
        WATLabelRenderer1 = New LabelRenderer("landname", WATTextSymbolCollection2)

        WATThreshold1.LabelRenderers.Add(WATLabelRenderer1)

        Return WATThreshold1

    End Function

    ''' <summary>
    ''' Returns a band with 2-pixel opaque blue outlines, transparent fill and 12-point bold zcta
    ''' labels, black then blue.
    ''' </summary>
    Private Function GetZCTA5CUThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim ZCTA5CUThreshold1 As New Threshold(UpperThresHold, LowerThresHold)
        Dim ZCTA5CUSymbolRenderer1 As SymbolRenderer
        Dim ZCTA5CULabelRenderer1 As LabelRenderer
        Dim ZCTA5CUFont As Font
        ZCTA5CUSymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.Blue), 2), New SolidBrush(Color.Transparent)))
        ZCTA5CUThreshold1.SymbolRenderers.Add(ZCTA5CUSymbolRenderer1)
        Dim ZCTA5CUTextSymbolCollection2 As New TextSymbolCollection
        ZCTA5CUFont = New Font("Arial", 12, FontStyle.Bold)
        ZCTA5CUTextSymbolCollection2.Add(New TextSymbol(ZCTA5CUFont, New SolidBrush(Color.Black)))
        ZCTA5CUTextSymbolCollection2.Add(New TextSymbol(ZCTA5CUFont, New SolidBrush(Color.Blue), -1, -1))
        ZCTA5CULabelRenderer1 = New LabelRenderer("zcta", ZCTA5CUTextSymbolCollection2)
        ZCTA5CULabelRenderer1.Active = True
        ZCTA5CUThreshold1.LabelRenderers.Add(ZCTA5CULabelRenderer1)

        Return ZCTA5CUThreshold1

    End Function

    ''' <summary>
    ''' Returns a band with 2-pixel red outlines, transparent fill and 10-point bold name labels,
    ''' black then red.
    ''' </summary>
    Private Function GetVTD00ThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim VTD00Threshold1 As New Threshold(UpperThresHold, LowerThresHold)
        Dim VTD00SymbolRenderer1 As SymbolRenderer
        Dim VTD00SymbolRenderer2 As SymbolRenderer
        Dim VTD00LabelRenderer1 As LabelRenderer
        Dim VTD00Font As Font

        VTD00SymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.Red), 2), New SolidBrush(Color.Transparent)))
        VTD00Threshold1.SymbolRenderers.Add(VTD00SymbolRenderer1)

        Dim VTD00TextSymbolCollection64 As New TextSymbolCollection
        VTD00Font = New Font("Arial", 10, FontStyle.Bold)
        VTD00TextSymbolCollection64.Add(New TextSymbol(VTD00Font, New SolidBrush(Color.Black)))
        VTD00TextSymbolCollection64.Add(New TextSymbol(VTD00Font, (New SolidBrush(Color.Red)), -1, -1))
        VTD00LabelRenderer1 = New LabelRenderer("name", VTD00TextSymbolCollection64)

        VTD00Threshold1.LabelRenderers.Add(VTD00LabelRenderer1)
        Return VTD00Threshold1

    End Function


    ''' <summary>
    ''' Returns a band that fills each area with opaque pale pink and draws no visible outline.
    ''' </summary>
    Private Function GetURB00ThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim URB00Threshold1 As New Threshold(UpperThresHold, LowerThresHold)
        Dim URB00SymbolRenderer1 As SymbolRenderer
        URB00SymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.FromArgb(255, 255, 242, 242))))
        URB00Threshold1.SymbolRenderers.Add(URB00SymbolRenderer1)
        Return URB00Threshold1

    End Function

    ''' <summary>
    ''' Returns a band with a red 60 percent hatch on a transparent background and 12-point bold
    ''' name labels, black then red. Alpha 0 makes the dark red outline invisible.
    ''' </summary>
    Private Function GetURB00ThresHold2(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim URB00Threshold2 As New Threshold(UpperThresHold, LowerThresHold)
        Dim URB00SymbolRenderer1 As SymbolRenderer
        Dim URB00LabelRenderer1 As LabelRenderer
        Dim URB00Font As Font
        URB00SymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(0, Color.DarkRed), 2), New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent60, Color.Red, Color.Transparent)))
        URB00Threshold2.SymbolRenderers.Add(URB00SymbolRenderer1)
        Dim URB00TextSymbolCollection128 As New TextSymbolCollection
        URB00Font = New Font("Arial", 12, FontStyle.Bold)
        URB00TextSymbolCollection128.Add(New TextSymbol(URB00Font, New SolidBrush(Color.Black)))
        URB00TextSymbolCollection128.Add(New TextSymbol(URB00Font, (New SolidBrush(Color.Red)), -1, -1))
        URB00LabelRenderer1 = New LabelRenderer("name", URB00TextSymbolCollection128)
        URB00Threshold2.LabelRenderers.Add(URB00LabelRenderer1)
        Return URB00Threshold2

    End Function

    ''' <summary>
    ''' Returns the same red hatch as GetURB00ThresHold2 with no labels; its pen also has alpha 0.
    ''' </summary>
    Private Function GetURB00ThresHold3(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim URB00Threshold3 As New Threshold(UpperThresHold, LowerThresHold)
        Dim URB00SymbolRenderer1 As SymbolRenderer

        URB00SymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(0, Color.Transparent), 2), New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent60, Color.Red, Color.Transparent)))

        URB00Threshold3.SymbolRenderers.Add(URB00SymbolRenderer1)
        Return URB00Threshold3

    End Function

    ''' <summary>
    ''' Returns a band with 2-pixel yellow-green outlines and 8-point bold labels from the tract
    ''' field, black then yellow-green.
    ''' </summary>
    Private Function GetTRTCUThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim TRTCUThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim TRTCUSymbolRenderer1 As SymbolRenderer
        Dim TRTCULabelRenderer1 As LabelRenderer
        Dim TRTCUFont As Font

        TRTCUSymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.YellowGreen), 2), New SolidBrush(Color.Transparent)))
        TRTCUThreshold1.SymbolRenderers.Add(TRTCUSymbolRenderer1)

        Dim TRTCUTextSymbolCollection256 As New TextSymbolCollection
        TRTCUFont = New Font("Arial", 8, FontStyle.Bold)
        TRTCUTextSymbolCollection256.Add(New TextSymbol(TRTCUFont, New SolidBrush(Color.Black)))
        TRTCUTextSymbolCollection256.Add(New TextSymbol(TRTCUFont, (New SolidBrush(Color.YellowGreen)), -1, -1))
        TRTCULabelRenderer1 = New LabelRenderer("tract", TRTCUTextSymbolCollection256)
        TRTCUThreshold1.LabelRenderers.Add(TRTCULabelRenderer1)
        Return TRTCUThreshold1

    End Function


    ''' <summary>
    ''' Returns a band with 2-pixel green-yellow outlines and 8-point bold labels from Stfid, black
    ''' then green-yellow.
    ''' </summary>
    Private Function GetGRPCUThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold


        Dim GRPCUThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim GRPCUSymbolRenderer1 As SymbolRenderer
        Dim GRPCULabelRenderer1 As LabelRenderer
        Dim GRPCUFont As Font

        GRPCUSymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.GreenYellow), 2), New SolidBrush(Color.Transparent)))
        GRPCUThreshold1.SymbolRenderers.Add(GRPCUSymbolRenderer1)

        Dim GRPCUTextSymbolCollection1024 As New TextSymbolCollection
        GRPCUFont = New Font("Arial", 8, FontStyle.Bold)
        GRPCUTextSymbolCollection1024.Add(New TextSymbol(GRPCUFont, New SolidBrush(Color.Black)))
        GRPCUTextSymbolCollection1024.Add(New TextSymbol(GRPCUFont, (New SolidBrush(Color.GreenYellow)), -1, -1))
        GRPCULabelRenderer1 = New LabelRenderer("Stfid", GRPCUTextSymbolCollection1024)
        GRPCUThreshold1.LabelRenderers.Add(GRPCULabelRenderer1)
        Return GRPCUThreshold1

    End Function


    ''' <summary>
    ''' Returns a band with 2-pixel indian-red outlines and 8-point bold labels from sTFID, black
    ''' then indian-red.
    ''' </summary>
    Private Function GetBLKCUThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim BLKCUThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim BLKCUSymbolRenderer1 As SymbolRenderer
        Dim BLKCULabelRenderer1 As LabelRenderer
        Dim BLKCUFont As Font

        BLKCUSymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.IndianRed), 2), New SolidBrush(Color.Transparent)))
        BLKCUThreshold1.SymbolRenderers.Add(BLKCUSymbolRenderer1)

        Dim BLKCUTextSymbolCollection2048 As New TextSymbolCollection
        BLKCUFont = New Font("Arial", 8, FontStyle.Bold)
        BLKCUTextSymbolCollection2048.Add(New TextSymbol(BLKCUFont, New SolidBrush(Color.Black)))
        BLKCUTextSymbolCollection2048.Add(New TextSymbol(BLKCUFont, (New SolidBrush(Color.IndianRed)), -1, -1))
        BLKCULabelRenderer1 = New LabelRenderer("sTFID", BLKCUTextSymbolCollection2048)
        BLKCUThreshold1.LabelRenderers.Add(BLKCULabelRenderer1)
        Return BLKCUThreshold1

    End Function


    ''' <summary>
    ''' Returns a band with 1-pixel indian-red outlines and no labels, the lighter companion of
    ''' GetBLKCUThresHold1.
    ''' </summary>
    Private Function GetBLKCUThresHold2(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold


        Dim BLKCUThreshold2 As New Threshold(UpperThresHold, LowerThresHold)

        Dim BLKCUSymbolRenderer1 As SymbolRenderer


        BLKCUSymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.IndianRed), 1), New SolidBrush(Color.Transparent)))
        BLKCUThreshold2.SymbolRenderers.Add(BLKCUSymbolRenderer1)

        Return BLKCUThreshold2

    End Function


    ''' <summary>
    ''' Returns a band with 2-pixel purple outlines and 8-point bold name labels, black then purple.
    ''' </summary>
    Private Function GetSDSECCUThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold


        Dim SDSECCUThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim SDSECCUSymbolRenderer1 As SymbolRenderer
        Dim SDSECCULabelRenderer1 As LabelRenderer
        Dim SDSECCUFont As Font

        SDSECCUSymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.Purple), 2), New SolidBrush(Color.Transparent)))
        SDSECCUThreshold1.SymbolRenderers.Add(SDSECCUSymbolRenderer1)

        Dim SDSECCUTextSymbolCollection1024 As New TextSymbolCollection
        SDSECCUFont = New Font("Arial", 8, FontStyle.Bold)
        SDSECCUTextSymbolCollection1024.Add(New TextSymbol(SDSECCUFont, New SolidBrush(Color.Black)))
        SDSECCUTextSymbolCollection1024.Add(New TextSymbol(SDSECCUFont, (New SolidBrush(Color.Purple)), -1, -1))
        SDSECCULabelRenderer1 = New LabelRenderer("name", SDSECCUTextSymbolCollection1024)
        SDSECCUThreshold1.LabelRenderers.Add(SDSECCULabelRenderer1)
        Return SDSECCUThreshold1

    End Function


    ''' <summary>
    ''' Returns a band with 2-pixel magenta outlines and 8-point bold name labels, black then
    ''' magenta.
    ''' </summary>
    Private Function GetSDELMCUThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim SDELMCUThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim SDELMCUSymbolRenderer1 As SymbolRenderer
        Dim SDELMCULabelRenderer1 As LabelRenderer
        Dim SDELMCUFont As Font

        SDELMCUSymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.Magenta), 2), New SolidBrush(Color.Transparent)))
        SDELMCUThreshold1.SymbolRenderers.Add(SDELMCUSymbolRenderer1)

        Dim SDELMCUTextSymbolCollection128 As New TextSymbolCollection
        SDELMCUFont = New Font("Arial", 8, FontStyle.Bold)
        SDELMCUTextSymbolCollection128.Add(New TextSymbol(SDELMCUFont, New SolidBrush(Color.Black)))
        SDELMCUTextSymbolCollection128.Add(New TextSymbol(SDELMCUFont, (New SolidBrush(Color.Magenta)), -1, -1))
        SDELMCULabelRenderer1 = New LabelRenderer("name", SDELMCUTextSymbolCollection128)
        SDELMCUThreshold1.LabelRenderers.Add(SDELMCULabelRenderer1)
        Return SDELMCUThreshold1

    End Function


    ''' <summary>
    ''' Returns a band with 2-pixel lime-green outlines and 9-point bold labels from puma5, black
    ''' then lime-green.
    ''' </summary>
    Private Function GetPUMA5ThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold


        Dim PUMA5Threshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim PUMA5SymbolRenderer1 As SymbolRenderer
        Dim PUMA5LabelRenderer1 As LabelRenderer
        Dim PUMA5Font As Font

        PUMA5SymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.LimeGreen), 2), New SolidBrush(Color.Transparent)))
        PUMA5Threshold1.SymbolRenderers.Add(PUMA5SymbolRenderer1)

        Dim PUMA5TextSymbolCollection512 As New TextSymbolCollection
        PUMA5Font = New Font("Arial", 9, FontStyle.Bold)
        PUMA5TextSymbolCollection512.Add(New TextSymbol(PUMA5Font, New SolidBrush(Color.Black)))
        PUMA5TextSymbolCollection512.Add(New TextSymbol(PUMA5Font, (New SolidBrush(Color.LimeGreen)), -1, -1))
        PUMA5LabelRenderer1 = New LabelRenderer("puma5", PUMA5TextSymbolCollection512)

        PUMA5Threshold1.LabelRenderers.Add(PUMA5LabelRenderer1)
        Return PUMA5Threshold1


    End Function


    ''' <summary>
    ''' Returns a band with 2-pixel green outlines and 9-point bold labels from puma1, black then
    ''' green.
    ''' </summary>
    Private Function GetPUMA1ThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim PUMA1Threshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim PUMA1SymbolRenderer1 As SymbolRenderer
        Dim PUMA1LabelRenderer1 As LabelRenderer
        Dim PUMA1Font As Font

        PUMA1SymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.Green), 2), New SolidBrush(Color.Transparent)))
        PUMA1Threshold1.SymbolRenderers.Add(PUMA1SymbolRenderer1)

        Dim PUMA1TextSymbolCollection32 As New TextSymbolCollection
        PUMA1Font = New Font("Arial", 9, FontStyle.Bold)
        PUMA1TextSymbolCollection32.Add(New TextSymbol(PUMA1Font, New SolidBrush(Color.Black)))
        PUMA1TextSymbolCollection32.Add(New TextSymbol(PUMA1Font, (New SolidBrush(Color.Green)), -1, -1))
        PUMA1LabelRenderer1 = New LabelRenderer("puma1", PUMA1TextSymbolCollection32)
        PUMA1Threshold1.LabelRenderers.Add(PUMA1LabelRenderer1)
        Return PUMA1Threshold1


    End Function


    ''' <summary>
    ''' Returns a band with 2-pixel indian-red outlines and 8-point bold name labels, black then
    ''' indian-red.
    ''' </summary>
    Private Function GetPLACEECThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim PLACEECThreshold1 As New Threshold(UpperThresHold, LowerThresHold)


        Dim PLACEECSymbolRenderer1 As SymbolRenderer
        Dim PLACEECLabelRenderer1 As LabelRenderer
        Dim PLACEECFont As Font

        PLACEECSymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.IndianRed), 2), New SolidBrush(Color.Transparent)))
        PLACEECThreshold1.SymbolRenderers.Add(PLACEECSymbolRenderer1)

        Dim PLACEECTextSymbolCollection1024 As New TextSymbolCollection
        PLACEECFont = New Font("Arial", 8, FontStyle.Bold)
        PLACEECTextSymbolCollection1024.Add(New TextSymbol(PLACEECFont, New SolidBrush(Color.Black)))
        PLACEECTextSymbolCollection1024.Add(New TextSymbol(PLACEECFont, (New SolidBrush(Color.IndianRed)), -1, -1))
        PLACEECLabelRenderer1 = New LabelRenderer("name", PLACEECTextSymbolCollection1024)
        PLACEECThreshold1.LabelRenderers.Add(PLACEECLabelRenderer1)
        Return PLACEECThreshold1


    End Function

    ''' <summary>
    ''' Returns a band with 2-pixel indigo outlines and 8-point bold name labels, black then indigo.
    ''' </summary>
    Private Function GetPLACECUThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold


        Dim PLACECUThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim PLACECUSymbolRenderer1 As SymbolRenderer
        Dim PLACECULabelRenderer1 As LabelRenderer
        Dim PLACECUFont As Font

        PLACECUSymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.Indigo), 2), New SolidBrush(Color.Transparent)))
        PLACECUThreshold1.SymbolRenderers.Add(PLACECUSymbolRenderer1)

        Dim PLACECUTextSymbolCollection256 As New TextSymbolCollection
        PLACECUFont = New Font("Arial", 8, FontStyle.Bold)
        PLACECUTextSymbolCollection256.Add(New TextSymbol(PLACECUFont, New SolidBrush(Color.Black)))
        PLACECUTextSymbolCollection256.Add(New TextSymbol(PLACECUFont, (New SolidBrush(Color.Indigo)), -1, -1))
        PLACECULabelRenderer1 = New LabelRenderer("name", PLACECUTextSymbolCollection256)
        PLACECUThreshold1.LabelRenderers.Add(PLACECULabelRenderer1)
        Return PLACECUThreshold1


    End Function


    ''' <summary>
    ''' Returns a band with 2-pixel lawn-green outlines and 10-point bold name labels, black then
    ''' lawn-green.
    ''' </summary>
    Private Function GetCOUSUBCUThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold


        Dim COUSUBCUThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        Dim COUSUBCUSymbolRenderer1 As SymbolRenderer
        Dim COUSUBCULabelRenderer1 As LabelRenderer
        Dim COUSUBCUFont As Font

        COUSUBCUSymbolRenderer1 = New SymbolRenderer(New AreaSymbol(New Pen(Color.FromArgb(255, Color.LawnGreen), 2), New SolidBrush(Color.Transparent)))
        COUSUBCUThreshold1.SymbolRenderers.Add(COUSUBCUSymbolRenderer1)

        Dim COUSUBCUTextSymbolCollection2048 As New TextSymbolCollection
        COUSUBCUFont = New Font("Arial", 10, FontStyle.Bold)
        COUSUBCUTextSymbolCollection2048.Add(New TextSymbol(COUSUBCUFont, New SolidBrush(Color.Black)))
        COUSUBCUTextSymbolCollection2048.Add(New TextSymbol(COUSUBCUFont, (New SolidBrush(Color.LawnGreen)), -1, -1))
        COUSUBCULabelRenderer1 = New LabelRenderer("name", COUSUBCUTextSymbolCollection2048)
        COUSUBCUThreshold1.LabelRenderers.Add(COUSUBCULabelRenderer1)
        Return COUSUBCUThreshold1

    End Function


    ''' <summary>
    ''' Returns a band using the cfcc fill renderer from GetValueRendererPLY, with 10-point bold
    ''' landname labels and duplicate labels turned off.
    ''' </summary>
    Private Function GetPLACELPYThresHold1(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim PLACELPYThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        PLACELPYThreshold1.SymbolRenderers.Add(GetValueRendererPLY())

        Dim PLACELPYLabelRenderer1 As New LabelRenderer("landname", New TextSymbol(New Font("Arial", 10, FontStyle.Bold), New SolidBrush(Color.Black)))
        PLACELPYThreshold1.DefaultLabeler.AllowDuplicate = False
        PLACELPYThreshold1.LabelRenderers.Add(PLACELPYLabelRenderer1)
        Return PLACELPYThreshold1


    End Function


    Private Function GetPLACELPYThresHold2(ByVal UpperThresHold As Double, ByVal LowerThresHold As Double) As Threshold

        Dim PLACELPYThreshold1 As New Threshold(UpperThresHold, LowerThresHold)

        ' Same fill renderer as GetPLACELPYThresHold1, with no labels; each call builds a new
        ' renderer.
        PLACELPYThreshold1.SymbolRenderers.Add(GetValueRendererPLY)

        Return PLACELPYThreshold1

    End Function

    ''' <summary>
    ''' Builds a fill renderer keyed on cfcc for landmark (D), physical (E) and water (H) polygon
    ''' codes. Each RenderingCategory call adds ten codes, so D4 covers D40 to D49 in red. Most
    ''' entries share the one black outline pen, so changing it alters all of them; D1 alone uses a
    ''' transparent pen.
    ''' </summary>
    Private Function GetValueRendererPLY() As SymbolValueRenderer

        Dim PLACELPYSymbolValueCollection As New SymbolValueCollection
        Dim PLACELPYPen As New Pen(Color.Black)

        RenderingCategory(PLACELPYSymbolValueCollection, "D0", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.DarkGray)), "Null")

        RenderingCategory(PLACELPYSymbolValueCollection, "D1", New AreaSymbol(New Pen(Color.Transparent), New SolidBrush(Color.Gray)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "D2", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.DarkGray)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "D3", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.DarkGray)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "D4", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.Red)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "D5", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.Gray)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "D6", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.Blue)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "D7", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.DarkGray)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "D8", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.LightGreen)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "D9", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.DarkGray)), "Null")

        RenderingCategory(PLACELPYSymbolValueCollection, "E0", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.DarkGreen)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "E1", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.DarkKhaki)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "E2", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.DarkGreen)), "Null")

        RenderingCategory(PLACELPYSymbolValueCollection, "H1", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.DarkBlue)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "H2", New AreaSymbol(PLACELPYPen, New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkDownwardDiagonal, Color.DarkBlue, Color.White)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "H3", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.DodgerBlue)), "Null")
        Dim WATHPen2 As New Pen(Color.DarkBlue)
        WATHPen2.DashStyle = Drawing2D.DashStyle.Dash

        RenderingCategory(PLACELPYSymbolValueCollection, "H4", New AreaSymbol(PLACELPYPen, New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkUpwardDiagonal, Color.DodgerBlue, Color.White)), "Null")
        RenderingCategory(PLACELPYSymbolValueCollection, "H5", New AreaSymbol(PLACELPYPen, New SolidBrush(Color.DarkSeaGreen)), "Null")

        Dim PLACELPYSymbolRenderer1 As New SymbolValueRenderer("cfcc", PLACELPYSymbolValueCollection)
        Return PLACELPYSymbolRenderer1

    End Function

    ''' <summary>
    ''' Adds ten values to Values, one per code formed from Category and a digit 0 to 9, all sharing
    ''' the same Symbol and legend text. The string "Null" is a marker, not a value: passing it, or
    ''' leaving Label out, makes the legend text the category itself. Example: Category A3 with
    ''' Label Secondary Road adds A30 to A39, each labeled Secondary Road.
    ''' </summary>
    Private Sub RenderingCategory(ByRef Values As SymbolValueCollection, ByVal Category As String, ByVal Symbol As BaseSymbol, Optional ByVal Label As String = "Null")

        Dim LabelString As String
        If Label = "Null" Then
            LabelString = Category
        Else
            LabelString = Label
        End If

        ' Str(7) returns " 7" with a leading space for the sign, so Trim is needed to form A37
        ' rather than "A3 7".
        For i As Integer = 0 To 9
            Values.Add(New SymbolValueRenderer.Value(Category & Trim(Str(i)), Symbol, LabelString))
        Next

    End Sub


    ''' <summary>
    ''' Same expansion as the overload above, for a collection of symbols drawn together for each
    ''' code.
    ''' </summary>
    Private Sub RenderingCategory(ByRef Values As SymbolValueCollection, ByVal Category As String, ByVal Symbols As SymbolCollection, Optional ByVal Label As String = "Null")

        Dim LabelString As String
        If Label = "Null" Then
            LabelString = Category
        Else
            LabelString = Label
        End If

        For i As Integer = 0 To 9
            Values.Add(New SymbolValueRenderer.Value(Category & Trim(Str(i)), Symbols, LabelString))
        Next

    End Sub

    ''' <summary>
    ''' Label counterpart of RenderingCategory: adds ten label values, Category plus digits 0 to 9,
    ''' sharing one text symbol, with the same "Null" rule for the legend text. Example: A1 adds A10
    ''' to A19, so every A1x road is labeled with that symbol.
    ''' </summary>
    Private Sub RenderingLabelCategory(ByRef LabelValues As LabelValueCollection, ByVal Category As String, ByVal TextSymbol As TextSymbol, Optional ByVal Label As String = "Null")

        Dim LabelString As String
        If Label = "Null" Then
            LabelString = Category
        Else
            LabelString = Label
        End If

        For i As Integer = 0 To 9
            LabelValues.Add(New LabelValueRenderer.LabelValue(Category & Trim(Str(i)), TextSymbol, LabelString))
        Next

    End Sub

    ''' <summary>
    ''' Same expansion for a collection of text symbols; every one of the ten codes gets the whole
    ''' collection.
    ''' </summary>
    Private Sub RenderingLabelCategory(ByRef LabelValues As LabelValueCollection, ByVal Category As String, ByVal TextSymbols As TextSymbolCollection, Optional ByVal Label As String = "Null")

        Dim LabelString As String
        If Label = "Null" Then
            LabelString = Category
        Else
            LabelString = Label
        End If

        For i As Integer = 0 To 9
            LabelValues.Add(New LabelValueRenderer.LabelValue(Category & Trim(Str(i)), TextSymbols, LabelString))
        Next

    End Sub

End Class
