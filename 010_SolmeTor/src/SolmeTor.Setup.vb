' Loads a saved device setup from an XML stream and applies it to a hardware setup object and to
' three sets of health-monitoring safety limits. The stream is read into a DataSet whose tables
' are read one at a time: general settings, optional cellular and GPS settings, per-channel
' details, trip text, gateway values, and then the health-monitoring tables. The trip text and
' gateway values are reset to their defaults before they are read. Each group of safety limits
' starts from the defaults that SaverX_SimpleHealth returns and is replaced only when the matching
' tables are in the file. Per-statement error suppression means an entry that is missing or fails
' to convert is skipped, and the target keeps whatever value it already had.
Imports System.Runtime.InteropServices
Imports System.IO
Imports SaverXHardware
Imports System.Xml
Imports System.Runtime.CompilerServices
Imports System.Reflection
Imports SaverAPI

Partial Module SaverX_Module2
    ''' <summary>
    ''' SetupIn is changed in place. The three SHM parameters are ByRef because each one is
    ''' reassigned to a new default object and then filled, so the caller's references are replaced
    ''' rather than edited.
    ''' </summary>
    Public Sub FileSetupReadXML(ByVal FStream As IO.Stream, ByRef SetupIn As SaverXHardware.SaverXCom, ByRef SHM_BELMEZA_In As DataSet, ByRef SHM_Gen_In As DataSet, ByRef SHM_Gen_TRHPressure_In As SHM_TRHPressure)
        Dim SetupdataSet As New DataSet
        ' ReadXml runs before error suppression is turned on, so malformed XML or a failing stream
        ' still raises an exception to the caller.
        SetupdataSet.ReadXml(FStream)

        ' From here on, any failing statement is skipped and execution moves to the next one. A
        ' missing column, an unparseable value or a DBNull field therefore leaves that one setting
        ' unchanged without stopping the rest of the load.
        On Error Resume Next

        Dim i, ChannelCount As Integer
        Dim ChannelDetail As Setup_ChannelDetail
        ' Only the first row of SetupGen is read. These fields have no reset step, so any value
        ' that fails to load keeps what SetupIn held before the call.
        With SetupdataSet.Tables("SetupGen").Rows(0)

            ' XmlConvert parses with invariant, culture-independent rules, so a stored "1.5" reads
            ' the same on every locale. Numeric settings are all parsed as Single and then
            ' assigned to the field's declared type.
            SetupIn.SetupGen.DataFormat = XmlConvert.ToSingle(.Item("DataFormat"))
            SetupIn.SetupGen.StartMethod = XmlConvert.ToSingle(.Item("StartMethod"))
            SetupIn.SetupGen.PushButton = XmlConvert.ToSingle(.Item("PushButton"))

            SetupIn.SetupGen.SigMemoryProtection = XmlConvert.ToSingle(.Item("SigMemoryProtection"))
            SetupIn.SetupGen.SigSampleRate = XmlConvert.ToSingle(.Item("SigSampleRate"))
            SetupIn.SetupGen.SigMaxEventCnt = XmlConvert.ToSingle(.Item("SigMaxEventCnt"))
            SetupIn.SetupGen.SigSamplePreCount = XmlConvert.ToSingle(.Item("SigSamplePreCount"))
            SetupIn.SetupGen.SigSamplePostCount = XmlConvert.ToSingle(.Item("SigSamplePostCount"))
            SetupIn.SetupGen.SigMemoryPrecentage = XmlConvert.ToSingle(.Item("SigMemoryPrecentage"))


            SetupIn.SetupGen.TimerMemoryProtection = XmlConvert.ToSingle(.Item("TimerMemoryProtection"))
            SetupIn.SetupGen.TimerSampleRate = XmlConvert.ToSingle(.Item("TimerSampleRate"))
            SetupIn.SetupGen.TimerMaxEventCnt = XmlConvert.ToSingle(.Item("TimerMaxEventCnt"))
            SetupIn.SetupGen.TimerModeWakeupInterval = XmlConvert.ToSingle(.Item("TimerModeWakeupInterval"))
            SetupIn.SetupGen.TimerSampleCount = XmlConvert.ToSingle(.Item("TimerSampleCount"))

            SetupIn.SetupGen.SigTrigSamplCnt = XmlConvert.ToSingle(.Item("SigTrigSamplCnt"))
            SetupIn.SetupGen.SigTempRH = XmlConvert.ToSingle(.Item("SigTempRH"))
            SetupIn.SetupGen.TimerTempRH = XmlConvert.ToSingle(.Item("TimerTempRH"))

            SetupIn.SetupGen.TimerTempAlarm = XmlConvert.ToSingle(.Item("TimerTempAlarm"))
            SetupIn.SetupGen.TimerTempAlarmHi = XmlConvert.ToSingle(.Item("TimerTempAlarmHi"))
            SetupIn.SetupGen.TimerTempAlarmLo = XmlConvert.ToSingle(.Item("TimerTempAlarmLo"))
            SetupIn.SetupGen.TimerTempAlarmCnt = XmlConvert.ToSingle(.Item("TimerTempAlarmCnt"))

            SetupIn.SetupGen.TimerRHAlarm = XmlConvert.ToSingle(.Item("TimerRHAlarm"))
            SetupIn.SetupGen.TimerRHAlarmHi = XmlConvert.ToSingle(.Item("TimerRHAlarmHi"))
            SetupIn.SetupGen.TimerRHAlarmLo = XmlConvert.ToSingle(.Item("TimerRHAlarmLo"))
            SetupIn.SetupGen.TimerRHAlarmCnt = XmlConvert.ToSingle(.Item("TimerRHAlarmCnt"))

            SetupIn.SetupGen.TimerPressureAlarm = XmlConvert.ToSingle(.Item("TimerPressureAlarm"))
            SetupIn.SetupGen.TimerPressureAlarmHi = XmlConvert.ToSingle(.Item("TimerPressureAlarmHi"))
            SetupIn.SetupGen.TimerPressureAlarmLo = XmlConvert.ToSingle(.Item("TimerPressureAlarmLo"))
            SetupIn.SetupGen.TimerPressureAlarmCnt = XmlConvert.ToSingle(.Item("TimerPressureAlarmCnt"))

            SetupIn.SetupGen.AuxDevices = XmlConvert.ToSingle(.Item("AuxDevices"))
            SetupIn.SetupGen.ExternalTrigger = XmlConvert.ToSingle(.Item("ExternalTrigger"))
            SetupIn.SetupGen.TestInput = XmlConvert.ToSingle(.Item("TestInput"))
            SetupIn.SetupGen.SettlingTime = XmlConvert.ToSingle(.Item("SettlingTime"))
            ' The phone number is taken as plain text, not parsed, so leading zeros or a "+"
            ' survive.
            SetupIn.SetupGen.SMSPhoneNumber = CStr(.Item("SMSPhoneNumber"))
            SetupIn.SetupGen.LED_HeartBeat = XmlConvert.ToSingle(.Item("LED_HeartBeat"))

            SetupIn.SetupGen.TimerTiltAlarm = XmlConvert.ToSingle(.Item("TimerTiltAlarm"))
            SetupIn.SetupGen.TimerTiltAlarmHi = XmlConvert.ToSingle(.Item("TimerTiltAlarmHi"))
            SetupIn.SetupGen.TimerTiltAlarmLo = XmlConvert.ToSingle(.Item("TimerTiltAlarmLo"))
            SetupIn.SetupGen.TimerTiltAlarmCnt = XmlConvert.ToSingle(.Item("TimerTiltAlarmCnt"))

            ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0". Any other text makes the
            ' statement fail, and the flag keeps its previous value.
            SetupIn.SetupGen.TX_Events = XmlConvert.ToBoolean(.Item("TX_Events"))
            SetupIn.SetupGen.TX_IncludeData = XmlConvert.ToBoolean(.Item("TX_IncludeData"))

            SetupIn.SetupGen.LED_LowBattery = XmlConvert.ToBoolean(.Item("LED_LowBattery"))
            SetupIn.SetupGen.LED_Network = XmlConvert.ToBoolean(.Item("LED_Network"))
            SetupIn.SetupGen.LED_SignalEvent = XmlConvert.ToBoolean(.Item("LED_SignalEvent"))
            SetupIn.SetupGen.LED_TimerEvent = XmlConvert.ToBoolean(.Item("LED_TimerEvent"))

        End With

        ' The cellular block is applied only when SetupCell holds at least one row. Otherwise the
        ' existing cellular settings stay as they were.
        If SetupdataSet.Tables("SetupCell").Rows.Count > 0 Then
            With SetupdataSet.Tables("SetupCell").Rows(0)
                SetupIn.SetupCell.enableCell = XmlConvert.ToBoolean(.Item("enableCell"))
                ' The text fields in this block are assigned from the Object returned by Item,
                ' with an implicit conversion.
                SetupIn.SetupCell.serverURL = .Item("serverURL")
                SetupIn.SetupCell.serverPort = XmlConvert.ToInt32(.Item("serverPort"))
                SetupIn.SetupCell.transmitTopic = .Item("transmitTopic")
                SetupIn.SetupCell.serverUsername = .Item("serverUsername")
                SetupIn.SetupCell.serverPassword = .Item("serverPassword")
                SetupIn.SetupCell.heartBeatInterval = XmlConvert.ToInt32(.Item("heartBeatInterval"))
                SetupIn.SetupCell.transmitRetryInterval = XmlConvert.ToInt32(.Item("transmitRetryInterval"))
                SetupIn.SetupCell.transmitOnPeriod = XmlConvert.ToInt32(.Item("transmitOnPeriod"))
                SetupIn.SetupCell.transmitMinimumPower = XmlConvert.ToInt32(.Item("transmitMinimumPower"))
                ' The stored integer is cast straight to the enum, so an out-of-range number is
                ' kept as an unnamed enum value rather than rejected.
                SetupIn.SetupCell.transmitRetryMode = CType(XmlConvert.ToInt32(.Item("transmitRetryMode")), SaverCellModeEnum)
                SetupIn.SetupCell.enableSignalEventTransmit = XmlConvert.ToBoolean(.Item("enableSignalEventTransmit"))
                SetupIn.SetupCell.thresholdSignalEventTransmit = XmlConvert.ToSingle(.Item("thresholdSignalEventTransmit"))
                SetupIn.SetupCell.cellSimApn = .Item("cellSimApn")
            End With
        End If

        ' As with SetupCell, the GPS settings are replaced only when the table has a row.
        If SetupdataSet.Tables("SetupGPS").Rows.Count > 0 Then
            With SetupdataSet.Tables("SetupGPS").Rows(0)
                SetupIn.SetupGPS.enableGPS = XmlConvert.ToBoolean(.Item("enableGPS"))
                SetupIn.SetupGPS.useExternalGPS = XmlConvert.ToBoolean(.Item("useExternalGPS"))
                SetupIn.SetupGPS.gpsSampleInterval = XmlConvert.ToInt32(.Item("gpsSampleInterval"))
                SetupIn.SetupGPS.gpsSamplePeriod = XmlConvert.ToInt32(.Item("gpsSamplePeriod"))
                SetupIn.SetupGPS.gpsSampleQuality = CType(XmlConvert.ToInt32(.Item("gpsSampleQuality")), SaverGPSQualityEnum)
                SetupIn.SetupGPS.gpsMinimumPower = XmlConvert.ToInt32(.Item("gpsMinimumPower"))
                SetupIn.SetupGPS.syncSaverClockToGPS = XmlConvert.ToBoolean(.Item("syncSaverClockToGPS"))
            End With
        End If

        ' The channel count comes from the file, not from the ChannelDetail table. Row i of
        ' ChannelDetail is taken to describe channel slot i.
        ChannelCount = SetupdataSet.Tables("Channels").Rows(0).Item("ChannelCount")
        For i = 0 To ChannelCount - 1
            ' This guard stops the loop before the file's channel count can run past the slots in
            ' SetupChans. For example, if the file says 8 and SetupChans has 4, channels 0 to 3
            ' are loaded; at i = 4 the message box shows "8 channels found..." and the loop exits.
            If i > SetupIn.SetupChans.Count - 1 Then
                MsgBox(ChannelCount.ToString & " channels found in this setup file...", , "Unexpected Channels...")
                Exit For
            End If
            ChannelDetail = New Setup_ChannelDetail
            ' Each field below is written through the element fetched from SetupChans at index i.
            ChannelDetail = SetupIn.SetupChans(CInt(CStr(i)))

            ' If the file has fewer ChannelDetail rows than ChannelCount, Rows(i) fails and the
            ' With block's statements are skipped for that channel.
            With SetupdataSet.Tables("ChannelDetail").Rows(i)
                ChannelDetail.ChannelID = CInt(.Item("ChannelID"))
                ChannelDetail.InputCoupling = XmlConvert.ToSingle(.Item("InputCoupling"))
                ChannelDetail.FullScaleRange = XmlConvert.ToSingle(.Item("FullScaleRange"))
                ChannelDetail.FilterFreq_FourPole = XmlConvert.ToSingle(.Item("FilterFreq_FourPole"))
                ChannelDetail.InputSensitivity = XmlConvert.ToSingle(.Item("InputSensitivity"))
                ChannelDetail.IncludeInSignalModeDynamicGroup = XmlConvert.ToSingle(.Item("IncludeInSignalModeDynamicGroup"))
                ChannelDetail.IncludeInSignalModeStaticGroup = XmlConvert.ToSingle(.Item("IncludeInSignalModeStaticGroup"))
                ChannelDetail.IncludeInSignalModeTriggerGroup = XmlConvert.ToSingle(.Item("IncludeInSignalModeTriggerGroup"))
                ChannelDetail.SignalModeTriggerHigh = XmlConvert.ToSingle(.Item("SignalModeTriggerHigh"))
                ChannelDetail.SignalModeTriggerLow = XmlConvert.ToSingle(.Item("SignalModeTriggerLow"))
                ChannelDetail.IncludeInTimerModeDynamicGroup = XmlConvert.ToSingle(.Item("IncludeInTimerModeDynamicGroup"))
                ChannelDetail.IncludeInTimerModeStaticGroup = XmlConvert.ToSingle(.Item("IncludeInTimerModeStaticGroup"))
                ChannelDetail.IncludeInAlarmGroup = XmlConvert.ToSingle(.Item("IncludeInAlarmGroup"))
                ChannelDetail.AlarmHighThreshold = XmlConvert.ToSingle(.Item("AlarmHighThreshold"))
                ChannelDetail.AlarmLowThreshold = XmlConvert.ToSingle(.Item("AlarmLowThreshold"))
                ChannelDetail.Description = CStr(.Item("Description"))
            End With

        Next
        ' Clears the loop variable once all channels are processed.
        ChannelDetail = Nothing

        ' The trip text is reset to its defaults first, so a field that is absent from the file
        ' ends up at its default rather than at the previous trip's value.
        SetupIn.TripText.DefaultText()

        With SetupdataSet.Tables("TripText").Rows(0)
            SetupIn.TripText.ShipTo = CStr(.Item("ShipTo"))
            SetupIn.TripText.ShipFrom = CStr(.Item("ShipFrom"))
            SetupIn.TripText.ShipVia = CStr(.Item("ShipVia"))
            SetupIn.TripText.Notes = CStr(.Item("Notes"))
            SetupIn.TripText.Message = CStr(.Item("Message"))
            SetupIn.TripText.ProjectID = CStr(.Item("ProjectID"))
            SetupIn.TripText.TripID = CStr(.Item("TripID"))
            SetupIn.TripText.Country = CStr(.Item("Country"))
            SetupIn.TripText.Region = CStr(.Item("Region"))
            SetupIn.TripText.TransportType = CStr(.Item("TransportType"))
            SetupIn.TripText.LoadingType = CStr(.Item("LoadingType"))
            SetupIn.TripText.CargoDescription = CStr(.Item("CargoDescription"))
            SetupIn.TripText.ImageFile1 = CStr(.Item("ImageFile1"))
            SetupIn.TripText.ImageFile2 = CStr(.Item("ImageFile2"))
        End With


        ' The gateway values are reset the same way before the file's values are applied, which
        ' avoids mixing old and new gateways.
        SetupIn.Gateways.DefaultValues()
        With SetupdataSet.Tables("Gateways").Rows(0)
            SetupIn.Gateways.GatewayInUse = CInt(.Item("GatewayInUse"))
            SetupIn.Gateways.TripLength = CInt(.Item("TripLength"))
            SetupIn.Gateways.DropHtRng = CInt(.Item("DropHtRng"))
            SetupIn.Gateways.ShockRng = CInt(.Item("ShockRng"))
            SetupIn.Gateways.ShockRecordTime = CInt(.Item("ShockRecordTime"))
            SetupIn.Gateways.VibFreqRng = CInt(.Item("VibFreqRng"))
            SetupIn.Gateways.VibFreqLines = CInt(.Item("VibFreqLines"))
        End With


        'Simple Health Monitoring safety limits

        Dim row, newrow, rowB, newrowB As DataRow

        ' The BELMEZA limits always start from the default safety levels. The file's rows replace
        ' them only when both of its tables are present. If just one of the two is present, the
        ' defaults are kept whole, so segment types and channel details never come from different
        ' sources.
        SHM_BELMEZA_In = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels()
        If SetupdataSet.Tables.Contains("SHM_SegmentTypes") And SetupdataSet.Tables.Contains("SHM_CHDetails") Then
            ' Both default tables are emptied before copying, so the result holds exactly the
            ' file's rows and not the defaults plus the file's rows.
            SHM_BELMEZA_In.Tables("SHM_CHDetails").Rows.Clear()
            SHM_BELMEZA_In.Tables("SHM_SegmentTypes").Rows.Clear()

            For Each row In SetupdataSet.Tables("SHM_SegmentTypes").Rows
                newrow = SHM_BELMEZA_In.Tables("SHM_SegmentTypes").NewRow
                newrow("SegmentTypeID") = row("SegmentTypeID")
                newrow("SegmentType") = row("SegmentType")
                SHM_BELMEZA_In.Tables("SHM_SegmentTypes").Rows.Add(newrow)
            Next

            For Each row In SetupdataSet.Tables("SHM_CHDetails").Rows
                newrow = SHM_BELMEZA_In.Tables("SHM_CHDetails").NewRow
                newrow("CHDetaiID") = row("CHDetaiID")
                newrow("SegmentTypeID") = row("SegmentTypeID")
                newrow("CH") = row("CH")
                newrow("Orientation") = row("Orientation")
                ' The four limit columns are parsed to Single with invariant rules. The ID,
                ' channel and orientation columns are copied as they were read from the file.
                newrow("Eng_Pos") = XmlConvert.ToSingle(row("Eng_Pos"))
                newrow("Eng_Neg") = XmlConvert.ToSingle(row("Eng_Neg"))
                newrow("Stat_Pos") = XmlConvert.ToSingle(row("Stat_Pos"))
                newrow("Stat_Neg") = XmlConvert.ToSingle(row("Stat_Neg"))
                SHM_BELMEZA_In.Tables("SHM_CHDetails").Rows.Add(newrow)
            Next

            ' AcceptChanges marks the copied rows as unchanged, so the returned DataSet looks
            ' freshly loaded rather than holding pending additions.
            SHM_BELMEZA_In.AcceptChanges()
        End If


        ' The general per-channel limits follow the same pattern with a single table: start from
        ' the defaults, then replace every row if the file has SHM_Gen_CHDetails.
        SHM_Gen_In = SaverX_SimpleHealth.Gen_DefaultSafetyLevels
        If SetupdataSet.Tables.Contains("SHM_Gen_CHDetails") Then
            SHM_Gen_In.Tables("SHM_Gen_CHDetails").Rows.Clear()

            ' Each file row is copied column by column into a new row of the default table's
            ' schema. The warning and alarm limits are parsed to Single.
            For Each rowB In SetupdataSet.Tables("SHM_Gen_CHDetails").Rows
                newrowB = SHM_Gen_In.Tables("SHM_Gen_CHDetails").NewRow
                newrowB("CHDetaiID") = rowB("CHDetaiID")
                newrowB("CH") = rowB("CH")
                newrowB("Orientation") = rowB("Orientation")
                newrowB("Warn_Pos") = XmlConvert.ToSingle(rowB("Warn_Pos"))
                newrowB("Warn_Neg") = XmlConvert.ToSingle(rowB("Warn_Neg"))
                newrowB("Alarm_Pos") = XmlConvert.ToSingle(rowB("Alarm_Pos"))
                newrowB("Alarm_Neg") = XmlConvert.ToSingle(rowB("Alarm_Neg"))
                SHM_Gen_In.Tables("SHM_Gen_CHDetails").Rows.Add(newrowB)
            Next

            ' Marks the copied general rows as unchanged, as for the BELMEZA set above.
            SHM_Gen_In.AcceptChanges()
        End If

        ' The temperature, humidity and pressure limits start from their defaults. Only the first
        ' row of the file's table is used, and only if that table exists and is not empty.
        SHM_Gen_TRHPressure_In = SaverX_SimpleHealth.Gen_DefaultSafetyLevels_TRHPressure
        If SetupdataSet.Tables.Contains("SHM_Gen_TRHPressure") Then
            If SetupdataSet.Tables("SHM_Gen_TRHPressure").Rows.Count > 0 Then
                With SetupdataSet.Tables("SHM_Gen_TRHPressure").Rows(0)

                    ' The alarm switches are parsed as Byte, so only 0 to 255 is accepted. A value
                    ' such as 300 fails the statement and leaves the default in place.
                    SHM_Gen_TRHPressure_In.AlarmTemperature = XmlConvert.ToByte(.Item("AlarmTemperature"))
                    SHM_Gen_TRHPressure_In.TemperatureHigh = XmlConvert.ToSingle(.Item("TemperatureHigh"))
                    SHM_Gen_TRHPressure_In.TemperatureLow = XmlConvert.ToSingle(.Item("TemperatureLow"))
                    SHM_Gen_TRHPressure_In.TDurationHigh = XmlConvert.ToSingle(.Item("TDurationHigh"))
                    SHM_Gen_TRHPressure_In.TDurationLow = XmlConvert.ToSingle(.Item("TDurationLow"))
                    SHM_Gen_TRHPressure_In.MaxTemperatureRate = XmlConvert.ToSingle(.Item("MaxTemperatureRate"))

                    SHM_Gen_TRHPressure_In.AlarmHumidity = XmlConvert.ToByte(.Item("AlarmHumidity"))
                    SHM_Gen_TRHPressure_In.HumidityHigh = XmlConvert.ToSingle(.Item("HumidityHigh"))
                    SHM_Gen_TRHPressure_In.HumidityLow = XmlConvert.ToSingle(.Item("HumidityLow"))
                    SHM_Gen_TRHPressure_In.RHDurationHigh = XmlConvert.ToSingle(.Item("RHDurationHigh"))
                    SHM_Gen_TRHPressure_In.RHDurationLow = XmlConvert.ToSingle(.Item("RHDurationLow"))

                    SHM_Gen_TRHPressure_In.AlarmPressure = XmlConvert.ToByte(.Item("AlarmPressure"))
                    SHM_Gen_TRHPressure_In.PressureHigh = XmlConvert.ToSingle(.Item("PressureHigh"))
                    SHM_Gen_TRHPressure_In.PressureLow = XmlConvert.ToSingle(.Item("PressureLow"))
                    SHM_Gen_TRHPressure_In.PDurationHigh = XmlConvert.ToSingle(.Item("PDurationHigh"))
                    SHM_Gen_TRHPressure_In.PDurationLow = XmlConvert.ToSingle(.Item("PDurationLow"))

                End With

            End If
        End If

        ' Releases the DataSet once every table has been copied into the caller's objects.
        SetupdataSet = Nothing

    End Sub
End Module
