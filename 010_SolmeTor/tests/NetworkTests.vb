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

End Class
