''' <summary>
''' Tests for two groups of readers. EventDatabaseTests covers the event database class: each xUnit
''' test gets a new instance whose constructor copies a master database into its own temporary
''' folder, so tests never share rows. Dispose closes the connection and deletes the folder
''' afterwards. ImportTrip and ImportEvent write a trip through the same call sequence as the
''' import, and the tests then read it back, edit it, remove it or refuse bad files.
''' DataFileReaderTests opens sample SXd, ATd, text, CSV and raw text files read-only and checks the
''' fields each reader decodes from them.
''' </summary>
Public Class EventDatabaseTests
  Implements IDisposable

  ''' <summary>
  ''' A GUID in "N" form (32 hex digits, no dashes) keeps parallel or leftover test folders apart.
  ''' </summary>
  Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "sxdb" & Guid.NewGuid.ToString("N"))
  Private ReadOnly DB As New SaverXEventReaderClass
  Private ReadOnly T0 As Date = New Date(2026, 12, 14, 10, 20, 30, DateTimeKind.Utc)

  Public Sub New()
    Directory.CreateDirectory(Dir)
    ' The copy is named Events.SXe, so every test starts from the unchanged master file and the
    ' master is never written.
    File.Copy(Data("EventDatabase_Master.mdb"), Path.Combine(Dir, "Events.SXe"))
    DB.DBName = Path.Combine(Dir, "Events.SXe")
    ' The order matters: DBName and OpenDatabase come first, the version check runs before any
    ' data access, and the connection opens last.
    DB.OpenDatabase(DB.DBName)
    DB.db_Verifty_DBInfo_Version()
    DB.dbCon_Open()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' The connection is closed before the folder is deleted, because Windows will not delete a
    ' file that is still open.
    DB.dbCon_Close()
    Directory.Delete(Dir, True)
  End Sub

  ''' <summary>
  ''' Sample files are looked up in a Data folder under the test binaries.
  ''' </summary>
  Friend Shared Function Data(ByVal Name As String) As String
    Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", Name)
  End Function

  ''' <summary>
  ''' Builds a 4-channel, 4-sample waveform at 1 ms spacing with channel map 14, so channels 1 to 3
  ''' carry data and channel 0 stays zero. For Peak 9, channel 3 holds {0, 9, -3, 0}, because sample
  ''' 1 is Peak and sample 2 is -Peak/Ch.
  ''' </summary>
  Private Shared Function Wave(ByVal Peak As Single) As UData
    Dim UD As New UData
    UD.DataGroupCnt = 1
    UD.header.DataCHCnt = 4 : UD.header.DataCHMap = 14 : UD.header.DataLength = 4 : UD.header.XSpacing = 0.001
    UD.dimData(0, 0, False)
    For Ch = 1 To 3
      UD.Group(0).CH(Ch).Y(1) = Peak
      UD.Group(0).CH(Ch).Y(2) = -Peak / Ch
    Next
    Return UD
  End Function

  ''' <summary>One event stored as Analysis_ProcessEvents.ProcessEvent stores it; returns the EventID.</summary>
  Private Function ImportEvent(ByVal EMid As Integer, ByVal InstrID As Integer, ByVal MemType As Integer, ByVal Time As Date, ByVal Peak As Single) As Integer
    ' For a new event this lookup yields 0, and dbEvent_Update then inserts the row and returns
    ' the new ID; on a reimport it yields the existing ID and the row is updated in place.
    Dim EventID = DB.dbEvent_CheckExists(InstrID, Time, 1, MemType)
    Dim Trig = DB.dbEvent_ReadTriggerNumber_Next(EMid, MemType)
    EventID = DB.dbEvent_Update(EventID, EMid, InstrID, MemType, Trig, Time, 1, 255, 1, 21.5, 45, 1013.2, 0, Wave(Peak), Peak, Peak / 10, Peak / 100, 0, 0, "", "---")
    ' Channel rows use Accel = Peak/Ch and GRMS = Ch/10, so for Peak 9 channel 2 gets 4.5 and
    ' channel 3 gets an RMS of 0.3.
    For Ch As Byte = 1 To 3
      DB.dbEventDetail_Update(New SaverXEventDetailChanResults With {.EventID = EventID, .Channel = Ch, .Accel = Peak / Ch, .DeltaV = Ch, .chMax = Peak, .SoftFilterFreq = 100})
      DB.dbEventDetailVib_Update(New SaverXEventDetailVibResults With {.EventID = EventID, .Channel = Ch, .GRMS = Ch / 10, .MeanRemoval = True})
    Next
    DB.dbEvent_UpdateEventClassification(EventID, 1)
    DB.dbEvent_UpdateSummary(EventID, True)
    ' Channel 0 gets Accel = Peak, which gives four detail rows per event against three vibration
    ' rows.
    DB.dbEventDetail_Update(New SaverXEventDetailChanResults With {.EventID = EventID, .Channel = 0, .Accel = Peak})
    DB.dbEventDetailDrop_Update(New SaverXEventDropHtResults With {.EventID = EventID, .DropHeight = 30, .DropTypeID = 2, .MarkerDH1 = 5})
    DB.dbEventGPS_Update(EventID, New SaverXGPS With {.EventID = EventID, .FixTime = Time, .Lat = 45.5, .Lon = -75.5, .Speed = 12, .Heading = 90})
    DB.dbEventSensor_Update(EventID, New ATSensorData With {.EventID = EventID, .Tilt_XAxis = 1, .Light = -29000})
    DB.dbEvent_Update_StaticDir(EventID, "Top")
    ' Old tags are cleared first so a reimport still leaves one tag, which the reimport check in
    ' ImportsATripAndReadsItBack asserts.
    DB.dbEventTag_DeleteByEventID(EventID)
    DB.dbEventTag_Update(-1, New SaverXEventNotes With {.EventID = EventID, .EventTagID = -1, .EventTagNote = "trip.SXd"})
    DB.dbEventPhoto_Update(0, EventID, {1, 2, 3})
    Return EventID
  End Function

  ''' <summary>A trip of two Signal events and one Timer event, as the .SXd import writes it.</summary>
  Private Function ImportTrip(ByVal UnitID As String, ByVal FileName As String) As Integer
    ' A lookup that finds nothing gives 0, and only then is the instrument created; the first
    ' instrument gets ID 1.
    Dim InstrID = DB.dbInstrumentCheckExists(UnitID)
    If InstrID = 0 Then InstrID = DB.dbInstrumentCreate(UnitID, 3)
    Dim S As New SaverXHardware.SaverXCom
    S.TripText.ProjectID = "P-" & UnitID
    ' dbEvent_GetEventMasterID(0) finds no master and yields 0, so this call creates a new master
    ' row. The two byte arrays later read back as images 1 and 2, and {0, 1, 2} reads back as the
    ' setup.
    Dim EMid = DB.dbEventMaster_Update(DB.dbEvent_GetEventMasterID(0), InstrID, S, {7, 7}, {8, 8}, {0, 1, 2}, FileName, T0, T0.AddDays(1))
    For X = 0 To 3
      ' Channel 0 is the hidden "Resultant" and channels 1 to 3 are shown, which makes the
      ' displayed channel map &HE (14).
      DB.dbEventMasterChan_Update(0, EMid, X, If(X = 0, "Resultant", "Channel " & X), X > 0)
    Next
    ' Two Signal events (memory 0) at T0 and T0+10 s with peaks 5 and 9, then one Timer event
    ' (memory 1) five minutes in, with peak 2.
    ImportEvent(EMid, InstrID, 0, T0, 5)
    ImportEvent(EMid, InstrID, 0, T0.AddSeconds(10), 9)
    ImportEvent(EMid, InstrID, 1, T0.AddMinutes(5), 2)
    Return EMid
  End Function

  <Fact>
  Public Sub ImportsATripAndReadsItBack()
    Dim EMid = ImportTrip("SX0042", "trip.SXd")
    Assert.Equal(1, DB.dbInstrumentCheckExists("SX0042"))

    Dim DS = DB.ReadEventTable(False)
    Dim Master = DS.Tables("EventsMaster").Rows.Find(EMid)
    Assert.Equal(New Object() {"trip.SXd", "P-SX0042"}, {Master("OriginalFilename"), Master("ProjectID")})
    Assert.Equal(T0, Master("RetrivalTime"))
    Dim Events = Master.GetChildRows("Events")
    Assert.Equal(3, Events.Length)
    Dim E = DS.Tables("Events").Rows.Find(Events(1)("EventID"))
    Assert.IsType(Of Integer)(E("EventID"))
    ' The second Signal event has trigger number 2 and trigger method 0 (Signal memory), and
    ' QHLevel_A equals its peak of 9.
    Assert.Equal(New Object() {T0.AddSeconds(10), True, 2, CByte(0), 9.0F, "Top"}, {E("EventTime"), E("Summary"), E("TriggerNumber"), E("TriggerMethodID"), E("QHLevel_A"), E("StaticDir")})
    Assert.Equal(4, E.GetChildRows("EventsDetail").Length)
    Assert.Equal(9.0F / 2, E.GetChildRows("EventsDetail").First(Function(R) R("Channel") = 2)("Acceleration"))
    Assert.Equal(0.3F, E.GetChildRows("EventsDetailVib").Last()("RMS"))
    Assert.Equal(-29000, E.GetChildRows("EventsSensorData")(0)("Light"))
    Assert.Equal("trip.SXd", E.GetChildRows("EventsTags")(0)("EventTagNote"))
    Assert.Equal(4, Master.GetChildRows("EventsMasterChannels").Length)
    ' Only the Timer event has trigger method 1, and all three events were marked as summary.
    Assert.Equal(1, DS.Tables("EventsSensorDataQH").Select("Summary='TRUE' AND TriggerMethodID=1").Length)
    Assert.Equal("Drop", DS.Tables("EventClassifications").Rows.Find(3)("EventClassification"))

    ' The import finds its own events again by instrument, time, order and memory.
    Dim EventID As Integer = E("EventID")
    Assert.Equal(EventID, DB.dbEvent_CheckExists(1, T0.AddSeconds(10), 1, 0))
    Assert.Equal(EMid, DB.dbEvent_GetEventMasterID(EventID))
    ' Two Signal events exist in this trip, so the next trigger number is 3.
    Assert.Equal(3, DB.dbEvent_ReadTriggerNumber_Next(EMid, 0))
    Assert.Equal(2, DB.dbEvent_ReadTriggerNumber(EventID))
    Assert.Equal(EMid, DB.dbEventMaster_CheckExists("P-SX0042"))

    Assert.Equal(3, DB.dbEvent_ReadTable(False).Rows.Count)
    Assert.Equal(3, DB.dbEvent_ReadSummary(EMid, True).Tables("Summary").Rows.Count)
    ' The description is the file name, " - ", the project ID and a trailing space.
    Assert.Equal("trip.SXd - P-SX0042 ", DB.dbEventMaster_ReadList().Tables(0).Rows(0)("Description"))
    Assert.Equal(New Byte() {0, 1, 2}, DB.ReadEventMasterSetup(EMid))
    Assert.Equal(New Byte() {8, 8}, DB.ReadEventMasterImage(EMid, 2))
    ' Channel 3 of the second event: Y(1) = 9 and Y(2) = -9/3 = -3.
    Assert.Equal(New Single() {0, 9, -3, 0}, DB.ReadEventWaveforms(EventID).Group(0).CH(3).Y.Cast(Of Object).Select(Function(V) CSng(V)))
    Dim TM As Byte, Chan() As SaverXEventDetailChanResults = Nothing, Vib() As SaverXEventDetailVibResults = Nothing, Drop As SaverXEventDropHtResults
    Assert.Equal(4, DB.dbEventDetail_ALL_Read(EventID, TM, Chan, Vib, Drop))
    ' Accelerations for channels 0 to 3 of peak 9: 9 (resultant), 9/1, 9/2 and 9/3.
    Assert.Equal(New Single() {9, 9, 4.5, 3}, Chan.Select(Function(C) C.Accel).ToArray)
    Assert.Equal({3, 2}, {Vib.Length - 1, Drop.DropTypeID})
    Assert.Equal(1, DB.dbEvent_ReadTriggerMethod(Events(2)("EventID")))
    Assert.Equal(12.0F, DB.ReadEventGPS(EventID).Rows(0)("Speed"))
    Assert.Equal(3, DB.ReadEventGPSTable(EMid).Rows.Count)
    Assert.Equal(9.0F, DB.ReadEventGPSSummary(EMid).Rows.Find(EventID)("QHLevel_A"))
    Assert.Equal(New Byte() {1, 2, 3}, CType(DB.ReadEventPhoto(EventID).Rows(0)("EventPhoto"), Byte()))
    Assert.Equal(1, DB.ReadEventTags(EventID).Rows.Count)
    Assert.Equal(9.0F, DB.ReadEventMax(EMid))
    Assert.Equal(&HE, DB.db_GetDisplayedChannelMap(EMid))
    ' T0+8 s is 2 s from the event at T0+10 s and 8 s from the one at T0, so the later event is
    ' nearest.
    Assert.Equal(EventID, DB.dbEvent_FindNearest(EMid, T0.AddSeconds(8)))

    ' Reimporting the same event updates it in place.
    Assert.Equal(EventID, ImportEvent(EMid, 1, 0, T0.AddSeconds(10), 9))
    Assert.Equal(3, DB.dbEvent_ReadTable(False).Rows.Count)
    Assert.Equal(1, DB.ReadEventTags(EventID).Rows.Count)
  End Sub

  <Fact>
  Public Sub EditsFromTheEventTable()
    Dim EMid = ImportTrip("SX0042", "trip.SXd")
    ' Row 0 is the event with peak 5, which the Quick History levels further down rely on.
    Dim EventID = DB.dbEvent_ReadTable(False).Rows(0)("EventID")

    DB.dbEventTag_Create(EventID)
    ' dbEventTag_Create adds a tag with an empty note, which picks it out from the import's
    ' "trip.SXd" tag.
    Dim Tag = DB.ReadEventTags(EventID).Select("EventTagNote = ''")(0)("EventTagID")
    DB.dbEventTag_Update(Tag, New SaverXEventNotes With {.EventID = EventID, .EventTagID = Tag, .EventTagNote = "dented"})
    Assert.Equal("dented", DB.ReadEventTags(EventID).Rows.Find(Tag)("EventTagNote"))
    DB.dbEventTag_Delete(Tag)
    Assert.Equal(1, DB.ReadEventTags(EventID).Rows.Count)

    ' Photo ID 0 creates a new photo and the call returns its ID.
    Dim Photo = DB.dbEventPhoto_Update(0, EventID, {9, 9, 9})
    Dim B() As Byte = Nothing
    DB.dbEventPhoto_Read(Photo, B)
    Assert.Equal(New Byte() {9, 9, 9}, B)
    DB.dbEventPhoto_Delete(Photo)
    DB.dbEventPhoto_Read(Photo, B)
    ' Reading a deleted photo gives back a one-byte array rather than Nothing.
    Assert.Single(B)

    DB.dbEventMaster_UpdatePhoto(EMid, 1, {0})
    Assert.Single(DB.ReadEventMasterImage(EMid, 1))
    Assert.Equal(1, DB.dbEvent_UpdateImpactDir(EventID, "Corner - Top"))
    DB.dbEvent_UpdateSummary(EventID, False)
    DB.dbEvent_UpdateEventClassification(EventID, 3)
    DB.dbEventMaster_Update_Is200FS(EMid, 1)

    ' A channel switched off leaves the Quick History levels to the channels still shown.
    Dim Ch1 = DB.ReadEventTable(False).Tables("EventsMasterChannels").Select("Channel = 1")(0)
    Assert.Equal(Ch1("EventMasterChanID"), DB.dbEventMasterChan_Update(Ch1("EventMasterChanID"), EMid, 1, "Lid", False))
    Dim Levels = DB.db_QuickHistory_UpdateLevels(EMid)
    ' With channel 1 off, the peak-5 event's level comes from channels 2 and 3: the larger accel
    ' is 5/2 = 2.5 and the larger RMS is 3/10 = 0.3.
    Assert.Equal(New Object() {2.5F, 0.3F}, {Levels.Rows.Find(EventID)("QHLevel_A"), Levels.Rows.Find(EventID)("QHLevel_RMS")})

    Dim E = DB.ReadEventTable(False).Tables("Events").Rows.Find(EventID)
    Assert.Equal(New Object() {"Corner - Top", False, 3}, {E("ImpactDir"), E("Summary"), E("EventClassificationID")})
    ' &HC (12) keeps only bits 2 and 3, since channel 1 is no longer shown.
    Assert.Equal(&HC, DB.db_GetDisplayedChannelMap(EMid))
  End Sub

  <Fact>
  Public Sub RemovesOneTrip()
    Dim Keep = ImportTrip("SX0042", "a.SXd")
    Dim Gone = ImportTrip("SX0043", "b.SXd")
    DB.db_RemoveTrip(Gone)
    Dim DS = DB.ReadEventTable(True)
    Assert.Equal(Keep, DS.Tables("EventsMaster").Rows.Cast(Of DataRow).Single()("EventMasterID"))
    ' What is left is the kept trip's: 3 events with 4 channel rows, 3 vibration rows and one
    ' row each of GPS, sensors and tags.
    Assert.Equal({3, 12, 9, 3, 3, 3, 4}, {"Events", "EventsDetail", "EventsDetailVib", "EventsGPS", "EventsSensorData", "EventsTags", "EventsMasterChannels"}.Select(Function(T) DS.Tables(T).Rows.Count))
    Assert.Empty(DB.ReadEventPhoto(4).Rows)
    Assert.Equal(0, DB.dbEventDetailDrop_Read(4, Nothing))
    ' Removing a trip keeps its instrument, which still has ID 2.
    Assert.Equal(2, DB.dbInstrumentCheckExists("SX0043"))
  End Sub

  <Fact>
  Public Sub RefusesWhatIsNoEventDatabase()
    Dim Other As New SaverXEventReaderClass
    Other.OpenDatabase(Data("UploadStream_Master.mdb"))
    ' A database of another kind fails the version check.
    Assert.ThrowsAny(Of Exception)(Sub() Other.db_Verifty_DBInfo_Version())
    Other.OpenDatabase(Path.Combine(Dir, "missing.SXe"))
    ' Opening a missing file throws, and the next assertion shows no empty database is created in
    ' its place.
    Assert.Throws(Of FileNotFoundException)(Sub() Other.dbCon_Open())
    Assert.False(File.Exists(Path.Combine(Dir, "missing.SXe")))
    ' A changed DBInfo version makes the same check throw InvalidDataException.
    DB.dbRunNonQuerySQL("UPDATE DBInfo SET Version = 2")
    Assert.Throws(Of InvalidDataException)(Sub() DB.db_Verifty_DBInfo_Version())
    ' Lookups of what is not there give 0, and images a single byte.
    Assert.Equal({0, 0, 0}, {DB.dbInstrumentCheckExists("none"), DB.dbEvent_GetEventMasterID(99), DB.dbEvent_FindNearest(99, T0)})
    Assert.Single(DB.ReadEventMasterImage(99, 1))
    ' A master with no events starts trigger numbering at 1.
    Assert.Equal(1, DB.dbEvent_ReadTriggerNumber_Next(99, 0))
  End Sub

End Class

Public Class DataFileReaderTests

  Private Shared Function Open(ByVal Name As String) As FileStream
    ' Read-only access is enough, because the readers only seek and read.
    Return New FileStream(EventDatabaseTests.Data(Name), FileMode.Open, FileAccess.Read)
  End Function

  <Fact>
  Public Sub ReadsAnSXdFile()
    Dim R As New SaverXDataReaderClass
    Using FS = Open("sample.SXd")
      ' File_Directory must run first: it fills Instrument and EventCount, which the reads that
      ' follow depend on.
      R.File_Directory(FS)
      Assert.Equal(New Object() {"SX0042", 3, "SaverX 03.10", "B1.0", "H2"}, {R.Instrument.UnitID, R.Instrument.UnitType, R.Instrument.FirmwareRev, R.Instrument.BootCodeRev, R.Instrument.HardwareRev})
      ' One event each in Signal and Timer memory.
      Assert.Equal({1, 1}, R.EventCount)
      Dim A() As Byte = Nothing
      R.ExtractAttachment(FS, A)
      Assert.Equal(New Byte() {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 4, 0, 0, 0, 60, 120, 47, 62}, A)

      Dim E = R.ReadEvent(FS, SaverXDataReaderClass.Mem.Signal, 0)
      Assert.Equal(New Date(2026, 12, 14, 10, 20, 30), E.EventTime)
      Assert.Equal(New Object() {CByte(2), CByte(255), CByte(1), 1000.0F, 3, 21.5F, 45.0F}, {E.SubSecondOrder, E.Valid, E.GPSenable, E.SampleRate, E.SampleCount, E.Temperature, E.RH})
      ' Map 5 sets bits 0 and 2, giving two dynamic channels; &H2001 sets bits 0 and 13, giving
      ' two static channels.
      Assert.Equal({5, 2, &H2001, 2}, {E.DynamicChannelMap, E.DynamicChannelCount, E.StaticChannelMap, E.StaticChannelCount})
      Assert.Equal({250, 10132}, E.StaticData)
      Assert.Equal({500.0F, 0, 205.0F}, E.FullScale.Take(3))
      Assert.Equal(New Short() {16384, -16384, 0, 0, 0, 0, 100, 200, 300}, E.DynamicData.Cast(Of Short).Take(9))
      Assert.Equal("N45.30.15_W075.40.30_14.12.2026_10:20:30_012_090", E.GPSLocation)

      E = R.ReadEvent(FS, SaverXDataReaderClass.Mem.Timer, 0)
      Assert.Equal(New Object() {0, 0, 9990, Nothing}, {E.DynamicChannelCount, E.SampleCount, E.StaticData(0), E.GPSLocation})
      ' Timer memory holds one event, so index 1 is out of range.
      Assert.Throws(Of ArgumentOutOfRangeException)(Function() R.ReadEvent(FS, SaverXDataReaderClass.Mem.Timer, 1))
    End Using
    Using FS = Open("sample.txt")
      ' A text file is rejected as an SXd file.
      Assert.Throws(Of InvalidDataException)(Sub() R.File_Directory(FS))
    End Using
  End Sub

  <Fact>
  Public Sub ReadsAnATdEvent()
    ' The ATd file is loaded into memory first, and the AT reader then builds events from that
    ' data instead of from a stream.
    Dim D = New SaverATSaverAM().ReadEventDataFromFile(EventDatabaseTests.Data("sample.ATd"))
    Dim E = New ATdataReaderClass().ReadEvent(D, SaverXDataReaderClass.Mem.Signal, 0)
    ' The event time is compared in UTC.
    Assert.Equal(New Date(2026, 12, 14, 10, 15, 0), E.EventTime.ToUniversalTime)
    Assert.Equal(New Object() {CByte(3), CByte(255), CByte(1), 1000.0F, 2, 7, 200.0F, 21.5F, 1000.0F}, {E.SubSecondOrder, E.Valid, E.GPSenable, E.SampleRate, E.SampleCount, E.DynamicChannelMap, E.FullScale(0), E.Temperature, E.RH})
    ' Samples are rounded before comparison because the AT readings are floating point.
    Assert.Equal(New Single() {100, 0, 0, 200, -50, 0}, E.DynamicDataAT.Cast(Of Single).Select(Function(V) CSng(Math.Round(V))))
    Assert.True(E.GPS_AT.isFixValid)
    E = New ATdataReaderClass().ReadEvent(D, SaverXDataReaderClass.Mem.Timer, 0)
    Assert.Equal(New Object() {1.5F, 0.0F, 1000.0F, 0, CByte(0)}, {E.Sensors_AT.Tilt_XAxis, E.Sensors_AT.Humidity, E.Pressure, E.SampleCount, E.GPSenable})
  End Sub

  <Fact>
  Public Sub ReadsTextFiles()
    For Each Name In {"sample.txt", "sample.csv"}
      ' A CSVDataReaderClass can be stored in a TXTDataReaderClass variable, so both formats go
      ' through the same calls.
      Dim R As TXTDataReaderClass = If(Name.EndsWith("csv"), New CSVDataReaderClass, New TXTDataReaderClass)
      Using FS = Open(Name)
        Dim Desc(16) As String, Rate As Single, EOF As Boolean = False, Offset As Long = 0
        R.Read_ChanDescriptions(FS, Desc, Rate)
        Assert.Equal({"Accel X", "Accel Y", "Accel Z"}, Desc.Take(3))
        Assert.Equal(2.0F, Rate)
        Dim E = R.ReadEvent(FS, EOF, Offset, 2048, Rate)
        Assert.True(EOF)
        ' Map 7 sets bits 0 to 2, one for each of the three described channels.
        Assert.Equal({7, 3}, {E.DynamicChannelMap, CInt(Offset)})
        ' DynamicDataTP is indexed by channel and then sample; sample 2 of channels 0 to 2 holds
        ' 7, 8 and 9.
        Assert.Equal(New Single() {7, 8, 9}, {E.DynamicDataTP(0, 2), E.DynamicDataTP(1, 2), E.DynamicDataTP(2, 2)})
      End Using
    Next
    Using FS = Open("sample.txtraw")
      Dim R As New TXTDataReader2Class, Desc(16) As String, Rate As Single, EOF As Boolean, Offset As Long
      R.Read_ChanDescriptions2(FS, Desc, Rate)
      Assert.Equal({"Accel X", "Gyro Z"}, {Desc(0), Desc(5)})
      Assert.Equal(2.0F, Rate)
      Dim E = R.ReadEvent(FS, EOF, Offset, 2048, Rate)
      ' Map 63 sets bits 0 to 5, six channels, which matches "Gyro Z" being description 5.
      Assert.Equal(New Single() {63, 12}, {E.DynamicChannelMap, E.DynamicDataTP(5, 1)})
    End Using
  End Sub
End Class
