' The drivers and their simulated units (SAVER_SIM_UNITS) are process-wide, so every test sits in
' this one class and they run one after another. Calls follow 010's order (frmTalkToInstrument's
' GetInstrument/ReleaseInstrument, frmTalkToInsterment_SendSetup, frmBatteryUtil).
Public Class SaverXComTests
    Implements IDisposable

    Private ReadOnly S As New SaverXCom
    Private ReadOnly Here As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly Boxes As New List(Of String)
    Private ReadOnly Answerer As New Timer With {.Interval = 50}
    Private XCount As Integer

    ' Message boxes the code shows are answered OK and their text kept in Boxes; a finished download
    ' progress window is closed.
    Public Sub New()
        AddHandler Answerer.Tick, Sub()
                                      For Each F As Form In Application.OpenForms
                                          For Each B In F.Controls.OfType(Of Button)().Where(Function(x) x.Text = "OK" OrElse x.Text = "Close").ToList
                                              Dim Msg = F.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                              If Msg IsNot Nothing Then Boxes.Add(Msg.GetValue(F))
                                              B.PerformClick()
                                              Exit Sub
                                          Next
                                      Next
                                  End Sub
        Answerer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        S.SaverX_DLL(0, 0)
        Answerer.Dispose()
    End Sub

    ' Starts the drivers as SaverX_Module1 does, with the named units attached.
    Private Function Start(Units As String) As Integer
        Environment.SetEnvironmentVariable("SAVER_SIM_UNITS", Units)
        S.SetupGen.DLLpath = Here
        Return S.SaverX_DLL(1, 0)
    End Function

    ' GetInstrument(True): connect to unit n and stop it.
    Private Sub GetInstrument(n As Integer)
        Assert.NotEqual(0, S.SaverX_Unit_Connect(n, XCount))
        If n < XCount Then S.SaverX_Com_Run_StartStop(SaverX_Run.eSaverX_Run_Stop_Comm) Else S.SaverX_Com_Run_StartStop_AT(SaverX_Run.eSaverX_Run_Stop_Comm)
    End Sub

    Private Function Status() As SaverX_Type_Status
        Dim St As New SaverX_Type_Status
        Assert.NotEqual(0, S.SaverX_Com_GetStatus(St))
        Return St
    End Function

    ' The attachment as AttachmentBuildFromFiles lays it out: marker bytes 0-9, then length + XML.
    Private Function Attachment(Xml As String) As Byte()
        Dim X = Text.Encoding.UTF8.GetBytes(Xml)
        Return Enumerable.Range(0, 10).Select(Function(i) CByte(i)).Concat(BitConverter.GetBytes(X.Length)).Concat(X).ToArray
    End Function

    <Theory>
    <InlineData("3X90,AT", 1, 1)>
    <InlineData(Nothing, 0, 0)>
    Public Sub StartsDriversAndCountsUnits(Units As String, X As Integer, AT As Integer)
        Assert.NotEqual(0, Start(Units))
        Assert.InRange(Date.Parse(S.DriverRev.Split({" - "}, StringSplitOptions.None)(1)), #1/1/2000#, Now)
        Dim I, D As Integer
        S.SaverX_Unit_GetCount(I, D)
        Assert.Equal({X, AT}, {I, D})
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Public Sub ConnectsAndReadsStatusAndCalibrationDate()
        Start("3X90,AT")
        Dim St As New SaverX_Type_Status, CalDate As Date, CalInfo(0) As Integer, Name As String = "", Unused As Single
        Assert.NotEqual(0, S.SaverX_Unit_Connect(0, XCount))
        Assert.Equal(1, XCount)
        St = Status()
        S.InstrumentTypeDetails(St.InstrumentType, Unused, Name, 0)
        Assert.Equal("SAVER 3X90", Name)
        Assert.True(St.Connected)
        Assert.Matches("^\S+$", St.InstrumentID)
        Assert.InRange(St.InstrumentTime, Date.UtcNow.AddMinutes(-1), Date.UtcNow.AddMinutes(1))
        Assert.NotEqual(0, S.SaverX_Communications(3))
        Assert.NotEqual(0, S.SaverX_Com_GetCalInfo(CalDate, CalInfo))
        Assert.Equal(248, CalInfo.Length)
        Assert.InRange(CalDate, #1/1/2000#, Now)
        ' The AT unit comes after the SaverX units.
        Assert.NotEqual(0, S.SaverX_Unit_Connect(1, XCount))
        Assert.NotEqual(0, S.SaverX_Com_GetStatus_AT(St))
        Assert.Equal(SaverX_InstrumentType.eSaverAT, CType(St.InstrumentType, SaverX_InstrumentType))
        Assert.NotEqual(0, S.SaverX_Communications_AT(3, False))
        CalDate = Nothing
        Assert.NotEqual(0, S.SaverX_Com_GetCalDate_AT(CalDate))
        Assert.InRange(CalDate, #1/1/2000#, Now)
        Assert.Empty(Boxes)
    End Sub

    ' Validates and sends the setup as frmTalkToInsterment_SendSetup does, releases the unit to
    ' record, lets a day pass on its clock and stops it again (GetInstrument(True)).
    Private Function SendSetupAndRecordADay() As Byte()
        GetInstrument(0)
        Dim St = Status(), Sig, Tim As Single
        Assert.False(S.Setup_Validate(St.InstrumentType))
        Assert.NotEqual(0, S.SaverX_EventsPossible(S.SetupGen.SigMemoryPrecentage, 262144, 4194304, Sig, Tim, St.InstrumentType, St.FlashMem_Size * 16))
        Assert.True(Sig > 0 AndAlso Tim > 0, Sig & " " & Tim)
        S.SetupGen.SigMaxEventCnt = Sig : S.SetupGen.TimerMaxEventCnt = Tim
        ' The unit starts with its clock a day back; setting it right while it runs lets a day pass.
        Assert.NotEqual(0, S.SaverX_Com_ClockSet(Date.UtcNow.AddDays(-1)))
        Dim Att = Attachment("<SaverXSetup><SetupGen/></SaverXSetup>"), Phone As String = ""
        Assert.NotEqual(0, S.SaverX_Com_CellPhoneSet("5551234" & ChrW(0)))
        Assert.NotEqual(0, S.SaverX_Com_CellPhoneRead(Phone))
        Assert.Equal("5551234", Phone)
        Assert.NotEqual(0, S.SaverX_Com_SetupSend(Date.UtcNow, Att(0), Att.Length, 4194304))
        Assert.NotEqual(0, S.SaverX_Communications(SaverX_Com_StartMode.eSaverXCom_Start_ParkStore))
        Assert.NotEqual(0, S.SaverX_Unit_Connect(0, XCount))
        Dim Clock As Date
        Assert.NotEqual(0, S.SaverX_Com_ClockSet(Date.UtcNow))
        Assert.NotEqual(0, S.SaverX_Com_ClockRead(Clock))
        Assert.InRange(Clock, Date.UtcNow.AddSeconds(-5), Date.UtcNow.AddSeconds(5))
        GetInstrument(0)
        Return Att
    End Function

    <Fact>
    Public Sub SendsSetupSetsClockAndDownloadsData()
        Start("3X90")
        Dim Att = SendSetupAndRecordADay(), St = Status()
        Assert.True(St.Event_SigMode_Cur > 0 AndAlso St.Event_TimerMode_Cur > 0)
        ' Read back as HighLevel_GetAttachment does: the size first, then the bytes.
        Dim Len, Got As Integer, Back(0) As Byte
        Assert.NotEqual(0, S.SaverX_Com_GetAttachment(True, Len, Got, Back))
        ReDim Back(Len - 1)
        Assert.NotEqual(0, S.SaverX_Com_GetAttachment(False, Len, Got, Back))
        Assert.Equal(Att, Back)
        ' The program names the file with backslashes (PathDefaultStore).
        Dim FName = Directory.CreateDirectory(Path.Combine(Here, "DefaultStore")).FullName & "\SaverXData.SXd"
        File.Delete(FName.Replace("\", "/"))
        Assert.False(S.SaverX_Com_GetData(FName))
        Dim Sxd = File.ReadAllBytes(FName.Replace("\", "/"))
        Assert.Equal("SXd1", Text.Encoding.ASCII.GetString(Sxd, 0, 4))
        Assert.Equal({4, St.Event_SigMode_Cur, St.Event_TimerMode_Cur, Att.Length}, {0, 72, 76, 84}.Select(Function(o) BitConverter.ToInt32(Sxd, If(o = 0, 4, o))).ToArray)
        Assert.Equal(Att, Sxd.Skip(BitConverter.ToInt32(Sxd, 80)).Take(Att.Length).ToArray)
        Assert.Empty(Boxes)
    End Sub

    ' The AT path of frmTalkToInsterment_SendSetup; the setup is read back as GetInstrumentAttachment
    ' does and the data goes to an .ATd file.
    <Fact>
    Public Sub SendsSetupAndDownloadsDataOnAT()
        Start("AT")
        GetInstrument(0)
        Dim Sig, Tim As Single
        Assert.Equal(-1, S.SaverX_EventsPossible_AT(Sig, Tim))
        Assert.True(Sig > 0 AndAlso Tim > 0)
        S.Setup_Validate(SaverX_InstrumentType.eSaverAT)
        Dim Xml = Text.Encoding.UTF8.GetBytes("<SaverXSetup><SetupGen/></SaverXSetup>")
        Assert.Equal(-1, S.SaverX_Com_SetupSend_AT_note(Xml))
        Assert.Equal(-1, S.SaverX_Com_SetupSend_AT_send(Date.UtcNow))
        Assert.Equal(Xml, S.cSaver.GetAttachment(SaverAPI.SaverAttachmentType.PD7_S_Notes).fileContent)
        Assert.Equal(-1, S.SaverX_Communications_AT(SaverX_Com_StartMode.eSaverXCom_Start_ParkStore, True))
        GetInstrument(0)
        Dim FName = Path.Combine(Here, "SaverXData.ATd")
        File.Delete(FName)
        Assert.False(S.SaverX_Com_GetData_AT(FName))
        Assert.Equal("SAVER AT", New SaverAPI.SaverATSaverAM().ReadEventDataFromFile(FName).DeviceInformation.ModelName)
        Assert.Empty(Boxes)
    End Sub

    ' ReleaseInstrument after GetInstrument(True) stopped a unit holding a day of events: whether
    ' each start mode sets it recording (RunDataStatus 2, else 1) and keeps its events; then the
    ' same modes for an AT unit.
    <Theory>
    <InlineData(SaverX_Com_StartMode.eSaverXCom_Start_ShipMode, 1, True)>
    <InlineData(SaverX_Com_StartMode.eSaverXCom_Start_ParkStore, 2, False)>
    <InlineData(SaverX_Com_StartMode.eSaverXCom_Start_BulkMode, 2, True)>
    <InlineData(SaverX_Com_StartMode.eSaverXCom_Start_NoModeChange, 1, True)>
    Public Sub ReleasesInEachStartMode(Mode As SaverX_Com_StartMode, Recording As Integer, Kept As Boolean)
        Start("3X90,AT")
        SendSetupAndRecordADay()
        Assert.NotEqual(0, S.SaverX_Communications(Mode))
        Assert.NotEqual(0, S.SaverX_Unit_Connect(0, XCount))
        Dim St = Status()
        Assert.Equal({Recording, Kept}, {St.RunDataStatus, St.Event_SigMode_Cur > 0})
        GetInstrument(1)
        Assert.Equal(-1, S.SaverX_Communications_AT(Mode))
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Public Sub ReplacesBattery()
        Start("3X90")
        GetInstrument(0)
        Assert.Equal(SaverX_Com_InstrumentTypes.SaverX_Com_Type_3X90, CType(Status().InstrumentType, SaverX_Com_InstrumentTypes))
        Assert.NotEqual(0, S.SaverX_Communications(SaverX_Com_StartMode.SaverX_Com_Starup))
        ' Batteries changed; frmBatteryUtil's last step.
        GetInstrument(0)
        Assert.NotEqual(0, S.SaverX_Com_ClockSet(Date.UtcNow))
        Assert.NotEqual(0, S.SaverX_Com_ReplaceBattery(278))
        Dim St = Status()
        Assert.Equal(278, St.BatteryLevel)
        Assert.InRange(St.BatteryDate, Date.UtcNow.AddMinutes(-1), Date.UtcNow.AddMinutes(1))
        Assert.NotEqual(0, S.SaverX_Communications(SaverX_Com_StartMode.SaverX_Com_ByUser))
        Assert.NotEqual(0, S.SaverX_Unit_Connect(0, XCount))
        Assert.Equal(2, Status().RunDataStatus)
        Assert.Empty(Boxes)
    End Sub

    ' Utility_IDRepair: reset pulse, then the 16896-byte block, written after the user confirms.
    <Fact>
    Public Sub PulsesResetAndWritesFlash()
        Start("3X90")
        Assert.NotEqual(0, S.SaverX_Unit_Connect(0, XCount))
        Assert.Equal(-1, S.SaverX_Com_PulseReset())
        Assert.Empty(Boxes)
        Assert.Equal(-1, S.SaverX_Com_FlashWrite8000(New Byte(&H41FF) {}))
        Assert.Equal({"Caution - This will write data to the flash memory."}, Boxes)
        Boxes.Clear()
        Assert.Equal(0, S.SaverX_Com_FlashWrite8000(New Byte(99) {}))
        Assert.Equal({"Not Original Support File"}, Boxes)
    End Sub

    ' Utility_UpdateFirmware (frmFirmwareBrowse): an Intel HEX file loads (code 0), other files don't.
    <Fact>
    Public Sub UpdatesFirmware()
        Start("3X90")
        GetInstrument(0)
        Dim Hex = Path.GetTempFileName
        File.WriteAllText(Hex, ":10000000000102030405060708090A0B0C0D0E0F78" & vbCrLf & ":00000001FF" & vbCrLf)
        Assert.Equal(0, S.SaverX_UpdateFirmware(Hex))
        File.WriteAllText(Hex, "<SaverXSetup/>")
        Assert.Equal(3, S.SaverX_UpdateFirmware(Hex))
        File.Delete(Hex)
    End Sub

    <Fact>
    Public Sub ReportsMissingUnit()
        Start(Nothing)
        Assert.Equal(0, S.SaverX_Unit_Connect(0, XCount))
        Assert.Single(Boxes)
        Dim St As New SaverX_Type_Status, CalDate As Date
        Assert.Equal(0, S.SaverX_Com_GetStatus(St))
        Assert.Equal(0, S.SaverX_Com_GetCalInfo(CalDate, Nothing))
        Assert.Equal(0, S.SaverX_Communications(SaverX_Com_StartMode.eSaverXCom_Start_ParkStore))
        S.SaverX_Com_PulseReset()
        Assert.Equal("Reset was not successfully applied.", Boxes.Last)
    End Sub

    <Fact>
    Public Sub CorrectsOrRefusesBadSetupValues()
        S.SetupGen.SigSampleRate = 6000
        S.SetupGen.SettlingTime = 1
        Assert.True(S.Setup_Validate(SaverX_InstrumentType.eSaverXUnit3X90))
        Assert.Equal({5000.0F, 5}, {S.SetupGen.SigSampleRate, S.SetupGen.SettlingTime})
        S.SetupGen.SigMemoryProtection = 1
        Assert.True(S.Setup_Validate(SaverX_InstrumentType.eSaverXMedUnit))
        Assert.Equal(3, S.SetupGen.SigMemoryProtection)
        ' An attachment larger than its bin is refused by the unit.
        Start("3X90")
        GetInstrument(0)
        Dim Att = Attachment(New String("x"c, 200))
        Assert.Equal(0, S.SaverX_Com_SetupSend(Date.UtcNow, Att(0), Att.Length, 100))
        Assert.Equal(0, S.SaverX_Com_UpdateAttachment(Att.Length, Att))
        Assert.Equal({"Unable to update Attachment: Larger than Storage Bin"}, Boxes)
    End Sub
End Class
