' Sub Main's start path (SaverX_Module1) on a copy of DefaultStore, and the Event Table's grid.
Public Class StartTests
    Implements IDisposable

    Private Shared ReadOnly App As Reflection.Assembly = GetType(frmEventTable).Assembly
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath, "SolmeTor." & Guid.NewGuid.ToString("N")) & "/"

    Public Sub New()
        Directory.CreateDirectory(Work & "DefaultStore")
        For Each F In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DefaultStore"))
            File.Copy(F, Work & "DefaultStore/" & Path.GetFileName(F))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Work, True)
    End Sub

    ' What Sub Main does before the main window opens, in its order (without starting the drivers).
    Private Sub Start()
        Dim D As Object = G("Defaults")
        D.GetType.GetField("VibMeanRemoval").SetValue(D, True)
        D.GetType.GetField("SRSDamping").SetValue(D, 0.1F)
        D.GetType.GetField("SRStype").SetValue(D, CByte(3))
        SetG("Defaults", D)
        Run("DefaultTraceProperties")
        Run("DefaultScaleProperties")
        SetG("S", New SaverXHardware.SaverXCom)
        SetG("U", New SaverXUnitConverstions.UnitConversions)
        SetG("PathDefaultStore", Work & "DefaultStore/")
        SetG("FNameDefaultSetup", Work & "DefaultStore/SaverXSetup.SXs")
        SetG("FNameDefaultsXML", Work & "DefaultStore/Defaults.xml")
        SetG("FNameDefaultData_AT", Work & "DefaultStore/SaverXData.ATd")
        SetG("PathDataStore", Work)
        SetG("FNameEventDatabase", Work & "EventDatabase.SXe")
        SetG("SHM_BELMEZA", Run("BELMEZA_DefaultSafetyLevels"))
        SetG("SHM_Gen", Run("Gen_DefaultSafetyLevels"))
        SetG("SHM_Gen_TRHPressure", Run("Gen_DefaultSafetyLevels_TRHPressure"))
        Run("FileSetupReadXML", G("FNameDefaultSetup"), G("S"), G("SHM_BELMEZA"), G("SHM_Gen"), G("SHM_Gen_TRHPressure"))
        Run("FileAppDefaultsReadXML", G("FNameDefaultsXML"))
    End Sub

    ' The command line's db=<path>, then the check that creates the database from the master.
    Private Function UseDatabase(Name As String) As String
        SetG("FNameEventDatabase", Work & Name)
        Assert.Equal(0, Run("dbVerifyExists", G("FNameEventDatabase")))
        Return G("FNameEventDatabase")
    End Function

    <Fact>
    Public Sub StartCreatesTheEventDatabaseAndExitWritesSetupAndDefaultsBack()
        Start()
        Dim DB As String = UseDatabase("trip.SXe")
        Dim Reader As New SaverXEventReaderClass With {.DBName = DB}
        Reader.OpenDatabase(DB)
        Assert.Equal(0, Reader.ReadEventTable(False).Tables("EventsMaster").Rows.Count)
        G("S").TripText.ProjectID = "P-42"

        ' On exit, as Sub Main does after Application.Run; the next start reads them back.
        Run("FileSetupSaveXML", G("FNameDefaultSetup"), G("S"), G("SHM_BELMEZA"), G("SHM_Gen"), G("SHM_Gen_TRHPressure"))
        Run("FileAppDefaultsWriteXML", G("FNameDefaultsXML"))
        Start()
        Assert.Equal("P-42", G("S").TripText.ProjectID)
        Assert.Equal(DB, G("FNameEventDatabase"))
    End Sub

    ' A fresh install: DefaultStore ships the setup Sub Main reads first, the one Utilities > Read Back
    ' Setup copies when the unit holds none; it is the program's own default setup (its broker 127.0.0.1).
    <Fact>
    Public Sub FreshInstallStartsFromTheShippedDefaultSetup()
        Start()
        Assert.True(File.Exists(G("FNameDefaultSetup")))
        Run("FileSetupSaveXML", Work & "read.SXs", G("S"), G("SHM_BELMEZA"), G("SHM_Gen"), G("SHM_Gen_TRHPressure"))
        Dim Plain As New SaverXHardware.SaverXCom
        Plain.SetupCell.serverURL = "127.0.0.1"
        Plain.SetupCell.serverPort = 1883
        Run("FileSetupSaveXML", Work & "plain.SXs", Plain, Run("BELMEZA_DefaultSafetyLevels"), Run("Gen_DefaultSafetyLevels"), Run("Gen_DefaultSafetyLevels_TRHPressure"))
        ' All but the first lines: the declaration and the comments with the time written.
        Assert.Equal(File.ReadAllLines(Work & "plain.SXs").Skip(3), File.ReadAllLines(Work & "read.SXs").Skip(3))
    End Sub

    ' Analysis > Event Table on a processed unit's data file: the trips, then under an expanded
    ' trip its channels and events, with the columns and child tables of the form's layout.
    <Fact>
    Public Sub EventTableShowsTripsAndEventsInTheLayoutsColumns()
        Start()
        Dim DB As String = UseDatabase("trip.SXe")
        Dim P As Object = Activator.CreateInstance(App.GetType("SolmeTor.Analysis_ProcessEvents"))
        P.FileNames = {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "vib.ATd")}
        P.Compute()
        Dim Reader As New SaverXEventReaderClass With {.DBName = DB}
        Reader.OpenDatabase(DB)
        Dim DS As DataSet = Reader.ReadEventTable(False)

        Dim F As New frmEventTable With {.DBName = DB}
        F.Show()
        Dim T As Stopwatch = Stopwatch.StartNew
        Do Until F.FormIsLoaded
            Assert.True(T.Elapsed.TotalSeconds < 60, "timed out")
            Application.DoEvents()
        Loop
        Dim Grid = DirectCast(F.Controls.Find("GridEX1", True)(0), GridEX)
        Assert.Equal(1, Grid.RowCount)
        Grid.GetRow(0).Expanded = True
        Dim Rows = Enumerable.Range(0, Grid.RowCount).Select(Function(I) Grid.GetRow(I)).ToList
        Assert.Equal(DS.Tables("EventsMasterChannels").Rows.Count, Rows.Where(Function(R) R.Table.Key = "ChannelTable").Count)
        Dim Events = Rows.Where(Function(R) R.Table.Key = "Events").ToList
        Assert.Equal(DS.Tables("Events").Rows.Cast(Of DataRow).Select(Function(R) R("EventID")), Events.Select(Function(R) R.Cells("EventID").Value))
        Assert.Equal("Event", Grid.Tables("Events").Columns("EventID").Caption)
        Assert.StartsWith("Delta V", Grid.Tables("Events").Columns("QHLevel_V").Caption)

        ' An event's channel results, through the relation the layout's child table names.
        Events(0).Expanded = True
        Dim Detail = Enumerable.Range(0, Grid.RowCount).Select(Function(I) Grid.GetRow(I)).Where(Function(R) R.Table.Key = "EventsDetailVib")
        Assert.Equal(DS.Tables("EventsDetailVib").Select("EventID = " & Events(0).Cells("EventID").Value).Length, Detail.Count)
        Assert.NotEmpty(Detail)
        F.Close()
    End Sub

End Class
