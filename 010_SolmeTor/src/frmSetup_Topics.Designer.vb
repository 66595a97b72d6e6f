<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup_Topics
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
        Me.TB_URL = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NUD_Port = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TB_User = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TB_Password = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DGV_Topics = New System.Windows.Forms.DataGridView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DGV_Units = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Server URL:"
        '
        'TB_URL
        '
        Me.TB_URL.Name = "TB_URL"
        Me.TB_URL.Location = New System.Drawing.Point(100, 8)
        Me.TB_URL.Size = New System.Drawing.Size(356, 20)
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(8, 37)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Server Port:"
        '
        'NUD_Port
        '
        Me.NUD_Port.Name = "NUD_Port"
        Me.NUD_Port.Location = New System.Drawing.Point(100, 34)
        Me.NUD_Port.Size = New System.Drawing.Size(80, 20)
        Me.NUD_Port.Maximum = New Decimal(65535)
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(8, 63)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "User Name:"
        '
        'TB_User
        '
        Me.TB_User.Name = "TB_User"
        Me.TB_User.Location = New System.Drawing.Point(100, 60)
        Me.TB_User.Size = New System.Drawing.Size(220, 20)
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(8, 89)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Password:"
        '
        'TB_Password
        '
        Me.TB_Password.Name = "TB_Password"
        Me.TB_Password.Location = New System.Drawing.Point(100, 86)
        Me.TB_Password.Size = New System.Drawing.Size(220, 20)
        Me.TB_Password.UseSystemPasswordChar = True
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(8, 116)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "Topics:"
        '
        'DGV_Topics
        '
        Me.DGV_Topics.Name = "DGV_Topics"
        Me.DGV_Topics.Location = New System.Drawing.Point(8, 134)
        Me.DGV_Topics.Size = New System.Drawing.Size(220, 150)
        Me.DGV_Topics.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        '
        'Label6
        '
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(236, 116)
        Me.Label6.AutoSize = True
        Me.Label6.Text = "Monitored Units:"
        '
        'DGV_Units
        '
        Me.DGV_Units.Name = "DGV_Units"
        Me.DGV_Units.Location = New System.Drawing.Point(236, 134)
        Me.DGV_Units.Size = New System.Drawing.Size(220, 150)
        Me.DGV_Units.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        '
        'Button1
        '
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(300, 296)
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(381, 296)
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.Text = "Cancel"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmSetup_Topics
        '
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(464, 330)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Network Server Info"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.TB_URL, Me.Label2, Me.NUD_Port, Me.Label3, Me.TB_User, Me.Label4, Me.TB_Password, Me.Label5, Me.DGV_Topics, Me.Label6, Me.DGV_Units, Me.Button1, Me.Button2})
        Me.Name = "frmSetup_Topics"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TB_URL As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NUD_Port As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TB_User As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TB_Password As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DGV_Topics As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DGV_Units As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
