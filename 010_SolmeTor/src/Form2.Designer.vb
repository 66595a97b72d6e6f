<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btn_GetCfgCell = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ckb_EnableCell = New System.Windows.Forms.CheckBox()
        Me.CB_TxRetryMode = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TB_CellSimApn = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TB_SignalTxThreshold = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TB_CellServer = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TB_CellMinPwr = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TB_CellTxTime = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TB_CellRetryInterval = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.CheckBoxTX_Events = New System.Windows.Forms.CheckBox()
        Me.TB_CellHeartBeatInterval = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TB_CellPassword = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TB_CellUser = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TB_CellTopic = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TB_CellPort = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupBoxGPS = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rb_syncSaverClockToGPS_true = New System.Windows.Forms.RadioButton()
        Me.rb_syncSaverClockToGPS_false = New System.Windows.Forms.RadioButton()
        Me.ckb_UseExternalGPS = New System.Windows.Forms.CheckBox()
        Me.TB_MinSampleQuality = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TB_GpsSampleInterval = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_MinSamplePwr = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TB_GpsSamplePeriod = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.ckb_EnableGPS = New System.Windows.Forms.CheckBox()
        Me.btn_SetCfgCell = New System.Windows.Forms.Button()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBoxGPS.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_GetCfgCell
        '
        Me.btn_GetCfgCell.Location = New System.Drawing.Point(666, 429)
        Me.btn_GetCfgCell.Name = "btn_GetCfgCell"
        Me.btn_GetCfgCell.Size = New System.Drawing.Size(182, 50)
        Me.btn_GetCfgCell.TabIndex = 0
        Me.btn_GetCfgCell.Text = "Get Cell Config"
        Me.btn_GetCfgCell.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ckb_EnableCell)
        Me.GroupBox3.Controls.Add(Me.CB_TxRetryMode)
        Me.GroupBox3.Controls.Add(Me.Label39)
        Me.GroupBox3.Controls.Add(Me.TB_CellSimApn)
        Me.GroupBox3.Controls.Add(Me.Label38)
        Me.GroupBox3.Controls.Add(Me.TB_SignalTxThreshold)
        Me.GroupBox3.Controls.Add(Me.Label37)
        Me.GroupBox3.Controls.Add(Me.TB_CellServer)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.TB_CellMinPwr)
        Me.GroupBox3.Controls.Add(Me.Label36)
        Me.GroupBox3.Controls.Add(Me.TB_CellTxTime)
        Me.GroupBox3.Controls.Add(Me.Label35)
        Me.GroupBox3.Controls.Add(Me.TB_CellRetryInterval)
        Me.GroupBox3.Controls.Add(Me.Label34)
        Me.GroupBox3.Controls.Add(Me.CheckBoxTX_Events)
        Me.GroupBox3.Controls.Add(Me.TB_CellHeartBeatInterval)
        Me.GroupBox3.Controls.Add(Me.Label33)
        Me.GroupBox3.Controls.Add(Me.TB_CellPassword)
        Me.GroupBox3.Controls.Add(Me.Label32)
        Me.GroupBox3.Controls.Add(Me.TB_CellUser)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.TB_CellTopic)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.TB_CellPort)
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(394, 53)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(326, 324)
        Me.GroupBox3.TabIndex = 83
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Cell Config"
        '
        'ckb_EnableCell
        '
        Me.ckb_EnableCell.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckb_EnableCell.Location = New System.Drawing.Point(83, 125)
        Me.ckb_EnableCell.Name = "ckb_EnableCell"
        Me.ckb_EnableCell.Size = New System.Drawing.Size(146, 16)
        Me.ckb_EnableCell.TabIndex = 97
        Me.ckb_EnableCell.Text = "Enable Cell Modem"
        '
        'CB_TxRetryMode
        '
        Me.CB_TxRetryMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_TxRetryMode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_TxRetryMode.Location = New System.Drawing.Point(83, 212)
        Me.CB_TxRetryMode.Name = "CB_TxRetryMode"
        Me.CB_TxRetryMode.Size = New System.Drawing.Size(157, 22)
        Me.CB_TxRetryMode.TabIndex = 95
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.SystemColors.Control
        Me.Label39.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(6, 212)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(76, 20)
        Me.Label39.TabIndex = 96
        Me.Label39.Text = "Retry Mode:"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_CellSimApn
        '
        Me.TB_CellSimApn.Location = New System.Drawing.Point(83, 285)
        Me.TB_CellSimApn.MaxLength = 20
        Me.TB_CellSimApn.Name = "TB_CellSimApn"
        Me.TB_CellSimApn.Size = New System.Drawing.Size(157, 20)
        Me.TB_CellSimApn.TabIndex = 93
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(6, 285)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(76, 20)
        Me.Label38.TabIndex = 94
        Me.Label38.Text = "Cell SIM APN:"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_SignalTxThreshold
        '
        Me.TB_SignalTxThreshold.Location = New System.Drawing.Point(245, 247)
        Me.TB_SignalTxThreshold.MaxLength = 20
        Me.TB_SignalTxThreshold.Name = "TB_SignalTxThreshold"
        Me.TB_SignalTxThreshold.Size = New System.Drawing.Size(75, 20)
        Me.TB_SignalTxThreshold.TabIndex = 91
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(150, 248)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(94, 20)
        Me.Label37.TabIndex = 92
        Me.Label37.Text = "Sig Evt Treshold:"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_CellServer
        '
        Me.TB_CellServer.Location = New System.Drawing.Point(83, 17)
        Me.TB_CellServer.MaxLength = 20
        Me.TB_CellServer.Name = "TB_CellServer"
        Me.TB_CellServer.Size = New System.Drawing.Size(237, 20)
        Me.TB_CellServer.TabIndex = 73
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(12, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 20)
        Me.Label13.TabIndex = 74
        Me.Label13.Text = "Server URL:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_CellMinPwr
        '
        Me.TB_CellMinPwr.Location = New System.Drawing.Point(245, 184)
        Me.TB_CellMinPwr.MaxLength = 20
        Me.TB_CellMinPwr.Name = "TB_CellMinPwr"
        Me.TB_CellMinPwr.Size = New System.Drawing.Size(75, 20)
        Me.TB_CellMinPwr.TabIndex = 89
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(168, 184)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(76, 20)
        Me.Label36.TabIndex = 90
        Me.Label36.Text = "Min Tx Pwr:"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_CellTxTime
        '
        Me.TB_CellTxTime.Location = New System.Drawing.Point(83, 184)
        Me.TB_CellTxTime.MaxLength = 20
        Me.TB_CellTxTime.Name = "TB_CellTxTime"
        Me.TB_CellTxTime.Size = New System.Drawing.Size(81, 20)
        Me.TB_CellTxTime.TabIndex = 87
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(6, 184)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(76, 20)
        Me.Label35.TabIndex = 88
        Me.Label35.Text = "Max Tx Time:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_CellRetryInterval
        '
        Me.TB_CellRetryInterval.Location = New System.Drawing.Point(245, 158)
        Me.TB_CellRetryInterval.MaxLength = 20
        Me.TB_CellRetryInterval.Name = "TB_CellRetryInterval"
        Me.TB_CellRetryInterval.Size = New System.Drawing.Size(75, 20)
        Me.TB_CellRetryInterval.TabIndex = 85
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(168, 158)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(76, 20)
        Me.Label34.TabIndex = 86
        Me.Label34.Text = "Tx Retry Int:"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxTX_Events
        '
        Me.CheckBoxTX_Events.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxTX_Events.Location = New System.Drawing.Point(10, 250)
        Me.CheckBoxTX_Events.Name = "CheckBoxTX_Events"
        Me.CheckBoxTX_Events.Size = New System.Drawing.Size(146, 16)
        Me.CheckBoxTX_Events.TabIndex = 33
        Me.CheckBoxTX_Events.Text = "Transmit Signal Events"
        '
        'TB_CellHeartBeatInterval
        '
        Me.TB_CellHeartBeatInterval.Location = New System.Drawing.Point(83, 158)
        Me.TB_CellHeartBeatInterval.MaxLength = 20
        Me.TB_CellHeartBeatInterval.Name = "TB_CellHeartBeatInterval"
        Me.TB_CellHeartBeatInterval.Size = New System.Drawing.Size(81, 20)
        Me.TB_CellHeartBeatInterval.TabIndex = 83
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(6, 158)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(76, 20)
        Me.Label33.TabIndex = 84
        Me.Label33.Text = "Heartbeat Int:"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_CellPassword
        '
        Me.TB_CellPassword.Location = New System.Drawing.Point(239, 95)
        Me.TB_CellPassword.MaxLength = 20
        Me.TB_CellPassword.Name = "TB_CellPassword"
        Me.TB_CellPassword.Size = New System.Drawing.Size(81, 20)
        Me.TB_CellPassword.TabIndex = 81
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(171, 95)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(65, 20)
        Me.Label32.TabIndex = 82
        Me.Label32.Text = "Password:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_CellUser
        '
        Me.TB_CellUser.Location = New System.Drawing.Point(83, 95)
        Me.TB_CellUser.MaxLength = 20
        Me.TB_CellUser.Name = "TB_CellUser"
        Me.TB_CellUser.Size = New System.Drawing.Size(81, 20)
        Me.TB_CellUser.TabIndex = 79
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(12, 95)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(65, 20)
        Me.Label31.TabIndex = 80
        Me.Label31.Text = "User:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_CellTopic
        '
        Me.TB_CellTopic.Location = New System.Drawing.Point(83, 69)
        Me.TB_CellTopic.MaxLength = 20
        Me.TB_CellTopic.Name = "TB_CellTopic"
        Me.TB_CellTopic.Size = New System.Drawing.Size(237, 20)
        Me.TB_CellTopic.TabIndex = 77
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(12, 69)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(65, 20)
        Me.Label30.TabIndex = 78
        Me.Label30.Text = "Topic:"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_CellPort
        '
        Me.TB_CellPort.Location = New System.Drawing.Point(83, 44)
        Me.TB_CellPort.MaxLength = 20
        Me.TB_CellPort.Name = "TB_CellPort"
        Me.TB_CellPort.Size = New System.Drawing.Size(70, 20)
        Me.TB_CellPort.TabIndex = 75
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(28, 44)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(49, 20)
        Me.Label29.TabIndex = 76
        Me.Label29.Text = "Port:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBoxGPS
        '
        Me.GroupBoxGPS.Controls.Add(Me.GroupBox4)
        Me.GroupBoxGPS.Controls.Add(Me.ckb_UseExternalGPS)
        Me.GroupBoxGPS.Controls.Add(Me.TB_MinSampleQuality)
        Me.GroupBoxGPS.Controls.Add(Me.Label42)
        Me.GroupBoxGPS.Controls.Add(Me.TB_GpsSampleInterval)
        Me.GroupBoxGPS.Controls.Add(Me.Label2)
        Me.GroupBoxGPS.Controls.Add(Me.TB_MinSamplePwr)
        Me.GroupBoxGPS.Controls.Add(Me.Label40)
        Me.GroupBoxGPS.Controls.Add(Me.TB_GpsSamplePeriod)
        Me.GroupBoxGPS.Controls.Add(Me.Label41)
        Me.GroupBoxGPS.Controls.Add(Me.ckb_EnableGPS)
        Me.GroupBoxGPS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxGPS.Location = New System.Drawing.Point(85, 53)
        Me.GroupBoxGPS.Name = "GroupBoxGPS"
        Me.GroupBoxGPS.Size = New System.Drawing.Size(244, 220)
        Me.GroupBoxGPS.TabIndex = 84
        Me.GroupBoxGPS.TabStop = False
        Me.GroupBoxGPS.Text = "GPS Config"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rb_syncSaverClockToGPS_true)
        Me.GroupBox4.Controls.Add(Me.rb_syncSaverClockToGPS_false)
        Me.GroupBox4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(14, 170)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(221, 40)
        Me.GroupBox4.TabIndex = 102
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Synchronize Clock to GPS:"
        '
        'rb_syncSaverClockToGPS_true
        '
        Me.rb_syncSaverClockToGPS_true.AutoSize = True
        Me.rb_syncSaverClockToGPS_true.Location = New System.Drawing.Point(65, 20)
        Me.rb_syncSaverClockToGPS_true.Name = "rb_syncSaverClockToGPS_true"
        Me.rb_syncSaverClockToGPS_true.Size = New System.Drawing.Size(47, 18)
        Me.rb_syncSaverClockToGPS_true.TabIndex = 100
        Me.rb_syncSaverClockToGPS_true.TabStop = True
        Me.rb_syncSaverClockToGPS_true.Text = "True"
        Me.rb_syncSaverClockToGPS_true.UseVisualStyleBackColor = True
        '
        'rb_syncSaverClockToGPS_false
        '
        Me.rb_syncSaverClockToGPS_false.AutoSize = True
        Me.rb_syncSaverClockToGPS_false.Location = New System.Drawing.Point(135, 20)
        Me.rb_syncSaverClockToGPS_false.Name = "rb_syncSaverClockToGPS_false"
        Me.rb_syncSaverClockToGPS_false.Size = New System.Drawing.Size(51, 18)
        Me.rb_syncSaverClockToGPS_false.TabIndex = 101
        Me.rb_syncSaverClockToGPS_false.TabStop = True
        Me.rb_syncSaverClockToGPS_false.Text = "False"
        Me.rb_syncSaverClockToGPS_false.UseVisualStyleBackColor = True
        '
        'ckb_UseExternalGPS
        '
        Me.ckb_UseExternalGPS.BackColor = System.Drawing.SystemColors.Control
        Me.ckb_UseExternalGPS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckb_UseExternalGPS.Location = New System.Drawing.Point(149, 25)
        Me.ckb_UseExternalGPS.Name = "ckb_UseExternalGPS"
        Me.ckb_UseExternalGPS.Size = New System.Drawing.Size(95, 16)
        Me.ckb_UseExternalGPS.TabIndex = 99
        Me.ckb_UseExternalGPS.Text = "Use External GPS"
        Me.ckb_UseExternalGPS.UseVisualStyleBackColor = False
        '
        'TB_MinSampleQuality
        '
        Me.TB_MinSampleQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TB_MinSampleQuality.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_MinSampleQuality.Location = New System.Drawing.Point(146, 137)
        Me.TB_MinSampleQuality.Name = "TB_MinSampleQuality"
        Me.TB_MinSampleQuality.Size = New System.Drawing.Size(85, 22)
        Me.TB_MinSampleQuality.TabIndex = 97
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.SystemColors.Control
        Me.Label42.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(21, 140)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(124, 16)
        Me.Label42.TabIndex = 98
        Me.Label42.Text = "Min Sample Quality:"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_GpsSampleInterval
        '
        Me.TB_GpsSampleInterval.Location = New System.Drawing.Point(146, 54)
        Me.TB_GpsSampleInterval.MaxLength = 20
        Me.TB_GpsSampleInterval.Name = "TB_GpsSampleInterval"
        Me.TB_GpsSampleInterval.Size = New System.Drawing.Size(85, 20)
        Me.TB_GpsSampleInterval.TabIndex = 83
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(21, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 16)
        Me.Label2.TabIndex = 84
        Me.Label2.Text = "GPS Sample Interval:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_MinSamplePwr
        '
        Me.TB_MinSamplePwr.Location = New System.Drawing.Point(146, 111)
        Me.TB_MinSamplePwr.MaxLength = 20
        Me.TB_MinSamplePwr.Name = "TB_MinSamplePwr"
        Me.TB_MinSamplePwr.Size = New System.Drawing.Size(85, 20)
        Me.TB_MinSamplePwr.TabIndex = 87
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(21, 111)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(124, 16)
        Me.Label40.TabIndex = 88
        Me.Label40.Text = "Min Sample Power:"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TB_GpsSamplePeriod
        '
        Me.TB_GpsSamplePeriod.Location = New System.Drawing.Point(146, 86)
        Me.TB_GpsSamplePeriod.MaxLength = 20
        Me.TB_GpsSamplePeriod.Name = "TB_GpsSamplePeriod"
        Me.TB_GpsSamplePeriod.Size = New System.Drawing.Size(85, 20)
        Me.TB_GpsSamplePeriod.TabIndex = 85
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(6, 88)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(139, 16)
        Me.Label41.TabIndex = 86
        Me.Label41.Text = "Max GPS Sample Time:"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ckb_EnableGPS
        '
        Me.ckb_EnableGPS.BackColor = System.Drawing.SystemColors.Control
        Me.ckb_EnableGPS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckb_EnableGPS.Location = New System.Drawing.Point(29, 25)
        Me.ckb_EnableGPS.Name = "ckb_EnableGPS"
        Me.ckb_EnableGPS.Size = New System.Drawing.Size(97, 16)
        Me.ckb_EnableGPS.TabIndex = 39
        Me.ckb_EnableGPS.Text = "GPS Enable"
        Me.ckb_EnableGPS.UseVisualStyleBackColor = False
        '
        'btn_SetCfgCell
        '
        Me.btn_SetCfgCell.Location = New System.Drawing.Point(428, 441)
        Me.btn_SetCfgCell.Name = "btn_SetCfgCell"
        Me.btn_SetCfgCell.Size = New System.Drawing.Size(119, 37)
        Me.btn_SetCfgCell.TabIndex = 85
        Me.btn_SetCfgCell.Text = "Set Cell Config"
        Me.btn_SetCfgCell.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 527)
        Me.Controls.Add(Me.btn_SetCfgCell)
        Me.Controls.Add(Me.GroupBoxGPS)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btn_GetCfgCell)
        Me.Name = "Form2"
        Me.Text = "Form2"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBoxGPS.ResumeLayout(False)
        Me.GroupBoxGPS.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_GetCfgCell As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ckb_EnableCell As System.Windows.Forms.CheckBox
    Friend WithEvents CB_TxRetryMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TB_CellSimApn As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TB_SignalTxThreshold As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TB_CellServer As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TB_CellMinPwr As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TB_CellTxTime As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TB_CellRetryInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxTX_Events As System.Windows.Forms.CheckBox
    Friend WithEvents TB_CellHeartBeatInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TB_CellPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TB_CellUser As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents TB_CellTopic As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TB_CellPort As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxGPS As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rb_syncSaverClockToGPS_true As System.Windows.Forms.RadioButton
    Friend WithEvents rb_syncSaverClockToGPS_false As System.Windows.Forms.RadioButton
    Friend WithEvents ckb_UseExternalGPS As System.Windows.Forms.CheckBox
    Friend WithEvents TB_MinSampleQuality As System.Windows.Forms.ComboBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents TB_GpsSampleInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TB_MinSamplePwr As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TB_GpsSamplePeriod As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents ckb_EnableGPS As System.Windows.Forms.CheckBox
    Friend WithEvents btn_SetCfgCell As System.Windows.Forms.Button
End Class
