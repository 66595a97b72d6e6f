' Debian's mosquitto on 127.0.0.1, a free port, with user solme / secret.
Public Class Broker
    Implements IDisposable

    ''' <summary>
    ''' Picked once per Broker; the config file and every Publish connect to this port.
    ''' </summary>
    Public ReadOnly Port As Integer = FreePort()
    ''' <summary>
    ''' A fresh temp folder for each instance holds the password and config files, and Dispose
    ''' deletes it.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "saverx-mqtt-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Proc As Process

    Public Sub New()
        Directory.CreateDirectory(Dir)
        Dim Pw = Path.Combine(Dir, "passwd"), Conf = Path.Combine(Dir, "mosquitto.conf")
        ' The -c option creates the password file with the one user; waiting for exit ensures the
        ' file exists before mosquitto reads it.
        Process.Start(New ProcessStartInfo("mosquitto_passwd", "-b -c " & Pw & " solme secret") With {.UseShellExecute = False}).WaitForExit()
        File.WriteAllText(Conf, "listener " & Port & " 127.0.0.1" & vbLf & "allow_anonymous false" & vbLf & "password_file " & Pw & vbLf)
        Proc = Process.Start(New ProcessStartInfo("/usr/sbin/mosquitto", "-c " & Conf) With {.UseShellExecute = False})
        ' Polls up to 50 times, 100 ms apart (about five seconds), until a TCP connect succeeds;
        ' if none does, the constructor still returns without an error.
        For i = 1 To 50
            Try
                Call New TcpClient("127.0.0.1", Port).Close()
                Return
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Shared Function FreePort() As Integer
        ' Port 0 makes the OS assign a free loopback port, which is read before the listener stops
        ' and releases it.
        Dim L As New TcpListener(IPAddress.Loopback, 0)
        L.Start()
        FreePort = CType(L.LocalEndpoint, IPEndPoint).Port
        L.Stop()
    End Function

    ' Publishes as a unit would, with a plain MQTT 3.1.1 client: CONNECT, PUBLISH (QoS 0), DISCONNECT.
    Public Sub Publish(Topic As String, Payload As Byte())
        Using Tcp As New TcpClient("127.0.0.1", Port)
            Dim St = Tcp.GetStream()
            ' CONNECT variable header: protocol name MQTT, level 4 (3.1.1), flags &HC2 (user name,
            ' password, clean session), keep-alive 60 seconds, then client id, user and password,
            ' each length-prefixed.
            Send(St, &H10, Str("MQTT").Concat(New Byte() {4, &HC2, 0, 60}).Concat(Str("unit")).Concat(Str("solme")).Concat(Str("secret")))
            ' Waits for the 4-byte CONNACK before publishing; its return code is not checked.
            St.Read(New Byte(3) {}, 0, 4)
            ' &H30 is PUBLISH at QoS 0, so the topic is followed directly by the payload with no
            ' packet identifier.
            Send(St, &H30, Str(Topic).Concat(Payload))
            Send(St, &HE0, {})
        End Using
    End Sub

    Private Shared Function Str(Text As String) As IEnumerable(Of Byte)
        Dim B = Encoding.UTF8.GetBytes(Text)
        ' Two-byte big-endian length prefix: "unit" gives 0, 4, then its four bytes.
        Return {CByte(B.Length >> 8), CByte(B.Length And 255)}.Concat(B)
    End Function

    Private Shared Sub Send(St As Stream, Type As Byte, Body As IEnumerable(Of Byte))
        Dim B = Body.ToArray, P As New List(Of Byte) From {Type}, N = B.Length
        Do
            ' Remaining length as MQTT's variable-length integer, 7 bits per byte with the high
            ' bit set while more follow. For 200 bytes: 200 Mod 128 = 72, plus 128 gives &HC8,
            ' then 1.
            P.Add(CByte(N Mod 128 Or If(N >= 128, 128, 0)))
            N \= 128
        Loop While N > 0
        P.AddRange(B)
        St.Write(P.ToArray, 0, P.Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Waiting for exit lets the process release the folder before it is deleted.
        If Not Proc.HasExited Then Proc.Kill()
        Proc.WaitForExit()
        Directory.Delete(Dir, True)
    End Sub
End Class

' The network as 010 runs it: SetupNetwork and the subscribed SetupTopics (FileAppDefaultsReadXML,
' frmSetup_Topics), SaverX_StartNetwork, networkMsgReceived (frmTalkToInstrument), and the topic
' buttons of frmSetup_CellnGPS.
Public Class NetworkTests
    Implements IClassFixture(Of Broker)

    Private ReadOnly B As Broker
    Private ReadOnly S As New SaverXCom
    ''' <summary>
    ''' The handler and the test thread meet here, and the test waits on it with a timeout.
    ''' </summary>
    Private ReadOnly Received As New BlockingCollection(Of SaverAPI.SaverATAMRxMsgEventArgs)

    Public Sub New(B As Broker)
        Me.B = B
        AddHandler S.Sdll.networkMsgReceived, Sub(src, e) Received.Add(e)
    End Sub

    Private Sub Setup(Password As String)
        S.SetupNetwork.mqttServerURL = "127.0.0.1"
        S.SetupNetwork.mqttServerPort = B.Port
        S.SetupNetwork.mqttServerUserName = "solme"
        S.SetupNetwork.mqttServerPassword = Password
        ' Each start subscribes only to SAVERSIM.
        S.SetupTopics.Clear()
        S.SetupTopics.Add("SAVERSIM")
    End Sub

    ' A unit's push packet: the reply envelope with Func Push, then the event's samples.
    Private Shared Function PushPacket(Serial As String, ID As Integer) As Byte()
        Dim Json = ("{'SaverAT':{'DevID':'SIM1','Func':'Push','Tgt':'Saver','SysInfo':{'SerNum':'" & Serial & "','ModelName':'SAVER~AT'}," &
            "'Cal':{'CalTime':1700000000,'Acc100XG':1.0,'Acc100XO':0.0},'Config':{'Start':'Immediate','SigMd':'Wrap','TimMd':'Wrap','Fltr':'250','Freq':1000}," &
            "'EvtInfo':{'szBlk':6,'Events':[{'ID':" & ID & ",'Time':1700000100,'SubSec':0,'Type':'Signal','Valid':true,'PkAccel':4.5," &
            "'NumSmpl':2,'Over':0,'Sensor':{'Tmp1':21.0},'GPS':{'Fix':false},'Power':{'Pct':80.0}}]}}}").Replace("'", """")
        ' With szBlk 6 and NumSmpl 2, these 12 bytes are two samples; the test reads their X
        ' values as 1 and -1.
        Return Encoding.UTF8.GetBytes(Json).Concat(New Byte() {1, 0, 2, 0, 3, 0, 255, 255, 0, 1, 0, 0}).ToArray
    End Function

    ' The serial number, event ID and X samples of the next message, or Nothing when none comes.
    Private Function NextMsg(Wait As Integer) As String
        Dim E As SaverAPI.SaverATAMRxMsgEventArgs = Nothing
        ' TryTake gives up after Wait milliseconds, so Nothing means no message arrived in time.
        If Not Received.TryTake(E, Wait) Then Return Nothing
        Assert.Equal(SaverAPI.SaverError.OK, E.GetError.errorCode)
        ' Single throws unless the packet decoded to exactly one signal event.
        Dim Evt = E.GetRxMsg.SignalEvents.Single
        Return E.GetRxMsg.DeviceInformation.SerialNumber & " " & Evt.EventID & " " & String.Join(" ", Evt.Data.Select(Function(D) D.X))
    End Function

    <Fact>
    Public Sub ReceivesPushPacketsOnTheSubscribedTopics()
        Setup("secret")
        Assert.True(S.SaverX_StartNetwork())
        Try
            B.Publish("SAVERSIM", PushPacket("AT00042", 17))
            Assert.Equal("AT00042 17 1 -1", NextMsg(5000))

            S.SaverX_addTopic("OTHER")
            ' Index 0 is SAVERSIM, so the AT00043 packet is not delivered and the next message
            ' must be AT00044.
            S.SaverX_removeTopic(0)
            Assert.Equal({"OTHER"}, S.SetupTopics.Cast(Of String))
            B.Publish("SAVERSIM", PushPacket("AT00043", 18))
            B.Publish("OTHER", PushPacket("AT00044", 19))
            Assert.Equal("AT00044 19 1 -1", NextMsg(5000))

            S.SaverX_removeTopicAll()
            Assert.Equal(0, S.SetupTopics.Count)
            B.Publish("OTHER", PushPacket("AT00045", 20))
            ' With no topics left, nothing may arrive within one second.
            Assert.Null(NextMsg(1000))
        Finally
            ' Runs even after a failed assert, so the network is stopped before the next test.
            Assert.True(S.SaverX_StopNetwork())
        End Try
    End Sub

    <Fact>
    Public Sub AWrongPasswordOrNoBrokerFailsToStart()
        Setup("wrong")
        Assert.False(S.SaverX_StartNetwork())
        Setup("secret")
        ' A fresh free port has no broker listening, so the start fails to connect.
        S.SetupNetwork.mqttServerPort = Broker.FreePort()
        Assert.False(S.SaverX_StartNetwork())
    End Sub
End Class
