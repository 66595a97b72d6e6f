' Saves application defaults to an XML file and loads them back, reads and writes whole files as
' arrays, saves JPEG images at a chosen quality, and packs or unpacks an instrument storage
' attachment. FileAppDefaultsWriteXML writes element names and groups that FileAppDefaultsReadXML
' later looks up as DataSet tables, so the two must change together. AttachmentBuildFromFiles
' packs the setup file and up to two image files into one byte array. AttachmentDecodeToFiles
' reverses that layout, writing the pieces to disk and reloading the setup before it reads the
' images. GetInstrumentAttachment and DecodeSXD pass that decoder an attachment taken from the
' instrument or from an open data file.
Imports System.IO
Imports System.Xml

Partial Module SaverX_Module2
    ''' <summary>
    ''' Copies each settings group from the XML into shared module state, and a missing file leaves
    ''' the current settings untouched. Because On Error Resume Next is active, a missing table, row
    ''' or column skips only the failing statement, so a partial file keeps the earlier values for
    ''' any absent fields.
    ''' </summary>
    Public Sub FileAppDefaultsReadXML(ByVal FName As String)

        If IO.File.Exists(FName) = False Then Exit Sub

        Dim DS As New DataSet
        Dim rowDefs, rowUnits, rowGPS, rowNet, rowTxTopics As DataRow
        Dim TopicCount, i, MUnitIDCount As Integer
        On Error Resume Next

        ' ReadXml infers one DataTable per grouping element, so each group below is addressed as a
        ' table named after its element and read from its first row.
        DS.ReadXml(FName)

        rowDefs = DS.Tables("Defaults").Rows(0)
        FNameEventDatabase = rowDefs!Database_Filename
        PathGPSmap = rowDefs!GPSmapPath

        Defaults.AutoZero = rowDefs!AutoZero
        Defaults.VibMeanRemoval = rowDefs!VibMeanRemoval
        Defaults.SoftFilterType = rowDefs!SoftFilterType
        Defaults.SoftFilterFreq = rowDefs!SoftFilterFreq
        Defaults.SRStype = rowDefs!SRStype
        Defaults.SRSDamping = rowDefs!SRSDamping
        Defaults.DisplayPSDStatus = rowDefs!DisplayPSDStatus
        Defaults.DisplayQH_Pressure = rowDefs!DisplayQH_Pressure
        Defaults.DisplayQH_Altitude = rowDefs!DisplayQH_Altitude
        Defaults.DisplayQH_StaticOrientation = rowDefs!DisplayQH_StaticOrientation
        Defaults.Park_After_Read = rowDefs!Park_After_Read

        rowDefs = Nothing

        rowUnits = DS.Tables("DisplayUnits").Rows(0)
        ' Each SetUnit index pairs an element with a slot, and FileAppDefaultsWriteXML reads the
        ' same slots from U.Units, so both lists must keep matching indexes, for example
        ' Temperature at 6 and Energy at 5.
        U.SetUnit(0, rowUnits!Acceleration)
        U.SetUnit(1, rowUnits!DeltaV)
        U.SetUnit(2, rowUnits!Displacement)
        U.SetUnit(6, rowUnits!Temperature)
        U.SetUnit(7, rowUnits!RH)
        U.SetUnit(8, rowUnits!Speed)
        U.SetUnit(5, rowUnits!Energy)
        U.SetUnit(3, rowUnits!Force)
        U.SetUnit(4, rowUnits!Mass)
        U.SetUnit(9, rowUnits!Pressure)
        U.SetUnit(10, rowUnits!Altitude)
        rowUnits = Nothing

        rowGPS = DS.Tables("GPSexport").Rows(0)
        ' CSng parses the stored text with the current culture, the same culture the writer used
        ' when it turned these Singles into text; a value that fails to convert leaves the
        ' previous default in place.
        Defaults.GPS_TiltAngle = CSng(rowGPS!GPS_TiltAngle)
        Defaults.GPS_SideAngle = CSng(rowGPS!GPS_SideAngle)
        Defaults.GPS_FollowRange = CSng(rowGPS!GPS_FollowRange)
        Defaults.GPS_TopTen = rowGPS!GPS_TopTen
        Defaults.GPS_Events_Vib = rowGPS!GPS_Events_Vib
        Defaults.GPS_Events_Shock = rowGPS!GPS_Events_Shock
        Defaults.GPS_Events_Drop = rowGPS!GPS_Events_Drop
        Defaults.GPS_VGain_Vib = CSng(rowGPS!GPS_VGain_Vib)
        Defaults.GPS_VGain_Shock = CSng(rowGPS!GPS_VGain_Shock)
        Defaults.GPS_VGain_Drop = CSng(rowGPS!GPS_VGain_Drop)
        rowGPS = Nothing

        ' The network group is optional, and when its table has no rows the current broker
        ' settings stay as they are.
        If DS.Tables("SetupNetwork").Rows.Count > 0 Then
            rowNet = DS.Tables("SetupNetwork").Rows(0)
            S.SetupNetwork.mqttServerURL = rowNet!serverURL
            ' XmlConvert parses the port with culture-invariant rules, matching the
            ' XmlConvert.ToString used on write.
            S.SetupNetwork.mqttServerPort = XmlConvert.ToInt32(rowNet!serverPort)
            S.SetupNetwork.mqttServerUserName = rowNet!serverUsername
            S.SetupNetwork.mqttServerPassword = rowNet!serverPassword
            rowNet = Nothing
        End If

        ' The loop is driven by the stored count, not by the number of txTopic rows, so the writer
        ' must emit a count that agrees with its rows; with a count of zero the loop does not run.
        TopicCount = DS.Tables("TxTopics").Rows(0)!TxTopicCount
        ' A new table replaces any earlier one, and S.SetupTopics is emptied first, so afterwards
        ' it holds only the topics flagged subscribed in this file.
        Tx_Topics = New DataTable("topics")
        Tx_Topics.Columns.Add(New DataColumn("topic", GetType(System.String)))
        Tx_Topics.Columns.Add(New DataColumn("subscribed", GetType(System.Boolean)))
        Tx_Topics.Clear()
        S.SetupTopics.Clear()
        For i = 0 To TopicCount - 1
            rowTxTopics = DS.Tables("txTopic").Rows(i)
            Tx_Topics.Rows.Add(rowTxTopics!topic, rowTxTopics!subscribed)
            ' The subscribed value arrives as the text True or False that the writer produced, and
            ' the If converts it to Boolean.
            If rowTxTopics!subscribed Then S.SetupTopics.Add(rowTxTopics!topic)
            rowTxTopics = Nothing
        Next

        ' Monitored units follow the same pattern as topics: a count, then that many MUnitID rows,
        ' with the monitored ones collected into S.SetupMonitoredUnits.
        MUnitIDCount = DS.Tables("MUnitIDs").Rows(0)!MUnitIDCount
        MUnitIDs = New DataTable("MUnitID")
        MUnitIDs.Columns.Add(New DataColumn("unitid", GetType(System.String)))
        MUnitIDs.Columns.Add(New DataColumn("monitored", GetType(System.Boolean)))
        MUnitIDs.Clear()
        S.SetupMonitoredUnits.Clear()
        For i = 0 To MUnitIDCount - 1
            Dim rowMUnitIDs = DS.Tables("MUnitID").Rows(i)
            MUnitIDs.Rows.Add(rowMUnitIDs!unitid, rowMUnitIDs!monitored)
            If rowMUnitIDs!monitored Then S.SetupMonitoredUnits.Add(rowMUnitIDs!unitid)
            rowMUnitIDs = Nothing
        Next

        DS = Nothing

    End Sub

    ''' <summary>
    ''' Writes every group with the element names FileAppDefaultsReadXML looks up, replacing any
    ''' existing file. Non-string values pass through implicit string conversion, so Booleans become
    ''' True or False and Singles use the current culture. Only the port goes through XmlConvert.
    ''' </summary>
    Public Sub FileAppDefaultsWriteXML(ByVal FName As String)
        Dim i As Integer
        If IO.File.Exists(FName) Then IO.File.Delete(FName)
        Dim xmlOut As New XmlTextWriter(FName, System.Text.Encoding.UTF8)
        xmlOut.Formatting = Formatting.Indented
        xmlOut.Indentation = 2
        xmlOut.QuoteChar = ControlChars.Quote
        xmlOut.WriteStartDocument()
        xmlOut.WriteComment("SolmeTor Application Default File")
        ' Now is formatted with the current culture, and the reader never reads this comment back.
        xmlOut.WriteComment("Created: " & Now)
        xmlOut.WriteStartElement("SolmeTor")

        xmlOut.WriteStartElement("Defaults")
        xmlOut.WriteElementString("Database_Filename", FNameEventDatabase)
        xmlOut.WriteElementString("GPSmapPath", PathGPSmap)
        xmlOut.WriteElementString("AutoZero", Defaults.AutoZero)
        xmlOut.WriteElementString("VibMeanRemoval", Defaults.VibMeanRemoval)
        xmlOut.WriteElementString("SoftFilterType", Defaults.SoftFilterType)
        xmlOut.WriteElementString("SoftFilterFreq", Defaults.SoftFilterFreq)
        xmlOut.WriteElementString("SRStype", Defaults.SRStype)
        xmlOut.WriteElementString("SRSDamping", Defaults.SRSDamping)
        xmlOut.WriteElementString("DisplayPSDStatus", Defaults.DisplayPSDStatus)
        xmlOut.WriteElementString("DisplayQH_Pressure", Defaults.DisplayQH_Pressure)
        xmlOut.WriteElementString("DisplayQH_Altitude", Defaults.DisplayQH_Altitude)
        xmlOut.WriteElementString("DisplayQH_StaticOrientation", Defaults.DisplayQH_StaticOrientation)
        xmlOut.WriteElementString("Park_After_Read", Defaults.Park_After_Read)
        xmlOut.WriteEndElement()

        xmlOut.WriteStartElement("DisplayUnits")
        xmlOut.WriteElementString("Acceleration", U.Units(0).UnitMode)
        xmlOut.WriteElementString("DeltaV", U.Units(1).UnitMode)
        xmlOut.WriteElementString("Displacement", U.Units(2).UnitMode)
        xmlOut.WriteElementString("Temperature", U.Units(6).UnitMode)
        xmlOut.WriteElementString("RH", U.Units(7).UnitMode)
        xmlOut.WriteElementString("Speed", U.Units(8).UnitMode)
        xmlOut.WriteElementString("Energy", U.Units(5).UnitMode)
        xmlOut.WriteElementString("Force", U.Units(3).UnitMode)
        xmlOut.WriteElementString("Mass", U.Units(4).UnitMode)
        xmlOut.WriteElementString("Pressure", U.Units(9).UnitMode)
        xmlOut.WriteElementString("Altitude", U.Units(10).UnitMode)
        xmlOut.WriteEndElement()


        xmlOut.WriteStartElement("GPSexport")
        xmlOut.WriteElementString("GPS_TiltAngle", Defaults.GPS_TiltAngle)
        xmlOut.WriteElementString("GPS_SideAngle", Defaults.GPS_SideAngle)
        xmlOut.WriteElementString("GPS_FollowRange", Defaults.GPS_FollowRange)
        xmlOut.WriteElementString("GPS_TopTen", Defaults.GPS_TopTen)
        xmlOut.WriteElementString("GPS_Events_Vib", Defaults.GPS_Events_Vib)
        xmlOut.WriteElementString("GPS_Events_Shock", Defaults.GPS_Events_Shock)
        xmlOut.WriteElementString("GPS_Events_Drop", Defaults.GPS_Events_Drop)
        xmlOut.WriteElementString("GPS_VGain_Vib", Defaults.GPS_VGain_Vib)
        xmlOut.WriteElementString("GPS_VGain_Shock", Defaults.GPS_VGain_Shock)
        xmlOut.WriteElementString("GPS_VGain_Drop", Defaults.GPS_VGain_Drop)
        xmlOut.WriteEndElement()

        Dim SetupNetwork As SaverAPI.SaverNetworkConfiguration = S.SetupNetwork

        xmlOut.WriteStartElement("SetupNetwork")
        xmlOut.WriteElementString("serverURL", SetupNetwork.mqttServerURL)
        xmlOut.WriteElementString("serverPort", XmlConvert.ToString(SetupNetwork.mqttServerPort))
        xmlOut.WriteElementString("serverUsername", SetupNetwork.mqttServerUserName)
        xmlOut.WriteElementString("serverPassword", SetupNetwork.mqttServerPassword)
        xmlOut.WriteEndElement()
        SetupNetwork = Nothing


        ' When no topic table has been built yet, a zero count is written so the reader's loop
        ' does nothing. Otherwise the count comes first, then one txTopic element per row, tagged
        ' with its position as topicID.
        If Tx_Topics Is Nothing Then
            xmlOut.WriteStartElement("TxTopics")
            xmlOut.WriteElementString("TxTopicCount", 0)
            xmlOut.WriteEndElement()
        Else

            xmlOut.WriteStartElement("TxTopics")
            xmlOut.WriteElementString("TxTopicCount", Tx_Topics.Rows.Count)
            xmlOut.WriteEndElement()

            For i = 0 To Tx_Topics.Rows.Count - 1
                xmlOut.WriteStartElement("txTopic")
                xmlOut.WriteElementString("topicID", i)
                xmlOut.WriteElementString("topic", Tx_Topics.Rows(i).Item("topic"))
                xmlOut.WriteElementString("subscribed", Tx_Topics.Rows(i).Item("subscribed"))
                xmlOut.WriteEndElement()
            Next
        End If

        ' Same layout as the topics: a count element, then one MUnitID element per row, with its
        ' position stored as unit.
        If MUnitIDs Is Nothing Then
            xmlOut.WriteStartElement("MUnitIDs")
            xmlOut.WriteElementString("MUnitIDCount", 0)
            xmlOut.WriteEndElement()
        Else

            xmlOut.WriteStartElement("MUnitIDs")
            xmlOut.WriteElementString("MUnitIDCount", MUnitIDs.Rows.Count)
            xmlOut.WriteEndElement()

            For i = 0 To MUnitIDs.Rows.Count - 1
                xmlOut.WriteStartElement("MUnitID")
                xmlOut.WriteElementString("unit", i)
                xmlOut.WriteElementString("unitid", MUnitIDs.Rows(i).Item("unitid"))
                xmlOut.WriteElementString("monitored", MUnitIDs.Rows(i).Item("monitored"))
                xmlOut.WriteEndElement()
            Next
        End If

        ' Ends the root element; Close then flushes the writer and releases the file.
        xmlOut.WriteEndElement() 'SolmeTor
        xmlOut.WriteEndDocument()
        xmlOut.Close()
    End Sub

    ''' <summary>
    ''' Reads the file as consecutive 4-byte Singles in the BinaryReader's little-endian format. The
    ''' loop stops once fewer than four bytes remain, so a 14-byte file yields three values and its
    ''' last two bytes are ignored.
    ''' </summary>
    Public Sub FileToSingles(ByVal Fname As String, ByRef Buf() As Single)
        Dim filestream As New IO.FileStream(Fname, IO.FileMode.Open)
        Dim myBinaryReader As New BinaryReader(filestream)
        ReDim Buf((filestream.Length - 1) / 4)
        Dim index As Integer
        filestream.Seek(0, SeekOrigin.Begin)
        While filestream.Position <= filestream.Length - 4
            Buf(index) = myBinaryReader.ReadSingle
            index += 1
        End While
        filestream.Close()
        filestream = Nothing
        myBinaryReader = Nothing
    End Sub

    ''' <summary>
    ''' Buf is resized to the file's length and filled with a single Read call, and a zero-length
    ''' file gives an empty array.
    ''' </summary>
    Public Sub FileToBytes(ByVal Fname As String, ByRef Buf() As Byte)
        Dim filestream As New IO.FileStream(Fname, IO.FileMode.Open, IO.FileAccess.Read)
        ReDim Buf(filestream.Length - 1)
        filestream.Seek(0, SeekOrigin.Begin)
        filestream.Read(Buf, 0, filestream.Length)
        filestream.Close()
        filestream = Nothing
    End Sub

    ''' <summary>
    ''' FileMode.Create truncates an existing file, so the file ends up holding exactly the bytes of
    ''' Buf.
    ''' </summary>
    Public Sub BytesToFile(ByVal Fname As String, ByRef Buf() As Byte)
        Dim filestream As New IO.FileStream(Fname, IO.FileMode.Create)
        filestream.Seek(0, SeekOrigin.Begin)
        filestream.Write(Buf, 0, Buf.Length)
        filestream.Close()
        filestream = Nothing
    End Sub

    ''' <summary>
    ''' lCompression is passed to the encoder as the JPEG quality level, on the usual 0 to 100
    ''' scale, where higher values give better images and larger files.
    ''' </summary>
    Public Sub File_SaveJPGWithCompression(image As Image, szFileName As String, lCompression As Long)
        Dim params As Imaging.EncoderParameters
        Dim jgpEncoder As Imaging.ImageCodecInfo
        params = New Imaging.EncoderParameters(1)                           ' One element
        params.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.Quality, lCompression)
        jgpEncoder = Imaging_GetEncoderInfo("image/jpeg")
        image.Save(szFileName, jgpEncoder, params)
    End Sub
    ''' <summary>
    ''' Scans the encoders that GDI+ reports and returns the first one whose MimeType string equals
    ''' mimeType exactly.
    ''' </summary>
    Private Function Imaging_GetEncoderInfo(ByVal mimeType As String) As Imaging.ImageCodecInfo
        Dim j As Integer
        Dim encoders() As Imaging.ImageCodecInfo
        encoders = Imaging.ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length
            If (encoders(j).MimeType = mimeType) Then
                Return encoders(j)
            End If
        Next j
        Return Nothing
    End Function

    ''' <summary>
    ''' Layout: ten marker bytes 0 to 9, then a 4-byte little-endian Int32 length and the setup file
    ''' bytes, then a length and bytes for image 1 and for image 2 when the setup names them, length
    ''' 0 when the local file is missing.
    ''' </summary>
    Public Sub AttachmentBuildFromFiles(ByRef Buf() As Byte)
        ' The sections are gathered in a memory stream and copied into Buf at the end. The writer
        ' and direct stream writes target the same stream, so each Int32 length prefix lands just
        ' before the bytes it describes.
        Dim AttachStream As New IO.MemoryStream
        Dim myBinaryWriter As New BinaryWriter(AttachStream)
        Dim i As Integer
        Dim FName As String
        Dim ImageFileName As String
        'Build Attachment...
        AttachStream.Seek(0, SeekOrigin.Begin)
        ' Buf first holds the marker block, values 0 through 9, which AttachmentDecodeToFiles
        ' checks before it decodes anything else.
        ReDim Buf(9)
        For i = 0 To 9
            Buf(i) = i
        Next
        AttachStream.Write(Buf, 0, 10)
        ' FileToBytes resizes Buf to the setup file, so Buf.Length is the correct prefix for the
        ' bytes written next.
        FileToBytes(FNameDefaultSetup, Buf)
        myBinaryWriter.Write(Buf.Length)
        AttachStream.Write(Buf, 0, Buf.Length)
        ImageFileName = S.TripText.ImageFile1
        ' An image section exists only when the setup names an image. Its local copy is named
        ' ImageFile1 plus the last three characters of that name, so photo.jpg maps to
        ' ImageFile1.jpg. A missing local copy still gets a zero length so the decoder stays
        ' aligned.
        If ImageFileName <> "" Then
            FName = "ImageFile1." + ImageFileName.Substring(ImageFileName.Length - 3, 3)
            If IO.File.Exists(FName) Then
                FileToBytes(FName, Buf)
                myBinaryWriter.Write(Buf.Length)
                AttachStream.Write(Buf, 0, Buf.Length)
            Else
                myBinaryWriter.Write(CInt(0))
            End If
        End If
        ImageFileName = S.TripText.ImageFile2
        If ImageFileName <> "" Then
            FName = "ImageFile2." + ImageFileName.Substring(ImageFileName.Length - 3, 3)
            If IO.File.Exists(FName) Then
                FileToBytes(FName, Buf)
                myBinaryWriter.Write(Buf.Length)
                AttachStream.Write(Buf, 0, Buf.Length)
            Else
                myBinaryWriter.Write(CInt(0))
            End If
        End If
        ' Buf is reused for the result: it is resized to the whole stream and filled from the
        ' stream's start, replacing the last file read into it.
        ReDim Buf(AttachStream.Length - 1)
        AttachStream.Seek(0, SeekOrigin.Begin)
        AttachStream.Read(Buf, 0, AttachStream.Length)
        myBinaryWriter.Close()
        AttachStream.Close()
        myBinaryWriter = Nothing
        AttachStream = Nothing
    End Sub

    ''' <summary>
    ''' Returns False after restoring defaults when Buf is Nothing, the markers do not match, or the
    ''' setup length does not fit; GetInstrumentAttachment then saves those defaults. On success the
    ''' setup bytes go to FNameDefaultSetup, are reloaded through FileSetupReadXML, and any image
    ''' sections are written to ImageFile1 and ImageFile2 files.
    ''' </summary>
    Public Function AttachmentDecodeToFiles(ByRef Buf() As Byte) As Boolean
        Dim AttachStream As New IO.MemoryStream
        Dim myBinaryReader As New BinaryReader(AttachStream)
        Dim i As Integer
        Dim FLength As Integer
        Dim FName As String
        Dim BufFile() As Byte
        Dim index As Integer
        Dim AttachOK As Boolean
        AttachOK = True
        If Buf Is Nothing Then
            MsgBox("The Flash Storage Area in the Instrument does not appear to be in the correct format for a SolmeTor storage object..." + vbCrLf + "Restoring default setup information...", MsgBoxStyle.Information, "Decode Instrument Storage Attachment...")
            S.DefaultSetup()
            AttachOK = False
        End If
        If AttachOK Then
            AttachStream.Seek(0, SeekOrigin.Begin)
            ' Buf is copied into the stream so the reader can walk the sections. The marker test
            ' reads Buf directly and also fails when Buf holds fewer than ten bytes.
            AttachStream.Write(Buf, 0, Buf.Length)
            AttachStream.Seek(0, SeekOrigin.Begin)
            For i = 0 To 9
                If i >= Buf.Length OrElse Buf(i) <> i Then
                    MsgBox("The Flash Storage Area in the Instrument does not appear to be in the correct format for a SolmeTor storage object..." + vbCrLf + "Restoring default setup information...", MsgBoxStyle.Information, "Decode Instrument Storage Attachment...")
                    S.DefaultSetup()
                    AttachOK = False
                    Exit For
                End If
            Next
        End If
        If AttachOK Then
            AttachStream.Seek(10, SeekOrigin.Begin)
            FLength = myBinaryReader.ReadInt32
            ' The setup length must fit in the bytes left after its prefix. For example, a 30-byte
            ' buffer leaves 16 bytes after the 10 markers and the 4-byte length, so any length
            ' above 16 is rejected.
            If FLength < 0 OrElse FLength > AttachStream.Length - AttachStream.Position Then
                MsgBox("The Flash Storage Area in the Instrument does not appear to be in the correct format for a SolmeTor storage object..." + vbCrLf + "Restoring default setup information...", MsgBoxStyle.Information, "Decode Instrument Storage Attachment...")
                S.DefaultSetup()
                AttachOK = False
            End If
        End If
        If AttachOK Then
            ReDim BufFile(FLength - 1)
            index = 4
            AttachStream.Read(BufFile, 0, BufFile.Length)
            BytesToFile(FNameDefaultSetup, BufFile)
            index += BufFile.Length
            ' The setup must be reloaded before the image sections, because whether each section
            ' exists is decided by ImageFile1 and ImageFile2 in this new setup, the same test the
            ' builder used.
            FileSetupReadXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)
            ' Old .jpg copies are removed first, so an image that is absent from this attachment
            ' does not leave an outdated file behind.
            IO.File.Delete("ImageFile1.jpg")
            IO.File.Delete("ImageFile2.jpg")
            ' A section is read only while bytes remain. A zero length consumes its prefix but
            ' writes no file. A length that overruns the buffer seeks to the end, which also skips
            ' the second image.
            If AttachStream.Position < AttachStream.Length Then
                If S.TripText.ImageFile1 <> "" Then
                    FName = S.TripText.ImageFile1
                    FLength = myBinaryReader.ReadInt32
                    If FLength >= 0 AndAlso FLength <= AttachStream.Length - AttachStream.Position Then
                        ReDim BufFile(FLength - 1)
                        index += 4
                        AttachStream.Read(BufFile, 0, BufFile.Length)
                        If FLength > 0 Then BytesToFile("ImageFile1." + FName.Substring(FName.Length - 3, 3), BufFile)
                        index += BufFile.Length
                    Else
                        AttachStream.Seek(0, SeekOrigin.End)
                    End If
                End If
            End If
            ' Image 2 is read only after image 1's section, in the same order the builder packed
            ' them. Because the builder wrote nothing for an unnamed image 1, skipping it here
            ' keeps the two aligned.
            If AttachStream.Position < AttachStream.Length Then
                If S.TripText.ImageFile2 <> "" Then
                    FName = S.TripText.ImageFile2
                    FLength = myBinaryReader.ReadInt32
                    If FLength >= 0 AndAlso FLength <= AttachStream.Length - AttachStream.Position Then
                        ReDim BufFile(FLength - 1)
                        index += 4
                        AttachStream.Read(BufFile, 0, BufFile.Length)
                        If FLength > 0 Then BytesToFile("ImageFile2." + FName.Substring(FName.Length - 3, 3), BufFile)
                        index += BufFile.Length
                    End If
                End If
            End If
        End If

        ' Closing the reader also closes the memory stream, so the Close that follows has no
        ' further effect.
        myBinaryReader.Close()
        AttachStream.Close()
        myBinaryReader = Nothing
        AttachStream = Nothing

        Return AttachOK
    End Function

    ''' <summary>
    ''' Fetches the stored attachment from the instrument and decodes it. When decoding falls back
    ''' to defaults, those defaults are written to FNameDefaultSetup so the file matches memory.
    ''' TmpBuf starts as a single zero byte, so if the transfer leaves it unchanged it fails the
    ''' marker check at index 1 and the defaults are restored.
    ''' </summary>
    Public Sub GetInstrumentAttachment()

        Dim TmpBuf(0) As Byte
        Try
            HighLevel_GetAttachment(TmpBuf)
            If AttachmentDecodeToFiles(TmpBuf) = False Then
                FileSetupSaveXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)
            End If
        Catch
            MsgBox("Having Trouble Retrieving the User Setup from the Instrument..." + vbCrLf + Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' A first call with True returns the attachment length. TmpBytes is then sized to that length,
    ''' and the transfer is tried up to five times, with length and offset reset before each retry.
    ''' A nonzero Status counts as success. A failed first call or a zero length leaves TmpBytes as
    ''' it was passed in.
    ''' </summary>
    Public Sub HighLevel_GetAttachment(ByRef TmpBytes() As Byte)
        Dim j, Status As Integer
        Dim Length, offset As Integer

        Status = S.SaverX_Com_GetAttachment(True, Length, offset, TmpBytes)
        If Status Then
            If Length > 0 Then
                ReDim TmpBytes(Length - 1)
                Status = 0
                For j = 1 To 5
                    If j > 1 Then
                        Length = TmpBytes.Length
                        offset = 0
                    End If
                    Status = S.SaverX_Com_GetAttachment(False, Length, offset, TmpBytes)
                    If Status Then Exit For
                Next
                If Status = False Then
                    ' Reached only when all five attempts fail, and it shows the last status and
                    ' offset.
                    MsgBox("Get Attachment: " & CStr(Status) & ", " & CStr(offset))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the directory of an open data file, copies out the unit details and the two event
    ''' counts, then extracts the stored attachment and decodes it to the setup and image files.
    ''' Img1 and Img2 are filled by reading back the image files the decoder just wrote. Any
    ''' exception ends the routine silently and leaves the outputs filled so far.
    ''' </summary>
    Public Sub DecodeSXD(ByVal FS As FileStream, ByRef UnitDetails As SaverXDataReader.SaverXDataReaderClass.Instrument_Details, ByRef EventCount_Sig As Integer, ByRef EventCount_Timer As Integer, ByRef ISet() As Byte, ByRef Img1() As Byte, ByRef Img2() As Byte)
        Dim SXD_Obj As New SaverXDataReader.SaverXDataReaderClass
        Dim ImageFileName As String
        Try
            SXD_Obj.File_Directory(FS)
            With UnitDetails
                .UnitID = SXD_Obj.Instrument.UnitID
                .UnitType = SXD_Obj.Instrument.UnitType
                .FirmwareRev = SXD_Obj.Instrument.FirmwareRev
                .BootCodeRev = SXD_Obj.Instrument.BootCodeRev
                .HardwareRev = SXD_Obj.Instrument.HardwareRev
            End With

            EventCount_Sig = SXD_Obj.EventCount(0)
            EventCount_Timer = SXD_Obj.EventCount(1)

            'Setup and Image files are saved in seperate files and read from their seperate files.
            'Therefore the setup and image Byte() are setup to discard and use the File() methods.
            SXD_Obj.ExtractAttachment(FS, ISet)
            ' The result is ignored. If the attachment is rejected, defaults are restored, and the
            ' image names in S.TripText then decide which image files are read below.
            AttachmentDecodeToFiles(ISet)
            ImageFileName = S.TripText.ImageFile1
            If ImageFileName <> "" Then
                FileToBytes("ImageFile1." + ImageFileName.Substring(ImageFileName.Length - 3, 3), Img1)
            End If
            ImageFileName = S.TripText.ImageFile2
            If ImageFileName <> "" Then
                FileToBytes("ImageFile2." + ImageFileName.Substring(ImageFileName.Length - 3, 3), Img2)
            End If
        Catch
        End Try

    End Sub
End Module
