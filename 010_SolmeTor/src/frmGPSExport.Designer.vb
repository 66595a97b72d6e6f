<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGPSExport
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
        Me.NUD_SideAngle = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NUD_TiltAngle = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NUD_FollowRange = New System.Windows.Forms.NumericUpDown()
        Me.CB_TopTen = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CB_Vib = New System.Windows.Forms.CheckBox()
        Me.NUD_VGainVib = New System.Windows.Forms.NumericUpDown()
        Me.CB_Shock = New System.Windows.Forms.CheckBox()
        Me.NUD_VGainShock = New System.Windows.Forms.NumericUpDown()
        Me.CB_Drop = New System.Windows.Forms.CheckBox()
        Me.NUD_VGainDrop = New System.Windows.Forms.NumericUpDown()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Side Angle (deg):"
        '
        'NUD_SideAngle
        '
        Me.NUD_SideAngle.Name = "NUD_SideAngle"
        Me.NUD_SideAngle.Location = New System.Drawing.Point(150, 8)
        Me.NUD_SideAngle.Size = New System.Drawing.Size(80, 20)
        Me.NUD_SideAngle.Maximum = New Decimal(360)
        Me.NUD_SideAngle.DecimalPlaces = 1
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(8, 37)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Tilt Angle (deg):"
        '
        'NUD_TiltAngle
        '
        Me.NUD_TiltAngle.Name = "NUD_TiltAngle"
        Me.NUD_TiltAngle.Location = New System.Drawing.Point(150, 34)
        Me.NUD_TiltAngle.Size = New System.Drawing.Size(80, 20)
        Me.NUD_TiltAngle.Maximum = New Decimal(90)
        Me.NUD_TiltAngle.DecimalPlaces = 1
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(8, 63)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Follow Range (m):"
        '
        'NUD_FollowRange
        '
        Me.NUD_FollowRange.Name = "NUD_FollowRange"
        Me.NUD_FollowRange.Location = New System.Drawing.Point(150, 60)
        Me.NUD_FollowRange.Size = New System.Drawing.Size(80, 20)
        Me.NUD_FollowRange.Maximum = New Decimal(100000)
        '
        'CB_TopTen
        '
        Me.CB_TopTen.Name = "CB_TopTen"
        Me.CB_TopTen.Location = New System.Drawing.Point(150, 86)
        Me.CB_TopTen.AutoSize = True
        Me.CB_TopTen.Text = "Top Ten Events Only"
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(8, 113)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Events"
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(150, 113)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "Vertical Gain"
        '
        'CB_Vib
        '
        Me.CB_Vib.Name = "CB_Vib"
        Me.CB_Vib.Location = New System.Drawing.Point(8, 137)
        Me.CB_Vib.AutoSize = True
        Me.CB_Vib.Text = "Vibration"
        '
        'NUD_VGainVib
        '
        Me.NUD_VGainVib.Name = "NUD_VGainVib"
        Me.NUD_VGainVib.Location = New System.Drawing.Point(150, 136)
        Me.NUD_VGainVib.Size = New System.Drawing.Size(80, 20)
        Me.NUD_VGainVib.Maximum = New Decimal(100000)
        '
        'CB_Shock
        '
        Me.CB_Shock.Name = "CB_Shock"
        Me.CB_Shock.Location = New System.Drawing.Point(8, 163)
        Me.CB_Shock.AutoSize = True
        Me.CB_Shock.Text = "Shock"
        '
        'NUD_VGainShock
        '
        Me.NUD_VGainShock.Name = "NUD_VGainShock"
        Me.NUD_VGainShock.Location = New System.Drawing.Point(150, 162)
        Me.NUD_VGainShock.Size = New System.Drawing.Size(80, 20)
        Me.NUD_VGainShock.Maximum = New Decimal(100000)
        '
        'CB_Drop
        '
        Me.CB_Drop.Name = "CB_Drop"
        Me.CB_Drop.Location = New System.Drawing.Point(8, 189)
        Me.CB_Drop.AutoSize = True
        Me.CB_Drop.Text = "Drop"
        '
        'NUD_VGainDrop
        '
        Me.NUD_VGainDrop.Name = "NUD_VGainDrop"
        Me.NUD_VGainDrop.Location = New System.Drawing.Point(150, 188)
        Me.NUD_VGainDrop.Size = New System.Drawing.Size(80, 20)
        Me.NUD_VGainDrop.Maximum = New Decimal(100000)
        '
        'Button1
        '
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(124, 222)
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.Text = "Export..."
        '
        'Button2
        '
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(205, 222)
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.Text = "Cancel"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmGPSExport
        '
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(290, 256)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GPS Export - Google Earth KML"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.NUD_SideAngle, Me.Label2, Me.NUD_TiltAngle, Me.Label3, Me.NUD_FollowRange, Me.CB_TopTen, Me.Label4, Me.Label5, Me.CB_Vib, Me.NUD_VGainVib, Me.CB_Shock, Me.NUD_VGainShock, Me.CB_Drop, Me.NUD_VGainDrop, Me.Button1, Me.Button2})
        Me.Name = "frmGPSExport"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NUD_SideAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NUD_TiltAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NUD_FollowRange As System.Windows.Forms.NumericUpDown
    Friend WithEvents CB_TopTen As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CB_Vib As System.Windows.Forms.CheckBox
    Friend WithEvents NUD_VGainVib As System.Windows.Forms.NumericUpDown
    Friend WithEvents CB_Shock As System.Windows.Forms.CheckBox
    Friend WithEvents NUD_VGainShock As System.Windows.Forms.NumericUpDown
    Friend WithEvents CB_Drop As System.Windows.Forms.CheckBox
    Friend WithEvents NUD_VGainDrop As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
