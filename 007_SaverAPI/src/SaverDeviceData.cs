/*
 * Defines the public data classes for a Saver device: recorded events, the full device snapshot
 * with its cell, GPS and attachment settings, memory and MQTT network settings, and the arguments
 * passed to receive and connect handlers. Internal constructors take GalletroDevice structures and
 * copy them into nullable properties, turning raw enum codes and Unix times into typed values
 * along the way. Public constructors let callers build settings themselves, and anything they
 * don't set stays null. ToString on the device-data classes writes indented JSON and drops null
 * members, so unset settings don't appear in the output.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.IO.Ports;
using System.Management;
using System.Timers;
using System.Net.Sockets;
using System.Reflection;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using uPLibrary.Networking.M2Mqtt;
using uPLibrary.Networking.M2Mqtt.Messages;

namespace SaverAPI
{
    #region Saver Event Data
    /// <summary>
    /// One recorded event: its header values, sensor, GPS and power readings and, when the sample
    /// list checks out, the acceleration samples.
    /// </summary>
    public class SaverEventData
    {
        public int? EventID { get; set; }
        public DateTime? Time { get; set; }
        public int? SubSecond { get; set; }
        public SaverEventTypeEnum? EventType { get; set; }
        public bool? isValid { get; set; }
        public float? PeakAcceleration { get; set; }
        public float? PeakDuration { get; set; }
        public float? DeltaV { get; set; }
        public uint? SampleCount { get; set; }
        public uint? SampleOverrunCount { get; set; }
        public SensorData Sensors { get; set; }
        public GPSCoordinates GPS { get; set; }
        public PowerValues Power { get; set; }
        public EventAccelerationData[] Data { get; set; }

        public SaverEventData()
        {
            Sensors = null;
            GPS = null;
            Power = null;
            Data = null;
        }

        /// <summary>
        /// Copies an event header field by field. Sensors, GPS and Power are always built as new
        /// objects here, even when the header's own parts are empty, so after this constructor they
        /// are never null.
        /// </summary>
        internal SaverEventData(GalletroDevice.SaverEventHeader data)
        {
            EventID = data.ID;
            // The header holds a Unix timestamp; SaverDLL turns it into a DateTime.
            Time = SaverDLL.ConvertUnixTimeStampToDateTime(data.Time);
            SubSecond = data.SubSec;
            // The index that GetArrayIndex returns for the raw type code in EventTypeValues is
            // cast straight to the enum.
            EventType = (SaverEventTypeEnum)GalletroDevice.GetArrayIndex(GalletroDevice.EventTypeValues, data.Type);
            isValid = data.Valid;
            PeakAcceleration = data.PkAccel;
            PeakDuration = data.PkDur;
            DeltaV = data.DeltaV;
            SampleCount = data.NumSmpl;
            SampleOverrunCount = data.Over;
            Sensors = new SensorData(data.Sensor);
            GPS = new GPSCoordinates(data.GPS);
            Power = new PowerValues(data.Power);
            Data = null;
            // Samples are copied only when a list exists, SampleCount is above zero and the list
            // length equals SampleCount. If a list exists but fails either check, Data stays null
            // and the event is marked invalid. If there is no list at all, Data stays null and
            // isValid keeps the device's value.
            if (data.Data != null)
            {
                if (SampleCount > 0)
                {
                    // Example: SampleCount 3 with three list entries gives a three-item Data
                    // array; with two entries Data stays null and isValid becomes false.
                    if (data.Data.Count == (long?)SampleCount)
                    {
                        int index = 0;
                        Data = new EventAccelerationData[(int)SampleCount];
                        foreach (GalletroDevice.SaverEventAccelerationData accel in data.Data)
                        {
                            Data[index++] = new EventAccelerationData(accel);
                        }
                    }
                    else
                    {
                        isValid = false;
                    }
                }
                else
                {
                    isValid = false;
                }
            }
        }

        /// <summary>
        /// Returns true only when every private instance field, which is where the property values
        /// live, is null. That is the state a parameterless instance is in before anything is set.
        /// </summary>
        internal bool isNull()
        {
            // get a list of all of the fields in the object
            FieldInfo[] info = typeof(SaverEventData).GetFields(BindingFlags.NonPublic | BindingFlags.Instance);
            // go through all of the elements in the object to look for a field that is not null
            foreach (FieldInfo member in info)
            {
                if (member.GetValue(this) != null)
                {
                    return false;
                }
            }
            return true;
        }
    }
    #endregion

    #region Saver Device Data
    /// <summary>
    /// Snapshot of one device: information, attachments, calibration, configuration and the two
    /// event lists.
    /// </summary>
    public class SaverDeviceData
    {
        //======== PROPERTIES =========
        public SaverInformation DeviceInformation { get; set; }
        public SaverAttachment[] DeviceAttachments { get; set; }
        public SaverCalibration DeviceCalibration { get; set; }
        public SaverConfiguration DeviceConfiguration { get; set; }
        public SaverEventData[] TimerEvents { get; set; }
        public SaverEventData[] SignalEvents { get; set; }

        public SaverDeviceData()
        {
        }

        /// <summary>
        /// Stores the references it is given; the arrays are not copied, so later changes by the
        /// caller show up here.
        /// </summary>
        internal SaverDeviceData(SaverInformation info, SaverAttachment[] attach, SaverCalibration cal, SaverConfiguration config,
            SaverEventData[] timer, SaverEventData[] signal)
        {
            DeviceInformation = info;
            DeviceAttachments = attach;
            DeviceCalibration = cal;
            DeviceConfiguration = config;
            TimerEvents = timer;
            SignalEvents = signal;
        }

        /// <summary>
        /// Serializes with NullValueHandling.Ignore, so any unset nullable property or null array
        /// is left out of the JSON.
        /// </summary>
        public override string ToString()
        {
            return (JsonConvert.SerializeObject(this, Formatting.Indented, new JsonSerializerSettings() { NullValueHandling = NullValueHandling.Ignore }));
        }
    }
    #endregion

    #region SaveramAT
    /// <summary>
    /// Device data with the extra cell configuration, cell status and GPS configuration kept by
    /// this device family.
    /// </summary>
    public class SaverATSaverAMDeviceData : SaverDeviceData
    {
        //======== PROPERTIES =========
        public SaverCellConfiguration CellConfiguration { get; set; }
        public SaverCellStatus CellStatus { get; set; }
        public SaverGPSConfiguration GpsConfiguration { get; set; }

        public SaverATSaverAMDeviceData()
        {
        }

        /// <summary>
        /// For a read that has no cell or GPS part; the three extra properties stay null and are
        /// left out of ToString's JSON.
        /// </summary>
        internal SaverATSaverAMDeviceData(SaverInformation info, SaverAttachment[] attach, SaverCalibration cal, SaverConfiguration config,
            SaverEventData[] timer, SaverEventData[] signal):
            base(info, attach, cal, config, timer, signal)
        {
            CellConfiguration = null;
            CellStatus = null;
            GpsConfiguration = null;
        }

        internal SaverATSaverAMDeviceData(SaverInformation info, SaverAttachment[] attach, SaverCalibration cal, SaverConfiguration config,
            SaverEventData[] timer, SaverEventData[] signal, SaverCellConfiguration cell, SaverCellStatus cellStatus, SaverGPSConfiguration gps):
            base(info, attach, cal, config, timer, signal)
        {
            CellConfiguration = cell;
            CellStatus = cellStatus;
            GpsConfiguration = gps;
        }

        public override string ToString()
        {
            return (JsonConvert.SerializeObject(this, Formatting.Indented, new JsonSerializerSettings() { NullValueHandling = NullValueHandling.Ignore }));
        }
    }
    #endregion 

    #region SaverAL
    /// <summary>
    /// Device data with nothing beyond the base class; it only provides its own constructors and
    /// ToString.
    /// </summary>
    public class SaverALDeviceData : SaverDeviceData
    {

        public SaverALDeviceData():
            base()
        {

        }

        internal SaverALDeviceData(SaverInformation info, SaverAttachment[] attach, SaverCalibration cal, SaverConfiguration config,
            SaverEventData[] timer, SaverEventData[] signal) :
            base(info, attach, cal, config, timer, signal)
        {
        }
        public override string ToString()
        {
            return (JsonConvert.SerializeObject(this, Formatting.Indented, new JsonSerializerSettings() { NullValueHandling = NullValueHandling.Ignore }));
        }
    }
    #endregion 

    #region SaverMemoryConfiguration
    /// <summary>
    /// Sizes and event limits for device memory. The parameterless constructor fills in fixed
    /// default values, and callers can replace them through the setters.
    /// </summary>
    public class SaverMemoryConfiguration
    {
        public int maxNumSignalEvents { get; set; }
        public int maxNumTimerEvents { get; set; }
        public int szTimerEvent { get; set; }
        public int szSignalEvent { get; set; }
        public int szDataMemory { get; set; }
        public int szCfgMemory { get; set; }
        public int szAttachmentMemory { get; set; }

        public SaverMemoryConfiguration()
        {
            maxNumSignalEvents = 400;
            maxNumTimerEvents = 10000;
            szTimerEvent = 128;
            szSignalEvent = 25600;
            szDataMemory = 20971520;
            szCfgMemory = 4194304;
            szAttachmentMemory = 8388608;
        }
    }
    #endregion 

    #region SaverATAMRxMsgEventArgs
    /// <summary>
    /// Result handed to a message-received handler: the device data, an ErrorInformation, and isOK
    /// as a quick pass/fail flag.
    /// </summary>
    public class SaverATAMRxMsgEventArgs : EventArgs
    {
        private SaverATSaverAMDeviceData msgData;
        private ErrorInformation error;
        public bool isOK { get; set; }

        /// <summary>
        /// Sets isOK and error from three cases. A supplied error with a code other than OK makes
        /// isOK false. With no error and no data, isOK is false and an InternalError is created.
        /// With no error but with data, an OK error is created. A supplied OK error with null data
        /// leaves isOK true.
        /// </summary>
        public SaverATAMRxMsgEventArgs(SaverATSaverAMDeviceData data, ErrorInformation err)
        {
            isOK = true;
            msgData = data;
            error = err;
            if (error != null)
            {
                // The supplied error object is kept as given, so GetError returns the caller's own
                // instance.
                if (error.errorCode != SaverError.OK)
                {
                    // there is an error condition so quit!
                    isOK = false;
                }
            }
            else
            {
                // No error and no data is treated as a failed receive, so GetError never returns
                // null.
                if (msgData == null)
                {
                    // this is a failure so set our global data to false, create an error object and update the last error and exit
                    isOK = false;
                    error = new ErrorInformation(SaverError.InternalError, "No message received");
                    return;
                }
                // create an OK error
                error = new ErrorInformation(SaverError.OK);
            }
        }

        public SaverATSaverAMDeviceData GetRxMsg()
        {
            return msgData;
        }
        public ErrorInformation GetError()
        {
            return error;
        }
    }
    #endregion 

    #region SaverConnectEventArgs
    /// <summary>
    /// Carries the GalletroDevice that a connect event reports; GetDevice returns the same
    /// reference.
    /// </summary>
    public class SaverConnectEventArgs : EventArgs
    {
        private GalletroDevice newDevice;
        public SaverConnectEventArgs(GalletroDevice dev)
        {
            newDevice = dev;
        }

        public GalletroDevice GetDevice()
        {
            return(newDevice);
        }
    }
    #endregion 

    #region SaverNetworkConfiguration
    /// <summary>
    /// MQTT broker address, port, credentials and topic list. Every constructor calls SetDefaults
    /// first, so any value a constructor doesn't set keeps its default.
    /// </summary>
    public class SaverNetworkConfiguration
    {
        public string mqttServerURL { get; set; }
        public int mqttServerPort { get; set; }
        public string mqttServerUserName { get; set; }
        public string mqttServerPassword { get; set; }
        public List<string> mqttTopics { get; set; }
  
        public SaverNetworkConfiguration()
        {
            SetDefaults();
        }
        public SaverNetworkConfiguration(string server)
        {
            SetDefaults();
            mqttServerURL = server;
        }
        public SaverNetworkConfiguration(string server, int port)
        {
            SetDefaults();
            mqttServerURL = server;
            mqttServerPort = port;
        }
        /// <summary>
        /// This overload keeps the server and port exactly as given: there is no trimming and no
        /// range check. Topics are trimmed, and a null topics array or a null entry throws
        /// NullReferenceException.
        /// </summary>
        public SaverNetworkConfiguration(string server, int port, string[] topics)
        {
            SetDefaults();
            mqttServerURL = server;
            mqttServerPort = port;
            mqttTopics.Clear();
            foreach (string topic in topics)
            {
                mqttTopics.Add(topic.Trim());
            }
        }
        /// <summary>
        /// The only overload that trims the server and credentials and checks the port range.
        /// </summary>
        public SaverNetworkConfiguration(string server, int port, string[] topics, string user, string pass)
        {
            SetDefaults();
            mqttServerURL = server.Trim();
            // Ports outside 1–65535 are ignored and the default 1883 stays. For example, 0 or
            // 70000 gives 1883, while 8883 is kept.
            if((port > 0) && (port < 65536))
            {
                mqttServerPort = port;
            }
            // Trim on a null server, user or password throws NullReferenceException, so callers
            // must pass empty strings instead of null.
            mqttServerUserName = user.Trim();
            mqttServerPassword = pass.Trim();
            mqttTopics.Clear();
            foreach (string topic in topics)
            {
                mqttTopics.Add(topic.Trim());
            }
        }

        /// <summary>
        /// Empty strings for server and credentials, an empty topic list, and port 1883, the
        /// standard unencrypted MQTT port.
        /// </summary>
        private void SetDefaults()
        {
            mqttTopics = new List<string>();
            mqttServerURL = "";
            mqttServerPort = 1883;
            mqttServerUserName = "";
            mqttServerPassword = "";
            mqttTopics.Clear();
        }
    }
    #endregion 

    #region SaveramATconfiguration
    #region SaverCellConfiguration
    /// <summary>
    /// Cellular transmit settings. Null means not set, so these fields are left out of the
    /// serialized device data.
    /// </summary>
    public class SaverCellConfiguration
    {
        public bool? enableCell { get; set; }
        public string serverURL { get; set; }
        public string transmitTopic { get; set; }
        public int? serverPort { get; set; }
        public string serverUsername { get; set; }
        public string serverPassword { get; set; }
        public int? heartBeatInterval { get; set; }
        public int? transmitOnPeriod { get; set; }
        public int? transmitRetryInterval { get; set; }
        public SaverCellModeEnum? transmitRetryMode { get; set; }
        public int? transmitMinimumPower { get; set; }
        public bool? enableSignalEventTransmit { get; set; }
        public float? thresholdSignalEventTransmit { get; set; }

        public SaverCellConfiguration()
        {
            SetDefaults();
        }

        /// <summary>
        /// A null cfgCell leaves every property null. Otherwise each device value is copied across,
        /// including the user name and password.
        /// </summary>
        internal SaverCellConfiguration(GalletroDevice.SaverCellConfigParameters cfgCell)
        {
            if (cfgCell != null)
            {
                enableCell = cfgCell.Enable;
                serverURL = cfgCell.Server;
                transmitTopic = cfgCell.Topic;
                serverUsername = cfgCell.User;
                serverPassword = cfgCell.Pass;
                serverPort = cfgCell.Port;
                transmitRetryInterval = cfgCell.TxInt;
                transmitOnPeriod = cfgCell.TxTime;
                heartBeatInterval = cfgCell.Heart;
                transmitMinimumPower = cfgCell.MinPwr;
                // The raw mode code is turned into the enum through the index that GetArrayIndex
                // returns over CellConfigRetryModeValues.
                transmitRetryMode = (SaverCellModeEnum)GalletroDevice.GetArrayIndex(GalletroDevice.CellConfigRetryModeValues, cfgCell.Mode);
                enableSignalEventTransmit = cfgCell.txSig;
                thresholdSignalEventTransmit = cfgCell.thSig;
            }
        }

        public SaverCellConfiguration(bool enable, string url, string topic)
        {
            SetDefaults();
            enableCell = enable;    
            serverURL = url;
            transmitTopic = topic;
        }
        public SaverCellConfiguration(bool enable, string url, string topic, int port)
        {
            SetDefaults();
            enableCell = enable;
            serverURL = url;
            transmitTopic = topic;
            serverPort = port;
        }
        /// <summary>
        /// Does not call SetDefaults, but every property it doesn't set (credentials, minimum
        /// power, signal-event settings) is still null on a new object.
        /// </summary>
        public SaverCellConfiguration(bool enable, string url, string topic, int port, int heartbeat,
            int txTimeOn, int txRetryInt, SaverCellModeEnum txRetryMode)
        {
            enableCell = enable;
            serverURL = url;
            transmitTopic = topic;
            serverPort = port;
            heartBeatInterval = heartbeat;
            transmitOnPeriod = txTimeOn;
            transmitRetryInterval = txRetryInt;
            transmitRetryMode = txRetryMode;
        }
        /// <summary>
        /// Nulls only the main connection and timing properties; the credential, minimum-power and
        /// signal-event properties are already null on a new instance.
        /// </summary>
        private void SetDefaults()
        {
            enableCell = null;
            serverURL = null;
            transmitTopic = null;
            serverPort = null;
            heartBeatInterval = null;
            transmitOnPeriod = null;
            transmitRetryInterval = null;
            transmitRetryMode = null;
        }
    }
    #endregion 

    #region SaverCellStatus
    /// <summary>
    /// Cell modem status as raw signal and error readings, values derived from them, and transmit
    /// counters.
    /// </summary>
    public class SaverCellStatus
    {
        public bool? isPower { get; set; }
        public int? signalStrength { get; set; }
        public int? errorRate { get; set; }
        public int? signalStrength_dB { get; set; }
        public int? cntEventsTransmitted { get; set; }
        public int? cntEventsQueued { get; set; }
        public int? cntEventsOverflow { get; set; }
        public int? cntRetryAttempts { get; set; }
        /// <summary>
        /// A public field rather than a property, so it is not part of the auto-property set the
        /// other members use. The default constructor and both converting constructors still set
        /// it.
        /// </summary>
        public double? maxErrorPct;

        /// <summary>
        /// Sets the raw readings to 99 and the derived values straight to 0. These are not computed
        /// from the raw readings here, so they differ from what GetSignal_dB and GetErrorRate would
        /// give.
        /// </summary>
        public SaverCellStatus()
        {
            isPower = false;
            signalStrength = 99;
            signalStrength_dB = 0;
            errorRate = 99;
            maxErrorPct = 0.0;
            cntEventsTransmitted = 0;
            cntEventsQueued = 0;
            cntEventsOverflow = 0;
            cntRetryAttempts = 0;
        }
        /// <summary>
        /// Works out the dB and error-percentage values from the raw readings. cntEventsQueued is
        /// not a parameter and stays null.
        /// </summary>
        public SaverCellStatus(bool? power, int? signal, int? rate,
            int? tx, int? overflow, int? retry)
        {
            isPower = power;
            signalStrength = signal;
            signalStrength_dB = GetSignal_dB(signal);
            errorRate = rate;
            maxErrorPct = GetErrorRate(rate);
            cntEventsTransmitted = tx;
            cntEventsOverflow = overflow;
            cntRetryAttempts = retry;
        }

        /// <summary>
        /// A null status leaves every property null, including the derived dB and error-percentage
        /// values.
        /// </summary>
        internal SaverCellStatus(GalletroDevice.SaverCellStatusValues status)
        {
            if (status != null)
            {
                isPower = status.PwrCell;
                signalStrength = status.SigCell;
                errorRate = status.ErrCell;
                signalStrength_dB = GetSignal_dB(signalStrength);
                maxErrorPct = GetErrorRate(errorRate);
                cntEventsTransmitted = status.CntTx;
                cntEventsQueued = status.CntQueued;
                cntEventsOverflow = status.CntOver;
                cntRetryAttempts = status.CntRetry;
            }
        }

        /// <summary>
        /// Maps a raw reading of 0–31 to −113 + 2×reading, so 0 gives −113 and 10 gives −93. Null
        /// or any other value, such as 99, gives −999.
        /// </summary>
        private int GetSignal_dB(int? signal)
        {
            if (signal != null)
            {
                if (signal >= 0 && signal <= 31)
                {
                    return ((-113) + signal.Value * 2);
                }
            }
            return (-999);
        }
        /// <summary>
        /// Maps a rate of 0–7 to 0.2 × 2^rate, so 0 gives 0.2 and 3 gives 1.6. Null or a value
        /// outside that range gives 100.0.
        /// </summary>
        private double GetErrorRate(int? rate)
        {
            double result = 100.0;
            if (rate != null)
            {
                if ((rate >= 0) && (rate <= 7))
                {
                    result = 0.2 * (Math.Pow(2.0, rate.Value));
                }
            }
            return result;
        }

    }

    #endregion 

    #region SaverGPSConfiguration
    /// <summary>
    /// GPS sampling settings; like the cell settings, null means not set.
    /// </summary>
    public class SaverGPSConfiguration
    {
        public bool? enableGPS { get; set; }
        public bool? useExternalGPS { get; set; }
        public int? gpsSampleInterval { get; set; }
        public int? gpsSamplePeriod { get; set; }
        public SaverGPSQualityEnum? gpsSampleQuality { get; set; }
        public bool? syncSaverClockToGPS { get; set; }
        public int? gpsMinimumPower { get; set; }

        public SaverGPSConfiguration()
        {
            SetDefaults();
        }

        /// <summary>
        /// A null cfgGps leaves everything null. useExternalGPS is never read from the device
        /// structure, so it always stays null here.
        /// </summary>
        internal SaverGPSConfiguration(GalletroDevice.SaverGPSConfigParameters cfgGps)
        {
            if (cfgGps != null)
            { 
                enableGPS = cfgGps.Enable;
                gpsSampleInterval = cfgGps.GpsInt;
                gpsSamplePeriod = cfgGps.GpsTime;
                syncSaverClockToGPS = cfgGps.Sync;
                gpsMinimumPower = cfgGps.MinPwr;
                // The quality code becomes the enum through the index that GetArrayIndex returns
                // over GpsConfigQualityValues.
                gpsSampleQuality = (SaverGPSQualityEnum)GalletroDevice.GetArrayIndex(GalletroDevice.GpsConfigQualityValues, cfgGps.GpsQual);
            }
        }

        /// <summary>
        /// The onTime argument is stored in gpsSampleInterval and period in gpsSamplePeriod;
        /// gpsMinimumPower is never set by the public constructors.
        /// </summary>
        public SaverGPSConfiguration(bool enable, int onTime, int period)
        {
            SetDefaults();
            enableGPS = enable;
            gpsSampleInterval = onTime;
            gpsSamplePeriod = period;
        }
        public SaverGPSConfiguration(bool enable, int onTime, int period, SaverGPSQualityEnum quality)
        {
            SetDefaults();
            enableGPS = enable;
            gpsSampleInterval = onTime;
            gpsSamplePeriod = period;
            gpsSampleQuality = quality;
        }
        public SaverGPSConfiguration(bool enable, int onTime, int period, SaverGPSQualityEnum quality, bool sync, bool external)
        {
            SetDefaults();
            enableGPS = enable;
            gpsSampleInterval = onTime;
            gpsSamplePeriod = period;
            gpsSampleQuality = quality;
            syncSaverClockToGPS = sync;
            useExternalGPS = external;
        }

        private void SetDefaults()
        {
            enableGPS = null;
            useExternalGPS = null;
            gpsSampleInterval = null;
            gpsSamplePeriod = null;
            gpsSampleQuality = null;
            syncSaverClockToGPS = null;
        }
    }
    #endregion 

    #region SaverTestParams
    /// <summary>
    /// Amplitude and frequency for a device test, stored as public nullable fields.
    /// </summary>
    public class SaverTestParams
    {
        public int? Amplitude;
        public int? Frequency;

        public SaverTestParams()
        {
        }

        /// <summary>
        /// Reads test without a null check, so a null argument throws NullReferenceException.
        /// </summary>
        internal SaverTestParams(GalletroDevice.SaverTestParameters test)
        {
            Amplitude = test.Amplitude;
            Frequency = test.Frequency;
        }
    }
    #endregion
    #endregion

    #region SaverAttachmentMessage
    /// <summary>
    /// A file attachment: its type, name, size, creation time and raw bytes, with get and set
    /// methods alongside the properties.
    /// </summary>
    public class SaverAttachment
    {
        public SaverAttachmentType? type { get; set; }
        public string fileName { get; set; }
        public int? fileSize { get; set; }
        public DateTime? fileCreated { get; set; }
        public Byte[] fileContent { get; set; }

        public SaverAttachment()
        {
        }

        /// <summary>
        /// A null attach leaves every property null. type is never set by this constructor, so it
        /// stays null even for a real attachment.
        /// </summary>
        internal SaverAttachment(GalletroDevice.SaverAttachmentInformation attach)
        {
             if(attach != null)
	        {
                fileName = attach.Name;
                fileSize = attach.FileSz;
                fileContent = attach.Data;
                // Like event times, the device gives a Unix timestamp that is turned into a
                // DateTime.
                fileCreated = SaverDLL.ConvertUnixTimeStampToDateTime(attach.FileTm);
            }
        }

        public SaverAttachment(SaverAttachmentType loc)
        {
            type = loc;
        }

        /// <summary>
        /// Loads the named file right away through UpdateFileInfo. Its return value is ignored, so
        /// a missing file still gives an object with only type and name set.
        /// </summary>
        public SaverAttachment(SaverAttachmentType loc, string name)
        {
            type = loc;
            fileName = name;
            UpdateFileInfo();
        }
        /// <summary>
        /// fileSize comes from the array length, so a null content array throws
        /// NullReferenceException.
        /// </summary>
        public SaverAttachment(SaverAttachmentType loc, Byte[] content)
        {
            type = loc;
            fileContent = content;
            fileSize = fileContent.Length;
        }

        //======== SET METHODS ========
        public void SetAttachmetType(SaverAttachmentType param)
        {
            type = param;
        }
        public void SetFileName(string param)
        {
            fileName = param;
        }
        /// <summary>
        /// Sets the size on its own, so it can stop matching fileContent.Length until the next
        /// SetContent call.
        /// </summary>
        public void SetFileSize(int param)
        {
            fileSize = param;
        }
        public void SetFileCreated(DateTime param)
        {
            fileCreated = param;
        }
        /// <summary>
        /// Keeps fileSize in step with the new content. A null array throws NullReferenceException
        /// after fileContent has already been set to null.
        /// </summary>
        public void SetContent(Byte[] param)
        {
            fileContent = param;
            fileSize = fileContent.Length;
        }

        //======== GET METHODS ========
        public SaverAttachmentType? GetAttachmetType()
        {
            return (type);
        }
        public string GetFileName()
        {
            return (fileName);
        }
        public int? GetFileSize()
        {
            return (fileSize);
        }
        public DateTime? GetFileCreated()
        {
            return (fileCreated);
        }
        public Byte[] GetContent()
        {
            return (fileContent);
        }

        //======== Private Methods ========
        private bool UpdateFileInfo()
        {
            // Takes the content, size and creation time from the named file; a missing file leaves them unset.
            if (fileName == null || !System.IO.File.Exists(fileName)) return false;
            // Reads the whole file into memory and sets fileSize through SetContent. Read errors
            // such as denied access are not caught, so they pass out of the constructor.
            SetContent(System.IO.File.ReadAllBytes(fileName));
            // The creation time is taken in UTC, not local time.
            fileCreated = System.IO.File.GetCreationTimeUtc(fileName);
            return true;
        }

        /// <summary>
        /// Works like SaverEventData.isNull: it returns true only when every private instance field
        /// behind the properties is null.
        /// </summary>
        internal bool isNull()
        {
            // get a list of all of the fields in the object
            FieldInfo[] info = typeof(SaverAttachment).GetFields(BindingFlags.NonPublic | BindingFlags.Instance);
            // go through all of the elements in the object to look for a field that is not null
            foreach (FieldInfo member in info)
            {
                if (member.GetValue(this) != null)
                {
                    return false;
                }
            }
            return true;
        }
    }
    #endregion 
}
