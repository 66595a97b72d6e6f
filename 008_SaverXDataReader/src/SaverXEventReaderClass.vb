''' <summary>
''' The event database (*.SXe, a copy of DefaultStore\EventDatabase_Master.mdb; its schema is
''' DefaultStore\EventDatabase.sql), used through OleDb with ? parameters. Each call opens the
''' connection when dbCon_Open has not, and closes it again.
''' </summary>
Public Class SaverXEventReaderClass

  ''' <summary>
  ''' The version DBInfo must hold for db_Verifty_DBInfo_Version to accept the file.
  ''' </summary>
  Public Const DBVersion As Integer = 1
  ''' <summary>
  ''' Path of the open database; dbCon_Open rebuilds the connection from it when Con is Nothing.
  ''' </summary>
  Public Property DBName As String
  ''' <summary>
  ''' The single connection that every helper and public method runs its commands on.
  ''' </summary>
  Private Con As OleDb.OleDbConnection

  ''' <summary>
  ''' The blob columns Setup, Image1 and Image2 are left out, so the trip grid loads without the
  ''' photos and setup attachment.
  ''' </summary>
  Private Const MasterCols As String = "EventMasterID, InstrumentID, OriginalFilename, RetrivalTime, DataProcessTime, ProjectID, TripID, Country, Region, TransportType, LoadingType, CargoDescription, ShipTo, ShipFrom, ShipVia, Notes, Message, Is200FS"
  ''' <summary>
  ''' Waveforms, the blob dbEvent_Update writes, is left out so event lists stay small.
  ''' </summary>
  Private Const EventCols As String = "EventID, EventMasterID, InstrumentID, TriggerMethodID, TriggerNumber, EventTime, SubSecondOrder, Valid, GPSenable, Temperature, RH, Pressure, Altitude, QHLevel_A, QHLevel_V, QHLevel_RMS, QHLevel_DH, DropTypeID, DropComments, StaticDir, ImpactDir, EventClassificationID, Summary"

  Public Function dbConnectionString(ByVal MdbPath As String) As String
    Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MdbPath
  End Function

  Public Sub OpenDatabase(ByVal FileName As String)
    ' Any earlier connection is closed before it is replaced.
    dbCon_Close()
    DBName = FileName
    ' The connection is only built here; it stays closed until dbCon_Open or a helper opens it.
    Con = New OleDb.OleDbConnection(dbConnectionString(FileName))
  End Sub

  Public Sub dbCon_Open()
    ' With no connection yet, one is built from DBName.
    If Con Is Nothing Then OpenDatabase(DBName)
    If Con.State <> ConnectionState.Open Then Con.Open()
  End Sub

  Public Sub dbCon_Close()
    ' Closing keeps Con, so a later dbCon_Open reopens the same file.
    If Con IsNot Nothing Then Con.Close()
  End Sub

  ''' <summary>Throws when the file is no event database of the version this class reads.</summary>
  Public Sub db_Verifty_DBInfo_Version()
    Dim V As Object = Scalar("SELECT Version FROM DBInfo")
    ' No row or a Null version reaches here as Nothing and fails the check like a wrong number.
    If V Is Nothing OrElse CInt(V) <> DBVersion Then
      Throw New InvalidDataException("Event database " & DBName & " has version " & If(V, "none").ToString & "; version " & DBVersion & " is needed.")
    End If
  End Sub

  Public Function dbRunNonQuerySQL(ByVal SQL As String) As Integer
    ' The SQL is run as given, with no parameters; returns the rows affected.
    Return Exec(SQL)
  End Function

  '=== helpers: each opens the connection for its own work when it is closed
  Private Function Opened() As Boolean
    ' False means the caller found the connection open and must leave it open; True means this
    ' call opened it and must close it. So after an explicit dbCon_Open every helper returns False
    ' and nothing closes until dbCon_Close.
    If Con IsNot Nothing AndAlso Con.State = ConnectionState.Open Then Return False
    dbCon_Open()
    Return True
  End Function

  ''' <summary>Runs Work on the open connection, opening and closing it around Work when it is closed.</summary>
  Private Function InOpen(Of T)(ByVal Work As Func(Of T)) As T
    ' Helpers nested inside Work find the connection open and leave it, so only the outermost
    ' InOpen closes it.
    Dim O As Boolean = Opened()
    Try
      Return Work()
    Finally
      ' Runs even when Work throws, so a failed command does not leave a connection this call
      ' opened.
      If O Then dbCon_Close()
    End Try
  End Function

  Private Function Command(ByVal SQL As String, ByVal Values() As Object) As OleDb.OleDbCommand
    Dim C As New OleDb.OleDbCommand(SQL, Con)
    For Each V As Object In Values
      ' OleDb binds ? placeholders by position, so the names p0, p1, … only need to be distinct;
      ' the order of Values must match the order of the ? marks.
      C.Parameters.AddWithValue("p" & C.Parameters.Count, V)
    Next
    Return C
  End Function

  Private Function Exec(ByVal SQL As String, ByVal ParamArray Values() As Object) As Integer
    Return InOpen(Function() Command(SQL, Values).ExecuteNonQuery())
  End Function

  ''' <summary>The first column of the first row, or Nothing when there is no row or it is Null.</summary>
  Private Function Scalar(ByVal SQL As String, ByVal ParamArray Values() As Object) As Object
    Dim R As Object = InOpen(Function() Command(SQL, Values).ExecuteScalar())
    ' ExecuteScalar gives Nothing for no row and DBNull for a Null value; both reach callers as
    ' Nothing.
    Return If(TypeOf R Is DBNull, Nothing, R)
  End Function

  ''' <summary>The rows as a table of that name, keyed on its first column.</summary>
  Private Function Fill(ByVal TableName As String, ByVal SQL As String, ByVal ParamArray Values() As Object) As DataTable
    Dim T As New DataTable(TableName)
    ' Fill's row count only serves as the lambda's result and is discarded.
    InOpen(Function() New OleDb.OleDbDataAdapter(Command(SQL, Values)).Fill(T))
    ' The first column of every query must be unique in its result, since setting a primary key on
    ' duplicate values throws.
    T.PrimaryKey = New DataColumn() {T.Columns(0)}
    Return T
  End Function

  ''' <summary>
  ''' Updates the row of Table that Where finds (with the values Keys) or inserts one, setting the
  ''' columns Cols to Values; returns the row's ID column.
  ''' </summary>
  Private Function Save(ByVal Table As String, ByVal IDCol As String, ByVal Where As String, ByVal Keys() As Object, ByVal Cols As String, ByVal ParamArray Values() As Object) As Integer
    ' Lookup, insert and identity read share one open connection, which @@IDENTITY needs because
    ' it reports the last autonumber on that connection.
    Return InOpen(Function()
      Dim ID As Object = Scalar("SELECT " & IDCol & " FROM " & Table & " WHERE " & Where, Keys)
      If ID Is Nothing Then
        ' One ? per value, so Values must list the columns in Cols order.
        Exec("INSERT INTO " & Table & " (" & Cols & ") VALUES (" & String.Join(",", Enumerable.Repeat("?", Values.Length)) & ")", Values)
        Return CInt(Scalar("SELECT @@IDENTITY"))
      End If
      ' For Cols "EventID, EventTagNote" this builds "SET EventID = ?, EventTagNote = ? WHERE
      ' EventTagID = ?", binding Values and then the found ID last.
      Exec("UPDATE " & Table & " SET " & Cols.Replace(",", " = ?,") & " = ? WHERE " & IDCol & " = ?", Values.Concat({ID}).ToArray)
      Return CInt(ID)
    End Function)
  End Function

  Private Function IntOrZero(ByVal V As Object) As Integer
    ' Both a missing row and a Null value give 0.
    Return If(V Is Nothing, 0, CInt(V))
  End Function

  '=== reading
  ''' <summary>
  ''' The tables of the Event Table window, keyed on their IDs, with the relations the grid shows
  ''' (named as their child tables). Event photos are read when a row is expanded (ReadEventPhoto),
  ''' so EventsPhotos comes back empty. The Flag is taken as the callers give it.
  ''' </summary>
  Public Function ReadEventTable(ByVal Flag As Boolean) As DataSet
    Dim DS As New DataSet
    ' All tables are filled on one connection, opened and closed once around the whole read.
    InOpen(Function()
      DS.Tables.Add(Fill("EventsMaster", "SELECT " & MasterCols & " FROM EventsMaster"))
      DS.Tables.Add(Fill("Events", "SELECT " & EventCols & " FROM Events"))
      ' The aliases add copies of Accel and SoftFilterFreq under the names the grid uses, beside
      ' the original columns from *.
      DS.Tables.Add(Fill("EventsDetail", "SELECT *, Accel AS Acceleration, SoftFilterFreq AS SoftFilter FROM EventsDetail"))
      DS.Tables.Add(Fill("EventsDetailVib", "SELECT *, GRMS AS RMS FROM EventsDetailVib"))
      For Each T As String In {"EventsMasterChannels", "EventsGPS", "EventsSensorData", "EventsSensorDataQH", "EventsTags", "Instruments", "TriggerMethods", "DropTypes", "EventClassifications"}
        DS.Tables.Add(Fill(T, "SELECT * FROM " & T))
      Next
      ' The condition keeps the table's columns, so the EventsPhotos relation can be built on it.
      DS.Tables.Add(Fill("EventsPhotos", "SELECT * FROM EventsPhotos WHERE EventPhotoID = 0"))
      Return DS
    End Function)
    ' Relations need only the filled tables, so they are added after the connection closes; adding
    ' one throws if a child row's ID is missing from its parent table.
    DS.Relations.Add("Events", DS.Tables("EventsMaster").Columns("EventMasterID"), DS.Tables("Events").Columns("EventMasterID"))
    DS.Relations.Add("EventsMasterChannels", DS.Tables("EventsMaster").Columns("EventMasterID"), DS.Tables("EventsMasterChannels").Columns("EventMasterID"))
    ' Each name serves as both the child table and the relation's name.
    For Each T As String In {"EventsDetail", "EventsDetailVib", "EventsSensorData", "EventsTags", "EventsPhotos", "EventsGPS"}
      DS.Relations.Add(T, DS.Tables("Events").Columns("EventID"), DS.Tables(T).Columns("EventID"))
    Next
    Return DS
  End Function

  Public Function dbEvent_ReadTable(ByVal Flag As Boolean) As DataTable
    ' The same columns and key as the Events table of ReadEventTable, without any relations.
    Return Fill("Events", "SELECT " & EventCols & " FROM Events")
  End Function

  ''' <summary>Table "Summary": the events of a trip, or only those marked for the summary.</summary>
  Public Function dbEvent_ReadSummary(ByVal EventMasterID As Integer, ByVal SummaryOnly As Boolean) As DataSet
    Dim DS As New DataSet
    ' The Summary filter is appended only when SummaryOnly is set; EventMasterID fills the single
    ' ?.
    DS.Tables.Add(Fill("Summary", "SELECT EventID, EventMasterID, TriggerMethodID, TriggerNumber, EventTime, EventClassificationID, Summary FROM Events WHERE EventMasterID = ?" &
                       If(SummaryOnly, " AND Summary = TRUE", ""), EventMasterID))
    Return DS
  End Function

  ''' <summary>Table 0: EventMasterID and a Description of each trip.</summary>
  Public Function dbEventMaster_ReadList() As DataSet
    Dim DS As New DataSet
    Dim T As DataTable = Fill("EventsMaster", "SELECT EventMasterID, OriginalFilename, ProjectID, TripID FROM EventsMaster ORDER BY EventMasterID")
    ' ISNULL turns Null fields into '', so the Description is never Null: a Null ProjectID with
    ' TripID T7 gives "name -  T7".
    T.Columns.Add("Description", GetType(String), "ISNULL(OriginalFilename, '') + ' - ' + ISNULL(ProjectID, '') + ' ' + ISNULL(TripID, '')")
    DS.Tables.Add(T)
    Return DS
  End Function

  Private Function ReadBlob(ByVal SQL As String, ByVal ID As Integer) As Byte()
    Dim B As Object = Scalar(SQL, ID)
    ' A Null or non-binary value gives a one-byte array, so a stored blob of one byte looks the
    ' same as none.
    Return If(TypeOf B Is Byte(), DirectCast(B, Byte()), New Byte(0) {})
  End Function

  ''' <summary>The setup attachment stored with the trip (one byte when there is none).</summary>
  Public Function ReadEventMasterSetup(ByVal EventMasterID As Integer) As Byte()
    Return ReadBlob("SELECT Setup FROM EventsMaster WHERE EventMasterID = ?", EventMasterID)
  End Function

  ''' <summary>Trip photo 1 or 2 (one byte when there is none).</summary>
  Public Function ReadEventMasterImage(ByVal EventMasterID As Integer, ByVal ImageNo As Integer) As Byte()
    ' Any ImageNo other than 2 reads Image1.
    Return ReadBlob("SELECT Image" & If(ImageNo = 2, 2, 1) & " FROM EventsMaster WHERE EventMasterID = ?", EventMasterID)
  End Function

  Public Function ReadEventWaveforms(ByVal EventID As Integer) As UDataClass.UData
    Dim UD As New UDataClass.UData
    Dim B() As Byte = ReadBlob("SELECT Waveforms FROM Events WHERE EventID = ?", EventID)
    ' A one-byte array marks a missing blob; otherwise the descriptor is read before the data, the
    ' order dbEvent_Update writes them.
    If B.Length > 1 Then
      Dim MS As New MemoryStream(B)
      UD.ReadDescriptorfromFile(MS)
      UD.ReadDatafromFile(MS, 0, 0)
    End If
    Return UD
  End Function

  Public Function dbEvent_ReadTriggerMethod(ByVal EventID As Integer) As Byte
    Return IntOrZero(Scalar("SELECT TriggerMethodID FROM Events WHERE EventID = ?", EventID))
  End Function

  ''' <summary>The channel results of an event, indexed by channel; returns the rows read.</summary>
  Public Function dbEventDetail_Read(ByVal EventID As Integer, ByRef ChanResults() As SaverXEventDetailChanResults) As Integer
    Dim T As DataTable = Fill("EventsDetail", "SELECT * FROM EventsDetail WHERE EventID = ? ORDER BY Channel", EventID)
    ' The rows are ordered by channel, so the last row's channel sizes the array; channels 1 and 3
    ' give slots 0 to 3 with 0 and 2 left Nothing, and no rows give one empty slot.
    ReDim ChanResults(If(T.Rows.Count = 0, 0, CInt(T.Rows(T.Rows.Count - 1)("Channel"))))
    For Each R As DataRow In T.Rows
      Dim C As New SaverXEventDetailChanResults
      ' Values are converted to the fields' types implicitly, so a Null column fails the
      ' conversion.
      C.EventID = EventID : C.Channel = R("Channel") : C.chMax = R("chMax") : C.chMin = R("chMin")
      C.Mean = R("Mean") : C.RMS = R("RMS") : C.AutoZero = R("AutoZero") : C.Accel = R("Accel")
      C.Duration = R("Duration") : C.DeltaV = R("DeltaV") : C.SoftFilterType = R("SoftFilterType")
      C.SoftFilterFreq = R("SoftFilterFreq") : C.MarkerMax = R("MarkerMax") : C.MarkerMin = R("MarkerMin")
      C.MarkerA1 = R("MarkerA1") : C.MarkerD1 = R("MarkerD1") : C.MarkerD2 = R("MarkerD2")
      C.MarkerV1 = R("MarkerV1") : C.MarkerV2 = R("MarkerV2")
      ChanResults(C.Channel) = C
    Next
    Return T.Rows.Count
  End Function

  Public Function dbEventDetailVib_Read(ByVal EventID As Integer, ByRef VibResults() As SaverXEventDetailVibResults) As Integer
    Dim T As DataTable = Fill("EventsDetailVib", "SELECT * FROM EventsDetailVib WHERE EventID = ? ORDER BY Channel", EventID)
    ' Sized as in dbEventDetail_Read: by the highest channel, with gaps left Nothing.
    ReDim VibResults(If(T.Rows.Count = 0, 0, CInt(T.Rows(T.Rows.Count - 1)("Channel"))))
    For Each R As DataRow In T.Rows
      Dim V As New SaverXEventDetailVibResults
      V.EventID = EventID : V.Channel = R("Channel") : V.GRMS = R("GRMS") : V.MeanRemoval = R("MeanRemoval")
      V.chMax = R("chMax") : V.chMin = R("chMin") : V.MarkerMax = R("MarkerMax") : V.MarkerMin = R("MarkerMin")
      VibResults(V.Channel) = V
    Next
    Return T.Rows.Count
  End Function

  Public Function dbEventDetailDrop_Read(ByVal EventID As Integer, ByRef DropResults As SaverXEventDropHtResults) As Integer
    Dim T As DataTable = Fill("EventsDetailDrop", "SELECT * FROM EventsDetailDrop WHERE EventID = ?", EventID)
    ' The result starts fresh; with several rows the last one wins, and with none it stays at its
    ' defaults.
    DropResults = New SaverXEventDropHtResults
    For Each R As DataRow In T.Rows
      With DropResults
        .EventID = EventID : .DropHeight = R("DropHeight") : .DropTypeID = R("DropTypeID")
        .MarkerDH1 = R("MarkerDH1") : .MarkerDH2 = R("MarkerDH2") : .MarkerDHLimit1 = R("MarkerDHLimit1")
        .MarkerDHLimit2 = R("MarkerDHLimit2") : .Feature1 = R("Feature1") : .Feature2 = R("Feature2")
        .Feature3 = R("Feature3") : .Feature4 = R("Feature4")
      End With
    Next
    Return T.Rows.Count
  End Function

  ''' <summary>Everything LoadEventData needs of an event; returns the channel rows read.</summary>
  Public Function dbEventDetail_ALL_Read(ByVal EventID As Integer, ByRef TriggerMethod As Byte, ByRef ChanResults() As SaverXEventDetailChanResults,
                                         ByRef VibResults() As SaverXEventDetailVibResults, ByRef DropResults As SaverXEventDropHtResults) As Integer
    ' Opening once here lets the four reads share one connection instead of each opening and
    ' closing it.
    Dim O As Boolean = Opened()
    Try
      TriggerMethod = dbEvent_ReadTriggerMethod(EventID)
      ' The row counts of the vibration and drop reads are discarded; only the channel count is
      ' returned.
      dbEventDetailVib_Read(EventID, VibResults)
      dbEventDetailDrop_Read(EventID, DropResults)
      Return dbEventDetail_Read(EventID, ChanResults)
    Finally
      If O Then dbCon_Close()
    End Try
  End Function

  Public Function ReadEventGPS(ByVal EventID As Integer) As DataTable
    Return Fill("EventsGPS", "SELECT * FROM EventsGPS WHERE EventID = ?", EventID)
  End Function

  Public Function ReadEventGPSTable(ByVal EventMasterID As Integer) As DataTable
    ' Every GPS row of the trip's events, found through the join on EventID.
    Return Fill("EventsGPS", "SELECT EventsGPS.* FROM EventsGPS INNER JOIN Events ON EventsGPS.EventID = Events.EventID WHERE Events.EventMasterID = ?", EventMasterID)
  End Function

  ''' <summary>The events of a trip that have a GPS fix, with their position.</summary>
  Public Function ReadEventGPSSummary(ByVal EventMasterID As Integer) As DataTable
    ' EventID becomes the key, so each event may have only one GPS row here.
    Return Fill("EventsGPS", "SELECT Events.EventID, Events.EventTime, Events.TriggerMethodID, Events.TriggerNumber, Events.EventClassificationID, " &
                "Events.QHLevel_A, Events.QHLevel_V, Events.QHLevel_RMS, Events.QHLevel_DH, Events.Temperature, Events.RH, " &
                "EventsGPS.FixStatus, EventsGPS.FixTime, EventsGPS.Lat, EventsGPS.Lon, EventsGPS.Speed, EventsGPS.Heading " &
                "FROM Events INNER JOIN EventsGPS ON Events.EventID = EventsGPS.EventID WHERE Events.EventMasterID = ? ORDER BY Events.EventTime", EventMasterID)
  End Function

  Public Function ReadEventPhoto(ByVal EventID As Integer) As DataTable
    Return Fill("EventsPhotos", "SELECT * FROM EventsPhotos WHERE EventID = ?", EventID)
  End Function

  Public Sub dbEventPhoto_Read(ByVal EventPhotoID As Integer, ByRef Photo() As Byte)
    ' A one-byte array when the photo is missing.
    Photo = ReadBlob("SELECT EventPhoto FROM EventsPhotos WHERE EventPhotoID = ?", EventPhotoID)
  End Sub

  Public Function ReadEventTags(ByVal EventID As Integer) As DataTable
    Return Fill("EventsTags", "SELECT * FROM EventsTags WHERE EventID = ?", EventID)
  End Function

  ''' <summary>The highest peak acceleration of a trip's events (0 when it has none).</summary>
  Public Function ReadEventMax(ByVal EventMasterID As Integer) As Single
    ' MAX over no rows is Null, which Scalar turns into Nothing and this into 0.
    Dim M As Object = Scalar("SELECT MAX(QHLevel_A) FROM Events WHERE EventMasterID = ?", EventMasterID)
    Return If(M Is Nothing, 0, CSng(M))
  End Function

  ''' <summary>Bit n set for each channel n of the trip that is switched on for display.</summary>
  Public Function db_GetDisplayedChannelMap(ByVal EventMasterID As Integer) As Integer
    Dim Map As Integer = 0
    For Each R As DataRow In Fill("EventsMasterChannels", "SELECT * FROM EventsMasterChannels WHERE EventMasterID = ? AND ChanOnOff = TRUE", EventMasterID).Rows
      ' Channels 1 and 3 on give 2 + 8 = 10; VB takes Integer shift counts modulo 32.
      Map = Map Or (1 << CInt(R("Channel")))
    Next
    Return Map
  End Function

  ''' <summary>
  ''' Sets the Quick History levels of a trip's events to the peaks of the displayed channels
  ''' (acceleration, delta V, RMS) and returns the trip's events.
  ''' </summary>
  Public Function db_QuickHistory_UpdateLevels(ByVal EventMasterID As Integer) As DataTable
    Return InOpen(Function()
      ' The display map is read once for the whole trip.
      Dim Map As Integer = db_GetDisplayedChannelMap(EventMasterID)
      For Each E As DataRow In Fill("Events", "SELECT EventID FROM Events WHERE EventMasterID = ?", EventMasterID).Rows
        Dim A As Single = 0, V As Single = 0, G As Single = 0
        ' Only channels above 0 are considered.
        For Each R As DataRow In Fill("EventsDetail", "SELECT * FROM EventsDetail WHERE EventID = ? AND Channel > 0", E("EventID")).Rows
          ' The masked Integer is used as a Boolean: any nonzero bit means the channel is
          ' displayed.
          If Map And (1 << CInt(R("Channel"))) Then
            ' Magnitudes are compared, so a peak of -5 outranks 3; an event with no displayed
            ' channel keeps 0.
            A = Math.Max(A, Math.Abs(CSng(R("Accel")))) : V = Math.Max(V, Math.Abs(CSng(R("DeltaV"))))
          End If
        Next
        For Each R As DataRow In Fill("EventsDetailVib", "SELECT * FROM EventsDetailVib WHERE EventID = ? AND Channel > 0", E("EventID")).Rows
          If Map And (1 << CInt(R("Channel"))) Then G = Math.Max(G, Math.Abs(CSng(R("GRMS"))))
        Next
        ' QHLevel_DH is left as it was.
        Exec("UPDATE Events SET QHLevel_A = ?, QHLevel_V = ?, QHLevel_RMS = ? WHERE EventID = ?", A, V, G, E("EventID"))
      Next
      ' Read after the updates, so the returned rows carry the new levels.
      Return Fill("Events", "SELECT " & EventCols & " FROM Events WHERE EventMasterID = ?", EventMasterID)
    End Function)
  End Function

  ''' <summary>The trip's event nearest in time to EventTime (0 when the trip has none).</summary>
  Public Function dbEvent_FindNearest(ByVal EventMasterID As Integer, ByVal EventTime As Date) As Integer
    Dim Best As Integer = 0, BestDiff As Double = Double.MaxValue
    For Each R As DataRow In Fill("Events", "SELECT EventID, EventTime FROM Events WHERE EventMasterID = ?", EventMasterID).Rows
      ' Distance in whole and fractional seconds; the strict < keeps the earlier row on a tie.
      Dim D As Double = Math.Abs((CDate(R("EventTime")) - EventTime).TotalSeconds)
      If D < BestDiff Then Best = R("EventID") : BestDiff = D
    Next
    Return Best
  End Function

  '=== importing a data file (Analysis_ProcessEvents)
  Public Function dbInstrumentCheckExists(ByVal UnitID As String) As Integer
    ' 0 when the unit is not yet known.
    Return IntOrZero(Scalar("SELECT InstrumentID FROM Instruments WHERE UnitID = ?", UnitID))
  End Function

  Public Function dbInstrumentCreate(ByVal UnitID As String, ByVal UnitType As Integer) As Integer
    ' Save looks the unit up by UnitID, so a second call updates the row instead of adding
    ' another.
    Return Save("Instruments", "InstrumentID", "UnitID = ?", {UnitID}, "UnitID, UnitType", UnitID, UnitType)
  End Function

  ''' <summary>The stored event of an instrument with this time, order and memory (0 when none).</summary>
  Public Function dbEvent_CheckExists(ByVal InstrumentID As Integer, ByVal EventTime As Date, ByVal SubSecondOrder As Integer, ByVal MemType As Integer) As Integer
    ' MemType is matched against TriggerMethodID.
    Return IntOrZero(Scalar("SELECT EventID FROM Events WHERE InstrumentID = ? AND EventTime = ? AND SubSecondOrder = ? AND TriggerMethodID = ?",
                            InstrumentID, EventTime, SubSecondOrder, MemType))
  End Function

  Public Function dbEvent_GetEventMasterID(ByVal EventID As Integer) As Integer
    Return IntOrZero(Scalar("SELECT EventMasterID FROM Events WHERE EventID = ?", EventID))
  End Function

  ''' <summary>A trip whose ProjectID is the text files' description (Notes1, as stored: 50 characters).</summary>
  Public Function dbEventMaster_CheckExists(ByVal Notes1 As String) As Integer
    ' Left returns the whole text when it is shorter than 50 characters.
    Return IntOrZero(Scalar("SELECT EventMasterID FROM EventsMaster WHERE ProjectID = ?", Left(Notes1, 50)))
  End Function

  ''' <summary>Writes the trip (0 = a new one) with the setup's trip text, photos and setup attachment.</summary>
  Public Function dbEventMaster_Update(ByVal EventMasterID As Integer, ByVal InstrumentID As Integer, ByVal S As SaverXHardware.SaverXCom,
                                       ByVal Img1() As Byte, ByVal Img2() As Byte, ByVal ISet() As Byte, ByVal OriginalFilename As String,
                                       ByVal RetrivalTime As Date, ByVal DataProcessTime As Date) As Integer
    With S.TripText
      ' Values follow Cols order: ISet goes into Setup, and Img1 and Img2 into Image1 and Image2.
      Return Save("EventsMaster", "EventMasterID", "EventMasterID = ?", {EventMasterID},
                  "InstrumentID, OriginalFilename, RetrivalTime, DataProcessTime, ProjectID, TripID, Country, Region, TransportType, LoadingType, CargoDescription, ShipTo, ShipFrom, ShipVia, Notes, Message, Setup, Image1, Image2",
                  InstrumentID, OriginalFilename, RetrivalTime, DataProcessTime, .ProjectID, .TripID, .Country, .Region, .TransportType,
                  .LoadingType, .CargoDescription, .ShipTo, .ShipFrom, .ShipVia, .Notes, .Message, ISet, Img1, Img2)
    End With
  End Function

  Public Sub dbEventMaster_Update_Is200FS(ByVal EventMasterID As Integer, ByVal Is200FS As Integer)
    Exec("UPDATE EventsMaster SET Is200FS = ? WHERE EventMasterID = ?", Is200FS, EventMasterID)
  End Sub

  Public Sub dbEventMaster_UpdatePhoto(ByVal EventMasterID As Integer, ByVal ImageNo As Integer, ByVal Photo() As Byte)
    ' Any ImageNo other than 2 writes Image1, matching ReadEventMasterImage.
    Exec("UPDATE EventsMaster SET Image" & If(ImageNo = 2, 2, 1) & " = ? WHERE EventMasterID = ?", Photo, EventMasterID)
  End Sub

  ''' <summary>The trip's row for a channel, found by trip and channel; returns its ID.</summary>
  Public Function dbEventMasterChan_Update(ByVal EventMasterChanID As Integer, ByVal EventMasterID As Integer, ByVal Channel As Integer,
                                           ByVal Description As String, ByVal ChanOnOff As Boolean) As Integer
    Return Save("EventsMasterChannels", "EventMasterChanID", "EventMasterID = ? AND Channel = ?", {EventMasterID, Channel},
                "EventMasterID, Channel, Description, ChanOnOff", EventMasterID, Channel, Description, ChanOnOff)
  End Function

  Public Function dbEvent_ReadTriggerNumber(ByVal EventID As Integer) As Integer
    Return IntOrZero(Scalar("SELECT TriggerNumber FROM Events WHERE EventID = ?", EventID))
  End Function

  ''' <summary>One more than the trip's highest trigger number in this memory (1 for the first).</summary>
  Public Function dbEvent_ReadTriggerNumber_Next(ByVal EventMasterID As Integer, ByVal MemType As Integer) As Integer
    ' A trip with no events in this memory gives a Null MAX, hence 0 + 1 = 1.
    Return IntOrZero(Scalar("SELECT MAX(TriggerNumber) FROM Events WHERE EventMasterID = ? AND TriggerMethodID = ?", EventMasterID, MemType)) + 1
  End Function

  ''' <summary>Writes an event (0 = a new one) with its waveforms and peaks; returns its EventID.</summary>
  Public Function dbEvent_Update(ByVal EventID As Integer, ByVal EventMasterID As Integer, ByVal InstrumentID As Integer, ByVal MemType As Integer,
                                 ByVal TriggerNumber As Integer, ByVal EventTime As Date, ByVal SubSecondOrder As Integer, ByVal Valid As Integer,
                                 ByVal GPSenable As Boolean, ByVal Temperature As Single, ByVal RH As Single, ByVal Pressure As Single,
                                 ByVal Altitude As Single, ByVal UD As UDataClass.UData, ByVal PeakAccel As Single, ByVal PeakDeltaV As Single,
                                 ByVal PeakGRMS As Single, ByVal DropHeight As Single, ByVal DropTypeID As Integer, ByVal ImpactDir As String,
                                 ByVal StaticDir As String) As Integer
    Dim MS As New MemoryStream
    ' Descriptor then data in one stream, the order ReadEventWaveforms reads them back.
    UD.WriteDescriptorToFile(MS)
    UD.WriteDataToFile(MS, 0, 0)
    ' The row is found as dbEvent_CheckExists finds it: the importer hands in the ID of the event
    ' it processed before, so EventID does not name this event.
    Return Save("Events", "EventID", "InstrumentID = ? AND EventTime = ? AND SubSecondOrder = ? AND TriggerMethodID = ?", {InstrumentID, EventTime, SubSecondOrder, MemType},
                "EventMasterID, InstrumentID, TriggerMethodID, TriggerNumber, EventTime, SubSecondOrder, Valid, GPSenable, Temperature, RH, Pressure, Altitude, Waveforms, QHLevel_A, QHLevel_V, QHLevel_RMS, QHLevel_DH, DropTypeID, ImpactDir, StaticDir",
                EventMasterID, InstrumentID, MemType, TriggerNumber, EventTime, SubSecondOrder, Valid, GPSenable, Temperature, RH, Pressure,
                Altitude, MS.ToArray, PeakAccel, PeakDeltaV, PeakGRMS, DropHeight, DropTypeID, ImpactDir, StaticDir)
  End Function

  Public Function dbEventDetail_Update(ByVal C As SaverXEventDetailChanResults) As Integer
    ' Rows are keyed on event and channel, so writing the same channel again updates its row.
    Return Save("EventsDetail", "EventDetailID", "EventID = ? AND Channel = ?", {C.EventID, C.Channel},
                "EventID, Channel, chMax, chMin, Mean, RMS, AutoZero, Accel, Duration, DeltaV, SoftFilterType, SoftFilterFreq, MarkerMax, MarkerMin, MarkerA1, MarkerD1, MarkerD2, MarkerV1, MarkerV2",
                C.EventID, C.Channel, C.chMax, C.chMin, C.Mean, C.RMS, C.AutoZero, C.Accel, C.Duration, C.DeltaV, C.SoftFilterType,
                C.SoftFilterFreq, C.MarkerMax, C.MarkerMin, C.MarkerA1, C.MarkerD1, C.MarkerD2, C.MarkerV1, C.MarkerV2)
  End Function

  Public Function dbEventDetailVib_Update(ByVal V As SaverXEventDetailVibResults) As Integer
    Return Save("EventsDetailVib", "EventDetailVibID", "EventID = ? AND Channel = ?", {V.EventID, V.Channel},
                "EventID, Channel, GRMS, MeanRemoval, chMax, chMin, MarkerMax, MarkerMin",
                V.EventID, V.Channel, V.GRMS, V.MeanRemoval, V.chMax, V.chMin, V.MarkerMax, V.MarkerMin)
  End Function

  Public Function dbEventDetailDrop_Update(ByVal D As SaverXEventDropHtResults) As Integer
    ' One drop row per event, found by EventID alone.
    Return Save("EventsDetailDrop", "EventDetailDropID", "EventID = ?", {D.EventID},
                "EventID, DropHeight, DropTypeID, MarkerDH1, MarkerDH2, MarkerDHLimit1, MarkerDHLimit2, Feature1, Feature2, Feature3, Feature4",
                D.EventID, D.DropHeight, D.DropTypeID, D.MarkerDH1, D.MarkerDH2, D.MarkerDHLimit1, D.MarkerDHLimit2, D.Feature1, D.Feature2, D.Feature3, D.Feature4)
  End Function

  Public Function dbEventGPS_Update(ByVal EventID As Integer, ByVal G As SaverXGPS) As Integer
    ' One GPS row per event; writing again updates it.
    Return Save("EventsGPS", "EventGPSID", "EventID = ?", {EventID}, "EventID, FixStatus, FixTime, FixType, Lat, Lon, Speed, Heading",
                EventID, G.FixStatus, G.FixTime, G.FixType, G.Lat, G.Lon, G.Speed, G.Heading)
  End Function

  Public Function dbEventSensor_Update(ByVal EventID As Integer, ByVal S As ATSensorData) As Integer
    ' The ATSensorData fields Tilt_XAxis and so on are written to the columns Tilt_X and so on.
    Return Save("EventsSensorData", "EventSensorDataID", "EventID = ?", {EventID},
                "EventID, Tilt_X, Tilt_Y, Tilt_Z, Temperature1, Temperature2, Pressure, Humidity, Light",
                EventID, S.Tilt_XAxis, S.Tilt_YAxis, S.Tilt_ZAxis, S.Temperature1, S.Temperature2, S.Pressure, S.Humidity, S.Light)
  End Function

  '=== edits of single events
  Public Sub dbEvent_UpdateSummary(ByVal EventID As Integer, ByVal Summary As Boolean)
    Exec("UPDATE Events SET Summary = ? WHERE EventID = ?", Summary, EventID)
  End Sub

  Public Sub dbEvent_UpdateEventClassification(ByVal EventID As Integer, ByVal EventClassificationID As Byte)
    Exec("UPDATE Events SET EventClassificationID = ? WHERE EventID = ?", EventClassificationID, EventID)
  End Sub

  Public Sub dbEvent_Update_StaticDir(ByVal EventID As Integer, ByVal StaticDir As String)
    Exec("UPDATE Events SET StaticDir = ? WHERE EventID = ?", StaticDir, EventID)
  End Sub

  Public Function dbEvent_UpdateImpactDir(ByVal EventID As Integer, ByVal ImpactDir As String) As Integer
    Return Exec("UPDATE Events SET ImpactDir = ? WHERE EventID = ?", ImpactDir, EventID)
  End Function

  Public Sub dbEventTag_Create(ByVal EventID As Integer)
    ' A plain insert with an empty note, so each call adds another tag.
    Exec("INSERT INTO EventsTags (EventID, EventTagNote) VALUES (?, ?)", EventID, "")
  End Sub

  ''' <summary>Writes a tag (EventTagID -1 = a new one); returns its ID.</summary>
  Public Function dbEventTag_Update(ByVal EventTagID As Integer, ByVal Note As SaverXEventNotes) As Integer
    ' On update, both the owning EventID and the note are rewritten from Note.
    Return Save("EventsTags", "EventTagID", "EventTagID = ?", {EventTagID}, "EventID, EventTagNote", Note.EventID, Note.EventTagNote)
  End Function

  Public Sub dbEventTag_Delete(ByVal EventTagID As Integer)
    Exec("DELETE FROM EventsTags WHERE EventTagID = ?", EventTagID)
  End Sub

  Public Sub dbEventTag_DeleteByEventID(ByVal EventID As Integer)
    Exec("DELETE FROM EventsTags WHERE EventID = ?", EventID)
  End Sub

  ''' <summary>Writes an event photo (EventPhotoID 0 = a new one); returns its ID.</summary>
  Public Function dbEventPhoto_Update(ByVal EventPhotoID As Integer, ByVal EventID As Integer, ByVal Photo() As Byte) As Integer
    ' On update, both the EventID and the photo bytes are replaced.
    Return Save("EventsPhotos", "EventPhotoID", "EventPhotoID = ?", {EventPhotoID}, "EventID, EventPhoto", EventID, Photo)
  End Function

  Public Sub dbEventPhoto_Delete(ByVal EventPhotoID As Integer)
    Exec("DELETE FROM EventsPhotos WHERE EventPhotoID = ?", EventPhotoID)
  End Sub

  ''' <summary>Removes a trip with its events and everything stored with them.</summary>
  Public Sub db_RemoveTrip(ByVal EventMasterID As Integer)
    InOpen(Function()
      ' Child rows go first because the subquery finds them through Events; once the events are
      ' deleted, it would match nothing and the child rows would stay.
      For Each T As String In {"EventsDetail", "EventsDetailVib", "EventsDetailDrop", "EventsGPS", "EventsSensorData", "EventsTags", "EventsPhotos"}
        Exec("DELETE FROM " & T & " WHERE EventID IN (SELECT EventID FROM Events WHERE EventMasterID = ?)", EventMasterID)
      Next
      ' Events and channel rows are deleted before the trip row they point to.
      For Each T As String In {"Events", "EventsMasterChannels", "EventsMaster"}
        Exec("DELETE FROM " & T & " WHERE EventMasterID = ?", EventMasterID)
      Next
      ' The value only gives InOpen's Func a result and is discarded.
      Return EventMasterID
    End Function)
  End Sub
End Class
