' Utility > Network Server Info (frmSetup_Topics): the server, the topics and the monitored units, as
' Defaults.xml keeps them.
Partial Public Class SolmeTorTests

    ' A click into the topics grid's empty new row leaves a blank row behind (under Mono); a unit
    ' typed into the units grid reaches Defaults.xml and is read back at the next start.
    <Fact>
    Public Sub SavesTheTypedUnitButNoEmptyTopic()
        SetG("Tx_Topics", Nothing)
        SetG("MUnitIDs", Nothing)
        Dim F As New frmSetup_Topics
        F.Show()
        Dim Topics As DataGridView = Member(F, "DGV_Topics"), Units As DataGridView = Member(F, "DGV_Units")
        Topics.CurrentCell = Topics.Rows(0).Cells("topic")
        Units.CurrentCell = Units.Rows(0).Cells("unitid")
        Units.BeginEdit(True)
        Units.EditingControl.Text = "AT0007"
        Member(F, "Button1").PerformClick()
        Assert.True(F.IsDisposed)
        Run("FileAppDefaultsWriteXML", Work & "Defaults.xml")
        SetG("MUnitIDs", Nothing)
        Run("FileAppDefaultsReadXML", Work & "Defaults.xml")
        Assert.Equal(0, G("Tx_Topics").Rows.Count)
        Assert.Equal({"AT0007 True"}, DirectCast(G("MUnitIDs"), DataTable).Rows.Cast(Of DataRow).Select(Function(R) R("unitid") & " " & R("monitored")))
        Assert.Equal({"AT0007"}, DirectCast(G("S"), SaverXHardware.SaverXCom).SetupMonitoredUnits.Cast(Of String))
    End Sub

    ' Network events of unit AT0002 at 01:30 and 13:30 UTC go to one file per hour: the current
    ' hour's in the data store, earlier ones in the unit's folder. The file of unit AT00021, whose
    ' serial starts with AT0002, stays where it is.
    <Fact>
    Public Sub SavesNetworkEventsInOneFilePerHourAndUnit()
        File.WriteAllText(Work & "AT00021_2026-12-14T09.ATd", "{}")
        Dim F As New frmTalkToInstrument
        Dim Save = F.GetType.GetMethod("SaveSignaltoFile", AnyMember)
        For Each H In {1, 13}
            Dim D = Newtonsoft.Json.JsonConvert.DeserializeObject(Of SaverAPI.SaverATSaverAMDeviceData)(File.ReadAllText(Path.Combine(Here, "Data", "vib.ATd")))
            D.DeviceConfiguration.Time = New Date(2026, 12, 14, H, 30, 0, DateTimeKind.Utc)
            Save.Invoke(F, {D})
        Next
        Dim Names = Function(Folder As String) Directory.GetFiles(Folder, "*.ATd").Select(Function(N) Path.GetFileName(N)).OrderBy(Function(N) N, StringComparer.Ordinal)
        Assert.Equal({"AT00021_2026-12-14T09.ATd", "AT0002_2026-12-14T13.ATd"}, Names(Work))
        Assert.Equal({"AT0002_2026-12-14T01.ATd"}, Names(Work & "AT0002"))
    End Sub

End Class
