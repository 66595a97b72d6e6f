' Imports recorded events from data files of six kinds, chosen by file extension, into the event
' database opened through DBtmp. For each entry of FileNames, Compute decodes the file's header or
' first event and finds or creates the instrument. It then finds or writes the event master (the
' trip) and creates one master-channel record for each set bit of EventMasterCHmap, and only after
' that reads the events. Each event is converted to universal data and passed to ProcessEvent,
' which recomputes the results and writes the event row, per-channel, vibration, drop,
' classification, GPS and sensor rows. Callers set FileNames before calling Compute and read the
' public status fields when StatusUpdate is raised. CancelMe is checked between events of .atd and
' .sxd files.
Imports System.Data.SqlClient
Imports System.IO
Imports SaverXDataReader
Imports SaverXDataReader.SaverXDataReaderClass
Imports SaverAPI


''' <summary>
''' Holds one reader per file format, the open event database and the fields a listening form reads.
''' The public fields are also Compute's working state, so they change while Compute runs and are
''' best read from a StatusUpdate handler.
''' </summary>
Public Class Analysis_ProcessEvents

    ''' <summary>
    ''' Compute creates each reader anew at its start and reuses it for every file with the matching
    ''' extension.
    ''' </summary>
    Private Reader As SaverXDataReaderClass
    Private TP3Reader As PL3dataReaderClass
    Private TXTReader As TXTDataReaderClass
    Private CSVReader As CSVDataReaderClass
    Private TXTReader2 As TXTDataReader2Class
    Private ATReader As ATdataReaderClass

    ''' <summary>
    ''' Opened at the start of Compute and used by ProcessEvent. It is closed and set to Nothing at
    ''' the end, and only closed on cancel, so ProcessEvent works only while Compute is running.
    ''' </summary>
    Private DBtmp As SaverXEventReaderClass

    '   Input
    Public FileNames() As String
    ''' <summary>
    ''' Compute uses this field as its loop counter over FileNames, so a listener can see which file
    ''' is being imported.
    ''' </summary>
    Public FN As Integer
    ''' <summary>
    ''' Compute uses this field as the loop counter over the two memories of .atd and .sxd files,
    ''' and ProcessEvent reads it to store the event and to choose the AT sensor branch. It must
    ''' therefore hold the event's memory before ProcessEvent is called.
    ''' </summary>
    Public MemType As Integer
    ''' <summary>
    ''' Checked before each event of an .atd or .sxd file. When it is set, Compute sets Status to
    ''' Canceled, closes the connection and the stream, and returns without raising StatusUpdate.
    ''' </summary>
    Public CancelMe As Boolean
    Public Completed As Boolean

    '   Outputs
    Public Status As Integer
    ''' <summary>
    ''' Built as memory name, 1-based event number, local event time and sub-second order, for
    ''' example "Signal 3 - &lt;time&gt; - 2". It is set only for .atd and .sxd events.
    ''' </summary>
    Public StatusMsg As String
    ''' <summary>
    ''' Percent of the current file's Signal and Timer events read so far. Both are reset to 0 for
    ''' each file.
    ''' </summary>
    Public PercentComplete_Signal As Integer
    Public PercentComplete_Timer As Integer

    ''' <summary>
    ''' ID of the event just saved. It is set just before StatusUpdate, together with UDe, which
    ''' holds that event's universal data.
    ''' </summary>
    Public EventNdx As Integer

    ''' <summary>
    ''' Event counts per memory as decoded from the file header. They are the loop bounds for .atd
    ''' and .sxd files.
    ''' </summary>
    Public EventCount_Signal As Integer
    Public EventCount_Timer As Integer
    ''' <summary>
    ''' EventMasterID is the trip row that all of the file's events attach to. In EventMasterCHmap,
    ''' bit 0 stands for the resultant and bit n for channel n, and the set bits decide which
    ''' master-channel rows are created.
    ''' </summary>
    Public EventMasterID As Integer
    Public EventMasterCHmap As Integer

    Public UDe As UDataClass.UData
    Public UDp As UDataClass.UData

    Private DS As DataSet
    ''' <summary>
    ''' Image and set-up bytes filled by the .atd and .sxd header decoders and stored with the event
    ''' master. The text and .pl3 branches shrink the images back to one byte before the master is
    ''' written.
    ''' </summary>
    Private Img1(0) As Byte
    Private Img2(0) As Byte
    Private ISet() As Byte

    'Enum: StatusValues
    Enum StatusValues
        ''' <summary>
        ''' Compute sets NotStarted at its start, RetrevingEvent before each .atd or .sxd read,
        ''' Completed after the last file and Canceled on CancelMe. ProcessEvent sets AnalysingData.
        ''' </summary>
        NotStarted = 0
        RetrevingEvent = 1
        AnalysingData = 2
        Completed = 3
        Canceled = -1
        AnalysisError = -999
    End Enum

    ''' <summary>
    ''' Raised after each event that is handed to ProcessEvent and once more when all files are
    ''' done. Handlers read Status, StatusMsg, EventNdx and UDe.
    ''' </summary>
    Public Event StatusUpdate()
    'Event: StatusUpdate
    'Sub: Compute
    Sub Compute()
        '************************************************************************
        '   Purpose: Compute DropHT for Each Channel
        '************************************************************************
        Dim EventID As Integer
        Dim InstrumentID As Integer
        Dim TrigNumber As Integer
        '   Set Status
        Status = StatusValues.NotStarted

        TrigNumber = 0

        ' D is reused for every event and replaced by each read. UDtmp is the single
        ' universal-data buffer that every conversion overwrites.
        Dim D As New Event_Details
        Dim UDtmp As New UDataClass.UData
        Dim UnitDetails As New Instrument_Details

        '   Open Database
        DBtmp = New SaverXEventReaderClass
        ' The database name comes from a shared setting, not a parameter. The version check and
        ' the connection open must come before any of the db calls below.
        DBtmp.DBName = FNameEventDatabase
        DBtmp.OpenDatabase(FNameEventDatabase)
        Call DBtmp.db_Verifty_DBInfo_Version()

        Call DBtmp.dbCon_Open()

        Reader = New SaverXDataReaderClass
        TP3Reader = New PL3dataReaderClass
        TXTReader = New TXTDataReaderClass
        CSVReader = New CSVDataReaderClass
        TXTReader2 = New TXTDataReader2Class
        ATReader = New ATdataReaderClass

        ' Each dbEventMasterChan_Update call takes the ID returned by the previous call and
        ' replaces it with its own result. It is not reset per file or per channel.
        Dim NewID As Integer = 0
        For FN = 0 To FileNames.Length - 1
            '   Initialize
            ReDim Img1(0)
            ' ReDim discards the previous file's images and set-up bytes, so a file without them
            ' does not store another file's data with its master.
            ReDim Img2(0)
            ReDim ISet(0)

            Dim First_AT_Event As Boolean = True
            Dim OK2Continue As Boolean = True
            ' Progress, counts and master values start at zero for each file, so EventMasterCHmap
            ' is built only from this file's channel maps.
            PercentComplete_Signal = 0
            PercentComplete_Timer = 0
            EventCount_Signal = 0
            EventCount_Timer = 0
            EventMasterID = 0
            EventMasterCHmap = 0
            ' No event of this file is read yet, and a text file's events are Signal events.
            D = New Event_Details
            MemType = Mem.Signal

            '   Get File and Set Up the Streem
            '-------------------------------------------------------------
            Dim FName As String = FileNames(FN)
            ' Opened read-only and closed after this file's Select, or on cancel. A file that
            ' cannot be opened raises an exception here that leaves Compute.
            Dim FileStream As New FileStream(FName, FileMode.Open, FileAccess.Read)

            ' Becomes 1 at the first .atd event whose channel-0 full scale is 200 and stays 1 for
            ' the rest of the file. It is stored on the master and also passed to ProcessEvent for
            ' the classification.
            Dim ATBitCnt_signal As Integer = 0

            ' The lower-cased extension picks the decoder. A file with any other extension is
            ' opened and closed with nothing imported.
            Select Case System.IO.Path.GetExtension(FName).ToLower
                Case ".atd"
                    '------------------------------------------------------
                    '   Decode unitDetails and EventInfoBlock
                    '------------------------------------------------------
                    Call DecodeATD(FName, UnitDetails, EventCount_Signal, EventCount_Timer, ISet, Img1, Img2)
                    ' For .atd all of bits 0 to 3 are set: 15 means the resultant plus channels 1,
                    ' 2 and 3.
                    EventMasterCHmap = 15

                    Dim SDD As New SaverATSaverAMDeviceData
                    Dim T As New SaverATSaverAM
                    ' ATReader reads its events from this device-data object rather than from the
                    ' stream. The object is loaded from the file named by FNameDefaultData_AT, not
                    ' from FName.
                    SDD = T.ReadEventDataFromFile(FNameDefaultData_AT)
                    T = Nothing

                    ' The first event (Signal if present, otherwise Timer) finds the trip of an
                    ' earlier import of this file, as in .sxd.
                    If EventCount_Signal > 0 Then
                        D = ATReader.ReadEvent(SDD, Mem.Signal, 0)
                    ElseIf EventCount_Timer > 0 Then
                        D = ATReader.ReadEvent(SDD, Mem.Timer, 0)
                    End If
                    ' Instruments are matched by unit ID, and an unknown unit is created, so every
                    ' event gets an InstrumentID.
                    InstrumentID = DBtmp.dbInstrumentCheckExists(UnitDetails.UnitID)
                    If InstrumentID = 0 Then
                        InstrumentID = DBtmp.dbInstrumentCreate(UnitDetails.UnitID, UnitDetails.UnitType)
                    End If

                    ' Looks for a stored event with the same instrument, time, sub-second order
                    ' and memory; EventID is 0 when none is found. The master found through that
                    ' event is passed to dbEventMaster_Update, so a file imported again writes to
                    ' the same master.
                    EventID = DBtmp.dbEvent_CheckExists(InstrumentID, D.EventTime, D.SubSecondOrder, If(EventCount_Signal > 0, Mem.Signal, Mem.Timer))
                    EventMasterID = DBtmp.dbEvent_GetEventMasterID(EventID)
                    ' Writes the master with the shared S set-up, the images, the set-up bytes,
                    ' the file name, the file creation time and the import time. It returns the ID
                    ' that all later channel and event rows use.
                    EventMasterID = DBtmp.dbEventMaster_Update(EventMasterID, InstrumentID, S, Img1, Img2, ISet, System.IO.Path.GetFileName(FName), File.GetCreationTimeUtc(FName), System.DateTime.UtcNow)

                    '   make sure that the Eventmasterchan eists before adding data to it
                    For x = 0 To 16
                        ' Bit x of the map selects channel x. Bit 0 becomes "Resultant", saved
                        ' with False as the last argument, and bits 1 to 16 are saved with True.
                        ' With a map of 15 this creates Resultant, Channel 1, Channel 2 and
                        ' Channel 3.
                        If EventMasterCHmap And (2 ^ x) Then
                            If x = 0 Then
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, 0, "Resultant", False)
                            Else
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, x, "Channel " & x.ToString, True)
                            End If
                        End If
                    Next x

                    For MemType = 0 To 1
                        OK2Continue = True

                        Dim EventCount As Integer
                        ' Each memory uses its own decoded count, so a memory with a count of 0
                        ' reads no events.
                        If MemType = Mem.Signal Then
                            EventCount = EventCount_Signal
                        Else
                            EventCount = EventCount_Timer
                        End If

                        For i = 0 To EventCount - 1
                            If MemType = 0 Then
                                ' AT events keep the trigger number stored on the device, taken
                                ' from the event list of the matching memory.
                                TrigNumber = SDD.SignalEvents(i).EventID
                            Else
                                TrigNumber = SDD.TimerEvents(i).EventID
                            End If

                            '   If User canclled Cancel Button then exit
                            If CancelMe = True Then
                                Status = StatusValues.Canceled
                                DBtmp.dbCon_Close()
                                FileStream.Close()
                                Exit Sub
                            End If

                            Status = StatusValues.RetrevingEvent


                            '------------------------------------------------------
                            '   Read Event
                            '------------------------------------------------------
                            D = ATReader.ReadEvent(SDD, MemType, i)
                            ' Only the first event with a 200 full scale writes to the master;
                            ' later ones are skipped because the flag is already 1.
                            If ATBitCnt_signal = 0 AndAlso D.FullScale(0) = 200 Then
                                ATBitCnt_signal = 1
                                Call DBtmp.dbEventMaster_Update_Is200FS(EventMasterID, ATBitCnt_signal)
                            End If

                            ' Events without a time (Date.MinValue) are not analysed, saved or
                            ' announced, and progress is not updated for them.
                            If D.EventTime > Date.MinValue Then
                                '   Update Status
                                StatusMsg = DecodeMemType(MemType) & (i + 1).ToString & " - " & D.EventTime.ToLocalTime & " - " & D.SubSecondOrder
                                If MemType = 0 Then
                                    ' The division is done in floating point and the result is
                                    ' rounded into the Integer: event 1 of 3 gives 33, and event 2
                                    ' of 3 gives 67.
                                    PercentComplete_Signal = ((i + 1) / EventCount) * 100
                                Else
                                    PercentComplete_Timer = ((i + 1) / EventCount) * 100
                                End If

                                '   Convert event data to universal format
                                Call convertEDtoUD_AT(D, UDtmp)

                                '   Process event
                                Call ProcessEvent(UnitDetails, InstrumentID, EventID, TrigNumber, D, UDtmp, True, ATBitCnt_signal)

                                ' EventID is ByRef in ProcessEvent, so here it holds the ID the
                                ' event was saved under. The same variable is then passed to the
                                ' next event's ProcessEvent call.
                                EventNdx = EventID
                                UDe = UDtmp

                                '   Notify in terested that the form in tales there is a new event
                                RaiseEvent StatusUpdate()
                            End If
                        Next i
                    Next MemType


                Case ".sxd"
                    ' This runs on the stream before the decode and the event reads below, which
                    ' read from the same stream.
                    ' A file that is not a data file is left out, as DecodeSXD leaves it.
                    Try
                        Reader.File_Directory(FileStream)           '   Trouble shoot: Call RetrivesEvent to read the Direcory to install the current data file
                    Catch
                        ' Exit Select goes straight to closing this file's stream, so the
                        ' remaining files are still imported.
                        Exit Select
                    End Try

                    '------------------------------------------------------
                    '   Decode unitDetails and EventInfoBlock
                    '------------------------------------------------------
                    Call DecodeSXD(FileStream, UnitDetails, EventCount_Signal, EventCount_Timer, ISet, Img1, Img2)


                    '	need to get bitmap -------------------------------------------------------
                    If EventCount_Timer > 0 Then
                        '----------------------------
                        D = Reader.ReadEvent(FileStream, Mem.Timer, 0)
                        ' The first Timer event is read before the first Signal event, so when
                        ' both exist D ends as the Signal event, which matches the memory used by
                        ' the lookup below. Multiplying by 2 moves every channel bit up one place
                        ' and leaves bit 0 for the resultant: a map of 7 becomes 14.
                        EventMasterCHmap = EventMasterCHmap Or (D.DynamicChannelMap * 2)
                    End If
                    If EventCount_Signal > 0 Then
                        '----------------------------
                        D = Reader.ReadEvent(FileStream, Mem.Signal, 0)
                        EventMasterCHmap = EventMasterCHmap Or (D.DynamicChannelMap * 2)
                    End If

                    '   IF there is any vector then make sure the resultant data is set true
                    If EventMasterCHmap And &HE Then
                        ' Any of channels 1 to 3 (mask &HE) adds the resultant bit: 14 becomes 15,
                        ' and 2 becomes 3.
                        EventMasterCHmap = EventMasterCHmap Or 1
                    End If
                    InstrumentID = DBtmp.dbInstrumentCheckExists(UnitDetails.UnitID)
                    If InstrumentID = 0 Then
                        InstrumentID = DBtmp.dbInstrumentCreate(UnitDetails.UnitID, UnitDetails.UnitType)
                    End If

                    EventID = DBtmp.dbEvent_CheckExists(InstrumentID, D.EventTime, D.SubSecondOrder, If(EventCount_Signal > 0, Mem.Signal, Mem.Timer))
                    EventMasterID = DBtmp.dbEvent_GetEventMasterID(EventID)
                    EventMasterID = DBtmp.dbEventMaster_Update(EventMasterID, InstrumentID, S, Img1, Img2, ISet, System.IO.Path.GetFileName(FName), File.GetCreationTimeUtc(FName), System.DateTime.UtcNow)

                    '   make sure that the Eventmasterchan eists before adding data to it
                    For x = 0 To 16
                        If EventMasterCHmap And (2 ^ x) Then
                            If x = 0 Then
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, 0, "Resultant", False)
                            Else
                                ' Channel x takes its name from set-up entry x-1 of S, so set-up
                                ' entry 0 names channel 1.
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, x, S.SetupChans(x - 1).Description, True)
                            End If
                        End If
                    Next x


                    '	End Bitmap ----------------------------------------------
                    '   Cycle through each event and process the data
                    '------------------------------------------------------
                    For MemType = 0 To 1
                        OK2Continue = True

                        Dim EventCount As Integer
                        If MemType = Mem.Signal Then
                            EventCount = EventCount_Signal
                        Else
                            EventCount = EventCount_Timer
                        End If

                        For i = 0 To EventCount - 1
                            ' SXD trigger numbers are the 1-based position in the memory, so event
                            ' index 0 becomes trigger 1.
                            TrigNumber = i + 1

                            '   If User canclled Cancel Button then exit
                            If CancelMe = True Then
                                Status = StatusValues.Canceled
                                DBtmp.dbCon_Close()
                                FileStream.Close()
                                Exit Sub
                            End If

                            Status = StatusValues.RetrevingEvent

                            '------------------------------------------------------
                            '   Read Event
                            '------------------------------------------------------
                            D = Reader.ReadEvent(FileStream, MemType, i)
                            If D.EventTime > Date.MinValue Then
                                '   Update Status
                                StatusMsg = DecodeMemType(MemType) & (i + 1).ToString & " - " & D.EventTime.ToLocalTime & " - " & D.SubSecondOrder
                                If MemType = 0 Then
                                    ' Here progress is divided by the reader's own count for the
                                    ' memory, not by the decoded EventCount that bounds the loop.
                                    PercentComplete_Signal = ((i + 1) / Reader.EventCount(MemType)) * 100
                                Else
                                    PercentComplete_Timer = ((i + 1) / Reader.EventCount(MemType)) * 100
                                End If

                                '   Convert event data to universal format
                                Call convertEDtoUD(D, UDtmp)

                                '   Process event
                                Call ProcessEvent(UnitDetails, InstrumentID, EventID, TrigNumber, D, UDtmp, False)

                                EventNdx = EventID
                                UDe = UDtmp

                                '   Notify in terested that the form in tales there is a new event
                                RaiseEvent StatusUpdate()
                            End If
                        Next i
                    Next MemType

                ' A .pl3 file holds one event, read once, and every .pl3 file is stored under the
                ' same instrument, "TP3-File".
                Case ".pl3"

                    '------------------------------------------------------
                    '   Decode unitDetails and EventInfoBlock
                    '------------------------------------------------------
                    UnitDetails.UnitID = "TP3-File"

                    Dim chn(16) As String
                    For x = 0 To 16
                        chn(x) = ""
                    Next x

                    ' The reader fills chn with channel names, where chn(x-1) names channel x in
                    ' the channel loop below.
                    D = TP3Reader.ReadEvent(FileStream, chn)
                    EventMasterCHmap = EventMasterCHmap Or (D.DynamicChannelMap * 2)
                    '   IF there is any vector then make sure the resultant data is set true
                    If EventMasterCHmap And &HE Then
                        EventMasterCHmap = EventMasterCHmap Or 1
                    End If

                    InstrumentID = DBtmp.dbInstrumentCheckExists(UnitDetails.UnitID)
                    If InstrumentID = 0 Then
                        InstrumentID = DBtmp.dbInstrumentCreate(UnitDetails.UnitID, UnitDetails.UnitType)
                    End If
                    EventID = DBtmp.dbEvent_CheckExists(InstrumentID, D.EventTime, D.SubSecondOrder, MemType)

                    EventMasterID = DBtmp.dbEvent_GetEventMasterID(EventID)
                    ' When no stored event is found, the master is looked up by Notes1, so files
                    ' with the same description join one trip.
                    If EventMasterID = 0 Then
                        EventMasterID = DBtmp.dbEventMaster_CheckExists(D.Notes1)   '   check if there is already a master with th same description in the same folder
                    End If

                    ' A new set-up object replaces the shared S. Only the first 50 characters of
                    ' Notes1 go into its project ID, and one-byte images are saved with the
                    ' master.
                    S = New SaverXHardware.SaverXCom
                    S.TripText.ProjectID = Left(D.Notes1, 50)
                    ReDim Img1(0)
                    ReDim Img2(0)

                    EventMasterID = DBtmp.dbEventMaster_Update(EventMasterID, InstrumentID, S, Img1, Img2, ISet, System.IO.Path.GetFileName(FName), File.GetCreationTimeUtc(FName), System.DateTime.UtcNow)


                    '   make sure that the Eventmasterchan eists before adding data to it
                    For x = 0 To 16
                        If EventMasterCHmap And (2 ^ x) Then
                            If x = 0 Then
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, 0, "Resultant", False)
                            Else
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, x, chn(x - 1), True)
                            End If
                        End If
                    Next x

                    ' A new event takes the master's next trigger number for this memory, while an
                    ' event already stored keeps its own number.
                    If EventID = 0 Then
                        TrigNumber = DBtmp.dbEvent_ReadTriggerNumber_Next(EventMasterID, MemType)
                    Else
                        TrigNumber = DBtmp.dbEvent_ReadTriggerNumber(EventID)
                    End If
                    '   Convert event data to universal format
                    Call convertEDTPtoUD(D, UDtmp)

                    '   Process event
                    Call ProcessEvent(UnitDetails, InstrumentID, EventID, TrigNumber, D, UDtmp)
                    ' The event's existing tags are deleted before new ones are added, so
                    ' importing the file again does not duplicate notes. This uses the ID that
                    ' ProcessEvent returned.
                    DBtmp.dbEventTag_DeleteByEventID(EventID)

                    '   Extract Notes
                    Dim NotesRTB As New RichTextBox
                    ' Notes2 is loaded into a RichTextBox as RTF so its plain text can be taken.
                    ' If the text is not valid RTF, the error is ignored and Notes2 stays as it
                    ' was read.
                    Try
                        NotesRTB.Rtf = D.Notes2
                        D.Notes2 = NotesRTB.Text
                    Catch ex As Exception
                    End Try
                    ' The notes are split on line feeds only, so any carriage returns stay at the
                    ' ends of the lines. Empty lines are skipped below.
                    Dim Notes() As String = D.Notes2.Split(vbLf)
                    Dim Notes_Obj As New SaverXEventNotes
                    Notes_Obj.EventID = EventID
                    Notes_Obj.EventTagID = -1
                    ' The first tag is the file name, followed by one tag for each non-empty line.
                    ' Each tag is sent with -1 as both the update ID and EventTagID.
                    Notes_Obj.EventTagNote = System.IO.Path.GetFileName(FName)
                    DBtmp.dbEventTag_Update(-1, Notes_Obj)
                    For i = 0 To Notes.Length - 1
                        If Notes(i) <> "" Then
                            Notes_Obj.EventID = EventID
                            Notes_Obj.EventTagID = -1
                            Notes_Obj.EventTagNote = Notes(i)
                            DBtmp.dbEventTag_Update(-1, Notes_Obj)
                        End If
                    Next

                    '   Update Status
                    EventNdx = EventID
                    UDe = UDtmp

                    '   Notify in terested that the form in tales there is a new event
                    RaiseEvent StatusUpdate()

                ' A .txt file holds many events one after another, and all of them go to the
                ' shared instrument "Txt Import".
                Case ".txt"
                    '------------------------------------------------------
                    '   Decode unitDetails and EventInfoBlock
                    '------------------------------------------------------
                    UnitDetails.UnitID = "Txt Import"

                    Dim channelDesc(16) As String
                    For x = 0 To 16
                        channelDesc(x) = ""
                    Next x

                    Dim SampleRate As Single
                    ' ChLen (2048) and SampleRate are passed to every event read of this file.
                    Dim ChLen As Integer = 2048
                    Dim S_P1 As Long = 0
                    Dim S_P2 As Long = 0
                    Dim EndofFile As Boolean = False

                    S_P1 = TXTReader.Read_ChanDescriptions(FileStream, channelDesc, SampleRate)
                    ' This first event is read from a separate position, S_P2, only to get its
                    ' channel map and notes for the instrument, master and channel set-up. The
                    ' descriptions are then read a second time, and the S_P1 returned then is the
                    ' position the loop passes to each read.
                    D = TXTReader.ReadEvent(FileStream, EndofFile, S_P2, ChLen, SampleRate)

                    S_P1 = TXTReader.Read_ChanDescriptions(FileStream, channelDesc, SampleRate)
                    ' Every event in this file gets this same local time, one second later for each
                    ' 255 events. SubSecondOrder (1 to 255, from ItemNum) tells them apart within a
                    ' second, as it is a Byte.
                    Dim EventDate As DateTime = Now
                    Dim ItemNum As Integer = 1
                    ' The same rule as for .sxd: channel bits move up one place, and any of
                    ' channels 1 to 3 adds resultant bit 0.
                    EventMasterCHmap = EventMasterCHmap Or (D.DynamicChannelMap * 2)
                    '   IF there is any vector then make sure the resultant data is set true
                    If EventMasterCHmap And &HE Then
                        EventMasterCHmap = EventMasterCHmap Or 1
                    End If

                    InstrumentID = DBtmp.dbInstrumentCheckExists(UnitDetails.UnitID)
                    If InstrumentID = 0 Then
                        InstrumentID = DBtmp.dbInstrumentCreate(UnitDetails.UnitID, UnitDetails.UnitType)
                    End If
                    EventID = DBtmp.dbEvent_CheckExists(InstrumentID, D.EventTime, D.SubSecondOrder, MemType)

                    EventMasterID = DBtmp.dbEvent_GetEventMasterID(EventID)
                    If EventMasterID = 0 Then
                        EventMasterID = DBtmp.dbEventMaster_CheckExists(D.Notes1)   '   check if there is already a master with th same description in the same folder
                    End If

                    ' As for .pl3, a new S carries only the project ID taken from Notes1, and no
                    ' images are stored with the master.
                    S = New SaverXHardware.SaverXCom
                    S.TripText.ProjectID = Left(D.Notes1, 50)
                    ReDim Img1(0)
                    ReDim Img2(0)

                    EventMasterID = DBtmp.dbEventMaster_Update(EventMasterID, InstrumentID, S, Img1, Img2, ISet, System.IO.Path.GetFileName(FName), File.GetCreationTimeUtc(FName), System.DateTime.UtcNow)


                    '   make sure that the Eventmasterchan eists before adding data to it
                    For x = 0 To 16
                        If EventMasterCHmap And (2 ^ x) Then
                            If x = 0 Then
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, 0, "Resultant", False)
                            Else
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, x, channelDesc(x - 1), True)
                            End If
                        End If
                    Next x

                    ' Loop Until tests after the body, so at least one event is read and saved
                    ' even if the first read already reached the end of the file.
                    Do
                        D = TXTReader.ReadEvent(FileStream, EndofFile, S_P1, ChLen, SampleRate)
                        ' ItemNum 1 to 255 give second 0 with order 1 to 255. ItemNum 256 gives
                        ' 255 \ 255 = 1 second and 255 Mod 255 + 1 = 1, so the order starts again
                        ' at 1.
                        D.EventTime = EventDate.AddSeconds((ItemNum - 1) \ 255)
                        D.SubSecondOrder = CByte((ItemNum - 1) Mod 255 + 1)
                        ItemNum += 1
                        ' EventDate is Now when the import runs, so the times, and with them this
                        ' lookup, differ from one run to the next.
                        EventID = DBtmp.dbEvent_CheckExists(InstrumentID, D.EventTime, D.SubSecondOrder, MemType)
                        If EventID = 0 Then
                            TrigNumber = DBtmp.dbEvent_ReadTriggerNumber_Next(EventMasterID, MemType)
                        Else
                            TrigNumber = DBtmp.dbEvent_ReadTriggerNumber(EventID)
                        End If
                        '   Convert event data to universal format
                        Call convertEDTPtoUD(D, UDtmp)

                        '   Remove all tages associated with the event
                        '   Process event
                        Call ProcessEvent(UnitDetails, InstrumentID, EventID, TrigNumber, D, UDtmp)
                        DBtmp.dbEventTag_DeleteByEventID(EventID)

                        '   Extract Notes
                        Dim Notes() As String = D.Notes2.Split(vbLf)
                        Dim Notes_Obj As New SaverXEventNotes
                        Notes_Obj.EventID = EventID
                        Notes_Obj.EventTagID = -1
                        Notes_Obj.EventTagNote = System.IO.Path.GetFileName(FName)
                        ' Each text event gets three tags: the file name, Notes1 and the whole of
                        ' Notes2. The same object is reused, and only its note is changed between
                        ' the calls.
                        DBtmp.dbEventTag_Update(-1, Notes_Obj)
                        Notes_Obj.EventTagNote = D.Notes1
                        DBtmp.dbEventTag_Update(-1, Notes_Obj)
                        Notes_Obj.EventTagNote = D.Notes2
                        DBtmp.dbEventTag_Update(-1, Notes_Obj)

                        '   Update Status
                        EventNdx = EventID
                        UDe = UDtmp

                        '   Notify in terested that the form in tales there is a new event
                        RaiseEvent StatusUpdate()

                    Loop Until EndofFile

                ' Same flow as .txt, but with the CSV reader and a different way of timing the
                ' events.
                Case ".csv"
                    '------------------------------------------------------
                    '   Decode unitDetails and EventInfoBlock
                    '------------------------------------------------------
                    UnitDetails.UnitID = "CSV Import"

                    Dim channelDesc(16) As String
                    For x = 0 To 16
                        channelDesc(x) = ""
                    Next x

                    Dim SampleRate As Single
                    Dim ChLen As Integer = 2048
                    Dim S_P1 As Long = 0
                    Dim S_P2 As Long = 0
                    Dim EndofFile As Boolean = False

                    S_P1 = CSVReader.Read_ChanDescriptions(FileStream, channelDesc, SampleRate)
                    D = CSVReader.ReadEvent(FileStream, EndofFile, S_P2, ChLen, SampleRate)

                    S_P1 = CSVReader.Read_ChanDescriptions(FileStream, channelDesc, SampleRate)
                    Dim EventDate As DateTime = Now
                    Dim ItemNum As Integer = 1
                    EventMasterCHmap = EventMasterCHmap Or (D.DynamicChannelMap * 2)
                    '   IF there is any vector then make sure the resultant data is set true
                    If EventMasterCHmap And &HE Then
                        EventMasterCHmap = EventMasterCHmap Or 1
                    End If

                    InstrumentID = DBtmp.dbInstrumentCheckExists(UnitDetails.UnitID)
                    If InstrumentID = 0 Then
                        InstrumentID = DBtmp.dbInstrumentCreate(UnitDetails.UnitID, UnitDetails.UnitType)
                    End If
                    EventID = DBtmp.dbEvent_CheckExists(InstrumentID, D.EventTime, D.SubSecondOrder, MemType)

                    EventMasterID = DBtmp.dbEvent_GetEventMasterID(EventID)
                    If EventMasterID = 0 Then
                        EventMasterID = DBtmp.dbEventMaster_CheckExists(D.Notes1)   '   check if there is already a master with th same description in the same folder
                    End If

                    S = New SaverXHardware.SaverXCom
                    S.TripText.ProjectID = Left(D.Notes1, 50)
                    ReDim Img1(0)
                    ReDim Img2(0)

                    EventMasterID = DBtmp.dbEventMaster_Update(EventMasterID, InstrumentID, S, Img1, Img2, ISet, System.IO.Path.GetFileName(FName), File.GetCreationTimeUtc(FName), System.DateTime.UtcNow)

                    '   make sure that the Eventmasterchan eists before adding data to it
                    For x = 0 To 16
                        If EventMasterCHmap And (2 ^ x) Then
                            If x = 0 Then
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, 0, "Resultant", False)
                            Else
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, x, channelDesc(x - 1), True)
                            End If
                        End If
                    Next x

                    '   Cycle through each event and process the data
                    '------------------------------------------------------
                    Do
                        D = CSVReader.ReadEvent(FileStream, EndofFile, S_P1, ChLen, SampleRate)
                        ' The event time is EventDate plus S_P1 × ChLen / SampleRate seconds,
                        ' using S_P1 as it stands after the read. With S_P1 = 2, ChLen = 2048 and
                        ' SampleRate = 512, that is 8 seconds later. SubSecondOrder is fixed at 1,
                        ' so events differ only by this offset.
                        D.EventTime = EventDate.AddSeconds(S_P1 * ChLen / SampleRate)
                        D.SubSecondOrder = 1
                        EventID = DBtmp.dbEvent_CheckExists(InstrumentID, D.EventTime, D.SubSecondOrder, MemType)
                        If EventID = 0 Then
                            TrigNumber = DBtmp.dbEvent_ReadTriggerNumber_Next(EventMasterID, MemType)
                        Else
                            TrigNumber = DBtmp.dbEvent_ReadTriggerNumber(EventID)
                        End If

                        '   Convert event data to universal format
                        Call convertEDTPtoUD(D, UDtmp)

                        '   Remove all tages associated with the event
                        '   Process event
                        Call ProcessEvent(UnitDetails, InstrumentID, EventID, TrigNumber, D, UDtmp)
                        DBtmp.dbEventTag_DeleteByEventID(EventID)

                        '   Extract Notes
                        Dim Notes() As String = D.Notes2.Split(vbLf)
                        Dim Notes_Obj As New SaverXEventNotes
                        Notes_Obj.EventID = EventID
                        Notes_Obj.EventTagID = -1
                        Notes_Obj.EventTagNote = System.IO.Path.GetFileName(FName)
                        DBtmp.dbEventTag_Update(-1, Notes_Obj)
                        Notes_Obj.EventTagNote = D.Notes1
                        DBtmp.dbEventTag_Update(-1, Notes_Obj)
                        Notes_Obj.EventTagNote = D.Notes2
                        DBtmp.dbEventTag_Update(-1, Notes_Obj)

                        '   Update Status
                        EventNdx = EventID
                        UDe = UDtmp

                        '   Notify interested that the form in tails there is a new event
                        RaiseEvent StatusUpdate()
                    Loop Until EndofFile


                ' Raw text uses the second text reader. SampleRate starts at 511.9987 before the
                ' descriptions are read.
                Case ".txtraw"
                    '------------------------------------------------------
                    '   Decode unitDetails and EventInfoBlock
                    '------------------------------------------------------
                    UnitDetails.UnitID = "Txt Import"

                    Dim channelDesc(16) As String
                    For x = 0 To 16
                        channelDesc(x) = ""
                    Next x

                    Dim SampleRate As Single = 511.9987
                    Dim ChLen As Integer = 2048
                    Dim S_P1 As Long = 0
                    Dim S_P2 As Long = 0
                    Dim EndofFile As Boolean = False

                    S_P1 = TXTReader2.Read_ChanDescriptions2(FileStream, channelDesc, SampleRate)
                    ' Unlike .txt, the descriptions are not read a second time, so the loop starts
                    ' from the S_P1 returned before this first read.
                    D = TXTReader2.ReadEvent(FileStream, EndofFile, S_P2, ChLen, SampleRate)

                    Dim EventDate As DateTime = Now
                    Dim ItemNum As Integer = 1
                    EventMasterCHmap = EventMasterCHmap Or (D.DynamicChannelMap * 2)
                    '   IF there is any vector then make sure the resultant data is set true
                    If EventMasterCHmap And &HE Then
                        EventMasterCHmap = EventMasterCHmap Or 1
                    End If

                    InstrumentID = DBtmp.dbInstrumentCheckExists(UnitDetails.UnitID)
                    If InstrumentID = 0 Then
                        InstrumentID = DBtmp.dbInstrumentCreate(UnitDetails.UnitID, UnitDetails.UnitType)
                    End If
                    EventID = DBtmp.dbEvent_CheckExists(InstrumentID, D.EventTime, D.SubSecondOrder, MemType)

                    EventMasterID = DBtmp.dbEvent_GetEventMasterID(EventID)
                    If EventMasterID = 0 Then
                        EventMasterID = DBtmp.dbEventMaster_CheckExists(D.Notes1)   '   check if there is already a master with th same description in the same folder
                    End If

                    S = New SaverXHardware.SaverXCom
                    S.TripText.ProjectID = Left(D.Notes1, 50)
                    ReDim Img1(0)
                    ReDim Img2(0)

                    EventMasterID = DBtmp.dbEventMaster_Update(EventMasterID, InstrumentID, S, Img1, Img2, ISet, System.IO.Path.GetFileName(FName), File.GetCreationTimeUtc(FName), System.DateTime.UtcNow)


                    '   make sure that the Eventmasterchan eists before adding data to it
                    For x = 0 To 16
                        If EventMasterCHmap And (2 ^ x) Then
                            If x = 0 Then
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, 0, "Resultant", False)
                            Else
                                NewID = DBtmp.dbEventMasterChan_Update(NewID, EventMasterID, x, channelDesc(x - 1), True)
                            End If
                        End If
                    Next x

                    '   Cycle through each event and process the data
                    '------------------------------------------------------
                    Do
                        D = TXTReader2.ReadEvent(FileStream, EndofFile, S_P1, ChLen, SampleRate)
                        ' Times and orders are numbered exactly as for .txt: 255 events per
                        ' second, with the order starting again at 1.
                        D.EventTime = EventDate.AddSeconds((ItemNum - 1) \ 255)
                        D.SubSecondOrder = CByte((ItemNum - 1) Mod 255 + 1)
                        ItemNum += 1
                        EventID = DBtmp.dbEvent_CheckExists(InstrumentID, D.EventTime, D.SubSecondOrder, MemType)
                        If EventID = 0 Then
                            TrigNumber = DBtmp.dbEvent_ReadTriggerNumber_Next(EventMasterID, MemType)
                        Else
                            TrigNumber = DBtmp.dbEvent_ReadTriggerNumber(EventID)
                        End If
                        '   Convert event data to universal format
                        Call convertEDTPtoUD(D, UDtmp)

                        '   Remove all tages associated with the event
                        '   Process event
                        Call ProcessEvent(UnitDetails, InstrumentID, EventID, TrigNumber, D, UDtmp)
                        DBtmp.dbEventTag_DeleteByEventID(EventID)

                        '   Extract Notes
                        Dim Notes() As String = D.Notes2.Split(vbLf)
                        Dim Notes_Obj As New SaverXEventNotes
                        Notes_Obj.EventID = EventID
                        Notes_Obj.EventTagID = -1
                        Notes_Obj.EventTagNote = System.IO.Path.GetFileName(FName)
                        DBtmp.dbEventTag_Update(-1, Notes_Obj)
                        Notes_Obj.EventTagNote = D.Notes1
                        DBtmp.dbEventTag_Update(-1, Notes_Obj)
                        Notes_Obj.EventTagNote = D.Notes2
                        DBtmp.dbEventTag_Update(-1, Notes_Obj)

                        '   Update Status
                        EventNdx = EventID
                        UDe = UDtmp

                        '   Notify in terested that the form in tales there is a new event
                        RaiseEvent StatusUpdate()

                    Loop Until EndofFile
            End Select
            ' Reached for every extension, including .sxd files that were skipped and extensions
            ' with no branch.
            FileStream.Close()
            FileStream = Nothing
        Next FN


        ' Set and announced only when the loop ends without a cancel.
        Status = StatusValues.Completed
        '   Notify in terested that the form in tales there is a new event
        RaiseEvent StatusUpdate()

        Call DBtmp.dbCon_Close()


        '   Pause to make sure that the StatusUpate did not interupt the data save
        DBtmp = Nothing
        ' The connection is closed and DBtmp dropped before this pause, so ProcessEvent cannot run
        ' again until Compute opens the database anew.
        System.Threading.Thread.Sleep(500)

        '   Try to relase memory
        GC.Collect()
        ' Forces a collection and waits for finalizers, so objects dropped by the import are
        ' collected before Compute returns.
        GC.WaitForPendingFinalizers()

    End Sub

    ''' <summary>
    ''' Recomputes one event and writes it and its results to the open database. EventID is ByRef:
    ''' the caller passes the stored event's ID or 0 and gets back the ID returned by
    ''' dbEvent_Update. The ID is left as passed when the event has no data or is dated no later
    ''' than DefaultSampleDate. isAT selects the AT sensor and GPS fields, and Is200gFS is passed on
    ''' to the classification.
    ''' </summary>
    Private Sub ProcessEvent(ByVal UnitDetails As Instrument_Details, ByVal InstrumentID As Integer, ByRef EventID As Integer,
                             ByVal TrigNumber As Integer, ByVal ED As Event_Details, ByVal UDtmp As UDataClass.UData, Optional ByVal isAT As Boolean = False, Optional ByVal Is200gFS As Integer = 0)
        '************************************************************************
        '   Purpose: To re-process the data
        '************************************************************************


        Dim DH(0) As SaverXDataReader.SaverXEventDetailChanResults
        ' Events dated on or before this date are not analysed or saved.
        Dim DefaultSampleDate As Date = #12/31/1986#
        Dim DHV As SaverXDataReader.SaverXEventDropHtResults
        Dim DropID As Integer
        Dim EventInfoChanID As Integer
        Dim VibID As Integer
        Dim GPSInfo As Integer
        Dim EvenInfoChanID As Integer
        ' Per-channel results indexed by channel number, with index 0 used for the vector or
        ' resultant. Both arrays are sized after MasterEventDim below.
        Dim EventInfoChanVibID(0) As SaverXDataReader.SaverXEventDetailVibResults
        Dim DropComments As String = ""
        Dim StaticDir As String = "---"
        Dim EventDataN As New UDataClass.UData

        ' An event with no dynamic channels, no static channels and no samples returns without
        ' saving anything and without changing EventID.
        If ED.DynamicChannelMap = 0 And ED.StaticChannelMap = 0 And ED.SampleCount = 0 Then
            Exit Sub
        End If

        Dim StaticCount As Integer
        ' Counts the set bits 0 to 13 of the static map, which is the number of static values
        ' present. With bits 0, 5 and 13 set, StaticCount is 3.
        For Ch = 0 To 13
            If ED.StaticChannelMap And (2 ^ Ch) Then StaticCount += 1
        Next

        '   Decode Sensor Data
        If isAT Then 'for AT the sensors were combined with Event
            ED.Pressure = ED.Sensors_AT.Pressure
            ' Altitude in feet from pressure in hPa, using the standard-atmosphere formula:
            ' 1013.25 gives 0 ft, and 900 gives about 3240 ft.
            ED.Altitude = (1 - ((ED.Pressure / 1013.25) ^ 0.190284)) * 145366.45
        ElseIf ED.StaticChannelMap And &H2000 Then
            ' Bit 13 (&H2000) marks pressure as the last static value, stored in tenths. With
            ' StaticCount 3, a raw value of 9000 at StaticData(2) gives 900.
            ED.Pressure = ED.StaticData(StaticCount - 1) / 10
            ED.Altitude = (1 - ((ED.Pressure / 1013.25) ^ 0.190284)) * 145366.45
        Else
            ' Without a pressure source both values stay 0, and dbEvent_Update stores those zeros.
            ED.Pressure = 0
            ED.Altitude = 0
        End If

        ' EvenInfoChanID is still 0 here, so MasterEventDim always sizes EventDataN from UDtmp. DH
        ' and EventInfoChanVibID then get one slot for each channel of group 0.
        If EvenInfoChanID = 0 Then
            MasterEventDim(EventDataN, UDtmp)

            ReDim DH(EventDataN.Group(0).DataCHCnt - 1)
            ReDim EventInfoChanVibID(EventDataN.Group(0).DataCHCnt - 1)
        End If

        If ED.EventTime > DefaultSampleDate Then

            '   Save the results
            Dim a As Integer
            ' For each channel from 1 up that is on in group 0, the samples are copied from UDtmp
            ' into EventDataN. The channel's results also get the default auto-zero,
            ' software-filter and mean-removal settings before the recompute.
            For a = 1 To CInt(EventDataN.Group(0).DataCHCnt - 1)
                If EventDataN.IsChOn(0, a) Then
                    Call Analysis_CopyData(UDtmp.Group(0).CH(a).Y, EventDataN.Group(0).CH(a).Y, 0, UDtmp.Group(0).DataLength - 1)
                    DH(a).AutoZero = Defaults.AutoZero
                    DH(a).SoftFilterType = Defaults.SoftFilterType
                    DH(a).SoftFilterFreq = Defaults.SoftFilterFreq
                    EventInfoChanVibID(a).MeanRemoval = Defaults.VibMeanRemoval
                End If
            Next a

            Status = StatusValues.AnalysingData

            ' DH, EventInfoChanVibID, DHV and DropComments are read after this call as its results
            ' for the current MemType.
            MasterReCompute(MemType, EventDataN, DH, EventInfoChanVibID, DHV, DropComments, True, False)

            Dim G As Single = 0
            Dim V As Single = 0
            Dim dvV As Single = 0
            Dim Peak As Single
            '------------------------------------------------------
            '   Update Event Details for each active channels so that the
            '   common data (i.e. PPV, PPG, PPDV) canbe updated in tbl_SaverXEvents
            '------------------------------------------------------
            For a = 1 To CInt(EventDataN.Group(1).DataCHCnt - 1)
                ' V, dvV and G take the largest absolute Accel, DeltaV and GRMS over the active
                ' channels. For example, channels with Accel -3.2 and 2.5 give V = 3.2.
                If EventDataN.IsChOn(0, a) Then
                    Peak = Math.Abs(DH(a).Accel)
                    If Peak > V Then V = Peak

                    Peak = Math.Abs(DH(a).DeltaV)
                    If Peak > dvV Then dvV = Peak

                    Peak = Math.Abs(EventInfoChanVibID(a).GRMS)
                    If Peak > G Then G = Peak

                End If
            Next

            '   Save to the database
            EventID = DBtmp.dbEvent_Update(EventID, EventMasterID, InstrumentID, MemType, TrigNumber, ED.EventTime, ED.SubSecondOrder, ED.Valid, ED.GPSenable _
                                  , ED.Temperature, ED.RH, ED.Pressure, ED.Altitude, UDtmp, V, dvV, G, DHV.DropHeight, DHV.DropTypeID, DropComments, StaticDir)


            ' Channel results are saved only after dbEvent_Update, because each one needs the
            ' EventID it returned. Channels that are off in group 1 are not saved.
            For a = 1 To EventDataN.Group(1).DataCHCnt - 1
                If EventDataN.IsChOn(1, a) Then
                    DH(a).EventID = EventID
                    EventInfoChanVibID(a).EventID = EventID
                    EventInfoChanID = DBtmp.dbEventDetail_Update(DH(a))
                    VibID = DBtmp.dbEventDetailVib_Update(EventInfoChanVibID(a))
                End If
            Next
            Dim Test As Byte
            ' The classification byte is computed from the channel, vibration and drop results and
            ' stored on the event, and then the event summary is refreshed.
            Test = Analysis_EventClassification(DH, EventInfoChanVibID, DHV, Is200gFS)

            DBtmp.dbEvent_UpdateEventClassification(EventID, Test)
            Call DBtmp.dbEvent_UpdateSummary(EventID, True)


            ' Vector results (DH(0) and the drop height) are saved only when channels 1, 2 and 3
            ' are all on. A map of 14 or 15 passes, and a map of 6 does not.
            If (EventDataN.Group(1).DataCHMap And &HE) = &HE Then
                '   Update Dataand Details Infoblock for dropheight details (Vector)
                DH(0).EventID = EventID
                EventInfoChanID = DBtmp.dbEventDetail_Update(DH(0))

                DHV.EventID = EventID
                DropID = DBtmp.dbEventDetailDrop_Update(DHV)
            End If


            '   Retrieve GPS Info
            If Not isAT Then
                ' Characters 6 to 11 of FirmwareRev; text imports have none, so "". Val takes
                ' only the leading number, and GPS is decoded only when that number is 3 or
                ' higher.
                Dim FWVer As String = Mid(UnitDetails.FirmwareRev, 7, 6)   'sxc6 code
                ' Val reads only the leading number: "3.1x" gives 3.1 and passes, while text with
                ' no leading digits gives 0 and skips GPS.
                If Val(FWVer) >= 3 Then
                    If ED.GPSenable Then
                        '   decode GPS info

                        Dim G1 As New SaverXGPS
                        G1.FixStatus = ED.GPSFixStatus
                        ' Only fix statuses 0 and 255 are decoded, and the GPS row is written only
                        ' when location bytes exist.
                        If G1.FixStatus = 0 Or G1.FixStatus = 255 Then
                            G1.EventID = EventID
                            Call DecodeGPSLocation(ED.GPSLocation, ED.GPSFixStatus, G1)
                            If ED.GPSLocation IsNot Nothing Then
                                GPSInfo = DBtmp.dbEventGPS_Update(EventID, G1)
                            End If
                        End If
                    End If
                End If
            Else    'at GPS
                Dim G1 As New SaverXGPS
                ' AT GPS is saved only when the fix is valid, and it is always saved with
                ' FixStatus 0.
                If ED.GPS_AT.isFixValid Then
                    G1.FixStatus = 0
                    G1.EventID = EventID
                    G1.FixTime = ED.GPS_AT.GPSFixTime
                    G1.Lat = ED.GPS_AT.Latitude
                    G1.Lon = ED.GPS_AT.Longitude
                    G1.Speed = ED.GPS_AT.Velocity
                    G1.Heading = ED.GPS_AT.Direction

                    Dim U1 As String = ""
                    Dim Factor As Double
                    ' Speed is divided by the factor that UnitMode_Decode returns in Factor before
                    ' it is saved.
                    U.UnitMode_Decode(8, 1, Factor, U1) 'cm/sec to cm/min
                    G1.Speed = G1.Speed / Factor 'cm/min to sfpd
                    GPSInfo = DBtmp.dbEventGPS_Update(EventID, G1)
                End If

                '   update Sensor data
                If MemType = Mem.Timer Then
                    ' Sensor rows are written only for AT Timer events. The static direction found
                    ' from the three tilt axes is saved after the event row, replacing the "---"
                    ' the event was first saved with.
                    Dim Sensor1 As New ATSensorData

                    Sensor1.EventID = EventID

                    Sensor1.Tilt_XAxis = ED.Sensors_AT.Tilt_XAxis
                    Sensor1.Tilt_YAxis = ED.Sensors_AT.Tilt_YAxis
                    Sensor1.Tilt_ZAxis = ED.Sensors_AT.Tilt_ZAxis
                    Sensor1.Temperature1 = ED.Sensors_AT.Temperature1
                    Sensor1.Temperature2 = ED.Sensors_AT.Temperature2
                    Sensor1.Humidity = ED.Sensors_AT.Humidity
                    Sensor1.Pressure = ED.Sensors_AT.Pressure
                    Sensor1.Light = ED.Sensors_AT.Light

                    Dim SesID As Integer = DBtmp.dbEventSensor_Update(EventID, Sensor1)
                    StaticDir = AutoAnalyzeStaticDir(Sensor1.Tilt_XAxis, Sensor1.Tilt_YAxis, Sensor1.Tilt_ZAxis)
                    DBtmp.dbEvent_Update_StaticDir(EventID, StaticDir)
                End If
            End If
        End If

    End Sub

    'Function: DecodeMemType
    Private Function DecodeMemType(ByVal MemTypeID As Integer) As String
        ' Maps memory 0 to "Signal " and 1 to "Timer ", each with a trailing space for StatusMsg.
        ' Any other value gives an empty string.
        Dim Results As String = ""

        Select Case MemTypeID
            Case 0
                Results = "Signal "
            Case 1
                Results = "Timer "
        End Select

        Return (Results)

    End Function


End Class
