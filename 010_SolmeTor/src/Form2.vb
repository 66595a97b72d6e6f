''' <summary>
''' Lets the user edit a cellular transmit configuration and send it to, or read it back from, the
''' SaverAPI object held in S.cSaver. On load, the retry-mode combo box is filled and the controls
''' are seeded from S.SetupCell. Set builds a new SaverCellConfiguration from the non-empty fields
''' and submits it. Get reads the current configuration and substitutes fixed fallback text for any
''' property that is Nothing. The retry mode is stored one-based while the combo box index is
''' zero-based, so the combo box must be filled before any code sets SelectedIndex.
''' </summary>
Public Class Form2

    ''' <summary>
    ''' Only fields the user filled in are copied, so an empty text box leaves that property unset
    ''' in the new configuration. Numeric fields are trimmed and parsed, except the retry interval,
    ''' which goes through CInt.
    ''' </summary>
    Private Sub btn_SetCfgCell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SetCfgCell.Click

        If S.cSaver Is Nothing Then
            Exit Sub
        End If

        'make the cell cfg data
        Dim cc As New SaverAPI.SaverCellConfiguration

        If TB_CellServer.Text.Length > 0 Then
            cc.serverURL = TB_CellServer.Text
        End If

        If TB_CellPort.Text.Length > 0 Then
            cc.serverPort = Integer.Parse(TB_CellPort.Text.Trim)
        End If

        If TB_CellTopic.Text.Length > 0 Then
            cc.transmitTopic = TB_CellTopic.Text
        End If

        If TB_CellUser.Text.Length > 0 Then
            cc.serverUsername = TB_CellUser.Text
        End If

        If TB_CellPassword.Text.Length > 0 Then
            cc.serverPassword = TB_CellPassword.Text
        End If

        ' Both check boxes are always copied, because a check box has no empty state to skip.
        cc.enableCell = ckb_EnableCell.Checked

        If TB_CellHeartBeatInterval.Text.Length > 0 Then
            cc.heartBeatInterval = Integer.Parse(TB_CellHeartBeatInterval.Text.Trim)
        End If

        If TB_CellRetryInterval.Text.Length > 0 Then
            cc.transmitRetryInterval = CInt(TB_CellRetryInterval.Text)
        End If

        If TB_CellTxTime.Text.Length > 0 Then
            cc.transmitOnPeriod = Integer.Parse(TB_CellTxTime.Text.Trim)
        End If

        If TB_CellMinPwr.Text.Length > 0 Then
            cc.transmitMinimumPower = Integer.Parse(TB_CellMinPwr.Text.Trim)
        End If

        ' Shifts the zero-based index to the one-based mode, so "Always On" at index 0 sends 1 and
        ' "Exponential Interval" at index 3 sends 4. With no selection, SelectedIndex is -1 and 0
        ' is sent.
        cc.transmitRetryMode = CB_TxRetryMode.SelectedIndex + 1

        cc.enableSignalEventTransmit = CheckBoxTX_Events.Checked

        If TB_SignalTxThreshold.Text.Length > 0 Then
            cc.thresholdSignalEventTransmit = Single.Parse(TB_SignalTxThreshold.Text.Trim)
        End If

        ' Any nonzero errorCode is shown with its message. The form's values stay as entered
        ' whether or not the call succeeds.
        Dim err As SaverAPI.ErrorInformation = S.cSaver.SetCellConfiguration(cc)
        If err.errorCode <> 0 Then
            MsgBox("SaverAPI.SaverError: " & err.errorMessage)
        End If

    End Sub

    ''' <summary>
    ''' If GetCellConfiguration returns Nothing, every control keeps its current value. A property
    ''' that is Nothing gets fixed text: port 15399, heartbeat 60, retry interval 2, transmit period
    ''' 5, minimum power 10, and blank for the strings and the threshold.
    ''' </summary>
    Private Sub btn_GetCfgCell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_GetCfgCell.Click

        If S.cSaver Is Nothing Then
            Exit Sub
        End If

        Dim cc As SaverAPI.SaverCellConfiguration = S.cSaver.GetCellConfiguration

        If cc IsNot Nothing Then
            'display the data
            If cc.serverURL IsNot Nothing Then
                TB_CellServer.Text = cc.serverURL
            Else
                TB_CellServer.Text = ""
            End If

            If cc.serverPort IsNot Nothing Then
                TB_CellPort.Text = cc.serverPort.ToString
            Else
                TB_CellPort.Text = "15399"
            End If

            If cc.transmitTopic IsNot Nothing Then
                TB_CellTopic.Text = cc.transmitTopic
            Else
                TB_CellTopic.Text = ""
            End If

            If cc.serverUsername IsNot Nothing Then
                TB_CellUser.Text = cc.serverUsername
            Else
                TB_CellUser.Text = ""
            End If

            If cc.serverPassword IsNot Nothing Then
                TB_CellPassword.Text = cc.serverPassword
            Else
                TB_CellPassword.Text = ""
            End If

            If cc.enableCell IsNot Nothing Then
                ckb_EnableCell.Checked = cc.enableCell
            Else
                ckb_EnableCell.Checked = False
            End If

            If cc.heartBeatInterval IsNot Nothing Then
                TB_CellHeartBeatInterval.Text = cc.heartBeatInterval
            Else
                TB_CellHeartBeatInterval.Text = "60"
            End If

            If cc.transmitRetryInterval IsNot Nothing Then
                TB_CellRetryInterval.Text = cc.transmitRetryInterval
            Else
                TB_CellRetryInterval.Text = "2"
            End If

            If cc.transmitOnPeriod IsNot Nothing Then
                TB_CellTxTime.Text = cc.transmitOnPeriod
            Else
                TB_CellTxTime.Text = "5"
            End If

            If cc.transmitMinimumPower IsNot Nothing Then
                TB_CellMinPwr.Text = cc.transmitMinimumPower
            Else
                TB_CellMinPwr.Text = "10"
            End If

            ' Reverses the shift made when saving, so a stored mode of 1 selects index 0 ("Always
            ' On").
            CB_TxRetryMode.SelectedIndex = cc.transmitRetryMode - 1 'since listbox index is zero based

            If cc.enableSignalEventTransmit IsNot Nothing Then
                CheckBoxTX_Events.Checked = cc.enableSignalEventTransmit
            Else
                CheckBoxTX_Events.Checked = False
            End If

            If cc.thresholdSignalEventTransmit IsNot Nothing Then
                TB_SignalTxThreshold.Text = cc.thresholdSignalEventTransmit
            Else
                TB_SignalTxThreshold.Text = ""
            End If
        End If

    End Sub
    ''' <summary>
    ''' The four items are added in mode order before displayDefaultCell runs, because it sets
    ''' SelectedIndex and needs the items to exist; modes 1 to 4 map to indexes 0 to 3.
    ''' </summary>
    Private Sub frmSetup_CellnGPS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CB_TxRetryMode.Items.Add("Always On")
        CB_TxRetryMode.Items.Add("Constant Interval")
        CB_TxRetryMode.Items.Add("Increasing Interval")
        CB_TxRetryMode.Items.Add("Exponential Interval")

        displayDefaultCell()
    End Sub
    ''' <summary>
    ''' Unlike the Get handler, this copies every property without null checks or fallbacks, and
    ''' does nothing when S.SetupCell is Nothing. Numeric values are assigned to Text directly and
    ''' rely on Visual Basic's implicit conversion to string.
    ''' </summary>
    Private Sub displayDefaultCell()

        If S.SetupCell IsNot Nothing Then
            'display the data
            TB_CellServer.Text = S.SetupCell.serverURL

            TB_CellPort.Text = S.SetupCell.serverPort.ToString

            TB_CellTopic.Text = S.SetupCell.transmitTopic

            TB_CellUser.Text = S.SetupCell.serverUsername

            TB_CellPassword.Text = S.SetupCell.serverPassword

            ckb_EnableCell.Checked = S.SetupCell.enableCell

            TB_CellHeartBeatInterval.Text = S.SetupCell.heartBeatInterval

            TB_CellRetryInterval.Text = S.SetupCell.transmitRetryInterval

            TB_CellTxTime.Text = S.SetupCell.transmitOnPeriod

            TB_CellMinPwr.Text = S.SetupCell.transmitMinimumPower

            CB_TxRetryMode.SelectedIndex = S.SetupCell.transmitRetryMode - 1 'since listbox index is zero based

            CheckBoxTX_Events.Checked = S.SetupCell.enableSignalEventTransmit

            TB_SignalTxThreshold.Text = S.SetupCell.thresholdSignalEventTransmit
        End If
    End Sub

End Class
