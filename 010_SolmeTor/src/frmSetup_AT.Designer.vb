<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup_AT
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

    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxAlarmTH As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox2T As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3T As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown2T As System.Windows.Forms.NumericUpDown
    Friend WithEvents MSP_Sig As System.Windows.Forms.Panel
    Friend WithEvents MSP_Time As System.Windows.Forms.Panel
    Friend WithEvents TriggerUpDn As System.Windows.Forms.NumericUpDown
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown4T As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown3T As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown5T As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1ALM As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown1ALM As System.Windows.Forms.NumericUpDown
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents UpdateEventsPossible As System.Windows.Forms.Timer
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblTempUnit1 As System.Windows.Forms.Label
    Friend WithEvents lblTempUnit2 As System.Windows.Forms.Label
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Btn_Print As System.Windows.Forms.Button
    Friend WithEvents CheckBoxPB1 As System.Windows.Forms.CheckBox
    Friend WithEvents TBT5 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2T As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3T As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TBS2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2S As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TBS1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1S As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown1S As System.Windows.Forms.NumericUpDown
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2Pres As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxPres As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTilt As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown1Pres As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown1Tilt As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBoxSignal As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTimer As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxIndicator As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxNetwork As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLowBattery As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents NumericUpDown1Trig As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TBT3 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TBS3 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFS As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFilter As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBoxAlarmPressure As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxHeartbeat As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup_AT))
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckBox2T = New System.Windows.Forms.CheckBox()
        Me.CheckBox3T = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown2T = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown4T = New System.Windows.Forms.NumericUpDown()
        Me.lblTempUnit1 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBoxAlarmTH = New System.Windows.Forms.GroupBox()
        Me.GroupBoxAlarmPressure = New System.Windows.Forms.GroupBox()
        Me.CheckBoxPres = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown2Pres = New System.Windows.Forms.NumericUpDown()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.NumericUpDown1Pres = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CheckBoxTilt = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown1Tilt = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown5T = New System.Windows.Forms.NumericUpDown()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.NumericUpDown1ALM = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBox1ALM = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown3T = New System.Windows.Forms.NumericUpDown()
        Me.lblTempUnit2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.MSP_Sig = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TBS3 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.NumericUpDown1Trig = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TBS2 = New System.Windows.Forms.TextBox()
        Me.ComboBox2S = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TBS1 = New System.Windows.Forms.TextBox()
        Me.ComboBox1S = New System.Windows.Forms.ComboBox()
        Me.NumericUpDown1S = New System.Windows.Forms.NumericUpDown()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.MSP_Time = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TBT3 = New System.Windows.Forms.TextBox()
        Me.TBT5 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ComboBox2T = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBox3T = New System.Windows.Forms.ComboBox()
        Me.TriggerUpDn = New System.Windows.Forms.NumericUpDown()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.CheckBoxSignal = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTimer = New System.Windows.Forms.CheckBox()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.UpdateEventsPossible = New System.Windows.Forms.Timer(Me.components)
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.Btn_Print = New System.Windows.Forms.Button()
        Me.CheckBoxPB1 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHeartbeat = New System.Windows.Forms.CheckBox()
        Me.GroupBoxIndicator = New System.Windows.Forms.GroupBox()
        Me.CheckBoxNetwork = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLowBattery = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboBoxFS = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.ComboBoxFilter = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        CType(Me.NumericUpDown2T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4T, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxAlarmTH.SuspendLayout()
        Me.GroupBoxAlarmPressure.SuspendLayout()
        CType(Me.NumericUpDown2Pres, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1Pres, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1Tilt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown5T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1ALM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3T, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MSP_Sig.SuspendLayout()
        CType(Me.NumericUpDown1Trig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1S, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MSP_Time.SuspendLayout()
        CType(Me.TriggerUpDn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxIndicator.SuspendLayout()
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
        'CheckBox2T
        '
        Me.CheckBox2T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox2T.Location = New System.Drawing.Point(13, 12)
        Me.CheckBox2T.Name = "CheckBox2T"
        Me.CheckBox2T.Size = New System.Drawing.Size(122, 16)
        Me.CheckBox2T.TabIndex = 29
        Me.CheckBox2T.Text = "Temperature"
        '
        'CheckBox3T
        '
        Me.CheckBox3T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox3T.Location = New System.Drawing.Point(13, 82)
        Me.CheckBox3T.Name = "CheckBox3T"
        Me.CheckBox3T.Size = New System.Drawing.Size(122, 16)
        Me.CheckBox3T.TabIndex = 32
        Me.CheckBox3T.Text = "Humidity"
        '
        'NumericUpDown2T
        '
        Me.NumericUpDown2T.Enabled = False
        Me.NumericUpDown2T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown2T.Location = New System.Drawing.Point(33, 28)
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
        Me.NumericUpDown4T.Location = New System.Drawing.Point(33, 98)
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
        Me.lblTempUnit1.Location = New System.Drawing.Point(89, 32)
        Me.lblTempUnit1.Name = "lblTempUnit1"
        Me.lblTempUnit1.Size = New System.Drawing.Size(48, 16)
        Me.lblTempUnit1.TabIndex = 34
        Me.lblTempUnit1.Text = "Deg F"
        Me.lblTempUnit1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(89, 102)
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
        'GroupBoxAlarmTH
        '
        Me.GroupBoxAlarmTH.Controls.Add(Me.GroupBoxAlarmPressure)
        Me.GroupBoxAlarmTH.Controls.Add(Me.Label5)
        Me.GroupBoxAlarmTH.Controls.Add(Me.CheckBoxTilt)
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown1Tilt)
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown5T)
        Me.GroupBoxAlarmTH.Controls.Add(Me.Label27)
        Me.GroupBoxAlarmTH.Controls.Add(Me.NumericUpDown1ALM)
        Me.GroupBoxAlarmTH.Controls.Add(Me.Label4)
        Me.GroupBoxAlarmTH.Controls.Add(Me.CheckBox1ALM)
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
        Me.GroupBoxAlarmTH.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxAlarmTH.Location = New System.Drawing.Point(462, 141)
        Me.GroupBoxAlarmTH.Name = "GroupBoxAlarmTH"
        Me.GroupBoxAlarmTH.Size = New System.Drawing.Size(293, 204)
        Me.GroupBoxAlarmTH.TabIndex = 53
        Me.GroupBoxAlarmTH.TabStop = False
        Me.GroupBoxAlarmTH.Text = "LED Alarms"
        '
        'GroupBoxAlarmPressure
        '
        Me.GroupBoxAlarmPressure.Controls.Add(Me.CheckBoxPres)
        Me.GroupBoxAlarmPressure.Controls.Add(Me.NumericUpDown2Pres)
        Me.GroupBoxAlarmPressure.Controls.Add(Me.PictureBox3)
        Me.GroupBoxAlarmPressure.Controls.Add(Me.Label25)
        Me.GroupBoxAlarmPressure.Controls.Add(Me.Label26)
        Me.GroupBoxAlarmPressure.Controls.Add(Me.NumericUpDown1Pres)
        Me.GroupBoxAlarmPressure.Location = New System.Drawing.Point(151, 83)
        Me.GroupBoxAlarmPressure.Name = "GroupBoxAlarmPressure"
        Me.GroupBoxAlarmPressure.Size = New System.Drawing.Size(132, 84)
        Me.GroupBoxAlarmPressure.TabIndex = 59
        Me.GroupBoxAlarmPressure.TabStop = False
        '
        'CheckBoxPres
        '
        Me.CheckBoxPres.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxPres.Location = New System.Drawing.Point(6, 12)
        Me.CheckBoxPres.Name = "CheckBoxPres"
        Me.CheckBoxPres.Size = New System.Drawing.Size(118, 16)
        Me.CheckBoxPres.TabIndex = 29
        Me.CheckBoxPres.Text = "Pressure"
        '
        'NumericUpDown2Pres
        '
        Me.NumericUpDown2Pres.Enabled = False
        Me.NumericUpDown2Pres.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown2Pres.Location = New System.Drawing.Point(21, 52)
        Me.NumericUpDown2Pres.Maximum = New Decimal(New Integer() {1100, 0, 0, 0})
        Me.NumericUpDown2Pres.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown2Pres.Name = "NumericUpDown2Pres"
        Me.NumericUpDown2Pres.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown2Pres.TabIndex = 31
        Me.NumericUpDown2Pres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown2Pres.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(9, 40)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(7, 21)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 58
        Me.PictureBox3.TabStop = False
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(77, 56)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(44, 16)
        Me.Label25.TabIndex = 37
        Me.Label25.Text = "mbar"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(77, 32)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(44, 16)
        Me.Label26.TabIndex = 34
        Me.Label26.Text = "mbar"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1Pres
        '
        Me.NumericUpDown1Pres.Enabled = False
        Me.NumericUpDown1Pres.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown1Pres.Location = New System.Drawing.Point(21, 28)
        Me.NumericUpDown1Pres.Maximum = New Decimal(New Integer() {1100, 0, 0, 0})
        Me.NumericUpDown1Pres.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1Pres.Name = "NumericUpDown1Pres"
        Me.NumericUpDown1Pres.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown1Pres.TabIndex = 30
        Me.NumericUpDown1Pres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1Pres.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(89, 170)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "G's"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxTilt
        '
        Me.CheckBoxTilt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxTilt.Location = New System.Drawing.Point(151, 14)
        Me.CheckBoxTilt.Name = "CheckBoxTilt"
        Me.CheckBoxTilt.Size = New System.Drawing.Size(122, 16)
        Me.CheckBoxTilt.TabIndex = 32
        Me.CheckBoxTilt.Text = "Static Orientation"
        '
        'NumericUpDown1Tilt
        '
        Me.NumericUpDown1Tilt.Enabled = False
        Me.NumericUpDown1Tilt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown1Tilt.Location = New System.Drawing.Point(171, 30)
        Me.NumericUpDown1Tilt.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.NumericUpDown1Tilt.Minimum = New Decimal(New Integer() {45, 0, 0, 0})
        Me.NumericUpDown1Tilt.Name = "NumericUpDown1Tilt"
        Me.NumericUpDown1Tilt.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown1Tilt.TabIndex = 33
        Me.NumericUpDown1Tilt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1Tilt.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'NumericUpDown5T
        '
        Me.NumericUpDown5T.Enabled = False
        Me.NumericUpDown5T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown5T.Location = New System.Drawing.Point(33, 122)
        Me.NumericUpDown5T.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown5T.Name = "NumericUpDown5T"
        Me.NumericUpDown5T.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown5T.TabIndex = 34
        Me.NumericUpDown5T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown5T.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(227, 34)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(48, 16)
        Me.Label27.TabIndex = 35
        Me.Label27.Text = "Deg"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1ALM
        '
        Me.NumericUpDown1ALM.DecimalPlaces = 1
        Me.NumericUpDown1ALM.Enabled = False
        Me.NumericUpDown1ALM.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown1ALM.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown1ALM.Location = New System.Drawing.Point(33, 170)
        Me.NumericUpDown1ALM.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NumericUpDown1ALM.Name = "NumericUpDown1ALM"
        Me.NumericUpDown1ALM.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown1ALM.TabIndex = 36
        Me.NumericUpDown1ALM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1ALM.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(89, 126)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "% RH"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox1ALM
        '
        Me.CheckBox1ALM.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1ALM.Location = New System.Drawing.Point(13, 150)
        Me.CheckBox1ALM.Name = "CheckBox1ALM"
        Me.CheckBox1ALM.Size = New System.Drawing.Size(122, 16)
        Me.CheckBox1ALM.TabIndex = 35
        Me.CheckBox1ALM.Text = "Acceleration"
        '
        'NumericUpDown3T
        '
        Me.NumericUpDown3T.Enabled = False
        Me.NumericUpDown3T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown3T.Location = New System.Drawing.Point(33, 52)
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
        Me.lblTempUnit2.Location = New System.Drawing.Point(89, 56)
        Me.lblTempUnit2.Name = "lblTempUnit2"
        Me.lblTempUnit2.Size = New System.Drawing.Size(48, 16)
        Me.lblTempUnit2.TabIndex = 37
        Me.lblTempUnit2.Text = "Deg F"
        Me.lblTempUnit2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(21, 42)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(7, 21)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 58
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(23, 114)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(7, 21)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 59
        Me.PictureBox2.TabStop = False
        '
        'MSP_Sig
        '
        Me.MSP_Sig.BackColor = System.Drawing.SystemColors.Control
        Me.MSP_Sig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MSP_Sig.Controls.Add(Me.Label24)
        Me.MSP_Sig.Controls.Add(Me.TBS3)
        Me.MSP_Sig.Controls.Add(Me.Label11)
        Me.MSP_Sig.Controls.Add(Me.NumericUpDown1Trig)
        Me.MSP_Sig.Controls.Add(Me.Label20)
        Me.MSP_Sig.Controls.Add(Me.Label7)
        Me.MSP_Sig.Controls.Add(Me.Button1)
        Me.MSP_Sig.Controls.Add(Me.Button2)
        Me.MSP_Sig.Controls.Add(Me.TBS2)
        Me.MSP_Sig.Controls.Add(Me.ComboBox2S)
        Me.MSP_Sig.Controls.Add(Me.Label1)
        Me.MSP_Sig.Controls.Add(Me.Label8)
        Me.MSP_Sig.Controls.Add(Me.Label10)
        Me.MSP_Sig.Controls.Add(Me.TBS1)
        Me.MSP_Sig.Controls.Add(Me.ComboBox1S)
        Me.MSP_Sig.Controls.Add(Me.NumericUpDown1S)
        Me.MSP_Sig.Controls.Add(Me.HScrollBar1)
        Me.MSP_Sig.Controls.Add(Me.Label9)
        Me.MSP_Sig.Location = New System.Drawing.Point(20, 60)
        Me.MSP_Sig.Name = "MSP_Sig"
        Me.MSP_Sig.Size = New System.Drawing.Size(200, 308)
        Me.MSP_Sig.TabIndex = 50
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(13, 270)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(100, 16)
        Me.Label24.TabIndex = 76
        Me.Label24.Text = "Memory Allocation"
        '
        'TBS3
        '
        Me.TBS3.BackColor = System.Drawing.SystemColors.Info
        Me.TBS3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBS3.Location = New System.Drawing.Point(117, 266)
        Me.TBS3.Name = "TBS3"
        Me.TBS3.ReadOnly = True
        Me.TBS3.Size = New System.Drawing.Size(76, 20)
        Me.TBS3.TabIndex = 75
        Me.TBS3.Text = "TBS3"
        Me.TBS3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(101, 175)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 16)
        Me.Label11.TabIndex = 74
        Me.Label11.Text = "G's"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1Trig
        '
        Me.NumericUpDown1Trig.DecimalPlaces = 2
        Me.NumericUpDown1Trig.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown1Trig.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NumericUpDown1Trig.Location = New System.Drawing.Point(15, 174)
        Me.NumericUpDown1Trig.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NumericUpDown1Trig.Name = "NumericUpDown1Trig"
        Me.NumericUpDown1Trig.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown1Trig.TabIndex = 72
        Me.NumericUpDown1Trig.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(12, 158)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(137, 16)
        Me.Label20.TabIndex = 73
        Me.Label20.Text = "Trigger Level"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.ComboBox2S.Location = New System.Drawing.Point(12, 227)
        Me.ComboBox2S.Name = "ComboBox2S"
        Me.ComboBox2S.Size = New System.Drawing.Size(180, 22)
        Me.ComboBox2S.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 207)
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
        Me.NumericUpDown1S.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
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
        'MSP_Time
        '
        Me.MSP_Time.BackColor = System.Drawing.SystemColors.Control
        Me.MSP_Time.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MSP_Time.Controls.Add(Me.Label14)
        Me.MSP_Time.Controls.Add(Me.TBT3)
        Me.MSP_Time.Controls.Add(Me.TBT5)
        Me.MSP_Time.Controls.Add(Me.Label16)
        Me.MSP_Time.Controls.Add(Me.ComboBox2T)
        Me.MSP_Time.Controls.Add(Me.Label19)
        Me.MSP_Time.Controls.Add(Me.Label15)
        Me.MSP_Time.Controls.Add(Me.ComboBox3T)
        Me.MSP_Time.Location = New System.Drawing.Point(228, 60)
        Me.MSP_Time.Name = "MSP_Time"
        Me.MSP_Time.Size = New System.Drawing.Size(200, 308)
        Me.MSP_Time.TabIndex = 51
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(89, 270)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(104, 16)
        Me.Label14.TabIndex = 40
        Me.Label14.Text = "Memory Allocation"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TBT3
        '
        Me.TBT3.BackColor = System.Drawing.SystemColors.Info
        Me.TBT3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT3.Location = New System.Drawing.Point(9, 266)
        Me.TBT3.Name = "TBT3"
        Me.TBT3.ReadOnly = True
        Me.TBT3.Size = New System.Drawing.Size(76, 20)
        Me.TBT3.TabIndex = 39
        Me.TBT3.Text = "TBT3"
        Me.TBT3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBT5
        '
        Me.TBT5.BackColor = System.Drawing.SystemColors.Info
        Me.TBT5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT5.Location = New System.Drawing.Point(121, 111)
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
        Me.Label16.Location = New System.Drawing.Point(49, 115)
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
        Me.ComboBox2T.Location = New System.Drawing.Point(9, 227)
        Me.ComboBox2T.Name = "ComboBox2T"
        Me.ComboBox2T.Size = New System.Drawing.Size(180, 22)
        Me.ComboBox2T.TabIndex = 20
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(9, 207)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(172, 16)
        Me.Label19.TabIndex = 36
        Me.Label19.Text = "Data Retention Mode"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(9, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(172, 16)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Wakeup Interval"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBox3T
        '
        Me.ComboBox3T.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox3T.Location = New System.Drawing.Point(12, 83)
        Me.ComboBox3T.Name = "ComboBox3T"
        Me.ComboBox3T.Size = New System.Drawing.Size(173, 22)
        Me.ComboBox3T.TabIndex = 16
        Me.ComboBox3T.Text = "ComboBox3T"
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
        Me.Btn_OK.Location = New System.Drawing.Point(621, 417)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(131, 28)
        Me.Btn_OK.TabIndex = 40
        Me.Btn_OK.Text = "OK"
        '
        'CheckBoxSignal
        '
        Me.CheckBoxSignal.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxSignal.Location = New System.Drawing.Point(13, 16)
        Me.CheckBoxSignal.Name = "CheckBoxSignal"
        Me.CheckBoxSignal.Size = New System.Drawing.Size(122, 16)
        Me.CheckBoxSignal.TabIndex = 29
        Me.CheckBoxSignal.Text = "Signal Event"
        '
        'CheckBoxTimer
        '
        Me.CheckBoxTimer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxTimer.Location = New System.Drawing.Point(13, 38)
        Me.CheckBoxTimer.Name = "CheckBoxTimer"
        Me.CheckBoxTimer.Size = New System.Drawing.Size(122, 16)
        Me.CheckBoxTimer.TabIndex = 32
        Me.CheckBoxTimer.Text = "Timer Event"
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(621, 389)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(131, 24)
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
        Me.Label23.Location = New System.Drawing.Point(23, 401)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(213, 18)
        Me.Label23.TabIndex = 61
        Me.Label23.Text = "(Requires Computer to Stop Acquisition)"
        '
        'Btn_Print
        '
        Me.Btn_Print.Location = New System.Drawing.Point(621, 359)
        Me.Btn_Print.Name = "Btn_Print"
        Me.Btn_Print.Size = New System.Drawing.Size(131, 24)
        Me.Btn_Print.TabIndex = 63
        Me.Btn_Print.Text = "Print"
        '
        'CheckBoxPB1
        '
        Me.CheckBoxPB1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxPB1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxPB1.Location = New System.Drawing.Point(26, 382)
        Me.CheckBoxPB1.Name = "CheckBoxPB1"
        Me.CheckBoxPB1.Size = New System.Drawing.Size(188, 18)
        Me.CheckBoxPB1.TabIndex = 28
        Me.CheckBoxPB1.Text = "Disable PushButton On/Off"
        Me.CheckBoxPB1.UseVisualStyleBackColor = False
        '
        'CheckBoxHeartbeat
        '
        Me.CheckBoxHeartbeat.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxHeartbeat.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxHeartbeat.Location = New System.Drawing.Point(151, 16)
        Me.CheckBoxHeartbeat.Name = "CheckBoxHeartbeat"
        Me.CheckBoxHeartbeat.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxHeartbeat.TabIndex = 64
        Me.CheckBoxHeartbeat.Text = "LED Heartbeat"
        Me.CheckBoxHeartbeat.UseVisualStyleBackColor = False
        '
        'GroupBoxIndicator
        '
        Me.GroupBoxIndicator.Controls.Add(Me.CheckBoxNetwork)
        Me.GroupBoxIndicator.Controls.Add(Me.CheckBoxLowBattery)
        Me.GroupBoxIndicator.Controls.Add(Me.CheckBoxSignal)
        Me.GroupBoxIndicator.Controls.Add(Me.CheckBoxHeartbeat)
        Me.GroupBoxIndicator.Controls.Add(Me.CheckBoxTimer)
        Me.GroupBoxIndicator.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxIndicator.Location = New System.Drawing.Point(462, 40)
        Me.GroupBoxIndicator.Name = "GroupBoxIndicator"
        Me.GroupBoxIndicator.Size = New System.Drawing.Size(293, 86)
        Me.GroupBoxIndicator.TabIndex = 66
        Me.GroupBoxIndicator.TabStop = False
        Me.GroupBoxIndicator.Text = "LED Indicators"
        '
        'CheckBoxNetwork
        '
        Me.CheckBoxNetwork.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxNetwork.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxNetwork.Location = New System.Drawing.Point(151, 62)
        Me.CheckBoxNetwork.Name = "CheckBoxNetwork"
        Me.CheckBoxNetwork.Size = New System.Drawing.Size(132, 16)
        Me.CheckBoxNetwork.TabIndex = 68
        Me.CheckBoxNetwork.Text = "LED for Network"
        Me.CheckBoxNetwork.UseVisualStyleBackColor = False
        '
        'CheckBoxLowBattery
        '
        Me.CheckBoxLowBattery.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxLowBattery.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxLowBattery.Location = New System.Drawing.Point(151, 38)
        Me.CheckBoxLowBattery.Name = "CheckBoxLowBattery"
        Me.CheckBoxLowBattery.Size = New System.Drawing.Size(132, 16)
        Me.CheckBoxLowBattery.TabIndex = 67
        Me.CheckBoxLowBattery.Text = "LED Low Battery"
        Me.CheckBoxLowBattery.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(243, 381)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(92, 18)
        Me.Label12.TabIndex = 76
        Me.Label12.Text = "Full Scale"
        '
        'ComboBoxFS
        '
        Me.ComboBoxFS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFS.Location = New System.Drawing.Point(243, 400)
        Me.ComboBoxFS.Name = "ComboBoxFS"
        Me.ComboBoxFS.Size = New System.Drawing.Size(92, 22)
        Me.ComboBoxFS.TabIndex = 75
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(374, 381)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(92, 17)
        Me.Label28.TabIndex = 78
        Me.Label28.Text = "Filter"
        '
        'ComboBoxFilter
        '
        Me.ComboBoxFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFilter.Location = New System.Drawing.Point(370, 402)
        Me.ComboBoxFilter.Name = "ComboBoxFilter"
        Me.ComboBoxFilter.Size = New System.Drawing.Size(92, 22)
        Me.ComboBoxFilter.TabIndex = 77
        '
        'Button3
        '
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button3.Location = New System.Drawing.Point(657, 463)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(131, 28)
        Me.Button3.TabIndex = 79
        Me.Button3.Text = "Test"
        '
        'frmSetup_AT
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(771, 454)
        Me.Controls.Add(Me.GroupBoxIndicator)
        Me.Controls.Add(Me.GroupBoxAlarmTH)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.ComboBoxFilter)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.ComboBoxFS)
        Me.Controls.Add(Me.Btn_Print)
        Me.Controls.Add(Me.CheckBoxPB1)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.TriggerUpDn)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.MSP_Sig)
        Me.Controls.Add(Me.MSP_Time)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup_AT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setup"
        CType(Me.NumericUpDown2T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4T, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxAlarmTH.ResumeLayout(False)
        Me.GroupBoxAlarmTH.PerformLayout()
        Me.GroupBoxAlarmPressure.ResumeLayout(False)
        Me.GroupBoxAlarmPressure.PerformLayout()
        CType(Me.NumericUpDown2Pres, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1Pres, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1Tilt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown5T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1ALM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3T, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MSP_Sig.ResumeLayout(False)
        Me.MSP_Sig.PerformLayout()
        CType(Me.NumericUpDown1Trig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1S, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MSP_Time.ResumeLayout(False)
        Me.MSP_Time.PerformLayout()
        CType(Me.TriggerUpDn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxIndicator.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
