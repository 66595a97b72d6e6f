' Serializes one device setup into an indented UTF-8 XML file under a SaverXSetup root. The data
' comes from the SaverXCom object, two SHM DataSets and a SHM_TRHPressure record. Sections are
' written in a fixed order: general settings, cell, GPS, a channel count, one ChannelDetail per
' channel, trip text and gateways. After those come one element per row of three DataTables and
' then the temperature, humidity and pressure limits. Any existing file at the path is deleted
' first, and a Finally block closes the writer whether the writing completes or throws.
Imports System.IO
Imports System.Xml
Imports DataClass2
Imports UDataClass
Imports JaldeTro
Imports LanguageXware
Imports SaverXareDB
Imports SaverXAPI
Imports SolmeTor.SaverX_Enum
Imports SolmeTor.SaverXlib
Imports SaverXHardware
Imports Newtonsoft.Json

Partial Module SaverX_Module2


    '*************************************************************************************************
    ' Save setup in XML file format
    '*************************************************************************************************
    Sub FileSetupSaveXML(ByVal FName As String, ByVal Setup_Out As SaverXCom, ByVal SHM_BELMEZA_Out As DataSet, ByVal SHM_Gen_Out As DataSet, ByVal SHM_Gen_TRHPressure_Out As SHM_TRHPressure)

        'Local Variables
        Dim SetupChan As Setup_ChannelDetail
        ' Serves as the loop index and also as the ChannelID value written out, so the IDs in the
        ' file are zero-based positions in SetupChans.
        Dim ChanId As Integer
        ' Reused by all three DataTable loops; each loop simply rebinds it to its own rows.
        Dim DRow As DataRow

        ' Delete File if it already exists
        If File.Exists(FName) Then
            ' If the delete throws, for example because the file is locked, the exception leaves
            ' the method before any writer exists. If a later write throws, the old file is
            ' already gone and only what was written so far is on disk.
            File.Delete(FName)
        End If

        ' Create an XML Document
        Dim xmlDoc As XmlTextWriter
        ' The writer is created before the Try, so if opening the file fails, the Finally never
        ' runs and there is nothing to close. The writer creates the file, and the declaration
        ' written later names utf-8.
        xmlDoc = New XmlTextWriter(FName, System.Text.Encoding.UTF8)
        ' There is no Catch, so any exception goes to the caller after the Finally has closed the
        ' writer.
        Try

            ' Write the XML document
            With xmlDoc
                ' Child elements are placed on new lines and indented two spaces per nesting
                ' level.
                .Formatting = System.Xml.Formatting.Indented
                .Indentation = 2
                ' The quote character applies only to attribute values, and this method writes
                ' elements and text only.
                .QuoteChar = (Chr(34))

                'Opening XML declaration
                .WriteStartDocument()

                'Creating some comments
                .WriteComment("SolmeTor Setup File")
                ' Concatenating Now with + turns the date into text using the current culture, so
                ' the format of this timestamp follows the machine's regional settings.
                .WriteComment("Created: " + Now)

                'Create xml root node
                .WriteStartElement("SaverXSetup")

                'Creating a node for the SetupGen data
                Dim SetupGen As Setup_General = Setup_Out.SetupGen
                ' Each section is a single element whose children are scalar values, named after
                ' the fields they come from.
                .WriteStartElement("SetupGen")
                ' For numbers and Booleans, XmlConvert.ToString gives culture-invariant text. A
                ' Double 0.5 is written as "0.5" even where the comma is the decimal separator,
                ' and True is written as "true".
                .WriteElementString("DataFormat", XmlConvert.ToString(SetupGen.DataFormat))
                .WriteElementString("StartMethod", XmlConvert.ToString(SetupGen.StartMethod))
                .WriteElementString("PushButton", XmlConvert.ToString(SetupGen.PushButton))
                .WriteElementString("SigMemoryProtection", XmlConvert.ToString(SetupGen.SigMemoryProtection))
                .WriteElementString("SigSampleRate", XmlConvert.ToString(SetupGen.SigSampleRate))
                .WriteElementString("SigMaxEventCnt", XmlConvert.ToString(SetupGen.SigMaxEventCnt))
                .WriteElementString("SigSamplePreCount", XmlConvert.ToString(SetupGen.SigSamplePreCount))
                .WriteElementString("SigSamplePostCount", XmlConvert.ToString(SetupGen.SigSamplePostCount))
                .WriteElementString("SigMemoryPrecentage", XmlConvert.ToString(SetupGen.SigMemoryPrecentage))
                .WriteElementString("TimerMemoryProtection", XmlConvert.ToString(SetupGen.TimerMemoryProtection))
                .WriteElementString("TimerSampleRate", XmlConvert.ToString(SetupGen.TimerSampleRate))
                .WriteElementString("TimerMaxEventCnt", XmlConvert.ToString(SetupGen.TimerMaxEventCnt))
                .WriteElementString("TimerModeWakeupInterval", XmlConvert.ToString(SetupGen.TimerModeWakeupInterval))
                .WriteElementString("TimerSampleCount", XmlConvert.ToString(SetupGen.TimerSampleCount))
                .WriteElementString("SigTrigSamplCnt", XmlConvert.ToString(SetupGen.SigTrigSamplCnt))
                .WriteElementString("SigTempRH", XmlConvert.ToString(SetupGen.SigTempRH))
                .WriteElementString("TimerTempRH", XmlConvert.ToString(SetupGen.TimerTempRH))
                .WriteElementString("TimerTempAlarm", XmlConvert.ToString(SetupGen.TimerTempAlarm))
                .WriteElementString("TimerTempAlarmHi", XmlConvert.ToString(SetupGen.TimerTempAlarmHi))
                .WriteElementString("TimerTempAlarmLo", XmlConvert.ToString(SetupGen.TimerTempAlarmLo))
                .WriteElementString("TimerTempAlarmCnt", XmlConvert.ToString(SetupGen.TimerTempAlarmCnt))
                .WriteElementString("TimerRHAlarm", XmlConvert.ToString(SetupGen.TimerRHAlarm))
                .WriteElementString("TimerRHAlarmHi", XmlConvert.ToString(SetupGen.TimerRHAlarmHi))
                .WriteElementString("TimerRHAlarmLo", XmlConvert.ToString(SetupGen.TimerRHAlarmLo))
                .WriteElementString("TimerRHAlarmCnt", XmlConvert.ToString(SetupGen.TimerRHAlarmCnt))
                .WriteElementString("TimerPressureAlarm", XmlConvert.ToString(SetupGen.TimerPressureAlarm))
                .WriteElementString("TimerPressureAlarmHi", XmlConvert.ToString(SetupGen.TimerPressureAlarmHi))
                .WriteElementString("TimerPressureAlarmLo", XmlConvert.ToString(SetupGen.TimerPressureAlarmLo))
                .WriteElementString("TimerPressureAlarmCnt", XmlConvert.ToString(SetupGen.TimerPressureAlarmCnt))
                .WriteElementString("AuxDevices", XmlConvert.ToString(SetupGen.AuxDevices))
                .WriteElementString("ExternalTrigger", XmlConvert.ToString(SetupGen.ExternalTrigger))
                .WriteElementString("TestInput", XmlConvert.ToString(SetupGen.TestInput))
                .WriteElementString("SettlingTime", XmlConvert.ToString(SetupGen.SettlingTime))
                ' String fields are written unconverted; the writer escapes markup characters such
                ' as & and < in the text.
                .WriteElementString("SMSPhoneNumber", SetupGen.SMSPhoneNumber)
                .WriteElementString("LED_HeartBeat", XmlConvert.ToString(SetupGen.LED_HeartBeat))
                .WriteElementString("TimerTiltAlarm", XmlConvert.ToString(SetupGen.TimerTiltAlarm))
                .WriteElementString("TimerTiltAlarmHi", XmlConvert.ToString(SetupGen.TimerTiltAlarmHi))
                .WriteElementString("TimerTiltAlarmLo", XmlConvert.ToString(SetupGen.TimerTiltAlarmLo))
                .WriteElementString("TimerTiltAlarmCnt", XmlConvert.ToString(SetupGen.TimerTiltAlarmCnt))
                .WriteElementString("TX_Events", XmlConvert.ToString(SetupGen.TX_Events))
                .WriteElementString("TX_IncludeData", XmlConvert.ToString(SetupGen.TX_IncludeData))
                .WriteElementString("LED_LowBattery", XmlConvert.ToString(SetupGen.LED_LowBattery))
                .WriteElementString("LED_Network", XmlConvert.ToString(SetupGen.LED_Network))
                .WriteElementString("LED_SignalEvent", XmlConvert.ToString(SetupGen.LED_SignalEvent))
                .WriteElementString("LED_TimerEvent", XmlConvert.ToString(SetupGen.LED_TimerEvent))
                ' Closes SetupGen before the next sibling section starts under the root.
                .WriteEndElement()
                ' Clearing the local only drops this method's reference; Setup_Out.SetupGen itself
                ' is not changed.
                SetupGen = Nothing

                'Creating a node for the SetupCell data
                Dim SetupCell As Setup_General_Cell = Setup_Out.SetupCell
                .WriteStartElement("SetupCell")
                .WriteElementString("enableCell", XmlConvert.ToString(SetupCell.enableCell))
                ' The server URL, topic, user name, password and APN are written exactly as held
                ' in SetupCell, with only XML escaping applied.
                .WriteElementString("serverURL", SetupCell.serverURL)
                .WriteElementString("serverPort", XmlConvert.ToString(SetupCell.serverPort))
                .WriteElementString("transmitTopic", SetupCell.transmitTopic)
                .WriteElementString("serverUsername", SetupCell.serverUsername)
                .WriteElementString("serverPassword", SetupCell.serverPassword)
                ' Numeric and Boolean cell settings follow the same invariant XmlConvert
                ' formatting as the general section.
                .WriteElementString("transmitRetryInterval", XmlConvert.ToString(SetupCell.transmitRetryInterval))
                .WriteElementString("transmitOnPeriod", XmlConvert.ToString(SetupCell.transmitOnPeriod))
                .WriteElementString("heartBeatInterval", XmlConvert.ToString(SetupCell.heartBeatInterval))
                .WriteElementString("transmitMinimumPower", XmlConvert.ToString(SetupCell.transmitMinimumPower))
                .WriteElementString("transmitRetryMode", XmlConvert.ToString(SetupCell.transmitRetryMode))
                .WriteElementString("enableSignalEventTransmit", XmlConvert.ToString(SetupCell.enableSignalEventTransmit))
                .WriteElementString("thresholdSignalEventTransmit", XmlConvert.ToString(SetupCell.thresholdSignalEventTransmit))
                .WriteElementString("cellSimApn", SetupCell.cellSimApn)
                .WriteEndElement()
                ' As with SetupGen, only the local reference is cleared.
                SetupCell = Nothing


                'Creating a node for the SetupGPS data
                Dim SetupGPS As Setup_General_GPS = Setup_Out.SetupGPS
                ' GPS flags and sampling values are written in the same element-per-field layout.
                .WriteStartElement("SetupGPS")
                .WriteElementString("enableGPS", XmlConvert.ToString(SetupGPS.enableGPS))
                .WriteElementString("useExternalGPS", XmlConvert.ToString(SetupGPS.useExternalGPS))
                .WriteElementString("syncSaverClockToGPS", XmlConvert.ToString(SetupGPS.syncSaverClockToGPS))
                .WriteElementString("gpsSampleInterval", XmlConvert.ToString(SetupGPS.gpsSampleInterval))
                .WriteElementString("gpsSamplePeriod", XmlConvert.ToString(SetupGPS.gpsSamplePeriod))
                .WriteElementString("gpsSampleQuality", XmlConvert.ToString(SetupGPS.gpsSampleQuality))
                .WriteElementString("gpsMinimumPower", XmlConvert.ToString(SetupGPS.gpsMinimumPower))
                .WriteEndElement()
                ' Only the local reference is cleared; Setup_Out.SetupGPS is unchanged.
                SetupGPS = Nothing


                'Creating a node for the SetupChans data
                .WriteStartElement("Channels")
                ' The Channels element holds only the count. The ChannelDetail elements that
                ' follow are its siblings under the root, not its children, so the count is the
                ' only link between them.
                .WriteElementString("ChannelCount", CStr(Setup_Out.SetupChans.Count))
                .WriteEndElement()

                ' With an empty SetupChans the range is 0 To -1 and the body never runs. The file
                ' then has a ChannelCount of 0 and no ChannelDetail elements.
                For ChanId = 0 To Setup_Out.SetupChans.Count - 1
                    'Setup_ChanDetail will contain the Detail for one channel
                    SetupChan = New Setup_ChannelDetail

                    ' The channel is read by position, which keeps each ChannelID equal to its
                    ' index in SetupChans.
                    SetupChan = Setup_Out.SetupChans(ChanId)

                    .WriteStartElement("ChannelDetail")
                    ' The third channel, for example, gets ChannelID "2", taken from the loop
                    ' counter rather than from any field of the channel.
                    .WriteElementString("ChannelID", CStr(ChanId))

                    ' Inside this inner With, a leading dot would refer to SetupChan, so the
                    ' writer calls name xmlDoc explicitly.
                    With SetupChan
                        ' Per-channel values use XmlConvert, so numeric thresholds and flags are
                        ' written in invariant form.
                        xmlDoc.WriteElementString("InputCoupling", XmlConvert.ToString(SetupChan.InputCoupling))
                        xmlDoc.WriteElementString("FullScaleRange", XmlConvert.ToString(SetupChan.FullScaleRange))
                        xmlDoc.WriteElementString("FilterFreq_FourPole", XmlConvert.ToString(SetupChan.FilterFreq_FourPole))
                        xmlDoc.WriteElementString("InputSensitivity", XmlConvert.ToString(SetupChan.InputSensitivity))
                        xmlDoc.WriteElementString("IncludeInSignalModeDynamicGroup", XmlConvert.ToString(SetupChan.IncludeInSignalModeDynamicGroup))
                        xmlDoc.WriteElementString("IncludeInSignalModeStaticGroup", XmlConvert.ToString(SetupChan.IncludeInSignalModeStaticGroup))
                        xmlDoc.WriteElementString("IncludeInSignalModeTriggerGroup", XmlConvert.ToString(SetupChan.IncludeInSignalModeTriggerGroup))
                        xmlDoc.WriteElementString("SignalModeTriggerHigh", XmlConvert.ToString(SetupChan.SignalModeTriggerHigh))
                        xmlDoc.WriteElementString("SignalModeTriggerLow", XmlConvert.ToString(SetupChan.SignalModeTriggerLow))
                        xmlDoc.WriteElementString("IncludeInTimerModeDynamicGroup", XmlConvert.ToString(SetupChan.IncludeInTimerModeDynamicGroup))
                        xmlDoc.WriteElementString("IncludeInTimerModeStaticGroup", XmlConvert.ToString(SetupChan.IncludeInTimerModeStaticGroup))
                        xmlDoc.WriteElementString("IncludeInAlarmGroup", XmlConvert.ToString(SetupChan.IncludeInAlarmGroup))
                        xmlDoc.WriteElementString("AlarmHighThreshold", XmlConvert.ToString(SetupChan.AlarmHighThreshold))
                        xmlDoc.WriteElementString("AlarmLowThreshold", XmlConvert.ToString(SetupChan.AlarmLowThreshold))
                        ' The free-text description is written as an ordinary string and escaped
                        ' by the writer.
                        xmlDoc.WriteElementString("Description", SetupChan.Description)
                    End With
                    ' After End With, the leading dot refers to xmlDoc again, so this closes the
                    ' current ChannelDetail.
                    .WriteEndElement()
                Next
                ' Clears the loop variable once every channel has been written.
                SetupChan = Nothing

                'Creating a node for the SetupTripTxt data
                .WriteStartElement("TripText")
                ' The section element is opened before the trip text is fetched; the order makes
                ' no difference to the output.
                Dim SetupTrip As Setup_TripText = Setup_Out.TripText
                ' Every trip field is a string written as is, including the two image file names.
                .WriteElementString("ShipTo", SetupTrip.ShipTo)
                .WriteElementString("ShipFrom", SetupTrip.ShipFrom)
                .WriteElementString("ShipVia", SetupTrip.ShipVia)
                .WriteElementString("Notes", SetupTrip.Notes)
                .WriteElementString("Message", SetupTrip.Message)
                .WriteElementString("ProjectID", SetupTrip.ProjectID)
                .WriteElementString("TripID", SetupTrip.TripID)
                .WriteElementString("Country", SetupTrip.Country)
                .WriteElementString("Region", SetupTrip.Region)
                .WriteElementString("TransportType", SetupTrip.TransportType)
                .WriteElementString("LoadingType", SetupTrip.LoadingType)
                .WriteElementString("CargoDescription", SetupTrip.CargoDescription)
                .WriteElementString("ImageFile1", SetupTrip.ImageFile1)
                .WriteElementString("ImageFile2", SetupTrip.ImageFile2)
                ' The local is cleared after its last use; the WriteEndElement below does not need
                ' it.
                SetupTrip = Nothing
                ' Closes TripText so the Gateways section starts at root level.
                .WriteEndElement() 'Trip Text element

                'Creating a node for the Gateways data
                .WriteStartElement("Gateways")
                ' The gateway range and length settings are read from Setup_Out.Gateways.
                Dim SetupGat As Setup_Gateways = Setup_Out.Gateways

                ' This section uses CStr instead of XmlConvert, so values are formatted with the
                ' current culture. A Double 2.5 would be written as "2,5" where the comma is the
                ' decimal separator.
                .WriteElementString("GatewayInUse", CStr(SetupGat.GatewayInUse))
                .WriteElementString("TripLength", CStr(SetupGat.TripLength))
                .WriteElementString("DropHtRng", CStr(SetupGat.DropHtRng))
                .WriteElementString("ShockRng", CStr(SetupGat.ShockRng))
                .WriteElementString("ShockRecordTime", CStr(SetupGat.ShockRecordTime))
                .WriteElementString("VibFreqRng", CStr(SetupGat.VibFreqRng))
                .WriteElementString("VibFreqLines", CStr(SetupGat.VibFreqLines))
                ' Only the local reference is cleared.
                SetupGat = Nothing
                ' Closes Gateways, after which the SHM row elements are written directly under the
                ' root.
                .WriteEndElement() 'Gateways element


                'Creating a node for the SHM_SegmentTypes data
                For Each DRow In SHM_BELMEZA_Out.Tables("SHM_SegmentTypes").Rows
                    .WriteStartElement("SHM_SegmentTypes")
                    With DRow
                        ' Item returns Object, so the XmlConvert.ToString overload is picked at run
                        ' time from the stored type. A DBNull in any column here or in the loops below
                        ' throws, and the save stops, though the writer is still closed.
                        xmlDoc.WriteElementString("SegmentTypeID", XmlConvert.ToString(.Item("SegmentTypeID")))
                        xmlDoc.WriteElementString("SegmentType", CStr(.Item("SegmentType")))
                    End With
                    .WriteEndElement()
                Next

                'Creating a node for the SHM_CHDetails data
                For Each DRow In SHM_BELMEZA_Out.Tables("SHM_CHDetails").Rows
                    ' Each element repeats SegmentTypeID along with the channel, orientation and
                    ' the four positive and negative limits of its row.
                    .WriteStartElement("SHM_CHDetails")
                    With DRow
                        xmlDoc.WriteElementString("CHDetailID", XmlConvert.ToString(.Item("CHDetailID")))
                        xmlDoc.WriteElementString("SegmentTypeID", XmlConvert.ToString(.Item("SegmentTypeID")))
                        xmlDoc.WriteElementString("CH", XmlConvert.ToString(.Item("CH")))
                        ' Orientation goes through CStr, while the numeric columns around it use
                        ' XmlConvert on their stored type.
                        xmlDoc.WriteElementString("Orientation", CStr(.Item("Orientation")))
                        xmlDoc.WriteElementString("Eng_Pos", XmlConvert.ToString(.Item("Eng_Pos")))
                        xmlDoc.WriteElementString("Eng_Neg", XmlConvert.ToString(.Item("Eng_Neg")))
                        xmlDoc.WriteElementString("Stat_Pos", XmlConvert.ToString(.Item("Stat_Pos")))
                        xmlDoc.WriteElementString("Stat_Neg", XmlConvert.ToString(.Item("Stat_Neg")))
                    End With
                    .WriteEndElement()
                Next

                'Creating a node for the SHM_Gen_CHDetails data
                For Each DRow In SHM_Gen_Out.Tables("SHM_Gen_CHDetails").Rows
                    ' Per row, the warning and alarm limits are written in place of the
                    ' engineering and static limits used above.
                    .WriteStartElement("SHM_Gen_CHDetails")
                    With DRow
                        xmlDoc.WriteElementString("CHDetailID", XmlConvert.ToString(.Item("CHDetailID")))
                        xmlDoc.WriteElementString("CH", XmlConvert.ToString(.Item("CH")))
                        xmlDoc.WriteElementString("Orientation", CStr(.Item("Orientation")))
                        xmlDoc.WriteElementString("Warn_Pos", XmlConvert.ToString(.Item("Warn_Pos")))
                        xmlDoc.WriteElementString("Warn_Neg", XmlConvert.ToString(.Item("Warn_Neg")))
                        xmlDoc.WriteElementString("Alarm_Pos", XmlConvert.ToString(.Item("Alarm_Pos")))
                        xmlDoc.WriteElementString("Alarm_Neg", XmlConvert.ToString(.Item("Alarm_Neg")))
                    End With
                    .WriteEndElement()
                Next

                'Creating a node for the Temperature Humidity Pressure
                .WriteStartElement("SHM_Gen_TRHPressure")
                ' Each enable flag is followed by its high and low limits and its high and low
                ' durations, in that order for temperature, humidity and pressure.
                .WriteElementString("AlarmTemperature", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.AlarmTemperature))
                .WriteElementString("TemperatureHigh", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.TemperatureHigh))
                .WriteElementString("TemperatureLow", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.TemperatureLow))
                .WriteElementString("TDurationHigh", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.TDurationHigh))
                .WriteElementString("TDurationLow", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.TDurationLow))
                ' MaxTemperatureRate exists only for temperature; humidity and pressure have no
                ' rate field.
                .WriteElementString("MaxTemperatureRate", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.MaxTemperatureRate))
                .WriteElementString("AlarmHumidity", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.AlarmHumidity))
                .WriteElementString("HumidityHigh", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.HumidityHigh))
                .WriteElementString("HumidityLow", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.HumidityLow))
                .WriteElementString("RHDurationHigh", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.RHDurationHigh))
                .WriteElementString("RHDurationLow", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.RHDurationLow))
                .WriteElementString("AlarmPressure", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.AlarmPressure))
                .WriteElementString("PressureHigh", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.PressureHigh))
                .WriteElementString("PressureLow", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.PressureLow))
                .WriteElementString("PDurationHigh", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.PDurationHigh))
                .WriteElementString("PDurationLow", XmlConvert.ToString(SHM_Gen_TRHPressure_Out.PDurationLow))
                ' Closes SHM_Gen_TRHPressure and leaves the root element as the only one still
                ' open.
                .WriteEndElement()

                'End Root Element
                .WriteEndElement()

                ' WriteEndDocument would also close any elements still open, but here the root has
                ' already been closed on the line above.
                .WriteEndDocument()
                ' On the normal path, this flushes the XML and releases the file.
                .Close()

            End With
        Finally
            ' Runs on both paths. It is the only close when an exception skipped the one inside
            ' the With block.
            xmlDoc.Close()
        End Try

    End Sub

End Module
