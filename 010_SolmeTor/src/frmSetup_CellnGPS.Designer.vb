<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup_CellnGPS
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup_CellnGPS))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btn_GetCfgCell = New System.Windows.Forms.Button()
        Me.btn_SetCfgCell = New System.Windows.Forms.Button()
        Me.gb_Advanced = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TB_CellPort = New System.Windows.Forms.TextBox()
        Me.TB_CellServer = New System.Windows.Forms.TextBox()
        Me.TB_CellUser = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TB_CellSimApn = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TB_CellPassword = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ckb_EnableCell = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxTX_Events = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TB_SignalTxThreshold = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cb_Advanced = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TB_CellHeartBeatInterval = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.CB_CellTopics = New System.Windows.Forms.ComboBox()
        Me.TB_CellRetryInterval = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TB_CellTxTime = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TB_CellMinPwr = New System.Windows.Forms.TextBox()
        Me.CB_TxRetryMode = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.btn_removeTopicAll = New System.Windows.Forms.Button()
        Me.btn_removeTopic = New System.Windows.Forms.Button()
        Me.btn_AddTopic = New System.Windows.Forms.Button()
        Me.GroupBoxGPS = New System.Windows.Forms.GroupBox()
        Me.ckb_syncSaverClockToGPS = New System.Windows.Forms.CheckBox()
        Me.btn_GetCfgGps = New System.Windows.Forms.Button()
        Me.btn_SetCfgGps = New System.Windows.Forms.Button()
        Me.ckb_UseExternalGPS = New System.Windows.Forms.CheckBox()
        Me.CB_MinSampleQuality = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TB_GpsSampleInterval = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_MinSamplePwr = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TB_GpsSamplePeriod = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.ckb_EnableGPS = New System.Windows.Forms.CheckBox()
        Me.btn_Exit = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.gb_Advanced.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxGPS.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Controls.Add(Me.gb_Advanced)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Controls.Add(Me.btn_removeTopicAll)
        Me.GroupBox3.Controls.Add(Me.btn_removeTopic)
        Me.GroupBox3.Controls.Add(Me.btn_AddTopic)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(630, 533)
        Me.GroupBox3.TabIndex = 82
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Cell Modem Configuration"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btn_GetCfgCell)
        Me.Panel2.Controls.Add(Me.btn_SetCfgCell)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 457)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(624, 73)
        Me.Panel2.TabIndex = 113
        '
        'btn_GetCfgCell
        '
        Me.btn_GetCfgCell.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_GetCfgCell.Location = New System.Drawing.Point(42, 11)
        Me.btn_GetCfgCell.Name = "btn_GetCfgCell"
        Me.btn_GetCfgCell.Size = New System.Drawing.Size(249, 41)
        Me.btn_GetCfgCell.TabIndex = 81
        Me.btn_GetCfgCell.Text = "Read Cell Configuration From SaverAT"
        Me.ToolTip1.SetToolTip(Me.btn_GetCfgCell, "Reads the Cell Configuration from the Saver AT " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "device and fills in the appropriate fields on the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "form with the information")
        '
        'btn_SetCfgCell
        '
        Me.btn_SetCfgCell.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SetCfgCell.Location = New System.Drawing.Point(299, 11)
        Me.btn_SetCfgCell.Name = "btn_SetCfgCell"
        Me.btn_SetCfgCell.Size = New System.Drawing.Size(249, 41)
        Me.btn_SetCfgCell.TabIndex = 83
        Me.btn_SetCfgCell.Text = "Write Cell Configuration To SaverAT"
        Me.ToolTip1.SetToolTip(Me.btn_SetCfgCell, "Takes the specified Cell Configuration and writes it to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the Saver AT device")
        '
        'gb_Advanced
        '
        Me.gb_Advanced.Controls.Add(Me.Label1)
        Me.gb_Advanced.Controls.Add(Me.Label13)
        Me.gb_Advanced.Controls.Add(Me.Label29)
        Me.gb_Advanced.Controls.Add(Me.TB_CellPort)
        Me.gb_Advanced.Controls.Add(Me.TB_CellServer)
        Me.gb_Advanced.Controls.Add(Me.TB_CellUser)
        Me.gb_Advanced.Controls.Add(Me.Label31)
        Me.gb_Advanced.Controls.Add(Me.Label32)
        Me.gb_Advanced.Controls.Add(Me.TB_CellSimApn)
        Me.gb_Advanced.Controls.Add(Me.Label38)
        Me.gb_Advanced.Controls.Add(Me.TB_CellPassword)
        Me.gb_Advanced.Dock = System.Windows.Forms.DockStyle.Top
        Me.gb_Advanced.Location = New System.Drawing.Point(3, 279)
        Me.gb_Advanced.Name = "gb_Advanced"
        Me.gb_Advanced.Size = New System.Drawing.Size(624, 178)
        Me.gb_Advanced.TabIndex = 87
        Me.gb_Advanced.TabStop = False
        Me.gb_Advanced.Text = "Saver AT Server Settings"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.875!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(18, 18)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(416, 33)
        Me.Label1.TabIndex = 95
        Me.Label1.Text = "WARNING: Modifiying these settings may break the cell communication feature! Do n" & _
    "ot change these values unless absolutely sure... "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(15, 97)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 20)
        Me.Label13.TabIndex = 74
        Me.Label13.Text = "Server URL:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label13, "URL for the MQTT server that the Saver AT " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "device will use when transmitting data. Thi" & _
                "s " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "should only be changed if you are not using " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the Galletro provided d" & _
                "efault MQTT server.")
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(386, 96)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(77, 20)
        Me.Label29.TabIndex = 76
        Me.Label29.Text = "Server Port:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label29, "TCP/IP Port on the MQTT server that the Saver " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "AT device will use when transmitting data. " & _
                "This " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "should only be changed if you are not using " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the Galletro pr" & _
                "ovided default MQTT server.")
        '
        'TB_CellPort
        '
        Me.TB_CellPort.Location = New System.Drawing.Point(466, 96)
        Me.TB_CellPort.MaxLength = 20
        Me.TB_CellPort.Name = "TB_CellPort"
        Me.TB_CellPort.Size = New System.Drawing.Size(64, 20)
        Me.TB_CellPort.TabIndex = 75
        Me.ToolTip1.SetToolTip(Me.TB_CellPort, "TCP/IP Port on the MQTT server that the Saver " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "AT device will use when transmitting data. " & _
                "This " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "should only be changed if you are not using " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the Galletro pr" & _
                "ovided default MQTT server.")
        '
        'TB_CellServer
        '
        Me.TB_CellServer.Location = New System.Drawing.Point(98, 97)
        Me.TB_CellServer.MaxLength = 20
        Me.TB_CellServer.Name = "TB_CellServer"
        Me.TB_CellServer.Size = New System.Drawing.Size(265, 20)
        Me.TB_CellServer.TabIndex = 73
        Me.ToolTip1.SetToolTip(Me.TB_CellServer, "URL for the MQTT server that the Saver AT " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "device will use when transmitting data. Thi" & _
                "s " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "should only be changed if you are not using " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the Galletro provided d" & _
                "efault MQTT server.")
        '
        'TB_CellUser
        '
        Me.TB_CellUser.Location = New System.Drawing.Point(98, 65)
        Me.TB_CellUser.MaxLength = 20
        Me.TB_CellUser.Name = "TB_CellUser"
        Me.TB_CellUser.Size = New System.Drawing.Size(148, 20)
        Me.TB_CellUser.TabIndex = 79
        Me.ToolTip1.SetToolTip(Me.TB_CellUser, "Username needed for the Saver AT device " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to log onto the MQTT server. This should " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "only be changed if you a" & _
                "re not using the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Galletro provided default MQTT server")
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(15, 65)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(77, 20)
        Me.Label31.TabIndex = 80
        Me.Label31.Text = "User Name:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label31, "Username needed for the Saver AT device " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to log onto the MQTT server. This should " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "only be changed if you a" & _
                "re not using the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Galletro provided default MQTT server")
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(312, 65)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(65, 20)
        Me.Label32.TabIndex = 82
        Me.Label32.Text = "Password:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label32, "Password needed for the Saver AT device " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to log onto the MQTT server. This should " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "only be changed if you a" & _
                "re not using the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Galletro provided default MQTT server")
        '
        'TB_CellSimApn
        '
        Me.TB_CellSimApn.Location = New System.Drawing.Point(98, 140)
        Me.TB_CellSimApn.MaxLength = 20
        Me.TB_CellSimApn.Name = "TB_CellSimApn"
        Me.TB_CellSimApn.Size = New System.Drawing.Size(265, 20)
        Me.TB_CellSimApn.TabIndex = 93
        Me.ToolTip1.SetToolTip(Me.TB_CellSimApn, resources.GetString("TB_CellSimApn.ToolTip"))
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(15, 140)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(77, 20)
        Me.Label38.TabIndex = 94
        Me.Label38.Text = "Network APN:"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label38, resources.GetString("Label38.ToolTip"))
        '
        'TB_CellPassword
        '
        Me.TB_CellPassword.Location = New System.Drawing.Point(382, 65)
        Me.TB_CellPassword.MaxLength = 20
        Me.TB_CellPassword.Name = "TB_CellPassword"
        Me.TB_CellPassword.Size = New System.Drawing.Size(148, 20)
        Me.TB_CellPassword.TabIndex = 81
        Me.ToolTip1.SetToolTip(Me.TB_CellPassword, "Password needed for the Saver AT device " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to log onto the MQTT server. This should " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "only be changed if you a" & _
                "re not using the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Galletro provided default MQTT server")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ckb_EnableCell)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Label30)
        Me.Panel1.Controls.Add(Me.cb_Advanced)
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.TB_CellHeartBeatInterval)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Controls.Add(Me.CB_CellTopics)
        Me.Panel1.Controls.Add(Me.TB_CellRetryInterval)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Controls.Add(Me.TB_CellTxTime)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.TB_CellMinPwr)
        Me.Panel1.Controls.Add(Me.CB_TxRetryMode)
        Me.Panel1.Controls.Add(Me.Label39)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(624, 263)
        Me.Panel1.TabIndex = 112
        '
        'ckb_EnableCell
        '
        Me.ckb_EnableCell.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckb_EnableCell.Location = New System.Drawing.Point(17, 13)
        Me.ckb_EnableCell.Name = "ckb_EnableCell"
        Me.ckb_EnableCell.Size = New System.Drawing.Size(146, 16)
        Me.ckb_EnableCell.TabIndex = 97
        Me.ckb_EnableCell.Text = "Enable Cell Modem"
        Me.ToolTip1.SetToolTip(Me.ckb_EnableCell, resources.GetString("ckb_EnableCell.ToolTip"))
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxTX_Events)
        Me.GroupBox1.Controls.Add(Me.Label37)
        Me.GroupBox1.Controls.Add(Me.TB_SignalTxThreshold)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(299, 42)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(310, 175)
        Me.GroupBox1.TabIndex = 111
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Data Sent/Received On The Cell Network"
        '
        'CheckBoxTX_Events
        '
        Me.CheckBoxTX_Events.AutoSize = True
        Me.CheckBoxTX_Events.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxTX_Events.Location = New System.Drawing.Point(14, 28)
        Me.CheckBoxTX_Events.Name = "CheckBoxTX_Events"
        Me.CheckBoxTX_Events.Size = New System.Drawing.Size(285, 102)
        Me.CheckBoxTX_Events.TabIndex = 33
        Me.CheckBoxTX_Events.Text = resources.GetString("CheckBoxTX_Events.Text")
        Me.ToolTip1.SetToolTip(Me.CheckBoxTX_Events, "Checking this will allow signal events " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " where the Peak G of the signal event" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "exceeds the threshold set to be " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "transmitted by the cell modem.")
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(3, 144)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(152, 18)
        Me.Label37.TabIndex = 92
        Me.Label37.Text = "Signal Event Threshold (G)"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label37, resources.GetString("Label37.ToolTip"))
        '
        'TB_SignalTxThreshold
        '
        Me.TB_SignalTxThreshold.Location = New System.Drawing.Point(158, 144)
        Me.TB_SignalTxThreshold.MaxLength = 20
        Me.TB_SignalTxThreshold.Name = "TB_SignalTxThreshold"
        Me.TB_SignalTxThreshold.Size = New System.Drawing.Size(73, 18)
        Me.TB_SignalTxThreshold.TabIndex = 91
        Me.ToolTip1.SetToolTip(Me.TB_SignalTxThreshold, resources.GetString("TB_SignalTxThreshold.ToolTip"))
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(12, 195)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(77, 20)
        Me.Label30.TabIndex = 78
        Me.Label30.Text = "Topic:"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label30, resources.GetString("Label30.ToolTip"))
        '
        'cb_Advanced
        '
        Me.cb_Advanced.AutoSize = True
        Me.cb_Advanced.Location = New System.Drawing.Point(20, 234)
        Me.cb_Advanced.Name = "cb_Advanced"
        Me.cb_Advanced.Size = New System.Drawing.Size(169, 18)
        Me.cb_Advanced.TabIndex = 110
        Me.cb_Advanced.Text = "Show Advanced Options..."
        Me.cb_Advanced.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ToolTip1.SetToolTip(Me.cb_Advanced, resources.GetString("cb_Advanced.ToolTip"))
        Me.cb_Advanced.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(14, 156)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(158, 20)
        Me.Label33.TabIndex = 84
        Me.Label33.Text = "Heartbeat Interval (s):"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label33, "Heartbeat Interval in Seconds")
        Me.Label33.Visible = False
        '
        'TB_CellHeartBeatInterval
        '
        Me.TB_CellHeartBeatInterval.Location = New System.Drawing.Point(178, 153)
        Me.TB_CellHeartBeatInterval.MaxLength = 20
        Me.TB_CellHeartBeatInterval.Name = "TB_CellHeartBeatInterval"
        Me.TB_CellHeartBeatInterval.Size = New System.Drawing.Size(98, 20)
        Me.TB_CellHeartBeatInterval.TabIndex = 83
        Me.ToolTip1.SetToolTip(Me.TB_CellHeartBeatInterval, "Heartbeat Interval in Seconds")
        Me.TB_CellHeartBeatInterval.Visible = False
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(14, 76)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(158, 20)
        Me.Label34.TabIndex = 86
        Me.Label34.Text = "Cell Retry Sleep Time (s):"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label34, resources.GetString("Label34.ToolTip"))
        '
        'CB_CellTopics
        '
        Me.CB_CellTopics.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_CellTopics.Location = New System.Drawing.Point(95, 195)
        Me.CB_CellTopics.Name = "CB_CellTopics"
        Me.CB_CellTopics.Size = New System.Drawing.Size(181, 22)
        Me.CB_CellTopics.TabIndex = 98
        Me.ToolTip1.SetToolTip(Me.CB_CellTopics, resources.GetString("CB_CellTopics.ToolTip"))
        '
        'TB_CellRetryInterval
        '
        Me.TB_CellRetryInterval.Location = New System.Drawing.Point(177, 73)
        Me.TB_CellRetryInterval.MaxLength = 20
        Me.TB_CellRetryInterval.Name = "TB_CellRetryInterval"
        Me.TB_CellRetryInterval.Size = New System.Drawing.Size(99, 20)
        Me.TB_CellRetryInterval.TabIndex = 85
        Me.ToolTip1.SetToolTip(Me.TB_CellRetryInterval, resources.GetString("TB_CellRetryInterval.ToolTip"))
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(14, 45)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(158, 20)
        Me.Label35.TabIndex = 88
        Me.Label35.Text = "Max Cell Transmit Time (s):"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label35, resources.GetString("Label35.ToolTip"))
        '
        'TB_CellTxTime
        '
        Me.TB_CellTxTime.Location = New System.Drawing.Point(178, 42)
        Me.TB_CellTxTime.MaxLength = 20
        Me.TB_CellTxTime.Name = "TB_CellTxTime"
        Me.TB_CellTxTime.Size = New System.Drawing.Size(98, 20)
        Me.TB_CellTxTime.TabIndex = 87
        Me.ToolTip1.SetToolTip(Me.TB_CellTxTime, resources.GetString("TB_CellTxTime.ToolTip"))
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(14, 102)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(158, 20)
        Me.Label36.TabIndex = 90
        Me.Label36.Text = "Minimum Power for Cell (%):"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label36, resources.GetString("Label36.ToolTip"))
        '
        'TB_CellMinPwr
        '
        Me.TB_CellMinPwr.Location = New System.Drawing.Point(177, 99)
        Me.TB_CellMinPwr.MaxLength = 20
        Me.TB_CellMinPwr.Name = "TB_CellMinPwr"
        Me.TB_CellMinPwr.Size = New System.Drawing.Size(99, 20)
        Me.TB_CellMinPwr.TabIndex = 89
        Me.ToolTip1.SetToolTip(Me.TB_CellMinPwr, resources.GetString("TB_CellMinPwr.ToolTip"))
        '
        'CB_TxRetryMode
        '
        Me.CB_TxRetryMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_TxRetryMode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_TxRetryMode.Location = New System.Drawing.Point(177, 125)
        Me.CB_TxRetryMode.Name = "CB_TxRetryMode"
        Me.CB_TxRetryMode.Size = New System.Drawing.Size(114, 22)
        Me.CB_TxRetryMode.TabIndex = 95
        Me.ToolTip1.SetToolTip(Me.CB_TxRetryMode, resources.GetString("CB_TxRetryMode.ToolTip"))
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.SystemColors.Control
        Me.Label39.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(14, 128)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(158, 20)
        Me.Label39.TabIndex = 96
        Me.Label39.Text = "Cell Transmit Retry Mode:"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label39, resources.GetString("Label39.ToolTip"))
        '
        'btn_removeTopicAll
        '
        Me.btn_removeTopicAll.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_removeTopicAll.Location = New System.Drawing.Point(649, 94)
        Me.btn_removeTopicAll.Name = "btn_removeTopicAll"
        Me.btn_removeTopicAll.Size = New System.Drawing.Size(70, 22)
        Me.btn_removeTopicAll.TabIndex = 100
        Me.btn_removeTopicAll.Text = "Remove All"
        Me.btn_removeTopicAll.Visible = False
        '
        'btn_removeTopic
        '
        Me.btn_removeTopic.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_removeTopic.Location = New System.Drawing.Point(655, 117)
        Me.btn_removeTopic.Name = "btn_removeTopic"
        Me.btn_removeTopic.Size = New System.Drawing.Size(56, 22)
        Me.btn_removeTopic.TabIndex = 99
        Me.btn_removeTopic.Text = "Remove"
        Me.btn_removeTopic.Visible = False
        '
        'btn_AddTopic
        '
        Me.btn_AddTopic.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AddTopic.Location = New System.Drawing.Point(649, 60)
        Me.btn_AddTopic.Name = "btn_AddTopic"
        Me.btn_AddTopic.Size = New System.Drawing.Size(39, 20)
        Me.btn_AddTopic.TabIndex = 87
        Me.btn_AddTopic.Text = "Add"
        '
        'GroupBoxGPS
        '
        Me.GroupBoxGPS.Controls.Add(Me.ckb_syncSaverClockToGPS)
        Me.GroupBoxGPS.Controls.Add(Me.btn_GetCfgGps)
        Me.GroupBoxGPS.Controls.Add(Me.btn_SetCfgGps)
        Me.GroupBoxGPS.Controls.Add(Me.ckb_UseExternalGPS)
        Me.GroupBoxGPS.Controls.Add(Me.CB_MinSampleQuality)
        Me.GroupBoxGPS.Controls.Add(Me.Label42)
        Me.GroupBoxGPS.Controls.Add(Me.TB_GpsSampleInterval)
        Me.GroupBoxGPS.Controls.Add(Me.Label2)
        Me.GroupBoxGPS.Controls.Add(Me.TB_MinSamplePwr)
        Me.GroupBoxGPS.Controls.Add(Me.Label40)
        Me.GroupBoxGPS.Controls.Add(Me.TB_GpsSamplePeriod)
        Me.GroupBoxGPS.Controls.Add(Me.Label41)
        Me.GroupBoxGPS.Controls.Add(Me.ckb_EnableGPS)
        Me.GroupBoxGPS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxGPS.Location = New System.Drawing.Point(649, 12)
        Me.GroupBoxGPS.Name = "GroupBoxGPS"
        Me.GroupBoxGPS.Size = New System.Drawing.Size(287, 256)
        Me.GroupBoxGPS.TabIndex = 81
        Me.GroupBoxGPS.TabStop = False
        Me.GroupBoxGPS.Text = "GPS Configuration"
        '
        'ckb_syncSaverClockToGPS
        '
        Me.ckb_syncSaverClockToGPS.BackColor = System.Drawing.SystemColors.Control
        Me.ckb_syncSaverClockToGPS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckb_syncSaverClockToGPS.Location = New System.Drawing.Point(13, 318)
        Me.ckb_syncSaverClockToGPS.Name = "ckb_syncSaverClockToGPS"
        Me.ckb_syncSaverClockToGPS.Size = New System.Drawing.Size(244, 16)
        Me.ckb_syncSaverClockToGPS.TabIndex = 103
        Me.ckb_syncSaverClockToGPS.Text = "Synchronize Saver Clock to GPS Time"
        Me.ToolTip1.SetToolTip(Me.ckb_syncSaverClockToGPS, "Not Yet Implemented")
        Me.ckb_syncSaverClockToGPS.UseVisualStyleBackColor = False
        '
        'btn_GetCfgGps
        '
        Me.btn_GetCfgGps.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_GetCfgGps.Location = New System.Drawing.Point(13, 160)
        Me.btn_GetCfgGps.Name = "btn_GetCfgGps"
        Me.btn_GetCfgGps.Size = New System.Drawing.Size(264, 34)
        Me.btn_GetCfgGps.TabIndex = 85
        Me.btn_GetCfgGps.Text = "Read GPS Configuration From SaverAT"
        Me.ToolTip1.SetToolTip(Me.btn_GetCfgGps, "Reads the GPS Configuration from the Saver AT " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "device and fills in the appropriate f" & _
                "ields on the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "form with the information")
        '
        'btn_SetCfgGps
        '
        Me.btn_SetCfgGps.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SetCfgGps.Location = New System.Drawing.Point(13, 205)
        Me.btn_SetCfgGps.Name = "btn_SetCfgGps"
        Me.btn_SetCfgGps.Size = New System.Drawing.Size(264, 34)
        Me.btn_SetCfgGps.TabIndex = 86
        Me.btn_SetCfgGps.Text = "Write GPS Configuration To SaverAT"
        Me.ToolTip1.SetToolTip(Me.btn_SetCfgGps, "Takes the specified GPS Configuration and writes it to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the Saver AT device" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'ckb_UseExternalGPS
        '
        Me.ckb_UseExternalGPS.BackColor = System.Drawing.SystemColors.Control
        Me.ckb_UseExternalGPS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckb_UseExternalGPS.Location = New System.Drawing.Point(13, 296)
        Me.ckb_UseExternalGPS.Name = "ckb_UseExternalGPS"
        Me.ckb_UseExternalGPS.Size = New System.Drawing.Size(95, 16)
        Me.ckb_UseExternalGPS.TabIndex = 99
        Me.ckb_UseExternalGPS.Text = "External GPS"
        Me.ToolTip1.SetToolTip(Me.ckb_UseExternalGPS, "Not Yet Implemented")
        Me.ckb_UseExternalGPS.UseVisualStyleBackColor = False
        '
        'CB_MinSampleQuality
        '
        Me.CB_MinSampleQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_MinSampleQuality.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_MinSampleQuality.Location = New System.Drawing.Point(168, 268)
        Me.CB_MinSampleQuality.Name = "CB_MinSampleQuality"
        Me.CB_MinSampleQuality.Size = New System.Drawing.Size(98, 22)
        Me.CB_MinSampleQuality.TabIndex = 97
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.SystemColors.Control
        Me.Label42.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(10, 271)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(152, 16)
        Me.Label42.TabIndex = 98
        Me.Label42.Text = "Minimum GPS Fix Quality:"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label42, "Not Yet Implemented")
        '
        'TB_GpsSampleInterval
        '
        Me.TB_GpsSampleInterval.Location = New System.Drawing.Point(198, 46)
        Me.TB_GpsSampleInterval.MaxLength = 20
        Me.TB_GpsSampleInterval.Name = "TB_GpsSampleInterval"
        Me.TB_GpsSampleInterval.Size = New System.Drawing.Size(79, 20)
        Me.TB_GpsSampleInterval.TabIndex = 83
        Me.ToolTip1.SetToolTip(Me.TB_GpsSampleInterval, resources.GetString("TB_GpsSampleInterval.ToolTip"))
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(186, 16)
        Me.Label2.TabIndex = 84
        Me.Label2.Text = "GPS Sample Period (s):"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'TB_MinSamplePwr
        '
        Me.TB_MinSamplePwr.Location = New System.Drawing.Point(198, 101)
        Me.TB_MinSamplePwr.MaxLength = 20
        Me.TB_MinSamplePwr.Name = "TB_MinSamplePwr"
        Me.TB_MinSamplePwr.Size = New System.Drawing.Size(79, 20)
        Me.TB_MinSamplePwr.TabIndex = 87
        Me.ToolTip1.SetToolTip(Me.TB_MinSamplePwr, resources.GetString("TB_MinSamplePwr.ToolTip"))
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(6, 101)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(186, 16)
        Me.Label40.TabIndex = 88
        Me.Label40.Text = "Minimum Power for GPS (%):"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label40, resources.GetString("Label40.ToolTip"))
        '
        'TB_GpsSamplePeriod
        '
        Me.TB_GpsSamplePeriod.Location = New System.Drawing.Point(198, 74)
        Me.TB_GpsSamplePeriod.MaxLength = 20
        Me.TB_GpsSamplePeriod.Name = "TB_GpsSamplePeriod"
        Me.TB_GpsSamplePeriod.Size = New System.Drawing.Size(79, 20)
        Me.TB_GpsSamplePeriod.TabIndex = 85
        Me.ToolTip1.SetToolTip(Me.TB_GpsSamplePeriod, resources.GetString("TB_GpsSamplePeriod.ToolTip"))
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(6, 76)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(186, 16)
        Me.Label41.TabIndex = 86
        Me.Label41.Text = "Maximum Time for a GPS Fix (s):"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label41, resources.GetString("Label41.ToolTip"))
        '
        'ckb_EnableGPS
        '
        Me.ckb_EnableGPS.BackColor = System.Drawing.SystemColors.Control
        Me.ckb_EnableGPS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckb_EnableGPS.Location = New System.Drawing.Point(9, 17)
        Me.ckb_EnableGPS.Name = "ckb_EnableGPS"
        Me.ckb_EnableGPS.Size = New System.Drawing.Size(97, 16)
        Me.ckb_EnableGPS.TabIndex = 39
        Me.ckb_EnableGPS.Text = "GPS Enable"
        Me.ToolTip1.SetToolTip(Me.ckb_EnableGPS, resources.GetString("ckb_EnableGPS.ToolTip"))
        Me.ckb_EnableGPS.UseVisualStyleBackColor = False
        '
        'btn_Exit
        '
        Me.btn_Exit.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_Exit.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Exit.Location = New System.Drawing.Point(151, 11)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(145, 41)
        Me.btn_Exit.TabIndex = 84
        Me.btn_Exit.Text = "Close"
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btn_Exit)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(630, 457)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(328, 76)
        Me.Panel3.TabIndex = 85
        '
        'frmSetup_CellnGPS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(958, 533)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBoxGPS)
        Me.Name = "frmSetup_CellnGPS"
        Me.Text = "Cell and GPS Configuration Settings"
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.gb_Advanced.ResumeLayout(False)
        Me.gb_Advanced.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxGPS.ResumeLayout(False)
        Me.GroupBoxGPS.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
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
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TB_CellPort As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents btn_GetCfgCell As System.Windows.Forms.Button
    Friend WithEvents GroupBoxGPS As System.Windows.Forms.GroupBox
    Friend WithEvents ckb_UseExternalGPS As System.Windows.Forms.CheckBox
    Friend WithEvents CB_MinSampleQuality As System.Windows.Forms.ComboBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents TB_GpsSampleInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TB_MinSamplePwr As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TB_GpsSamplePeriod As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents ckb_EnableGPS As System.Windows.Forms.CheckBox
    Friend WithEvents btn_SetCfgCell As System.Windows.Forms.Button
    Friend WithEvents btn_Exit As System.Windows.Forms.Button
    Friend WithEvents btn_GetCfgGps As System.Windows.Forms.Button
    Friend WithEvents btn_SetCfgGps As System.Windows.Forms.Button
    Friend WithEvents btn_AddTopic As System.Windows.Forms.Button
    Friend WithEvents CB_CellTopics As System.Windows.Forms.ComboBox
    Friend WithEvents btn_removeTopic As System.Windows.Forms.Button
    Friend WithEvents btn_removeTopicAll As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents gb_Advanced As System.Windows.Forms.GroupBox
    Friend WithEvents cb_Advanced As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ckb_syncSaverClockToGPS As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
End Class
