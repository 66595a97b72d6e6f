' Loads a saved device setup from an XML stream into a SaverXCom object and two safety-level
' DataSets. The XML is read into an untyped DataSet. The first row of each of the SetupGen,
' SetupCell, SetupGPS, TripText and Gateways tables is then copied field by field, and
' ChannelDetail rows go by position into the channel entries already held in SetupIn.SetupChans.
' The SHM data sets are first rebuilt from SaverX_SimpleHealth defaults and then overwritten with
' the file's rows where the needed tables exist. After the XML is read, errors are skipped one
' statement at a time, so a value that is missing or fails to convert leaves its target with the
' value it had before.
Imports SaverXHardware
Imports System.Data
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX
Imports System.Net
Imports System.IO
Imports System.Xml
Imports SaverAPI
Imports SaverXDataReader.SaverMsgStandards
Imports System.Drawing
Imports RenderWorld


Partial Module SaverX_Module2

#Region "FILE TX and RX"
    ''' <summary>
    ''' FStream must be positioned at the start of DataSet XML. ReadXml infers tables and columns
    ''' from the elements, so values arrive as strings unless the XML carries a schema. SetupIn is
    ''' updated in place, while both SHM parameters are replaced with new DataSets that reach the
    ''' caller through ByRef.
    ''' </summary>
    Public Sub FileSetupReadXML(ByVal FStream As Stream, ByRef SetupIn As SaverXCom, ByRef SHM_BELMEZA_In As DataSet, ByRef SHM_Gen_In As DataSet)
        Dim CD As Setup_ChannelDetail ' Just holds one channel set at a time
        Dim i, nchans As Integer
        Dim DS As New DataSet
        Dim ShmRow, GenShmRow As DataRow, SHM_BELMEZA_SGT_CD_Row, SHM_Gen_CHDET_Row As DataRow

        '================================================================================================================================
        'Read the Dataset XML
        DS.ReadXml(XmlReader.Create(FStream, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing}))
        '================================================================================================================================
        On Error Resume Next
        ' From here on On Error Resume Next is in force. A statement that throws, for a missing
        ' table or column, a DBNull cell or text that will not parse, is skipped and the next one
        ' runs. Errors raised inside ReadXml above still reach the caller.
        Dim SetupGen, SetupCell, SetupGPS As DataRow
        ' Only the first row of each settings table is read. If SetupGen is absent this line fails
        ' and SetupGen stays Nothing, so every SetupGen assignment below is skipped and those
        ' fields keep their earlier values.
        SetupGen = DS.Tables("SetupGen").Rows(0)
        '================================================================================================================================
        'General Setup
        SetupIn.SetupGen.DataFormat = XmlConvert.ToSingle(SetupGen("DataFormat"))
        ' XmlConvert parses the invariant XML form, so "0.5" reads the same under any machine
        ' locale. The numeric general values are parsed as Single, so "2500" becomes 2500.0.
        SetupIn.SetupGen.StartMethod = XmlConvert.ToSingle(SetupGen("StartMethod"))
        SetupIn.SetupGen.PushButton = XmlConvert.ToSingle(SetupGen("PushButton"))
        SetupIn.SetupGen.SigMemoryProtection = XmlConvert.ToSingle(SetupGen("SigMemoryProtection"))
        SetupIn.SetupGen.SigSampleRate = XmlConvert.ToSingle(SetupGen("SigSampleRate"))
        SetupIn.SetupGen.SigMaxEventCnt = XmlConvert.ToSingle(SetupGen("SigMaxEventCnt"))
        SetupIn.SetupGen.SigSamplePreCount = XmlConvert.ToSingle(SetupGen("SigSamplePreCount"))
        SetupIn.SetupGen.SigSamplePostCount = XmlConvert.ToSingle(SetupGen("SigSamplePostCount"))
        SetupIn.SetupGen.SigMemoryPrecentage = XmlConvert.ToSingle(SetupGen("SigMemoryPrecentage"))
        SetupIn.SetupGen.TimerMemoryProtection = XmlConvert.ToSingle(SetupGen("TimerMemoryProtection"))
        SetupIn.SetupGen.TimerSampleRate = XmlConvert.ToSingle(SetupGen("TimerSampleRate"))
        SetupIn.SetupGen.TimerMaxEventCnt = XmlConvert.ToSingle(SetupGen("TimerMaxEventCnt"))
        SetupIn.SetupGen.TimerModeWakeupInterval = XmlConvert.ToSingle(SetupGen("TimerModeWakeupInterval"))
        SetupIn.SetupGen.TimerSampleCount = XmlConvert.ToSingle(SetupGen("TimerSampleCount"))
        SetupIn.SetupGen.SigTrigSamplCnt = XmlConvert.ToSingle(SetupGen("SigTrigSamplCnt"))
        SetupIn.SetupGen.SigTempRH = XmlConvert.ToSingle(SetupGen("SigTempRH"))
        SetupIn.SetupGen.TimerTempRH = XmlConvert.ToSingle(SetupGen("TimerTempRH"))
        SetupIn.SetupGen.TimerTempAlarm = XmlConvert.ToSingle(SetupGen("TimerTempAlarm"))
        SetupIn.SetupGen.TimerTempAlarmHi = XmlConvert.ToSingle(SetupGen("TimerTempAlarmHi"))
        SetupIn.SetupGen.TimerTempAlarmLo = XmlConvert.ToSingle(SetupGen("TimerTempAlarmLo"))
        SetupIn.SetupGen.TimerTempAlarmCnt = XmlConvert.ToSingle(SetupGen("TimerTempAlarmCnt"))
        SetupIn.SetupGen.TimerRHAlarm = XmlConvert.ToSingle(SetupGen("TimerRHAlarm"))
        SetupIn.SetupGen.TimerRHAlarmHi = XmlConvert.ToSingle(SetupGen("TimerRHAlarmHi"))
        SetupIn.SetupGen.TimerRHAlarmLo = XmlConvert.ToSingle(SetupGen("TimerRHAlarmLo"))
        SetupIn.SetupGen.TimerRHAlarmCnt = XmlConvert.ToSingle(SetupGen("TimerRHAlarmCnt"))
        SetupIn.SetupGen.TimerPressureAlarm = XmlConvert.ToSingle(SetupGen("TimerPressureAlarm"))
        SetupIn.SetupGen.TimerPressureAlarmHi = XmlConvert.ToSingle(SetupGen("TimerPressureAlarmHi"))
        SetupIn.SetupGen.TimerPressureAlarmLo = XmlConvert.ToSingle(SetupGen("TimerPressureAlarmLo"))
        SetupIn.SetupGen.TimerPressureAlarmCnt = XmlConvert.ToSingle(SetupGen("TimerPressureAlarmCnt"))
        SetupIn.SetupGen.AuxDevices = XmlConvert.ToSingle(SetupGen("AuxDevices"))
        SetupIn.SetupGen.ExternalTrigger = XmlConvert.ToSingle(SetupGen("ExternalTrigger"))
        SetupIn.SetupGen.TestInput = XmlConvert.ToSingle(SetupGen("TestInput"))
        SetupIn.SetupGen.SettlingTime = XmlConvert.ToSingle(SetupGen("SettlingTime"))
        ' The phone number is assigned from the cell with no parsing, so it stays text.
        SetupIn.SetupGen.SMSPhoneNumber = SetupGen("SMSPhoneNumber")
        SetupIn.SetupGen.LED_HeartBeat = XmlConvert.ToSingle(SetupGen("LED_HeartBeat"))
        SetupIn.SetupGen.TimerTiltAlarm = XmlConvert.ToSingle(SetupGen("TimerTiltAlarm"))
        SetupIn.SetupGen.TimerTiltAlarmHi = XmlConvert.ToSingle(SetupGen("TimerTiltAlarmHi"))
        SetupIn.SetupGen.TimerTiltAlarmLo = XmlConvert.ToSingle(SetupGen("TimerTiltAlarmLo"))
        SetupIn.SetupGen.TimerTiltAlarmCnt = XmlConvert.ToSingle(SetupGen("TimerTiltAlarmCnt"))
        ' XmlConvert.ToBoolean accepts only "true", "false", "1" and "0". A value such as "True"
        ' throws, and the flag keeps its previous value.
        SetupIn.SetupGen.TX_Events = XmlConvert.ToBoolean(SetupGen("TX_Events"))
        SetupIn.SetupGen.TX_IncludeData = XmlConvert.ToBoolean(SetupGen("TX_IncludeData"))
        SetupIn.SetupGen.LED_LowBattery = XmlConvert.ToBoolean(SetupGen("LED_LowBattery"))
        SetupIn.SetupGen.LED_Network = XmlConvert.ToBoolean(SetupGen("LED_Network"))
        SetupIn.SetupGen.LED_SignalEvent = XmlConvert.ToBoolean(SetupGen("LED_SignalEvent"))
        SetupIn.SetupGen.LED_TimerEvent = XmlConvert.ToBoolean(SetupGen("LED_TimerEvent"))
        SetupGen = Nothing

        '================================================================================================================================
        'SaverCell Setup
        '================================================================================================================================
        If (DS.Tables("SetupCell").Rows.Count > 0) Then
            ' When the SetupCell table is absent, the test above and every read in this block fail
            ' and are skipped, so the cell settings keep their previous values. The GPS block
            ' below behaves the same way.
            SetupCell = DS.Tables("SetupCell").Rows(0)
            SetupIn.SetupCell.enableCell = XmlConvert.ToBoolean(SetupCell("enableCell"))
            ' Server address, topic, user name, password and APN are copied as they stand, with no
            ' conversion.
            SetupIn.SetupCell.serverURL = SetupCell("serverURL")
            ' XmlConvert.ToInt32 takes whole numbers only, so "8883" parses but "8883.0" throws
            ' and leaves the port unchanged.
            SetupIn.SetupCell.serverPort = XmlConvert.ToInt32(SetupCell("serverPort"))
            SetupIn.SetupCell.transmitTopic = SetupCell("transmitTopic")
            SetupIn.SetupCell.serverUsername = SetupCell("serverUsername")
            SetupIn.SetupCell.serverPassword = SetupCell("serverPassword")
            SetupIn.SetupCell.heartBeatInterval = XmlConvert.ToInt32(SetupCell("heartBeatInterval"))
            SetupIn.SetupCell.transmitRetryInterval = XmlConvert.ToInt32(SetupCell("transmitRetryInterval"))
            SetupIn.SetupCell.transmitOnPeriod = XmlConvert.ToInt32(SetupCell("transmitOnPeriod"))
            SetupIn.SetupCell.transmitMinimumPower = XmlConvert.ToInt32(SetupCell("transmitMinimumPower"))
            SetupIn.SetupCell.transmitRetryMode = XmlConvert.ToInt32(SetupCell("transmitRetryMode"))
            SetupIn.SetupCell.enableSignalEventTransmit = XmlConvert.ToBoolean(SetupCell("enableSignalEventTransmit"))
            ' Unlike the other numeric cell values, the transmit threshold is read as Single and
            ' can hold a fraction.
            SetupIn.SetupCell.thresholdSignalEventTransmit = XmlConvert.ToSingle(SetupCell("thresholdSignalEventTransmit"))
            SetupIn.SetupCell.cellSimApn = SetupCell("cellSimApn")
            SetupCell = Nothing
        End If


        '================================================================================================================================
        'SaverGPS Setup
        '================================================================================================================================
        If (DS.Tables("SetupGPS").Rows.Count > 0) Then
            SetupGPS = DS.Tables("SetupGPS").Rows(0)
            ' GPS interval, period, quality and power are read with ToInt32, so a fractional value
            ' in the file is skipped and the earlier setting stays.
            SetupIn.SetupGPS.enableGPS = XmlConvert.ToBoolean(SetupGPS("enableGPS"))
            SetupIn.SetupGPS.useExternalGPS = XmlConvert.ToBoolean(SetupGPS("useExternalGPS"))
            SetupIn.SetupGPS.gpsSampleInterval = XmlConvert.ToInt32(SetupGPS("gpsSampleInterval"))
            SetupIn.SetupGPS.gpsSamplePeriod = XmlConvert.ToInt32(SetupGPS("gpsSamplePeriod"))
            SetupIn.SetupGPS.gpsSampleQuality = XmlConvert.ToInt32(SetupGPS("gpsSampleQuality"))
            SetupIn.SetupGPS.gpsMinimumPower = XmlConvert.ToInt32(SetupGPS("gpsMinimumPower"))
            SetupIn.SetupGPS.syncSaverClockToGPS = XmlConvert.ToBoolean(SetupGPS("syncSaverClockToGPS"))
            SetupGPS = Nothing
        End If

        '================================================================================================================================
        'Channel Setup
        nchans = CInt(DS.Tables("Channels").Rows(0)("ChannelCount"))
        ' nchans starts at 0, so without a readable ChannelCount the loop does not run and no
        ' channel changes. Channels are filled by position: ChannelDetail row i goes into the
        ' SetupChans entry keyed by the string form of i.
        For i = 0 To nchans - 1
            ' Extra channels in the file are not loaded. If the file gives 10 and SetupChans holds
            ' 8, entries 0 to 7 are filled, then at i = 8 the message shows the count of 10 and
            ' the loop ends.
            If i > SetupIn.SetupChans.Count - 1 Then
                MsgBox(nchans.ToString & " channels found in this setup file...", , "Unexpected Channels...")
                Exit For
            Else
                CD = New Setup_ChannelDetail
                ' The entry is found by the key "0", "1" and so on, never by the ChannelID stored
                ' in the file row.
                CD = SetupIn.SetupChans.Item(CStr(i))
                '============================================================================================================================
                'Channel items
                Dim ChDetailRow As DataRow
                ' If ChannelDetail has fewer rows than nchans, this lookup fails and ChDetailRow
                ' stays Nothing, so that channel's fields are all left as they were.
                ChDetailRow = DS.Tables("ChannelDetail").Rows(i)
                ' ChannelID is read from the row and stored only. It does not choose which entry
                ' is filled.
                CD.ChannelID = CInt(ChDetailRow("ChannelID"))
                CD.InputCoupling = XmlConvert.ToSingle(ChDetailRow("InputCoupling"))
                CD.FullScaleRange = XmlConvert.ToSingle(ChDetailRow("FullScaleRange"))
                CD.FilterFreq_FourPole = XmlConvert.ToSingle(ChDetailRow("FilterFreq_FourPole"))
                CD.InputSensitivity = XmlConvert.ToSingle(ChDetailRow("InputSensitivity"))
                CD.IncludeInSignalModeDynamicGroup = XmlConvert.ToSingle(ChDetailRow("IncludeInSignalModeDynamicGroup"))
                CD.IncludeInSignalModeStaticGroup = XmlConvert.ToSingle(ChDetailRow("IncludeInSignalModeStaticGroup"))
                CD.IncludeInSignalModeTriggerGroup = XmlConvert.ToSingle(ChDetailRow("IncludeInSignalModeTriggerGroup"))
                CD.SignalModeTriggerHigh = XmlConvert.ToSingle(ChDetailRow("SignalModeTriggerHigh"))
                CD.SignalModeTriggerLow = XmlConvert.ToSingle(ChDetailRow("SignalModeTriggerLow"))
                CD.IncludeInTimerModeDynamicGroup = XmlConvert.ToSingle(ChDetailRow("IncludeInTimerModeDynamicGroup"))
                CD.IncludeInTimerModeStaticGroup = XmlConvert.ToSingle(ChDetailRow("IncludeInTimerModeStaticGroup"))
                CD.IncludeInAlarmGroup = XmlConvert.ToSingle(ChDetailRow("IncludeInAlarmGroup"))
                CD.AlarmHighThreshold = XmlConvert.ToSingle(ChDetailRow("AlarmHighThreshold"))
                CD.AlarmLowThreshold = XmlConvert.ToSingle(ChDetailRow("AlarmLowThreshold"))
                ' CStr throws on a DBNull cell, which ReadXml leaves when a row lacks an element
                ' its table has, so a missing description keeps the earlier text.
                CD.Description = CStr(ChDetailRow("Description"))
                ' VB keeps a local declared inside a loop without an initializer from one pass to
                ' the next. Clearing it here stops a failed row lookup in the next pass from
                ' reusing this channel's row.
                ChDetailRow = Nothing
            End If
        Next
        CD = Nothing
        '==============================================================================================================
        'Setting Up Trip
        SetupIn.TripText.DefaultText()
        Dim TripRow As DataRow
        ' DefaultText runs first, so any trip field that is missing from the file or holds DBNull
        ' keeps what DefaultText set.
        TripRow = DS.Tables("TripText").Rows(0)
        SetupIn.TripText.ShipTo = CStr(TripRow("ShipTo"))
        SetupIn.TripText.ShipFrom = CStr(TripRow("ShipFrom"))
        SetupIn.TripText.ShipVia = CStr(TripRow("ShipVia"))
        SetupIn.TripText.Notes = CStr(TripRow("Notes"))
        SetupIn.TripText.Message = CStr(TripRow("Message"))
        SetupIn.TripText.ProjectID = CStr(TripRow("ProjectID"))
        SetupIn.TripText.TripID = CStr(TripRow("TripID"))
        SetupIn.TripText.Country = CStr(TripRow("Country"))
        SetupIn.TripText.Region = CStr(TripRow("Region"))
        SetupIn.TripText.TransportType = CStr(TripRow("TransportType"))
        SetupIn.TripText.LoadingType = CStr(TripRow("LoadingType"))
        SetupIn.TripText.CargoDescription = CStr(TripRow("CargoDescription"))
        SetupIn.TripText.ImageFile1 = CStr(TripRow("ImageFile1"))
        SetupIn.TripText.ImageFile2 = CStr(TripRow("ImageFile2"))
        TripRow = Nothing
        Dim GWRow As DataRow


        '==============================================================================================================
        'Setting up defaults in case fields are missing -- REDUNDANT, but Harmless
        SetupIn.Gateways.DefaultValues()
        GWRow = DS.Tables("Gateways").Rows(0)

        ' Gateway values pass through CInt, which rounds fractional text to the nearest integer
        ' with halves going to the even one, so "2.5" gives 2 and "3.5" gives 4.
        SetupIn.Gateways.GatewayInUse = CInt(GWRow("GatewayInUse"))
        SetupIn.Gateways.TripLength = CInt(GWRow("TripLength"))
        SetupIn.Gateways.DropHtRng = CInt(GWRow("DropHtRng"))
        SetupIn.Gateways.ShockRng = CInt(GWRow("ShockRng"))
        SetupIn.Gateways.ShockRecordTime = CInt(GWRow("ShockRecordTime"))
        SetupIn.Gateways.VibFreqRng = CInt(GWRow("VibFreqRng"))
        SetupIn.Gateways.VibFreqLines = CInt(GWRow("VibFreqLines"))
        GWRow = Nothing
        '==============================================================================================
        'SHM Tables
        SHM_BELMEZA_In = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels()


        ' SHM_BELMEZA_In was already replaced by the defaults above, whatever the caller passed in.
        ' The file's rows replace those defaults only when both tables are present. With only one
        ' table present, the defaults stay.
        If DS.Tables.Contains("SHM_SegmentTypes") And DS.Tables.Contains("SHM_CHDetails") Then
            ' Both default tables are emptied so that the file's rows replace the defaults rather
            ' than add to them.
            SHM_BELMEZA_In.Tables("SHM_CHDetails").Rows.Clear()
            SHM_BELMEZA_In.Tables("SHM_SegmentTypes").Rows.Clear()

            For Each ShmRow In DS.Tables("SHM_SegmentTypes").Rows
                ' NewRow gives a row with the target table's columns and their defaults. It
                ' becomes part of the table only when Rows.Add runs below.
                SHM_BELMEZA_SGT_CD_Row = SHM_BELMEZA_In.Tables("SHM_SegmentTypes").NewRow
                ' IDs and names are copied as they come. The DataColumn types of SHM_BELMEZA_In decide
                ' how they are stored.
                SHM_BELMEZA_SGT_CD_Row("SegmentTypeID") = ShmRow("SegmentTypeID")
                SHM_BELMEZA_SGT_CD_Row("SegmentType") = ShmRow("SegmentType")
                SHM_BELMEZA_In.Tables("SHM_SegmentTypes").Rows.Add(SHM_BELMEZA_SGT_CD_Row)
            Next

            For Each ShmRow In DS.Tables("SHM_CHDetails").Rows
                SHM_BELMEZA_SGT_CD_Row = SHM_BELMEZA_In.Tables("SHM_CHDetails").NewRow
                ' Source and target column names must match exactly, including CHDetaiID. A name
                ' that is not found throws, and only that value is skipped.
                SHM_BELMEZA_SGT_CD_Row("CHDetaiID") = ShmRow("CHDetaiID")
                SHM_BELMEZA_SGT_CD_Row("SegmentTypeID") = ShmRow("SegmentTypeID")
                SHM_BELMEZA_SGT_CD_Row("CH") = ShmRow("CH")
                SHM_BELMEZA_SGT_CD_Row("Orientation") = ShmRow("Orientation")
                ' If one threshold fails to parse, only that cell is skipped. The row is still
                ' added, with that column at its default.
                SHM_BELMEZA_SGT_CD_Row("Eng_Pos") = XmlConvert.ToSingle(ShmRow("Eng_Pos"))
                SHM_BELMEZA_SGT_CD_Row("Eng_Neg") = XmlConvert.ToSingle(ShmRow("Eng_Neg"))
                SHM_BELMEZA_SGT_CD_Row("Stat_Pos") = XmlConvert.ToSingle(ShmRow("Stat_Pos"))
                SHM_BELMEZA_SGT_CD_Row("Stat_Neg") = XmlConvert.ToSingle(ShmRow("Stat_Neg"))
                SHM_BELMEZA_In.Tables("SHM_CHDetails").Rows.Add(SHM_BELMEZA_SGT_CD_Row)
            Next

            ' AcceptChanges marks the cleared and re-added rows as unchanged, so HasChanges and
            ' GetChanges on this set report only edits made after loading.
            SHM_BELMEZA_In.AcceptChanges()
        End If

        ' The general set is rebuilt from defaults like the BELMEZA one, but the file needs only
        ' this one table to replace them.
        SHM_Gen_In = SaverX_SimpleHealth.Gen_DefaultSafetyLevels()
        If DS.Tables.Contains("SHM_Gen_CHDetails") Then
            SHM_Gen_In.Tables("SHM_Gen_CHDetails").Rows.Clear()

            For Each GenShmRow In DS.Tables("SHM_Gen_CHDetails").Rows
                SHM_Gen_CHDET_Row = SHM_Gen_In.Tables("SHM_Gen_CHDetails").NewRow
                SHM_Gen_CHDET_Row("CHDetaiID") = GenShmRow("CHDetaiID")
                SHM_Gen_CHDET_Row("CH") = GenShmRow("CH")
                SHM_Gen_CHDET_Row("Orientation") = GenShmRow("Orientation")
                ' Warning and alarm limits parse in XML number form. A failing one leaves that
                ' column at its default while the row is still added.
                SHM_Gen_CHDET_Row("Warn_Pos") = XmlConvert.ToSingle(GenShmRow("Warn_Pos"))
                SHM_Gen_CHDET_Row("Warn_Neg") = XmlConvert.ToSingle(GenShmRow("Warn_Neg"))
                SHM_Gen_CHDET_Row("Alarm_Pos") = XmlConvert.ToSingle(GenShmRow("Alarm_Pos"))
                SHM_Gen_CHDET_Row("Alarm_Neg") = XmlConvert.ToSingle(GenShmRow("Alarm_Neg"))
                SHM_Gen_In.Tables("SHM_Gen_CHDetails").Rows.Add(SHM_Gen_CHDET_Row)
            Next
            ' The loaded general thresholds start out unchanged, the same as the BELMEZA set above.
            SHM_Gen_In.AcceptChanges()
        End If
        ' Only SetupIn and the two SHM data sets carry results out. The parsed DataSet is not
        ' returned.
        DS = Nothing


    End Sub
#End Region

End Module
