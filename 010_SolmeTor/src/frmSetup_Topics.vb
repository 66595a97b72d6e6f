''' <summary>
''' Network Server Info: the MQTT server (S.SetupNetwork), the topics (Tx_Topics, subscribed ones
''' in S.SetupTopics) and the monitored units (MUnitIDs, monitored ones in S.SetupMonitoredUnits),
''' as Defaults.xml keeps them.
''' </summary>
Public Class frmSetup_Topics

    Dim Topics As DataTable
    Dim Units As DataTable

    Private Sub frmSetup_Topics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TB_URL.Text = S.SetupNetwork.mqttServerURL
        NUD_Port.Value = S.SetupNetwork.mqttServerPort
        TB_User.Text = S.SetupNetwork.mqttServerUserName
        TB_Password.Text = S.SetupNetwork.mqttServerPassword

        ' The grids edit copies, so Cancel leaves the tables as they were.
        If Tx_Topics Is Nothing Then
            Topics = New DataTable("topics")
            Topics.Columns.Add(New DataColumn("topic", GetType(System.String)))
            Topics.Columns.Add(New DataColumn("subscribed", GetType(System.Boolean)))
        Else
            Topics = Tx_Topics.Copy()
        End If
        If MUnitIDs Is Nothing Then
            Units = New DataTable("MUnitID")
            Units.Columns.Add(New DataColumn("unitid", GetType(System.String)))
            Units.Columns.Add(New DataColumn("monitored", GetType(System.Boolean)))
        Else
            Units = MUnitIDs.Copy()
        End If
        Topics.Columns("subscribed").DefaultValue = True
        Units.Columns("monitored").DefaultValue = True
        DGV_Topics.DataSource = Topics
        DGV_Units.DataSource = Units
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DGV_Topics.EndEdit()
        DGV_Units.EndEdit()
        BindingContext(Topics).EndCurrentEdit()
        BindingContext(Units).EndCurrentEdit()

        S.SetupNetwork.mqttServerURL = TB_URL.Text
        S.SetupNetwork.mqttServerPort = NUD_Port.Value
        S.SetupNetwork.mqttServerUserName = TB_User.Text
        S.SetupNetwork.mqttServerPassword = TB_Password.Text

        Tx_Topics = New DataView(Topics, "topic IS NOT NULL", "", DataViewRowState.CurrentRows).ToTable()
        S.SetupTopics.Clear()
        For Each R As DataRow In Tx_Topics.Rows
            If R("subscribed") Then S.SetupTopics.Add(R("topic"))
        Next
        MUnitIDs = New DataView(Units, "unitid IS NOT NULL", "", DataViewRowState.CurrentRows).ToTable()
        S.SetupMonitoredUnits.Clear()
        For Each R As DataRow In MUnitIDs.Rows
            If R("monitored") Then S.SetupMonitoredUnits.Add(R("unitid"))
        Next

        ' The network runs only with the ETC features; it restarts on the new server and topics.
        If IsETC Then
            S.SaverX_StopNetwork()
            S.SaverX_StartNetwork()
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
