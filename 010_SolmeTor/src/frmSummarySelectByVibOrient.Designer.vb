<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSummarySelectByVibOrient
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_SelectAll = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.btn_DeSelectAll = New System.Windows.Forms.Button()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_VibOR_FrontBack = New System.Windows.Forms.CheckBox()
        Me.CheckBox_VibOR_TopBot = New System.Windows.Forms.CheckBox()
        Me.CheckBox_VibOR_LeftRight = New System.Windows.Forms.CheckBox()
        Me.btn_Run = New System.Windows.Forms.Button()
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.CheckBox_VibOnly = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.ItemHeight = 14
        Me.ListBox1.Location = New System.Drawing.Point(8, 24)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox1.Size = New System.Drawing.Size(376, 88)
        Me.ListBox1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Event Master"
        '
        'btn_SelectAll
        '
        Me.btn_SelectAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SelectAll.Location = New System.Drawing.Point(16, 320)
        Me.btn_SelectAll.Name = "btn_SelectAll"
        Me.btn_SelectAll.Size = New System.Drawing.Size(88, 24)
        Me.btn_SelectAll.TabIndex = 27
        Me.btn_SelectAll.Text = "Select  All"
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.Location = New System.Drawing.Point(8, 168)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(128, 22)
        Me.ComboBox1.TabIndex = 3
        Me.ComboBox1.Text = "Select"
        '
        'btn_DeSelectAll
        '
        Me.btn_DeSelectAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DeSelectAll.Location = New System.Drawing.Point(104, 320)
        Me.btn_DeSelectAll.Name = "btn_DeSelectAll"
        Me.btn_DeSelectAll.Size = New System.Drawing.Size(88, 24)
        Me.btn_DeSelectAll.TabIndex = 28
        Me.btn_DeSelectAll.Text = "DeSelect  All"
        '
        'Btn_Close
        '
        Me.Btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Close.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Close.Location = New System.Drawing.Point(328, 320)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(56, 24)
        Me.Btn_Close.TabIndex = 29
        Me.Btn_Close.Text = "Close"
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(16, 120)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(152, 18)
        Me.CheckBox1.TabIndex = 1
        Me.CheckBox1.Text = "Signal Triggered Events"
        '
        'CheckBox2
        '
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(16, 136)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(152, 18)
        Me.CheckBox2.TabIndex = 2
        Me.CheckBox2.Text = "Timer Triggered Events"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CheckBox_VibOR_FrontBack)
        Me.GroupBox5.Controls.Add(Me.CheckBox_VibOR_TopBot)
        Me.GroupBox5.Controls.Add(Me.CheckBox_VibOR_LeftRight)
        Me.GroupBox5.Location = New System.Drawing.Point(32, 215)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(267, 79)
        Me.GroupBox5.TabIndex = 38
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Orientations"
        '
        'CheckBox_VibOR_FrontBack
        '
        Me.CheckBox_VibOR_FrontBack.Location = New System.Drawing.Point(16, 40)
        Me.CheckBox_VibOR_FrontBack.Name = "CheckBox_VibOR_FrontBack"
        Me.CheckBox_VibOR_FrontBack.Size = New System.Drawing.Size(128, 16)
        Me.CheckBox_VibOR_FrontBack.TabIndex = 30
        Me.CheckBox_VibOR_FrontBack.Text = "Front / Back"
        '
        'CheckBox_VibOR_TopBot
        '
        Me.CheckBox_VibOR_TopBot.Location = New System.Drawing.Point(16, 24)
        Me.CheckBox_VibOR_TopBot.Name = "CheckBox_VibOR_TopBot"
        Me.CheckBox_VibOR_TopBot.Size = New System.Drawing.Size(128, 16)
        Me.CheckBox_VibOR_TopBot.TabIndex = 29
        Me.CheckBox_VibOR_TopBot.Text = "Top / Bottom"
        '
        'CheckBox_VibOR_LeftRight
        '
        Me.CheckBox_VibOR_LeftRight.Location = New System.Drawing.Point(16, 56)
        Me.CheckBox_VibOR_LeftRight.Name = "CheckBox_VibOR_LeftRight"
        Me.CheckBox_VibOR_LeftRight.Size = New System.Drawing.Size(128, 17)
        Me.CheckBox_VibOR_LeftRight.TabIndex = 32
        Me.CheckBox_VibOR_LeftRight.Text = "Left / Right"
        '
        'btn_Run
        '
        Me.btn_Run.Enabled = False
        Me.btn_Run.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Run.Location = New System.Drawing.Point(328, 271)
        Me.btn_Run.Name = "btn_Run"
        Me.btn_Run.Size = New System.Drawing.Size(56, 24)
        Me.btn_Run.TabIndex = 26
        Me.btn_Run.Text = "Run"
        '
        'CheckBox_VibOnly
        '
        Me.CheckBox_VibOnly.Checked = True
        Me.CheckBox_VibOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_VibOnly.Location = New System.Drawing.Point(239, 172)
        Me.CheckBox_VibOnly.Name = "CheckBox_VibOnly"
        Me.CheckBox_VibOnly.Size = New System.Drawing.Size(128, 18)
        Me.CheckBox_VibOnly.TabIndex = 39
        Me.CheckBox_VibOnly.Text = "Vib Events Only"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(232, 155)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 14)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Event Type:"
        '
        'frmSummarySelectByVibOrient
        '
        Me.AcceptButton = Me.btn_Run
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Btn_Close
        Me.ClientSize = New System.Drawing.Size(398, 353)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CheckBox_VibOnly)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.btn_Run)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.btn_DeSelectAll)
        Me.Controls.Add(Me.btn_SelectAll)
        Me.Controls.Add(Me.ComboBox1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSummarySelectByVibOrient"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Summary Selection by Vibration Orientation"
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_SelectAll As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents btn_DeSelectAll As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
    Friend WithEvents btn_Run As System.Windows.Forms.Button
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_VibOR_FrontBack As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_VibOR_TopBot As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_VibOnly As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_VibOR_LeftRight As System.Windows.Forms.CheckBox
End Class
