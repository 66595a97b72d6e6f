using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;

using uPLibrary.Networking.M2Mqtt;
using uPLibrary.Networking.M2Mqtt.Messages;

namespace SaverAPI
{
    /// <summary>
    /// Entry point of the library: starts and stops the USB layer, lists the attached Saver AT/AM
    /// units, carries each command/reply exchange and runs the network (MQTT) link.
    /// The USB layer is the driver assembly SaverDevice.dll found in the folder given to Start;
    /// without it no unit is ever attached.
    /// </summary>
    public class SaverDLL
    {
        /// <summary>
        /// One bulk transfer: the command text, any binary after it, and the endpoint it goes to.
        /// </summary>
        public class USB_BULK_TRANSFER_JSON
        {
            public byte addrEndPoint;
            public byte[] buffer = new byte[0];
            public int Length { get { return buffer.Length; } }

            public void AddString(string text)
            {
                AddByteArray(Encoding.ASCII.GetBytes(text));
            }

            public void AddByteArray(byte[] data)
            {
                buffer = buffer.Concat(data).ToArray();
            }
        }

        private const string DriverFile = "SaverDevice.dll";
        private bool running;
        private CancellationTokenSource cancelAll;
        private readonly Mutex usbMutex = new Mutex();
        private readonly List<SaverATSaverAM> attached = new List<SaverATSaverAM>();
        private SaverConnectEventHandler onConnect;
        private Func<string[][]> driverUnits;
        private Func<string, byte[], byte[]> driverExchange;

        private MqttClient mqtt;
        private List<string> topics = new List<string>();
        private readonly SaverATSaverAM msgParser = new SaverATSaverAM();

        /// <summary>Raised for every message received on a subscribed network topic.</summary>
        public event SaverATAMRxMsgEventHandler networkMsgReceived;

        public SaverDLL()
        {
        }

        /// <summary>
        /// Loads the USB driver from path (the application folder) and starts the library.
        /// onConnect, when given, is called for each unit seen for the first time.
        /// </summary>
        public ErrorInformation Start(string path, bool autoConnect, bool verbose, SaverConnectEventHandler onConnect)
        {
            if (running) return new ErrorInformation(SaverError.DLLIsRunning);
            driverUnits = null;
            driverExchange = null;
            string file = Path.Combine(path ?? AppDomain.CurrentDomain.BaseDirectory, DriverFile);
            if (File.Exists(file))
            {
                try
                {
                    Type bus = Assembly.LoadFrom(file).GetType("SaverDevice.UsbBus", true);
                    driverUnits = (Func<string[][]>)Delegate.CreateDelegate(typeof(Func<string[][]>), bus.GetMethod("Units"));
                    driverExchange = (Func<string, byte[], byte[]>)Delegate.CreateDelegate(typeof(Func<string, byte[], byte[]>), bus.GetMethod("Exchange"));
                }
                catch (Exception ex)
                {
                    return new ErrorInformation(SaverError.DriverError, ex.Message);
                }
            }
            this.onConnect = onConnect;
            cancelAll = new CancellationTokenSource();
            running = true;
            return new ErrorInformation();
        }

        /// <summary>Stops every unit's worker and releases the units.</summary>
        public ErrorInformation Stop()
        {
            if (!running) return new ErrorInformation(SaverError.DLLIsStopped);
            running = false;
            cancelAll.Cancel();
            lock (attached)
            {
                foreach (SaverATSaverAM dev in attached) dev.Dispose();
                attached.Clear();
            }
            return new ErrorInformation();
        }

        public bool isDLLRunning()
        {
            return running;
        }

        /// <summary>
        /// The units on the bus now. A unit keeps its object while it stays attached; a removed one
        /// is disposed.
        /// </summary>
        public GalletroDevice[] GetAttachedSavers()
        {
            if (!running || driverUnits == null) return new GalletroDevice[0];
            string[][] units = driverUnits();
            lock (attached)
            {
                foreach (SaverATSaverAM gone in attached.Where(d => !units.Any(u => d.Matches(u[1]))).ToList())
                {
                    gone.SetAvailability(false);
                    gone.Dispose();
                    attached.Remove(gone);
                }
                foreach (string[] u in units.Where(u => !attached.Any(d => d.Matches(u[1]))))
                {
                    var dev = new SaverATSaverAM(this, u[0], u[1], u[2], cancelAll, usbMutex);
                    if (u[2].ToUpper().EndsWith("AM")) dev.SetDeviceType(GalletroDeviceTypes.SaverAM);
                    attached.Add(dev);
                    if (onConnect != null) onConnect(this, new SaverConnectEventArgs(dev));
                }
                return attached.ToArray();
            }
        }

        /// <summary>
        /// Sends one request to the unit with this PnP ID and returns its reply; an empty reply
        /// means the unit did not answer.
        /// </summary>
        public ErrorInformation SaverDeviceMessageExchange(string pnpID, USB_BULK_TRANSFER_JSON request, ref USB_BULK_TRANSFER_JSON response)
        {
            response = new USB_BULK_TRANSFER_JSON();
            if (!running) return new ErrorInformation(SaverError.DLLIsStopped);
            byte[] reply = driverExchange == null ? null : driverExchange(pnpID, request.buffer);
            if (reply == null) return new ErrorInformation(SaverError.DeviceNotFound);
            response.AddByteArray(reply);
            return new ErrorInformation();
        }

        private static readonly DateTime UnixEpoch = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);

        /// <summary>Seconds since 1970-01-01 UTC; a local time is converted to UTC first.</summary>
        public static long? ConvertDateTimeToUnixTimeStamp(DateTime? time)
        {
            if (time == null) return null;
            DateTime t = time.Value.Kind == DateTimeKind.Local ? time.Value.ToUniversalTime() : time.Value;
            return (long)Math.Floor((t - UnixEpoch).TotalSeconds);
        }

        /// <summary>The UTC time of a count of seconds since 1970-01-01 UTC.</summary>
        public static DateTime? ConvertUnixTimeStampToDateTime(long? seconds)
        {
            if (seconds == null) return null;
            return UnixEpoch.AddSeconds(seconds.Value);
        }

        #region Network

        /// <summary>
        /// Connects to the MQTT server of the configuration with its user name and password and
        /// subscribes to its topics.
        /// </summary>
        public ErrorInformation StartNetwork(SaverNetworkConfiguration config)
        {
            StopNetwork();
            try
            {
                var client = new MqttClient(config.mqttServerURL, config.mqttServerPort, false, null, null, MqttSslProtocols.None);
                byte code = client.Connect("SaverAPI-" + Guid.NewGuid().ToString("N"), config.mqttServerUserName, config.mqttServerPassword);
                if (code != MqttMsgConnack.CONN_ACCEPTED)
                    return new ErrorInformation(SaverError.PermissionError, "Network server refused the connection (code " + code + ")");
                client.MqttMsgPublishReceived += OnNetworkMessage;
                mqtt = client;
            }
            catch (Exception ex)
            {
                return new ErrorInformation(SaverError.ResourceNotAvailable, ex.Message);
            }
            topics = new List<string>();
            return NetworkTopics(config.mqttTopics.Distinct().ToArray(), true);
        }

        public ErrorInformation StopNetwork()
        {
            if (mqtt != null)
            {
                try { mqtt.Disconnect(); } catch { }
                mqtt = null;
            }
            return new ErrorInformation();
        }

        /// <summary>Adds a topic, subscribing to it at once when the network is up.</summary>
        public ErrorInformation NetworkAddMessageTopics(string topic)
        {
            return NetworkTopics(new[] { topic }, true);
        }

        public ErrorInformation NetworkRemoveMessageTopics(string topic)
        {
            return NetworkTopics(new[] { topic }, false);
        }

        public ErrorInformation NetworkRemoveAllTopics()
        {
            return NetworkTopics(topics.ToArray(), false);
        }

        private ErrorInformation NetworkTopics(string[] list, bool add)
        {
            try
            {
                if (mqtt != null && list.Length > 0)
                {
                    if (add) mqtt.Subscribe(list, list.Select(t => MqttMsgBase.QOS_LEVEL_AT_MOST_ONCE).ToArray());
                    else mqtt.Unsubscribe(list);
                }
            }
            catch (Exception ex)
            {
                return new ErrorInformation(SaverError.ResourceNotAvailable, ex.Message);
            }
            topics.RemoveAll(list.Contains);
            if (add) topics.AddRange(list);
            return new ErrorInformation();
        }

        private void OnNetworkMessage(object sender, MqttMsgPublishEventArgs e)
        {
            SaverATAMRxMsgEventHandler handler = networkMsgReceived;
            if (handler != null) handler(this, new SaverATAMRxMsgEventArgs(msgParser.GetSaverDataObject(e.Message), null));
        }

        #endregion Network
    }
}
