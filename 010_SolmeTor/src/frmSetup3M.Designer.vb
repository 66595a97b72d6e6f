<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup3M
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup3M))
        Me.CheckBoxHeartbeat = New System.Windows.Forms.CheckBox()
        Me.GroupBoxAlarmAcc = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDown1ALM = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox1ALM = New System.Windows.Forms.CheckBox()
        Me.GroupBoxAlarmTH = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown7T = New System.Windows.Forms.NumericUpDown()
        Me.lbl_P_Unit2 = New System.Windows.Forms.Label()
        Me.CheckBox4T = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown6T = New System.Windows.Forms.NumericUpDown()
        Me.lbl_P_Unit1 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.NumericUpDown5T = New System.Windows.Forms.NumericUpDown()
        Me.lbl_RH_Unit2 = New System.Windows.Forms.Label()
        Me.NumericUpDown3T = New System.Windows.Forms.NumericUpDown()
        Me.lblTempUnit2 = New System.Windows.Forms.Label()
        Me.CheckBox2T = New System.Windows.Forms.CheckBox()
        Me.CheckBox3T = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown2T = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown4T = New System.Windows.Forms.NumericUpDown()
        Me.lblTempUnit1 = New System.Windows.Forms.Label()
        Me.lbl_RH_Unit1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.MSP_Sig = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TriggerUpDn = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TBS2 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TBS1 = New System.Windows.Forms.TextBox()
        Me.ComboBox1S = New System.Windows.Forms.ComboBox()
        Me.NumericUpDown1S = New System.Windows.Forms.NumericUpDown()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.Btn_Print = New System.Windows.Forms.Button()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CheckBoxPB1 = New System.Windows.Forms.CheckBox()
        Me.TBT5 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btn_WakeUp_5 = New System.Windows.Forms.Button()
        Me.TBT2 = New System.Windows.Forms.TextBox()
        Me.btn_WakeUp_10 = New System.Windows.Forms.Button()
        Me.btn_WakeUp_20 = New System.Windows.Forms.Button()
        Me.btn_WakeUp_30 = New System.Windows.Forms.Button()
        Me.GroupBox_Timer = New System.Windows.Forms.GroupBox()
        Me.btn_WakeUp_60 = New System.Windows.Forms.Button()
        Me.btn_WakeUp_120 = New System.Windows.Forms.Button()
        Me.GroupBoxAlarmAcc.SuspendLayout()
        CType(Me.NumericUpDown1ALM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAlarmTH.SuspendLayout()
        CType(Me.NumericUpDown7T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown6T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown5T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MSP_Sig.SuspendLayout()
        CType(Me.TriggerUpDn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1S, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Timer.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxHeartbeat
        '
        Me.CheckBoxHeartbeat.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxHeartbeat.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxHeartbeat.Location = New System.Drawing.Point(423, 121)
        Me.CheckBoxHeartbeat.Name = "CheckBoxHeartbeat"
        Me.CheckBoxHeartbeat.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxHeartbeat.TabIndex = 43
        Me.CheckBoxHeartbeat.Text = "LED Heartbeat"
        Me.CheckBoxHeartbeat.UseVisualStyleBackColor = False
        '
        'GroupBoxAlarmAcc
        '
        Me.GroupBoxAlarmAcc.Controls.Add(Me.Label5)
        Me.GroupBoxAlarmAcc.Controls.Add(Me.NumericUpDown1ALM)
        Me.GroupBoxAlarmAcc.Controls.Add(Me.CheckBox1ALM)
        Me.GroupBoxAlarmAcc.Location = New System.Drawing.Point(423, 184)
        Me.GroupBoxAlarmAcc.Name = "GroupBoxAlarmAcc"
        Me.GroupBoxAlarmAcc.Size = New System.Drawing.Size(140, 64)
        Me.GroupBoxAlarmAcc.TabIndex = 66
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
        Me.NumericUpDown1ALM.Name = "NumericUpDown1ALM"
        Me.NumericUpDown1ALM.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown1ALM.TabIndex = 42
        Me.NumericUpDown1ALM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1ALM.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'CheckBox1ALM
        '
        Me.CheckBox1ALM.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1ALM.Location = New System.Drawing.Point(8, 20)
        Me.CheckBox1ALM.Name = "CheckBox1ALM"
        Me.CheckBox1ALM.Size = New System.Drawing.Size(122, 16)
        Me.CheckBox1ALM.TabIndex = 41
        Me.CheckBox1ALM.Text = "Acceleration Alarm"
        '
        'GroupBoxAlarmTH
        '
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown7T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.lbl_P_Unit2)
        Me.GroupBoxAlarmTH.Controls.Add(Me.CheckBox4T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown6T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.lbl_P_Unit1)
        Me.GroupBoxAlarmTH.Controls.Add(Me.PictureBox3)
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown5T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.lbl_RH_Unit2)
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown3T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.lblTempUnit2)
        Me.GroupBoxAlarmTH.Controls.Add(Me.CheckBox2T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.CheckBox3T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown2T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown4T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.lblTempUnit1)
        Me.GroupBoxAlarmTH.Controls.Add(Me.lbl_RH_Unit1)
        Me.GroupBoxAlarmTH.Controls.Add(Me.PictureBox1)
        Me.GroupBoxAlarmTH.Controls.Add(Me.PictureBox2)
        Me.GroupBoxAlarmTH.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxAlarmTH.Location = New System.Drawing.Point(8, 269)
        Me.GroupBoxAlarmTH.Name = "GroupBoxAlarmTH"
        Me.GroupBoxAlarmTH.Size = New System.Drawing.Size(398, 92)
        Me.GroupBoxAlarmTH.TabIndex = 65
        Me.GroupBoxAlarmTH.TabStop = False
        Me.GroupBoxAlarmTH.Text = "LED Alarm"
        '
        'NumericUpDown7T
        '
        Me.NumericUpDown7T.Enabled = False
        Me.NumericUpDown7T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown7T.Location = New System.Drawing.Point(284, 61)
        Me.NumericUpDown7T.Maximum = New Decimal(New Integer() {1100, 0, 0, 0})
        Me.NumericUpDown7T.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown7T.Name = "NumericUpDown7T"
        Me.NumericUpDown7T.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown7T.TabIndex = 37
        Me.NumericUpDown7T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown7T.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'lbl_P_Unit2
        '
        Me.lbl_P_Unit2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_P_Unit2.Location = New System.Drawing.Point(340, 65)
        Me.lbl_P_Unit2.Name = "lbl_P_Unit2"
        Me.lbl_P_Unit2.Size = New System.Drawing.Size(48, 16)
        Me.lbl_P_Unit2.TabIndex = 64
        Me.lbl_P_Unit2.Text = "mbar"
        Me.lbl_P_Unit2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox4T
        '
        Me.CheckBox4T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox4T.Location = New System.Drawing.Point(264, 21)
        Me.CheckBox4T.Name = "CheckBox4T"
        Me.CheckBox4T.Size = New System.Drawing.Size(122, 16)
        Me.CheckBox4T.TabIndex = 35
        Me.CheckBox4T.Text = "Pressure Alarm"
        '
        'NumericUpDown6T
        '
        Me.NumericUpDown6T.Enabled = False
        Me.NumericUpDown6T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown6T.Location = New System.Drawing.Point(284, 37)
        Me.NumericUpDown6T.Maximum = New Decimal(New Integer() {1100, 0, 0, 0})
        Me.NumericUpDown6T.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown6T.Name = "NumericUpDown6T"
        Me.NumericUpDown6T.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown6T.TabIndex = 36
        Me.NumericUpDown6T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown6T.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'lbl_P_Unit1
        '
        Me.lbl_P_Unit1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_P_Unit1.Location = New System.Drawing.Point(340, 41)
        Me.lbl_P_Unit1.Name = "lbl_P_Unit1"
        Me.lbl_P_Unit1.Size = New System.Drawing.Size(48, 16)
        Me.lbl_P_Unit1.TabIndex = 63
        Me.lbl_P_Unit1.Text = "mbar"
        Me.lbl_P_Unit1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(272, 49)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(7, 21)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 65
        Me.PictureBox3.TabStop = False
        '
        'NumericUpDown5T
        '
        Me.NumericUpDown5T.Enabled = False
        Me.NumericUpDown5T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown5T.Location = New System.Drawing.Point(156, 61)
        Me.NumericUpDown5T.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown5T.Name = "NumericUpDown5T"
        Me.NumericUpDown5T.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown5T.TabIndex = 34
        Me.NumericUpDown5T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown5T.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'lbl_RH_Unit2
        '
        Me.lbl_RH_Unit2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_RH_Unit2.Location = New System.Drawing.Point(212, 65)
        Me.lbl_RH_Unit2.Name = "lbl_RH_Unit2"
        Me.lbl_RH_Unit2.Size = New System.Drawing.Size(48, 16)
        Me.lbl_RH_Unit2.TabIndex = 39
        Me.lbl_RH_Unit2.Text = "% RH"
        Me.lbl_RH_Unit2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.CheckBox3T.Location = New System.Drawing.Point(136, 21)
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
        Me.NumericUpDown4T.Location = New System.Drawing.Point(156, 37)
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
        'lbl_RH_Unit1
        '
        Me.lbl_RH_Unit1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_RH_Unit1.Location = New System.Drawing.Point(212, 41)
        Me.lbl_RH_Unit1.Name = "lbl_RH_Unit1"
        Me.lbl_RH_Unit1.Size = New System.Drawing.Size(48, 16)
        Me.lbl_RH_Unit1.TabIndex = 35
        Me.lbl_RH_Unit1.Text = "% RH"
        Me.lbl_RH_Unit1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.PictureBox2.Location = New System.Drawing.Point(144, 49)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(7, 21)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 59
        Me.PictureBox2.TabStop = False
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(12, 22)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(196, 20)
        Me.Label21.TabIndex = 68
        Me.Label21.Text = "Signal Triggered Data"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MSP_Sig
        '
        Me.MSP_Sig.BackColor = System.Drawing.SystemColors.Control
        Me.MSP_Sig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MSP_Sig.Controls.Add(Me.Label2)
        Me.MSP_Sig.Controls.Add(Me.TriggerUpDn)
        Me.MSP_Sig.Controls.Add(Me.Label1)
        Me.MSP_Sig.Controls.Add(Me.Label7)
        Me.MSP_Sig.Controls.Add(Me.Button1)
        Me.MSP_Sig.Controls.Add(Me.Button2)
        Me.MSP_Sig.Controls.Add(Me.TBS2)
        Me.MSP_Sig.Controls.Add(Me.Label8)
        Me.MSP_Sig.Controls.Add(Me.Label10)
        Me.MSP_Sig.Controls.Add(Me.TBS1)
        Me.MSP_Sig.Controls.Add(Me.ComboBox1S)
        Me.MSP_Sig.Controls.Add(Me.NumericUpDown1S)
        Me.MSP_Sig.Controls.Add(Me.HScrollBar1)
        Me.MSP_Sig.Controls.Add(Me.Label9)
        Me.MSP_Sig.Location = New System.Drawing.Point(8, 42)
        Me.MSP_Sig.Name = "MSP_Sig"
        Me.MSP_Sig.Size = New System.Drawing.Size(200, 206)
        Me.MSP_Sig.TabIndex = 69
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(114, 172)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 71
        Me.Label2.Text = "G's"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TriggerUpDn
        '
        Me.TriggerUpDn.DecimalPlaces = 2
        Me.TriggerUpDn.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TriggerUpDn.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TriggerUpDn.Location = New System.Drawing.Point(28, 171)
        Me.TriggerUpDn.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.TriggerUpDn.Name = "TriggerUpDn"
        Me.TriggerUpDn.Size = New System.Drawing.Size(80, 20)
        Me.TriggerUpDn.TabIndex = 8
        Me.TriggerUpDn.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(25, 155)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 16)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Trigger Level"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.NumericUpDown1S.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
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
        'Btn_Print
        '
        Me.Btn_Print.Location = New System.Drawing.Point(442, 293)
        Me.Btn_Print.Name = "Btn_Print"
        Me.Btn_Print.Size = New System.Drawing.Size(60, 24)
        Me.Btn_Print.TabIndex = 72
        Me.Btn_Print.Text = "Print"
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(522, 293)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(60, 24)
        Me.Btn_Cancel.TabIndex = 71
        Me.Btn_Cancel.Text = "Cancel"
        '
        'Btn_OK
        '
        Me.Btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Btn_OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_OK.Location = New System.Drawing.Point(522, 323)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(60, 28)
        Me.Btn_OK.TabIndex = 70
        Me.Btn_OK.Text = "OK"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label23.Location = New System.Drawing.Point(439, 58)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(209, 16)
        Me.Label23.TabIndex = 74
        Me.Label23.Text = "(Requires Computer to Stop Acquisition)"
        '
        'CheckBoxPB1
        '
        Me.CheckBoxPB1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxPB1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxPB1.Location = New System.Drawing.Point(423, 42)
        Me.CheckBoxPB1.Name = "CheckBoxPB1"
        Me.CheckBoxPB1.Size = New System.Drawing.Size(164, 16)
        Me.CheckBoxPB1.TabIndex = 40
        Me.CheckBoxPB1.Text = "Disable PushButton On/Off"
        Me.CheckBoxPB1.UseVisualStyleBackColor = False
        '
        'TBT5
        '
        Me.TBT5.BackColor = System.Drawing.SystemColors.Info
        Me.TBT5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT5.Location = New System.Drawing.Point(104, 54)
        Me.TBT5.Name = "TBT5"
        Me.TBT5.ReadOnly = True
        Me.TBT5.Size = New System.Drawing.Size(68, 20)
        Me.TBT5.TabIndex = 14
        Me.TBT5.Text = "TBT5"
        Me.TBT5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(32, 58)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(72, 16)
        Me.Label16.TabIndex = 76
        Me.Label16.Text = "Time to Fill"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(17, 36)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(87, 18)
        Me.Label15.TabIndex = 77
        Me.Label15.Text = "Wakeup Interval"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btn_WakeUp_5
        '
        Me.btn_WakeUp_5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WakeUp_5.Location = New System.Drawing.Point(49, 83)
        Me.btn_WakeUp_5.Name = "btn_WakeUp_5"
        Me.btn_WakeUp_5.Size = New System.Drawing.Size(68, 20)
        Me.btn_WakeUp_5.TabIndex = 9
        Me.btn_WakeUp_5.Tag = "5"
        Me.btn_WakeUp_5.Text = "5 min"
        Me.btn_WakeUp_5.Visible = False
        '
        'TBT2
        '
        Me.TBT2.BackColor = System.Drawing.SystemColors.Info
        Me.TBT2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT2.Location = New System.Drawing.Point(104, 33)
        Me.TBT2.Name = "TBT2"
        Me.TBT2.ReadOnly = True
        Me.TBT2.Size = New System.Drawing.Size(68, 20)
        Me.TBT2.TabIndex = 13
        Me.TBT2.Text = "TBT2"
        Me.TBT2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btn_WakeUp_10
        '
        Me.btn_WakeUp_10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WakeUp_10.Location = New System.Drawing.Point(49, 103)
        Me.btn_WakeUp_10.Name = "btn_WakeUp_10"
        Me.btn_WakeUp_10.Size = New System.Drawing.Size(68, 20)
        Me.btn_WakeUp_10.TabIndex = 10
        Me.btn_WakeUp_10.Tag = "10"
        Me.btn_WakeUp_10.Text = "10 min"
        Me.btn_WakeUp_10.Visible = False
        '
        'btn_WakeUp_20
        '
        Me.btn_WakeUp_20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WakeUp_20.Location = New System.Drawing.Point(49, 122)
        Me.btn_WakeUp_20.Name = "btn_WakeUp_20"
        Me.btn_WakeUp_20.Size = New System.Drawing.Size(68, 20)
        Me.btn_WakeUp_20.TabIndex = 11
        Me.btn_WakeUp_20.Tag = "20"
        Me.btn_WakeUp_20.Text = "20 min"
        Me.btn_WakeUp_20.Visible = False
        '
        'btn_WakeUp_30
        '
        Me.btn_WakeUp_30.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WakeUp_30.Location = New System.Drawing.Point(49, 142)
        Me.btn_WakeUp_30.Name = "btn_WakeUp_30"
        Me.btn_WakeUp_30.Size = New System.Drawing.Size(68, 20)
        Me.btn_WakeUp_30.TabIndex = 12
        Me.btn_WakeUp_30.Tag = "30"
        Me.btn_WakeUp_30.Text = "30 min"
        Me.btn_WakeUp_30.Visible = False
        '
        'GroupBox_Timer
        '
        Me.GroupBox_Timer.Controls.Add(Me.btn_WakeUp_120)
        Me.GroupBox_Timer.Controls.Add(Me.btn_WakeUp_60)
        Me.GroupBox_Timer.Controls.Add(Me.TBT2)
        Me.GroupBox_Timer.Controls.Add(Me.btn_WakeUp_30)
        Me.GroupBox_Timer.Controls.Add(Me.Label16)
        Me.GroupBox_Timer.Controls.Add(Me.btn_WakeUp_20)
        Me.GroupBox_Timer.Controls.Add(Me.TBT5)
        Me.GroupBox_Timer.Controls.Add(Me.btn_WakeUp_10)
        Me.GroupBox_Timer.Controls.Add(Me.Label15)
        Me.GroupBox_Timer.Controls.Add(Me.btn_WakeUp_5)
        Me.GroupBox_Timer.Location = New System.Drawing.Point(223, 42)
        Me.GroupBox_Timer.Name = "GroupBox_Timer"
        Me.GroupBox_Timer.Size = New System.Drawing.Size(184, 206)
        Me.GroupBox_Timer.TabIndex = 78
        Me.GroupBox_Timer.TabStop = False
        Me.GroupBox_Timer.Text = "Timer - Atmospheric Data"
        '
        'btn_WakeUp_60
        '
        Me.btn_WakeUp_60.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WakeUp_60.Location = New System.Drawing.Point(49, 161)
        Me.btn_WakeUp_60.Name = "btn_WakeUp_60"
        Me.btn_WakeUp_60.Size = New System.Drawing.Size(68, 20)
        Me.btn_WakeUp_60.TabIndex = 13
        Me.btn_WakeUp_60.Tag = "60"
        Me.btn_WakeUp_60.Text = "1 hr"
        Me.btn_WakeUp_60.Visible = False
        '
        'btn_WakeUp_120
        '
        Me.btn_WakeUp_120.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WakeUp_120.Location = New System.Drawing.Point(49, 180)
        Me.btn_WakeUp_120.Name = "btn_WakeUp_120"
        Me.btn_WakeUp_120.Size = New System.Drawing.Size(68, 20)
        Me.btn_WakeUp_120.TabIndex = 14
        Me.btn_WakeUp_120.Tag = "120"
        Me.btn_WakeUp_120.Text = "2 hr"
        Me.btn_WakeUp_120.Visible = False
        '
        'frmSetup3M
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 368)
        Me.Controls.Add(Me.GroupBox_Timer)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.CheckBoxPB1)
        Me.Controls.Add(Me.Btn_Print)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.MSP_Sig)
        Me.Controls.Add(Me.CheckBoxHeartbeat)
        Me.Controls.Add(Me.GroupBoxAlarmAcc)
        Me.Controls.Add(Me.GroupBoxAlarmTH)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmSetup3M"
        Me.Text = "Setup3M"
        Me.GroupBoxAlarmAcc.ResumeLayout(False)
        CType(Me.NumericUpDown1ALM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAlarmTH.ResumeLayout(False)
        Me.GroupBoxAlarmTH.PerformLayout()
        CType(Me.NumericUpDown7T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown6T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown5T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MSP_Sig.ResumeLayout(False)
        Me.MSP_Sig.PerformLayout()
        CType(Me.TriggerUpDn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1S, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Timer.ResumeLayout(False)
        Me.GroupBox_Timer.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CheckBoxHeartbeat As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxAlarmAcc As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1ALM As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox1ALM As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxAlarmTH As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDown5T As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_RH_Unit2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3T As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTempUnit2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2T As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3T As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown2T As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown4T As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTempUnit1 As System.Windows.Forms.Label
    Friend WithEvents lbl_RH_Unit1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents MSP_Sig As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TBS2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TBS1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1S As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown1S As System.Windows.Forms.NumericUpDown
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown7T As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_P_Unit2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox4T As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown6T As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_P_Unit1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Btn_Print As System.Windows.Forms.Button
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxPB1 As System.Windows.Forms.CheckBox
    Private WithEvents TriggerUpDn As System.Windows.Forms.NumericUpDown
    Friend WithEvents TBT5 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btn_WakeUp_5 As System.Windows.Forms.Button
    Friend WithEvents TBT2 As System.Windows.Forms.TextBox
    Friend WithEvents btn_WakeUp_10 As System.Windows.Forms.Button
    Friend WithEvents btn_WakeUp_20 As System.Windows.Forms.Button
    Friend WithEvents btn_WakeUp_30 As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Timer As System.Windows.Forms.GroupBox
    Friend WithEvents btn_WakeUp_120 As System.Windows.Forms.Button
    Friend WithEvents btn_WakeUp_60 As System.Windows.Forms.Button
End Class
