' The GPS and photo jobs of the Event Table and the network view, through the forms the menus open.
' Data/gps.ATd is a trip of three events 30 minutes apart (10:00, 10:30, 11:00), each with a GPS
' fix (latitude 45.40, 45.45, 45.50) and peak accelerations of about 1.2, 5.2 and 11.2 G.
Partial Public Class SolmeTorTests

    Private Const AnyMember = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance

    ' A designer control or field of a form (WithEvents fields are properties).
    Private Shared Function Member(F As Object, Name As String) As Object
        Dim P = F.GetType.GetProperty(Name, AnyMember)
        Return If(P IsNot Nothing, P.GetValue(F), F.GetType.GetField(Name, AnyMember).GetValue(F))
    End Function

    Private Shared Sub ClickTool(F As Form, Button As String)
        F.GetType.GetMethod("ToolBar1_ButtonClick", AnyMember).Invoke(F, {Nothing, New ToolBarButtonClickEventArgs(Member(F, Button))})
    End Sub

    Private Shared Function Jpg(FName As String, W As Integer) As String
        Using B As New Bitmap(W, W * 3 \ 4)
            B.Save(FName, Imaging.ImageFormat.Jpeg)
        End Using
        Return FName
    End Function

    ' Event Table > Analysis > GPS Map: the trip's points in view, coloured by peak acceleration
    ' once Accel is pushed (2/4/6/8/10/12 G bands), zoom, and the speed distribution window.
    <Fact>
    Public Sub ShowsTheTripOnTheGPSMapByValue()
        Dim DS As DataSet = Process("gps.ATd")
        Dim M As Integer = Trip(DS, "gps.ATd"), Folder As String = ""
        For Each Name In ("physical\cover ocean evergreen evergreen2 grass crop tundra snowice seaice swamp sand permanentriver " &
                "intermittentriver canal mainriver lake oceantext human\cntry02 countrytext urbanarea mainroad minorroad rail pass " &
                "pipeline utility Internationalborder Primaryborder Contestedborder capital noncapital latlon degree30 degree20 equator").Split(" "c)
            If Name.Contains("\") Then Folder = Name.Split("\"c)(0) : Name = Name.Split("\"c)(1)
            Directory.CreateDirectory(Path.Combine(Work, "Maps", "RenderWorldData", Folder))
            File.Create(Path.Combine(Work, "Maps", "RenderWorldData", Folder, Name & ".shp")).Close()
        Next
        Dim F As New frmGPSmap With {.EventMasterID = M, .DB = OpenDB(), .Caption = "gps.ATd", .MapDataPath = Work & "Maps"}
        F.Show()
        Dim Map1 As Object = Member(F, "Map1")
        Pump(Function() Map1.MapShapes.Count > 0)
        Dim Ext As MapSuite.Geometry.RectangleR = Map1.CurrentExtent
        For Each S As MapSuite.PointMapShape In Map1.MapShapes
            Assert.InRange(S.Point.X, Ext.UpperLeftPoint.X, Ext.LowerRightPoint.X)
            Assert.InRange(S.Point.Y, Ext.LowerRightPoint.Y, Ext.UpperLeftPoint.Y)
        Next

        Member(F, "TB_Accel").Pushed = True
        ClickTool(F, "TB_Accel")
        Dim Colours = Function() DirectCast(Map1.MapShapes, IEnumerable(Of MapSuite.PointMapShape)).Take(3).Select(
            Function(S) Enumerable.Range(0, 256).Select(Function(P) S.Symbol.BitMap.GetPixel(P Mod 16, P \ 16).ToArgb).FirstOrDefault(Function(A) A <> 0)).ToArray
        Dim Expected = {Color.DarkGreen, Color.GreenYellow, Color.Orange}.Select(Function(C) C.ToArgb).ToArray
        Pump(Function() Colours().SequenceEqual(Expected))

        ClickTool(F, "TB_ZoomIn")
        Assert.True(Map1.CurrentExtent.Width < Ext.Width)

        ClickTool(F, "TB_SpeedDistribution")
        Dim Speeds = OpenDB().ReadEventGPSTable(M).Select("", "EventID").Select(Function(R) CSng(R("Speed")))
        Assert.Equal(Speeds, F.OwnedForms.OfType(Of frmDataDistribution).Single.D)
        F.Close()
    End Sub

    ' The GPS map opens on the USA map when its data is in place, here placeholders: empty .shp files
    ' at the paths RenderUSA opens, its three folders, and 1-pixel images for the icons it loads. The
    ' map folder is named as Sub Main names it (<exe dir>\Maps\).
    <Fact>
    Public Sub LoadsTheUSAMapOnPlaceholderFiles()
        Dim DS As DataSet = Process("gps.ATd")
        Dim USA As String = Path.Combine(Work, "Maps", "RenderUSAData2")
        For Each Folder In {"USA", "ctycu", "wat", "tlka", "Images"}
            Directory.CreateDirectory(Path.Combine(USA, Folder))
        Next
        For Each Name In ("canada mexico cntry02_minusna states counties urban_dtl fedlandbia fedlandfs fedlandfws fedlanddod " &
                "interiorlakesgen interiorlakes lakes countrylakes fedlandnps fedlandnpsclip swamps rivers rail100k ushigh1 " &
                "HighwayNetwork2_1b HighwayNetwork2_2 highwaynetwork1_50m highwaynetwork1_10m HighwayNetwork1 internationalborders " &
                "stateborders primaryborders cities_a countrycities cities_b statetext cities_c2 cities_c cities_d cities_e airports " &
                "countrytext seatext").Split(" "c)
            File.Create(Path.Combine(USA, "USA", Name & ".shp")).Close()
        Next
        For Each Name In ("airport.png Interstate_ThinOutline_1.gif Interstate_ThinOutline_2.gif state-oval.gif state-oval-2.gif " &
                "ushwy-1.gif ushwy-2.gif ushwy-3.gif Small_Interstate_ThinOutline_1.gif Small_Interstate_ThinOutline_2.gif").Split(" "c)
            Using B As New Bitmap(1, 1)
                B.Save(Path.Combine(USA, "Images", Name))
            End Using
        Next
        SetG("PathGPSmap", Work & "Maps\")
        Dim F As New frmGPSmap With {.EventMasterID = Trip(DS, "gps.ATd"), .DB = OpenDB(), .Caption = "gps.ATd"}
        F.Show()
        Dim Map1 As Object = Member(F, "Map1")
        Pump(Function() Map1.MapShapes.Count > 0)
        Assert.Equal(39, Map1.Layers.Count)
        Assert.Contains("Airports", DirectCast(Map1.Layers, IEnumerable(Of MapSuite.Layer)).Select(Function(L) L.Name))
        F.Close()
    End Sub

    ' Tools > GPS - Import External Data: a track in each format the dialog offers, with one of its
    ' modes, around the middle event E2; latitudes 41-43 mark the track's fixes.
    <Theory>
    <InlineData("gpx", 1, 0, "-1780 41,1780 43", "41 45.45 43")>     ' each fix to its nearest event
    <InlineData("csv", 2, 0, "-60 41,30 42", "45.4 42 45.5")>        ' each event to its nearest fix within 5 min
    <InlineData("txt", 3, 0, "-60 41,60 43", "41 42 43")>            ' events placed between the fixes around them
    <InlineData("gps", 2, -1800, "-1790 41", "45.4 41 45.5")>        ' event times shifted 30 min back
    Public Sub ImportsAGPSTrackForTheTripsEvents(Ext As String, Mode As Integer, Offset As Integer, Track As String, Lats As String)
        Dim DS As DataSet = Process("gps.ATd")
        Dim M As Integer = Trip(DS, "gps.ATd")
        Dim E2 As Date = Events(DS, M)(1)("EventTime")
        Dim Lines = Track.Split(","c).Select(Function(P)
                                                 Dim T As Date = E2.AddSeconds(P.Split(" "c)(0)), Lat As Integer = P.Split(" "c)(1)
                                                 Select Case Ext
                                                     Case "csv" : Return $"A,{Lat}00.0000,N,0{Lat + 30}00.0000,W,{T:HHmmss},{T:ddMMyy}"
                                                     Case "txt" : Return $"{T:MM-dd-yyyy,HH:mm:ss},N {Lat}?00'00.0"",W {Lat + 30}?00'00.0"",10,90"
                                                     Case "gps" : Return $"{T:MM-dd-yyyy HH:mm:ss},{Lat},-{Lat + 30},10,90"
                                                     Case Else : Return $"<trkpt lat=""{Lat}"" lon=""-{Lat + 30}""><time>{T:yyyy-MM-ddTHH:mm:ss}Z</time></trkpt>"
                                                 End Select
                                             End Function)
        If Ext = "gpx" Then Lines = {"<gpx xmlns=""http://www.topografix.com/GPX/1/1""><trk><trkseg>"}.Concat(Lines).Concat({"</trkseg></trk></gpx>"})
        File.WriteAllLines(Work & "track." & Ext, Lines)

        Dim F As New frmGPSImport With {.db = OpenDB(), .DS = DS, .EventMasterID = M, .FileName = Work & "track." & Ext}
        F.Show()
        Find(Of RadioButton)(F, "RadioButton" & Mode).Checked = True
        Find(Of NumericUpDown)(F, "NumericUpDown1").Value = Offset
        Find(Of Button)(F, "Button1").PerformClick()
        Assert.True(F.IsDisposed)
        Dim GPS = OpenDB().ReadEventGPSTable(M).Select("", "EventID")
        Assert.Equal(Lats.Split(" "c).Select(Function(L) CDbl(L)), GPS.Select(Function(R) Math.Round(CDbl(R("Lat")), 4)))
    End Sub

    ' Tools > Event Photo > Group Import: a folder of JPGs, each taken at its file time, matched to
    ' the trip's events: every photo to its nearest event, or every summary event to its nearest
    ' photo within 5 minutes.
    <Theory>
    <InlineData(True, "a b c")>
    <InlineData(False, "a b -")>
    Public Sub ImportsAPhotoFolderByTime(PhotoToEvent As Boolean, Expected As String)
        Dim DS As DataSet = Process("gps.ATd")
        Dim E = Events(DS, Trip(DS, "gps.ATd"))
        Directory.CreateDirectory(Work & "photos")
        For Each P In {("a", 0, 100), ("b", 1, -200), ("c", 2, 400)}
            Dim T As Date = CDate(E(P.Item2)("EventTime")).AddSeconds(P.Item3)
            File.SetLastWriteTimeUtc(Jpg(Work & "photos/" & P.Item1 & ".jpg", 16 + P.Item2 * 8), Date.SpecifyKind(T, DateTimeKind.Utc))
        Next
        Dim F As New frmPhotoImport With {.db = OpenDB(), .DS = DS, .EventMasterID = Trip(DS, "gps.ATd")}
        F.Show()
        Find(Of RadioButton)(F, "RadioButton1").Checked = PhotoToEvent
        Find(Of RadioButton)(F, "RadioButton2").Checked = Not PhotoToEvent
        Find(Of TextBox)(F, "TextBox1").Text = Work & "photos\"
        Find(Of Button)(F, "Button1").PerformClick()
        Assert.Equal(Expected.Split(" "c), E.Select(Function(R)
                                                        Dim P = OpenDB().ReadEventPhoto(R("EventID")).Rows
                                                        If P.Count = 0 Then Return "-"
                                                        Return "abc".Single(Function(N) File.ReadAllBytes(Work & "photos/" & N & ".jpg").SequenceEqual(DirectCast(P(0)("EventPhoto"), Byte())))
                                                    End Function).Select(Function(C) C.ToString))
    End Sub

    ' Event Table > Tools > Event Photo > Add on a selected, collapsed event: the chosen JPG is
    ' stored with the event, shows once under it when the event is expanded, and opens in the
    ' photo viewer.
    <Fact>
    Public Sub AttachesAPhotoToAnEvent()
        Process("gps.ATd")
        Dim F As New frmEventTable With {.DBName = G("FNameEventDatabase")}
        F.Show()
        Pump(Function() F.FormIsLoaded)
        Dim Grid = Find(Of Janus.Windows.GridEX.GridEX)(F, "GridEX1")
        Grid.GetRow(0).Expanded = True
        Dim Ev As Integer = Enumerable.Range(0, Grid.RowCount).First(Function(I) Grid.GetRow(I).Table.Key = "Events")
        Grid.Row = Ev
        Using Answer As New Timer With {.Interval = 50, .Enabled = True}
            AddHandler Answer.Tick, Sub()
                                        For Each A In Application.OpenForms.OfType(Of frmAttachEventPhoto).ToList
                                            A.FileName = Jpg(Work & "p.jpg", 40)
                                            Find(Of Button)(A, "Button1").PerformClick()
                                        Next
                                    End Sub
            DirectCast(Member(F, "mnu_Tool_EventPhoto_Add"), MenuItem).PerformClick()
        End Using
        Grid.GetRow(Ev).Expanded = True
        Dim Photo = Enumerable.Range(0, Grid.RowCount).Select(Function(I) Grid.GetRow(I)).Single(Function(R) R.Table.Key = "EventsPhotos")
        Assert.Equal(File.ReadAllBytes(Work & "p.jpg"), Photo.Cells("EventPhoto").Value)
        Dim V As New frmPhotoViewer With {.IsEventPhoto = True, .db = OpenDB(), .ImageID = Photo.Cells("EventPhotoID").Value}
        V.Show()
        Assert.Equal(New Size(40, 30), Find(Of PictureBox)(V, "PictureBox1").Image.Size)
        V.Close()
        ' Tools > Event Photo > Remove on the photo's row, its question answered OK: the row leaves
        ' the database too.
        Grid.Row = Enumerable.Range(0, Grid.RowCount).Single(Function(I) Grid.GetRow(I).Table.Key = "EventsPhotos")
        Using Answer As Timer = AnswerMessages()
            DirectCast(Member(F, "mnu_Tool_EventPhoto_Remove"), MenuItem).PerformClick()
        End Using
        Assert.Equal(0, OpenDB().ReadEventPhoto(Grid.GetRow(Ev).Cells("EventID").Value).Rows.Count)
        F.Close()
    End Sub

    ' Setup > Trip Photos opened again: the dialog previews the setup's two photos (the copies an
    ' earlier choice made in the current folder), and OK keeps their names in the setup.
    <Fact>
    Public Sub TripPhotosKeepsTheSetupsPhotos()
        Dim Here = Environment.CurrentDirectory
        Environment.CurrentDirectory = Work
        Try
            Jpg(Work & "ImageFile1.jpg", 40)
            Jpg(Work & "ImageFile2.jpg", 40)
            G("S").TripText.ImageFile1 = "a.jpg"
            G("S").TripText.ImageFile2 = "b.jpg"
            Dim Previews As Integer = 0
            Using Answer As New Timer With {.Interval = 50, .Enabled = True}
                AddHandler Answer.Tick, Sub()
                                            For Each A In Application.OpenForms.OfType(Of frmAttachPhoto).ToList
                                                Previews = {"PictureBox3", "PictureBox4"}.Count(Function(N) Find(Of PictureBox)(A, N).Image IsNot Nothing)
                                                Find(Of Button)(A, "Button4").PerformClick()
                                            Next
                                        End Sub
                Dim F As New frmTalkToInstrument
                Dim Bar = Find(Of Janus.Windows.ExplorerBar.ExplorerBar)(F, "ExplorerBar1")
                F.GetType.GetMethod("ExplorerBar1_ItemClick", AnyMember).Invoke(F, {Bar, New Janus.Windows.ExplorerBar.ItemEventArgs(Bar.Groups("Group_Setup").Items("Setup_TripPhotos"))})
            End Using
            Assert.Equal(2, Previews)
            Assert.Equal({"a.jpg", "b.jpg"}, {G("S").TripText.ImageFile1, G("S").TripText.ImageFile2})
        Finally
            Environment.CurrentDirectory = Here
        End Try
    End Sub

    ' A trip photo in the photo viewer: shown at its size as it opens, zoomed from the Zoom menu, and Delete
    ' clears it in the database.
    <Fact>
    Public Sub ShowsZoomsAndDeletesATripPhoto()
        Dim DS As DataSet = Process("gps.ATd")
        Dim M As Integer = Trip(DS, "gps.ATd"), DB = OpenDB()
        DB.dbEventMaster_UpdatePhoto(M, 2, File.ReadAllBytes(Jpg(Work & "t.jpg", 64)))
        Dim V As New frmPhotoViewer With {.EventMasterID = M, .ImageID = 2, .db = DB}
        V.Show()
        Dim P = Find(Of PictureBox)(V, "PictureBox1")
        Assert.Equal(New Size(64, 48), P.Size)
        ' The (black) photo is on the screen as the viewer opens, not the form's grey.
        Dim Opened As Stopwatch = Stopwatch.StartNew
        Pump(Function() Opened.ElapsedMilliseconds > 500)
        Using Shot As New Bitmap(1, 1), Screen As Graphics = Graphics.FromImage(Shot)
            Screen.CopyFromScreen(P.PointToScreen(New Point(10, 10)), Point.Empty, Shot.Size)
            Assert.True(Shot.GetPixel(0, 0).GetBrightness < 0.2)
        End Using
        DirectCast(Member(V, "mnu_200"), MenuItem).PerformClick()
        Assert.Equal(New Size(128, 96), P.Size)
        DirectCast(Member(V, "mnu_Delete"), MenuItem).PerformClick()
        Assert.True(V.IsDisposed)
        Assert.Single(DB.ReadEventMasterImage(M, 2))
    End Sub

    ' The network view (Analysis > Quick View - Network Data, or a double-click on the new-data
    ' banner): one row per unit with its events from the messages received, and the graph of the
    ' latest. MapPage.html, the map page, is not shipped: the message saying so is answered. GPS
    ' writes the KML of the selected unit's events with a fix (Truck1 AT0007: event 1, not 2); the
    ' message that no program opens it is answered too.
    <Fact>
    Public Sub ShowsTheUnitsAndEventsOfNetworkMessages()
        Dim Msgs = Newtonsoft.Json.JsonConvert.DeserializeObject(Of SaverAPI.SaverATSaverAMDeviceData())(File.ReadAllText(Path.Combine(Here, "Data", "net.json")))
        Dim M2 = App.GetType("SolmeTor.SaverX_Module2")
        M2.GetField("netEvents").SetValue(Nothing, Msgs.Select(Function(X, I) (X, I + 1)).ToDictionary(Function(P) P.Item2, Function(P) P.Item1))
        M2.GetField("netEventID").SetValue(Nothing, Msgs.Length)
        M2.GetField("netEventCnt").SetValue(Nothing, Msgs.Length)
        Using Answer As Timer = AnswerMessages()
            Dim F As New frmNetworkDirectView
            F.Show()
            Dim DSnet As DSnetEvent = Member(F, "DSnetEvent")
            Assert.Equal({"Truck1 AT0007", "Truck2 AT0009"}, DSnet.DTnetUnit.Rows.Cast(Of DataRow).Select(Function(R) R("unitID") & " " & R("SerialNumber")))
            Assert.Equal({"Truck1 1 3.5 45.51", "Truck1 2 7.25 ---", "Truck2 5 1.5 46"},
                         DSnet.DTnetEvent.Rows.Cast(Of DataRow).Select(Function(R) R("unitID") & " " & R("eventID") & " " & R("peakG") & " " & R("Lattitude")))
            Assert.StartsWith("AT0009:  5 - ", Find(Of Label)(F, "Label1").Text)
            Member(F, "GridEX1").Row = 2
            Find(Of Button)(F, "btn_GPS").PerformClick()
            Dim KML = XDocument.Load(Work & "GPS-AT0007.KML").Descendants.Where(Function(X) X.Name.LocalName = "coordinates")
            Assert.Equal({"-75.51,45.51,"}, KML.Select(Function(X) X.Value.Substring(0, 13)))
            F.Close()
        End Using
    End Sub

    ' Event Table: an event expanded while another one is selected shows its own photo under it.
    <Fact>
    Public Sub ShowsTheExpandedEventsOwnPhoto()
        Process("gps.ATd")
        Dim F As New frmEventTable With {.DBName = G("FNameEventDatabase")}
        F.Show()
        Pump(Function() F.FormIsLoaded)
        Dim Grid = Find(Of Janus.Windows.GridEX.GridEX)(F, "GridEX1")
        Grid.GetRow(0).Expanded = True
        Dim Ev = Enumerable.Range(0, Grid.RowCount).Where(Function(I) Grid.GetRow(I).Table.Key = "Events").ToArray
        OpenDB().dbEventPhoto_Update(0, Grid.GetRow(Ev(1)).Cells("EventID").Value, File.ReadAllBytes(Jpg(Work & "p.jpg", 40)))
        Grid.Row = Ev(0)
        Grid.GetRow(Ev(1)).Expanded = True
        Assert.Single(Enumerable.Range(0, Grid.RowCount).Where(Function(I) Grid.GetRow(I).Table.Key = "EventsPhotos"))
        F.Close()
    End Sub

    ' The track and photo imports on a machine with a day-first date format: each event still finds
    ' the fixes and the photo around it.
    <Fact>
    Public Sub ImportsUnderADayFirstDateFormat()
        InCulture("en-GB", Sub()
                               Using Answer As Timer = AnswerMessages()
                                   ImportsAGPSTrackForTheTripsEvents("csv", 2, 0, "-60 41,30 42", "45.4 42 45.5")
                                   ImportsAGPSTrackForTheTripsEvents("txt", 3, 0, "-60 41,60 43", "41 42 43")
                                   ImportsAPhotoFolderByTime(False, "a b -")
                               End Using
                           End Sub)
    End Sub

    ' Setup > Trip Photos with a photo named in the setup whose copy is gone from the current
    ' folder: the dialog opens, without that preview.
    <Fact>
    Public Sub TripPhotosOpensWithoutAMissingCopy()
        Dim Here = Environment.CurrentDirectory
        Environment.CurrentDirectory = Work
        Try
            Dim F As New frmAttachPhoto With {.ImageFileName1 = "a.jpg"}
            F.Show()
            Assert.Null(Find(Of PictureBox)(F, "PictureBox3").Image)
            F.Close()
        Finally
            Environment.CurrentDirectory = Here
        End Try
    End Sub

    ' Mono makes a folder named with "\" (the export's own) that its Directory.Delete can't remove.
    Private Declare Function rmdir Lib "libc" (Name As String) As Integer

    ' A trip's photo frames in each layout (HD and SD): the summary panel, the time and PSD graphs
    ' and the logo land on the saved frame around the photo. The logos and frame folders are the
    ' export's fixed Windows names, here in the current folder.
    <Fact>
    Public Sub ExportsPhotoFramesWithTheirPanel()
        Dim DS As DataSet = Process("gps.ATd")
        Dim Was = Environment.CurrentDirectory
        Environment.CurrentDirectory = Work
        Try
            For Each Logo In {"C:\Marketing_Materials\Home\NewWeb\Logos\VALSARIX-NoBar-Mini.png", "C:\SaverX\SolmeTor\Bitmaps\LFTL-Logo-Large2.png"}
                Using B As New Bitmap(240, 73), LG As Graphics = Graphics.FromImage(B)
                    LG.Clear(Color.Lime)
                    B.Save(Logo)
                End Using
            Next
            Dim Ndx As New DataTable
            Ndx.Columns.Add("FileName", GetType(String)) : Ndx.Columns.Add("FixTime", GetType(Date)) : Ndx.Columns.Add("TimeDiff", GetType(Integer))
            Ndx.Rows.Add(Jpg(Work & "p.jpg", 64), Events(DS, Trip(DS, "gps.ATd"))(0)("EventTime"))
            Dim DVe As New DataView(DS.Tables("Events"), "EventMasterID=" & Trip(DS, "gps.ATd"), "EventTime", DataViewRowState.CurrentRows)
            Dim F As New frmPhotoImport With {.db = OpenDB(), .DS = DS}
            F.EportPhotoData(New DataView(Ndx), DVe, "")
            F.ExportPhotoData_2(New DataView(Ndx), DVe, "")
            ' Points in the panel, the Time and PSD label strips (navy) and the logo (lime).
            For Each Frame In {("G:\PNG_Frames_1_0001\", {1065, 21, 21, 900, 1065, 600, 1070, 345}), ("G:\SD_Frames\PNG_Frames_1_Events_Signal - 1\", {406, 51, 73, 420, 406, 420, 410, 165})}
                Using B As New Bitmap(Frame.Item1 & "Frame_00000000.png")
                    Assert.Equal({Color.Navy, Color.Navy, Color.Navy, Color.Lime}.Select(Function(C) C.ToArgb), Enumerable.Range(0, 4).Select(Function(I) B.GetPixel(Frame.Item2(2 * I), Frame.Item2(2 * I + 1)).ToArgb))
                End Using
            Next
        Finally
            For Each D In Directory.GetDirectories(Work)
                rmdir(D)
            Next
            Environment.CurrentDirectory = Was
        End Try
    End Sub

    ' The one Time Offset of the track and photo imports, in each matching mode: an event time plus
    ' the offset is the time of the fix or photo that goes with it. The track's clock here is 30 min
    ' behind the events' (-1800), the camera's 400 s ahead, with its photo 600 s after the middle event.
    <Fact>
    Public Sub AppliesTheTimeOffsetAlikeInEachMode()
        ImportsAGPSTrackForTheTripsEvents("gps", 1, -1800, "-1790 41", "45.4 41 45.5")
        Dim Attached As Integer = 0
        For Each PhotoToEvent In {True, False}
            Dim DS As DataSet = Process("gps.ATd")
            Dim E = Events(DS, Trip(DS, "gps.ATd"))
            Directory.CreateDirectory(Work & "photos")
            File.SetLastWriteTimeUtc(Jpg(Work & "photos/a.jpg", 16), Date.SpecifyKind(CDate(E(1)("EventTime")).AddSeconds(600), DateTimeKind.Utc))
            Dim F As New frmPhotoImport With {.db = OpenDB(), .DS = DS, .EventMasterID = Trip(DS, "gps.ATd")}
            F.Show()
            Find(Of RadioButton)(F, "RadioButton1").Checked = PhotoToEvent
            Find(Of RadioButton)(F, "RadioButton2").Checked = Not PhotoToEvent
            Find(Of NumericUpDown)(F, "NumericUpDown1").Value = 400
            Find(Of TextBox)(F, "TextBox1").Text = Work & "photos\"
            Find(Of Button)(F, "Button1").PerformClick()
            ' Each pass adds the photo to the middle event (the trip's events stay in the database).
            Attached += 1
            Assert.Equal({0, Attached, 0}, E.Select(Function(R) OpenDB().ReadEventPhoto(R("EventID")).Rows.Count))
        Next
    End Sub

End Class
