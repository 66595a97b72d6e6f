-- Schema of the event database (*.SXe), a copy of EventDatabase_Master.mdb. The .mdb is a SQLite
-- file made from this script (sqlite3 EventDatabase_Master.mdb < EventDatabase.sql) and read
-- through the OleDb stand-in (stubs/OleDb). Declared types are those the stand-in maps to Jet's:
-- INTEGER -> Int32, SINGLE, DOUBLE, DATETIME -> Date, BIT -> Boolean, TEXT, BLOB -> Byte().
CREATE TABLE DBInfo (Version INTEGER NOT NULL);
INSERT INTO DBInfo VALUES (1);

CREATE TABLE Instruments (InstrumentID INTEGER PRIMARY KEY AUTOINCREMENT, UnitID TEXT, UnitType INTEGER);

CREATE TABLE EventsMaster (EventMasterID INTEGER PRIMARY KEY AUTOINCREMENT, InstrumentID INTEGER,
  OriginalFilename TEXT, RetrivalTime DATETIME, DataProcessTime DATETIME, ProjectID TEXT, TripID TEXT,
  Country TEXT, Region TEXT, TransportType TEXT, LoadingType TEXT, CargoDescription TEXT, ShipTo TEXT,
  ShipFrom TEXT, ShipVia TEXT, Notes TEXT, Message TEXT, Is200FS INTEGER DEFAULT 0,
  Setup BLOB, Image1 BLOB, Image2 BLOB);

CREATE TABLE EventsMasterChannels (EventMasterChanID INTEGER PRIMARY KEY AUTOINCREMENT,
  EventMasterID INTEGER, Channel INTEGER, Description TEXT, ChanOnOff BIT);

CREATE TABLE Events (EventID INTEGER PRIMARY KEY AUTOINCREMENT, EventMasterID INTEGER,
  InstrumentID INTEGER, TriggerMethodID BYTE, TriggerNumber INTEGER, EventTime DATETIME,
  SubSecondOrder INTEGER, Valid INTEGER, GPSenable BIT, Temperature SINGLE, RH SINGLE,
  Pressure SINGLE, Altitude SINGLE, QHLevel_A SINGLE, QHLevel_V SINGLE, QHLevel_RMS SINGLE,
  QHLevel_DH SINGLE, DropTypeID INTEGER DEFAULT 0, DropComments TEXT, StaticDir TEXT, ImpactDir TEXT,
  EventClassificationID INTEGER DEFAULT 0, Summary BIT DEFAULT 0, Waveforms BLOB);
CREATE INDEX EventsByMaster ON Events (EventMasterID);

CREATE TABLE EventsDetail (EventDetailID INTEGER PRIMARY KEY AUTOINCREMENT, EventID INTEGER,
  Channel INTEGER, chMax SINGLE, chMin SINGLE, Mean SINGLE, RMS SINGLE, AutoZero INTEGER,
  Accel SINGLE, Duration SINGLE, DeltaV SINGLE, SoftFilterType INTEGER, SoftFilterFreq INTEGER,
  MarkerMax INTEGER, MarkerMin INTEGER, MarkerA1 INTEGER, MarkerD1 INTEGER, MarkerD2 INTEGER,
  MarkerV1 INTEGER, MarkerV2 INTEGER);

CREATE TABLE EventsDetailVib (EventDetailVibID INTEGER PRIMARY KEY AUTOINCREMENT, EventID INTEGER,
  Channel INTEGER, GRMS SINGLE, MeanRemoval BIT, chMax SINGLE, chMin SINGLE, MarkerMax INTEGER,
  MarkerMin INTEGER);

CREATE TABLE EventsDetailDrop (EventDetailDropID INTEGER PRIMARY KEY AUTOINCREMENT, EventID INTEGER,
  DropHeight SINGLE, DropTypeID INTEGER, MarkerDH1 INTEGER, MarkerDH2 INTEGER,
  MarkerDHLimit1 INTEGER, MarkerDHLimit2 INTEGER, Feature1 INTEGER, Feature2 INTEGER,
  Feature3 INTEGER, Feature4 INTEGER);

CREATE TABLE EventsGPS (EventGPSID INTEGER PRIMARY KEY AUTOINCREMENT, EventID INTEGER,
  FixStatus INTEGER, FixTime DATETIME, FixType TEXT, Lat DOUBLE, Lon DOUBLE, Speed SINGLE,
  Heading SINGLE);

CREATE TABLE EventsSensorData (EventSensorDataID INTEGER PRIMARY KEY AUTOINCREMENT, EventID INTEGER,
  Tilt_X SINGLE, Tilt_Y SINGLE, Tilt_Z SINGLE, Temperature1 SINGLE, Temperature2 SINGLE,
  Pressure SINGLE, Humidity SINGLE, Light INTEGER);

-- The sensor readings of each event beside the event's own columns (the Quick History, the print and the CSV exports read it).
CREATE VIEW EventsSensorDataQH AS SELECT Events.EventID, Events.EventMasterID, Events.EventTime,
  Events.TriggerMethodID, Events.TriggerNumber, Events.Summary, Events.StaticDir, EventsSensorData.Tilt_X,
  EventsSensorData.Tilt_Y, EventsSensorData.Tilt_Z, EventsSensorData.Temperature1,
  EventsSensorData.Temperature2, EventsSensorData.Pressure, EventsSensorData.Humidity,
  EventsSensorData.Light
  FROM Events INNER JOIN EventsSensorData ON Events.EventID = EventsSensorData.EventID;

CREATE TABLE EventsTags (EventTagID INTEGER PRIMARY KEY AUTOINCREMENT, EventID INTEGER, EventTagNote TEXT);

CREATE TABLE EventsPhotos (EventPhotoID INTEGER PRIMARY KEY AUTOINCREMENT, EventID INTEGER, EventPhoto BLOB);

-- Events.TriggerMethodID is the memory the event came from (SaverXDataReaderClass.Mem).
CREATE TABLE TriggerMethods (TriggerMethodID BYTE PRIMARY KEY, TriggerMethod TEXT);
INSERT INTO TriggerMethods VALUES (0, 'Signal'), (1, 'Timer');

-- Drop estimate types of Analysis_AutoAnalyzeDropHt: 0 none, 1 no features found, 2 threshold crossing,
-- 3 average of three estimates.
CREATE TABLE DropTypes (DropTypeID INTEGER PRIMARY KEY, DropType TEXT);
INSERT INTO DropTypes VALUES (0, '---'), (1, 'No Features'), (2, 'Threshold'), (3, 'Averaged');

-- Analysis_EventClassification's results.
CREATE TABLE EventClassifications (EventClassificationID INTEGER PRIMARY KEY, EventClassification TEXT);
INSERT INTO EventClassifications VALUES (0, 'Other'), (1, 'Shock'), (2, 'Vibration'), (3, 'Drop');
