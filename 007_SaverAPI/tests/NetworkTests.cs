using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using SaverAPI;
using Xunit;

namespace SaverAPI.Tests
{
    /// <summary>Debian's mosquitto on 127.0.0.1, a free port, with user solme / secret.</summary>
    public class Broker : IDisposable
    {
        public readonly int Port;
        private readonly Process process;
        private readonly string dir = Path.Combine(Path.GetTempPath(), "saverapi-mqtt-" + Guid.NewGuid().ToString("N"));

        public Broker()
        {
            Directory.CreateDirectory(dir);
            Port = FreePort();
            string passwords = Path.Combine(dir, "passwd"), conf = Path.Combine(dir, "mosquitto.conf");
            Process.Start(new ProcessStartInfo("mosquitto_passwd", "-b -c " + passwords + " solme secret") { UseShellExecute = false }).WaitForExit();
            File.WriteAllText(conf, "listener " + Port + " 127.0.0.1\nallow_anonymous false\npassword_file " + passwords + "\n");
            process = Process.Start(new ProcessStartInfo("/usr/sbin/mosquitto", "-c " + conf) { UseShellExecute = false });
            for (int i = 0; i < 50; i++)
            {
                try { new TcpClient("127.0.0.1", Port).Close(); return; }
                catch (SocketException) { System.Threading.Thread.Sleep(100); }
            }
        }

        public static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        /// <summary>Publishes as a unit would, with a plain MQTT 3.1.1 client written here.</summary>
        public void Publish(string topic, byte[] payload)
        {
            using (var tcp = new TcpClient("127.0.0.1", Port))
            {
                Stream s = tcp.GetStream();
                Send(s, 0x10, Str("MQTT").Concat(new byte[] { 4, 0xC2, 0, 60 }).Concat(Str("unit")).Concat(Str("solme")).Concat(Str("secret")));
                s.Read(new byte[4], 0, 4);
                Send(s, 0x30, Str(topic).Concat(payload));
                Send(s, 0xE0, new byte[0]);
            }
        }

        private static byte[] Str(string text)
        {
            byte[] b = Encoding.UTF8.GetBytes(text);
            return new[] { (byte)(b.Length >> 8), (byte)b.Length }.Concat(b).ToArray();
        }

        private static void Send(Stream s, byte type, IEnumerable<byte> body)
        {
            byte[] b = body.ToArray();
            var packet = new List<byte> { type };
            int n = b.Length;
            do { byte d = (byte)(n % 128); n /= 128; packet.Add((byte)(n > 0 ? d | 0x80 : d)); } while (n > 0);
            packet.AddRange(b);
            s.Write(packet.ToArray(), 0, packet.Count);
        }

        public void Dispose()
        {
            if (!process.HasExited) process.Kill();
            process.WaitForExit();
            Directory.Delete(dir, true);
        }
    }

    public class NetworkTests : IClassFixture<Broker>
    {
        private readonly Broker broker;
        private readonly SaverDLL dll = new SaverDLL();
        private readonly BlockingCollection<SaverATAMRxMsgEventArgs> received = new BlockingCollection<SaverATAMRxMsgEventArgs>();

        public NetworkTests(Broker broker)
        {
            this.broker = broker;
            dll.networkMsgReceived += (src, e) => received.Add(e);
        }

        /// <summary>A unit's push packet: the reply envelope with Func Push, then the event's samples.</summary>
        private static byte[] PushPacket(string serial, int eventID)
        {
            string json = "{\"SaverAT\":{\"DevID\":\"SIM1\",\"Func\":\"Push\",\"Tgt\":\"Saver\",\"SysInfo\":{\"SerNum\":\"" + serial + "\",\"ModelName\":\"SAVER~AT\"}," +
                "\"Cal\":{\"CalTime\":1700000000,\"Acc100XG\":1.0,\"Acc100XO\":0.0},\"Config\":{\"Start\":\"Immediate\",\"SigMd\":\"Wrap\",\"TimMd\":\"Wrap\",\"Fltr\":\"250\",\"Freq\":1000}," +
                "\"EvtInfo\":{\"szBlk\":6,\"Events\":[{\"ID\":" + eventID + ",\"Time\":1700000100,\"SubSec\":0,\"Type\":\"Signal\",\"Valid\":true,\"PkAccel\":4.5," +
                "\"NumSmpl\":2,\"Over\":0,\"Sensor\":{\"Tmp1\":21.0},\"GPS\":{\"Fix\":false},\"Power\":{\"Pct\":80.0}}]}}}";
            return Encoding.UTF8.GetBytes(json).Concat(new byte[] { 1, 0, 2, 0, 3, 0, 255, 255, 0, 1, 0, 0 }).ToArray();
        }

        private SaverNetworkConfiguration Config(string password, int port)
        {
            return new SaverNetworkConfiguration("127.0.0.1", port, new[] { "SAVERSIM" }, "solme", password);
        }

        [Fact]
        public void ReceivesAUnitsPushPacketOnASubscribedTopic()
        {
            Assert.Equal(SaverError.OK, dll.StartNetwork(Config("secret", broker.Port)).errorCode);
            try
            {
                broker.Publish("SAVERSIM", PushPacket("AT00042", 17));
                SaverATAMRxMsgEventArgs e;
                Assert.True(received.TryTake(out e, 5000));
                Assert.Equal(SaverError.OK, e.GetError().errorCode);
                Assert.Equal("AT00042", e.GetRxMsg().DeviceInformation.SerialNumber);
                SaverEventData evt = e.GetRxMsg().SignalEvents.Single();
                Assert.Equal(17, evt.EventID);
                Assert.Equal(new[] { 1, -1 }, evt.Data.Select(d => d.X.Value));

                Assert.Equal(SaverError.OK, dll.NetworkAddMessageTopics("OTHER").errorCode);
                Assert.Equal(SaverError.OK, dll.NetworkRemoveMessageTopics("SAVERSIM").errorCode);
                broker.Publish("SAVERSIM", PushPacket("AT00043", 18));
                broker.Publish("OTHER", PushPacket("AT00044", 19));
                Assert.True(received.TryTake(out e, 5000));
                Assert.Equal("AT00044", e.GetRxMsg().DeviceInformation.SerialNumber);
                Assert.Equal(SaverError.OK, dll.NetworkRemoveAllTopics().errorCode);
                broker.Publish("OTHER", PushPacket("AT00045", 20));
                Assert.False(received.TryTake(out e, 1000));
            }
            finally
            {
                Assert.Equal(SaverError.OK, dll.StopNetwork().errorCode);
            }
        }

        [Fact]
        public void AWrongPasswordOrNoBrokerGivesAnError()
        {
            Assert.Equal(SaverError.PermissionError, dll.StartNetwork(Config("wrong", broker.Port)).errorCode);
            Assert.Equal(SaverError.ResourceNotAvailable, dll.StartNetwork(Config("secret", Broker.FreePort())).errorCode);
        }
    }
}
