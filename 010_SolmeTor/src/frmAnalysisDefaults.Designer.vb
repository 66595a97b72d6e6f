<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnalysisDefaults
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
        Me.CB_AutoZero = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CB_FilterType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NUD_FilterFreq = New System.Windows.Forms.NumericUpDown()
        Me.CB_VibMeanRemoval = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CB_SRStype = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NUD_Damping = New System.Windows.Forms.NumericUpDown()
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
        Me.Label1.Text = "Auto Zero:"
        '
        'CB_AutoZero
        '
        Me.CB_AutoZero.Name = "CB_AutoZero"
        Me.CB_AutoZero.Location = New System.Drawing.Point(130, 8)
        Me.CB_AutoZero.Size = New System.Drawing.Size(150, 21)
        Me.CB_AutoZero.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(8, 38)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Soft Filter Type:"
        '
        'CB_FilterType
        '
        Me.CB_FilterType.Name = "CB_FilterType"
        Me.CB_FilterType.Location = New System.Drawing.Point(130, 35)
        Me.CB_FilterType.Size = New System.Drawing.Size(150, 21)
        Me.CB_FilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(8, 65)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Soft Filter (Hz, 0 = none):"
        '
        'NUD_FilterFreq
        '
        Me.NUD_FilterFreq.Name = "NUD_FilterFreq"
        Me.NUD_FilterFreq.Location = New System.Drawing.Point(200, 62)
        Me.NUD_FilterFreq.Size = New System.Drawing.Size(80, 20)
        Me.NUD_FilterFreq.Maximum = New Decimal(10000)
        Me.NUD_FilterFreq.Increment = New Decimal(10)
        '
        'CB_VibMeanRemoval
        '
        Me.CB_VibMeanRemoval.Name = "CB_VibMeanRemoval"
        Me.CB_VibMeanRemoval.Location = New System.Drawing.Point(130, 88)
        Me.CB_VibMeanRemoval.AutoSize = True
        Me.CB_VibMeanRemoval.Text = "Vibration Mean Removal"
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(8, 117)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "SRS Type:"
        '
        'CB_SRStype
        '
        Me.CB_SRStype.Name = "CB_SRStype"
        Me.CB_SRStype.Location = New System.Drawing.Point(130, 114)
        Me.CB_SRStype.Size = New System.Drawing.Size(150, 21)
        Me.CB_SRStype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(8, 144)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "SRS Damping:"
        '
        'NUD_Damping
        '
        Me.NUD_Damping.Name = "NUD_Damping"
        Me.NUD_Damping.Location = New System.Drawing.Point(130, 141)
        Me.NUD_Damping.Size = New System.Drawing.Size(80, 20)
        Me.NUD_Damping.DecimalPlaces = 3
        Me.NUD_Damping.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NUD_Damping.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.NUD_Damping.Maximum = New Decimal(1)
        '
        'Button1
        '
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(130, 176)
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(211, 176)
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.Text = "Cancel"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmAnalysisDefaults
        '
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(296, 210)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Process Events Defaults"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.CB_AutoZero, Me.Label2, Me.CB_FilterType, Me.Label3, Me.NUD_FilterFreq, Me.CB_VibMeanRemoval, Me.Label4, Me.CB_SRStype, Me.Label5, Me.NUD_Damping, Me.Button1, Me.Button2})
        Me.Name = "frmAnalysisDefaults"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CB_AutoZero As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CB_FilterType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NUD_FilterFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents CB_VibMeanRemoval As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CB_SRStype As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NUD_Damping As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
End Class
