' Decodes and builds a combined instrument file that holds a setup XML, up to two images and AT/AM
' event data, and adds small conversion helpers used around it. Atd_BuildFromFiles writes this
' layout: ten marker bytes 0..9, a setup block with an Int32 length before it, a length-prefixed
' block for each image the setup names, and then raw event data that runs to end of file. The
' ATdDecodeToFiles overloads read that layout back. They write each block to its working file and
' reload the setup into the shared S object before reading the image blocks, because the setup's
' ImageFile1/ImageFile2 names decide whether image blocks are present. DecodeATD opens a file by
' name for them, and GetInstrumentAttachment and GetInstrumentCertificate fetch the same pieces
' straight from the instrument through S.cSaver. Shared state is S, the SHM datasets,
' FNameDefaultSetup and FNameDefaultData_AT, and the ImageFile1/ImageFile2 files in the working
' directory.
Imports UDataClass
Imports SaverXhardware
Imports System.Data.OleDb
Imports ceTe.DynamicPDF
Imports System.Drawing.Imaging
Imports UGLClass_40.UGLClass
Imports RenderWorld
Imports System.Data.SqlClient
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports SaverXdatareader.SaverXDataReaderClass
Imports SaverAPI
Imports Newtonsoft.Json

Partial Module SaverX_Module2
    ''' <summary>
    ''' Opens the file read-only and hands the stream to the stream overload of DecodeSXD. Every
    ''' exception, including a missing file, is swallowed, so the ByRef outputs may keep the values
    ''' the caller passed in.
    ''' </summary>
    Public Sub DecodeSXD(ByVal FName As String, ByRef UnitDetails As Instrument_Details, ByRef EventCount_Sig As Integer, ByRef EventCount_Timer As Integer, ByRef ISet() As Byte, ByRef Img1() As Byte, ByRef Img2() As Byte)

        Try
            Dim Ftmp As FileStream = New FileStream(FName, FileMode.Open, FileAccess.Read)
            DecodeSXD(Ftmp, UnitDetails, EventCount_Sig, EventCount_Timer, ISet, Img1, Img2)

            Ftmp.Close()
            Ftmp = Nothing
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Reads the plot ID and the notes through PL3dataReaderClass.ReadNotes, then turns the notes
    ''' from RTF into plain text. Failures are swallowed.
    ''' </summary>
    Public Sub DecodePL3(ByVal FName As String, ByRef PlotID As String, ByRef Notes As String)
        Dim PL3d = New SaverXdatareader.PL3dataReaderClass

        Try
            'Decode to Files??
            Dim Ftmp As FileStream = New FileStream(FName, FileMode.Open, FileAccess.Read)
            PL3d.ReadNotes(Ftmp, PlotID, Notes)

            Ftmp.Close()
            Ftmp = Nothing
            Dim RTB As New RichTextBox
            RTB.Rtf = Notes
            Notes = RTB.Text
            RTB = Nothing
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Gives 1 for True and 0 for False, unlike CInt(True), which is -1 in VB.
    ''' </summary>
    Public Function FixBoolean(ByVal InValue As Boolean) As Integer

        Dim N As Integer
        If InValue Then
            N = 1
        Else
            N = 0
        End If
        Return N
    End Function
    ''' <summary>
    ''' Check an capture lblank strings out of databases.
    ''' </summary>
    ''' <param name="InVal"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FixDBNullString(ByVal InVal As Object) As String

        ' CStr throws InvalidCastException on DBNull.Value, so a database null has to be caught
        ' here and turned into an empty string first.
        If IsDBNull(InVal) Then
            Return ""
        Else
            Return CStr(InVal)
        End If

    End Function

    ''' <summary>
    ''' Do a binary serialization of an object.
    ''' </summary>
    ''' <param name="src"></param>
    ''' <param name="dest"></param>
    ''' <remarks></remarks>
    Public Sub DeepCopy(ByRef src As Object, ByRef dest As Object)
        ' Makes an independent copy of the object graph by sending it through BinaryFormatter.
        ' Every type reachable from src must be serializable, or Serialize throws, and the
        ' exception reaches the caller because there is no Try.
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream
        Dim bf As BinaryFormatter = New BinaryFormatter()

        bf.Serialize(ms, src)                   ' serialize to src into the memory Stream object
        ' Serialize leaves the stream positioned at its end, so without this rewind Deserialize
        ' would find no data.
        ms.Seek(0, SeekOrigin.Begin)            ' position the stream at the start of the data
        dest = bf.Deserialize(ms)               ' deserialze stream into new object created from old object
        ms.Close()
    End Sub

    ''' <summary>
    ''' Holds the single start time shared by every DebugTimer call, which is why the calls cannot
    ''' nest: a second start overwrites the first.
    ''' </summary>
    Private SW_Timer As Date
    ''' <summary>
    ''' A Handy-Dandy code timer.
    ''' </summary>
    ''' <param name="Mode">0 = Start, 1-Time&amp;Print</param>
    ''' <param name="Tag">A Tage for the debug display.</param>
    ''' <remarks>A code timer for just seeing how long an opwration took. Beware --- you cannot nest these.</remarks>
    Public Sub DebugTimer(ByVal Mode As Integer, ByVal Tag As String)
        Dim TS As TimeSpan
        Select Case Mode
            Case 0
                SW_Timer = Now
            Case Else
                ' When no start was recorded, SW_Timer is still the default Date, so timing starts
                ' here and the elapsed time comes out near zero.
                If SW_Timer = Nothing Then SW_Timer = Now
                TS = Now.Subtract(SW_Timer)
        End Select

    End Sub


    ''' <summary>
    ''' Returns -1 when FName already exists. Otherwise it copies the master template from
    ''' PathDefaultStore to FName and returns 0. If that copy fails, the ByRef FName is switched to
    ''' EventDatabase.SXe in PathDataStore, so callers must read FName back after the call.
    ''' </summary>
    Public Function dbVerifyExists(ByRef FName As String) As Integer
        Dim Fn As String
        Dim FN2 As String

        dbVerifyExists = -1
        ' Dir returns an empty string when no file matches FName.
        Fn = Dir(FName)

        If Fn = "" Then
            'Doesn't exist yet.  Copy it over fromt he template in the default storage directory.
            FN2 = PathDefaultStore & "EventDatabase_Master.mdb"
            Try
                FileCopy(FN2, FName)
                dbVerifyExists = 0
            Catch er As Exception
                ' In the fallback path, the template is copied only if the file is missing, and an
                ' error from that second FileCopy is not caught.
                FName = PathDataStore & "EventDatabase.SXe"
                '
                'Check to see if it exists in the default location???
                '
                Fn = Dir(FName)
                If Fn = "" Then
                    FileCopy(FN2, FName)
                End If

                MsgBox("Unable to locate specified SXe database..." & vbCr & _
                       "Resetting to: " & FName)
                dbVerifyExists = 0

            End Try

        End If

        Return dbVerifyExists

    End Function

    ''' <summary>
    ''' Puts the two values in ascending order in place and leaves equal values alone. For example,
    ''' V1=5 and V2=2 become V1=2 and V2=5.
    ''' </summary>
    Public Sub SortValuesI(ByRef V1 As Integer, ByRef V2 As Integer)
        Dim Tmp As Integer
        If V2 < V1 Then
            Tmp = V1
            V1 = V2
            V2 = Tmp
        End If
    End Sub
    ''' <summary>
    ''' Same ordering for Single. A comparison with NaN is false, so a pair that contains NaN is
    ''' never swapped.
    ''' </summary>
    Public Sub SortValuesS(ByRef V1 As Single, ByRef V2 As Single)
        Dim Tmp As Single
        If V2 < V1 Then
            Tmp = V1
            V1 = V2
            V2 = Tmp
        End If
    End Sub

    ''' <summary>
    ''' Splits the seconds into days, hours, minutes and seconds by integer division and writes only
    ''' the parts above zero, each followed by a space. For example, 90061 gives 1 day with 3661
    ''' left over, then 1 hour with 61 left, then 1 minute and 1 second: "1 days 1 hours 1 minutes 1
    ''' seconds ". Negative input gives "".
    ''' </summary>
    Public Function TimeSecToDHMS(ByVal SecIn As Integer) As String
        'Convert a second # to a Day Hour Minute Second String
        Dim TotDay, TotHours, TotMinutes, TotSeconds As Integer
        Dim Sday, Shours, Sminutes As Integer
        Dim TimeStr As String

        TimeStr = ""
        Sday = 86400
        Shours = 3600
        Sminutes = 60

        ' Zero has no parts to write, so it returns the placeholder "---" and not an empty string.
        If SecIn = 0 Then
            TimeStr = "---"
            GoTo END_PROC
        End If

        ' Each later unit first subtracts what the larger units have already taken.
        TotDay = SecIn \ Sday
        TotHours = (SecIn - TotDay * Sday) \ Shours
        TotMinutes = (SecIn - (TotDay * Sday + TotHours * Shours)) \ Sminutes
        TotSeconds = SecIn - (TotDay * Sday + TotHours * Shours + TotMinutes * Sminutes)

        If TotDay > 0 Then TimeStr = TimeStr & TotDay.ToString & " days "
        If TotHours > 0 Then TimeStr = TimeStr & TotHours.ToString & " hours "
        If TotMinutes > 0 Then TimeStr = TimeStr & TotMinutes.ToString & " minutes "
        If TotSeconds > 0 Then TimeStr = TimeStr & TotSeconds.ToString & " seconds "

END_PROC:

        Return TimeStr

    End Function

    ''' <summary>
    ''' When NdxAT &gt;= 0, it fetches the Notes attachment (the setup XML) through S.cSaver, loads
    ''' it into S and the SHM datasets, and, unless setupOnly is set, fetches the image attachments
    ''' that the setup names. When NdxAT &lt; 0, it goes through HighLevel_GetAttachment and
    ''' AttachmentDecodeToFiles.
    ''' </summary>
    Public Sub GetInstrumentAttachment(ByVal NdxAT As Integer, Optional ByVal setupOnly As Boolean = False, Optional ByVal showMsg As Boolean = False)
        Dim SaverAR As SaverAPI.SaverAttachment
        Dim GotAttach As Boolean = False
        ' Records which attachment was being fetched, so the Catch can name it in its message.
        Dim AttachType As String = ""

        Try
            If NdxAT >= 0 Then
                'SaverAPI accessed through category index.
                AttachType = "Notes"
                SaverAR = S.cSaver.GetAttachment(SaverAPI.SaverAttachmentType.PD7_S_Notes)
                ' An attachment that is missing, or has no fileSize, counts as not found. The
                ' message is shown only when showMsg is set.
                If SaverAR Is Nothing OrElse SaverAR.fileSize Is Nothing Then
                    GotAttach = False
                    If showMsg Then MsgBox("Having Trouble Retrieving the User Setup from the Instrument..." & vbCrLf & Err.Description)
                Else

                    ' The setup is written to disk first because FileSetupReadXML reads it by file
                    ' name.
                    BytesToFile(FNameDefaultSetup, SaverAR.fileContent)
                    GotAttach = True
                End If
                If GotAttach Then

                    ' Reloading the setup refreshes S.TripText, and its ImageFile1/ImageFile2
                    ' names decide below which image attachments are requested.
                    FileSetupReadXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)

                    If Not setupOnly Then
                        'Delete these in this instance in case the files don't exist and thus are not pulled from the instrument.
                        'This avoids the possiblity of seeing some output result from stale data.
                        System.IO.File.Delete("ImageFile1.jpg")
                        System.IO.File.Delete("ImageFile2.jpg")

                        If S.TripText.ImageFile1 <> "" Then
                            AttachType = "Image_1"
                            SaverAR = S.cSaver.GetAttachment(SaverAPI.SaverAttachmentType.PD7_S_Image_1)
                            If SaverAR Is Nothing Then
                                GotAttach = False
                            Else
                                ' The extension is the last three characters of the setup's image
                                ' name, so "photo.png" becomes ImageFile1.png. A name shorter than
                                ' three characters makes Substring throw, which ends in the Catch.
                                BytesToFile("ImageFile1." & S.TripText.ImageFile1.Substring(S.TripText.ImageFile1.Length - 3, 3), SaverAR.fileContent)
                                GotAttach = True
                            End If
                        End If
                        If S.TripText.ImageFile2 <> "" Then
                            AttachType = "Image_2"
                            SaverAR = S.cSaver.GetAttachment(SaverAPI.SaverAttachmentType.PD7_S_Image_2)
                            If SaverAR Is Nothing Then
                                GotAttach = False
                            Else
                                BytesToFile("ImageFile2." & S.TripText.ImageFile2.Substring(S.TripText.ImageFile2.Length - 3, 3), SaverAR.fileContent)
                                GotAttach = True
                            End If
                        End If
                    End If
                End If
            Else
                Dim tmp(0) As Byte
                ' The buffer filled here is decoded by AttachmentDecodeToFiles, and its result
                ' decides GotAttach.
                HighLevel_GetAttachment(tmp)
                GotAttach = AttachmentDecodeToFiles(tmp)
            End If

            ' GotAttach reflects the last fetch attempted, so a failed image fetch also leads to
            ' the current setup in S being saved back to FNameDefaultSetup.
            If Not GotAttach Then FileSetupSaveXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)
        Catch ex As Exception
            ' The error message depends on which path was taken: direct SaverAPI attachments or
            ' the high-level attachment buffer.
            If NdxAT >= 0 Then
                MsgBox(ex.Message & vbCrLf & "Having Trouble Retrieving Attachment '" & AttachType & "' from the Instrument..." & vbCrLf & Err.Description)
            Else
                MsgBox(ex.Message & vbCrLf & "Having Trouble Retrieving the User Setup from the Instrument..." & vbCrLf & Err.Description)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Reads a plain AT/AM event file directly with ReadEventDataFromFile, fills UnitDetails and
    ''' the event counts, then reloads the setup and image bytes from the working files. It expects
    ''' FNameDefaultSetup and the image files to be in place already and leaves ISet untouched.
    ''' </summary>
    Public Sub DecodeATD_0(ByVal FName As String, ByRef UnitDetails As Instrument_Details, ByRef EventCount_Sig As Integer, ByRef EventCount_Timer As Integer, ByRef ISet() As Byte, ByRef Img1() As Byte, ByRef Img2() As Byte)
        Dim SaverATd As New SaverAPI.SaverATSaverAMDeviceData
        Dim saver As New SaverAPI.SaverATSaverAM
        Dim TmpSTring As String


        SaverATd = saver.ReadEventDataFromFile(FName)
        saver = Nothing

        With UnitDetails
            .UnitID = SaverATd.DeviceInformation.SerialNumber
            ' The model name is compared in upper case. Any other model leaves UnitType unchanged.
            Select Case SaverATd.DeviceInformation.ModelName.ToUpper
                Case "SAVER AT"
                    .UnitType = 50
                Case "SAVER AM"
                    .UnitType = 51
            End Select
            .FirmwareRev = SaverATd.DeviceInformation.FirmwareVersion
            .BootCodeRev = SaverATd.DeviceInformation.BootloaderVersion
            .HardwareRev = SaverATd.DeviceInformation.PartRevision
        End With

        ' A null event array counts as zero events.
        If Not SaverATd.SignalEvents Is Nothing Then
            EventCount_Sig = SaverATd.SignalEvents.Length
        Else
            EventCount_Sig = 0
        End If
        If Not SaverATd.TimerEvents Is Nothing Then
            EventCount_Timer = SaverATd.TimerEvents.Length
        Else
            EventCount_Timer = 0
        End If

        FileSetupReadXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)

        TmpSTring = S.TripText.ImageFile1
        If TmpSTring <> "" Then
            FileToBytes("ImageFile1." & TmpSTring.Substring(TmpSTring.Length - 3, 3), Img1)
        End If
        TmpSTring = S.TripText.ImageFile2
        If TmpSTring <> "" Then
            FileToBytes("ImageFile2." & TmpSTring.Substring(TmpSTring.Length - 3, 3), Img2)
        End If

    End Sub
    ''' <summary>
    ''' Builds a new single-group UData from the event details. The channel map is doubled, which
    ''' shifts it left one bit, so dynamic channel k lands on UData channel k+1 and bit 0 stays
    ''' clear.
    ''' </summary>
    Public Sub convertEDtoUD_AT(ByVal ED As Event_Details, ByRef UD As UData)
        Dim ii, jj, DataCH As Integer

        UD = New UData
        UD.DataGroupCnt = 1


        For ii = 0 To 16
            ' Multiplication binds tighter than And, so each map bit is tested after the shift,
            ' and DataCH ends as the highest set bit plus one. For example, a map of 5 (binary
            ' 101) doubles to 1010, so bits 1 and 3 are set and DataCH is 4. A map of 0 leaves
            ' DataCH at 0.
            If (ED.DynamicChannelMap * 2 And CLng(2 ^ ii)) Then
                DataCH = ii + 1
            End If
        Next
        With UD
            .header.DataCHCnt = DataCH
            .header.DataCHMap = ED.DynamicChannelMap * 2
            .header.DataLength = ED.SampleCount
            .header.DataType = 0
            .header.XSpacingLogLin = 0
            ' X spacing is seconds per sample. For example, a SampleRate of 1000 gives 0.001.
            .header.XSpacing = 1 / ED.SampleRate
            .header.YDomain = 3
            .header.YType = 1
        End With
        Dim NC As Integer = UD.dimData(0, 0, False)

        ' Copies channels 1 to DataCHCnt-1 whose IsChOn flag is set, reading row ii-1 of
        ' DynamicDataAT because of the one-bit shift.
        For ii = 1 To UD.Group(0).DataCHCnt - 1
            If UD.IsChOn(0, ii) Then
                For jj = 0 To UD.Group(0).DataLength - 1
                    ' An index outside DynamicDataAT stores 0 for that sample instead of stopping
                    ' the conversion.
                    Try
                        UD.Group(0).CH(ii).Y(jj) = ED.DynamicDataAT(ii - 1, jj)
                    Catch
                        UD.Group(0).CH(ii).Y(jj) = 0
                    End Try
                Next

            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns the bytes of SampleAttachment.jpg from the startup folder rather than reading from
    ''' the instrument.
    ''' </summary>
    Public Sub HighLevel_GetAttachment_AT(ByRef TmpBytes() As Byte)
        FileToBytes(Application.StartupPath & "\SampleAttachment.jpg", TmpBytes)
    End Sub

    ''' <summary>
    ''' The first call, with True, asks for the packet length. If that call returns nonzero and the
    ''' length is positive, the buffer is sized to that length and the data call is tried up to five
    ''' times. Each retry passes the buffer length with BufLen reset to 0.
    ''' </summary>
    Public Sub HighLevel_GetAttachment_AT1(ByRef TmpBytes() As Byte)
        '
        'Start with a short attachment to test the protocol...
        '
        Dim VR As Integer
        Dim PktLen As Integer
        Dim BufLen As Integer

        VR = S.SaverX_Com_GetAttachment(True, PktLen, BufLen, TmpBytes)
        '
        'Now, if we got something back then do the rest of the loop around
        '
        'To speed up the comm link, I changed the looping to not break out on failed attempts.
        'This is because the comm error is almost always a dropped character, and it keeps
        'resending the same bad data until it has suceeded.  It will keep swamping the comm 
        'link trying to re-transmit the error until it has sent a whole packet correctly.
        '
        If VR Then
            If PktLen > 0 Then
                Dim ii As Integer
                ReDim TmpBytes(PktLen - 1)
                VR = 0
                For ii = 1 To 5
                    If ii > 1 Then
                        PktLen = TmpBytes.Length
                        BufLen = 0
                    End If
                    VR = S.SaverX_Com_GetAttachment(False, PktLen, BufLen, TmpBytes)

                    ' The jump ends the retry loop at the first nonzero result. If all five tries
                    ' return 0, the message below shows the result and BufLen.
                    If VR <> 0 Then GoTo ISGOOD
                Next
ISGOOD:
                If VR = 0 Then
                    MsgBox("Get Attachment: " & VR & ", " & BufLen)
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Opens the file and decodes it with the full ATdDecodeToFiles. Exceptions, such as
    ''' InvalidDataException from ReadBlockLength, are swallowed, so the ByRef outputs may be only
    ''' partly filled.
    ''' </summary>
    Public Sub DecodeATD(ByVal FName As String, ByRef UnitDetails As Instrument_Details, ByRef EventCount_Sig As Integer, ByRef EventCount_Timer As Integer, ByRef ISet() As Byte, ByRef Img1() As Byte, ByRef Img2() As Byte)

        Dim ft As FileStream = Nothing

        Try
            ft = New FileStream(FName, FileMode.Open, FileAccess.Read)

            ATdDecodeToFiles(ft, UnitDetails, EventCount_Sig, EventCount_Timer, ISet, Img1, Img2)
            ft.Close()
            ft = Nothing
        Catch
            ' ATdDecodeToFiles closes the stream only on its normal path, so a failure has to
            ' close it here.
            If ft IsNot Nothing Then ft.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same as the overload above but only writes the working files, returning no details, counts
    ''' or image bytes.
    ''' </summary>
    Public Sub DecodeATD(ByVal FName As String)
        Dim ft As FileStream = Nothing

        Try
            ft = New FileStream(FName, FileMode.Open, FileAccess.Read)

            ATdDecodeToFiles(ft)
            ft.Close()
            ft = Nothing
        Catch
            If ft IsNot Nothing Then ft.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Mode 0 means the file is shorter than 9 bytes and nothing is decoded. Mode 1 means the first
    ''' ten bytes are 0..9, so the combined layout is read. Mode 2 means there is no marker, so S is
    ''' reset to defaults and the whole file is treated as raw event data. The function always
    ''' returns -1 and closes FS.
    ''' </summary>
    Public Function ATdDecodeToFiles(ByVal FS As FileStream, ByRef UnitDetails As Instrument_Details, ByRef EventCount_Sig As Integer, ByRef EventCount_Timer As Integer, ByRef ISet() As Byte, ByRef Img1() As Byte, ByRef Img2() As Byte) As Integer
        Dim BR As BinaryReader
        Dim ii As Integer
        Dim rdIn() As Byte

        BR = New BinaryReader(FS)
        ii = 0
        Dim mode As Integer = 2
        If FS.Length < 9 Then
            mode = 0
        End If

        If mode Then
            FS.Seek(0, SeekOrigin.Begin)
            mode = 1
            For ii = 0 To 9
                ' The first byte that differs from its index ends the check.
                If CByte(FS.ReadByte) <> ii Then
                    S.DefaultSetup()
                    mode = 2
                    Exit For
                End If
            Next
        End If
        '
        'Decode the ReadBytes....
        '
        FS.Seek(0, SeekOrigin.Begin)
        ' In mode 2 the stream stays at position 0, so the event-data step below takes the whole
        ' file.
        If mode = 1 Then
            FS.Seek(10, SeekOrigin.Begin)
            ' ReadBlockLength reads the Int32 length that follows the marker. For example, a
            ' 1200-byte setup puts 1200 in bytes 10..13, the XML in bytes 14..1213, and the next
            ' length at byte 1214.
            Dim FNlen As Integer = ReadBlockLength(BR, FS)
            Dim FName As String
            Dim Tbuf(FNlen - 1) As Byte
            ii = 4
            FS.Read(Tbuf, 0, Tbuf.Length)
            ' The setup is written out and parsed before any image block is read, so S.TripText
            ' holds the names that say which blocks follow.
            BytesToFile(FNameDefaultSetup, Tbuf)
            ii = ii + Tbuf.Length
            FileSetupReadXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)

            ' Deleting the old images keeps stale pictures from showing when this file carries
            ' none.
            File.Delete("ImageFile1.jpg")
            File.Delete("ImageFile2.jpg")

            ' An image block is read only when data remains and the setup names an image, which
            ' matches the condition Atd_BuildFromFiles uses to write it. A stored length of 0
            ' leaves Img1 empty and writes no file.
            If FS.Position < FS.Length Then
                If S.TripText.ImageFile1 <> "" Then
                    FName = S.TripText.ImageFile1
                    FNlen = ReadBlockLength(BR, FS)
                    ReDim Img1(FNlen - 1)
                    ii = ii + 4
                    FS.Read(Img1, 0, Img1.Length)
                    If FNlen > 0 Then BytesToFile("ImageFile1." & FName.Substring(FName.Length - 3, 3), Img1)
                    ii = ii + Img1.Length
                End If
            End If
            If FS.Position < FS.Length Then
                If S.TripText.ImageFile2 <> "" Then
                    FName = S.TripText.ImageFile2
                    FNlen = ReadBlockLength(BR, FS)
                    ReDim Img2(FNlen - 1)
                    ii = ii + 4
                    FS.Read(Img2, 0, Img2.Length)
                    If FNlen > 0 Then BytesToFile("ImageFile2." & FName.Substring(FName.Length - 3, 3), Img2)
                    ii = ii + Tbuf.Length
                End If
            End If
            '
            'Restore the ATSaver file
            '

            FNlen = FS.Position
            ' The current position is the size of everything before the event data. With a
            ' 1200-byte setup and no images, ISet gets 10+4+1200 = 1214 bytes: the marker, the
            ' length, and the setup.
            ReDim ISet(FNlen - 1)
            FS.Seek(0, SeekOrigin.Begin)
            ' Reading ISet from the start brings the position back to the same offset, which is
            ' the start of the event data.
            FS.Read(ISet, 0, ISet.Length)  'This will reset to point to the start of the data block...
        End If

        If mode >= 1 Then
            Dim SaverATd As SaverAPI.SaverATSaverAMDeviceData

            ' The old event file is removed first, so no stale data stays behind when this file
            ' has none.
            File.Delete(FNameDefaultData_AT)
            If FS.Position < FS.Length Then
                ' The event block has no length prefix and is everything left in the stream.
                Dim len As Integer = FS.Length - FS.Position
                ReDim rdIn(len - 1)
                FS.Read(rdIn, 0, rdIn.Length)
                BytesToFile(FNameDefaultData_AT, rdIn)

                SaverATd = New SaverAPI.SaverATSaverAMDeviceData
                Dim saver As New SaverAPI.SaverATSaverAM

                ' The event data is parsed from the file that was just written.
                SaverATd = saver.ReadEventDataFromFile(FNameDefaultData_AT)
                saver = Nothing

                With UnitDetails
                    .UnitID = SaverATd.DeviceInformation.SerialNumber
                    Select Case SaverATd.DeviceInformation.ModelName.ToUpper
                        Case "SAVER AT"
                            .UnitType = 50
                        Case "SAVER AM"
                            .UnitType = 51
                    End Select
                    .FirmwareRev = SaverATd.DeviceInformation.FirmwareVersion
                    .BootCodeRev = SaverATd.DeviceInformation.BootloaderVersion
                    .HardwareRev = SaverATd.DeviceInformation.PartRevision
                End With

                If Not SaverATd.SignalEvents Is Nothing Then
                    EventCount_Sig = SaverATd.SignalEvents.Length
                Else
                    EventCount_Sig = 0
                End If
                If Not SaverATd.TimerEvents Is Nothing Then
                    EventCount_Timer = SaverATd.TimerEvents.Length
                Else
                    EventCount_Timer = 0
                End If
            End If
        End If

        ' Closing the BinaryReader also closes the caller's FileStream.
        BR.Close()
        FS.Close()
        BR = Nothing
        FS = Nothing

        Return -1
    End Function
    ''' <summary>
    ''' Follows the same layout and modes as the full overload, but only writes the setup, image and
    ''' event files. It reports nothing back and keeps no header bytes.
    ''' </summary>
    Public Function ATdDecodeToFiles(ByVal FS As FileStream) As Integer
        Dim BR As BinaryReader
        Dim ii As Integer

        BR = New BinaryReader(FS)
        ii = 0
        Dim mode As Integer = 2
        If FS.Length < 9 Then
            mode = 0
        End If

        If mode Then
            FS.Seek(0, SeekOrigin.Begin)
            mode = 1
            For ii = 0 To 9
                If CByte(FS.ReadByte) <> ii Then
                    S.DefaultSetup()
                    mode = 2
                    Exit For
                End If
            Next
        End If
        '
        'Decode the ReadBytes....
        '
        FS.Seek(0, SeekOrigin.Begin)
        If mode = 1 Then
            ' Skips the ten marker bytes before reading the setup length.
            FS.Seek(10, SeekOrigin.Begin)
            Dim FNlen As Integer = ReadBlockLength(BR, FS)
            Dim FName As String
            Dim Tbuf(FNlen - 1) As Byte
            ii = 4
            FS.Read(Tbuf, 0, Tbuf.Length)
            BytesToFile(FNameDefaultSetup, Tbuf)
            ii = ii + Tbuf.Length
            FileSetupReadXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)

            File.Delete("ImageFile1.jpg")
            File.Delete("ImageFile2.jpg")

            ' An image block is read only when data remains and the setup names that image,
            ' matching what the writer emits.
            If FS.Position < FS.Length Then
                If S.TripText.ImageFile1 <> "" Then
                    FName = S.TripText.ImageFile1
                    FNlen = ReadBlockLength(BR, FS)
                    ReDim Tbuf(FNlen - 1)
                    ii = ii + 4
                    FS.Read(Tbuf, 0, Tbuf.Length)
                    If FNlen > 0 Then BytesToFile("ImageFile1." & FName.Substring(FName.Length - 3, 3), Tbuf)
                    ii = ii + Tbuf.Length
                End If
            End If
            If FS.Position < FS.Length Then
                If S.TripText.ImageFile2 <> "" Then
                    FName = S.TripText.ImageFile2
                    FNlen = ReadBlockLength(BR, FS)
                    ReDim Tbuf(FNlen - 1)
                    ii = ii + 4
                    FS.Read(Tbuf, 0, Tbuf.Length)
                    If FNlen > 0 Then BytesToFile("ImageFile2." & FName.Substring(FName.Length - 3, 3), Tbuf)
                    ii = ii + Tbuf.Length
                End If
            End If
        End If

        If mode >= 1 Then
            File.Delete(FNameDefaultData_AT)
            ' Everything after the header blocks, or the whole file in mode 2, is written out as
            ' event data.
            If FS.Position < FS.Length Then
                Dim len As Integer = FS.Length - FS.Position
                Dim Tbuf(len - 1) As Byte
                FS.Read(Tbuf, 0, Tbuf.Length)
                BytesToFile(FNameDefaultData_AT, Tbuf)
            End If
        End If

        BR.Close()
        FS.Close()
        BR = Nothing
        FS = Nothing

        Return -1
    End Function


    ''' <summary>
    ''' Reads the Int32 length prefix at the current position and rejects a negative length or one
    ''' longer than the bytes left. For example, with 100 bytes in the stream and the position at 14
    ''' after the prefix, a length of 90 exceeds the 86 left and throws InvalidDataException.
    ''' </summary>
    Private Function ReadBlockLength(ByVal BR As BinaryReader, ByVal St As Stream) As Integer
        Dim BlockLen As Integer = BR.ReadInt32
        If BlockLen < 0 OrElse BlockLen > St.Length - St.Position Then
            Throw New InvalidDataException("Block length exceeds the data available in the stream.")
        End If
        Return BlockLen
    End Function

    ''' <summary>
    ''' Writes the combined file. It starts with bytes 0..9 as a marker, then an Int32 length and
    ''' the setup XML. Each image the setup names follows as an Int32 length and its bytes, length 0
    ''' when its file is missing. The AT event data comes last with no length and runs to end of
    ''' file. ATdDecodeToFiles reads this layout back.
    ''' </summary>
    Public Sub Atd_BuildFromFiles(ByVal AtdName As String)
        Dim ms As MemoryStream = New MemoryStream()
        ' The BinaryWriter writes straight into ms, so the Int32 lengths and the raw blocks follow
        ' one another in call order.
        Dim bw As BinaryWriter = New BinaryWriter(ms)
        Dim bytes() As Byte

        Dim imgFile As String
        Dim bufLen As Integer
        Dim tmp As String

        ms.Seek(0, SeekOrigin.Begin)        ' Seek to the start of the memory stream
        ' These ten bytes 0..9 are the marker that the decoders check for.
        ReDim bytes(9)
        For ii As Integer = 0 To 9
            bytes(ii) = ii
        Next
        ms.Write(bytes, 0, 10)

        Call FileToBytes(FNameDefaultSetup, bytes)
        bufLen = bytes.Length
        bw.Write(bufLen)
        ms.Write(bytes, 0, bytes.Length)

        imgFile = S.TripText.ImageFile1
        If imgFile <> "" Then
            ' The image file name is built the same way the decoders build it, so the two sides
            ' find the same working file.
            tmp = "ImageFile1." & imgFile.Substring(imgFile.Length - 3, 3)
            If File.Exists(tmp) Then
                FileToBytes(tmp, bytes)
                bufLen = bytes.Length
                bw.Write(bufLen)
                ms.Write(bytes, 0, bytes.Length)
            Else
                bw.Write(CInt(0))
            End If
        End If

        imgFile = S.TripText.ImageFile2
        If imgFile <> "" Then
            tmp = "ImageFile2." & imgFile.Substring(imgFile.Length - 3, 3)
            If File.Exists(tmp) Then
                FileToBytes(tmp, bytes)
                bufLen = bytes.Length
                bw.Write(bufLen)
                ms.Write(bytes, 0, bytes.Length)
            Else
                bw.Write(CInt(0))
            End If
        End If

        ' Event data has no length prefix, so it must come last.
        imgFile = FNameDefaultData_AT
        If File.Exists(imgFile) Then
            FileToBytes(imgFile, bytes)
            bufLen = bytes.Length
            ms.Write(bytes, 0, bytes.Length)
        End If


        ' The whole stream, header and event data, is copied into one array and written to AtdName
        ' in a single step.
        ReDim bytes(ms.Length - 1)
        ms.Seek(0, SeekOrigin.Begin)
        ms.Read(bytes, 0, ms.Length)

        bw.Close()
        ms.Close()
        bw = Nothing
        ms = Nothing

        BytesToFile(AtdName, bytes)

    End Sub

    ''' <summary>
    ''' Decodes only the setup block from a buffer read from the instrument and loads it into the
    ''' Sin and dataset objects passed in, not into the module's S. It returns False only when Buf
    ''' is Nothing. A bad marker still returns True after restoring the defaults.
    ''' </summary>
    Public Function ATd_AttachmentDecode_DirectRead_JustSetup(ByRef Buf() As Byte, ByRef Sin As SaverXCom, ByRef SHM_BELMEZA_in As DataSet, ByRef SHM_Gen_in As DataSet, ByRef SHM_Gen_TRHPressure_in As SHM_TRHPressure) As Boolean
        'Return True if successful attachment decode
        Dim FS As MemoryStream
        Dim BR As BinaryReader
        Dim ii As Integer
        Dim rVal As Boolean

        FS = New MemoryStream
        BR = New BinaryReader(FS)
        ii = 0
        Dim mode As Integer = 2
        If Buf Is Nothing Then
            MsgBox("The Flash Storage Area in the Instrument does not appear to be in the correct format for a SolmeTor storage object..." & vbCrLf & _
                   "Restoring default setup information...", MsgBoxStyle.Information, "Decode Instrument Storage Attachment...")
            Sin.DefaultSetup()
            mode = 0
        End If

        If mode Then
            FS.Seek(0, SeekOrigin.Begin)
            ' The buffer is copied into a memory stream so ReadBlockLength can check lengths
            ' against the remaining data.
            FS.Write(Buf, 0, Buf.Length)
            FS.Seek(0, SeekOrigin.Begin)
            mode = 1
            For ii = 0 To 9
                If Buf(ii) <> ii Then
                    MsgBox("The Flash Storage Area in the Instrument does not appear to be in the correct format for a SolmeTor storage object..." & vbCrLf & _
                           "Restoring default setup information...", MsgBoxStyle.Information, "Decode Instrument Storage Attachment...")

                    Sin.DefaultSetup()
                    mode = 2
                    Exit For
                End If
            Next
        End If
        '
        'Decode the ReadBytes....
        '
        If mode = 1 Then
            FS.Seek(10, SeekOrigin.Begin)
            Dim FNlen As Integer = ReadBlockLength(BR, FS)
            Dim Tbuf(FNlen - 1) As Byte

            ii = 4
            FS.Read(Tbuf, 0, Tbuf.Length)
            ' The setup is saved to FNameDefaultSetup as well, but it is parsed from the Tbuf
            ' bytes directly.
            BytesToFile(FNameDefaultSetup, Tbuf)
            ii = ii + Tbuf.Length
            FileSetupReadXML(Tbuf, Sin, SHM_BELMEZA_in, SHM_Gen_in, SHM_Gen_TRHPressure_in)
        End If

        BR.Close()
        FS.Close()
        BR = Nothing
        FS = Nothing
        ' Both mode 1 and mode 2 count as success.
        If mode Then
            rVal = True
        Else
            rVal = False
        End If
        Return rVal
    End Function
    ''' <summary>
    ''' Fetches the Operating_System attachment and writes it to fName. It returns True only after
    ''' that write. A negative NdxAT, or any exception, gives False.
    ''' </summary>
    Public Function GetInstrumentCertificate(ByVal NdxAT As Integer, ByVal fName As String) As Boolean
        Dim SaverAR As SaverAPI.SaverAttachment
        Dim GotAttach As Boolean = False

        Try
            If NdxAT >= 0 Then
                SaverAR = S.cSaver.GetAttachment(SaverAPI.SaverAttachmentType.PD7_S_Operating_System)
                If SaverAR Is Nothing Or SaverAR.fileSize Is Nothing Then
                    GotAttach = False
                Else
                    BytesToFile(fName, SaverAR.fileContent)
                    GotAttach = True
                End If
            End If
        Catch ex As Exception
            GotAttach = False
        End Try
        Return GotAttach

    End Function

End Module
