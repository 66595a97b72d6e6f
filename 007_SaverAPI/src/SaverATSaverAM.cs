/*
 * Drives one kind of device through a request/reply JSON protocol supplied by the base class. Most
 * operations follow the same pattern: call CheckState, build a command packet, send it with
 * ProcessCommand and a timeout, then turn the reply's Result into an error code with SetLastError.
 * Callers read the outcome from the return value or from GetLastError, so that last-error state is
 * shared by every method, and composite reads check it after each step to decide whether to go on.
 * Configuration and calibration writes go out as two commands in a row, attachments move in
 * fixed-size blocks, and timer events are fetched in batches. GetAllEventData gathers everything
 * in one object and can write it to a file, which ReadEventDataFromFile reads back as JSON.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;

using Newtonsoft.Json;

namespace SaverAPI
{
    /// <summary>
    /// Device implementation for the SaverAT type, overriding the SaverDevice operations with the
    /// command sequences below.
    /// </summary>
    public class SaverATSaverAM : SaverDevice
    {
        /// <summary>
        /// Sets DeviceClass and DeviceType so that code reading them sees the SaverAT values,
        /// including GetSaverCommandPacket_BatchData, which receives this.DeviceType.
        /// </summary>
        public SaverATSaverAM()
            : base()
        {
            DeviceClass = GalletroDeviceClass.Saver;
            DeviceType = GalletroDeviceTypes.SaverAT;
        }

        /// <summary>
        /// Passes the DLL handle, identifiers, cancellation source and mutex straight to the base
        /// constructor, then sets the same class and type values as the default constructor.
        /// </summary>
        public SaverATSaverAM(SaverDLL dll, String devID, String pnpID, String devName, System.Threading.CancellationTokenSource ct, System.Threading.Mutex mut)
            : base(dll, devID, pnpID, devName, ct, mut)
        {
            DeviceClass = GalletroDeviceClass.Saver;
            DeviceType = GalletroDeviceTypes.SaverAT;
        }

        /// <summary>
        /// Turns a raw reply buffer into a device data object holding system information,
        /// calibration, configuration and the reply's event list. Any exception raised while
        /// reading the reply's sections yields null instead of propagating, for example when the
        /// reply has no SaverAT, no EvtInfo or no Events.
        /// </summary>
        public SaverATSaverAMDeviceData GetSaverDataObject(byte[] data)
        {
            SaverATSaverAMDeviceData saverData = null;
            GalletroDevice.SaverJSONReplyPacket reply = null;

            reply = DeserializeJSONMessage(data);

            try
            {
                // The array is sized from the reply's event count, so each reply event fills
                // exactly one slot, in reply order.
                SaverEventData[] eventData = new SaverEventData[reply.SaverAT.EvtInfo.Events.Count];

                int i = 0;
                foreach (var item in reply.SaverAT.EvtInfo.Events)
                {
                    eventData[i++] = new SaverEventData(item);
                }

                // The second and fifth arguments are null and the events go in the sixth position,
                // the one GetAllDataSynch and GetAllDataAsynch fill with signal events.
                saverData = new SaverATSaverAMDeviceData(new SaverInformation(reply.SaverAT.SysInfo), null, new SaverCalibration(reply.SaverAT.Cal), new SaverConfiguration(reply.SaverAT.Config), null, eventData);
            }
            catch
            {
                saverData = null;
            }

            return saverData;
        }

        /// <summary>
        /// Sends nothing to the device. It returns OK when CheckState passes; otherwise it returns
        /// whatever GetLastError holds after the failed check.
        /// </summary>
        public override ErrorInformation Connect()
        {
            if (!CheckState())
            {
                return GetLastError();
            }

            return SetLastError(SaverError.OK);
        }

        /// <summary>
        /// Like Connect, it only checks state and records OK; no command is sent.
        /// </summary>
        public override ErrorInformation Disconnect()
        {
            if (!CheckState())
            {
                return GetLastError();
            }

            return SetLastError(SaverError.OK);
        }


        /// <summary>
        /// Maps each command value to a packet, sends it with a 3000 ms timeout and reports the
        /// device's Result code. The charging and discharge-test cases carry a SaverPowerValues
        /// payload; the rest are bare commands. ParkSaver returns NotImplemented and unknown values
        /// return InvalidParameter, both before anything is sent.
        /// </summary>
        public override ErrorInformation ExecuteSaverCommand(SaverExecuteCmdEnum cmd)
        {
            if (!CheckState())
            {
                return GetLastError();
            }

            // cmdInfo is assigned on every path that reaches ProcessCommand; the paths that leave
            // it null return early.
            GalletroDevice.CommandInfo cmdInfo = null;
            GalletroDevice.SaverJSONReplyPacket result;

            switch (cmd)
            {
                case SaverExecuteCmdEnum.StartSaverDataCollection:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.StartSaver);
                    break;

                case SaverExecuteCmdEnum.StopSaverDataCollection:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.StopSaver);
                    break;

                // The four charging cases differ only in the index into ConfigChargeModeValues: 0
                // for off, 1, 2 and 3 for the other modes in order. The order of that table must
                // match these cases.
                case SaverExecuteCmdEnum.SaverChargingOff:
                    GalletroDevice.SaverPowerValues chgValuesOff = new GalletroDevice.SaverPowerValues();
                    chgValuesOff.ChgMd = GalletroDevice.ConfigChargeModeValues[0];
                    cmdInfo = GetSaverCommandPacket_SetPower(GalletroDevice.CommandType.SetChargeMode, chgValuesOff);
                    break;

                case SaverExecuteCmdEnum.SaverChargingAt100mA:
                    GalletroDevice.SaverPowerValues chgValues100 = new GalletroDevice.SaverPowerValues();
                    chgValues100.ChgMd = GalletroDevice.ConfigChargeModeValues[1];
                    cmdInfo = GetSaverCommandPacket_SetPower(GalletroDevice.CommandType.SetChargeMode, chgValues100);
                    break;

                case SaverExecuteCmdEnum.SaverChargingAt500mA:
                    GalletroDevice.SaverPowerValues chgValues500 = new GalletroDevice.SaverPowerValues();
                    chgValues500.ChgMd = GalletroDevice.ConfigChargeModeValues[2];
                    cmdInfo = GetSaverCommandPacket_SetPower(GalletroDevice.CommandType.SetChargeMode, chgValues500);
                    break;

                case SaverExecuteCmdEnum.SaverRapidCharging:
                    GalletroDevice.SaverPowerValues chgValuesRapid = new GalletroDevice.SaverPowerValues();
                    chgValuesRapid.ChgMd = GalletroDevice.ConfigChargeModeValues[3];
                    cmdInfo = GetSaverCommandPacket_SetPower(GalletroDevice.CommandType.SetChargeMode, chgValuesRapid);
                    break;

                // The discharge-test cases set only the Test flag. ChgMd keeps its default, and
                // SetDischargeTest is used in place of SetChargeMode.
                case SaverExecuteCmdEnum.DischargeTestOn:
                    GalletroDevice.SaverPowerValues tstValuesOn = new GalletroDevice.SaverPowerValues();
                    tstValuesOn.Test = true;
                    cmdInfo = GetSaverCommandPacket_SetPower(GalletroDevice.CommandType.SetDischargeTest, tstValuesOn);
                    break;

                case SaverExecuteCmdEnum.DischargeTestOff:
                    GalletroDevice.SaverPowerValues tstValuesOff = new GalletroDevice.SaverPowerValues();
                    tstValuesOff.Test = false;
                    cmdInfo = GetSaverCommandPacket_SetPower(GalletroDevice.CommandType.SetDischargeTest, tstValuesOff);
                    break;

                case SaverExecuteCmdEnum.ClearSaverMemory:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.ClearEventMemory);
                    break;

                case SaverExecuteCmdEnum.ClearSaverMemoryAndStart:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.ClearEventMemoryAndStart);
                    break;

                case SaverExecuteCmdEnum.ResetConfigurationToDefault:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.ResetConfigToDefault);
                    break;

                case SaverExecuteCmdEnum.StartBootLoader:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.StartBootLoader);
                    break;

                case SaverExecuteCmdEnum.SystemReset:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.SystemReset);
                    break;

                case SaverExecuteCmdEnum.LEDFlashStart:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.LEDFlashStart);
                    break;

                case SaverExecuteCmdEnum.LEDFlashStop:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.LEDFlashStop);
                    break;

                case SaverExecuteCmdEnum.ClearUserAndPswd:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.ClearUserAndPswd);
                    break;

                case SaverExecuteCmdEnum.ParkSaver:
                    return SetLastError(SaverError.NotImplemented, "This feature is not yet implemented");

                case SaverExecuteCmdEnum.EnterTestMode:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.EnterTestMode);
                    break;

                case SaverExecuteCmdEnum.ExitTestMode:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.ExitTestMode);
                    break;

                case SaverExecuteCmdEnum.RunTest:
                    cmdInfo = GetSaverCommandPacket(GalletroDevice.CommandType.RunTest);
                    break;

                default:
                    return SetLastError(SaverError.InvalidParameter, "Unrecognized Command");
            }

            // All of these commands pass false as the last argument. The second write of
            // SetConfiguration and SetCalibration pass true.
            result = ProcessCommand(cmdInfo, 3000, false);

            // A missing reply, a missing SaverAT section or a null Result is reported as
            // OperationFailed here, while the getters below report InternalError for the same
            // missing reply.
            if (result == null || result.SaverAT == null || result.SaverAT.Result == null)
            {
                return SetLastError(SaverError.OperationFailed, "Did not receive a valid reply from the Saver");

            }
            else
            {
                // ResultToCode turns the device's textual result into a SaverError, and that code
                // becomes both the last error and the return value.
                return SetLastError(ResultToCode(result.SaverAT.Result));
            }
        }

        /// <summary>
        /// Returns the device status, or null. Null can come with a non-OK last error, or with the
        /// device's own code (possibly OK) when the reply has no Status section. Callers such as
        /// GetTimerEvents therefore look at both the return value and GetLastError.
        /// </summary>
        public override SaverStatus GetStatus()
        {
            if (!CheckState())
            {
                return null;
            }

            GalletroDevice.SaverJSONReplyPacket result = null;

            // The last error reads InternalError from here until a reply with a SaverAT section
            // replaces it with the device's result code.
            SetLastError(SaverError.InternalError);

            result = ProcessCommand(GetSaverCommandPacket(GalletroDevice.CommandType.GetStatus), 3000, false);

            if (result == null || result.SaverAT == null)
            {
                SetLastError(SaverError.InternalError);
                return null;
            }

            // The device code is recorded before the Status section is checked, so a reply with an
            // OK result and no Status returns null while the last error is OK.
            SetLastError(ResultToCode(result.SaverAT.Result));

            if (result.SaverAT.Status == null)
            {
                return null;
            }

            return new SaverStatus(result.SaverAT.Status);
        }

        /// <summary>
        /// Same request/reply pattern as GetStatus, reading the Config section. A reply without
        /// Config returns null with the device's result code as the last error.
        /// </summary>
        public override SaverConfiguration GetConfiguration()
        {
            if (!CheckState())
            {
                return null;
            }

            GalletroDevice.SaverJSONReplyPacket result = null;


            result = ProcessCommand(GetSaverCommandPacket(GalletroDevice.CommandType.GetConfiguration), 3000, false);

            if (result == null || result.SaverAT == null)
            {
                SetLastError(SaverError.InternalError);
                return null;
            }

            SetLastError(ResultToCode(result.SaverAT.Result));

            if (result.SaverAT.Config == null)
            {
                return null;
            }

            return new SaverConfiguration(result.SaverAT.Config);
        }

        /// <summary>
        /// Reads the cell configuration section. GetAllDataSynch and GetAllDataAsynch treat a
        /// failure here as optional and keep going with null.
        /// </summary>
        public override SaverCellConfiguration GetCellConfiguration()
        {
            if (!CheckState())
            {
                return null;
            }

            GalletroDevice.SaverJSONReplyPacket result = null;


            result = ProcessCommand(GetSaverCommandPacket(GalletroDevice.CommandType.GetCellConfig), 3000, false);

            if (result == null || result.SaverAT == null)
            {
                SetLastError(SaverError.InternalError);
                return null;
            }

            SetLastError(ResultToCode(result.SaverAT.Result));

            if (result.SaverAT.CfgCell == null)
            {
                return null;
            }

            return new SaverCellConfiguration(result.SaverAT.CfgCell);
        }

        /// <summary>
        /// Reads the cell signal status section (SigCell). Like the cell configuration, it is
        /// optional in the bulk reads.
        /// </summary>
        public override SaverCellStatus GetCellStatus()
        {
            if (!CheckState())
            {
                return null;
            }

            GalletroDevice.SaverJSONReplyPacket result = null;


            result = ProcessCommand(GetSaverCommandPacket(GalletroDevice.CommandType.GetCellStatus), 3000, false);

            if (result == null || result.SaverAT == null)
            {
                SetLastError(SaverError.InternalError);
                return null;
            }

            SetLastError(ResultToCode(result.SaverAT.Result));

            if (result.SaverAT.SigCell == null)
            {
                return null;
            }

            return new SaverCellStatus(result.SaverAT.SigCell);
        }

        /// <summary>
        /// Returns CellAPN from the reply directly, without wrapping it. It can be null even when
        /// the result code is OK.
        /// </summary>
        public override string GetCellAPN()
        {
            if (!CheckState())
            {
                return null;
            }


            GalletroDevice.SaverJSONReplyPacket result = null;


            result = ProcessCommand(GetSaverCommandPacket(GalletroDevice.CommandType.GetCellAPN), 3000, false);

            if (result == null || result.SaverAT == null)
            {
                SetLastError(SaverError.InternalError);
                return null;
            }

            SetLastError(ResultToCode(result.SaverAT.Result));

            return result.SaverAT.CellAPN;
        }

        /// <summary>
        /// Reads the GPS configuration section. The bulk reads replace it with null on any non-OK
        /// code.
        /// </summary>
        public override SaverGPSConfiguration GetGPSConfiguration()
        {
            if (!CheckState())
            {
                return null;
            }

            GalletroDevice.SaverJSONReplyPacket result = null;

            result = ProcessCommand(GetSaverCommandPacket(GalletroDevice.CommandType.GetGPSConfig), 3000, false);

            if (result == null || result.SaverAT == null)
            {
                SetLastError(SaverError.InternalError);
                return null;
            }

            SetLastError(ResultToCode(result.SaverAT.Result));

            if (result.SaverAT.CfgGPS == null)
            {
                return null;
            }

            return new SaverGPSConfiguration(result.SaverAT.CfgGPS);
        }

        /// <summary>
        /// Besides returning the system information, it refreshes the base class's cached device
        /// name, nickname and serial number from the reply.
        /// </summary>
        public override SaverInformation GetSystemInformation()
        {
            if (!CheckState())
            {
                return null;
            }

            GalletroDevice.SaverJSONReplyPacket result = null;

            result = ProcessCommand(GetSaverCommandPacket(GalletroDevice.CommandType.GetSystemInformation), 3000, false);

            if (result == null || result.SaverAT == null)
            {
                SetLastError(SaverError.InternalError);
                return null;
            }

            SetLastError(ResultToCode(result.SaverAT.Result));

            if (result.SaverAT.SysInfo == null)
            {
                return null;
            }

            SaverInformation sysInfo = new SaverInformation(result.SaverAT.SysInfo);

            // The cached fields are overwritten whenever the SysInfo section is present, even if
            // the recorded result code is not OK.
            this.deviceName = sysInfo.ModelName;
            this.deviceNickName = sysInfo.DeviceNickName;
            this.deviceSerialNumber = sysInfo.SerialNumber;

            return sysInfo;
        }

        /// <summary>
        /// Reads the calibration section. The bulk reads need this step to report OK before they go
        /// on to the configuration.
        /// </summary>
        public override SaverCalibration GetCalibration()
        {
            if (!CheckState())
            {
                return null;
            }

            GalletroDevice.SaverJSONReplyPacket result = null;


            result = ProcessCommand(GetSaverCommandPacket(GalletroDevice.CommandType.GetCalibration), 3000, false);

            if (result == null || result.SaverAT == null)
            {
                SetLastError(SaverError.InternalError);
                return null;
            }

            SetLastError(ResultToCode(result.SaverAT.Result));

            if (result.SaverAT.Cal == null)
            {
                return null;
            }

            return new SaverCalibration(result.SaverAT.Cal);
        }

        /// <summary>
        /// Writes the configuration as two SetConfiguration commands. The first carries every field
        /// except Alerts. The second carries Alerts and any field not cleared in the list below.
        /// The second command is sent only when the first reports OK, and a failed second command
        /// leaves the first applied.
        /// </summary>
        public override ErrorInformation SetConfiguration(SaverConfiguration newConfig)
        {
            if (!CheckState())
            {
                return GetLastError();
            }

            /* Note: The configuration is sent as a pair of NON-atomic
                     operations. In the case of an error on the second
                     one, we actually cannot "roll-back" the first. */

            /* So, what we'll do here is to first save the second part of the 
               configuration and store it in the fullKonfig structure. We then
               "strip down" the config structure so that we can transmit
               the first part, followed by the second. */

            SaverConfiguration workingConfig = newConfig.Copy();
            // Two copies are taken so that each can be stripped down for its own command without
            // touching the other.
            SaverConfiguration fullKonfig = newConfig.Copy();

            GalletroDevice.CommandInfo cmd = null;

            GalletroDevice.SaverJSONReplyPacket result = null;

            // Alerts is removed from the first command; it travels only in the second.
            workingConfig.Alerts = null;

            // The fields cleared here must stay the complement of what the first command carries.
            // A field added to SaverConfiguration and not cleared here would be sent in both
            // commands.
            fullKonfig.SessionUniqueID = null;
            fullKonfig.CellCallDuration = null;
            fullKonfig.CellCallInterval = null;
            fullKonfig.CellRetries = null;
            fullKonfig.CellRetryInterval = null;
            fullKonfig.DelayedStartTime = null;
            fullKonfig.EventTriggerThreshold = null;
            fullKonfig.FullScaleInGs = null;
            fullKonfig.isCellEnabled = null;
            fullKonfig.isGPSEnabled = null;
            fullKonfig.isRunStopButton = null;
            fullKonfig.isTimerAsSignalEvent = null;
            fullKonfig.PostTriggerSamples = null;
            fullKonfig.Power = null;
            fullKonfig.PreTriggerSamples = null;
            fullKonfig.SampleFilter = null;
            fullKonfig.SampleFrequency = null;
            fullKonfig.SignalDataMode = null;
            fullKonfig.StartMode = null;
            fullKonfig.Time = null;
            fullKonfig.TimerDataMode = null;
            fullKonfig.TimerSampleInterval = null;

            /* Now validate the delayed start time (if used) */
            if (workingConfig.StartMode == SaverStartModeEnum.DelayedStart)
            {
                // needToCleanUp records whether Time was filled in only for the comparison below,
                // so it can be removed again before sending.
                bool needToCleanUp = false;

                /* Delayed start mode. We need a valid time in the future */

                if (workingConfig.Time == null)
                {
                    needToCleanUp = true;
                    // With no Time supplied, the delayed start is compared against UtcNow.
                    // DateTime comparison ignores Kind, so DelayedStartTime is in effect treated
                    // as UTC.
                    workingConfig.Time = DateTime.UtcNow;
                }

                // Example: Time is null and DelayedStartTime is one minute before UtcNow, so
                // InvalidParameter is returned and nothing is sent. One minute after UtcNow passes
                // the check. A missing DelayedStartTime is always rejected in this mode.
                if (workingConfig.DelayedStartTime == null ||
                    (workingConfig.Time > workingConfig.DelayedStartTime))
                {
                    return SetLastError(SaverError.InvalidParameter, "Invalid Delayed Start Time");
                }

                if (needToCleanUp)
                {
                    // The placeholder time is removed, so the first command carries no Time unless
                    // the caller supplied one.
                    workingConfig.Time = null;
                }
            }

            // First half of the write, built from the copy without Alerts.
            cmd = GetSaverCommandPacket_SetConfig(GalletroDevice.CommandType.SetConfiguration, new GalletroDevice.SaverConfigurationParameters(workingConfig));

            result = ProcessCommand(cmd, 3000, false);

            if (result == null || result.SaverAT == null)
            {
                return SetLastError(SaverError.InternalError);
            }

            // Any non-OK device code stops here, before the second command, and becomes the
            // method's result.
            if (ResultToCode(result.SaverAT.Result) != SaverError.OK)
            {
                return SetLastError(ResultToCode(result.SaverAT.Result));
            }

            // Both are cleared before the second command so that a stale reply cannot be read by
            // mistake.
            cmd = null;
            result = null;

            cmd = GetSaverCommandPacket_SetConfig(GalletroDevice.CommandType.SetConfiguration, new GalletroDevice.SaverConfigurationParameters(fullKonfig));

            // The second half passes true as ProcessCommand's last argument, as the second
            // calibration write does. Its reply decides the method's result.
            result = ProcessCommand(cmd, 3000, true);

            if (result == null || result.SaverAT == null)
            {
                return SetLastError(SaverError.InternalError);
            }

            return SetLastError(ResultToCode(result.SaverAT.Result));
        }

        /// <summary>
        /// Sends the whole cell configuration in one command and reports the device's result code,
        /// or InternalError when no usable reply arrives.
        /// </summary>
        public override ErrorInformation SetCellConfiguration(SaverCellConfiguration newConfig)
        {
            if (!CheckState())
            {
                return GetLastError();
            }

            GalletroDevice.CommandInfo cmd = GetSaverCommandPacket_SetCellConfig(GalletroDevice.CommandType.SetCellConfig, new GalletroDevice.SaverCellConfigParameters(newConfig));

            GalletroDevice.SaverJSONReplyPacket result = ProcessCommand(cmd, 3000, false);

            if (result == null || result.SaverAT == null)
            {
                return SetLastError(SaverError.InternalError);
            }

            return SetLastError(ResultToCode(result.SaverAT.Result));
        }

        /// <summary>
        /// Rejects a null APN or one of fewer than two characters with InvalidData, without
        /// contacting the device. Example: "a" is rejected and "ab" is sent.
        /// </summary>
        public override ErrorInformation SetCellAPN(string newAPN)
        {
            if (!CheckState())
            {
                return GetLastError();
            }

            if (newAPN != null && newAPN.Length > 1)
            {
                GalletroDevice.CommandInfo cmd = GetSaverCommandPacket_SetCellAPN(GalletroDevice.CommandType.SetCellAPN, newAPN);

                GalletroDevice.SaverJSONReplyPacket result = ProcessCommand(cmd, 3000, false);

                if (result == null || result.SaverAT == null)
                {
                    return SetLastError(SaverError.InternalError);
                }

                return SetLastError(ResultToCode(result.SaverAT.Result));
            }
            else
            {
                return SetLastError(SaverError.InvalidData);
            }
        }

        /// <summary>
        /// Single-command GPS configuration write, using the same reply handling as
        /// SetCellConfiguration.
        /// </summary>
        public override ErrorInformation SetGPSConfiguration(SaverGPSConfiguration newConfig)
        {
            if (!CheckState())
            {
                return GetLastError();
            }

            GalletroDevice.CommandInfo cmd = GetSaverCommandPacket_SetGPSConfig(GalletroDevice.CommandType.SetGpsConfig, new GalletroDevice.SaverGPSConfigParameters(newConfig));

            GalletroDevice.SaverJSONReplyPacket result = ProcessCommand(cmd, 3000, false);

            if (result == null || result.SaverAT == null)
            {
                return SetLastError(SaverError.InternalError);
            }

            return SetLastError(ResultToCode(result.SaverAT.Result));
        }

        /// <summary>
        /// Writes system information, and on an OK reply updates the cached identity fields to
        /// match what was sent.
        /// </summary>
        public override ErrorInformation SetSystemInformation(SaverInformation newInfo)
        {
            if (!CheckState())
            {
                return GetLastError();
            }

            /* Generate a configuration command JSON message */

            GalletroDevice.CommandInfo cmd = GetSaverCommandPacket_SetSysInfo(GalletroDevice.CommandType.SetSystemInformation, new GalletroDevice.SaverSystemInformation(newInfo));

            GalletroDevice.SaverJSONReplyPacket result = ProcessCommand(cmd, 3000, false);

            if (result == null || result.SaverAT == null)
            {
                return SetLastError(SaverError.InternalError);
            }

            // errResult is the object SetLastError returns, so the returned value and the last
            // error agree.
            ErrorInformation errResult = SetLastError(ResultToCode(result.SaverAT.Result));

            if (errResult.errorCode == SaverError.OK)
            {
                // The nickname is cached trimmed, and only when one was supplied; a null nickname
                // leaves the cached value unchanged.
                if (newInfo.DeviceNickName != null)
                {
                    deviceNickName = newInfo.DeviceNickName.Trim();
                }

                // Model name and serial number are refreshed only for manufacturing-use writes;
                // otherwise the cached values stay as they were.
                if (newInfo.isManufacturingUse == true)
                {
                    if (newInfo.ModelName != null)
                    {
                        deviceName = newInfo.ModelName.Trim();
                    }

                    if (newInfo.SerialNumber != null)
                    {
                        deviceSerialNumber = newInfo.SerialNumber.Trim();
                    }
                }
            }

            return errResult;
        }

        /// <summary>
        /// Writes calibration in two commands. SetCalibration1 carries Time and the 100G and 200G
        /// accelerometer data. SetCalibration2 carries Time and the tilt, temperature, humidity,
        /// pressure and light values. Both payloads are built field by field, so a calibration
        /// field not copied below is never sent.
        /// </summary>
        public override ErrorInformation SetCalibration(SaverCalibration newCal)
        {
            if (!CheckState())
            {
                return GetLastError();
            }

            SaverCalibration workingCal = new SaverCalibration();
            SaverCalibration fullCal = new SaverCalibration();

            GalletroDevice.CommandInfo cmd = null;

            GalletroDevice.SaverJSONReplyPacket result = null;

            // Time goes into both halves, so each command carries the same calibration timestamp.
            workingCal.Time = newCal.Time;
            fullCal.Time = newCal.Time;

            workingCal.Accelerometers100G = newCal.Accelerometers100G;
            workingCal.Accelerometers200G = newCal.Accelerometers200G;

            fullCal.TiltXAxis = newCal.TiltXAxis;
            fullCal.TiltYAxis = newCal.TiltYAxis;
            fullCal.TiltZAxis = newCal.TiltZAxis;
            fullCal.Temperature1 = newCal.Temperature1;
            fullCal.Temperature2 = newCal.Temperature2;
            fullCal.TemperatureCPU = newCal.TemperatureCPU;
            fullCal.Humidity = newCal.Humidity;
            fullCal.Pressure = newCal.Pressure;
            fullCal.Light = newCal.Light;

            cmd = GetSaverCommandPacket_SetCalibration(GalletroDevice.CommandType.SetCalibration1, new GalletroDevice.SaverCalibrationData(workingCal));

            result = ProcessCommand(cmd, 3000, false);

            if (result == null || result.SaverAT == null)
            {
                return SetLastError(SaverError.InternalError);
            }

            // A non-OK code from the first half returns at once, and SetCalibration2 is not sent.
            if (ResultToCode(result.SaverAT.Result) != SaverError.OK)
            {
                return SetLastError(ResultToCode(result.SaverAT.Result));
            }

            cmd = null;
            result = null;

            cmd = GetSaverCommandPacket_SetCalibration(GalletroDevice.CommandType.SetCalibration2, new GalletroDevice.SaverCalibrationData(fullCal));

            // The second half uses true as the last ProcessCommand argument, like the second
            // configuration write.
            result = ProcessCommand(cmd, 3000, true);

            if (result == null || result.SaverAT == null)
            {
                return SetLastError(SaverError.InternalError);
            }

            return SetLastError(ResultToCode(result.SaverAT.Result));
        }

        /// <summary>
        /// Uploads attachment content to a slot. It sends a Start message with the file size, then
        /// Cont messages of up to 250 bytes each with their offset (Loc) and size (BlkSz), then an
        /// End message with a CRC16 and the file size. Each block is retried once after a failed
        /// attempt. End is sent only when every block succeeded.
        /// </summary>
        public override ErrorInformation SetAttachment(SaverAttachment attachFull)
        {
            GalletroDevice.CommandInfo cmd = null;

            GalletroDevice.SaverAttachmentInformation attach = null;

            byte[] buffer;

            // GetAttachmetType and GetFileSize return nullable values, and Value throws
            // InvalidOperationException when they are empty.
            SaverAttachmentType slot = attachFull.GetAttachmetType().Value;

            GalletroDevice.SaverJSONReplyPacket result = null;

            ushort crc;

            ErrorInformation errResult = new ErrorInformation(SaverError.InternalError);

            buffer = attachFull.GetContent();
            // The CRC covers the whole buffer, starting from 0xffff, and travels only in the End
            // message.
            crc = GalletroDevice.CRC16Calc(buffer, 0xffff);

            attach = new GalletroDevice.SaverAttachmentInformation(slot);
            attach.Act = "Start";
            attach.FileSz = attachFull.GetFileSize().Value;

            cmd = GetSaverCommandPacket_Attachment(CommandType.SetAttachment, attach, null);

            // The code does not examine the Start reply. result is overwritten by the first
            // block's reply, or kept as it is when the buffer is empty.
            result = ProcessCommand(cmd, 3000, false);

            int cntBytes = 0;
            int numBytes = 0;

            // Example: a 600-byte buffer goes out as blocks at Loc 0 (250 bytes), 250 (250 bytes)
            // and 500 (100 bytes). An empty buffer skips the loop, errResult stays InternalError,
            // End is not sent, and the final code comes from the Start reply if one arrived.
            while (cntBytes < buffer.Length)
            {
                numBytes = 250;

                attach = new GalletroDevice.SaverAttachmentInformation(slot);
                attach.Act = "Cont";
                attach.Style = "Bin";

                // Only the final block can be shorter than 250 bytes.
                if ((buffer.Length - cntBytes) < 250)
                {
                    numBytes = buffer.Length - cntBytes;
                }

                attach.BlkSz = numBytes;
                attach.Loc = cntBytes;

                byte[] temp = new byte[numBytes];

                System.Array.Copy(buffer, cntBytes, temp, 0, temp.Length);

                cmd = GetSaverCommandPacket_Attachment(CommandType.SetAttachment, attach, temp);

                result = ProcessCommand(cmd, 3000, false);

                if (result != null && result.SaverAT != null)
                {
                    // A reply with a SaverAT section sets the block's outcome from its Result
                    // code.
                    errResult = new ErrorInformation(ResultToCode(result.SaverAT.Result));
                }
                else
                {
                    // With no usable reply, the outcome is whatever the base class last recorded.
                    errResult = GetLastError();
                }

                // A block is resent once, with the same packet, after 250 ms. A second attempt
                // with no usable reply becomes InternalError.
                if (errResult.errorCode != SaverError.OK)
                {
                    /* Retry once on first failure */
                    System.Threading.Thread.Sleep(250);

                    result = ProcessCommand(cmd, 3000, false);

                    if (result != null && result.SaverAT != null)
                    {
                        errResult = new ErrorInformation(ResultToCode(result.SaverAT.Result));
                    }
                    else
                    {
                        errResult = new ErrorInformation(SaverError.InternalError);
                    }
                }

                // The offset always moves by 250, even after the short last block. That still ends
                // the loop, because cntBytes then reaches or passes the buffer length.
                cntBytes += 250;

                // The first block that fails twice stops the upload, and End is not sent.
                if (errResult.errorCode != SaverError.OK)
                {
                    break;
                }
            }

            // End is sent only when the last block, and so every block before it, reported OK.
            if (errResult.errorCode == SaverError.OK)
            {
                attach = new GalletroDevice.SaverAttachmentInformation(slot);
                attach.Act = "End";
                attach.FileCRC = crc;
                attach.FileSz = attachFull.GetFileSize().Value;

                cmd = GetSaverCommandPacket_Attachment(CommandType.SetAttachment, attach, null);

                result = ProcessCommand(cmd, 3000, false);
            }

            // When the last command got a reply, its code replaces errResult. When it got none,
            // errResult from the loop stands.
            if (result != null && result.SaverAT != null)
            {
                errResult = new ErrorInformation(ResultToCode(result.SaverAT.Result));
            }

            return SetLastError(errResult);
        }

        /// <summary>
        /// Empties a slot with a single SetAttachment command whose action is Clear. Like the other
        /// attachment methods, it does not call CheckState first.
        /// </summary>
        public override ErrorInformation ClearAttachment(SaverAttachmentType slot)
        {
            GalletroDevice.CommandInfo cmd = null;

            GalletroDevice.SaverAttachmentInformation attach = new GalletroDevice.SaverAttachmentInformation(slot);

            attach.Act = "Clear";

            cmd = GetSaverCommandPacket_Attachment(CommandType.SetAttachment, attach, null);

            GalletroDevice.SaverJSONReplyPacket result = ProcessCommand(cmd, 3000, false);

            if (result == null || result.SaverAT == null)
            {
                return SetLastError(SaverError.InternalError);
            }

            return SetLastError(ResultToCode(result.SaverAT.Result));
        }



        /// <summary>
        /// Downloads an attachment. A header request with a 6000 ms timeout returns the slot's
        /// metadata, including FileSz. Then 1250-byte ranges are requested by offset, and their
        /// Data is appended in order. When the header reply has no Attach section, no blocks are
        /// requested and a SaverAttachment is built from null.
        /// </summary>
        public override SaverAttachment GetAttachment(SaverAttachmentType slot)
        {
            GalletroDevice.CommandInfo cmd = null;

            GalletroDevice.SaverAttachmentInformation attachHeader = new GalletroDevice.SaverAttachmentInformation(slot);
            GalletroDevice.SaverAttachmentInformation attachFull = null;

            GalletroDevice.SaverJSONReplyPacket result = null;

            cmd = GetSaverCommandPacket_Attachment(CommandType.GetAttachment, attachHeader, null);

            result = ProcessCommand(cmd, 6000, false);

            if (result == null || result.SaverAT == null)
            {
                SetLastError(SaverError.InternalError);
                return null;
            }

            if (result.SaverAT.Attach != null)
            {
                attachFull = result.SaverAT.Attach;

                // Example: FileSz 3000 gives requests at Loc 0, 1250 and 2500, three blocks in
                // all. A FileSz of 0 sends no block requests.
                for (int pos = 0; pos < attachFull.FileSz; pos += 1250)
                {
                    // The header object is reused for every request; only BlkSz and Loc change
                    // between passes.
                    attachHeader.BlkSz = 1250;
                    attachHeader.Loc = pos;

                    // Sleeps 1 ms before each block request.
                    System.Threading.Thread.Sleep(1);

                    cmd = GetSaverCommandPacket_Attachment(CommandType.GetAttachment, attachHeader, null);

                    result = ProcessCommand(cmd, 6000, false);

                    if (result == null || result.SaverAT == null)
                    {
                        SetLastError(SaverError.InternalError);
                        return null;
                    }


                    // A reply without Data is skipped, so the assembled Data can be shorter than
                    // FileSz and later blocks shift forward.
                    if (result.SaverAT.Attach != null && result.SaverAT.Attach.Data != null)
                    {
                        if (attachFull.Data == null)
                        {
                            attachFull.Data = result.SaverAT.Attach.Data;
                        }
                        else
                        {
                            // Concat with ToArray makes a new array for every block, so the total
                            // copying grows with the number of blocks.
                            attachFull.Data = attachFull.Data.Concat(result.SaverAT.Attach.Data).ToArray();
                        }
                    }
                }
            }

            // The recorded code is that of the last reply received: the final block's, or the
            // header's when no block was requested.
            SetLastError(ResultToCode(result.SaverAT.Result));

            return new SaverAttachment(attachFull);
        }


        /// <summary>
        /// After the state check it only records OK and returns null; no command is sent.
        /// </summary>
        public override int[] GetEventList()
        {
            if (!CheckState())
            {
                return null;
            }

            SetLastError(SaverError.OK);

            return null;
        }

        /// <summary>
        /// Public entry without a progress reporter. The private overload below does the work, with
        /// bgw null.
        /// </summary>
        public override SaverEventData[] GetTimerEvents(int eventID, int Count)
        {
            return GetTimerEvents(eventID, Count, null);
        }

        /// <summary>
        /// Returns timer event headers. Count 1 fetches one header by ID. Any other count first
        /// stops data collection, then requests headers in batches of at most 64. eventID and Count
        /// both -1 means every recorded event, with the range worked out from the device status.
        /// Allowed ranges are eventID ≥ -1 and -1 ≤ Count ≤ 10000.
        /// </summary>
        private SaverEventData[] GetTimerEvents(int eventID, int Count, System.ComponentModel.BackgroundWorker bgw)
        {
            GalletroDevice.CommandInfo cmdInfo = null;

            int idx = 0;

            GalletroDevice.SaverJSONReplyPacket fullEvt = null;
            GalletroDevice.SaverJSONReplyPacket result = null;

            // cntBlocks is computed only in the -1/-1 branch. pctAmt and pctDone are used only
            // when a BackgroundWorker is supplied.
            int cntBlocks = -1;
            int pctAmt = -1;
            int pctDone = 0;

            if (!CheckState())
            {
                return null;
            }

            /* Check for valid event and count requests */

            if (eventID < -1 || Count < -1 || Count > 10000)
            {
                // Example: eventID -2 or Count 10001 end here with InvalidParameter before
                // anything is sent.
                SetLastError(SaverError.InvalidParameter, "Event ID or Count values are out of range");
                return null;
            }

            // A single-header request needs a concrete ID of 1 or more; -1 is not accepted here.
            if (Count == 1)
            {
                /* Get One Event header */
                if (eventID < 1)
                {
                    SetLastError(SaverError.InvalidParameter, "Event ID is invalid. Must be greater than 0");
                    return null;
                }

                cmdInfo = GetSaverCommandPacket_SingleHeader(GalletroDevice.CommandType.GetOneTimerEventHeader, eventID);

                // The single-header request uses a 6000 ms timeout and no batching.
                fullEvt = ProcessCommand(cmdInfo, 6000, false);
            }
            else
            {
                /* Get a batch Event header from device */

                /* NOTE: There is a potential firmware issue here if we leave the saver in a monitoring mode.
                    Because the monitoring is also using the USB/MQTT port to report the events, and because
                    the saver is getting overwhelmed with both operations (retrieve + report), we can wind up
                    with the device looping */

                /* NOTE: We can avoid the issue by stopping the monitor with a command. Unfortunately, stopping the
                    monitor requires a command and a response. There is a small chance that the saver is sending a
                    message to the API without there being a response to the command. The only way for us to recover
                    is to abort the retrieval operation (since we do not know how many responses are coming to
                    assist our data retrieval loop), and pretend that the stop command failed */

                this.ExecuteSaverCommand(SaverExecuteCmdEnum.StopSaverDataCollection);

                // eventNo is the first event ID of the next batch request; delta is that batch's
                // size.
                int eventNo;
                int cntReceived = 0;
                int delta = 0;

                string msg;

                /* Calculate the count and starting event if requested */

                if (eventID == -1 && Count == -1)
                {
                    // Status supplies both the number of timer events and the ID of the last one.
                    // A null status keeps any error already recorded, and replaces an OK code with
                    // InternalError.
                    SaverStatus status = this.GetStatus();

                    if (status == null)
                    {
                        if (GetLastError().errorCode == SaverError.OK)
                        {
                            SetLastError(SaverError.InternalError);
                        }

                        return null;
                    }

                    // Example: TimerEventCount 150 and LastTimerEventID 200 give eventNo 200 - 150
                    // + 1 = 51 and cntBlocks 150/64 + 1 = 3. The batches then cover 64 events at
                    // 51, 64 at 115 and 22 at 179. A null count gives 0, and a null last ID starts
                    // at 1.
                    Count = (status.TimerEventCount == null ? 0 : (int)(status.TimerEventCount));
                    eventNo = (status.LastTimerEventID == null ? 1 : ((int)(status.LastTimerEventID) - Count + 1));

                    // When Count is an exact multiple of 64, cntBlocks is one more than the number
                    // of batches sent (128 gives 3 for 2 batches), so progress stops short of the
                    // top of its range.
                    cntBlocks = (Count / 64) + 1;
                }
                else
                {
                    eventNo = eventID;
                }

                // The original total is kept for the progress text, because Count is decremented
                // on each pass.
                int totCountTimers = Count;

                do
                {
                    // Cancellation is checked before each batch. It returns null with
                    // UserCancelled and drops the batches already fetched.
                    if (bgw != null && bgw.CancellationPending)
                    {
                        SetLastError(SaverError.UserCancelled);
                        return null;
                    }

                    /* The maximum number of Event Timer Headers we can ask for at one time is 64 */

                    if (Count < 64)
                    {
                        delta = Count;
                    }
                    else
                    {
                        delta = 64;
                    }

                    if (bgw != null)
                    {
                        // Progress spans 20 to 45 points. Example: with 3 blocks, pctAmt is 0, 8
                        // and 16, so the reports are 20, 28 and 36.
                        pctAmt = (int)(25.0f * (((float)pctDone) / ((float)cntBlocks)));

                        // cntReceived adds the requested batch size before the request is sent, so
                        // the message shows events requested so far, not events confirmed.
                        cntReceived += delta;

                        msg = string.Format("Status: Reading {0} Timer Events at ID # {1} ({2} of {3})", delta, eventNo, cntReceived, totCountTimers);

                        // Batch progress updates pass false, so there is no 250 ms pause per
                        // batch.
                        UpdateBGWStatus(bgw, pctAmt + 20, msg, false);

                        pctDone++;
                    }

                    // Each batch asks for delta headers starting at eventNo, as binary attachment
                    // style, with the fixed value 1 in the third position.
                    cmdInfo = GetSaverCommandPacket_BatchData(this.DeviceType, GalletroDevice.CommandType.GetBatchTimerHeaders, 1, eventNo, delta, DataStyleIndex.BinaryAttachement);

                    // Each batch may take up to 240000 ms.
                    result = ProcessCommand(cmdInfo, 240000, false);

                    // The first reply, whatever its result, becomes the accumulator. Later replies
                    // contribute only their event lists, so the code reported at the end is the
                    // first batch's.
                    if (fullEvt == null)
                    {
                        fullEvt = result;
                    }
                    else if (result != null && result.SaverAT != null && result.SaverAT.EvtInfo != null && result.SaverAT.EvtInfo.Events != null)
                    {
                        if (fullEvt.SaverAT.EvtInfo.Events == null)
                        {
                            fullEvt.SaverAT.EvtInfo.Events = result.SaverAT.EvtInfo.Events;
                        }
                        else
                        {
                            // Events from each later batch are appended after those already
                            // collected, keeping batch order.
                            fullEvt.SaverAT.EvtInfo.Events = fullEvt.SaverAT.EvtInfo.Events.Concat(result.SaverAT.EvtInfo.Events).ToList();
                        }
                    }

                    /* Exit loop if we have all we need -OR- we receive an error and we abort the loop */

                    eventNo = eventNo + delta;
                    // The loop goes on only while the latest reply is present and OK and events
                    // remain. A failed later batch stops it, but the events from earlier batches
                    // are still returned.
                    Count = Count - delta;
                } while ((result != null && result.SaverAT != null) && (ResultToCode(result.SaverAT.Result) == SaverError.OK) && (Count > 0));
            }

            /* Process Response */

            if (fullEvt == null || fullEvt.SaverAT == null)
            {
                // A missing accumulated reply keeps any error already recorded, and turns an OK
                // code into InternalError so that null never comes back with OK.
                if (GetLastError().errorCode == SaverError.OK)
                {
                    SetLastError(SaverError.InternalError);
                }

                return null;
            }

            // The code recorded is that of the first reply, even when a later batch failed.
            SetLastError(ResultToCode(fullEvt.SaverAT.Result));

            if (fullEvt.SaverAT.EvtInfo == null || fullEvt.SaverAT.EvtInfo.Events == null)
            {
                return null;
            }

            // An empty event list returns null with the device's result code, which may be OK.
            if (fullEvt.SaverAT.EvtInfo.Events.Count == 0)
            {
                return null;
            }

            SaverEventData[] retVal = new SaverEventData[fullEvt.SaverAT.EvtInfo.Events.Count];

            // Each raw event is wrapped in SaverEventData in list order; idx counts the slots.
            foreach (var item in fullEvt.SaverAT.EvtInfo.Events)
            {
                retVal[idx++] = new SaverEventData(item);
            }

            if (bgw != null)
            {
                // Progress jumps to 50 and pauses 250 ms once all timer events are in.
                UpdateBGWStatus(bgw, 50, "Status: Reading Timer Events", true);
            }

            return retVal;
        }

        /// <summary>
        /// Three request modes. Header-only with count 1 fetches one signal header by ID.
        /// Header-only with any other count stops data collection and fetches a batch of headers,
        /// with a 240000 ms timeout. headerOnly false fetches event data with GetSignalData for
        /// eventID, first and count, with a 6000 ms timeout. The value -1 is accepted for eventID,
        /// first and count.
        /// </summary>
        public override SaverEventData[] GetSignalEvents(int eventID, int first, int count, bool headerOnly)
        {
            GalletroDevice.CommandInfo cmdInfo = null;

            int cmdTimeout = 6000;

            int idx = 0;

            // InvalidParameter stays recorded until CheckState, the range checks or the device
            // reply replace it.
            SetLastError(SaverError.InvalidParameter);

            if (!CheckState())
            {
                return null;
            }

            /* Check for valid event and count requests */

            if (eventID < -1 || first < -1 || count < -1)
            {
                SetLastError(SaverError.InvalidParameter, "Event ID or Count values are out of range");
                return null;
            }

            if (headerOnly == true)
            {
                /* We are asking for a set of headers or one header. The
                   headers (and only headers) are returned within the reply 
                   packet so we can choose the "get one header" command OR
                   the "batch header" command (depending on whether we use 
                   count == 1 or count > 1) */

                if (count == 1)
                {
                    /* Get a single Header (no specific start or count) */
                    if (eventID <= 0)
                    {
                        // A single header needs eventID of 1 or more; 0 and -1 are rejected.
                        SetLastError(SaverError.InvalidParameter, "Event ID is invalid. Must be 1 or greater");
                        return null;
                    }

                    cmdInfo = GetSaverCommandPacket_SingleHeader(GalletroDevice.CommandType.GetOneSignalEventHeader, eventID);

                    cmdTimeout = 6000;
                }
                else
                {
                    /* Get batch of event Headers from device */

                    /* NOTE: There is a potential firmware issue here if we leave the saver in a monitoring mode.
                        Because the monitoring is also using the USB/MQTT port to report the events, and because
                        the saver is getting overwhelmed with both operations (retrieve + report), we can wind up
                        with the device looping */

                    /* NOTE: We can avoid the issue by stopping the monitor with a command. Unfortunately, stopping the
                        monitor requires a command and a response. There is a small chance that the saver is sending a
                        message to the API without there being a response to the command. The only way for us to recover
                        is to abort the retrieval operation (since we do not know how many responses are coming to
                        assist our data retrieval loop), and pretend that the stop command failed */

                    this.ExecuteSaverCommand(SaverExecuteCmdEnum.StopSaverDataCollection);

                    // eventID is passed in both the third and fourth positions of the batch
                    // request.
                    cmdInfo = GetSaverCommandPacket_BatchData(this.DeviceType, GalletroDevice.CommandType.GetBatchSignalHeaders, eventID, eventID, count, DataStyleIndex.BinaryAttachement);

                    cmdTimeout = 240000;
                }
            }
            else
            {
                // The bulk reads call this with first and count both -1 for one event and keep
                // only element 0 of the result.
                cmdInfo = GetSaverCommandPacket_BatchData(this.DeviceType, GalletroDevice.CommandType.GetSignalData, eventID, first, count, DataStyleIndex.BinaryAttachement);

                cmdTimeout = 6000;
            }

            GalletroDevice.SaverJSONReplyPacket result = ProcessCommand(cmdInfo, cmdTimeout, false);

            if (result == null || result.SaverAT == null)
            {
                // As in GetTimerEvents, an OK code is turned into InternalError when no usable
                // reply came back.
                if (GetLastError().errorCode == SaverError.OK)
                {
                    SetLastError(SaverError.InternalError);
                }

                return null;
            }

            SetLastError(ResultToCode(result.SaverAT.Result));

            if (result.SaverAT.EvtInfo == null || result.SaverAT.EvtInfo.Events == null)
            {
                return null;
            }

            // An empty event list returns null, but the device's code, possibly OK, stays
            // recorded.
            if (result.SaverAT.EvtInfo.Events.Count == 0)
            {
                return null;
            }

            SaverEventData[] retVal = new SaverEventData[result.SaverAT.EvtInfo.Events.Count];

            foreach (var item in result.SaverAT.EvtInfo.Events)
            {
                retVal[idx++] = new SaverEventData(item);
            }

            return retVal;
        }

        /// <summary>
        /// Reads everything from the device, then optionally writes it to a file. The lost-event
        /// count is reset to 0 first. A blank or whitespace file name counts as no file. With
        /// showProgress, a modal Progress dialog built on this device supplies the data and lost
        /// count; otherwise GetAllDataSynch runs on the calling thread.
        /// </summary>
        public override SaverATSaverAMDeviceData GetAllEventData(string fileName, bool showProgress, ref int cntLostEvents)
        {
            SaverATSaverAMDeviceData ddata = null;

            cntLostEvents = 0;

            if (this.CheckState() == true)
            {
                if (fileName != null)
                {
                    // Trimming means a name of only spaces becomes empty and is then dropped.
                    fileName = fileName.Trim();

                    if (fileName.Length == 0)
                    {
                        fileName = null;
                    }
                }


                if (showProgress == true)
                {
                    /* We will use the built-in progress update form */

                    SaverAPI.Progress updateForm = new SaverAPI.Progress(this);

                    // ShowDialog blocks until the dialog closes, so the results below are read
                    // only after it finishes.
                    updateForm.ShowDialog();

                    // The dialog's result is cast to this type; the cast throws if it is some
                    // other type.
                    ddata = (SaverATSaverAMDeviceData)updateForm.GetDataReadResult();
                    // The lost-event count comes from the dialog, not from GetAllDataSynch, on
                    // this path.
                    cntLostEvents = updateForm.GetDataEvtCntResult();
                }
                else
                {
                    /* No progress, use a synchronous call */

                    ddata = GetAllDataSynch(ref cntLostEvents);
                }


                /* See if they asked for a file and the data is not null */

                if (fileName != null && this.GetLastError().errorCode == SaverError.OK && ddata != null)
                {
                    /* Save it to a file */

                    File.WriteAllText(fileName, ddata.ToString());
                }
            }

            return ddata;
        }

        /// <summary>
        /// Reads a saved file and deserializes it as JSON. A file that is empty or only whitespace
        /// returns null without recording an error. A read or parse exception returns null and
        /// records InvalidFileName with the file name. Success leaves the last error as it was.
        /// </summary>
        public override SaverATSaverAMDeviceData ReadEventDataFromFile(string fileName)
        {
            string s = "";

            SaverATSaverAMDeviceData cdata = null;

            try
            {
                /* Read the file, and convert from JSON */

                s = File.ReadAllText(fileName);

                if (s != null)
                {
                    s = s.Trim();

                    if (s.Length > 0)
                    {
                        // Json.NET builds the object from the trimmed text; the file content must
                        // match this type's JSON shape.
                        cdata = JsonConvert.DeserializeObject<SaverATSaverAMDeviceData>(s);
                    }
                }
            }
            catch
            {
                cdata = null;
                SetLastError(SaverError.InvalidFileName, "Unable to read/parse file: " + fileName);
            }

            return cdata;
        }

        /// <summary>
        /// No type-specific text; the base class formats the device.
        /// </summary>
        public override string ToString()
        {
            return base.ToString();
        }

        /* Internal Methods */

        internal SaverATSaverAMDeviceData GetAllDataSynch(ref int cntLostEvents)
        {
            // Reads everything in a fixed order, each step gating the next. Stop collection,
            // status, system information, calibration and configuration must each leave OK. Cell
            // configuration, cell status and GPS are optional and become null on error. A
            // timer-event failure becomes an empty array. Signal events are read header list
            // first, then one full event per header. Returns null when a required step fails.
            SaverStatus rdStatus = null;
            SaverInformation rdSysInfo = null;
            SaverCalibration rdCalibration = null;
            SaverConfiguration rdConfig = null;
            SaverEventData[] timerEvtArray = null;

            List<SaverEventData> signalEvtList = null;
            SaverCellConfiguration ccell = null;
            SaverGPSConfiguration cgps = null;
            SaverCellStatus rdCellStatus = null;

            SaverATSaverAMDeviceData saverData = null;

            // Collection is stopped before anything is read. If stopping fails, nothing else is
            // read and null is returned.
            this.ExecuteSaverCommand(SaverExecuteCmdEnum.StopSaverDataCollection);

            if (GetLastError().errorCode == SaverError.OK)
            {
                rdStatus = this.GetStatus();
                if (GetLastError().errorCode == SaverError.OK)
                {
                    rdSysInfo = this.GetSystemInformation();
                    if (GetLastError().errorCode == SaverError.OK)
                    {
                        rdCalibration = this.GetCalibration();
                        if (GetLastError().errorCode == SaverError.OK)
                        {
                            rdConfig = this.GetConfiguration();
                            if (GetLastError().errorCode == SaverError.OK)
                            {
                                ccell = this.GetCellConfiguration();
                                // Optional steps drop their value on error, but the code stays
                                // recorded until the next call replaces it. After the timer step
                                // the last error is OK on every path.
                                if (GetLastError().errorCode != SaverError.OK)
                                {
                                    ccell = null;
                                }

                                rdCellStatus = this.GetCellStatus();
                                if (GetLastError().errorCode != SaverError.OK)
                                {
                                    rdCellStatus = null;
                                }

                                cgps = this.GetGPSConfiguration();
                                if (GetLastError().errorCode != SaverError.OK)
                                {
                                    cgps = null;
                                }

                                timerEvtArray = this.GetTimerEvents(-1, -1);
                                // A timer-event failure is absorbed: an empty array is used and
                                // the last error is reset to OK. An OK reply with no events leaves
                                // timerEvtArray null.
                                if (GetLastError().errorCode != SaverError.OK)
                                {
                                    timerEvtArray = new SaverEventData[0];
                                    SetLastError(SaverError.OK);
                                }

                                signalEvtList = new List<SaverEventData>();

                                // Signal events are read only when the status reports a positive
                                // signal event count.
                                if ((rdStatus.SignalEventCount != null) && (rdStatus.SignalEventCount > 0))
                                {
                                    /* Headers-only, get all available event headers */

                                    SaverEventData[] signalEvtArray = this.GetSignalEvents(1, -1, -1, true);

                                    // The header list was requested from event 1 with count -1.
                                    // When it fails, its code stays recorded, and the check after
                                    // the nested steps then makes the whole read return null.
                                    if (signalEvtArray != null)
                                    {
                                        int eventEvtNo = -1;
                                        foreach (var hdr in signalEvtArray)
                                        {

                                            eventEvtNo = -1;

                                            // Headers without an EventID are skipped, and so are
                                            // IDs above the status's LastSignalEventID.
                                            if (hdr.EventID != null)
                                            {
                                                eventEvtNo = (int)hdr.EventID;
                                            }

                                            if (eventEvtNo != -1)
                                            {
                                                if (eventEvtNo <= rdStatus.LastSignalEventID)
                                                {
                                                    int wholeAmt = -1;
                                                    /* Read the single event, starting at event and first value */

                                                    SaverEventData[] fullEvt = this.GetSignalEvents(eventEvtNo, wholeAmt, wholeAmt, false);

                                                    // Only the first event of each reply is kept.
                                                    if (fullEvt != null)
                                                    {
                                                        signalEvtList.Add(fullEvt[0]);
                                                    }

                                                    ErrorInformation err = this.GetLastError();

                                                    // InvalidIndex and InvalidTableID for a single event
                                                    // are cleared, so that event is skipped and the loop
                                                    // goes on. Any other non-OK code stops the loop and
                                                    // makes the read return null.
                                                    if (err.errorCode == SaverError.InvalidIndex ||
                                                        err.errorCode == SaverError.InvalidTableID)
                                                    {
                                                        this.SetLastError(SaverError.OK);
                                                    }


                                                    if (this.GetLastError().errorCode != SaverError.OK)
                                                    {
                                                        break;
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }

                                // An empty list becomes null, so the data object receives null
                                // signal events rather than an empty array.
                                if (signalEvtList.Count == 0)
                                {
                                    signalEvtList = null;
                                }
                            }
                        }
                    }
                }
            }

            if (GetLastError().errorCode == SaverError.OK)
            {
                /* Make up a data response packet with all the information */

                if (signalEvtList != null)
                {
                    // The two constructor calls differ only in the signal-event argument; the
                    // second passes null.
                    saverData = new SaverATSaverAMDeviceData(rdSysInfo, null, rdCalibration, rdConfig, timerEvtArray, signalEvtList.ToArray(), ccell, rdCellStatus, cgps);
                }
                else
                {
                    saverData = new SaverATSaverAMDeviceData(rdSysInfo, null, rdCalibration, rdConfig, timerEvtArray, null, ccell, rdCellStatus, cgps);
                }
            }

            if (saverData != null)
            {
                // Example: LastSignalEventID 40 and SignalEventCount 35 give 5 lost events. Null
                // values count as 0.
                cntLostEvents = rdStatus.LastSignalEventID.GetValueOrDefault() - rdStatus.SignalEventCount.GetValueOrDefault();
            }
            else
            {
                cntLostEvents = 0;
            }

            /* Return the device data object */

            return saverData;
        }

        /* Support function */
        private void UpdateBGWStatus(System.ComponentModel.BackgroundWorker bgw, int pct, string msg, bool delay)
        {
            /* Note: The time of this report is important to allow the UI to update and the
               user to know what is happening */

            bgw.ReportProgress(pct, msg);

            /* We may need to add a "pause" in time to let the Update controls update and to
               allow the user to read the status (we do not know if this is reading something
               quick or something slow - even though it may appear quick) */

            if (delay)
            {
                // Only reports passed with delay true pause for 250 ms; per-batch and per-event
                // updates pass false.
                System.Threading.Thread.Sleep(250);
            }
        }

        /// <summary>
        /// Same reading order and rules as GetAllDataSynch, run on a BackgroundWorker. It checks
        /// cancellation between steps and reports progress at 0, 5, 10, 15, 17, 18 and 19, at 20 to
        /// 45 during timer batches, at 50, at 55 to 95 per signal event, and at 95 and 100. It
        /// stores an ASyncReadResultObject in args.Result, then throws ArgumentException with the
        /// last error message if that error is not OK.
        /// </summary>
        internal override void GetAllDataAsynch(System.ComponentModel.DoWorkEventArgs args)
        {
            SaverStatus rdStatus = null;
            SaverInformation rdSysInfo = null;
            SaverCalibration rdCalibration = null;
            SaverConfiguration rdConfig = null;
            SaverEventData[] timerEvtArray = null;
            List<SaverEventData> signalEvtList = null;
            SaverCellConfiguration ccell = null;
            SaverCellStatus csig = null;
            SaverGPSConfiguration cgps = null;
            SaverATSaverAMDeviceData saverData = null;

            // The worker comes from the BackgroundWorkerParameters passed as the DoWork argument.
            System.ComponentModel.BackgroundWorker bgw = ((BackgroundWorkerParameters)args.Argument).Get_BGW();

            int cntLostEvents = 0;

            ASyncReadResultObject retObject;

            string s;

            /* Start collecting data */

            if (bgw.CancellationPending == false)
            {
                // Data collection is stopped before any reads. A failure or a pending cancellation
                // skips every later step.
                this.ExecuteSaverCommand(SaverExecuteCmdEnum.StopSaverDataCollection);

                if ((this.GetLastError().errorCode == SaverError.OK) && (bgw.CancellationPending == false))
                {
                    s = "Status: Reading Saver Status";

                    UpdateBGWStatus(bgw, 0, s, true);

                    rdStatus = this.GetStatus();

                    // Here the lost count is worked out as soon as the status arrives, with the
                    // same subtraction as the synchronous version.
                    if (this.GetLastError().errorCode == SaverError.OK)
                    {
                        /* Calculate the number of lost event counts */

                        cntLostEvents = rdStatus.LastSignalEventID.GetValueOrDefault() - rdStatus.SignalEventCount.GetValueOrDefault();

                        if (bgw.CancellationPending == false)
                        {
                            s = "Status: Reading Saver Information";

                            UpdateBGWStatus(bgw, 5, s, true);

                            rdSysInfo = this.GetSystemInformation();

                            if ((this.GetLastError().errorCode == SaverError.OK) && (bgw.CancellationPending == false))
                            {
                                s = "Status: Reading Saver Calibration";

                                UpdateBGWStatus(bgw, 10, s, true);

                                rdCalibration = this.GetCalibration();

                                if ((this.GetLastError().errorCode == SaverError.OK) && (bgw.CancellationPending == false))
                                {
                                    s = "Status: Reading Saver Configuration";

                                    UpdateBGWStatus(bgw, 15, s, true);

                                    rdConfig = this.GetConfiguration();

                                    if ((this.GetLastError().errorCode == SaverError.OK) && (bgw.CancellationPending == false))
                                    {
                                        s = "Status: Reading Saver Cell Configuration";

                                        UpdateBGWStatus(bgw, 17, s, true);

                                        ccell = this.GetCellConfiguration();

                                        if (this.GetLastError().errorCode != SaverError.OK)
                                        {
                                            ccell = null;
                                        }

                                        if (bgw.CancellationPending == false)
                                        {
                                            s = "Status: Reading Saver Cell Status";

                                            UpdateBGWStatus(bgw, 18, s, true);

                                            csig = this.GetCellStatus();

                                            if (this.GetLastError().errorCode != SaverError.OK)
                                            {
                                                csig = null;
                                            }

                                            if (bgw.CancellationPending == false)
                                            {
                                                s = "Status: Reading Saver GPS Configuration";

                                                UpdateBGWStatus(bgw, 19, s, true);

                                                cgps = this.GetGPSConfiguration();

                                                if (this.GetLastError().errorCode != SaverError.OK)
                                                {
                                                    cgps = null;
                                                }

                                                if (bgw.CancellationPending == false)
                                                {
                                                    s = "Status: Reading Timer Events";

                                                    UpdateBGWStatus(bgw, 20, s, true);

                                                    timerEvtArray = this.GetTimerEvents(-1, -1, bgw);

                                                    if (bgw.CancellationPending == false)
                                                    {

                                                        // Unlike the synchronous version, a null timer
                                                        // result with an OK code is also replaced by an
                                                        // empty array.
                                                        if (timerEvtArray == null || this.GetLastError().errorCode != SaverError.OK)
                                                        {
                                                            timerEvtArray = new SaverEventData[0];
                                                            SetLastError(SaverError.OK);
                                                        }

                                                        if (bgw.CancellationPending == false)
                                                        {
                                                            s = "Status: Reading Signal Event List";

                                                            UpdateBGWStatus(bgw, 50, s, false);

                                                            signalEvtList = new List<SaverEventData>();

                                                            // As in the synchronous path, signal events are read
                                                            // only when the status reports a positive count.
                                                            if ((rdStatus.SignalEventCount != null) && (rdStatus.SignalEventCount > 0))
                                                            {
                                                                /* Headers-only, get all available event headers */

                                                                SaverEventData[] signalEvtArray = this.GetSignalEvents(1, -1, -1, true);

                                                                if (signalEvtArray != null)
                                                                {
                                                                    int eventEvtNo = -1;
                                                                    int cntEvent = 0;
                                                                    foreach (var hdr in signalEvtArray)
                                                                    {
                                                                        eventEvtNo = -1;

                                                                        if (hdr.EventID != null)
                                                                        {
                                                                            eventEvtNo = (int)hdr.EventID;
                                                                        }

                                                                        // Cancellation is checked before each event read,
                                                                        // and leaving the loop here discards the partial
                                                                        // list below.
                                                                        if (bgw.CancellationPending == true)
                                                                        {
                                                                            break;
                                                                        }


                                                                        if (eventEvtNo != -1)
                                                                        {
                                                                            int eventID = eventEvtNo;

                                                                            // Events with an ID above the status's
                                                                            // LastSignalEventID are skipped without a request.
                                                                            if (eventID <= rdStatus.LastSignalEventID)
                                                                            {
                                                                                int wholeAmt = -1;

                                                                                /* Read the single event, starting at event and first value */

                                                                                SaverEventData[] fullEvt = this.GetSignalEvents(eventID, wholeAmt, wholeAmt, false);

                                                                                if (fullEvt != null)
                                                                                {
                                                                                    signalEvtList.Add(fullEvt[0]);
                                                                                    cntEvent++;
                                                                                }


                                                                                s = string.Format("Status: Reading Signal Event ID #  {0} ({1} of {2})", eventID, cntEvent, signalEvtArray.Length);

                                                                                // Example: 10 headers and 4 events read give 55 +
                                                                                // (int)(40 × 0.4) = 71. cntEvent counts only
                                                                                // successful reads, so the "of" total can stay above
                                                                                // it.
                                                                                int pct = 55 + (int)(40.0f * ((float)cntEvent / (float)signalEvtArray.Length));

                                                                                UpdateBGWStatus(bgw, pct, s, false);

                                                                                ErrorInformation err = this.GetLastError();

                                                                                // These two codes are not cleared here as they are
                                                                                // in the synchronous version, so the code left by
                                                                                // the last event attempted decides the OK check
                                                                                // after the loop.
                                                                                if ((err.errorCode != SaverError.OK) &&
                                                                                    (err.errorCode != SaverError.InvalidIndex) &&
                                                                                    (err.errorCode != SaverError.InvalidTableID))
                                                                                {
                                                                                    break;
                                                                                }
                                                                            }
                                                                        }
                                                                    }
                                                                }

                                                                // On cancellation, the signal events collected so
                                                                // far are thrown away.
                                                                if (bgw.CancellationPending == true)
                                                                {
                                                                    signalEvtList.Clear();
                                                                }
                                                            }

                                                            // An empty list becomes null, matching the
                                                            // synchronous version.
                                                            if (signalEvtList.Count == 0)
                                                            {
                                                                signalEvtList = null;
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // On cancellation, UserCancelled is recorded and args.Cancel is set. saverData stays
            // null, and the 95 and 100 reports are skipped.
            if (bgw.CancellationPending == true)
            {
                SetLastError(SaverError.UserCancelled);
                args.Cancel = true;
            }
            else
            {

                // The data object is built only when the last error is OK.
                if (GetLastError().errorCode == SaverError.OK)
                {
                    UpdateBGWStatus(bgw, 95, "Status: Processing Data", true);

                    /* Make up a data response packet with all the information */

                    if (signalEvtList != null)
                    {
                        saverData = new SaverATSaverAMDeviceData(rdSysInfo, null, rdCalibration, rdConfig, timerEvtArray, signalEvtList.ToArray(), ccell, csig, cgps);
                    }
                    else
                    {
                        saverData = new SaverATSaverAMDeviceData(rdSysInfo, null, rdCalibration, rdConfig, timerEvtArray, null, ccell, csig, cgps);
                    }
                }

                // The 100 report is sent whether or not data was built, as long as the read was
                // not cancelled.
                UpdateBGWStatus(bgw, 100, "Status: Finished Reading Data", true);
            }


            /* Return the device data object */

            retObject = new ASyncReadResultObject(saverData);

            // Counts and the lost total are added only when data was built. A missing signal list
            // is reported as 0 signal events.
            if (saverData != null)
            {
                if (saverData.TimerEvents != null)
                {
                    retObject.AddCountItem(saverData.TimerEvents.Length, "Timer Events");
                }

                if (saverData.SignalEvents != null)
                {
                    retObject.AddCountItem(saverData.SignalEvents.Length, "Signal Events");
                }
                else
                {
                    retObject.AddCountItem(0, "Signal Events");
                }

                // The lost count comes from the status read near the start, not from the events
                // actually gathered.
                retObject.AddLostCount(cntLostEvents);
            }

            args.Result = retObject;

            // args.Result is set before this throw, and the throw covers every non-OK ending,
            // including UserCancelled after a cancellation.
            if (GetLastError().errorCode != SaverError.OK)
            {
                throw new ArgumentException(GetLastError().errorMessage);
            }
        }
    }
}
