<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup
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
        Me.components = New System.ComponentModel.Container()
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup))
        GridEX1_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckBox1S = New System.Windows.Forms.CheckBox()
        Me.CheckBox1T = New System.Windows.Forms.CheckBox()
        Me.CheckBox2T = New System.Windows.Forms.CheckBox()
        Me.CheckBox3T = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown2T = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown4T = New System.Windows.Forms.NumericUpDown()
        Me.lblTempUnit1 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TBS4 = New System.Windows.Forms.TextBox()
        Me.TBT4 = New System.Windows.Forms.TextBox()
        Me.GroupBoxAlarmTH = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown5T = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumericUpDown3T = New System.Windows.Forms.NumericUpDown()
        Me.lblTempUnit2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.HScrollBar3 = New System.Windows.Forms.HScrollBar()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MSP_Sig = New System.Windows.Forms.Panel()
        Me.ComboBox3S = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TBS2 = New System.Windows.Forms.TextBox()
        Me.ComboBox2S = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TBS1 = New System.Windows.Forms.TextBox()
        Me.ComboBox1S = New System.Windows.Forms.ComboBox()
        Me.NumericUpDown1S = New System.Windows.Forms.NumericUpDown()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.TBS3 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.MSP_Time = New System.Windows.Forms.Panel()
        Me.TBT5 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ComboBox2T = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TBT3 = New System.Windows.Forms.TextBox()
        Me.TBT2 = New System.Windows.Forms.TextBox()
        Me.TBT1 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboBox3T = New System.Windows.Forms.ComboBox()
        Me.HScrollBar2 = New System.Windows.Forms.HScrollBar()
        Me.ComboBox1T = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.NumericUpDown1T = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TriggerUpDn = New System.Windows.Forms.NumericUpDown()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.MSP_Pcnt = New System.Windows.Forms.Panel()
        Me.GroupBoxAlarmAcc = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDown1ALM = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox1ALM = New System.Windows.Forms.CheckBox()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.UpdateEventsPossible = New System.Windows.Forms.Timer(Me.components)
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Btn_CH_Copy = New System.Windows.Forms.Button()
        Me.Btn_CH_Paste = New System.Windows.Forms.Button()
        Me.CheckBox1GPS = New System.Windows.Forms.CheckBox()
        Me.Label1GPS = New System.Windows.Forms.Label()
        Me.CheckBox2GPS = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBoxSMS = New System.Windows.Forms.GroupBox()
        Me.TB_SMSnumber = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBoxGPS = New System.Windows.Forms.GroupBox()
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.SensUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Btn_Print = New System.Windows.Forms.Button()
        Me.CheckBoxPB1 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHeartbeat = New System.Windows.Forms.CheckBox()
        CType(Me.NumericUpDown2T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4T, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAlarmTH.SuspendLayout()
        CType(Me.NumericUpDown5T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MSP_Sig.SuspendLayout()
        CType(Me.NumericUpDown1S, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MSP_Time.SuspendLayout()
        CType(Me.NumericUpDown1T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TriggerUpDn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MSP_Pcnt.SuspendLayout()
        Me.GroupBoxAlarmAcc.SuspendLayout()
        CType(Me.NumericUpDown1ALM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxSMS.SuspendLayout()
        Me.GroupBoxGPS.SuspendLayout()
        CType(Me.SensUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(420, 20)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Memory Storage Partitions"
        '
        'CheckBox1S
        '
        Me.CheckBox1S.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox1S.Enabled = False
        Me.CheckBox1S.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1S.Location = New System.Drawing.Point(636, 8)
        Me.CheckBox1S.Name = "CheckBox1S"
        Me.CheckBox1S.Size = New System.Drawing.Size(184, 16)
        Me.CheckBox1S.TabIndex = 8
        Me.CheckBox1S.Text = "Record Temperature / Humidity"
        Me.CheckBox1S.UseVisualStyleBackColor = False
        Me.CheckBox1S.Visible = False
        '
        'CheckBox1T
        '
        Me.CheckBox1T.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox1T.Enabled = False
        Me.CheckBox1T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1T.Location = New System.Drawing.Point(636, 24)
        Me.CheckBox1T.Name = "CheckBox1T"
        Me.CheckBox1T.Size = New System.Drawing.Size(184, 16)
        Me.CheckBox1T.TabIndex = 19
        Me.CheckBox1T.Text = "Record Temperature / Humidity"
        Me.CheckBox1T.UseVisualStyleBackColor = False
        Me.CheckBox1T.Visible = False
        '
        'CheckBox2T
        '
        Me.CheckBox2T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox2T.Location = New System.Drawing.Point(8, 20)
        Me.CheckBox2T.Name = "CheckBox2T"
        Me.CheckBox2T.Size = New System.Drawing.Size(122, 16)
        Me.CheckBox2T.TabIndex = 29
        Me.CheckBox2T.Text = "Temperature Alarm"
        '
        'CheckBox3T
        '
        Me.CheckBox3T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox3T.Location = New System.Drawing.Point(8, 88)
        Me.CheckBox3T.Name = "CheckBox3T"
        Me.CheckBox3T.Size = New System.Drawing.Size(122, 16)
        Me.CheckBox3T.TabIndex = 32
        Me.CheckBox3T.Text = "Humidity Alarm"
        '
        'NumericUpDown2T
        '
        Me.NumericUpDown2T.Enabled = False
        Me.NumericUpDown2T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown2T.Location = New System.Drawing.Point(28, 36)
        Me.NumericUpDown2T.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.NumericUpDown2T.Minimum = New Decimal(New Integer() {40, 0, 0, -2147483648})
        Me.NumericUpDown2T.Name = "NumericUpDown2T"
        Me.NumericUpDown2T.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown2T.TabIndex = 30
        Me.NumericUpDown2T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown2T.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'NumericUpDown4T
        '
        Me.NumericUpDown4T.Enabled = False
        Me.NumericUpDown4T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown4T.Location = New System.Drawing.Point(28, 104)
        Me.NumericUpDown4T.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown4T.Name = "NumericUpDown4T"
        Me.NumericUpDown4T.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown4T.TabIndex = 33
        Me.NumericUpDown4T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown4T.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'lblTempUnit1
        '
        Me.lblTempUnit1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTempUnit1.Location = New System.Drawing.Point(84, 40)
        Me.lblTempUnit1.Name = "lblTempUnit1"
        Me.lblTempUnit1.Size = New System.Drawing.Size(48, 16)
        Me.lblTempUnit1.TabIndex = 34
        Me.lblTempUnit1.Text = "Deg F"
        Me.lblTempUnit1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(84, 108)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(48, 16)
        Me.Label18.TabIndex = 35
        Me.Label18.Text = "% RH"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(24, 40)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(196, 20)
        Me.Label21.TabIndex = 40
        Me.Label21.Text = "Signal Triggered Data"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(228, 40)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(200, 20)
        Me.Label22.TabIndex = 41
        Me.Label22.Text = "Timer Triggered Data"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TBS4
        '
        Me.TBS4.BackColor = System.Drawing.SystemColors.Info
        Me.TBS4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBS4.Location = New System.Drawing.Point(4, 4)
        Me.TBS4.Name = "TBS4"
        Me.TBS4.ReadOnly = True
        Me.TBS4.Size = New System.Drawing.Size(48, 20)
        Me.TBS4.TabIndex = 22
        Me.TBS4.Text = "TBS4"
        Me.TBS4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBT4
        '
        Me.TBT4.BackColor = System.Drawing.SystemColors.Info
        Me.TBT4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT4.Location = New System.Drawing.Point(352, 4)
        Me.TBT4.Name = "TBT4"
        Me.TBT4.ReadOnly = True
        Me.TBT4.Size = New System.Drawing.Size(48, 20)
        Me.TBT4.TabIndex = 24
        Me.TBT4.Text = "TBT4"
        Me.TBT4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBoxAlarmTH
        '
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown5T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.Label4)
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown3T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.lblTempUnit2)
        Me.GroupBoxAlarmTH.Controls.Add(Me.CheckBox2T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.CheckBox3T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown2T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown4T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.lblTempUnit1)
        Me.GroupBoxAlarmTH.Controls.Add(Me.Label18)
        Me.GroupBoxAlarmTH.Controls.Add(Me.PictureBox1)
        Me.GroupBoxAlarmTH.Controls.Add(Me.PictureBox2)
        Me.GroupBoxAlarmTH.Enabled = False
        Me.GroupBoxAlarmTH.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxAlarmTH.Location = New System.Drawing.Point(452, 112)
        Me.GroupBoxAlarmTH.Name = "GroupBoxAlarmTH"
        Me.GroupBoxAlarmTH.Size = New System.Drawing.Size(140, 156)
        Me.GroupBoxAlarmTH.TabIndex = 53
        Me.GroupBoxAlarmTH.TabStop = False
        Me.GroupBoxAlarmTH.Text = "LED Alarm"
        '
        'NumericUpDown5T
        '
        Me.NumericUpDown5T.Enabled = False
        Me.NumericUpDown5T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown5T.Location = New System.Drawing.Point(28, 128)
        Me.NumericUpDown5T.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown5T.Name = "NumericUpDown5T"
        Me.NumericUpDown5T.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown5T.TabIndex = 34
        Me.NumericUpDown5T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown5T.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(84, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "% RH"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown3T
        '
        Me.NumericUpDown3T.Enabled = False
        Me.NumericUpDown3T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown3T.Location = New System.Drawing.Point(28, 60)
        Me.NumericUpDown3T.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.NumericUpDown3T.Minimum = New Decimal(New Integer() {40, 0, 0, -2147483648})
        Me.NumericUpDown3T.Name = "NumericUpDown3T"
        Me.NumericUpDown3T.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown3T.TabIndex = 31
        Me.NumericUpDown3T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown3T.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'lblTempUnit2
        '
        Me.lblTempUnit2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTempUnit2.Location = New System.Drawing.Point(84, 64)
        Me.lblTempUnit2.Name = "lblTempUnit2"
        Me.lblTempUnit2.Size = New System.Drawing.Size(48, 16)
        Me.lblTempUnit2.TabIndex = 37
        Me.lblTempUnit2.Text = "Deg F"
        Me.lblTempUnit2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(16, 48)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(7, 21)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 58
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(16, 116)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(7, 21)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 59
        Me.PictureBox2.TabStop = False
        '
        'HScrollBar3
        '
        Me.HScrollBar3.LargeChange = 5
        Me.HScrollBar3.Location = New System.Drawing.Point(56, 8)
        Me.HScrollBar3.Name = "HScrollBar3"
        Me.HScrollBar3.Size = New System.Drawing.Size(292, 16)
        Me.HScrollBar3.TabIndex = 23
        '
        'GridEX1
        '
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.EditorsControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.GridEX1.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.Location = New System.Drawing.Point(0, 416)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.Size = New System.Drawing.Size(828, 224)
        Me.GridEX1.TabIndex = 25
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 392)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(196, 20)
        Me.Label2.TabIndex = 51
        Me.Label2.Text = "Channel Information"
        '
        'MSP_Sig
        '
        Me.MSP_Sig.BackColor = System.Drawing.SystemColors.Control
        Me.MSP_Sig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MSP_Sig.Controls.Add(Me.ComboBox3S)
        Me.MSP_Sig.Controls.Add(Me.Label24)
        Me.MSP_Sig.Controls.Add(Me.Label7)
        Me.MSP_Sig.Controls.Add(Me.Button1)
        Me.MSP_Sig.Controls.Add(Me.Button2)
        Me.MSP_Sig.Controls.Add(Me.TBS2)
        Me.MSP_Sig.Controls.Add(Me.ComboBox2S)
        Me.MSP_Sig.Controls.Add(Me.Label11)
        Me.MSP_Sig.Controls.Add(Me.Label1)
        Me.MSP_Sig.Controls.Add(Me.Label8)
        Me.MSP_Sig.Controls.Add(Me.Label10)
        Me.MSP_Sig.Controls.Add(Me.TBS1)
        Me.MSP_Sig.Controls.Add(Me.ComboBox1S)
        Me.MSP_Sig.Controls.Add(Me.NumericUpDown1S)
        Me.MSP_Sig.Controls.Add(Me.HScrollBar1)
        Me.MSP_Sig.Controls.Add(Me.TBS3)
        Me.MSP_Sig.Controls.Add(Me.Label9)
        Me.MSP_Sig.Location = New System.Drawing.Point(20, 60)
        Me.MSP_Sig.Name = "MSP_Sig"
        Me.MSP_Sig.Size = New System.Drawing.Size(200, 268)
        Me.MSP_Sig.TabIndex = 50
        '
        'ComboBox3S
        '
        Me.ComboBox3S.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3S.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox3S.Location = New System.Drawing.Point(12, 162)
        Me.ComboBox3S.Name = "ComboBox3S"
        Me.ComboBox3S.Size = New System.Drawing.Size(176, 22)
        Me.ComboBox3S.TabIndex = 8
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(12, 146)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(88, 16)
        Me.Label24.TabIndex = 66
        Me.Label24.Text = "External Trigger"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(16, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Record Time"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(168, 54)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 20)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "..."
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(168, 106)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(24, 20)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "..."
        '
        'TBS2
        '
        Me.TBS2.BackColor = System.Drawing.SystemColors.Info
        Me.TBS2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBS2.Location = New System.Drawing.Point(12, 106)
        Me.TBS2.Name = "TBS2"
        Me.TBS2.ReadOnly = True
        Me.TBS2.Size = New System.Drawing.Size(156, 20)
        Me.TBS2.TabIndex = 5
        Me.TBS2.Text = "TBS2"
        Me.TBS2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ComboBox2S
        '
        Me.ComboBox2S.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2S.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox2S.Location = New System.Drawing.Point(12, 206)
        Me.ComboBox2S.Name = "ComboBox2S"
        Me.ComboBox2S.Size = New System.Drawing.Size(180, 22)
        Me.ComboBox2S.TabIndex = 9
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 246)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 16)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Memory Allocation"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 186)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(172, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Data Retention Mode"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(16, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(92, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Samples / Sec"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 90)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(180, 16)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Signal PreTrigger"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBS1
        '
        Me.TBS1.BackColor = System.Drawing.SystemColors.Info
        Me.TBS1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBS1.Location = New System.Drawing.Point(108, 6)
        Me.TBS1.Name = "TBS1"
        Me.TBS1.ReadOnly = True
        Me.TBS1.Size = New System.Drawing.Size(76, 20)
        Me.TBS1.TabIndex = 1
        Me.TBS1.Text = "TBS1"
        Me.TBS1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ComboBox1S
        '
        Me.ComboBox1S.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1S.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1S.Location = New System.Drawing.Point(12, 54)
        Me.ComboBox1S.Name = "ComboBox1S"
        Me.ComboBox1S.Size = New System.Drawing.Size(92, 22)
        Me.ComboBox1S.TabIndex = 2
        '
        'NumericUpDown1S
        '
        Me.NumericUpDown1S.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown1S.Location = New System.Drawing.Point(104, 54)
        Me.NumericUpDown1S.Maximum = New Decimal(New Integer() {16384, 0, 0, 0})
        Me.NumericUpDown1S.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1S.Name = "NumericUpDown1S"
        Me.NumericUpDown1S.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown1S.TabIndex = 3
        Me.NumericUpDown1S.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1S.Value = New Decimal(New Integer() {512, 0, 0, 0})
        '
        'HScrollBar1
        '
        Me.HScrollBar1.LargeChange = 5
        Me.HScrollBar1.Location = New System.Drawing.Point(12, 126)
        Me.HScrollBar1.Maximum = 104
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(156, 12)
        Me.HScrollBar1.TabIndex = 7
        '
        'TBS3
        '
        Me.TBS3.BackColor = System.Drawing.SystemColors.Info
        Me.TBS3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBS3.Location = New System.Drawing.Point(112, 242)
        Me.TBS3.Name = "TBS3"
        Me.TBS3.ReadOnly = True
        Me.TBS3.Size = New System.Drawing.Size(76, 20)
        Me.TBS3.TabIndex = 10
        Me.TBS3.Text = "TBS3"
        Me.TBS3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(120, 34)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 16)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Sample Size"
        '
        'MSP_Time
        '
        Me.MSP_Time.BackColor = System.Drawing.SystemColors.Control
        Me.MSP_Time.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MSP_Time.Controls.Add(Me.TBT5)
        Me.MSP_Time.Controls.Add(Me.Label16)
        Me.MSP_Time.Controls.Add(Me.ComboBox2T)
        Me.MSP_Time.Controls.Add(Me.Label19)
        Me.MSP_Time.Controls.Add(Me.Label20)
        Me.MSP_Time.Controls.Add(Me.TBT3)
        Me.MSP_Time.Controls.Add(Me.TBT2)
        Me.MSP_Time.Controls.Add(Me.TBT1)
        Me.MSP_Time.Controls.Add(Me.Label15)
        Me.MSP_Time.Controls.Add(Me.Button3)
        Me.MSP_Time.Controls.Add(Me.Label12)
        Me.MSP_Time.Controls.Add(Me.ComboBox3T)
        Me.MSP_Time.Controls.Add(Me.HScrollBar2)
        Me.MSP_Time.Controls.Add(Me.ComboBox1T)
        Me.MSP_Time.Controls.Add(Me.Label14)
        Me.MSP_Time.Controls.Add(Me.NumericUpDown1T)
        Me.MSP_Time.Controls.Add(Me.Label13)
        Me.MSP_Time.Location = New System.Drawing.Point(228, 60)
        Me.MSP_Time.Name = "MSP_Time"
        Me.MSP_Time.Size = New System.Drawing.Size(200, 268)
        Me.MSP_Time.TabIndex = 51
        '
        'TBT5
        '
        Me.TBT5.BackColor = System.Drawing.SystemColors.Info
        Me.TBT5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT5.Location = New System.Drawing.Point(112, 142)
        Me.TBT5.Name = "TBT5"
        Me.TBT5.ReadOnly = True
        Me.TBT5.Size = New System.Drawing.Size(68, 20)
        Me.TBT5.TabIndex = 18
        Me.TBT5.Text = "TBT5"
        Me.TBT5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(40, 146)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(72, 16)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "Time to Fill"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ComboBox2T
        '
        Me.ComboBox2T.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox2T.Location = New System.Drawing.Point(12, 206)
        Me.ComboBox2T.Name = "ComboBox2T"
        Me.ComboBox2T.Size = New System.Drawing.Size(180, 22)
        Me.ComboBox2T.TabIndex = 20
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(12, 186)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(172, 16)
        Me.Label19.TabIndex = 36
        Me.Label19.Text = "Data Retention Mode"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(92, 246)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(104, 16)
        Me.Label20.TabIndex = 38
        Me.Label20.Text = "Memory Allocation"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TBT3
        '
        Me.TBT3.BackColor = System.Drawing.SystemColors.Info
        Me.TBT3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT3.Location = New System.Drawing.Point(12, 242)
        Me.TBT3.Name = "TBT3"
        Me.TBT3.ReadOnly = True
        Me.TBT3.Size = New System.Drawing.Size(76, 20)
        Me.TBT3.TabIndex = 21
        Me.TBT3.Text = "TBT3"
        Me.TBT3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBT2
        '
        Me.TBT2.BackColor = System.Drawing.SystemColors.Info
        Me.TBT2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT2.Location = New System.Drawing.Point(12, 106)
        Me.TBT2.Name = "TBT2"
        Me.TBT2.ReadOnly = True
        Me.TBT2.Size = New System.Drawing.Size(100, 20)
        Me.TBT2.TabIndex = 15
        Me.TBT2.Text = "TBT2"
        Me.TBT2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBT1
        '
        Me.TBT1.BackColor = System.Drawing.SystemColors.Info
        Me.TBT1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT1.Location = New System.Drawing.Point(108, 6)
        Me.TBT1.Name = "TBT1"
        Me.TBT1.ReadOnly = True
        Me.TBT1.Size = New System.Drawing.Size(72, 20)
        Me.TBT1.TabIndex = 11
        Me.TBT1.Text = "TBT1"
        Me.TBT1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 90)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(172, 16)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Wakeup Interval"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(168, 54)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(24, 20)
        Me.Button3.TabIndex = 14
        Me.Button3.Text = "..."
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 6)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 16)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Record Time"
        '
        'ComboBox3T
        '
        Me.ComboBox3T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox3T.Location = New System.Drawing.Point(112, 106)
        Me.ComboBox3T.Name = "ComboBox3T"
        Me.ComboBox3T.Size = New System.Drawing.Size(80, 22)
        Me.ComboBox3T.TabIndex = 16
        Me.ComboBox3T.Text = "ComboBox3T"
        '
        'HScrollBar2
        '
        Me.HScrollBar2.LargeChange = 5
        Me.HScrollBar2.Location = New System.Drawing.Point(12, 126)
        Me.HScrollBar2.Maximum = 59
        Me.HScrollBar2.Name = "HScrollBar2"
        Me.HScrollBar2.Size = New System.Drawing.Size(164, 12)
        Me.HScrollBar2.TabIndex = 17
        '
        'ComboBox1T
        '
        Me.ComboBox1T.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1T.Location = New System.Drawing.Point(12, 54)
        Me.ComboBox1T.Name = "ComboBox1T"
        Me.ComboBox1T.Size = New System.Drawing.Size(92, 22)
        Me.ComboBox1T.TabIndex = 12
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(8, 34)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(92, 16)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "Samples / Sec"
        '
        'NumericUpDown1T
        '
        Me.NumericUpDown1T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown1T.Location = New System.Drawing.Point(104, 54)
        Me.NumericUpDown1T.Maximum = New Decimal(New Integer() {16384, 0, 0, 0})
        Me.NumericUpDown1T.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1T.Name = "NumericUpDown1T"
        Me.NumericUpDown1T.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown1T.TabIndex = 13
        Me.NumericUpDown1T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1T.Value = New Decimal(New Integer() {512, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(108, 34)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 16)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "Sample Size"
        '
        'TriggerUpDn
        '
        Me.TriggerUpDn.DecimalPlaces = 2
        Me.TriggerUpDn.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TriggerUpDn.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TriggerUpDn.Location = New System.Drawing.Point(436, 8)
        Me.TriggerUpDn.Name = "TriggerUpDn"
        Me.TriggerUpDn.Size = New System.Drawing.Size(80, 20)
        Me.TriggerUpDn.TabIndex = 55
        Me.TriggerUpDn.Visible = False
        '
        'Btn_OK
        '
        Me.Btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Btn_OK.Location = New System.Drawing.Point(680, 340)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(60, 28)
        Me.Btn_OK.TabIndex = 40
        Me.Btn_OK.Text = "OK"
        '
        'MSP_Pcnt
        '
        Me.MSP_Pcnt.BackColor = System.Drawing.SystemColors.Control
        Me.MSP_Pcnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MSP_Pcnt.Controls.Add(Me.TBS4)
        Me.MSP_Pcnt.Controls.Add(Me.TBT4)
        Me.MSP_Pcnt.Controls.Add(Me.HScrollBar3)
        Me.MSP_Pcnt.Location = New System.Drawing.Point(20, 336)
        Me.MSP_Pcnt.Name = "MSP_Pcnt"
        Me.MSP_Pcnt.Size = New System.Drawing.Size(408, 32)
        Me.MSP_Pcnt.TabIndex = 52
        '
        'GroupBoxAlarmAcc
        '
        Me.GroupBoxAlarmAcc.Controls.Add(Me.Label5)
        Me.GroupBoxAlarmAcc.Controls.Add(Me.NumericUpDown1ALM)
        Me.GroupBoxAlarmAcc.Controls.Add(Me.CheckBox1ALM)
        Me.GroupBoxAlarmAcc.Location = New System.Drawing.Point(452, 276)
        Me.GroupBoxAlarmAcc.Name = "GroupBoxAlarmAcc"
        Me.GroupBoxAlarmAcc.Size = New System.Drawing.Size(140, 64)
        Me.GroupBoxAlarmAcc.TabIndex = 54
        Me.GroupBoxAlarmAcc.TabStop = False
        Me.GroupBoxAlarmAcc.Text = "LED Alarm"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(84, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "G's"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1ALM
        '
        Me.NumericUpDown1ALM.DecimalPlaces = 1
        Me.NumericUpDown1ALM.Enabled = False
        Me.NumericUpDown1ALM.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown1ALM.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown1ALM.Location = New System.Drawing.Point(28, 40)
        Me.NumericUpDown1ALM.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NumericUpDown1ALM.Name = "NumericUpDown1ALM"
        Me.NumericUpDown1ALM.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown1ALM.TabIndex = 36
        Me.NumericUpDown1ALM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1ALM.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'CheckBox1ALM
        '
        Me.CheckBox1ALM.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1ALM.Location = New System.Drawing.Point(8, 20)
        Me.CheckBox1ALM.Name = "CheckBox1ALM"
        Me.CheckBox1ALM.Size = New System.Drawing.Size(122, 16)
        Me.CheckBox1ALM.TabIndex = 35
        Me.CheckBox1ALM.Text = "Acceleration Alarm"
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(680, 312)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(60, 24)
        Me.Btn_Cancel.TabIndex = 41
        Me.Btn_Cancel.Text = "Cancel"
        '
        'UpdateEventsPossible
        '
        Me.UpdateEventsPossible.Interval = 10
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label23.Location = New System.Drawing.Point(460, 76)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(213, 16)
        Me.Label23.TabIndex = 61
        Me.Label23.Text = "(Requires Computer to Stop Acquisition)"
        '
        'Btn_CH_Copy
        '
        Me.Btn_CH_Copy.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_CH_Copy.Location = New System.Drawing.Point(212, 392)
        Me.Btn_CH_Copy.Name = "Btn_CH_Copy"
        Me.Btn_CH_Copy.Size = New System.Drawing.Size(124, 20)
        Me.Btn_CH_Copy.TabIndex = 26
        Me.Btn_CH_Copy.Text = "Copy Channel Settings"
        '
        'Btn_CH_Paste
        '
        Me.Btn_CH_Paste.Enabled = False
        Me.Btn_CH_Paste.Location = New System.Drawing.Point(336, 392)
        Me.Btn_CH_Paste.Name = "Btn_CH_Paste"
        Me.Btn_CH_Paste.Size = New System.Drawing.Size(92, 20)
        Me.Btn_CH_Paste.TabIndex = 27
        Me.Btn_CH_Paste.Text = "Paste Channel"
        '
        'CheckBox1GPS
        '
        Me.CheckBox1GPS.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox1GPS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1GPS.Location = New System.Drawing.Point(8, 20)
        Me.CheckBox1GPS.Name = "CheckBox1GPS"
        Me.CheckBox1GPS.Size = New System.Drawing.Size(116, 16)
        Me.CheckBox1GPS.TabIndex = 39
        Me.CheckBox1GPS.Text = "GPS Enable"
        Me.CheckBox1GPS.UseVisualStyleBackColor = False
        '
        'Label1GPS
        '
        Me.Label1GPS.BackColor = System.Drawing.SystemColors.Control
        Me.Label1GPS.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1GPS.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label1GPS.Location = New System.Drawing.Point(24, 40)
        Me.Label1GPS.Name = "Label1GPS"
        Me.Label1GPS.Size = New System.Drawing.Size(100, 24)
        Me.Label1GPS.TabIndex = 67
        Me.Label1GPS.Text = "Requires GPS Interface Accessory"
        '
        'CheckBox2GPS
        '
        Me.CheckBox2GPS.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox2GPS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox2GPS.Location = New System.Drawing.Point(8, 20)
        Me.CheckBox2GPS.Name = "CheckBox2GPS"
        Me.CheckBox2GPS.Size = New System.Drawing.Size(124, 16)
        Me.CheckBox2GPS.TabIndex = 37
        Me.CheckBox2GPS.Text = "SMS Alarm Alerts"
        Me.CheckBox2GPS.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label3.Location = New System.Drawing.Point(24, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 24)
        Me.Label3.TabIndex = 69
        Me.Label3.Text = "Requires Cell Phone Interface Accessory"
        '
        'GroupBoxSMS
        '
        Me.GroupBoxSMS.Controls.Add(Me.TB_SMSnumber)
        Me.GroupBoxSMS.Controls.Add(Me.CheckBox2GPS)
        Me.GroupBoxSMS.Controls.Add(Me.Label3)
        Me.GroupBoxSMS.Controls.Add(Me.Label17)
        Me.GroupBoxSMS.Location = New System.Drawing.Point(600, 112)
        Me.GroupBoxSMS.Name = "GroupBoxSMS"
        Me.GroupBoxSMS.Size = New System.Drawing.Size(140, 104)
        Me.GroupBoxSMS.TabIndex = 55
        Me.GroupBoxSMS.TabStop = False
        Me.GroupBoxSMS.Text = "Cell Phone Alarm"
        '
        'TB_SMSnumber
        '
        Me.TB_SMSnumber.Location = New System.Drawing.Point(8, 52)
        Me.TB_SMSnumber.MaxLength = 20
        Me.TB_SMSnumber.Name = "TB_SMSnumber"
        Me.TB_SMSnumber.Size = New System.Drawing.Size(112, 20)
        Me.TB_SMSnumber.TabIndex = 38
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(8, 40)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(120, 12)
        Me.Label17.TabIndex = 72
        Me.Label17.Text = "Target Phone Number"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBoxGPS
        '
        Me.GroupBoxGPS.Controls.Add(Me.CheckBox1GPS)
        Me.GroupBoxGPS.Controls.Add(Me.Label1GPS)
        Me.GroupBoxGPS.Location = New System.Drawing.Point(600, 224)
        Me.GroupBoxGPS.Name = "GroupBoxGPS"
        Me.GroupBoxGPS.Size = New System.Drawing.Size(140, 68)
        Me.GroupBoxGPS.TabIndex = 56
        Me.GroupBoxGPS.TabStop = False
        Me.GroupBoxGPS.Text = "GPS Tracking"
        '
        'SensUpDown
        '
        Me.SensUpDown.DecimalPlaces = 3
        Me.SensUpDown.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SensUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.SensUpDown.Location = New System.Drawing.Point(524, 8)
        Me.SensUpDown.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.SensUpDown.Minimum = New Decimal(New Integer() {3, 0, 0, 65536})
        Me.SensUpDown.Name = "SensUpDown"
        Me.SensUpDown.Size = New System.Drawing.Size(80, 20)
        Me.SensUpDown.TabIndex = 62
        Me.SensUpDown.Value = New Decimal(New Integer() {3, 0, 0, 0})
        Me.SensUpDown.Visible = False
        '
        'Btn_Print
        '
        Me.Btn_Print.Location = New System.Drawing.Point(604, 312)
        Me.Btn_Print.Name = "Btn_Print"
        Me.Btn_Print.Size = New System.Drawing.Size(60, 24)
        Me.Btn_Print.TabIndex = 63
        Me.Btn_Print.Text = "Print"
        '
        'CheckBoxPB1
        '
        Me.CheckBoxPB1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxPB1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxPB1.Location = New System.Drawing.Point(444, 60)
        Me.CheckBoxPB1.Name = "CheckBoxPB1"
        Me.CheckBoxPB1.Size = New System.Drawing.Size(188, 16)
        Me.CheckBoxPB1.TabIndex = 28
        Me.CheckBoxPB1.Text = "Disable PushButton On/Off"
        Me.CheckBoxPB1.UseVisualStyleBackColor = False
        '
        'CheckBoxHeartbeat
        '
        Me.CheckBoxHeartbeat.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxHeartbeat.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxHeartbeat.Location = New System.Drawing.Point(460, 352)
        Me.CheckBoxHeartbeat.Name = "CheckBoxHeartbeat"
        Me.CheckBoxHeartbeat.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxHeartbeat.TabIndex = 64
        Me.CheckBoxHeartbeat.Text = "LED Heartbeat"
        Me.CheckBoxHeartbeat.UseVisualStyleBackColor = False
        '
        'frmSetup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(830, 640)
        Me.Controls.Add(Me.CheckBoxHeartbeat)
        Me.Controls.Add(Me.Btn_Print)
        Me.Controls.Add(Me.SensUpDown)
        Me.Controls.Add(Me.GroupBoxGPS)
        Me.Controls.Add(Me.GroupBoxSMS)
        Me.Controls.Add(Me.Btn_CH_Paste)
        Me.Controls.Add(Me.Btn_CH_Copy)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.CheckBoxPB1)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.GroupBoxAlarmAcc)
        Me.Controls.Add(Me.MSP_Pcnt)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.TriggerUpDn)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GridEX1)
        Me.Controls.Add(Me.GroupBoxAlarmTH)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CheckBox1S)
        Me.Controls.Add(Me.CheckBox1T)
        Me.Controls.Add(Me.MSP_Sig)
        Me.Controls.Add(Me.MSP_Time)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advanced Instrument Setup"
        CType(Me.NumericUpDown2T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4T, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAlarmTH.ResumeLayout(False)
        Me.GroupBoxAlarmTH.PerformLayout()
        CType(Me.NumericUpDown5T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MSP_Sig.ResumeLayout(False)
        Me.MSP_Sig.PerformLayout()
        CType(Me.NumericUpDown1S, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MSP_Time.ResumeLayout(False)
        Me.MSP_Time.PerformLayout()
        CType(Me.NumericUpDown1T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TriggerUpDn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MSP_Pcnt.ResumeLayout(False)
        Me.MSP_Pcnt.PerformLayout()
        Me.GroupBoxAlarmAcc.ResumeLayout(False)
        CType(Me.NumericUpDown1ALM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxSMS.ResumeLayout(False)
        Me.GroupBoxSMS.PerformLayout()
        Me.GroupBoxGPS.ResumeLayout(False)
        CType(Me.SensUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxAlarmTH As System.Windows.Forms.GroupBox
    Friend WithEvents HScrollBar3 As System.Windows.Forms.HScrollBar
    Friend WithEvents CheckBox1S As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1T As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2T As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3T As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown2T As System.Windows.Forms.NumericUpDown
    Friend WithEvents TBS4 As System.Windows.Forms.TextBox
    Friend WithEvents TBT4 As System.Windows.Forms.TextBox
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MSP_Sig As System.Windows.Forms.Panel
    Friend WithEvents MSP_Time As System.Windows.Forms.Panel
    Friend WithEvents TriggerUpDn As System.Windows.Forms.NumericUpDown
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents MSP_Pcnt As System.Windows.Forms.Panel
    Friend WithEvents NumericUpDown4T As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown3T As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown5T As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxAlarmAcc As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1ALM As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown1ALM As System.Windows.Forms.NumericUpDown
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents UpdateEventsPossible As System.Windows.Forms.Timer
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblTempUnit1 As System.Windows.Forms.Label
    Friend WithEvents lblTempUnit2 As System.Windows.Forms.Label
    Friend WithEvents Btn_CH_Copy As System.Windows.Forms.Button
    Friend WithEvents Btn_CH_Paste As System.Windows.Forms.Button
    Friend WithEvents CheckBox1GPS As System.Windows.Forms.CheckBox
    Friend WithEvents Label1GPS As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxSMS As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxGPS As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2GPS As System.Windows.Forms.CheckBox
    Friend WithEvents TB_SMSnumber As System.Windows.Forms.TextBox
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    Friend WithEvents SensUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Btn_Print As System.Windows.Forms.Button
    Friend WithEvents CheckBoxPB1 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox3S As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TBT5 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2T As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TBT3 As System.Windows.Forms.TextBox
    Friend WithEvents TBT2 As System.Windows.Forms.TextBox
    Friend WithEvents TBT1 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3T As System.Windows.Forms.ComboBox
    Friend WithEvents HScrollBar2 As System.Windows.Forms.HScrollBar
    Friend WithEvents ComboBox1T As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1T As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TBS2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2S As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TBS1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1S As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown1S As System.Windows.Forms.NumericUpDown
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents TBS3 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxHeartbeat As System.Windows.Forms.CheckBox
End Class
