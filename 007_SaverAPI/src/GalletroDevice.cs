/*
 * Models a USB-attached Saver device that exchanges JSON over bulk transfers. The constructor
 * starts a background task, USBMessageManager. That task takes requests from the bounded
 * usbMsgQueueTX, exchanges each with the device through SaverDLL under a mutex supplied by the
 * caller, and puts the raw reply bytes on usbMsgQueueRX. Outgoing packets are built by
 * SaverJSONCommandPacket, whose words come from static string tables indexed by casting the
 * matching enums. Replies pass through DeserializeJSONMessage, which splits the JSON from any
 * trailing binary, and then through ParseSaverReplyMessage. Most public operations here are
 * virtual and only record NotImplemented in lastError, and Dispose stops the task through the
 * device's own token source.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Newtonsoft.Json;



namespace SaverAPI
{
    public partial class GalletroDevice : IDisposable
    {
        /// <summary>
        /// Static, so every device instance shares it; GetCommandIDCount advances it so that
        /// command IDs run from 1 to 65535 and then wrap back to 1.
        /// </summary>
        protected static int cmdIDCnt = 0;
        protected GalletroDeviceClass DeviceClass = GalletroDeviceClass.Undefined;
        /// <summary>
        /// Starts as Undefined and is changed through SetDeviceType;
        /// GetSaverCommandPacket_BatchData reads it to choose the 58-byte header size for SaverAL
        /// devices.
        /// </summary>
        protected GalletroDeviceTypes DeviceType = GalletroDeviceTypes.Undefined;
        /// <summary>
        /// Holds the outcome of the latest step and is replaced by most methods, including the
        /// background USB task, so its value can change between a caller's own steps.
        /// </summary>
        protected internal ErrorInformation lastError = new ErrorInformation(SaverError.OK, null);
        protected internal SaverDLL myDLL;

        /// <summary>
        /// Requests waiting for the USB task. The bounded capacity of 5 means Add blocks while five
        /// requests are pending, until the task takes one.
        /// </summary>
        protected internal BlockingCollection<SaverDLL.USB_BULK_TRANSFER_JSON> usbMsgQueueTX =
            new BlockingCollection<SaverDLL.USB_BULK_TRANSFER_JSON>(5);

        /// <summary>
        /// Raw reply buffers from the USB task, one for each exchange that returned data. It is
        /// also bounded at 5, so the task blocks on Add while five replies are unread.
        /// </summary>
        protected internal BlockingCollection<byte[]> usbMsgQueueRX = new BlockingCollection<byte[]>(5);
        /// <summary>
        /// Last command text, built by UpdateCmdString and cleared to empty by GetCmdReplyStrings;
        /// strReply is handled the same way through UpdateReplyString.
        /// </summary>
        internal string strCmd;
        internal string strReply;
        protected internal string usbDevID;
        /// <summary>
        /// Key for every driver exchange and for both Matches overloads; when it is null,
        /// USBMessageManager skips the exchange and records DeviceNotFound.
        /// </summary>
        protected internal string usbPnPDevID;
        protected internal string usbDevName;
        /// <summary>
        /// These three feed ToString, and the serial number also takes part in
        /// Matches(GalletroDevice).
        /// </summary>
        protected internal string deviceName;
        protected internal string deviceNickName;
        protected internal string deviceSerialNumber;
        /// <summary>
        /// Comes from the constructor's caller and is never cancelled by this class; cancelling it
        /// stops the USB task of every device that was given the same source.
        /// </summary>
        protected internal CancellationTokenSource cancelByUser;
        /// <summary>
        /// Created for this device alone and cancelled by Dispose; through the linked token it ends
        /// only this device's USB loop.
        /// </summary>
        protected internal CancellationTokenSource cancelByRemoval;
        /// <summary>
        /// Comes from the constructor's caller and is held for each exchange, so devices
        /// constructed with the same mutex never talk to the DLL at the same time.
        /// </summary>
        protected internal Mutex usbCommsMutex;
        protected internal Task usbMessageThread;
        protected internal bool disposed;
        /// <summary>
        /// Checked by CheckState and before each exchange; SetAvailability is the setter.
        /// </summary>
        protected internal bool isAvailable;

        // Charge Mode
        public static string[] ChargeModeValues = { "Off", "100", "500", "Rapid" };


        // Common JSON Values
        internal static string[] CommandFunctionValues = { "Cmd", "Ack", "Err", "Push" };
        /// <summary>
        /// Each table here is indexed by casting its matching enum to int, so entry order must
        /// follow enum order. For example, CommandActionIndex.Exe is 2 and selects "Execute", and
        /// reordering either side would send a different word with no error.
        /// </summary>
        internal static string[] CommandActionValues = { "Get", "Set", "Execute", "PassThru", "NewFirm" };
        /// <summary>
        /// CommandTargetIndex.Saver is 11 and selects the last entry, "Saver", which is the target
        /// that the packet constructor sets.
        /// </summary>
        internal static string[] CommandTargetValues = {"Common", "UCC", "LpCtl", "Brake", "Prgmr", "Ssmc", 
                                                          "OFGP", "Servo", "HITS", "Sqzr", "TTS", "Saver"};
        /// <summary>
        /// CommandComponentIndex has the same 31 entries in the same order, but some sent words
        /// differ from the enum names: Test (13) sends "Discharge", EnterTestMode (21) sends
        /// "TestOn" and SystemReset (26) sends "Reset".
        /// </summary>
        internal static string[] CommandComponentValues = {"Status", "Config", "Calibrate", "EvtInfo", "SysInfo", "Table", 
                                                  "Power", "Start", "Stop", "Clear", "Restart", "Default", "Charge", "Discharge", 
                                                  "Cal1","Cal2","cfg1","cfg2","CfgCell","CfgGPS","BootLoad",
                                                  "TestOn","TestOff","RunTest","CellAPN","Attach","Reset","LEDOn","LEDOff",
                                                  "SigCell","UsrPwd"};

        /// <summary>
        /// Also indexed by the raw type code read from binary event headers, where 0 means Signal
        /// and 1 means Timer.
        /// </summary>
        internal static string[] EventTypeValues = {"Signal", "Timer"};
        /// <summary>
        /// EventFormatIndex.Header (0) selects "Hdr" and Data (1) selects "Data".
        /// </summary>
        internal static string[] EventFormatValues = {"Hdr", "Data"};
        /// <summary>
        /// DataStyleIndex.BinaryAttachement (1) selects "Attach", which also makes
        /// GetSaverCommandPacket_BatchData add a block size to the request.
        /// </summary>
        internal static string[] DataStyleValues = {"InLine", "Attach"};
        /// <summary>
        /// Ordered like StatusStateIndex; for example, Parked is 5 and corresponds to "Park".
        /// </summary>
        internal static string[] StatusStateValues = {"Idle","Settle","Run","Erase","Cal","Park","Test"};

        /// <summary>
        /// Looked up by casting the configuration's start mode to int; a value of 2 gives "Delay",
        /// the one mode that also fills the Delay timestamp.
        /// </summary>
        internal static string[] ConfigStartValues = {"Immediate","Btn/Cmd","Delay"};
        /// <summary>
        /// Used for both the signal and the timer data mode; a value of 1 gives "Wrap".
        /// </summary>
        internal static string[] ConfigDataModeValues = {"Stop","Wrap","Max"};
        /// <summary>
        /// Ordered like ConfigScaleIndex, so index 0 is 100 and index 1 is 200.
        /// </summary>
        public static float[] ConfigScaleValues = {100f, 200f};  // G level for accelerometer
        /// <summary>
        /// Ordered like ConfigFrequenceyIndex rather than by rate: index 4 is 400 Hz and index 7 is
        /// 3200 Hz.
        /// </summary>
        public static int[] ConfigFrequencyValues = {500, 1000, 2500, 3000, 400, 800, 1600, 3200}; //sampling rate in hz
        /// <summary>
        /// Ordered like ConfigFilterIndex; "Auto" sits at index 4, between the 300 and 200 entries.
        /// </summary>
        internal static string[] ConfigFilterValues = {"50","100","250","300","Auto","200","400","800","1600"};
        /// <summary>
        /// Holds the same words as ChargeModeValues; SaverConfigurationParameters indexes this copy
        /// with the charge mode cast to int, so 3 gives "Rapid".
        /// </summary>
        internal static string[] ConfigChargeModeValues = {"Off","100","500","Rapid"};
        /// <summary>
        /// Values in seconds, ordered like ConfigTimerIntervalIndex; Seconds_300 is index 7 and
        /// gives 300.
        /// </summary>
        public static int[] ConfigTimerIntervalValues = { 1, 2, 5, 10, 30, 60, 120, 300, 600, 1800, 3600 };

        /// <summary>
        /// Indexed by the cellular retry mode cast to int in SaverCellConfigParameters; 4 gives
        /// "Exponent".
        /// </summary>
        internal static string[] CellConfigRetryModeValues = { "Default", "AlwaysOn", "Constant", "Increase", "Exponent" }; 
        /// <summary>
        /// Indexed by the GPS quality cast to int in SaverGPSConfigParameters; 3 gives "Med".
        /// </summary>
        internal static string[] GpsConfigQualityValues = { "Default", "Any", "Low", "Med", "High" };

        /// <summary>
        /// Starts no USB task and sets no DLL, identifiers or token sources; because
        /// usbMessageThread stays null, Dispose skips its cancel step for such an object.
        /// </summary>
        public GalletroDevice()
        {
        }



        /// <summary>
        /// Stores the identifiers, creates this device's own removal token source, and starts
        /// USBMessageManager on the task pool. The task uses a token linked to both the caller's
        /// source and the removal source, so cancelling either one ends the loop. ct must not be
        /// null, because its Token is read here.
        /// </summary>
        public GalletroDevice(SaverDLL dll, string devID, string pnpID, string devName, CancellationTokenSource ct, Mutex mut)
        {
            myDLL = dll;
            usbPnPDevID = pnpID;
            usbDevID = devID;
            usbDevName = devName;
            DeviceClass = GalletroDeviceClass.Undefined;
            DeviceType = GalletroDeviceTypes.Undefined;
            cancelByUser = ct;
            cancelByRemoval = new CancellationTokenSource();
            // The linked source is cancelled as soon as either parent source is cancelled.
            CancellationTokenSource linkedCts = CancellationTokenSource.CreateLinkedTokenSource(cancelByUser.Token, cancelByRemoval.Token);            
            usbCommsMutex = mut;
            isAvailable = true;         // so first message is sent out right away

            // The task starts waiting on usbMsgQueueTX at once, and nothing reaches the device
            // until a request is added to that queue.
            usbMessageThread = Task.Factory.StartNew(() => USBMessageManager(linkedCts.Token, usbCommsMutex));            
        }


        /// <summary>
        /// Affects only how batch header requests are sized in GetSaverCommandPacket_BatchData;
        /// SaverAL selects the 58-byte header block.
        /// </summary>
        protected internal void SetDeviceType(GalletroDeviceTypes t)
        {
            DeviceType = t;
        }


        public GalletroDeviceTypes GetDeviceType()
        {
            return DeviceType;
        }


        /// <summary>
        /// Each overload replaces lastError and returns the new value, so a caller can record and
        /// return an error in a single statement.
        /// </summary>
        protected internal virtual ErrorInformation SetLastError(SaverError err, string msg)
        {
            lastError = new ErrorInformation(err, msg);
            return lastError;
        }


        protected internal virtual ErrorInformation SetLastError(SaverError err)
        {
            lastError = new ErrorInformation(err, null);
            return lastError;
        }

        /// <summary>
        /// Takes an already built ErrorInformation, as ReadEventDataFromFile does, instead of
        /// building one from a code.
        /// </summary>
        protected internal virtual ErrorInformation SetLastError(ErrorInformation err)
        {
            lastError = err;
            return lastError;
        }


        /// <summary>
        /// Parses the device's Result text as a SaverErrorCode name, ignoring case, and casts it to
        /// SaverError by number. For example, "errparam" gives ErrParam (112). Null, empty or
        /// unknown text makes Enum.Parse throw, and the catch turns that into Failed (101).
        /// Enum.Parse also accepts a numeric string, so "112" gives the same result.
        /// </summary>
        protected internal virtual SaverError ResultToCode(string result)
        {
            SaverErrorCode res;
            try
            {
                res = (SaverErrorCode)Enum.Parse(typeof(SaverErrorCode), result, true);
            }
            catch
            {
                res = SaverErrorCode.Failed;
            }

            // The cast keeps the number, so the result means the same thing only where SaverError
            // uses the same numbers as SaverErrorCode.
            return (SaverError)res;
        }


        /// <summary>
        /// Setting false makes CheckState fail with DeviceNotFound, and makes the USB task drop
        /// each request it takes, recording the same error.
        /// </summary>
        protected internal virtual void SetAvailability(bool available)
        {
            isAvailable = available;
        }
         
        // Checks on whether the object is available or not
        protected internal virtual bool CheckState()
        {
            // The DLL is checked before the device, so a stopped DLL is reported even when the
            // device is also missing. Success resets lastError to OK, so later steps start from a
            // clean error state.
            if (!myDLL.isDLLRunning())
            {
                SetLastError(SaverError.DLLIsStopped, "DLL must be started before any other action");
                return false;
            }

            if (!isAvailable)
            {
                SetLastError(SaverError.DeviceNotFound,
                              "The selected Saver device is not available - Check USB connection...");
                return false;
            }

            SetLastError(SaverError.OK);
            return true;
        }



        public virtual string GetUSBPnPID()
        {
            // Returns an empty string in place of null, so callers can compare or display it
            // without a null check.
            if (usbPnPDevID == null)
            {
                return string.Empty;
            }

            return usbPnPDevID;
        }


        public virtual ErrorInformation GetLastError()
        {
            // Returns a new ErrorInformation built from lastError rather than the stored object,
            // which the next step will replace.
            return new ErrorInformation(lastError);
        }


        /// <summary>
        /// Returns the last command and response strings updated by Saver DLL Functions.
        /// These strings are updated once per overall "command/Saver AT" sequence
        /// </summary>
        /// <returns></returns>
        public virtual string[] GetCmdReplyStrings()
        {
            string[] retString = new string[2];
            retString[0] = strCmd;
            retString[1] = strReply;
            // Reading clears both strings, so a second call made without a new command in between
            // returns two empty strings.
            strCmd = "";
            strReply = "";
            return retString;
        }


        /// <summary>
        /// Makes a serial connection with the Saver device
        /// </summary>
        /// <returns>If unsuccessful, ErrorType and ErrorString fields will indicate the problem.</returns>
        public virtual ErrorInformation Connect()
        {
            // The base class records NotImplemented and returns it; a device-specific override
            // supplies the real connection.
            SetLastError(SaverError.NotImplemented, null);
            return lastError;
        }

        /// <summary>
        /// Disconnects the serial connection with the Saver device
        /// </summary>
        /// <returns>If unsuccessful, ErrorType and ErrorString fields will indicate the problem.</returns>
        public virtual ErrorInformation Disconnect()
        {
            // As with Connect, the base class only records and returns NotImplemented.
            SetLastError(SaverError.NotImplemented, null);
            return lastError;
        }

        /// <summary>
        /// Executes a valid command on the Saver device
        /// </summary>
        /// <param name="cmd">Valid sever command to execute</param>
        /// <returns>If unsuccessful, ErrorType and ErrorString fields will indicate the problem.</returns>
        public virtual ErrorInformation ExecuteSaverCommand(SaverExecuteCmdEnum cmd)
        {
            // The base class accepts any cmd value and reports NotImplemented without sending
            // anything.
            SetLastError(SaverError.NotImplemented, null);
            return lastError;
        }


        

        /// <summary>
        /// Returns the status of the Saver device
        /// </summary>
        /// <returns>If unsuccessful, null will be returned. Caller should check the ErroTypeCode and
        /// ErrorString fields of the Saver device to determine the cause.</returns>          
        public virtual SaverStatus GetStatus()
        {
            // Getters in the base class return null with NotImplemented in lastError, so callers
            // must test for null before reading the result.
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }


        /// <summary>
        /// Returns the configuration information from the Saver device.
        /// </summary>
        /// <returns>If unsuccessful, null will be returned. Caller should check the ErroTypeCode and
        /// ErrorString fields of the Saver device to determine the cause.</returns>          
        public virtual SaverConfiguration GetConfiguration()
        {
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }

        /// <summary>
        /// Same base behaviour as GetConfiguration: null result, with NotImplemented stored in
        /// lastError.
        /// </summary>
        public virtual SaverCellConfiguration GetCellConfiguration()
        {
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }

        public virtual SaverCellStatus GetCellStatus()
        {
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }

        /// <summary>
        /// Returns null rather than an empty string, so null here means failure.
        /// </summary>
        public virtual string GetCellAPN()
        {
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }

        public virtual SaverGPSConfiguration GetGPSConfiguration()
        {
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }

        /// <summary>
        /// Returns the device information from the Saver device.
        /// </summary>
        /// <returns>If unsuccessful, null will be returned. Caller should check the ErroTypeCode and
        /// ErrorString fields of the Saver device to determine the cause.</returns>
        public virtual SaverInformation GetSystemInformation()
        {
            // Base stub: null result, with NotImplemented stored in lastError.
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }

        /// <summary>
        /// Returns the calibration data from the Saver device
        /// </summary>
        /// <returns>If unsuccessful, null will be returned. Caller should check the ErroTypeCode and
        /// ErrorString fields of the Saver device to determine the cause.</returns> 
        public virtual SaverCalibration GetCalibration()
        {
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }




        /// <summary>
        /// Saves new configuration information to the Saver Device
        /// </summary>
        /// <param name="newConfig">Configuration structure to save to the device</param>
        /// <returns></returns>
        public virtual ErrorInformation SetConfiguration(SaverConfiguration newConfig)
        {
            // Setters in the base class send nothing and return the stored NotImplemented error.
            SetLastError(SaverError.NotImplemented, null);
            return lastError;
        }

        /// <summary>
        /// Saves new cellular configuration information to the Saver Device
        /// </summary>
        /// <param name="newConfig">Configuration structure to save to the device</param>
        /// <returns></returns>
        public virtual ErrorInformation SetCellConfiguration(SaverCellConfiguration newConfig)
        {
            SetLastError(SaverError.NotImplemented, null);
            return lastError;
        }

        /// <summary>
        /// Base stub; newAPN is not examined here.
        /// </summary>
        public virtual ErrorInformation SetCellAPN(string newAPN)
        {
            SetLastError(SaverError.NotImplemented, null);
            return lastError;
        }


        public virtual ErrorInformation SetGPSConfiguration(SaverGPSConfiguration newConfig)
        {
            SetLastError(SaverError.NotImplemented, null);
            return lastError;
        }

        /// <summary>
        /// Saves new device information to the Saver Device
        /// </summary>
        /// <param name="newInfo">Device information structure to save to the device</param>
        /// <returns></returns>
        public virtual ErrorInformation SetSystemInformation(SaverInformation newInfo)
        {
            SetLastError(SaverError.NotImplemented, null);
            return lastError;
        }


        /// <summary>
        /// Saves the new calibration information to the Saver Device
        /// </summary>
        /// <param name="newCal">Calibration record to save to the device</param>
        /// <returns></returns>
        public virtual  ErrorInformation SetCalibration(SaverCalibration newCal)
        {
            // Base stub; newCal is not examined and NotImplemented is returned.
            SetLastError(SaverError.NotImplemented, null);
            return lastError;            
        }


        /// <summary>
        /// Returns an array of int's representing the available event IDs in the Saver device
        /// </summary>
        /// <returns>If unsuccessful, null will be returned. Caller should check the ErroTypeCode and
        /// ErrorString fields of the Saver device to determine the cause.</returns>
        public virtual int[] GetEventList()
        {
            // Returns null, not an empty array, so an empty event list and an unsupported device
            // can be told apart.
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }



        /// <summary>
        /// Gets the event header for the selected Timer-type event
        /// </summary>
        /// <param name="eventID">ID of the event to retrieve (corresponds to elements in the array returned
        /// by GetEventList())</param>
        /// <returns>If unsuccessful, null will be returned. Caller should check the ErroTypeCode and
        /// ErrorString fields of the Saver device to determine the cause.</returns>
        public virtual SaverEventData[] GetTimerEvents(int eventID, int Count)
        {
            // Base stub with the same null-plus-lastError convention as the other getters.
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }



        /// <summary>
        /// Gets the event headers for the selected Signal-type event
        /// </summary>
        /// <param name="eventID">ID of the event to retrieve (corresponds to elements in the array returned
        /// by GetEventList())</param>
        /// <returns>If unsuccessful, null will be returned. Caller should check the ErroTypeCode and
        /// ErrorString fields of the Saver device to determine the cause.</returns>
        public virtual SaverEventData[] GetSignalEvents(int eventID, int first, int count, bool headerOnly)
        {
            // Base stub: null result, with NotImplemented stored in lastError.
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }




        /// <summary>
        /// Reads all event headers stored on the connected Saver device and can save the data into the specified
        /// file.
        /// </summary>
        /// <param name="fileName">Filename to use for data file. If not needed, set to null or empty string.</param>
        /// <returns>If unsuccessful, null will be returned. Caller should check the ErroTypeCode and
        /// ErrorString fields of the Saver device to determine the cause.</returns> 
        public virtual SaverATSaverAMDeviceData GetAllEventData(string fileName, bool showProgress, ref int cntLostEvents)
        {
            // Base stub: null is returned and cntLostEvents is left unchanged.
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }

        internal virtual void GetAllDataAsynch(DoWorkEventArgs args)
        {
            // Receives the BackgroundWorker arguments directly; the base records NotImplemented
            // and leaves args.Result unset.
            SetLastError(SaverError.NotImplemented, null);
        }





        public virtual SaverATSaverAMDeviceData ReadEventDataFromFile(string fileName)
        {
            // Uses the ErrorInformation overload of SetLastError, which has the same effect as the
            // code-only overload.
            SetLastError(new ErrorInformation(SaverError.NotImplemented, null));
            return null;
        }


        public virtual SaverMemoryConfiguration GetMemoryConfiguration()
        {
            // Returns a freshly constructed configuration and, unlike the other base getters,
            // leaves lastError unchanged.
            SaverMemoryConfiguration memCfg = new SaverMemoryConfiguration();
            return memCfg;
        }

        public virtual ErrorInformation SetMemoryConfiguration(SaverMemoryConfiguration newMem)
        {
            // Returns the error without storing it, so GetLastError still reports the previous
            // outcome after this call.
            ErrorInformation err = new ErrorInformation(SaverError.NotImplemented, "Setting the Memory Configuration is not supported on this device");
            return err;
        }


        /// <summary>
        /// Sets the specified Attachment on the Saver Device
        /// </summary>
        /// <param name="attach">Attachment description and data to save to Saver device</param>
        /// <returns></returns>
        public virtual ErrorInformation SetAttachment(SaverAttachment attach)
        {
            // Like SetMemoryConfiguration, this error is only returned and is not stored in
            // lastError.
            ErrorInformation err = new ErrorInformation(SaverError.NotImplemented, "Setting Attachments is not supported on this device");
            return err;
        }

        /// <summary>
        /// Clears the specified Attachment on the Saver Device
        /// </summary>
        /// <param name="attach">Attachment description and data to save to Saver device</param>
        /// <returns></returns>
        public virtual ErrorInformation ClearAttachment(SaverAttachmentType slot)
        {
            // Returned without being stored, the same as for SetAttachment.
            ErrorInformation err = new ErrorInformation(SaverError.NotImplemented, "Clearing Attachments is not supported on this device");
            return err;
        }


        /// <summary>
        /// Returns the attachment data from the Saver device
        /// </summary>
        /// <returns>If unsuccessful, null will be returned. Caller should check the ErroTypeCode and
        /// ErrorString fields of the Saver device to determine the cause.</returns> 
        public virtual SaverAttachment GetAttachment(SaverAttachmentType slot)
        {
            // Unlike the attachment setters, this stores the error, because the null result gives
            // the caller no other way to see the cause.
            SetLastError(SaverError.NotImplemented, "Reading attachments is not supported on this device");
            return null;
        }


        public override string ToString()
        {
            // Examples: nickname "Truck1", no device name and serial "123" give "Name: Truck1
            // (Saver AT//AM), Serial: 123". With none of those three set but a USB name "X" and ID
            // "Y", the result is "Name: X, Device ID: Y".
            string description = "No device description available";

            // Any one of the three device fields selects the detailed form, and each missing field
            // gets its own placeholder text.
            if (deviceName != null || deviceNickName != null || deviceSerialNumber != null)
            {
                string theName;
                string theType;
                string theSerialNumber;
                if (deviceNickName == null)
                {
                    theName = "Name: ??? ";
                }
                else
                {
                    theName = "Name: " + deviceNickName.Trim() + " ";
                }

                if (deviceName == null)
                {
                    theType = "(Saver AT//AM), ";
                }
                else
                {
                    theType = "(" + deviceName.Trim() + "), ";
                }

                if (deviceSerialNumber == null)
                {
                    theSerialNumber = "No Serial Number";
                }
                else
                {
                    theSerialNumber = "Serial: " + deviceSerialNumber.Trim();
                }

                description = theName + theType + theSerialNumber;

            }
            else if (usbDevID != null && usbDevName != null)
            {
                // Used only when both USB fields are set; otherwise the placeholder text from the
                // start of the method is returned.
                description = "Name: " + usbDevName.Trim() + ", Device ID: " + usbDevID;
            }
            
            

            return description;
        }

        #region Public helper functions

        internal virtual SaverJSONReplyPacket ProcessCommand(CommandInfo cmdInfo, int timeout, bool concatenate)
        {
            // The base class records NotImplemented and returns null for the CommandInfo that the
            // GetSaverCommandPacket builders create.
            SetLastError(SaverError.NotImplemented, null);
            return null;
        }

        // *******************************************
        // *******************************************
        // ****  JSON Helper Functions ***************
        // *******************************************
        // *******************************************

        internal virtual SaverJSONReplyPacket DeserializeJSONMessage(byte[] buffer)
        {
            // Splits a raw reply into JSON text and trailing binary by counting braces from the
            // first '{' until the count returns to zero. Example: "xx{"a":{"b":1}}" followed by 12
            // binary bytes is 27 bytes long. The count reaches zero at the last '}' (byte 14),
            // index becomes 15, and bytes 0 to 14 are parsed as JSON while bytes 15 to 26 become
            // the binary part.
            byte[] myBuf;
            byte[] extraData = null;
            int braceCnt = 0;
            int index = 0;

            // Leading bytes before the first brace are skipped for counting, but they stay in the
            // JSON slice because the copy later starts at offset 0.
            while (index < buffer.Length && buffer[index] != '{')
            {
                index++;
            }

            // Each '{' adds one and each '}' subtracts one; a brace character inside a JSON string
            // value also changes the count.
            for (; index < buffer.Length; index++)
            {
                if (buffer[index] == '{') braceCnt++;
                if (buffer[index] == '}') braceCnt--;
                if (braceCnt == 0)
                {
                    // Steps past the closing brace, so index becomes the length of the JSON slice.
                    index++;
                    break;
                }
            }

            // If no brace is found, or the braces never balance, index ends at buffer.Length and
            // the whole buffer is parsed as JSON with no binary part.
            myBuf = buffer;
            if (index < buffer.Length)
            {                
                // extract the JSON message from the buffer
                int extraDataSize = buffer.Length - index;

                // possibly unparsed binary attachment                                
                myBuf = new byte[index];       // just the JSON message
                Array.Copy(buffer, 0, myBuf, 0, index);

                // There is left over binary data after the parsed JSON message
                if (extraDataSize > 0)
                {
                    extraData = new byte[extraDataSize];
                    Array.Copy(buffer, index, extraData, 0, extraDataSize);
                }


            }

            return ParseSaverReplyMessage(myBuf, extraData);                
        }



        #endregion Public helper functions

        #region USB Thread helper functions

        /// <summary>
        /// Runs for the life of the device and handles one request at a time: it takes a request,
        /// sets the endpoint, exchanges it through the DLL under the mutex and queues the reply
        /// bytes. The loop breaks only when Take reports cancellation, and that records
        /// UserCancelled even when Dispose caused it. Any other exception is dropped, and the loop
        /// waits for the next request.
        /// </summary>
        protected internal virtual void USBMessageManager(CancellationToken cancel, Mutex usbMutex)
        {
            while (true)
            {                
                try
                {
                    SaverDLL.USB_BULK_TRANSFER_JSON msgToSend;
 
                    try              // just trap the exception do not pass into dll codes
                    {
                        // Blocks until a request arrives or the linked token is cancelled; a
                        // cancel during an exchange is noticed only at the next Take.
                        msgToSend = usbMsgQueueTX.Take(cancel);
                    }
                    catch (OperationCanceledException)
                    {
                        SetLastError(SaverError.UserCancelled); 
                        break;
                    }

                    SetLastError(SaverError.OK);

                    SaverDLL.USB_BULK_TRANSFER_JSON response = null;

                    // Assigned on the dequeued request object itself, replacing whatever endpoint
                    // address the producer set.
                    msgToSend.addrEndPoint = 0x01;

                    if (isAvailable && (usbPnPDevID != null))
                    {
                        // Mutex not needed but keeping it just in case
                        if (usbMutex.WaitOne(1000))
                        {
                            try
                            {
                                // The DLL fills response through the ref argument. A null or
                                // zero-length response counts as a driver error and nothing goes
                                // on the RX queue, so a reader waiting there gets no reply for
                                // this request.
                                myDLL.SaverDeviceMessageExchange(usbPnPDevID, msgToSend, ref response);

                                if (response != null && response.Length > 0)
                                {
                                    // Add blocks while five unread replies are queued, and the
                                    // mutex is still held during that wait.
                                    usbMsgQueueRX.Add(response.buffer);
                                    SetLastError(SaverError.OK); // just indicating that we didn't have any USB driver errors
                                }
                                else
                                {
                                    SetLastError(SaverError.DriverError);
                                }
                            }
                            finally
                            {
                                // Released in finally so an exception from the DLL cannot leave
                                // the mutex owned by this pool thread.
                                usbMutex.ReleaseMutex();
                            }

                        }
                        else
                        {
                            // Could not get access to the mutex in time
                            SetLastError(SaverError.ResourceNotAvailable);
                        }


                    }
                    else
                    {
                        // shouldn't reach this code because Saver Object availablity is pre-screened by the main DLL code.
                        // Just a probability if Saver device was unplugged just at this moment??
                        SetLastError(SaverError.DeviceNotFound);
                    }


                }
                catch(Exception)
                {
                    
                    
                }

                
            }
        }

        #endregion USB Thread helper functions





        protected internal bool Matches(GalletroDevice test)
        {
            // Two devices match when their PnP IDs are equal, ignoring case and surrounding
            // spaces, and their serials are either both null or equal in the same way; a single
            // null serial makes them differ. Example: " usb\abc " with serial "s1" matches
            // "USB\ABC" with serial "S1". Both PnP IDs must be non-null, because they are
            // dereferenced directly.
            if (usbPnPDevID.ToUpper().Trim().CompareTo(test.usbPnPDevID.ToUpper().Trim()) == 0)
            {
                if (deviceSerialNumber != null && test.deviceSerialNumber != null)
                {
                    if (deviceSerialNumber.ToUpper().Trim().CompareTo(test.deviceSerialNumber.ToUpper().Trim()) == 0)
                    {
                        return true;
                    }
                }
                else if (deviceSerialNumber == null && test.deviceSerialNumber == null)
                {
                    return true;
                }
            }

            return false;
        }


        protected internal bool Matches(string pnpID)
        {
            // Same PnP comparison without the serial check; pnpID must not be null.
            return (usbPnPDevID.ToUpper().Trim().CompareTo(pnpID.ToUpper().Trim()) == 0);
            
        }




        #region Dispose Interface Code

        public void Dispose()
        {
            // Standard dispose pattern: the real work is in Dispose(bool), and the finalizer call
            // is suppressed afterwards.
            Dispose(true);
            GC.SuppressFinalize(this);
        }
           

        protected virtual void Dispose(bool disposing)
        {
            // The disposed flag makes repeated calls do nothing. Only cancelByRemoval is
            // cancelled, which ends this device's loop through the linked token and leaves the
            // caller's source untouched. Task.Dispose throws if the task has not finished within
            // the 50 ms wait, and the empty catch absorbs that.
            if (!disposed)
            {
                if (disposing)
                {
                    // Dispose managed resources.
                    if (usbMessageThread != null)
                    {
                        cancelByRemoval.Cancel();       // cancel this USB driver object
                        
                        Thread.Sleep(50);               // give it time to stop
                        
                        try { usbMessageThread.Dispose(); }   // shut it down
                        catch { };
                    }                    
                   
                }
                // Indicate that the instance has been disposed.
                disposed = true;
            }
        }

        #endregion Dispose Interface Code
        #region Helper Functions

        protected internal virtual void UpdateCmdString(string msg, bool concatenate)
        {
            // With concatenate, the text is appended after a split marker. strCmd may still be
            // null at first, and C# concatenation treats null as empty, so the result then begins
            // with the marker.
            if (concatenate)
            {
                strCmd += "\r\n--- Command Split ---\r\n" + msg;
            }
            else
            {
                strCmd = msg;
            }
        }


        protected internal virtual void UpdateReplyString(string msg, bool concatenate)
        {
            // A null message becomes empty text, so this method never stores null in strReply.
            if (msg == null) msg = "";

            if (concatenate)
            {
                strReply += "\r\n--- Reply Continued ---\r\n" + msg;
            }
            else
            {
                strReply = msg;
            }
        }



        // A CRC variant
        protected internal static UInt16 CRC16Calc(byte[] data, UInt16 seed)
        {
            // MSB-first CRC-16 with polynomial 0x1021 and a seed chosen by the caller. The loop
            // starts at index 1, so byte 0 does not affect the result, and arrays of length 0 or 1
            // return the seed unchanged. Example: seed 0 and bytes {any, 0x01} start from 0x0100;
            // seven shifts reach 0x8000, and the eighth shift XORs in 0x1021, giving 0x1021.
            UInt16 crc = seed;

            for (int i = 1; i < data.Length; i++)
            {
                // Each byte is XORed into the high half, and then its 8 bits are shifted out one
                // at a time.
                crc = (UInt16)(crc ^ ((UInt16)data[i] << 8));

                for (int j = 0; j < 8; j++)
                {
                    // When the top bit is set, the shift drops it and the polynomial is XORed in;
                    // the UInt16 cast discards the bit shifted past bit 15.
                    if ((crc & 0x8000) != 0)
                        crc = (UInt16)((crc << 1) ^ 0x1021);
                    else
                        crc = (UInt16)(crc << 1);
                }
            }

            return crc;
        }


        /// <summary>
        /// Returns the index of the specified string within the array
        /// </summary>
        /// <param name="array">Array of strings to check</param>
        /// <param name="val">String value to search for</param>
        /// <returns>Zero-based index or null if the string does not exist</returns>
        internal static int? GetArrayIndex(string[] array, string val)
        {
            // The comparison ignores case, so GetArrayIndex(ConfigDataModeValues, "WRAP") returns
            // 1. A null val returns null without scanning the array.
            int count = 0;

            if (val != null)
            {
                foreach (string element in array)
                {
                    if (string.Compare(element, val, true) == 0)                        
                    {
                        return count;
                    }
                    count++;
                }
            }

            return null;
        }
        #endregion Helper Functions

        #region Json Command Strings
        /// <summary>
        /// Wraps the command body in a single SaverAT property, which becomes the top-level JSON
        /// key when serialized.
        /// </summary>
        internal class SaverJSONCommandPacket
        {
            public SaverReplyValues SaverAT { get; set; }

            public SaverJSONCommandPacket()
            {
            }

            public SaverJSONCommandPacket(CommandType commandType)
            {
                // Every construction takes a fresh ID from the shared counter and fixes Func to
                // "Cmd" and Tgt to "Saver". The switch then fills in the action and component
                // words; for example, GetCellStatus gives Act "Get" and Comp "SigCell".
                SaverAT = new SaverReplyValues { CmdID = GetCommandIDCount(),
                                                 Func = CommandFunctionValues[(int)CommandFunctionIndex.Cmd],
                                                 Tgt = CommandTargetValues[(int)CommandTargetIndex.Saver] };

                switch (commandType)
                {
                    case CommandType.GetStatus:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Status];
                        break;
                    case CommandType.GetSystemInformation:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.SystemInfo];
                        break;
                    case CommandType.GetConfiguration:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Config];
                        break;
                    case CommandType.GetCellConfig:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.CfgCell];
                        break;
                    case CommandType.GetCellStatus:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.SigCell];
                        break;
                    case CommandType.GetCellAPN:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.CellAPN];
                        break;
                    case CommandType.GetGPSConfig:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.CfgGps];
                        break;
                    case CommandType.GetCalibration:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Calibration];
                        break;

                    // The event-header and table cases also create EvtInfo with its type and
                    // format. GetSaverCommandPacket_SingleHeader and
                    // GetSaverCommandPacket_BatchData depend on this, because they write into
                    // EvtInfo without creating it.
                    case CommandType.GetOneTimerEventHeader:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.EventInfo];
                        if (SaverAT.EvtInfo == null) SaverAT.EvtInfo = new SaverEventInformation();
                        SaverAT.EvtInfo.Type = EventTypeValues[(int)EventTypeIndex.Timer];
                        SaverAT.EvtInfo.Format = EventFormatValues[(int)EventFormatIndex.Header];
                        break;
                    case CommandType.GetOneSignalEventHeader:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.EventInfo];
                        if (SaverAT.EvtInfo == null) SaverAT.EvtInfo = new SaverEventInformation();
                        SaverAT.EvtInfo.Type = EventTypeValues[(int)EventTypeIndex.Signal];
                        SaverAT.EvtInfo.Format = EventFormatValues[(int)EventFormatIndex.Header];
                        break;
                    // Batch header requests use the Table component instead of EvtInfo, while
                    // still sending Format "Hdr".
                    case CommandType.GetBatchTimerHeaders:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Table];
                        if (SaverAT.EvtInfo == null) SaverAT.EvtInfo = new SaverEventInformation();
                        SaverAT.EvtInfo.Type = EventTypeValues[(int)EventTypeIndex.Timer];
                        SaverAT.EvtInfo.Format = EventFormatValues[(int)EventFormatIndex.Header];
                        break;
                    case CommandType.GetBatchSignalHeaders:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Table];
                        if (SaverAT.EvtInfo == null) SaverAT.EvtInfo = new SaverEventInformation();
                        SaverAT.EvtInfo.Type = EventTypeValues[(int)EventTypeIndex.Signal];
                        SaverAT.EvtInfo.Format = EventFormatValues[(int)EventFormatIndex.Header];
                        break;
                    // Differs from the signal header batch only in Format, "Data" instead of
                    // "Hdr".
                    case CommandType.GetSignalData:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Table];
                        if (SaverAT.EvtInfo == null) SaverAT.EvtInfo = new SaverEventInformation();
                        SaverAT.EvtInfo.Type = EventTypeValues[(int)EventTypeIndex.Signal];
                        SaverAT.EvtInfo.Format = EventFormatValues[(int)EventFormatIndex.Data];
                        break;
                    case CommandType.GetAttachment:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Attach];
                        break;

                    case CommandType.SetConfiguration:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Set];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Config];
                        break;
                    case CommandType.SetCellConfig:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Set];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.CfgCell];
                        break;
                    case CommandType.SetCellAPN:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Set];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.CellAPN];
                        break;
                    // Clearing the user and password is sent as Execute on the UsrPwd component,
                    // with no body.
                    case CommandType.ClearUserAndPswd:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.UsrPwd];
                        break;
                    case CommandType.SetGpsConfig:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Set];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.CfgGps];
                        break;
                    case CommandType.SetSystemInformation:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Set];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.SystemInfo];
                        break;
                    case CommandType.SetCalibration1:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Set];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Cal1];
                        break;
                    case CommandType.SetCalibration2:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Set];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Cal2];
                        break;
                    case CommandType.SetAttachment:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Set];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Attach];
                        break;

                    case CommandType.StartSaver:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Start];
                        break;
                    case CommandType.StopSaver:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Stop];
                        break;
                    case CommandType.ClearEventMemory:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Clear];
                        break;
                    case CommandType.ClearEventMemoryAndStart:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Restart];
                        break;
                    case CommandType.ResetConfigToDefault:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Default];
                        break;
                    case CommandType.SetChargeMode:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Charge];
                        break;
                    // Sends the component word "Discharge", because CommandComponentIndex.Test
                    // sits at index 13 of the table.
                    case CommandType.SetDischargeTest:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Test];
                        break;
                    case CommandType.EnterTestMode:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.EnterTestMode];
                        break;
                    case CommandType.ExitTestMode:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.ExitTestMode];
                        break;
                    case CommandType.RunTest:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.RunTest];
                        break;
                    case CommandType.SystemReset:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.SystemReset];
                        break;
                    case CommandType.LEDFlashStart:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.LEDOn];
                        break;
                    case CommandType.LEDFlashStop:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Exe];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.LEDOff];
                        break;

                    // The only case that uses the NewFirm action.
                    case CommandType.StartBootLoader:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.NewFirm];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.BootLoad];
                        break;
                    case CommandType.ParkSaver:
                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Status];
                        break;
                    // Leaves Act and Comp null. GetSaverCommandPacket_SetPower adds the Power
                    // body, and ToString leaves out the null keys.
                    case CommandType.SetPower:
                        break;

                    // Every named CommandType has its own case, so this branch is reached only by
                    // an int outside the enum cast to CommandType, which then gets Get/Status.
                    default:

                        SaverAT.Act = CommandActionValues[(int)CommandActionIndex.Get];
                        SaverAT.Comp = CommandComponentValues[(int)CommandComponentIndex.Status];
                        break;
                }
            }

            public override string ToString()
            {
                // Produces indented JSON without null properties, keys in declaration order, for
                // example {"SaverAT": {"CmdID": 7, "Func": "Cmd", "Act": "Get", "Tgt": "Saver",
                // "Comp": "Status"}} spread over several lines.
                return JsonConvert.SerializeObject(this, Formatting.Indented, new JsonSerializerSettings {NullValueHandling = NullValueHandling.Ignore});
            }

        }

        #endregion Json Command Strings

        #region To Saver Device

        /// <summary>
        /// Increments the command ID counter and returns its new value
        /// </summary>
        /// <returns></returns>
        internal static int GetCommandIDCount()
        {
            // Example: when the counter holds 65535, the next call makes it 65536, which resets it
            // to 1, so every returned ID lies between 1 and 65535.
            cmdIDCnt++;
            if (cmdIDCnt >= 65536)
            {
                cmdIDCnt = 1;
            }
            return cmdIDCnt;
        }

        internal CommandInfo GetSaverCommandPacket(CommandType myCmd)
        {
            // The packet constructor always sets CmdID, so .Value cannot fail here; the JSON text
            // and its ID travel together in CommandInfo.
            SaverJSONCommandPacket cmd = new SaverJSONCommandPacket(myCmd);
            return new CommandInfo(cmd.ToString(), cmd.SaverAT.CmdID.Value);
        }
        /// <summary>
        /// Each body-carrying builder below follows the same steps: build the packet for myCmd,
        /// attach one body object under SaverAT, and serialize. The body is not checked against
        /// myCmd, so the caller must pass the matching command type.
        /// </summary>
        internal CommandInfo GetSaverCommandPacket_SetPower(CommandType myCmd, SaverPowerValues pwr)
        {
            SaverJSONCommandPacket cmd = new SaverJSONCommandPacket(myCmd);
            cmd.SaverAT.Power = pwr;
            return new CommandInfo(cmd.ToString(), cmd.SaverAT.CmdID.Value);
        }
        internal CommandInfo GetSaverCommandPacket_SetConfig(CommandType myCmd, SaverConfigurationParameters configParams)
        {
            SaverJSONCommandPacket cmd = new SaverJSONCommandPacket(myCmd);
            cmd.SaverAT.Config = configParams;
            return new CommandInfo(cmd.ToString(), cmd.SaverAT.CmdID.Value);
        }
        internal CommandInfo GetSaverCommandPacket_SetCellConfig(CommandType myCmd, SaverCellConfigParameters configParams)
        {
            SaverJSONCommandPacket cmd = new SaverJSONCommandPacket(myCmd);
            cmd.SaverAT.CfgCell = configParams;
            return new CommandInfo(cmd.ToString(), cmd.SaverAT.CmdID.Value);
        }
        /// <summary>
        /// A null APN leaves the CellAPN key out of the JSON.
        /// </summary>
        internal CommandInfo GetSaverCommandPacket_SetCellAPN(CommandType myCmd, string cellAPN)
        {
            SaverJSONCommandPacket cmd = new SaverJSONCommandPacket(myCmd);
            cmd.SaverAT.CellAPN = cellAPN;
            return new CommandInfo(cmd.ToString(), cmd.SaverAT.CmdID.Value);
        }
        internal CommandInfo GetSaverCommandPacket_SetGPSConfig(CommandType myCmd, SaverGPSConfigParameters configParams)
        {
            SaverJSONCommandPacket cmd = new SaverJSONCommandPacket(myCmd);
            cmd.SaverAT.CfgGPS = configParams;
            return new CommandInfo(cmd.ToString(), cmd.SaverAT.CmdID.Value);
        }
        internal CommandInfo GetSaverCommandPacket_SetCalibration(CommandType myCmd, SaverCalibrationData calibration)
        {
            SaverJSONCommandPacket cmd = new SaverJSONCommandPacket(myCmd);
            cmd.SaverAT.Cal = calibration;
            return new CommandInfo(cmd.ToString(), cmd.SaverAT.CmdID.Value);
        }
        internal CommandInfo GetSaverCommandPacket_SetSysInfo(CommandType myCmd, SaverSystemInformation sysInfo)
        {
            SaverJSONCommandPacket cmd = new SaverJSONCommandPacket(myCmd);
            cmd.SaverAT.SysInfo = sysInfo;
            return new CommandInfo(cmd.ToString(), cmd.SaverAT.CmdID.Value);
        }

        /// <summary>
        /// myCmd must be GetOneTimerEventHeader or GetOneSignalEventHeader, which create EvtInfo;
        /// any other type leaves EvtInfo null, and the assignment throws.
        /// </summary>
        internal CommandInfo GetSaverCommandPacket_SingleHeader(CommandType myCmd, int evtID)
        {
            SaverJSONCommandPacket cmd = new SaverJSONCommandPacket(myCmd);
            cmd.SaverAT.EvtInfo.ID = evtID;
            return new CommandInfo(cmd.ToString(), cmd.SaverAT.CmdID.Value);
        }
        /// <summary>
        /// Example: type SaverAL, GetBatchSignalHeaders, evtID 3, first 10, count 20,
        /// BinaryAttachement gives ID 10, First 10, Count 20, Style "Attach" and szBlk 58.
        /// GetSignalData with evtID 5, first 0, count 500 and InLine keeps ID 5 and sends no szBlk.
        /// myCmd must be one of the cases that create EvtInfo.
        /// </summary>
        internal CommandInfo GetSaverCommandPacket_BatchData(GalletroDeviceTypes type, CommandType myCmd, int evtID, int first, int count, DataStyleIndex style)
        {
            int blockSize = SaverEventAccelerationData.BlockSize;
            SaverJSONCommandPacket cmd = new SaverJSONCommandPacket(myCmd);

            // For header batches, the ID repeats first and the block size becomes 128; for SaverAL
            // devices, the second test then lowers it to 58.
            if (myCmd != CommandType.GetSignalData)
            {
                evtID = first;
                blockSize = SaverEventHeader.SaverAM_BlockSize;
            }
            if (myCmd != CommandType.GetSignalData && type == GalletroDeviceTypes.SaverAL)
            { 
                evtID = first;
                blockSize = SaverEventHeader.SaverAL_BlockSize;
            }

            cmd.SaverAT.EvtInfo.ID = evtID;
            cmd.SaverAT.EvtInfo.First = first;
            cmd.SaverAT.EvtInfo.Count = count;
            cmd.SaverAT.EvtInfo.Style = DataStyleValues[(int)style];
            // Only binary-attachment requests carry szBlk; ParseSaverReplyMessage later decodes
            // the binary by the szBlk found in the reply.
            if (style == DataStyleIndex.BinaryAttachement) cmd.SaverAT.EvtInfo.szBlk = blockSize;

            return new CommandInfo(cmd.ToString(), cmd.SaverAT.CmdID.Value);
        }






        internal CommandInfo GetSaverCommandPacket_Attachment(CommandType myCmd, SaverAttachmentInformation attach,
            byte[] binary)
        {
            SaverJSONCommandPacket cmd = new SaverJSONCommandPacket(myCmd);
            cmd.SaverAT.Attach = attach;
            // The binary payload is placed in CommandInfo next to the JSON text, not inside the
            // JSON.
            return new CommandInfo(cmd.ToString(), binary, cmd.SaverAT.CmdID.Value);
        }

        #endregion To Saver Device

        #region Parsing From Saver Device

        /// <summary>
        /// Turns the JSON part of a reply into the packet object. When trailing binary bytes are
        /// present, it decodes them by the block size the reply announces in EvtInfo.szBlk. A size
        /// of 6 yields acceleration samples and a size of 128 or 58 yields event headers. Any other size,
        /// or a binary length that is not a whole number of blocks, leaves the binary unused. Any
        /// exception, including a null result from empty JSON, is recorded as OperationFailed and
        /// returns null.
        /// </summary>
        internal SaverJSONReplyPacket ParseSaverReplyMessage(byte[] msg, byte[] binary)
        {
            string jsonString = Encoding.UTF8.GetString(msg);

            SaverJSONReplyPacket info = null;
            try
            {
                info = JsonConvert.DeserializeObject<SaverJSONReplyPacket>(Encoding.UTF8.GetString(msg));

                if (binary != null)
                {
                    // BinaryReader reads little-endian, so every block decoder below expects
                    // little-endian fields.
                    BinaryReader br = new BinaryReader(new MemoryStream(binary));
                    // Once EvtInfo is present, the Attach branch is not tried, even if the reply
                    // also carries an attachment description.
                    if (info.SaverAT.EvtInfo != null)
                    {
                        if (info.SaverAT.EvtInfo.szBlk == SaverEventAccelerationData.BlockSize)
                        {
                            IList<SaverEventAccelerationData> fullData = new List<SaverEventAccelerationData>();
                            int binLen = binary.Length;
                            int blkSize = info.SaverAT.EvtInfo.szBlk.GetValueOrDefault();
                            if ((binLen % blkSize) == 0)
                            {
                                while (br.BaseStream.Position < br.BaseStream.Length)
                                {
                                    fullData.Add(new SaverEventAccelerationData(br.ReadBytes((int)info.SaverAT.EvtInfo.szBlk)));
                                }
                                // Samples are attached to the first listed event, so the JSON must
                                // carry at least one entry in Events; with none, the indexer
                                // throws and the whole parse returns null.
                                info.SaverAT.EvtInfo.Events[0].Data = fullData;
                            }
                        }
                        else if (info.SaverAT.EvtInfo.szBlk == SaverEventHeader.SaverAM_BlockSize ||
                                 info.SaverAT.EvtInfo.szBlk == SaverEventHeader.SaverAL_BlockSize)
                        {                            
                            IList<SaverEventHeader> fullData = new List<SaverEventHeader>();
                            int binLen = binary.Length;
                            if ((binLen % info.SaverAT.EvtInfo.szBlk) == 0)
                            {
                                while (br.BaseStream.Position < br.BaseStream.Length)
                                {
                                    fullData.Add(new SaverEventHeader(br.ReadBytes((int)info.SaverAT.EvtInfo.szBlk)));
                                }
                                // Decoded headers replace any Events list that came from the JSON.
                                info.SaverAT.EvtInfo.Events = fullData;
                            }
                        }

                        
                        
                    }
                    else if (info.SaverAT.Attach != null)
                    {
                        // For attachment replies, the binary part is stored whole, with no length
                        // or CRC check here.
                        info.SaverAT.Attach.Data = binary;
                    }
                }
            }
            catch
            {
                SetLastError(SaverError.OperationFailed, "Error: Unable to parse JSON message");
                return null;
            }

            return info;
        }

        internal SaverConfigurationParameters GetConfigurationFromResonse(string msg)
        {
            // Unlike ParseSaverReplyMessage, nothing is caught here: malformed JSON reaches the
            // caller as an exception, and a reply without SaverAT throws when Config is read.
            SaverJSONReplyPacket reply = JsonConvert.DeserializeObject<SaverJSONReplyPacket>(msg);

            return reply.SaverAT.Config;
        }


        internal string CleanForXmit(string msg)
        {
            // Removes every double quote, CR, LF, space and tab, including those inside string
            // values: {"Act": "Get"} becomes {Act:Get}, and a value "My Unit" becomes MyUnit.
            msg = msg.Replace("\"", "");
            msg = msg.Replace("\r", "");
            msg = msg.Replace("\n", "");
            msg = msg.Replace(" ", "");
            msg = msg.Replace("\t", "");

            return msg;
        }


        #endregion Parsing From Saver Device
        #region Json Reply Strings
        /// <summary>
        /// Same shape as the command packet, so one SaverReplyValues type serves both directions.
        /// </summary>
        internal class SaverJSONReplyPacket
        {
            public SaverReplyValues SaverAT { get; set; }

            public SaverJSONReplyPacket()
            {
            }

            public override string ToString()
            {
                return JsonConvert.SerializeObject(this, Formatting.Indented, new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore });
            }

        }

        /// <summary>
        /// Holds every key a command or reply may carry. Each property is nullable or a reference,
        /// so JSON with any subset of keys deserializes, and serializing with
        /// NullValueHandling.Ignore writes only the keys that are set.
        /// </summary>
        internal class SaverReplyValues
        {
            public string DevID { get; set; }
            public int? CmdID { get; set; }
            public string Func { get; set; }
            public string Act { get; set; }
            public string Tgt { get; set; }
            public string Comp { get; set; }
            public string Result { get; set; }
            public string ErrMsg { get; set; }
            public string CellAPN { get; set; }
            public SaverStatusValues Status { get; set; }
            public SaverConfigurationParameters Config { get; set; }
            public SaverPowerValues Power { get; set; }
            public SaverEventInformation EvtInfo { get; set; }
            public SaverCalibrationData Cal { get; set; }
            public SaverSystemInformation SysInfo { get; set; }
            public SaverCellConfigParameters CfgCell { get; set; }
            public SaverCellStatusValues SigCell { get; set; }
            public SaverGPSConfigParameters CfgGPS { get; set; }
            public SaverTestParameters TestParam { get; set; }
            public SaverAttachmentInformation Attach { get; set; }

            public SaverReplyValues()
            {
            }

            public SaverReplyValues(int cmdID, CommandFunctionIndex f, CommandTargetIndex t)
            {
                // The words are looked up by enum index; for example, CommandFunctionIndex.Ack (1)
                // gives "Ack" and CommandTargetIndex.Saver (11) gives "Saver".
                CmdID = cmdID;
                Func = CommandFunctionValues[(int)f];
                Tgt = CommandTargetValues[(int)t];
            }
        }

        /// <summary>
        /// Wire form of the measurement configuration: property names are the JSON keys, and a null
        /// property means the key is absent.
        /// </summary>
        internal class SaverConfigurationParameters
        {
            public String SesID { get; set; }
            public String Start { get; set; }
            public bool? enBtn { get; set; }
            public long? Time { get; set; }
            public long? Delay { get; set; }
            public String SigMd { get; set; }
            public int? Freq { get; set; }
            public String Fltr { get; set; }
            public int? Pre { get; set; }
            public int? Post { get; set; }
            public float? Trgr { get; set; }
            public float? ScaleG { get; set; }
            public int? SclAD { get; set; }
            public float? Snstvty { get; set; }
            public String TimMd { get; set; }
            public int? TimInt { get; set; }
            public bool? TimAsSig { get; set; }

            public bool? enGPS { get; set; }
            public bool? enCell { get; set; }
            public int? CellInt { get; set; }
            public int? CellDur { get; set; }
            public int? Retries { get; set; }
            public int? RtryInt { get; set; }

            public bool? ShkLED { get; set; }
            public bool? ShkTx { get; set; }
            public float? thShk { get; set; }
            public bool? TltLED { get; set; }
            public bool? TltTx { get; set; }
            public int? thTlt { get; set; }
            public bool? PrsLED { get; set; }
            public bool? PrsTx { get; set; }
            public int? thPrsHi { get; set; }
            public int? thPrsLo { get; set; }
            public bool? TmpLED { get; set; }
            public bool? TmpTx { get; set; }
            public int? thTmpHi { get; set; }
            public int? thTmpLo { get; set; }
            public bool? HumLED { get; set; }
            public bool? HumTx { get; set; }
            public int? thHumHi { get; set; }
            public int? thHumLo { get; set; }

            public bool? LEDHrt { get; set; }
            public bool? LEDSig { get; set; }
            public bool? LEDTim { get; set; }
            public bool? LEDNet { get; set; }
            public bool? LEDBat { get; set; }

            public bool? TxEvts { get; set; }
            public bool? TxData { get; set; }
            public string Server { get; set; }


            public SaverPowerValues Power { get; set; }

            public SaverConfigurationParameters()
            {
            }

            /// <summary>
            /// Converts the public configuration object: enum values become table words by index,
            /// date-times become Unix timestamps through SaverDLL, and settings with no counterpart
            /// stay null so they are left out of the JSON. config must not be null.
            /// </summary>
            public SaverConfigurationParameters(SaverConfiguration config)
            {

                if (config.SessionUniqueID == null)
                {
                    SesID = null;
                }
                else
                {
                    SesID = config.SessionUniqueID.ToString();
                }

                if (config.StartMode == null)
                {
                    Start = null;
                }
                else
                {
                    // A start mode outside the table's three entries throws
                    // IndexOutOfRangeException; the other table lookups below behave the same way.
                    Start = ConfigStartValues[(int)config.StartMode];
                }

                enBtn = config.isRunStopButton;


                // Delay is filled only for a delayed start; otherwise it stays null and is
                // omitted.
                if (config.StartMode == SaverStartModeEnum.DelayedStart)
                {
                    Delay = SaverDLL.ConvertDateTimeToUnixTimeStamp(config.DelayedStartTime);
                }

                // Time is converted only when one is given, so a null leaves the key out of the
                // JSON.
                if (config.Time != null) Time = SaverDLL.ConvertDateTimeToUnixTimeStamp(config.Time);
                


                if (config.SignalDataMode == null) SigMd = null;
                else SigMd = ConfigDataModeValues[(int)config.SignalDataMode];

                Freq = config.SampleFrequency;  // this could also be null

                if (config.SampleFilter == null) Fltr = null;
                else Fltr = ConfigFilterValues[(int)config.SampleFilter];

                Pre = config.PreTriggerSamples;
                Post = config.PostTriggerSamples;
                Trgr = config.EventTriggerThreshold;

                ScaleG = config.FullScaleInGs;

                if (config.TimerDataMode == null) TimMd = null;
                else TimMd = ConfigDataModeValues[(int)config.TimerDataMode];

                TimInt = config.TimerSampleInterval;  // this could also be null

                TimAsSig = config.isTimerAsSignalEvent;

                // These GPS and cellular keys are set to null and so omitted;
                // SaverCellConfigParameters and SaverGPSConfigParameters carry their own settings.
                enGPS = null;
                enCell = null;
                CellInt = null;
                CellDur = null;
                Retries = null;
                RtryInt = null;

                // Alert and LED settings are copied only when Alerts is present, and the transmit
                // flags and server stay null even then.
                if (config.Alerts != null)
                {
                    ShkLED = config.Alerts.isShockAlertLED;
                    ShkTx = null;
                    thShk = config.Alerts.thresholdShockAlert;
                    TltLED = config.Alerts.isTiltAlertLED;
                    TltTx = null;
                    thTlt = config.Alerts.thresholdTiltAlert;
                    PrsLED = config.Alerts.isPressureAlertLED;
                    PrsTx = null;
                    thPrsHi = config.Alerts.thresholdHiPressureAlert;
                    thPrsLo = config.Alerts.thresholdLoPressureAlert;
                    TmpLED = config.Alerts.isTemperatureAlertLED;
                    TmpTx = null;
                    thTmpHi = config.Alerts.thresholdHiTemperatureAlert;
                    thTmpLo = config.Alerts.thresholdLoTemperatureAlert;
                    HumLED = config.Alerts.isHumidityAlertLED;
                    HumTx = null;
                    thHumHi = config.Alerts.thresholdHiHumidityAlert;
                    thHumLo = config.Alerts.thresholdLoHumidityAlert;

                    LEDHrt = config.Alerts.isLEDforHeartBeat;
                    LEDSig = config.Alerts.isLEDforSignalEvent;
                    LEDTim = config.Alerts.isLEDforTimerEvent;
                    LEDNet = config.Alerts.isLEDforNetworkActivity;
                    LEDBat = config.Alerts.isLEDforBatteryStatus;

                    TxEvts = null;
                    TxData = null;
                    Server = null;
                }
                if (config.Power != null)
                {
                    // A Power body is created only when at least one of its two settings is given,
                    // so no empty Power object is sent; a charge mode of 3 gives ChgMd "Rapid".
                    if (config.Power.isDischargeTestEnabled != null || config.Power.ChargeMode != null)
                    {
                        Power = new SaverPowerValues();
                        Power.Test = config.Power.isDischargeTestEnabled;
                        if (config.Power.ChargeMode != null)
                        {
                            Power.ChgMd = ConfigChargeModeValues[(int)config.Power.ChargeMode];
                        }
                    }

                }
            }


        }

        internal class SaverCellConfigParameters
        {
            public bool? Enable { get; set; }
            public string Server { get; set; }
            public string Topic { get; set; }
            public int? Port { get; set; }
            public string User { get; set; }
            public string Pass { get; set; }
            public int? Heart { get; set; }
            public int? TxInt { get; set; }
            public int? TxTime { get; set; }
            public string Mode { get; set; }
            public int? MinPwr { get; set; }
            public bool? txSig { get; set; }
            public float? thSig { get; set; }

            public SaverCellConfigParameters()
            {
            }

            public SaverCellConfigParameters(SaverCellConfiguration cellCfg)
            {
                // A null cellCfg gives an object whose keys are all null, which serializes to an
                // empty body.
                if (cellCfg != null)
                {
                    Enable = cellCfg.enableCell;
                    Server = cellCfg.serverURL;
                    Topic = cellCfg.transmitTopic;
                    Port = cellCfg.serverPort;
                    User = cellCfg.serverUsername;
                    Pass = cellCfg.serverPassword;
                    Heart = cellCfg.heartBeatInterval;
                    TxInt = cellCfg.transmitRetryInterval;
                    TxTime = cellCfg.transmitOnPeriod;
                    MinPwr = cellCfg.transmitMinimumPower;
                    // Mode is set only when a retry mode is given, so a null mode leaves the key
                    // out instead of sending "Default".
                    if (cellCfg.transmitRetryMode != null) Mode = CellConfigRetryModeValues[(int)cellCfg.transmitRetryMode];
                    txSig = cellCfg.enableSignalEventTransmit;
                    thSig = cellCfg.thresholdSignalEventTransmit;

                }
            }


        }

        /// <summary>
        /// Has only a parameterless constructor, so its values come from JSON deserialization of a
        /// reply.
        /// </summary>
        internal class SaverCellStatusValues
        {

            public bool? PwrCell { get; set; }
            public int? SigCell { get; set; }
            public int? ErrCell { get; set; }
            public int? CntTx { get; set; }
            public int? CntQueued { get; set; }
            public int? CntOver { get; set; }
            public int? CntRetry { get; set; }

            public SaverCellStatusValues()
            {
                
            }


        }

        internal class SaverGPSConfigParameters
        {
            public bool? Enable { get; set; }
            public bool? Extern { get; set; }
            public int? GpsInt { get; set; }
            public int? GpsTime { get; set; }
            public string GpsQual { get; set; }
            public bool? Sync { get; set; }
            public int? MinPwr { get; set; }

            public SaverGPSConfigParameters()
            {
            }

            public SaverGPSConfigParameters(SaverGPSConfiguration gpsCfg)
            {
                // A null gpsCfg leaves every key null; a quality of 3 gives "Med".
                if (gpsCfg != null)
                {
                    Enable = gpsCfg.enableGPS;
                    Extern = gpsCfg.useExternalGPS;
                    GpsInt = gpsCfg.gpsSampleInterval;
                    GpsTime = gpsCfg.gpsSamplePeriod;
                    if (gpsCfg.gpsSampleQuality != null)
                        GpsQual = GpsConfigQualityValues[(int) gpsCfg.gpsSampleQuality];
                    Sync = gpsCfg.syncSaverClockToGPS;
                    MinPwr = gpsCfg.gpsMinimumPower;
                }
            }
        }


        internal class SaverTestParameters
        {
            public int? Amplitude { get; set; }
            public int? Frequency { get; set; }


            public SaverTestParameters()
            {
            }

            public SaverTestParameters(SaverTestParams test)
            {
                // test must not be null; both values are passed through unchanged.
                Amplitude = test.Amplitude;
                Frequency = test.Frequency;
            }
        }
        /// <summary>
        /// Has only a parameterless constructor, so it and its nested sensor, GPS and power objects
        /// are filled from JSON.
        /// </summary>
        internal class SaverStatusValues
        {
            public string State { get; set; }
            public long? Time { get; set; }
            public int? SigCnt { get; set; }
            public int? SigID { get; set; }
            public int? TimCnt { get; set; }
            public int? TimID { get; set; }
            public bool? TstMode { get; set; }
            public SaverSensorData Sensor { get; set; }
            public SaverGPSCoordinates GPS { get; set; }
            public SaverPowerValues Power { get; set; }

            public SaverStatusValues()
            {
            }

        }
        /// <summary>
        /// Shared by requests and replies: requests set ID, First, Count, Style and szBlk, and
        /// replies may add Events, which ParseSaverReplyMessage may replace or fill in from the
        /// binary part.
        /// </summary>
        internal class SaverEventInformation
        {
            public int? ID { get; set; }
            public string Type { get; set; }
            public string Format { get; set; }
            public string Style { get; set; }
            public int? First { get; set; }
            public int? Count { get; set; }
            /// <summary>
            /// Size in bytes of each block in the binary part. ParseSaverReplyMessage decodes only
            /// 6, 128 and 58.
            /// </summary>
            public int? szBlk { get; set; }
            public SaverBinaryAttachmentDescription AttachDesc { get; set; }
            public IList<SaverEventHeader> Events { get; set; }

            public SaverEventInformation()
            {
            }
        }

        internal class SaverGPSCoordinates
        {
            public long? GPSTime { get; set; }
            public double? Lat { get; set; }
            public double? Lon { get; set; }
            public float? Alt { get; set; }
            public float? Vel { get; set; }
            public float? Dir { get; set; }
            public bool? Fix { get; set; }

            public SaverGPSCoordinates()
            {
            }

            public SaverGPSCoordinates(byte[] data)
            {
                // Decodes a 50-byte block: six doubles (48 bytes) for time, latitude, longitude,
                // altitude, velocity and direction, then a 16-bit fix flag that is true only when
                // it equals 1. Any other length leaves every field null. Time is truncated to
                // long, and altitude, velocity and direction are narrowed to float.
                BinaryReader br = new BinaryReader(new MemoryStream(data));
                if (data.Length == 50)
                {
                    GPSTime = (long)br.ReadDouble();
                    Lat = br.ReadDouble();
                    Lon = br.ReadDouble();
                    Alt = (float)br.ReadDouble();
                    Vel = (float)br.ReadDouble();
                    Dir = (float)br.ReadDouble();
                    Fix = br.ReadInt16() == 1;
                }
            }
        }

        internal class SaverSensorData
        {
            public float? Tmp1 { get; set; }
            public float? Tmp2 { get; set; }
            public float? Tmp3 { get; set; }
            public float? Pres { get; set; }
            public float? Hum { get; set; }
            public int? Light { get; set; }
            public float? TltX { get; set; }
            public float? TltY { get; set; }
            public float? TltZ { get; set; }

            public SaverSensorData()
            {
            }

            public SaverSensorData(byte[] data)
            {
                // The layout is chosen by length. 16 bytes hold four floats: temperature 1,
                // temperature 2, humidity, pressure. 36 bytes hold nine floats, tilt X, Y and Z
                // first, with the sixth float read and discarded. Any other length leaves every
                // field null.
                BinaryReader br = new BinaryReader(new MemoryStream(data));
                switch (data.Length)
                {
                    case 16:
                        Tmp1 = br.ReadSingle();
                        Tmp2 = br.ReadSingle();
                        Hum = br.ReadSingle();
                        Pres = br.ReadSingle();
                        break;
                    case 36:
                        TltX = br.ReadSingle();
                        TltY = br.ReadSingle();
                        TltZ = br.ReadSingle();
                        Tmp1 = br.ReadSingle();
                        Tmp2 = br.ReadSingle();
                        br.ReadSingle();
                        Hum = br.ReadSingle();
                        Pres = br.ReadSingle();
                        // Light arrives as a float and the cast truncates it toward zero, so 12.9
                        // becomes 12.
                        Light = (int)br.ReadSingle();
                        break;
                }
            }

        }

        /// <summary>
        /// Used for configuration, status and event headers; each constructor fills only the fields
        /// its use needs and leaves the rest null, so they are omitted from JSON.
        /// </summary>
        internal class SaverPowerValues
        {
            public string ChgMd { get; set; }
            public float? Rate { get; set; }
            public float? Pct { get; set; }
            public float? Vlts { get; set; }
            public bool? Charging { get; set; }
            public bool? Test { get; set; }
            public bool? PwrOK { get; set; }
            public bool? Open { get; set; }
            public bool? Allow { get; set; }
            public bool? Found { get; set; }

            public SaverPowerValues()
            {
            }


            public SaverPowerValues(byte[] data)
            {
                // Only a 4-byte block sets Pct; any other length leaves it null.
                if (data.Length == 4)
                {
                    BinaryReader br = new BinaryReader(new MemoryStream(data));
                    Pct = br.ReadSingle();
                }
            }

            public SaverPowerValues(float data)
            {
                // NaN leaves Pct null, so a header whose battery float is NaN carries no
                // percentage key.
                if (!float.IsNaN(data))
                {
                    Pct = data;
                }
            }

            public SaverPowerValues(string mode, bool tst)
            {
                ChgMd = mode;
                Test = tst;
            }

            public SaverPowerValues(string mode)
            {
                ChgMd = mode;
            }

            public SaverPowerValues(bool tst)
            {
                Test = tst;
            }
        }




        /// <summary>
        /// Binary event header in one of two sizes: 128 bytes with GPS and the 36-byte sensor
        /// block, or 58 bytes with the 16-byte sensor block and no GPS. The size fields are static
        /// and marked JsonIgnore, so they never appear in serialized headers.
        /// </summary>
        internal class SaverEventHeader
        {
            [JsonIgnoreAttribute]
            public static int SaverAM_BlockSize = 128;
            [JsonIgnoreAttribute]
            public static int SaverAL_BlockSize = 58;

            public int? ID { get; set; }
            public long? Time { get; set; }
            public int? SubSec { get; set; }
            public string Type { get; set; }
            public bool? Valid { get; set; }
            public float? PkAccel { get; set; }
            public float? PkDur { get; set; }
            public float? DeltaV { get; set; }
            public UInt32? NumSmpl { get; set; }
            public UInt32? Over { get; set; }
            public SaverSensorData Sensor { get; set; }
            public SaverGPSCoordinates GPS { get; set; }
            public SaverPowerValues Power { get; set; }
            public IList<SaverEventAccelerationData> Data { get; set; }

            public SaverEventHeader()
            {
            }


            public SaverEventHeader (byte[] data)
            {
                // Both layouts share an 18-byte prefix: Int32 ID, Int16 type, Int16 valid flag,
                // Int64 time and Int16 sub-second. The 58-byte form then adds 16 + 6 * 4 = 40
                // bytes, and the 128-byte form adds 50 + 36 + 6 * 4 = 110. Any other length fills
                // only the prefix fields.
                int cgTyp = 0;
                bool validCode = true;

                BinaryReader msg = new BinaryReader(new MemoryStream(data));

                ID = msg.ReadInt32();
                cgTyp = msg.ReadInt16();
                // Trace: a raw value of -32767 gains 32768 and becomes 1 (Timer); a raw -1 gains
                // 256 and becomes 255, which the next test treats as unknown.
                if (cgTyp < -32000) cgTyp += 32768;      // fix for lacking unsigned char type
                if (cgTyp < 0) cgTyp += 256;             // fix for lacking unsigned char type
                // An enum's GetHashCode returns its underlying value, so this compares against 0
                // and 1. An unknown code is reported as Signal with the header marked not valid,
                // which also keeps EventTypeValues from being indexed out of range.
                if ((cgTyp != EventTypeIndex.Signal.GetHashCode()) && cgTyp != EventTypeIndex.Timer.GetHashCode())
                {
                    cgTyp = EventTypeIndex.Signal.GetHashCode();
                    validCode = false;      // to avoid invalid data type value
                }
                Type = EventTypeValues[cgTyp];

                cgTyp = msg.ReadInt16();
                if (cgTyp < -32000) cgTyp += 32768;      // fix for lacking unsigned char type
                if (cgTyp < 0) cgTyp += 256;             // fix for lacking unsigned char type
                // The header is valid only when the flag is exactly 1 and the type code was
                // recognised.
                Valid = ((cgTyp == 1) && validCode);


                Time = msg.ReadInt64();
                SubSec = msg.ReadInt16();

                // Neither branch runs for other lengths, so Sensor, Power and the peak values stay
                // null.
                if (data.Length == SaverAL_BlockSize)
                {
                    Sensor = new SaverSensorData(msg.ReadBytes(16));
                    Power = new SaverPowerValues(msg.ReadSingle());
                    PkAccel = msg.ReadSingle();
                    PkDur = msg.ReadSingle();
                    DeltaV = msg.ReadSingle();
                    NumSmpl = msg.ReadUInt32();
                    Over = msg.ReadUInt32();
                }
                else if (data.Length == SaverAM_BlockSize)
                {
                    GPS = new SaverGPSCoordinates(msg.ReadBytes(50));
                    Sensor = new SaverSensorData(msg.ReadBytes(36));
                    Power = new SaverPowerValues(msg.ReadSingle());
                    PkAccel = msg.ReadSingle();
                    PkDur = msg.ReadSingle();
                    DeltaV = msg.ReadSingle();
                    NumSmpl = msg.ReadUInt32();
                    Over = msg.ReadUInt32();
                }

            }
        }

        internal class SaverEventAccelerationData
        {
            [JsonIgnoreAttribute]
            public static int BlockSize = 6;
            public int? X { get; set; }
            public int? Y { get; set; }
            public int? Z { get; set; }

            public SaverEventAccelerationData()
            {
            }

            /// <summary>
            /// One 6-byte sample holding three Int16 values for X, Y and Z, kept as raw counts with
            /// no scaling here.
            /// </summary>
            public SaverEventAccelerationData(byte[] data)
            {
                BinaryReader msg = new BinaryReader(new MemoryStream(data));
                X = msg.ReadInt16();
                Y = msg.ReadInt16();
                Z = msg.ReadInt16();
            }

            public SaverEventAccelerationData(int x, int y, int z)
            {
                X = x;
                Y = y;
                Z = z;
            }
        }

        /// <summary>
        /// Filled from reply JSON; the binary decoders in this class use fixed layouts chosen by
        /// block size.
        /// </summary>
        internal class SaverBinaryAttachmentDescription
        {
            public SaverBinaryFormatInformation Formats { get; set; }
            public SaverBinaryParsingInformation ParsingInfo { get; set; }

            public SaverBinaryAttachmentDescription()
            {
            }

        }

        internal class SaverBinaryFormatInformation
        {
            public string ByteOrder { get; set; }
            public string FloatFmt { get; set; }
            public string DoubleFmt { get; set; }

            public SaverBinaryFormatInformation()
            {
            }
        }

        internal class SaverBinaryParsingInformation
        {
            public string Type { get; set; }
            public float? version { get; set; }
            public IList<SaverBinaryElementDescription> Elements { get; set; }

            public SaverBinaryParsingInformation()
            {
            }
        }

        internal class SaverBinaryElementDescription
        {
            public string Tag { get; set; }
            public string Type { get; set; }
            public int? Size { get; set; }
            public IList<string> Values { get; set; }

            public SaverBinaryElementDescription()
            {
            }
        }
        internal class SaverSystemInformation
        {
            public long? Time { get; set; }
            public string verAPI { get; set; }
            public string verBL { get; set; }
            public string verFW { get; set; }
            public string SerNum { get; set; }
            public string NickName { get; set; }
            public string ModelName { get; set; }
            public string PtNum { get; set; }
            public string PtRev { get; set; }
            public string BootPtNum { get; set; }
            public string FirmPtNum { get; set; }
            public string CellNum { get; set; }
            public string ICCID { get; set; }
            public string IMEI { get; set; }
            public string CellModel { get; set; }
            public string CellMan { get; set; }

            public SaverSystemInformation()
            {
            }

            /// <summary>
            /// Time goes through SaverDLL's Unix timestamp conversion, and text fields are trimmed
            /// with spaces turned into '~'. The cellular identity fields are always sent as null.
            /// Model, serial and part numbers are included only when isManufacturingUse is set;
            /// otherwise they stay null and are left out of the JSON.
            /// </summary>
            public SaverSystemInformation(SaverInformation info)
            {

                Time = SaverDLL.ConvertDateTimeToUnixTimeStamp(info.Time);
                verAPI = SpaceToTilde(info.APIVersion);
                verBL = SpaceToTilde(info.BootloaderVersion);
                verFW = SpaceToTilde(info.FirmwareVersion);
                NickName = SpaceToTilde(info.DeviceNickName);

                CellNum = SpaceToTilde(info.CellPhoneNumber);
                ICCID = null;
                IMEI = null;
                CellModel = null;
                CellMan = null;


                
                if (info.isManufacturingUse)
                {
                    ModelName = SpaceToTilde(info.ModelName);
                    SerNum = SpaceToTilde(info.SerialNumber);
                    PtNum = SpaceToTilde(info.PartNumber);
                    PtRev = SpaceToTilde(info.PartRevision);
                    BootPtNum = SpaceToTilde(info.BootloaderPartNumber);
                    FirmPtNum = SpaceToTilde(info.FirmwarePartNumber);                    
                }
                else
                {
                    ModelName = null;
                    SerNum = null;
                    PtNum = null;
                    PtRev = null;
                    BootPtNum = null;
                    FirmPtNum = null;
                }
            }


            /// <summary>
            /// Example: "  Unit 7 A " becomes "Unit~7~A"; null stays null.
            /// </summary>
            private string SpaceToTilde(string value)
            {
                if (value != null)
                {
                    value = value.Trim();
                    return value.Replace(' ', '~');
                }
                else
                {
                    return null;
                }
            }
        }

        internal class SaverAttachmentInformation
        {
            public int? ID { get; set; }
            public string Slot { get; set; }
            public string Act { get; set; }
            public string Name { get; set; }
            public long? FileTm { get; set; }
            public int? FileSz { get; set; }
            public UInt16? FileCRC { get; set; }
            public int? Loc { get; set; }
            public int? BlkSz { get; set; }
            public string Style { get; set; }
            public byte[] Data { get; set; }

            public SaverAttachmentInformation()
            {
                
            }

            public SaverAttachmentInformation(SaverAttachmentType slot)
            {
                // Maps the slot enum to its short slot word; a slot with no case leaves Slot null,
                // which leaves the key out of the JSON.
                switch (slot)
                {
                    default: break;
                    case SaverAttachmentType.Combined:
                    {
                        Slot = "Combo";
                    }
                        break;
                    case SaverAttachmentType.Notes:
                    {
                        Slot = "Note";
                    }
                        break;
                    case SaverAttachmentType.Image_1:
                    {
                        Slot = "Img1";
                    }
                        break;
                    case SaverAttachmentType.Image_2:
                    {
                        Slot = "Img2";
                    }
                        break;
                    case SaverAttachmentType.CalCertificate:
                    {
                        Slot = "Cal";
                    }
                        break;
                    case SaverAttachmentType.DataCal:
                    {
                        Slot = "DataCal";
                    }
                        break;
                }
                
            }
        }

        internal class SaverCalibrationData
        {
            public long? CalTime { get; set; }
            /// <summary>
            /// Gains and offsets are public fields rather than properties; Json.NET serializes
            /// public fields too, so these names are the JSON keys.
            /// </summary>
            public float? Acc100XG, Acc100XO, Acc100YG, Acc100YO, Acc100ZG, Acc100ZO, Acc200XG, Acc200XO, Acc200YG,
                          Acc200YO, Acc200ZG, Acc200ZO, TiltXG, TiltXO, TiltYG, TiltYO, TiltZG, TiltZO, Temp1G, Temp1O,
                          Temp2G, Temp2O, Temp3G, Temp3O, PresG, PresO, HumG, HumO, LightG, LightO;

            public SaverCalibrationData()
            {
            }

            public SaverCalibrationData(SaverCalibration newCal)
            {
                // Time is converted unconditionally, so newCal must not be null. Each gain and
                // offset pair is copied only when its group or axis exists, and missing ones stay
                // null and drop out of the JSON.
                CalTime = SaverDLL.ConvertDateTimeToUnixTimeStamp(newCal.Time);

                if (newCal.Accelerometers100G != null)
                {
                    if (newCal.Accelerometers100G.XAxis != null)
                    {
                        Acc100XG = newCal.Accelerometers100G.XAxis.Gain;
                        Acc100XO = newCal.Accelerometers100G.XAxis.Offset;
                    }
                    if (newCal.Accelerometers100G.YAxis != null)
                    {
                        Acc100YG = newCal.Accelerometers100G.YAxis.Gain;
                        Acc100YO = newCal.Accelerometers100G.YAxis.Offset;
                    }
                    if (newCal.Accelerometers100G.ZAxis != null)
                    {
                        Acc100ZG = newCal.Accelerometers100G.ZAxis.Gain;
                        Acc100ZO = newCal.Accelerometers100G.ZAxis.Offset;
                    }
                }
                if (newCal.Accelerometers200G != null)
                {
                    if (newCal.Accelerometers200G.XAxis != null)
                    {
                        Acc200XG = newCal.Accelerometers200G.XAxis.Gain;
                        Acc200XO = newCal.Accelerometers200G.XAxis.Offset;
                    }
                    if (newCal.Accelerometers200G.YAxis != null)
                    {
                        Acc200YG = newCal.Accelerometers200G.YAxis.Gain;
                        Acc200YO = newCal.Accelerometers200G.YAxis.Offset;
                    }
                    if (newCal.Accelerometers200G.ZAxis != null)
                    {
                        Acc200ZG = newCal.Accelerometers200G.ZAxis.Gain;
                        Acc200ZO = newCal.Accelerometers200G.ZAxis.Offset;
                    }
                }
                if (newCal.Temperature1 != null)
                {
                    Temp1G = newCal.Temperature1.Gain;
                    Temp1O = newCal.Temperature1.Offset;
                }
                if (newCal.Temperature2 != null)
                {
                    Temp2G = newCal.Temperature2.Gain;
                    Temp2O = newCal.Temperature2.Offset;
                }
                if (newCal.TemperatureCPU != null)
                {
                    // The CPU temperature feeds the third temperature pair.
                    Temp3G = newCal.TemperatureCPU.Gain;
                    Temp3O = newCal.TemperatureCPU.Offset;
                }
                if (newCal.TiltXAxis != null)
                {
                    TiltXG = newCal.TiltXAxis.Gain;
                    TiltXO = newCal.TiltXAxis.Offset;
                }
                if (newCal.TiltYAxis != null)
                {
                    TiltYG = newCal.TiltYAxis.Gain;
                    TiltYO = newCal.TiltYAxis.Offset;
                }
                if (newCal.TiltZAxis != null)
                {
                    TiltZG = newCal.TiltZAxis.Gain;
                    TiltZO = newCal.TiltZAxis.Offset;
                }
                if (newCal.Humidity != null)
                {
                    HumG = newCal.Humidity.Gain;
                    HumO = newCal.Humidity.Offset;
                }
                if (newCal.Pressure != null)
                {
                    PresG = newCal.Pressure.Gain;
                    PresO = newCal.Pressure.Offset;
                }

                if (newCal.Light != null)
                {
                    LightG = newCal.Light.Gain;
                    LightO = newCal.Light.Offset;
                }
            }
        }

        #endregion Parsing Reply Classes

        #region Code Enumerations
        // *******************************************************
        // **************  Code Enumerations  
        // *******************************************************
        internal enum StatusStateIndex
        {
            /// <summary>
            /// Order matches StatusStateValues, so Calibrating (4) pairs with "Cal".
            /// </summary>
            Idle,
            Settling,
            Running,
            Erasing,
            Calibrating,
            Parked,
            Test
        }

        internal enum ConfigStartIndex
        {
            /// <summary>
            /// Order matches ConfigStartValues: Button_Command is 1 and pairs with "Btn/Cmd".
            /// </summary>
            Immediate,
            Button_Command,
            Delay
        }

        internal enum ConfigDataModeIndex
        {
            /// <summary>
            /// Shared by signal and timer data modes; order matches ConfigDataModeValues.
            /// </summary>
            Stop,
            Wrap,
            Max
        }

        internal enum ConfigScaleIndex
        {
            /// <summary>
            /// Order matches ConfigScaleValues: Scale100G pairs with 100 and Scale200G with 200.
            /// </summary>
            Scale100G,
            Scale200G
        }

        internal enum ConfigFrequenceyIndex
        {
            /// <summary>
            /// Numbered in table order, not by rate: Freq400HZ is 4, following Freq3000HZ.
            /// </summary>
            Freq500HZ,
            Freq1000HZ,
            Freq2500HZ,
            Freq3000HZ,
            Freq400HZ,
            Freq800HZ,
            Freq1600HZ,
            Freq3200HZ
        }

        internal enum ConfigFilterIndex
        {
            /// <summary>
            /// FilterAuto is 4, between the 300 Hz and 200 Hz entries, matching ConfigFilterValues.
            /// </summary>
            Filter50HZ,
            Filter100HZ,
            Filter250HZ,
            Filter300HZ,
            FilterAuto,
            Filter200HZ,
            Filter400HZ,
            Filter800HZ,
            Filter1600HZ
        }

        internal enum ConfigTimerIntervalIndex
        {
            /// <summary>
            /// Seconds_1800 is 9 and selects 1800 in ConfigTimerIntervalValues.
            /// </summary>
            Seconds_1,
            Seconds_2,
            Seconds_5,
            Seconds_10,
            Seconds_30,
            Seconds_60,
            Seconds_120,
            Seconds_300,
            Seconds_600,
            Seconds_1800,
            Seconds_3600
        }

        // Charge Modes
        internal enum ChargeModeIndex
        {
            /// <summary>
            /// Same order as ChargeModeValues and ConfigChargeModeIndex, so rapid is 3 in all
            /// three.
            /// </summary>
            off,
            oneHundred,
            fiveHundred,
            rapid
        }

        internal enum ConfigChargeModeIndex
        {
            ChgOff,
            Chg100ma,
            Chg500ma,
            ChgRapid,
        }

        internal enum CellConfigRetryModeIndex
        {
            /// <summary>
            /// Order matches CellConfigRetryModeValues; ConstantInt (2) pairs with "Constant".
            /// </summary>
            Default,
            AlwaysOn,
            ConstantInt,
            Increasing,
            Exponential
        }

        internal enum GpsConfigQualityIndex
        {
            /// <summary>
            /// Order matches GpsConfigQualityValues; Medium (3) pairs with "Med".
            /// </summary>
            Default,
            Any,
            Low,
            Medium,
            High
        }

        // to Saver

        internal enum CommandType
        {
            /// <summary>
            /// Used to choose a case in the SaverJSONCommandPacket constructor, not as a table
            /// index, so a new member can be placed anywhere but needs its own case.
            /// </summary>
            GetStatus,
            GetSystemInformation,
            GetConfiguration,
            GetCalibration,
            GetOneTimerEventHeader,
            GetOneSignalEventHeader,
            GetBatchTimerHeaders,
            GetBatchSignalHeaders,
            GetSignalData,
            SetConfiguration,
            SetSystemInformation,
            SetPower,
            SetCalibration1,
            SetCalibration2,
            StartSaver,
            StopSaver,
            ClearEventMemory,
            ClearEventMemoryAndStart,
            ResetConfigToDefault,
            SetChargeMode,
            SetDischargeTest,
            StartBootLoader,
            ParkSaver,
            SetCellConfig,
            SetGpsConfig,
            GetCellConfig,
            GetGPSConfig,
            EnterTestMode,
            ExitTestMode,
            RunTest,
            GetCellAPN,
            SetCellAPN,
            SetAttachment,
            GetAttachment,
            SystemReset,
            LEDFlashStart,
            LEDFlashStop,
            GetCellStatus,
            ClearUserAndPswd
        }

        internal enum CommandFunctionIndex
        {
            /// <summary>
            /// Indexes CommandFunctionValues; Push (3) selects "Push".
            /// </summary>
            Cmd,
            Ack,
            Err,
            Push
        }

        internal enum CommandActionIndex
        {
            /// <summary>
            /// Exe (2) selects "Execute" and Pass (3) selects "PassThru", so the enum names are not
            /// the words sent.
            /// </summary>
            Get,
            Set,
            Exe,
            Pass,
            NewFirm
        }

        internal enum CommandTargetIndex
        {
            /// <summary>
            /// Saver is 11; the other targets index the same table, but the packet constructor sets
            /// only Saver.
            /// </summary>
            Common,
            UCC,
            LoopControl,
            Brake,
            Programmer,
            Seismic,
            OFGP,
            Servo,
            HITS,
            Squeezer,
            TTS,
            Saver
        }

        internal enum CommandComponentIndex
        {
            /// <summary>
            /// Must stay aligned with CommandComponentValues: Calibration (2) sends "Calibrate" and
            /// EventInfo (3) sends "EvtInfo".
            /// </summary>
            Status,
            Config,
            Calibration,
            EventInfo,
            SystemInfo,
            Table,
            Power,
            Start,
            Stop,
            Clear,
            Restart,
            Default,
            Charge,
            Test,
            Cal1,
            Cal2,
            Cfg1,
            Cfg2,
            CfgCell,
            CfgGps,
            BootLoad,
            EnterTestMode,
            ExitTestMode,
            RunTest,
            CellAPN,
            Attach,
            SystemReset,
            LEDOn,
            LEDOff,
            SigCell,
            UsrPwd
        }

        internal enum EventTypeIndex
        {
            /// <summary>
            /// Also the raw type codes in binary event headers: 0 for Signal and 1 for Timer.
            /// </summary>
            Signal,
            Timer
        }

        internal enum EventFormatIndex
        {
            /// <summary>
            /// Header (0) selects "Hdr" in EventFormatValues.
            /// </summary>
            Header,
            Data
        }

        internal enum DataStyleIndex
        {
            /// <summary>
            /// BinaryAttachement (1) selects "Attach" and makes batch requests carry szBlk.
            /// </summary>
            InLine,
            BinaryAttachement
        }

        // from Saver Device
        internal enum SaverErrorCode
        {
            /// <summary>
            /// Numbered so that device Result names parse to these values in ResultToCode: OK is 0,
            /// NoReply is 100, and each later name counts up by one, so ErrParam is 112 and
            /// OutOfMem is 120.
            /// </summary>
            OK,
            NoReply = 100,
            Failed,
            ErrPermit,
            ErrReqst,
            ErrSource,
            ErrType,
            ErrAction,
            ErrTarget,
            ErrPeriph,
            ErrIndex,
            ErrID,
            ErrTag,
            ErrParam,
            ErrMode,
            ErrData,
            ErrTblID,
            ErrTblIdx,
            ErrTblCnt,
            ErrTblSz,
            ErrTblData,
            OutOfMem
        }

        #endregion Code Enumerations
    }
}
