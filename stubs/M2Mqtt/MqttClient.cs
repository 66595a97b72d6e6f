// Stands in for the M2Mqtt MQTT client library (uPLibrary.Networking.M2Mqtt), which is not served
// here. Only the members SaverAPI's SaverDLL calls, speaking MQTT 3.1.1 over plain TCP: CONNECT with
// user name and password, SUBSCRIBE/UNSUBSCRIBE (waiting for the broker's ack), receiving PUBLISH,
// PINGREQ every keep-alive period, DISCONNECT.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;
using uPLibrary.Networking.M2Mqtt.Messages;

namespace uPLibrary.Networking.M2Mqtt
{
    public enum MqttSslProtocols { None }

    public class MqttClient
    {
        public delegate void MqttMsgPublishEventHandler(object sender, MqttMsgPublishEventArgs e);
        public event MqttMsgPublishEventHandler MqttMsgPublishReceived;

        private const ushort KeepAlive = 60;
        private readonly string host;
        private readonly int port;
        private TcpClient tcp;
        private Stream stream;
        private Timer pinger;
        private ushort nextId;
        private readonly Dictionary<ushort, ManualResetEvent> acks = new Dictionary<ushort, ManualResetEvent>();

        public MqttClient(string brokerHostName, int brokerPort, bool secure, X509Certificate caCert, X509Certificate clientCert, MqttSslProtocols sslProtocol)
        {
            // A secure link is refused here with NotSupportedException, unlike M2Mqtt, which opens
            // the connection over SSL/TLS.
            if (secure) throw new NotSupportedException("TLS is not supported");
            host = brokerHostName;
            port = brokerPort;
        }

        /// <summary>Opens the link and returns the broker's CONNACK code (0 = accepted).</summary>
        public byte Connect(string clientId, string username, string password)
        {
            tcp = new TcpClient(host, port);
            stream = tcp.GetStream();
            var body = new MemoryStream();
            WriteString(body, "MQTT");
            body.WriteByte(4);                                        // protocol level 3.1.1
            body.WriteByte((byte)(0x02 | (string.IsNullOrEmpty(username) ? 0 : 0xC0)));
            body.WriteByte(KeepAlive >> 8); body.WriteByte(KeepAlive & 0xFF);
            WriteString(body, clientId);
            if (!string.IsNullOrEmpty(username)) { WriteString(body, username); WriteString(body, password ?? ""); }
            Send(0x10, body.ToArray());
            tcp.ReceiveTimeout = 10000;
            byte[] connack;
            if (ReadPacket(out connack) != 0x20 || connack.Length < 2) throw new IOException("No CONNACK from broker");
            tcp.ReceiveTimeout = 0;
            if (connack[1] != MqttMsgConnack.CONN_ACCEPTED) { tcp.Close(); return connack[1]; }
            new Thread(ReceiveLoop) { IsBackground = true }.Start();
            pinger = new Timer(_ => { try { Send(0xC0, new byte[0]); } catch { } }, null, KeepAlive * 1000, KeepAlive * 1000);
            return connack[1];
        }

        public ushort Subscribe(string[] topics, byte[] qosLevels)
        {
            var body = new MemoryStream();
            ushort id = NewId(body);
            for (int i = 0; i < topics.Length; i++) { WriteString(body, topics[i]); body.WriteByte(qosLevels[i]); }
            return SendAndWait(0x82, body, id);
        }

        public ushort Unsubscribe(string[] topics)
        {
            var body = new MemoryStream();
            ushort id = NewId(body);
            foreach (string t in topics) WriteString(body, t);
            return SendAndWait(0xA2, body, id);
        }

        public void Disconnect()
        {
            if (pinger != null) pinger.Dispose();
            try { Send(0xE0, new byte[0]); } catch { }
            tcp.Close();
        }

        private ushort NewId(MemoryStream body)
        {
            lock (acks) { nextId = (ushort)(nextId % 65535 + 1); acks[nextId] = new ManualResetEvent(false); }
            body.WriteByte((byte)(nextId >> 8)); body.WriteByte((byte)nextId);
            return nextId;
        }

        private ushort SendAndWait(byte type, MemoryStream body, ushort id)
        {
            Send(type, body.ToArray());
            if (!acks[id].WaitOne(10000)) throw new IOException("No acknowledgement from broker");
            lock (acks) acks.Remove(id);
            return id;
        }

        private void ReceiveLoop()
        {
            try
            {
                while (true)
                {
                    byte[] p;
                    int type = ReadPacket(out p);
                    // A PUBLISH that arrives at QoS 1 or 2 is handed to the event but never
                    // acknowledged in this stub, unlike M2Mqtt, which answers with PUBACK or
                    // PUBREC.
                    if ((type & 0xF0) == 0x30)                        // PUBLISH, delivered at QoS 0
                    {
                        int len = (p[0] << 8) | p[1];
                        int start = 2 + len + (((type >> 1) & 3) > 0 ? 2 : 0);
                        byte[] msg = new byte[p.Length - start];
                        Array.Copy(p, start, msg, 0, msg.Length);
                        var handler = MqttMsgPublishReceived;
                        if (handler != null) handler(this, new MqttMsgPublishEventArgs(Encoding.UTF8.GetString(p, 2, len), msg));
                    }
                    else if (type == 0x90 || type == 0xB0)            // SUBACK, UNSUBACK
                    {
                        ManualResetEvent ev;
                        lock (acks) acks.TryGetValue((ushort)((p[0] << 8) | p[1]), out ev);
                        if (ev != null) ev.Set();
                    }
                }
            }
            catch { }
        }

        private int ReadPacket(out byte[] body)
        {
            int type = ReadByte(), len = 0, shift = 0, b;
            do { b = ReadByte(); len |= (b & 0x7F) << shift; shift += 7; } while ((b & 0x80) != 0);
            body = new byte[len];
            for (int n = 0; n < len; )
            {
                int r = stream.Read(body, n, len - n);
                if (r <= 0) throw new IOException("Connection closed");
                n += r;
            }
            return type;
        }

        private int ReadByte()
        {
            int b = stream.ReadByte();
            if (b < 0) throw new IOException("Connection closed");
            return b;
        }

        private void Send(byte type, byte[] body)
        {
            var pkt = new MemoryStream();
            pkt.WriteByte(type);
            int len = body.Length;
            do { byte d = (byte)(len % 128); len /= 128; pkt.WriteByte((byte)(len > 0 ? d | 0x80 : d)); } while (len > 0);
            pkt.Write(body, 0, body.Length);
            lock (this) stream.Write(pkt.ToArray(), 0, (int)pkt.Length);
        }

        private static void WriteString(Stream s, string text)
        {
            byte[] b = Encoding.UTF8.GetBytes(text);
            s.WriteByte((byte)(b.Length >> 8)); s.WriteByte((byte)b.Length);
            s.Write(b, 0, b.Length);
        }
    }
}

namespace uPLibrary.Networking.M2Mqtt.Messages
{
    public class MqttMsgBase { public const byte QOS_LEVEL_AT_MOST_ONCE = 0x00; }
    public class MqttMsgConnack { public const byte CONN_ACCEPTED = 0x00; }

    public class MqttMsgPublishEventArgs : EventArgs
    {
        public string Topic { get; private set; }
        public byte[] Message { get; private set; }
        public MqttMsgPublishEventArgs(string topic, byte[] message) { Topic = topic; Message = message; }
    }
}
