/*
 * Defines the data objects the public API hands to callers. Each is built from a matching raw
 * structure nested in GalletroDevice by an internal constructor that copies, renames and converts
 * its fields. Unix timestamps go through SaverDLL.ConvertUnixTimeStampToDateTime, and coded values
 * are looked up with GalletroDevice.GetArrayIndex, with the table position cast to a public enum.
 * Parameterless constructors usually pre-create empty nested objects, while the internal ones
 * leave a nested object null when its source section is missing. Most classes offer an isNull scan
 * over their private instance fields, and PowerValues, SaverAlerts and SaverConfiguration offer
 * Copy methods.
 */
#region USING_DIRECTIVES
using System;

using Newtonsoft.Json;
using System.Security.Cryptography.X509Certificates;
using System.Net.Security;
using uPLibrary.Networking.M2Mqtt;
using uPLibrary.Networking.M2Mqtt.Messages;
using System.Security.Authentication;
using System.Management;

#endregion // USING_DIRECTIVES

namespace SaverAPI
{
    #region SUPPORTING_INTERNAL_DATA_STRUCTURES

    public partial class GalletroDevice {
    /// <summary>
    /// Nested in the partial GalletroDevice class, pairs a command's JSON text with an integer id
    /// and, only through the three-argument constructor, a binary form of the payload; the
    /// two-argument constructor leaves jsonBinary null.
    /// </summary>
    internal class CommandInfo
    {
        public string jsonTxt {get; set;}
        public byte[] jsonBinary {get; set;}
        public int cmdID { get; set; }
        public CommandInfo() { }
        public CommandInfo(string txt, int id) { jsonTxt = txt; cmdID = id; }
        public CommandInfo(string txt, byte[] binary, int id) { jsonTxt = txt; jsonBinary = binary; cmdID = id; }
    }
    }
    #endregion //SUPPORTING_INTERNAL_DATA_STRUCTURES

    #region SUPPORTING_DATA_STRUCTURES
    /// <summary>
    /// Carries a SaverError code with a readable message, where the message falls back to the enum
    /// member's name whenever no usable text is given.
    /// </summary>
    public class ErrorInformation
    {
        /// <summary>
        /// Setters are internal, so code outside the assembly can only read an instance or copy it
        /// through the public constructor.
        /// </summary>
        public SaverError errorCode {get; internal set;}
        public string errorMessage { get; internal set;}
        /// <summary>
        /// The default state means success: code OK with the enum name of OK as its message.
        /// </summary>
        public ErrorInformation()
        {
            errorCode = SaverError.OK;
            errorMessage = Enum.GetName(typeof(SaverError), errorCode);
        }
        public ErrorInformation(ErrorInformation orig)
        {
            errorCode = orig.errorCode;
            // Formatting through "{0}" turns a null source message into an empty string instead of
            // copying the null; a null orig throws on the first property access.
            errorMessage = String.Format("{0}",orig.errorMessage);
        }
        internal ErrorInformation(SaverError err, string msg)
        {
            errorCode = err;
            // Null, empty and whitespace-only messages all count as absent; for example
            // (SaverError.OK, "   ") stores the name of OK, while a non-blank message is stored as
            // given, untrimmed.
            if ((msg != null) && (msg.Trim().Length > 0))
            {
                errorMessage = msg;
            } else {
                // Enum.GetName returns null for a value that is not a defined SaverError member,
                // so the fallback gives text only for defined codes.
                errorMessage = Enum.GetName(typeof(SaverError), errorCode);
            }
        }
        internal ErrorInformation(SaverError err)
        {
            errorCode = err;
            errorMessage = Enum.GetName(typeof(SaverError), errorCode);
        }
    }

    /// <summary>
    /// Describes one attached device; the internal constructor sets the identity fields and ID, and
    /// UpdateSaverInfo adds model, nickname and serial number afterwards, so those stay null until
    /// it is called.
    /// </summary>
    public class SaverDeviceInformation
    {
        public string DeviceID {get; set;}
        public string pnpDeviceID {get; set;}
        public string DeviceDescription {get; set;}
        public string ModelName { get; set; }
        public string NickName { get; set; }
        public string SerialNumber { get; set; }
        public int ID { get; set; }
        public SaverDeviceInformation()
        {
        }
        internal SaverDeviceInformation(string dev, string pnp, string desc, int id)
        {
            DeviceID = dev;
            pnpDeviceID = pnp;
            DeviceDescription = desc;
            ID = id;
        }
        internal void UpdateSaverInfo(string model, string nick, string sernum)
        {
            ModelName = model;
            NickName = nick;
            SerialNumber = sernum;
        }
        /// <summary>
        /// Builds a display label from the model name plus the nickname and serial number, each
        /// trimmed and skipped when blank; ModelName "M1", NickName " Lab " and SerialNumber "42"
        /// give "M1 (Lab): SerNum = 42". A null ModelName concatenates as empty, so the label then
        /// starts with " (", and with no other parts the method returns null.
        /// </summary>
        public override string ToString()
        {
            string s = ModelName;
            if ((NickName != null) && (NickName.Trim().Length > 0))
                s = s + " (" + NickName.Trim() + ")";
            if ((SerialNumber != null) && (SerialNumber.Trim().Length > 0))
                s = s + ": SerNum = " + SerialNumber.Trim();
            return s;
        }
    }

    /// <summary>
    /// Sensor readings with every member nullable, so a reading missing from the source stays null
    /// instead of showing as zero.
    /// </summary>
    public class SensorData
    {
        public float? Tilt_XAxis { get; set;}
        public float? Tilt_YAxis { get; set;}
        public float? Tilt_ZAxis { get; set; }
        public float? Temperature1 {get; set;}
        public float? Temperature2 {get; set;}
        public float? TemperatureCPU {get; set;}
        public float? Pressure { get; set;}
        public float? Humidity { get; set; }
        public int? Light { get; set; }
        public SensorData()
        {

        }
        /// <summary>
        /// Maps the short source names one to one; Tmp3 becomes TemperatureCPU.
        /// </summary>
        internal SensorData(GalletroDevice.SaverSensorData values)
        {
            Tilt_XAxis = values.TltX;
            Tilt_YAxis = values.TltY;
            Tilt_ZAxis = values.TltZ;
            Temperature1 = values.Tmp1;
            Temperature2 = values.Tmp2;
            TemperatureCPU = values.Tmp3;
            Pressure = values.Pres;
            Humidity = values.Hum;
            Light = values.Light;
        }
        /// <summary>
        /// Scans the private instance fields, which for these auto-properties are their backing
        /// fields, and returns false at the first one holding a value; true means no reading was
        /// set at all.
        /// </summary>
        internal bool isNull()
        {
            var NotNull = typeof(SensorData).GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            foreach (var memberInfo in NotNull)
            {
                var value = memberInfo.GetValue(this);
                if (value != null)
                    return false;
            }
            return true;
        }
    }

    public class GPSCoordinates
    {
        public DateTime? GPSFixTime {get; set;}
        public double? Latitude {get; set;}
        public double? Longitude {get; set;}
        public float? Altitude {get; set;}
        public float? Velocity { get; set;}
        public float? Direction {get; set;}
        public bool? isFixValid {get; set;}
        public GPSCoordinates()
        {

        }
        /// <summary>
        /// Only GPSTime needs conversion from a Unix timestamp; the other values are copied as they
        /// arrive, including a null Fix.
        /// </summary>
        internal GPSCoordinates(GalletroDevice.SaverGPSCoordinates values)
        {
            GPSFixTime = SaverDLL.ConvertUnixTimeStampToDateTime(values.GPSTime);
            Latitude = values.Lat;
            Longitude = values.Lon;
            Altitude = values.Alt;
            Velocity = values.Vel;
            Direction = values.Dir;
            isFixValid = values.Fix;
        }
        /// <summary>
        /// True only when no GPS value has been set.
        /// </summary>
        internal bool isNull()
        {
            var NotNull = typeof(GPSCoordinates).GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            foreach (var memberInfo in NotNull)
            {
                var value = memberInfo.GetValue(this);
                if (value != null)
                    return false;
            }
            return true;
        }
    }

    /// <summary>
    /// Battery and charger state, also used as the Power section of SaverConfiguration.
    /// </summary>
    public class PowerValues
    {
        public SaverChargeModeEnum? ChargeMode {get; set;}
        public float? BatteryDischargeRate {get; set;}
        public float? BatteryChargePercent {get; set;}
        public float? BatteryVolts {get; set;}
        public bool? isCharging {get; set;}
        public bool? isDischargeTestEnabled {get; set;}
        public bool? isPowerOK {get; set;}
        public bool? isSwitchOpen {get; set;}
        public bool? isChargingAllowed {get; set;}
        public bool? isChargerFound {get; set;}
        public float? batteryFullChargeTime {get; set;}
        public PowerValues()
        {
        }
        internal PowerValues(GalletroDevice.SaverPowerValues values)
        {
            // The raw charge mode is looked up in ConfigChargeModeValues and its position is cast
            // to SaverChargeModeEnum, so the table order and the enum numbering must match:
            // position 1 becomes enum value 1. When the lookup returns no value, ChargeMode is set
            // to null instead.
            var cmindex = GalletroDevice.GetArrayIndex(GalletroDevice.ConfigChargeModeValues, values.ChgMd);
            ChargeMode = cmindex.HasValue ? (SaverChargeModeEnum?)cmindex.Value : null;
            // batteryFullChargeTime has no source field here and stays null after this
            // constructor.
            BatteryDischargeRate = values.Rate;
            BatteryChargePercent = values.Pct;
            BatteryVolts = values.Vlts;
            isCharging = values.Charging;
            isDischargeTestEnabled = values.Test;
            isPowerOK = values.PwrOK;
            isSwitchOpen = values.Open;
            isChargingAllowed = values.Allow;
            isChargerFound = values.Found;
        }
        /// <summary>
        /// MemberwiseClone yields an independent copy because every member is a nullable value
        /// type.
        /// </summary>
        internal PowerValues Copy()
        {
            return (PowerValues)this.MemberwiseClone();
        }
        /// <summary>
        /// True only when every power value is unset.
        /// </summary>
        internal bool isNull()
        {
            var NotNull = typeof(PowerValues).GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            foreach (var memberInfo in NotNull)
            {
                var value = memberInfo.GetValue(this);
                if (value != null)
                    return false;
            }
            return true;
        }
    }

    /// <summary>
    /// One status snapshot: state, event counters and the nested sensor, GPS and power sections.
    /// </summary>
    public class SaverStatus
    {
        public SaverStatusEnum State { get; set;}
        public DateTime? Time { get; set;}
        public int? SignalEventCount { get; set; }
        public int? LastSignalEventID { get; set; }
        public int? TimerEventCount { get; set; }
        public int? LastTimerEventID { get; set;}
        public bool? IsTestMode { get; set; }
        public SensorData Sensors { get; set; }
        public GPSCoordinates GPS { get; set; }
        public PowerValues Power {get;set;}
        /// <summary>
        /// Pre-creates empty Sensors, GPS and Power so a caller can fill sub-values without null
        /// checks, and starts IsTestMode at false.
        /// </summary>
        public SaverStatus()
        {
            Sensors = new SensorData();
            GPS = new GPSCoordinates();
            Power = new PowerValues();
            IsTestMode = false;
        }
        internal SaverStatus(GalletroDevice.SaverStatusValues values)
        {
            // Unlike the charge-mode lookup, .Value is read directly, so a null lookup result
            // throws InvalidOperationException here; a found position becomes the SaverStatusEnum
            // value.
            State = (SaverStatusEnum)GalletroDevice.GetArrayIndex(GalletroDevice.StatusStateValues, values.State).Value;
            Time = SaverDLL.ConvertUnixTimeStampToDateTime(values.Time);
            SignalEventCount = values.SigCnt;
            TimerEventCount = values.TimCnt;
            LastSignalEventID = values.SigID;
            LastTimerEventID = values.TimID;
            IsTestMode = values.TstMode;
            // A missing test-mode flag reads as false, so IsTestMode is never null after this
            // constructor.
            if (IsTestMode == null) IsTestMode = false;
            // Sections start null and are built only when the source values contain them, so a
            // null Sensors, GPS or Power here means that section was absent, unlike the empty
            // objects the parameterless constructor creates.
            Sensors = null; GPS = null; Power = null;
            if (values.Sensor != null) Sensors = new SensorData(values.Sensor);
            if (values.GPS != null) GPS = new GPSCoordinates(values.GPS);
            if (values.Power != null) Power = new PowerValues(values.Power);
        }
        /// <summary>
        /// Returns false at the first private instance field that holds a value.
        /// </summary>
        internal bool isNull()
        {
            var NotNull = typeof(SaverStatus).GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            foreach (var memberInfo in NotNull)
            {
                var value = memberInfo.GetValue(this);
                if (value != null)
                    return false;
            }
            return true;
        }
    }

    /// <summary>
    /// A gain and offset pair for one channel; either may be null on its own.
    /// </summary>
    public class SaverCalibrationValue
    {
        public float? Gain { get; set;}
        public float? Offset {get; set;}
        public SaverCalibrationValue()
        {
        }
        public SaverCalibrationValue(float? gain, float? offset)
        {
            Gain = gain;
            Offset = offset;
        }
        internal bool isNull()
        {
            var NotNull = typeof(SaverCalibrationValue).GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            foreach (var memberInfo in NotNull)
            {
                var value = memberInfo.GetValue(this);
                if (value != null)
                    return false;
            }
            return true;
        }
    }
    /// <summary>
    /// Holds one calibration pair per axis as public fields rather than properties.
    /// </summary>
    public class SaverAccelerometerCalibration
    {
        public SaverCalibrationValue XAxis, YAxis, ZAxis;
        public SaverAccelerometerCalibration()
        {
            XAxis = new SaverCalibrationValue();
            YAxis = new SaverCalibrationValue();
            ZAxis = new SaverCalibrationValue();
        }
        /// <summary>
        /// An axis is created only when its gain or offset is given; for (1.0, null, null, null,
        /// null, 0.5) XAxis holds gain 1.0, YAxis stays null and ZAxis holds offset 0.5.
        /// </summary>
        public SaverAccelerometerCalibration(float? gX, float? oX, float? gY, float? oY, float? gZ, float? oZ)
        {
            if ((gX!=null) || (oX!=null))
                XAxis = new SaverCalibrationValue(gX, oX);
            if ((gY!=null) || (oY!=null))
                YAxis = new SaverCalibrationValue(gY, oY);
            if ((gZ!=null) || (oZ!=null))
                ZAxis = new SaverCalibrationValue(gZ, oZ);
        }
        internal bool isNull()
        {
            var NotNull = typeof(SaverAccelerometerCalibration).GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            foreach (var memberInfo in NotNull)
            {
                var value = memberInfo.GetValue(this);
                if (value != null)
                    return false;
            }
            return true;
        }
    }
    /// <summary>
    /// Calibration pairs for every sensor channel, stamped with the time of the calibration record.
    /// </summary>
    public class SaverCalibration
    {
        public DateTime? Time {get; set;}
        public SaverAccelerometerCalibration Accelerometers100G { get; set; }
        public SaverAccelerometerCalibration Accelerometers200G { get; set; }
        public SaverCalibrationValue TiltXAxis { get; set;}
        public SaverCalibrationValue TiltYAxis { get; set; }
        public SaverCalibrationValue TiltZAxis { get; set; }
        public SaverCalibrationValue Temperature1 { get; set; }
        public SaverCalibrationValue Temperature2 { get; set; }
        public SaverCalibrationValue TemperatureCPU { get; set; }
        public SaverCalibrationValue Humidity { get; set; }
        public SaverCalibrationValue Pressure { get; set; }
        public SaverCalibrationValue Light { get; set; }
        /// <summary>
        /// A read-only alias of Light; JsonIgnore keeps it out of serialized JSON so the same
        /// values are not written twice.
        /// </summary>
        [JsonIgnore] public SaverCalibrationValue Lux { get { return Light; } }
        /// <summary>
        /// Pre-creates every channel pair and both accelerometer groups empty, leaving Time null.
        /// </summary>
        public SaverCalibration()
        {
            Accelerometers100G = new SaverAccelerometerCalibration();
            Accelerometers200G = new SaverAccelerometerCalibration();
            TiltXAxis = new SaverCalibrationValue();
            TiltYAxis = new SaverCalibrationValue();
            TiltZAxis = new SaverCalibrationValue();
            Temperature1 = new SaverCalibrationValue();
            Temperature2 = new SaverCalibrationValue();
            TemperatureCPU = new SaverCalibrationValue();
            Humidity = new SaverCalibrationValue();
            Pressure = new SaverCalibrationValue();
            Light = new SaverCalibrationValue();
        }
        internal SaverCalibration(GalletroDevice.SaverCalibrationData newCal)
        {
            // A group is built when any of its six gains or offsets is present, and the group
            // constructor then leaves out the axes whose pair is empty; with only Acc100ZO set,
            // Accelerometers100G exists with null XAxis and YAxis.
            if ((newCal.Acc100XG != null) || (newCal.Acc100YG != null) || (newCal.Acc100ZG != null) ||
                (newCal.Acc100XO != null) || (newCal.Acc100YO != null) || (newCal.Acc100ZO != null))
                Accelerometers100G = new SaverAccelerometerCalibration(newCal.Acc100XG, newCal.Acc100XO, newCal.Acc100YG, newCal.Acc100YO, newCal.Acc100ZG, newCal.Acc100ZO);
            if ((newCal.Acc200XG != null) || (newCal.Acc200YG != null) || (newCal.Acc200ZG != null) ||
                (newCal.Acc200XO != null) || (newCal.Acc200YO != null) || (newCal.Acc200ZO != null))
                Accelerometers200G = new SaverAccelerometerCalibration(newCal.Acc200XG, newCal.Acc200XO, newCal.Acc200YG, newCal.Acc200YO, newCal.Acc200ZG, newCal.Acc200ZO);
            // Each single-channel pair follows the same rule: it stays null unless its gain or
            // offset is present, so a null member means the record carried nothing for that
            // channel.
            if ((newCal.TiltXG != null) || (newCal.TiltXO != null))
                TiltXAxis = new SaverCalibrationValue(newCal.TiltXG, newCal.TiltXO);
            if ((newCal.TiltYG != null) || (newCal.TiltYO != null))
                TiltYAxis = new SaverCalibrationValue(newCal.TiltYG, newCal.TiltYO);
            if ((newCal.TiltZG != null) || (newCal.TiltZO != null))
                TiltZAxis = new SaverCalibrationValue(newCal.TiltZG, newCal.TiltZO);
            if ((newCal.Temp1G != null) || (newCal.Temp1O != null))
                Temperature1 = new SaverCalibrationValue(newCal.Temp1G, newCal.Temp1O);
            if ((newCal.Temp2G != null) || (newCal.Temp2O != null))
                Temperature2 = new SaverCalibrationValue(newCal.Temp2G, newCal.Temp2O);
            if ((newCal.Temp3G != null) || (newCal.Temp3O != null))
                TemperatureCPU = new SaverCalibrationValue(newCal.Temp3G, newCal.Temp3O);
            if ((newCal.HumG != null) || (newCal.HumO != null))
                Humidity = new SaverCalibrationValue(newCal.HumG, newCal.HumO);
            if ((newCal.PresG != null) || (newCal.PresO != null))
                Pressure = new SaverCalibrationValue(newCal.PresG, newCal.PresO);
            if ((newCal.LightG != null) || (newCal.LightO != null))
                Light = new SaverCalibrationValue(newCal.LightG, newCal.LightO);
            // Time is converted even when no channel value was present.
            Time = SaverDLL.ConvertUnixTimeStampToDateTime(newCal.CalTime);
        }
        internal bool isNull()
        {
            var NotNull = typeof(SaverCalibration).GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            foreach (var memberInfo in NotNull)
            {
                var value = memberInfo.GetValue(this);
                if (value != null)
                    return false;
            }
            return true;
        }
    }

    /// <summary>
    /// LED and transmit flags, alert thresholds and the server address, all nullable so an unset
    /// option is distinguishable from false or zero.
    /// </summary>
    public class SaverAlerts
    {
        public bool? isShockAlertLED {get; set;}
        public bool? isShockAlertTransmit {get; set;}
        public float? thresholdShockAlert {get; set;}
        public bool? isTiltAlertLED {get; set;}
        public bool? isTiltAlertTransmit {get; set;}
        public int? thresholdTiltAlert {get; set;}
        public bool? isPressureAlertLED { get; set; }
        public bool? isPressureAlertTransmit {get; set;}
        public int? thresholdHiPressureAlert { get; set; }
        public int? thresholdLoPressureAlert { get; set;}
        public bool? isTemperatureAlertLED { get; set; }
        public bool? isTemperatureAlertTransmit {get; set;}
        public int? thresholdHiTemperatureAlert { get; set; }
        public int? thresholdLoTemperatureAlert { get; set; }
        public bool? isHumidityAlertLED {get; set;}
        public bool? isHumidityAlertTransmit {get; set;}
        public int? thresholdHiHumidityAlert {get; set;}
        public int? thresholdLoHumidityAlert {get; set;}
        public bool? isLEDforHeartBeat {get; set;}
        public bool? isLEDforSignalEvent {get; set;}
        public bool? isLEDforTimerEvent {get; set;}
        public bool? isLEDforNetworkActivity {get; set;}
        public bool? isLEDforBatteryStatus {get; set;}
        public bool? isTransmitEvents {get; set;}
        public bool? isTransmitEventData {get; set;}
        public string serverURL {get; set;}
        public SaverAlerts()
        {
        }
        /// <summary>
        /// Copies the thresholds and LED flags from the configuration record; the transmit flags,
        /// isTransmitEvents, isTransmitEventData and serverURL have no source here and are always
        /// null after this constructor.
        /// </summary>
        internal SaverAlerts(GalletroDevice.SaverConfigurationParameters config)
        {
            isShockAlertLED = config.ShkLED;
            isShockAlertTransmit = null;
            thresholdShockAlert = config.thShk;
            isTiltAlertLED = config.TltLED;
            isTiltAlertTransmit = null;
            thresholdTiltAlert = config.thTlt;
            isPressureAlertLED = config.PrsLED;
            isPressureAlertTransmit = null;
            thresholdHiPressureAlert = config.thPrsHi;
            thresholdLoPressureAlert = config.thPrsLo;
            isTemperatureAlertLED = config.TmpLED;
            isTemperatureAlertTransmit = null;
            thresholdHiTemperatureAlert = config.thTmpHi; 
            thresholdLoTemperatureAlert = config.thTmpLo;
            isHumidityAlertLED = config.HumLED;
            isHumidityAlertTransmit = null;
            thresholdHiHumidityAlert = config.thHumHi;
            thresholdLoHumidityAlert = config.thHumLo;
            isLEDforHeartBeat = config.LEDHrt;
            isLEDforSignalEvent = config.LEDSig; 
            isLEDforTimerEvent = config.LEDTim;
            isLEDforNetworkActivity = config.LEDNet;
            isLEDforBatteryStatus = config.LEDBat;
            isTransmitEvents = null;
            isTransmitEventData = null;
            serverURL = null;
        }
        /// <summary>
        /// A shallow clone is an independent copy because the members are nullable values plus one
        /// string, which cannot be changed in place.
        /// </summary>
        internal SaverAlerts Copy()
        {
            return (SaverAlerts)this.MemberwiseClone();
        }
        internal bool isNull()
        {
            var NotNull = typeof(SaverAlerts).GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            foreach (var memberInfo in NotNull)
            {
                var value = memberInfo.GetValue(this);
                if (value != null)
                    return false;
            }
            return true;
        }

    }

    /// <summary>
    /// Device configuration covering start, sampling, timer, GPS and cellular settings, plus nested
    /// Power and Alerts sections.
    /// </summary>
    public class SaverConfiguration
    {
        public Guid? SessionUniqueID {get; set;}
        public SaverStartModeEnum? StartMode {get; set;}
        public bool? isRunStopButton {get; set;}
        public DateTime? Time {get; set;}
        public DateTime? DelayedStartTime {get; set;}

        public SaverDataModeEnum? SignalDataMode {get; set;}
        public int? SampleFrequency {get; set;}
        public SaverFilterModeEnum? SampleFilter { get; set;}
        public int? PreTriggerSamples {get; set;}
        public int? PostTriggerSamples {get; set;}
        public float? EventTriggerThreshold {get; set;}
        public float? FullScaleInGs {get; set;}
        public int? FullScaleAtoDValue {get; set;}
        public float? Sensitivity { get; set; }

        public SaverDataModeEnum? TimerDataMode {get; set;}
        public int? TimerSampleInterval {get; set;}
        public bool? isTimerAsSignalEvent { get; set;}

        public bool? isGPSEnabled {get; set;}

        public bool? isCellEnabled {get; set;}
        public int? CellCallInterval { get; set; }
        public int? CellCallDuration { get; set; }
        public int? CellRetries { get; set; }
        public int? CellRetryInterval { get; set; }

        public PowerValues Power {get; set;}
        public SaverAlerts Alerts { get; set; }

        /// <summary>
        /// Pre-creates empty Power and Alerts sections so a caller can fill them directly.
        /// </summary>
        public SaverConfiguration()
        {
            Power = new PowerValues();
            Alerts = new SaverAlerts();
        }
        internal SaverConfiguration(GalletroDevice.SaverConfigurationParameters config)
        {
            // SesID text is parsed as a Guid; any text the Guid constructor rejects is caught and
            // gives a null SessionUniqueID, the same result as a missing SesID.
            if (config.SesID != null)
            {
                try
                {
                    var ut = new Guid( config.SesID );
                    SessionUniqueID = ut;
                }
                catch
                {
                    SessionUniqueID = null;
                }
            }
            else
            {
                SessionUniqueID = null;
            }
            // Each coded value is looked up in its table and the position cast to the matching
            // enum; .Value is read directly, so a lookup without a result throws
            // InvalidOperationException.
            var startindex = GalletroDevice.GetArrayIndex(GalletroDevice.ConfigStartValues, config.Start);
            StartMode = (SaverStartModeEnum?)startindex.Value;
            isRunStopButton = config.enBtn;
            Time = SaverDLL.ConvertUnixTimeStampToDateTime(config.Time);
            DelayedStartTime = SaverDLL.ConvertUnixTimeStampToDateTime(config.Delay);
            
            // Signal and timer modes share ConfigDataModeValues, so both map onto
            // SaverDataModeEnum by the same positions.
            startindex = GalletroDevice.GetArrayIndex(GalletroDevice.ConfigDataModeValues, config.SigMd);
            SignalDataMode = (SaverDataModeEnum?)startindex.Value;

            SampleFrequency = config.Freq;

            startindex = GalletroDevice.GetArrayIndex(GalletroDevice.ConfigFilterValues, config.Fltr);
            SampleFilter = (SaverFilterModeEnum?)startindex.Value;

            PreTriggerSamples = config.Pre;
            PostTriggerSamples = config.Post;

            EventTriggerThreshold = config.Trgr;
            FullScaleInGs = config.ScaleG;
            FullScaleAtoDValue = config.SclAD;
            Sensitivity = config.Snstvty;

            startindex = GalletroDevice.GetArrayIndex(GalletroDevice.ConfigDataModeValues, config.TimMd);
            TimerDataMode = (SaverDataModeEnum?)startindex.Value;

            TimerSampleInterval = config.TimInt;
            isTimerAsSignalEvent = config.TimAsSig;

            // GPS and cellular settings get no value from this record and are always null after
            // this constructor.
            isGPSEnabled = null;

            isCellEnabled = null;
            CellCallInterval = null;
            CellCallDuration = null;
            CellRetries = null;
            CellRetryInterval = null;

            // Alerts drops to null when none of its values were present, so a non-null Alerts
            // carries at least one setting.
            Alerts = new SaverAlerts(config);
            if (Alerts.isNull()) Alerts = null;
            // Power stays null unless the record has a power section.
            Power = null;
            if (config.Power != null) Power = new PowerValues(config.Power);
        }
        /// <summary>
        /// MemberwiseClone shares the Alerts and Power objects, so both are replaced with their own
        /// copies; without that, editing the copy's alerts would change the original. The remaining
        /// members are nullable values that need no deeper copy.
        /// </summary>
        internal SaverConfiguration Copy()
        {
            SaverConfiguration val = (SaverConfiguration)this.MemberwiseClone();
            val.Alerts = (Alerts != null) ? Alerts.Copy() : null;
            val.Power = (Power != null) ? Power.Copy() : null;
            return val;
        }
        internal bool isNull()
        {
            var NotNull = typeof(SaverConfiguration).GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            foreach (var memberInfo in NotNull)
            {
                var value = memberInfo.GetValue(this);
                if (value != null)
                    return false;
            }
            return true;
        }
    }

    /// <summary>
    /// Identity and version details of a device, with text fields normalized so most are never
    /// null.
    /// </summary>
    public class SaverInformation
    {
        public DateTime? Time {get; set;}
        public string APIVersion {get; set;}
        public string BootloaderVersion {get; set;}
        public string FirmwareVersion {get; set;}
        public string SerialNumber {get; set;}
        public string DeviceNickName {get; set;}
        public string ModelName {get; set;}
        public string PartNumber {get; set;}
        public string PartRevision {get; set;}
        public string BootloaderPartNumber {get; set;}
        public string FirmwarePartNumber {get; set;}
        public string CellPhoneNumber {get; set;}
        public string CellPhoneICCID {get; set;}
        public string CellPhoneIMEI {get; set;}
        public string CellModel {get; set;}
        public string CellManufacturer {get; set;}
        /// <summary>
        /// Excluded from JSON and set to false by both constructors, so it is true only after a
        /// caller sets it.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public bool isManufacturingUse { get; set; }
        public SaverInformation()
        {   isManufacturingUse = false;}
        internal SaverInformation(GalletroDevice.SaverSystemInformation info)
        {
            Time = SaverDLL.ConvertUnixTimeStampToDateTime(info.Time);
            // Fields passed through TildeToSpace come out trimmed and never null.
            APIVersion = TildeToSpace(info.verAPI);
            BootloaderVersion = TildeToSpace(info.verBL);
            FirmwareVersion = TildeToSpace(info.verFW);
            SerialNumber = TildeToSpace(info.SerNum);
            DeviceNickName = TildeToSpace(info.NickName);
            ModelName = TildeToSpace(info.ModelName);
            PartNumber = TildeToSpace(info.PtNum);
            PartRevision = TildeToSpace(info.PtRev);
            BootloaderPartNumber = TildeToSpace(info.BootPtNum);
            FirmwarePartNumber = TildeToSpace(info.FirmPtNum);
            CellPhoneNumber = TildeToSpace(info.CellNum);
            // ICCID and IMEI are copied raw and may stay null, while CellModel and
            // CellManufacturer are copied raw but a null becomes an empty string.
            CellPhoneICCID = info.ICCID;
            CellPhoneIMEI = info.IMEI;
            CellModel = info.CellModel;
            CellManufacturer = info.CellMan;
            if (CellManufacturer == null) CellManufacturer = String.Empty;
            if (CellModel == null) CellModel = String.Empty;
            isManufacturingUse = false;
        }
        /// <summary>
        /// Trims first and then replaces every '~' with a space, so " Unit~A " gives "Unit A" while
        /// "~A~" gives " A " with its spaces kept; null gives an empty string.
        /// </summary>
        private string TildeToSpace(string value)
        {
            if (value != null)
            {
                value = value.Trim();
                return value.Replace('~', ' ');
            }
            return String.Empty;
        }
        internal bool isNull()
        {
            var NotNull = typeof(SaverInformation).GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            foreach (var memberInfo in NotNull)
            {
                var value = memberInfo.GetValue(this);
                if (value != null)
                    return false;
            }
            return true;
        }
    }
    /// <summary>
    /// data structure defining the acceleration data at the time of an event signaled by a change in condition
    /// </summary>
    public class EventAccelerationData
    {
        /// <summary>
        /// Nullable so a missing axis reading is kept apart from a zero reading.
        /// </summary>
        public int? X {get; set;}    //indicates x-axis signal strength
        public int? Y {get; set;}    //indicates y-axis signal strength
        public int? Z {get; set;}    //indicates z-axis signal strength
        public EventAccelerationData()
        {
        }
        /// <summary>
        /// Copies the three axis values unchanged.
        /// </summary>
        internal EventAccelerationData(GalletroDevice.SaverEventAccelerationData data)
        {
            X = data.X; Y = data.Y; Z = data.Z;
        }
        /// <summary>
        /// True only when no axis value is set.
        /// </summary>
        internal bool isNull()
        {
            var NotNull = typeof(EventAccelerationData).GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            foreach (var memberInfo in NotNull)
            {
                var value = memberInfo.GetValue(this);
                if (value != null)
                    return false;
            }
            return true;
        }
    }
    #endregion //SUPPORTING_DATA_STRUCTURES
}
