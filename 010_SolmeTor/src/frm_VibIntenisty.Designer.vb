<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_VibIntenisty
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
        Me.NUD_CPS = New System.Windows.Forms.NumericUpDown()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Vibration intensity, % at or below:"
        '
        'NUD_CPS
        '
        Me.NUD_CPS.Name = "NUD_CPS"
        Me.NUD_CPS.Location = New System.Drawing.Point(200, 8)
        Me.NUD_CPS.Size = New System.Drawing.Size(70, 20)
        Me.NUD_CPS.DecimalPlaces = 1
        Me.NUD_CPS.Maximum = New Decimal(100)
        '
        'Button1
        '
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(114, 40)
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.Text = "OK"
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        '
        'Button2
        '
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(195, 40)
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.Text = "Cancel"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frm_VibIntenisty
        '
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(280, 74)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vibration Intensity"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.NUD_CPS, Me.Button1, Me.Button2})
        Me.Name = "frm_VibIntenisty"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NUD_CPS As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
