-- Schema of the upload queue DataStore\UploadStream.mdb, a copy of UploadStream_Master.mdb: a
-- SQLite file made from this script (sqlite3 UploadStream_Master.mdb < UploadStream.sql) and read
-- through the OleDb stand-in (stubs/OleDb). frmTalkToInstrument adds a row per saved data file.
CREATE TABLE Storage (StorageID INTEGER PRIMARY KEY AUTOINCREMENT, StorageHandle INTEGER DEFAULT 0,
  UploadBytes INTEGER DEFAULT 0, StorageCreateTime DATETIME, InstrumentID TEXT, OriginalName TEXT,
  OriginalExt TEXT, Compressed BIT, ProjectID TEXT, TripID TEXT, Country TEXT, Region TEXT,
  TransportType TEXT, LoadingType TEXT, CargoDescription TEXT, ShipTo TEXT, ShipFrom TEXT,
  ShipVia TEXT, Notes TEXT, Message TEXT, UploadCompleted BIT DEFAULT 0);
