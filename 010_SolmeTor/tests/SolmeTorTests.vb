' 010 keeps its state in modules (S, U, Defaults, the file names), so the tests sit in one class and
' run one after another, each on a fresh event database made from DefaultStore's master.
Public Class SolmeTorTests
    Implements IDisposable

    Private Shared ReadOnly Here As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath, "SolmeTor." & Guid.NewGuid.ToString("N")) & "/"

    ' 010's modules are Friend, so their globals and routines are reached by reflection.
    Private Shared ReadOnly App As Reflection.Assembly = GetType(frmSXdProcessEvents).Assembly

    Friend Shared Function G(Name As String) As Object
        Return App.GetType("SolmeTor.SaverX_Module1").GetField(Name).GetValue(Nothing)
    End Function

    Friend Shared Sub SetG(Name As String, Value As Object)
        App.GetType("SolmeTor.SaverX_Module1").GetField(Name).SetValue(Nothing, Value)
    End Sub

    ' A module routine by name and argument count; among overloads (FileSetupReadXML), the one whose
    ' first parameter takes the first argument's type. ByRef arguments come back in Args.
    Friend Shared Function Run(Name As String, ParamArray Args() As Object) As Object
        Dim Ms = App.GetTypes.Where(Function(T) T.Name.StartsWith("SaverX_") Or T.Name.StartsWith("Analysis_Module")).
            SelectMany(Function(T) T.GetMethods).Where(Function(X) X.Name = Name And X.GetParameters.Length = Args.Length).ToList
        Dim M = If(Ms.Count = 1, Ms(0), Ms.First(Function(X) X.GetParameters(0).ParameterType.Name.TrimEnd("&"c) = Args(0).GetType.Name))
        Return M.Invoke(Nothing, Args)
    End Function

    ' Runs Job with the thread's culture set to Name, as on a machine with that regional setting.
    Friend Shared Sub InCulture(Name As String, Job As Action)
        Dim Was = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(Name)
        Try
            Job()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Was
        End Try
    End Sub

    ' The pages a form's PrintDocument gives to the preview (File > Print > Preview).
    Friend Shared Function Preview(F As Form, Doc As String) As Bitmap()
        Dim D As Printing.PrintDocument = Member(F, Doc)
        Dim P As New Printing.PreviewPrintController
        D.PrintController = P
        D.Print()
        Return P.GetPreviewPageInfo.Select(Function(I) DirectCast(I.Image, Bitmap)).ToArray
    End Function

    ' The start-up of Sub Main (SaverX_Module1), with the files in Work.
    Public Sub New()
        Directory.CreateDirectory(Work)
        Dim D As DefaultsValues = G("Defaults")
        D.VibMeanRemoval = True
        D.SRSDamping = 0.1F
        D.SRStype = 3
        SetG("Defaults", D)
        Run("DefaultTraceProperties")
        Run("DefaultScaleProperties")
        SetG("S", New SaverXHardware.SaverXCom)
        SetG("U", New SaverXUnitConverstions.UnitConversions)
        SetG("ReservedBinSize", 4194304)
        SetG("PathDefaultStore", Path.Combine(Here, "DefaultStore") & "/")
        SetG("PathDataStore", Work)
        SetG("FNameDefaultSetup", Work & "SaverXSetup.SXs")
        SetG("FNameDefaultData_AT", Work & "SaverXData.ATd")
        SetG("FNameEventDatabase", Work & "EventDatabase.SXe")
        SetG("SHM_BELMEZA", Run("BELMEZA_DefaultSafetyLevels"))
        SetG("SHM_Gen", Run("Gen_DefaultSafetyLevels"))
        SetG("SHM_Gen_TRHPressure", Run("Gen_DefaultSafetyLevels_TRHPressure"))
        Run("dbVerifyExists", G("FNameEventDatabase"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Work, True)
    End Sub

    Private Shared Sub Pump(Done As Func(Of Boolean))
        Dim T As Stopwatch = Stopwatch.StartNew
        Do Until Done()
            Assert.True(T.Elapsed.TotalSeconds < 60, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    ' Answers each message box the code shows (its first button) while the timer runs.
    Private Shared Function AnswerMessages() As Timer
        Dim Answer As New Timer With {.Interval = 50, .Enabled = True}
        AddHandler Answer.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(X) X.GetType.Name = "MessageBoxForm").
            SelectMany(Function(X) X.Controls.OfType(Of Button)).FirstOrDefault?.PerformClick()
        Return Answer
    End Function

    Private Shared Function Find(Of T As Control)(F As Form, Name As String) As T
        Return DirectCast(F.Controls.Find(Name, True)(0), T)
    End Function

    Private Shared Function OpenDB() As SaverXEventReaderClass
        Dim DB As New SaverXEventReaderClass
        DB.DBName = G("FNameEventDatabase")
        DB.OpenDatabase(DB.DBName)
        Return DB
    End Function

    ' Analysis > Process SXd/ATd: the form with the chosen files, OK, then messages until the
    ' worker is done and the form closes (re-enabling the main window).
    Private Shared Function Process(ParamArray Names() As String) As DataSet
        Dim Main As New Form With {.Enabled = False}
        Dim F As New frmSXdProcessEvents
        F.FileNames = Names.Select(Function(N) Path.Combine(Here, "Data", N)).ToArray
        F.Owner = Main
        F.Show()
        Find(Of Button)(F, "Btn_OK").PerformClick()
        Pump(Function() F.IsDisposed)
        Assert.True(Main.Enabled)
        Return OpenDB().ReadEventTable(False)
    End Function

    Private Shared Function Trip(DS As DataSet, File As String) As Integer
        Return DS.Tables("EventsMaster").Select("OriginalFilename = '" & File & "'").Single()("EventMasterID")
    End Function

    Private Shared Function Events(DS As DataSet, EventMasterID As Integer) As DataRow()
        Return DS.Tables("Events").Select("EventMasterID = " & EventMasterID, "TriggerMethodID, TriggerNumber")
    End Function

    <Fact>
    Public Sub ProcessesSXdAndATdFilesIntoTheEventDatabase()
        Dim DS As DataSet = Process("sample.SXd", "vib.ATd")
        ' One trip per file with each of its events: memory (trigger method), number and time.
        Dim E = Events(DS, Trip(DS, "sample.SXd"))
        Assert.Equal({"0 1 10:20:30", "1 1 11:00:00"}, E.Select(Function(R) R("TriggerMethodID") & " " & R("TriggerNumber") & " " & CDate(R("EventTime")).ToString("HH:mm:ss")))
        E = Events(DS, Trip(DS, "vib.ATd"))
        Assert.Equal({"0 1", "0 2"}, E.Select(Function(R) R("TriggerMethodID") & " " & R("TriggerNumber")))
        ' Each AT event keeps its GPS fix, and the peaks grow with the recorded amplitude.
        Assert.Equal(2, DS.Tables("EventsGPS").Select("EventID IN (" & E(0)("EventID") & "," & E(1)("EventID") & ")").Length)
        Assert.True(E(1)("QHLevel_A") > E(0)("QHLevel_A"))
    End Sub

    ' Cancel while processing: the form, disabled while it waits for the worker, must still close and
    ' enable the main window again.
    <Fact>
    Public Sub CancelWhileProcessingClosesTheFormAndEnablesTheOwner()
        Dim Main As New Form With {.Enabled = False}
        Dim F As New frmSXdProcessEvents
        F.FileNames = {Path.Combine(Here, "Data", "vib.ATd")}
        F.Owner = Main
        F.Show()
        Find(Of Button)(F, "Btn_OK").PerformClick()
        Find(Of Button)(F, "Btn_Cancel").PerformClick()
        Pump(Function() F.IsDisposed)
        Assert.True(Main.Enabled)
        Assert.Empty(OpenDB().ReadEventTable(False).Tables("EventsMaster").Rows)
    End Sub

    ' An .ATd whose timer event has sensor readings and no samples: the import stores that event
    ' with its sensor row and static orientation, and importing the file again finds the trip made
    ' the first time.
    <Fact>
    Public Sub ImportsAnATdWithSamplelessEventsTwiceIntoOneTrip()
        Dim First As Integer = Trip(Process("timer.ATd"), "timer.ATd")
        Dim DS As DataSet = Process("timer.ATd")
        Assert.Equal(First, Trip(DS, "timer.ATd"))
        Assert.Equal({"0 1", "1 1"}, Events(DS, First).Select(Function(R) R("TriggerMethodID") & " " & R("TriggerNumber")))
        Dim S As DataRow = DS.Tables("EventsSensorDataQH").Select("EventMasterID = " & First).Single()
        Assert.Equal({"1 1 21.5 1 Top face up"}, {S("TriggerMethodID") & " " & S("TriggerNumber") & " " & S("Temperature1") & " " & S("Tilt_Z") & " " & S("StaticDir")})
    End Sub

    ' Typed .txt and .csv files (an info line, channel names, rows of time x y z) of 2052 rows, a
    ' block of 2048 and one of 4, after a .SXd: every block is stored as a signal event with its
    ' own trigger number (the two files share a trip, as their descriptions match), under the
    ' file's channel names.
    <Fact>
    Public Sub StoresEveryBlockOfTextFiles()
        Dim Rows = {"pulse", "Time X Y Z"}.Concat(Enumerable.Range(0, 2052).Select(Function(I) I / 1000 & " 0 " & I Mod 7 & " 0"))
        File.WriteAllLines(Work & "pulse.txt", Rows.Select(Function(L) L.Replace(" ", vbTab)))
        File.WriteAllLines(Work & "pulse.csv", Rows.Select(Function(L) L.Replace(" ", ",")))
        Dim DS As DataSet = Process("sample.SXd", Work & "pulse.txt", Work & "pulse.csv")
        Dim Text As String = "EventMasterID <> " & Trip(DS, "sample.SXd")
        Assert.Equal({"0 1", "0 2", "0 3", "0 4"}, DS.Tables("Events").Select(Text, "TriggerNumber").Select(Function(R) R("TriggerMethodID") & " " & R("TriggerNumber")))
        Assert.Equal({"X", "Y", "Z"}, DS.Tables("EventsMasterChannels").Select(Text & " AND Channel > 0", "Channel").Select(Function(R) R("Description")).Distinct)
    End Sub

    ' A batch finds each file's own trip: a .SXd imported again after another file finds the trip it
    ' made the first time, and an .ATd of the same unit with only a timer event takes no trip of the
    ' file before it.
    <Fact>
    Public Sub FindsEachFilesOwnTripAfterAnotherFile()
        Dim Text As String = File.ReadAllText(Path.Combine(Here, "Data", "timer.ATd"))
        File.WriteAllText(Work & "later.ATd", Text.Remove(Text.IndexOf("""SignalEvents""")).Replace("10:20:00Z", "11:20:00Z") & """SignalEvents"":[]}")
        Dim First As Integer = Trip(Process("vib.ATd", "sample.SXd"), "sample.SXd")
        Dim DS As DataSet = Process("timer.ATd", Work & "later.ATd", "sample.SXd")
        Assert.Equal(First, Trip(DS, "sample.SXd"))
        Assert.Equal({"0 1", "1 1"}, Events(DS, Trip(DS, "timer.ATd")).Select(Function(R) R("TriggerMethodID") & " " & R("TriggerNumber")))
        Assert.Equal({"1 1"}, Events(DS, Trip(DS, "later.ATd")).Select(Function(R) R("TriggerMethodID") & " " & R("TriggerNumber")))
    End Sub

    ' A .txt file of 256 blocks: the import stores all of them.
    <Fact>
    Public Sub StoresATextFileOfMoreThan255Blocks()
        File.WriteAllLines(Work & "long.txt", {"long", "Time X Y Z"}.Concat(Enumerable.Range(0, 255 * 2048 + 1).Select(Function(I) I / 1000 & " 0 " & I Mod 7 & " 0")).Select(Function(L) L.Replace(" ", vbTab)))
        Dim P As New Analysis_ProcessEvents With {.FileNames = {Work & "long.txt"}}
        P.Compute()
        Dim DS As DataSet = OpenDB().ReadEventTable(False)
        Assert.Equal(256, Events(DS, Trip(DS, "long.txt")).Length)
    End Sub

    ' A text file named .SXd: the program says the instrument type is unknown (answered here), and
    ' OK leaves the event database as it was.
    <Fact>
    Public Sub LeavesTheDatabaseAsItWasForAFileThatIsNotADataFile()
        File.WriteAllText(Work & "bad.SXd", "not a data file")
        Using Answer As Timer = AnswerMessages()
            Dim DS As DataSet = Process(Work & "bad.SXd")
            Assert.Empty(DS.Tables("EventsMaster").Rows)
            Assert.Empty(DS.Tables("Instruments").Rows)
        End Using
    End Sub

    ' Summary graph of vibration: frmSummaryPSDstatus averages the PSDs of the trip's summary
    ' vibration events (the mean, upper and lower envelopes) and reports them when done.
    <Fact>
    Public Sub AveragesThePSDsOfTheSummaryVibrationEvents()
        Dim DS As DataSet = Process("vib.ATd")
        Dim DB = OpenDB()
        Dim E = Events(DS, Trip(DS, "vib.ATd"))
        For Each R In E
            DB.dbEvent_UpdateEventClassification(R("EventID"), 2)
        Next

        Dim F As New frmSummaryPSDstatus With {.EventMasterID = Trip(DS, "vib.ATd"), .DBName = DB.DBName, .ShowStatus = False}
        Dim Result() As UDataClass.UData = Nothing
        AddHandler F.PSDSummaryUpdate, Sub(M, Status, UDp, Ysf) If Status = 3 Then Result = UDp
        F.Show()
        Pump(Function() Result IsNot Nothing)

        Dim PSD = E.Select(Function(R)
                               Dim A() As Object = {R("EventID"), Nothing, True, DB}
                               Run("LoadEventData", A)
                               Return DirectCast(A(1), UDataClass.UData).Group(3)
                           End Function).ToArray
        For Ch = 1 To 3
            For Z = 0 To PSD(0).DataLength - 1
                Dim P1 = PSD(0).CH(Ch).Y(Z), P2 = PSD(1).CH(Ch).Y(Z)
                Assert.Equal((P1 + P2) / 2, Result(0).Group(0).CH(Ch).Y(Z), 4)
                Assert.Equal(Math.Max(P1, P2), Result(0).Group(1).CH(Ch).Y(Z), 4)
                Assert.Equal(Math.Min(P1, P2), Result(0).Group(2).CH(Ch).Y(Z), 4)
            Next
        Next
    End Sub

    ' Tools > GPS - Export to Google Earth KML, with the view settings frmGPSExport passes.
    <Fact>
    Public Sub ExportsTheGPSTrackToKML()
        Dim DS As DataSet = Process("vib.ATd")
        Dim KML As String = Work & "trip.KML"
        Run("ExportGPS_KML", KML, Trip(DS, "vib.ATd"), OpenDB(), 30.0F, 65.0F, 1500.0F, True, True, True, True, 1000, 50, 20, False)
        Dim X = XDocument.Load(KML)
        Dim Points = X.Descendants.Where(Function(N) N.Name.LocalName = "coordinates").Select(Function(N) N.Value.Trim).ToList
        Assert.Contains(Points, Function(C) C.StartsWith("-75.51,45.51"))
        Assert.Contains(Points, Function(C) C.StartsWith("-75.52,45.52"))
    End Sub

    ' Tools > Event Type > Set To, then Reset Classification: every event of the trip gets the
    ' chosen class, and the reset gives back the classes the import computed.
    <Fact>
    Public Sub SetsAndResetsTheEventClassification()
        Dim DS As DataSet = Process("sample.SXd", "vib.ATd")
        Dim DB = OpenDB()
        Dim Trip1 As Integer = Trip(DS, "vib.ATd")
        Dim Imported = Events(DS, Trip1).Select(Function(R) CInt(R("EventClassificationID"))).ToArray

        Dim F As New frmEventType With {.EventMasterID = Trip1, .DB = DB}
        Assert.Equal(2, F.SetEventType(-1, 3))
        Dim After As DataSet = DB.ReadEventTable(False)
        Assert.All(Events(After, Trip1), Sub(R) Assert.Equal(3, CInt(R("EventClassificationID"))))
        Assert.DoesNotContain(Events(After, Trip(DS, "sample.SXd")), Function(R) R("EventClassificationID") = 3)
        Assert.Equal(0, F.SetEventType(1, 0))

        Dim F2 As New frmEventTypeReset With {.EventMasterID = Trip1, .DB = DB, .DS = After}
        Assert.Equal(2, F2.ResetEventTypes())
        Assert.Equal(Imported, Events(After, Trip1).Select(Function(R) CInt(R("EventClassificationID"))))
        Assert.Equal(Imported, Events(DB.ReadEventTable(False), Trip1).Select(Function(R) CInt(R("EventClassificationID"))))
    End Sub

    ' Event Table > Summary Selector: DeSelect All, then a time span and a speed range (the GPS join)
    ' run on the trip's events. By Vib Orientation: the events whose strongest axis is ticked.
    <Fact>
    Public Sub SelectsTheSummaryEvents()
        Dim DS As DataSet = Process("sample.SXd", "vib.ATd")
        Dim DB = OpenDB(), M As Integer = Trip(DS, "vib.ATd")
        Dim Second As Date = CDate(Events(DS, M)(1)("EventTime")).ToLocalTime
        Dim Summary = Function() String.Join(" ", Events(DB.ReadEventTable(False), M).Select(Function(R) R("Summary")))
        Dim Other = Function() String.Join(" ", Events(DB.ReadEventTable(False), Trip(DS, "sample.SXd")).Select(Function(R) R("Summary")))
        Dim Before = Other()
        Using Answer As Timer = AnswerMessages()
            Dim F As New frmSummarySelect With {.db = DB, .EventMasterID = M, .XTimeStart = Second.AddMinutes(-1), .XTimeEnd = Second.AddMinutes(1)}
            F.Show()
            Find(Of Button)(F, "Button2").PerformClick()
            Assert.Equal("False False", Summary())
            Dim Tabs = Find(Of TabControl)(F, "TabControl1")
            Tabs.SelectedTab = Find(Of TabPage)(F, "TabPage3")
            Find(Of Button)(F, "Btn_Add_Time").PerformClick()
            Tabs.SelectedTab = Find(Of TabPage)(F, "TabPage5")
            Find(Of Button)(F, "Btn_Add_Speed").PerformClick()
            Find(Of Button)(F, "btnRunSQL").PerformClick()
            Assert.Equal("False True", Summary())
            F.Close()

            Dim V As New frmSummarySelectByVibOrient With {.db = DB, .DS = DB.ReadEventTable(False), .EventMasterID = M}
            V.Show()
            Find(Of CheckBox)(V, "CheckBox_VibOnly").Checked = False
            Find(Of CheckBox)(V, "CheckBox_VibOR_TopBot").Checked = True
            Find(Of Button)(V, "btn_Run").PerformClick()
            Assert.Equal("False True", Summary())
            Find(Of CheckBox)(V, "CheckBox_VibOR_FrontBack").Checked = True
            Find(Of Button)(V, "btn_Run").PerformClick()
            Assert.Equal("True True", Summary())
            V.Close()
        End Using
        Assert.Equal(Before, Other())
    End Sub

    ' Event Table > Analysis > GPS Map > Print map: the page carries the caption, the map with the
    ' trip's points as shown, and the legend beside it.
    <Fact>
    Public Sub PrintsTheGPSMap()
        Dim DS As DataSet = Process("vib.ATd")
        ' The world map's layers, as empty shapefiles at the paths RenderWorld opens.
        For Each Name In ("physical\cover human\cntry02 human\countrytext physical\ocean physical\evergreen physical\evergreen2 " &
                "physical\grass physical\crop physical\tundra physical\snowice physical\seaice physical\swamp physical\sand " &
                "physical\permanentriver physical\intermittentriver physical\canal human\urbanarea human\mainroad human\minorroad " &
                "human\rail human\pass human\pipeline human\utility human\Internationalborder human\Primaryborder " &
                "human\Contestedborder physical\mainriver physical\lake human\capital human\noncapital physical\oceantext " &
                "human\latlon human\degree30 human\degree20 human\equator").Split(" "c)
            Dim P As String = Path.Combine(Work, "Maps", "RenderWorldData", Name.Replace("\", "/") & ".shp")
            Directory.CreateDirectory(Path.GetDirectoryName(P))
            File.Create(P).Close()
        Next

        ' Opened as the Event Table opens it, the maps taken from the GPS map folder option.
        SetG("PathGPSmap", Work & "Maps")
        Dim F As New frmGPSmap With {.EventMasterID = Trip(DS, "vib.ATd"), .DB = OpenDB(), .Caption = "vib.ATd GPS"}
        F.Show()
        Dim Map1 As Object = Member(F, "Map1")
        Pump(Function() Map1.MapShapes.Count > 0)

        ' The page PrintDoc hands to its PrintPage handler: Letter at 100 dpi, half-inch margins, the
        ' origin at the margin (OriginAtMargins). No printer is installed here to run PrintDoc itself.
        Dim Img As New Bitmap(850, 1100)
        Dim G As Graphics = Graphics.FromImage(Img)
        G.Clear(Color.White)
        G.TranslateTransform(50, 50)
        Dim Args As New Printing.PrintPageEventArgs(G, New Rectangle(50, 50, 750, 975), New Rectangle(0, 0, 850, 1100), Nothing)
        F.GetType.GetMethod("PrintDoc_PrintPage", AnyMember).Invoke(F, {Nothing, Args})
        Assert.False(Args.HasMorePages)

        ' Ink (the grey frame aside) in the caption's place right of the logo, among the map's points
        ' and in the legend beside the map.
        Dim Inked = Function(X0 As Integer, Y0 As Integer, X1 As Integer, Y1 As Integer) _
            Enumerable.Range(X0, X1 - X0).Any(Function(X) Enumerable.Range(Y0, Y1 - Y0).Any(Function(Y) Img.GetPixel(X, Y).GetBrightness < 0.6))
        Dim MapW As Integer = Map1.Width * Math.Min(1, 750 / (Map1.Width + 128))
        Assert.True(Inked(400, 50, 800, 90), "caption")
        Assert.True(Inked(55, 125, 45 + MapW, 495), "map")
        Assert.True(Inked(55 + MapW, 125, 800, 400), "legend")
        F.Close()
    End Sub

    ' The KML export on a system whose decimal separator is a comma: positions and views keep '.'.
    <Fact>
    Public Sub ExportsTheGPSTrackToKMLWithDecimalPointsUnderACommaCulture()
        Dim DS As DataSet = Process("vib.ATd")
        Dim KML As String = Work & "trip.KML"
        InCulture("de-DE", Sub() Run("ExportGPS_KML", KML, Trip(DS, "vib.ATd"), OpenDB(), 30.0F, 65.5F, 1500.0F, True, True, True, True, 1000, 50, 20, False))
        Dim Text = Function(Name As String) XDocument.Load(KML).Descendants.Where(Function(N) N.Name.LocalName = Name).Select(Function(N) N.Value.Trim).ToList
        Assert.Contains(Text("coordinates"), Function(C) C.StartsWith("-75.51,45.51,"))
        Assert.All(Text("longitude"), Sub(L) Assert.StartsWith("-75.5", L))
        Assert.All(Text("tilt"), Sub(T) Assert.Equal("65.5", T))
    End Sub

    ' Read Back Data saved as .ATd (Atd_BuildFromFiles), then read, and the unit attachment built and
    ' decoded: with the setup naming a trip photo whose copy is gone, the event data and the second
    ' photo still come back whole, and no empty first photo is left.
    <Fact>
    Public Sub ReadsBackAnATdWhosePhotoIsMissing()
        Dim Was = Environment.CurrentDirectory
        Environment.CurrentDirectory = Work
        Try
            File.Copy(Path.Combine(Here, "Data", "vib.ATd"), G("FNameDefaultData_AT"))
            G("S").TripText.ImageFile1 = "a.jpg"
            G("S").TripText.ImageFile2 = "b.jpg"
            File.WriteAllBytes("ImageFile2.jpg", {1, 2, 3})
            Run("FileSetupSaveXML", G("FNameDefaultSetup"), G("S"), G("SHM_BELMEZA"), G("SHM_Gen"), G("SHM_Gen_TRHPressure"))
            Run("Atd_BuildFromFiles", Work & "t.ATd")
            Dim B() As Object = {Nothing}
            Run("AttachmentBuildFromFiles", B)
            Dim A() As Object = {Work & "t.ATd", Nothing, 0, 0, Nothing, Nothing, Nothing}
            Run("DecodeATD", A)
            Assert.Equal(2, A(2))
            Assert.Equal(File.ReadAllBytes(Path.Combine(Here, "Data", "vib.ATd")), File.ReadAllBytes(G("FNameDefaultData_AT")))
            Assert.False(File.Exists("ImageFile1.jpg"))
            File.Delete("ImageFile2.jpg")
            Assert.True(Run("AttachmentDecodeToFiles", B))
            Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes("ImageFile2.jpg"))
            Assert.False(File.Exists("ImageFile1.jpg"))
        Finally
            Environment.CurrentDirectory = Was
        End Try
    End Sub

    ' Event Table > Quick History multi view of a trip of one event (the table shows it as 60
    ' seconds), Zoom: moving the left slider keeps both sliders inside the trip.
    <Fact>
    Public Sub MovesTheQuickHistorySlidersOfAShortTrip()
        File.WriteAllLines(Work & "short.txt", {"short", "Time X Y Z"}.Concat(Enumerable.Range(0, 100).Select(Function(I) I / 1000 & " 0 " & I Mod 7 & " 0")).Select(Function(L) L.Replace(" ", vbTab)))
        Dim DS As DataSet = Process(Work & "short.txt")
        Dim Table As New frmEventTable With {.DBName = G("FNameEventDatabase")}
        Table.Show()
        Pump(Function() Table.FormIsLoaded)
        Dim Grid = Find(Of GridEX)(Table, "GridEX1")
        Grid.Row = Enumerable.Range(0, Grid.RowCount).First(Function(I) Grid.GetRow(I).Cells("EventMasterID").Value = Trip(DS, "short.txt"))
        Table.GetType.GetMethod("GraphQH_MouseClick", AnyMember).Invoke(Table, {Nothing, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Dim F As frmQuickHistory_Multi = Table.OwnedForms.OfType(Of frmQuickHistory_Multi).Single
        Dim T1 = Find(Of TrackBar)(F, "TrackBar1"), T2 = Find(Of TrackBar)(F, "TrackBar2")
        Assert.Equal(60, T2.Maximum)
        T1.Value = 10
        F.GetType.GetMethod("TrackBar_Scroll", AnyMember).Invoke(F, {T1, EventArgs.Empty})
        Assert.Equal({0, 60}, {T1.Value, T2.Value})
        Table.Close()
    End Sub

    ' Setup > Gateways, Shock and Shock & Vibration, for a model 50 unit (ranges 100 and 200 only):
    ' each opens on the range the setup holds, so OK keeps it.
    <Fact>
    Public Sub GatewayFormsKeepTheSavedRangeOfModel50()
        Dim S As SaverXHardware.SaverXCom = G("S")
        S.Gateways.TripLength = 30
        For Each R In {(6, GetType(frmGatewayShock)), (5, GetType(frmGatewayShockVib))}
            S.Gateways.ShockRng = R.Item1
            Dim F As Form = Activator.CreateInstance(R.Item2)
            F.GetType.GetField("TargetInstrument").SetValue(F, 50)
            F.Show()
            Find(Of Button)(F, "Button1").PerformClick()
            Assert.Equal(R.Item1, S.Gateways.ShockRng)
        Next
    End Sub

End Class
