''' <summary>
''' A settings form for a device's cellular link (server, port, topic, credentials, transmit timing,
''' APN) and its GPS sampling, working through the shared object S. On load it shows the values
''' stored in S.SetupCell and S.SetupGPS and then asks S.cSaver for the device's own configuration,
''' which overwrites the boxes when a device is connected. The two Set buttons validate the numeric
''' boxes, copy every control into both a new SaverAPI configuration object and the matching S.Setup
''' object, and send the object only when S.cSaver exists. Topics are kept in three places that the
''' handlers update together: S.SetupTopics, the CB_CellTopics items and the Tx_Topics DataTable.
''' Retry mode and sample quality are stored from 1 upward, while the combo boxes count from 0.
''' </summary>
Public Class frmSetup_CellnGPS
    Private Sub frmSetup_CellnGPS_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim topicndx As Integer

        CB_TxRetryMode.Items.Add("Always On")
        CB_TxRetryMode.Items.Add("Constant Interval")
        CB_TxRetryMode.Items.Add("Increasing Interval")
        CB_TxRetryMode.Items.Add("Exponential Interval")
        ' fillTopic must run before displaySetupCell, because displaySetupCell selects the
        ' returned index and that index only exists once the combo box holds the topic items.
        topicndx = fillTopic()

        CB_MinSampleQuality.Items.Add("Any")
        CB_MinSampleQuality.Items.Add("Low")
        CB_MinSampleQuality.Items.Add("Medium")
        CB_MinSampleQuality.Items.Add("High")

        displaySetupCell(topicndx)
        displaySetupGPS()

        ' Without a device, the Get and Set buttons are disabled; the form still shows and can
        ' edit the stored values.
        If S.cSaver Is Nothing Then
            btn_GetCfgCell.Enabled = False
            btn_SetCfgCell.Enabled = False
            btn_GetCfgGps.Enabled = False
            btn_SetCfgGps.Enabled = False
        End If

        gb_Advanced.Visible = cb_Advanced.Checked
        ' The height is reduced once here, and cb_Advanced_CheckedChanged then adds or removes the
        ' same group box height on each toggle, so the two must stay balanced.
        Me.Height -= gb_Advanced.Height

        ' Both Get handlers return at once when S.cSaver is Nothing; otherwise the device's values
        ' replace the stored ones just shown.
        btn_GetCfgCell_Click(btn_GetCfgCell, EventArgs.Empty)
        btn_GetCfgGps_Click(btn_GetCfgGps, EventArgs.Empty)

    End Sub

    Private Sub btn_SetCfgCell_Click(sender As System.Object, e As System.EventArgs) Handles btn_SetCfgCell.Click
        Dim cfgCell As New SaverAPI.SaverCellConfiguration
        Dim ok As Boolean
        Dim status As SaverAPI.ErrorInformation


        ' This updates S.SetupCell even when no device is connected. The numeric boxes are checked
        ' first, so non-numeric text changes no field and nothing is sent.
        Dim thr As Single
        If Not (isIntegerOrBlank(TB_CellPort) AndAlso isIntegerOrBlank(TB_CellHeartBeatInterval) _
                AndAlso isIntegerOrBlank(TB_CellTxTime) AndAlso isIntegerOrBlank(TB_CellMinPwr) _
                AndAlso (TB_CellRetryInterval.Text.Length = 0 OrElse IsNumeric(TB_CellRetryInterval.Text.Trim)) _
                AndAlso (TB_SignalTxThreshold.Text.Length = 0 OrElse Single.TryParse(TB_SignalTxThreshold.Text.Trim, thr))) Then
            MsgBox("A numeric setting holds text that is not a number.")
            Return
        End If
        ' Blank boxes are replaced by defaults inside setSetupCell, so a form with empty fields
        ' still produces a complete configuration.
        ok = setSetupCell(cfgCell)

        If Not S.cSaver Is Nothing Then
            ' Each step runs only if the previous one returned errorCode 0, so the APN is sent
            ' only after the configuration succeeds and the topic is added only after both
            ' succeed; the message shows the first failure.
            status = S.cSaver.SetCellConfiguration(cfgCell)
            If status.errorCode = 0 Then
                status = S.cSaver.SetCellAPN(S.SetupCell.cellSimApn)
            End If
            If status.errorCode = 0 Then
                btn_AddTopic.PerformClick()
            End If
            If status.errorCode <> 0 Then
                MsgBox("SaverAPI.SaverError: " & status.errorMessage)
            End If
        End If

        ' A blank network MQTT server is filled from the cellular server and port just saved; a
        ' non-blank one is left as it is.
        If S.SetupNetwork.mqttServerURL = "" Then
            S.SetupNetwork.mqttServerURL = S.SetupCell.serverURL
            S.SetupNetwork.mqttServerPort = S.SetupCell.serverPort
        End If


    End Sub

    Private Sub btn_GetCfgCell_Click(sender As System.Object, e As System.EventArgs) Handles btn_GetCfgCell.Click
        Dim st As String
        Dim cfgcell As SaverAPI.SaverCellConfiguration

        If S.cSaver Is Nothing Then
            Return
        End If

        ' Each field of the returned configuration may be Nothing; a missing field puts a fixed
        ' default into its box instead. These fallbacks differ from the ones setSetupCell uses for
        ' blank boxes, for example 60 here against 3600 for the heartbeat.
        cfgcell = S.cSaver.GetCellConfiguration

        If Not cfgcell Is Nothing Then

            If Not cfgcell.serverURL Is Nothing Then
                TB_CellServer.Text = cfgcell.serverURL
            Else
                TB_CellServer.Text = "m14.cloudmqtt.com"
            End If

            If Not cfgcell.serverPort Is Nothing Then
                TB_CellPort.Text = cfgcell.serverPort.ToString
            Else
                TB_CellPort.Text = "15399"
            End If

            If Not cfgcell.transmitTopic Is Nothing Then
                CB_CellTopics.Text = cfgcell.transmitTopic
                ' Running the add-topic handler puts the device's topic into S.SetupTopics, the
                ' combo box and Tx_Topics if it is not already there.
                btn_AddTopic_Click(btn_AddTopic, EventArgs.Empty)
            Else
                CB_CellTopics.Text = ""
            End If

            If Not cfgcell.serverUsername Is Nothing Then
                TB_CellUser.Text = cfgcell.serverUsername
            Else
                TB_CellUser.Text = ""
            End If

            If Not cfgcell.serverPassword Is Nothing Then
                TB_CellPassword.Text = cfgcell.serverPassword
            Else
                TB_CellPassword.Text = ""
            End If

            If Not cfgcell.enableCell Is Nothing Then
                ckb_EnableCell.Checked = cfgcell.enableCell
            Else
                ckb_EnableCell.Checked = False
            End If

            If Not cfgcell.heartBeatInterval Is Nothing Then
                TB_CellHeartBeatInterval.Text = cfgcell.heartBeatInterval
            Else
                TB_CellHeartBeatInterval.Text = "60"
            End If

            If Not cfgcell.transmitRetryInterval Is Nothing Then
                TB_CellRetryInterval.Text = cfgcell.transmitRetryInterval
            Else
                TB_CellRetryInterval.Text = "2"
            End If

            If Not cfgcell.transmitOnPeriod Is Nothing Then
                TB_CellTxTime.Text = cfgcell.transmitOnPeriod
            Else
                TB_CellTxTime.Text = "5"
            End If

            If Not cfgcell.transmitMinimumPower Is Nothing Then
                TB_CellMinPwr.Text = cfgcell.transmitMinimumPower
            Else
                TB_CellMinPwr.Text = "10"
            End If

            ' The device's mode counts from 1 and the combo box from 0, so mode 1 selects index 0,
            ' "Always On".
            CB_TxRetryMode.SelectedIndex = cfgcell.transmitRetryMode - 1

            If Not cfgcell.enableSignalEventTransmit Is Nothing Then
                CheckBoxTX_Events.Checked = cfgcell.enableSignalEventTransmit
            Else
                CheckBoxTX_Events.Checked = False
            End If

            If Not cfgcell.thresholdSignalEventTransmit Is Nothing Then
                TB_SignalTxThreshold.Text = cfgcell.thresholdSignalEventTransmit
            Else
                TB_SignalTxThreshold.Text = ""
            End If
        End If

        ' The APN is read even when the configuration came back as Nothing, and the box keeps its
        ' text when the device returns no APN.
        st = S.cSaver.GetCellAPN()
        If Not st Is Nothing Then
            TB_CellSimApn.Text = st
        End If
    End Sub

    ''' <summary>
    ''' Fills both cfgcell and S.SetupCell from the controls, one field at a time. For a blank
    ''' server or port it also writes the default back into the box. The numeric boxes are parsed
    ''' with Integer.Parse and Single.Parse, which throw on bad text, so the caller must check them
    ''' first. When cfgcell is Nothing, only the APN is stored.
    ''' </summary>
    Private Function setSetupCell(ByRef cfgcell As SaverAPI.SaverCellConfiguration) As Boolean
        Dim error_true As Boolean
        error_true = False

        If Not cfgcell Is Nothing Then
            If TB_CellServer.Text.Length > 0 Then
                cfgcell.serverURL = TB_CellServer.Text.Trim()
                S.SetupCell.serverURL = TB_CellServer.Text.Trim()
            Else
                cfgcell.serverURL = "m14.cloudmqtt.com"
                S.SetupCell.serverURL = "m14.cloudmqtt.com"
                TB_CellServer.Text = "m14.cloudmqtt.com"
            End If


            If TB_CellPort.Text.Length > 0 Then
                cfgcell.serverPort = Integer.Parse(TB_CellPort.Text.Trim)
                S.SetupCell.serverPort = Integer.Parse(TB_CellPort.Text.Trim)
            Else
                cfgcell.serverPort = 15399 ' hard coded assignment of cloudMQTT port
                S.SetupCell.serverPort = 15399 ' hard coded assignment of cloudMQTT port
                TB_CellPort.Text = "15399"         ' hard coded display of cloudMQTT port 
            End If

            If CB_CellTopics.Text.Length > 0 Then
                ' Topics are stored trimmed and upper-cased, so " alarms " becomes "ALARMS", which
                ' matches the case-insensitive checks in btn_AddTopic_Click and fillTopic.
                cfgcell.transmitTopic = CB_CellTopics.Text.Trim.ToUpper
                S.SetupCell.transmitTopic = CB_CellTopics.Text.Trim.ToUpper
            Else
                cfgcell.transmitTopic = ""
                S.SetupCell.transmitTopic = ""
            End If


            cfgcell.serverUsername = TB_CellUser.Text.Trim()
            S.SetupCell.serverUsername = TB_CellUser.Text.Trim

            cfgcell.serverPassword = TB_CellPassword.Text.Trim
            S.SetupCell.serverPassword = TB_CellPassword.Text.Trim

            cfgcell.enableCell = ckb_EnableCell.Checked
            S.SetupCell.enableCell = ckb_EnableCell.Checked

            If TB_CellHeartBeatInterval.Text.Length > 0 Then
                cfgcell.heartBeatInterval = Integer.Parse(TB_CellHeartBeatInterval.Text.Trim)
                S.SetupCell.heartBeatInterval = Integer.Parse(TB_CellHeartBeatInterval.Text.Trim)
            Else
                cfgcell.heartBeatInterval = 3600
                S.SetupCell.heartBeatInterval = 3600
            End If

            If TB_CellRetryInterval.Text.Length > 0 Then
                ' The retry interval is assigned as text and converted implicitly to the field's
                ' type; the caller checks this box with IsNumeric rather than isIntegerOrBlank.
                cfgcell.transmitRetryInterval = TB_CellRetryInterval.Text.Trim
                S.SetupCell.transmitRetryInterval = TB_CellRetryInterval.Text.Trim
            Else
                cfgcell.transmitRetryInterval = 120
                S.SetupCell.transmitRetryInterval = 120
            End If

            If TB_CellTxTime.Text.Length > 0 Then
                cfgcell.transmitOnPeriod = Integer.Parse(TB_CellTxTime.Text.Trim)
                S.SetupCell.transmitOnPeriod = Integer.Parse(TB_CellTxTime.Text.Trim)
            Else
                cfgcell.transmitOnPeriod = 120
                S.SetupCell.transmitOnPeriod = 120
            End If

            If TB_CellMinPwr.Text.Length > 0 Then
                cfgcell.transmitMinimumPower = Integer.Parse(TB_CellMinPwr.Text.Trim)
                S.SetupCell.transmitMinimumPower = Integer.Parse(TB_CellMinPwr.Text.Trim)
            Else
                cfgcell.transmitMinimumPower = 5
                S.SetupCell.transmitMinimumPower = 5
            End If

            ' SelectedIndex is -1 when nothing is selected, which stores 0.
            cfgcell.transmitRetryMode = CB_TxRetryMode.SelectedIndex + 1
            S.SetupCell.transmitRetryMode = CB_TxRetryMode.SelectedIndex + 1

            cfgcell.enableSignalEventTransmit = CheckBoxTX_Events.Checked
            S.SetupCell.enableSignalEventTransmit = CheckBoxTX_Events.Checked

            ' A blank threshold leaves both the outgoing and the stored threshold unchanged.
            If TB_SignalTxThreshold.Text.Length > 0 Then
                cfgcell.thresholdSignalEventTransmit = Single.Parse(TB_SignalTxThreshold.Text.Trim)
                S.SetupCell.thresholdSignalEventTransmit = Single.Parse(TB_SignalTxThreshold.Text.Trim)
            End If

        End If

        ' The APN goes only into S.SetupCell; btn_SetCfgCell_Click sends it separately through
        ' SetCellAPN.
        If TB_CellSimApn.Text.Trim.Length > 0 Then
            S.SetupCell.cellSimApn = TB_CellSimApn.Text.Trim
        End If

        ' No branch sets error_true, so the result is always False. The caller checks the
        ' numeric boxes first.
        Return error_true
    End Function

    ''' <summary>
    ''' The emptiness test uses the untrimmed length, so a box holding only spaces is not blank: "
    ''' " has length 2, trims to "" and fails TryParse, giving False.
    ''' </summary>
    Private Function isIntegerOrBlank(ByVal tb As TextBox) As Boolean
        Dim v As Integer
        Return tb.Text.Length = 0 OrElse Integer.TryParse(tb.Text.Trim, v)
    End Function

    Private Sub displaySetupCell(ByVal topicndx As Integer)

        If Not S.SetupCell Is Nothing Then
            TB_CellServer.Text = S.SetupCell.serverURL
            TB_CellPort.Text = S.SetupCell.serverPort.ToString
            ' A topicndx of -1 from fillTopic leaves no topic selected.
            CB_CellTopics.SelectedIndex = topicndx
            TB_CellUser.Text = S.SetupCell.serverUsername
            TB_CellPassword.Text = S.SetupCell.serverPassword
            ckb_EnableCell.Checked = S.SetupCell.enableCell
            TB_CellHeartBeatInterval.Text = S.SetupCell.heartBeatInterval
            TB_CellRetryInterval.Text = S.SetupCell.transmitRetryInterval
            TB_CellTxTime.Text = S.SetupCell.transmitOnPeriod
            TB_CellMinPwr.Text = S.SetupCell.transmitMinimumPower
            ' Stored modes 1 to 4 map to indexes 0 to 3 of the four items added in Load.
            CB_TxRetryMode.SelectedIndex = S.SetupCell.transmitRetryMode - 1
            CheckBoxTX_Events.Checked = S.SetupCell.enableSignalEventTransmit
            TB_SignalTxThreshold.Text = S.SetupCell.thresholdSignalEventTransmit
            TB_CellSimApn.Text = S.SetupCell.cellSimApn
        End If
    End Sub

    Private Sub displaySetupGPS()
        If Not S.SetupGPS Is Nothing Then
            ckb_EnableGPS.Checked = S.SetupGPS.enableGPS
            ckb_UseExternalGPS.Checked = S.SetupGPS.useExternalGPS
            TB_GpsSampleInterval.Text = S.SetupGPS.gpsSampleInterval
            TB_GpsSamplePeriod.Text = S.SetupGPS.gpsSamplePeriod
            TB_MinSamplePwr.Text = S.SetupGPS.gpsMinimumPower
            ' Quality is stored from 1 upward, so 4 selects index 3, "High", and 1 selects "Any".
            CB_MinSampleQuality.SelectedIndex = S.SetupGPS.gpsSampleQuality - 1
            ckb_syncSaverClockToGPS.Checked = S.SetupGPS.syncSaverClockToGPS
        End If
    End Sub

    Private Sub btn_GetCfgGps_Click(sender As System.Object, e As System.EventArgs) Handles btn_GetCfgGps.Click
        Dim cfgGPS As SaverAPI.SaverGPSConfiguration

        If S.cSaver Is Nothing Then
            Return
        End If


        ' As with the cellular configuration, each field that comes back as Nothing is replaced in
        ' its control by a fixed default, and a missing quality selects index 0, "Any".
        cfgGPS = S.cSaver.GetGPSConfiguration
        If Not cfgGPS Is Nothing Then
            If Not cfgGPS.enableGPS Is Nothing Then
                ckb_EnableGPS.Checked = cfgGPS.enableGPS
            Else
                ckb_EnableGPS.Checked = False
            End If

            If Not cfgGPS.useExternalGPS Is Nothing Then
                ckb_UseExternalGPS.Checked = cfgGPS.useExternalGPS
            Else
                ckb_UseExternalGPS.Checked = False
            End If

            If Not cfgGPS.gpsSampleInterval Is Nothing Then
                TB_GpsSampleInterval.Text = cfgGPS.gpsSampleInterval.ToString
            Else
                TB_GpsSampleInterval.Text = "20"
            End If

            If Not cfgGPS.gpsSamplePeriod Is Nothing Then
                TB_GpsSamplePeriod.Text = cfgGPS.gpsSamplePeriod.ToString
            Else
                TB_GpsSamplePeriod.Text = "3"
            End If

            If Not cfgGPS.gpsMinimumPower Is Nothing Then
                TB_MinSamplePwr.Text = cfgGPS.gpsMinimumPower.ToString
            Else
                TB_MinSamplePwr.Text = "10"
            End If

            If Not cfgGPS.gpsSampleQuality Is Nothing Then
                CB_MinSampleQuality.SelectedIndex = cfgGPS.gpsSampleQuality - 1
            Else
                CB_MinSampleQuality.SelectedIndex = 0
            End If

            If Not cfgGPS.syncSaverClockToGPS Is Nothing Then
                ckb_syncSaverClockToGPS.Checked = cfgGPS.syncSaverClockToGPS
            Else
                ckb_syncSaverClockToGPS.Checked = False
            End If
        End If

    End Sub


    ''' <summary>
    ''' Unlike the cellular path, no defaults are applied here: a blank numeric box leaves that
    ''' field unset in cfgGPS and unchanged in S.SetupGPS.
    ''' </summary>
    Private Sub btn_SetCfgGps_Click(sender As System.Object, e As System.EventArgs) Handles btn_SetCfgGps.Click
        Dim cfgGPS As New SaverAPI.SaverGPSConfiguration
        Dim status As SaverAPI.ErrorInformation

        If Not (isIntegerOrBlank(TB_GpsSampleInterval) AndAlso isIntegerOrBlank(TB_GpsSamplePeriod) _
                AndAlso isIntegerOrBlank(TB_MinSamplePwr)) Then
            MsgBox("A numeric setting holds text that is not a number.")
            Return
        End If
        ' setSetupGPS writes to S.SetupGPS before the send, so the stored values change even when
        ' the device rejects them or no device is connected.
        setSetupGPS(cfgGPS)

        If Not S.cSaver Is Nothing Then
            status = S.cSaver.SetGPSConfiguration(cfgGPS)
            If status.errorCode <> 0 Then
                MsgBox("SaverAPI.SaverError: " & status.errorMessage)
            End If
        End If

    End Sub

    Private Sub setSetupGPS(ByRef cfgGPS As SaverAPI.SaverGPSConfiguration)
        If Not cfgGPS Is Nothing Then
            cfgGPS.enableGPS = ckb_EnableGPS.Checked
            S.SetupGPS.enableGPS = ckb_EnableGPS.Checked

            cfgGPS.useExternalGPS = ckb_UseExternalGPS.Checked
            S.SetupGPS.useExternalGPS = ckb_UseExternalGPS.Checked

            ' Integer.Parse is safe only because btn_SetCfgGps_Click has already checked these
            ' boxes with isIntegerOrBlank.
            If TB_GpsSampleInterval.Text.Length > 0 Then
                cfgGPS.gpsSampleInterval = Integer.Parse(TB_GpsSampleInterval.Text.Trim)
                S.SetupGPS.gpsSampleInterval = Integer.Parse(TB_GpsSampleInterval.Text.Trim)
            End If

            If TB_GpsSamplePeriod.Text.Length > 0 Then
                cfgGPS.gpsSamplePeriod = Integer.Parse(TB_GpsSamplePeriod.Text.Trim)
                S.SetupGPS.gpsSamplePeriod = Integer.Parse(TB_GpsSamplePeriod.Text.Trim)
            End If

            If TB_MinSamplePwr.Text.Length > 0 Then
                cfgGPS.gpsMinimumPower = Integer.Parse(TB_MinSamplePwr.Text.Trim)
                S.SetupGPS.gpsMinimumPower = Integer.Parse(TB_MinSamplePwr.Text.Trim)
            End If

            cfgGPS.gpsSampleQuality = CB_MinSampleQuality.SelectedIndex + 1
            S.SetupGPS.gpsSampleQuality = CB_MinSampleQuality.SelectedIndex + 1

            cfgGPS.syncSaverClockToGPS = ckb_syncSaverClockToGPS.Checked
            S.SetupGPS.syncSaverClockToGPS = ckb_syncSaverClockToGPS.Checked
        End If
    End Sub

    ''' <summary>
    ''' Adds the combo box text as a topic to S.SetupTopics, the combo box items and the Tx_Topics
    ''' table. A blank entry does nothing, and a topic already in S.SetupTopics in any letter case
    ''' returns before any of the three is changed.
    ''' </summary>
    Private Sub btn_AddTopic_Click(sender As System.Object, e As System.EventArgs) Handles btn_AddTopic.Click
        Dim ndx As Integer
        Dim newTopic As String


        If CB_CellTopics.Text.Trim.Length = 0 Then Return

        newTopic = CB_CellTopics.Text.Trim.ToUpper

        'see if this topic is already in the list
        ndx = 0
        ' The comparison upper-cases the stored item, so "Alarms" in the list blocks "ALARMS".
        For ndx = 0 To S.SetupTopics.Count - 1
            If S.SetupTopics.Item(ndx).ToUpper = newTopic Then Return
        Next ndx

        'add topic to the internal list
        S.SaverX_addTopic(newTopic)

        'add topic to the combo box
        CB_CellTopics.Items.Add(newTopic)
        ' After the loop ndx equals the count of topics before the add; with three topics it is 3,
        ' the position of the new item when the combo box holds the same topics in the same order.
        CB_CellTopics.SelectedIndex = ndx

        'make sure topic is present in the DataTable,
        ' and if it is, then just flip the subscribed flag
        Dim row As DataRow
        Dim i As Integer

        ' Tx_Topics is created on first use with a string "topic" column and a Boolean
        ' "subscribed" column; a row for the topic that already exists is only marked as
        ' subscribed, and no second row is added.
        If Tx_Topics Is Nothing Then
            Tx_Topics = New DataTable("topics")
            Tx_Topics.Columns.Add(New DataColumn("topic", GetType(String)))
            Tx_Topics.Columns.Add(New DataColumn("subscribed", GetType(Boolean)))
        Else
            For i = 0 To Tx_Topics.Rows.Count - 1
                If Tx_Topics.Rows(i)("topic").ToUpper = newTopic Then
                    Tx_Topics.Rows(i)("subscribed") = True
                    Return
                End If
            Next i
        End If
        Tx_Topics.Rows.Add(newTopic, True)


    End Sub

    ''' <summary>
    ''' Removes the selected topic through S.SaverX_removeTopic, rebuilds the combo box from
    ''' S.SetupTopics and reselects the transmit topic; when that topic is no longer listed, the
    ''' index is -1 and the box text is cleared. Tx_Topics is not changed.
    ''' </summary>
    Private Sub btn_removeTopic_Click(sender As System.Object, e As System.EventArgs) Handles btn_removeTopic.Click
        Dim ndx As Integer

        ndx = CB_CellTopics.SelectedIndex
        S.SaverX_removeTopic(ndx)
        ndx = fillTopic()
        CB_CellTopics.SelectedIndex = ndx
        If ndx < 0 Then
            CB_CellTopics.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the combo box items from S.SetupTopics and returns the index of the entry that
    ''' matches S.SetupCell.transmitTopic, ignoring case. The loop does not stop at a match, so the
    ''' last match wins: with topics "a", "B" and transmit topic "b", it returns 1. Items are
    ''' trimmed for display but compared untrimmed.
    ''' </summary>
    Private Function fillTopic() As Integer
        Dim ndx As Integer
        Dim idx As Integer

        'returns index of the selected topic, otherwise -1 if not found/funnyfied

        idx = -1
        CB_CellTopics.Items.Clear()
        For ndx = 0 To S.SetupTopics.Count - 1
            CB_CellTopics.Items.Add(S.SetupTopics.Item(ndx).Trim.ToUpper)
            If S.SetupTopics.Item(ndx).ToUpper = S.SetupCell.transmitTopic.ToUpper Then idx = ndx
        Next ndx
        Return (idx)
    End Function

    Private Sub btn_Exit_Click(sender As System.Object, e As System.EventArgs) Handles btn_Exit.Click
        'just simply exit
    End Sub

    Private Sub btn_removeTopicAll_Click(sender As System.Object, e As System.EventArgs) Handles btn_removeTopicAll.Click
        Dim ndx, n As Integer

        ' Removal runs from the highest index down, so each index still points at an existing
        ' item: with three topics it removes 2, then 1, then 0. This relies on the combo box items
        ' being in the same order as S.SetupTopics.
        n = CB_CellTopics.Items.Count
        For ndx = n - 1 To 0 Step -1
            S.SaverX_removeTopic(ndx)
            CB_CellTopics.Items.RemoveAt(ndx)
        Next
        ' The text is cleared because removing items does not clear what the user typed; Tx_Topics
        ' keeps its rows.
        CB_CellTopics.Text = ""
    End Sub

    Private Sub cb_Advanced_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cb_Advanced.CheckedChanged
        gb_Advanced.Visible = cb_Advanced.Checked
        ' The form grows or shrinks by the group box height so that the hidden group takes no
        ' space, matching the reduction made once in Load.
        If (cb_Advanced.Checked) Then
            Me.Height += gb_Advanced.Height
        Else
            Me.Height -= gb_Advanced.Height
        End If

    End Sub

End Class
