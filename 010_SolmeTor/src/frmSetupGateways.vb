''' <summary>
''' Picks the gateway (a preset setup made from a few entries) for TargetInstrument. Shock and
''' Shock and Vibration open their own form for the entries; on OK the preset replaces the setup
''' (S.DecodeGateway). General keeps the detailed setup.
''' </summary>
Public Class frmSetupGateways

    Public TargetInstrument As Integer

    Private Sub frmSetupGateways_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case S.Gateways.GatewayInUse
            Case SaverXHardware.Setup_Gateways.Gateway.Shock
                RB_Shock.Checked = True
            Case SaverXHardware.Setup_Gateways.Gateway.Shock_Vib
                RB_ShockVib.Checked = True
            Case Else
                RB_General.Checked = True
        End Select

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Setup/Gateways/Setup_Gateways.htm")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Result As DialogResult = Windows.Forms.DialogResult.OK

        If RB_General.Checked Then
            S.Gateways.GatewayInUse = SaverXHardware.Setup_Gateways.Gateway.General
        Else
            Dim f As Form
            If RB_Shock.Checked Then
                Dim fs As New frmGatewayShock
                fs.TargetInstrument = TargetInstrument
                f = fs
            Else
                Dim fv As New frmGatewayShockVib
                fv.TargetInstrument = TargetInstrument
                f = fv
            End If
            Result = f.ShowDialog(Me)
            If Result = Windows.Forms.DialogResult.OK Then
                ' The memory size as frmSetup passes it to SaverX_EventsPossible.
                Dim MemK As Integer = IStatus.FlashMem_Size
                If MemK = &H1400000 Then MemK = 0
                MemK = CInt(MemK * 16384 / 1024)
                S.DecodeGateway(TargetInstrument, MemK, ReservedBinSize)
            End If
        End If

        If Result = Windows.Forms.DialogResult.OK Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
