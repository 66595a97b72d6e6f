<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetupGateways
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RB_General = New System.Windows.Forms.RadioButton()
        Me.RB_Shock = New System.Windows.Forms.RadioButton()
        Me.RB_ShockVib = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Gateway:"
        '
        'RB_General
        '
        Me.RB_General.Name = "RB_General"
        Me.RB_General.Location = New System.Drawing.Point(24, 34)
        Me.RB_General.AutoSize = True
        Me.RB_General.Text = "General - use the detailed setup"
        '
        'RB_Shock
        '
        Me.RB_Shock.Name = "RB_Shock"
        Me.RB_Shock.Location = New System.Drawing.Point(24, 58)
        Me.RB_Shock.AutoSize = True
        Me.RB_Shock.Text = "Shock"
        '
        'RB_ShockVib
        '
        Me.RB_ShockVib.Name = "RB_ShockVib"
        Me.RB_ShockVib.Location = New System.Drawing.Point(24, 82)
        Me.RB_ShockVib.AutoSize = True
        Me.RB_ShockVib.Text = "Shock and Vibration"
        '
        'Button1
        '
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(134, 114)
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(215, 114)
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.Text = "Cancel"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmSetupGateways
        '
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(300, 148)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Setup Gateways"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.RB_General, Me.RB_Shock, Me.RB_ShockVib, Me.Button1, Me.Button2})
        Me.Name = "frmSetupGateways"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RB_General As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Shock As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ShockVib As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
End Class
