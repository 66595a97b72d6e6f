Partial Public Class frmSummarySelect
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Btn_Add_Level As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Btn_Add_ImpactType As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Btn_Add_Time As System.Windows.Forms.Button
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Btn_Add_EventType As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Btn_Add_Speed As System.Windows.Forms.Button
    Friend WithEvents lblSQL As System.Windows.Forms.Label
    Friend WithEvents btnRunSQL As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    Friend WithEvents CheckBox_EType0 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_EType1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_EType2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_EType3 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_OR0 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_IM2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_IM1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_IM0 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OR1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OR2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OR3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OR4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OR5 As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Btn_Close = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Btn_Add_Level = New System.Windows.Forms.Button
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.lblUnit = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CheckBox_OR1 = New System.Windows.Forms.CheckBox
        Me.CheckBox_OR0 = New System.Windows.Forms.CheckBox
        Me.CheckBox_OR3 = New System.Windows.Forms.CheckBox
        Me.CheckBox_OR2 = New System.Windows.Forms.CheckBox
        Me.CheckBox_OR5 = New System.Windows.Forms.CheckBox
        Me.CheckBox_OR4 = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckBox_IM2 = New System.Windows.Forms.CheckBox
        Me.CheckBox_IM1 = New System.Windows.Forms.CheckBox
        Me.CheckBox_IM0 = New System.Windows.Forms.CheckBox
        Me.Btn_Add_ImpactType = New System.Windows.Forms.Button
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Btn_Add_Time = New System.Windows.Forms.Button
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.CheckBox_EType0 = New System.Windows.Forms.CheckBox
        Me.CheckBox_EType3 = New System.Windows.Forms.CheckBox
        Me.CheckBox_EType1 = New System.Windows.Forms.CheckBox
        Me.CheckBox_EType2 = New System.Windows.Forms.CheckBox
        Me.Btn_Add_EventType = New System.Windows.Forms.Button
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Btn_Add_Speed = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblSQL = New System.Windows.Forms.Label
        Me.btnRunSQL = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.Help1 = New System.Windows.Forms.HelpProvider
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(16, 584)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 24)
        Me.Button1.TabIndex = 27
        Me.Button1.Text = "Select  All"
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
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(104, 584)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 24)
        Me.Button2.TabIndex = 28
        Me.Button2.Text = "DeSelect  All"
        '
        'Btn_Close
        '
        Me.Btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Close.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Close.Location = New System.Drawing.Point(328, 584)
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
        Me.CheckBox1.Size = New System.Drawing.Size(152, 16)
        Me.CheckBox1.TabIndex = 1
        Me.CheckBox1.Text = "Signal Triggered Events"
        '
        'CheckBox2
        '
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(16, 136)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(152, 16)
        Me.CheckBox2.TabIndex = 2
        Me.CheckBox2.Text = "Timer Triggered Events"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.Btn_Add_Level)
        Me.TabPage1.Controls.Add(Me.NumericUpDown1)
        Me.TabPage1.Controls.Add(Me.ComboBox2)
        Me.TabPage1.Controls.Add(Me.lblUnit)
        Me.TabPage1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(368, 205)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Level"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton6)
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(128, 144)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Value"
        '
        'RadioButton6
        '
        Me.RadioButton6.Location = New System.Drawing.Point(8, 120)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(112, 16)
        Me.RadioButton6.TabIndex = 11
        Me.RadioButton6.Tag = "5"
        Me.RadioButton6.Text = "RH"
        '
        'RadioButton5
        '
        Me.RadioButton5.Location = New System.Drawing.Point(8, 104)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(112, 16)
        Me.RadioButton5.TabIndex = 10
        Me.RadioButton5.Tag = "4"
        Me.RadioButton5.Text = "Temperature"
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(8, 72)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(112, 16)
        Me.RadioButton4.TabIndex = 9
        Me.RadioButton4.Tag = "3"
        Me.RadioButton4.Text = "Drop Height"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(8, 56)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(112, 16)
        Me.RadioButton3.TabIndex = 8
        Me.RadioButton3.Tag = "2"
        Me.RadioButton3.Text = "Grms"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(8, 40)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(112, 16)
        Me.RadioButton2.TabIndex = 7
        Me.RadioButton2.Tag = "1"
        Me.RadioButton2.Text = "Delta V"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(8, 24)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(112, 16)
        Me.RadioButton1.TabIndex = 6
        Me.RadioButton1.Tag = "0"
        Me.RadioButton1.Text = "Acceleration"
        '
        'Btn_Add_Level
        '
        Me.Btn_Add_Level.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Add_Level.Location = New System.Drawing.Point(216, 16)
        Me.Btn_Add_Level.Name = "Btn_Add_Level"
        Me.Btn_Add_Level.Size = New System.Drawing.Size(56, 24)
        Me.Btn_Add_Level.TabIndex = 13
        Me.Btn_Add_Level.Text = "Add"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.DecimalPlaces = 2
        Me.NumericUpDown1.Location = New System.Drawing.Point(144, 64)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown1.TabIndex = 12
        '
        'ComboBox2
        '
        Me.ComboBox2.ItemHeight = 14
        Me.ComboBox2.Location = New System.Drawing.Point(8, 16)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(200, 22)
        Me.ComboBox2.TabIndex = 5
        Me.ComboBox2.Text = "Greater"
        '
        'lblUnit
        '
        Me.lblUnit.Location = New System.Drawing.Point(216, 72)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(64, 16)
        Me.lblUnit.TabIndex = 9
        Me.lblUnit.Text = "G's"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.Btn_Add_ImpactType)
        Me.TabPage2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(368, 205)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Impact Type"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBox_OR1)
        Me.GroupBox3.Controls.Add(Me.CheckBox_OR0)
        Me.GroupBox3.Controls.Add(Me.CheckBox_OR3)
        Me.GroupBox3.Controls.Add(Me.CheckBox_OR2)
        Me.GroupBox3.Controls.Add(Me.CheckBox_OR5)
        Me.GroupBox3.Controls.Add(Me.CheckBox_OR4)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 104)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(256, 64)
        Me.GroupBox3.TabIndex = 36
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Orientations"
        '
        'CheckBox_OR1
        '
        Me.CheckBox_OR1.Location = New System.Drawing.Point(16, 40)
        Me.CheckBox_OR1.Name = "CheckBox_OR1"
        Me.CheckBox_OR1.Size = New System.Drawing.Size(64, 16)
        Me.CheckBox_OR1.TabIndex = 30
        Me.CheckBox_OR1.Text = "Bottom"
        '
        'CheckBox_OR0
        '
        Me.CheckBox_OR0.Location = New System.Drawing.Point(16, 24)
        Me.CheckBox_OR0.Name = "CheckBox_OR0"
        Me.CheckBox_OR0.Size = New System.Drawing.Size(64, 16)
        Me.CheckBox_OR0.TabIndex = 29
        Me.CheckBox_OR0.Text = "Top"
        '
        'CheckBox_OR3
        '
        Me.CheckBox_OR3.Location = New System.Drawing.Point(96, 40)
        Me.CheckBox_OR3.Name = "CheckBox_OR3"
        Me.CheckBox_OR3.Size = New System.Drawing.Size(64, 16)
        Me.CheckBox_OR3.TabIndex = 32
        Me.CheckBox_OR3.Text = "Right"
        '
        'CheckBox_OR2
        '
        Me.CheckBox_OR2.Location = New System.Drawing.Point(96, 24)
        Me.CheckBox_OR2.Name = "CheckBox_OR2"
        Me.CheckBox_OR2.Size = New System.Drawing.Size(64, 16)
        Me.CheckBox_OR2.TabIndex = 31
        Me.CheckBox_OR2.Text = "Left"
        '
        'CheckBox_OR5
        '
        Me.CheckBox_OR5.Location = New System.Drawing.Point(176, 40)
        Me.CheckBox_OR5.Name = "CheckBox_OR5"
        Me.CheckBox_OR5.Size = New System.Drawing.Size(64, 16)
        Me.CheckBox_OR5.TabIndex = 34
        Me.CheckBox_OR5.Text = "Back"
        '
        'CheckBox_OR4
        '
        Me.CheckBox_OR4.Location = New System.Drawing.Point(176, 24)
        Me.CheckBox_OR4.Name = "CheckBox_OR4"
        Me.CheckBox_OR4.Size = New System.Drawing.Size(64, 16)
        Me.CheckBox_OR4.TabIndex = 33
        Me.CheckBox_OR4.Text = "Front"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBox_IM2)
        Me.GroupBox2.Controls.Add(Me.CheckBox_IM1)
        Me.GroupBox2.Controls.Add(Me.CheckBox_IM0)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(96, 80)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Impact Type"
        '
        'CheckBox_IM2
        '
        Me.CheckBox_IM2.Location = New System.Drawing.Point(16, 56)
        Me.CheckBox_IM2.Name = "CheckBox_IM2"
        Me.CheckBox_IM2.Size = New System.Drawing.Size(64, 16)
        Me.CheckBox_IM2.TabIndex = 28
        Me.CheckBox_IM2.Text = "Edge"
        '
        'CheckBox_IM1
        '
        Me.CheckBox_IM1.Location = New System.Drawing.Point(16, 40)
        Me.CheckBox_IM1.Name = "CheckBox_IM1"
        Me.CheckBox_IM1.Size = New System.Drawing.Size(64, 16)
        Me.CheckBox_IM1.TabIndex = 27
        Me.CheckBox_IM1.Text = "Corner"
        '
        'CheckBox_IM0
        '
        Me.CheckBox_IM0.Location = New System.Drawing.Point(16, 24)
        Me.CheckBox_IM0.Name = "CheckBox_IM0"
        Me.CheckBox_IM0.Size = New System.Drawing.Size(64, 16)
        Me.CheckBox_IM0.TabIndex = 26
        Me.CheckBox_IM0.Text = "Flat"
        '
        'Btn_Add_ImpactType
        '
        Me.Btn_Add_ImpactType.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Add_ImpactType.Location = New System.Drawing.Point(112, 24)
        Me.Btn_Add_ImpactType.Name = "Btn_Add_ImpactType"
        Me.Btn_Add_ImpactType.Size = New System.Drawing.Size(56, 24)
        Me.Btn_Add_ImpactType.TabIndex = 16
        Me.Btn_Add_ImpactType.Text = "Add"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.DateTimePicker2)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.Btn_Add_Time)
        Me.TabPage3.Controls.Add(Me.DateTimePicker1)
        Me.TabPage3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(368, 205)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Event Time"
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.CustomFormat = "MMMM dd, yyyy h:mm:ss tt"
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker2.Location = New System.Drawing.Point(8, 72)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.ShowUpDown = True
        Me.DateTimePicker2.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePicker2.TabIndex = 18
        Me.DateTimePicker2.Value = New Date(2004, 11, 24, 14, 50, 13, 431)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 16)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "And"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 16)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Events Between"
        '
        'Btn_Add_Time
        '
        Me.Btn_Add_Time.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Add_Time.Location = New System.Drawing.Point(216, 48)
        Me.Btn_Add_Time.Name = "Btn_Add_Time"
        Me.Btn_Add_Time.Size = New System.Drawing.Size(56, 24)
        Me.Btn_Add_Time.TabIndex = 19
        Me.Btn_Add_Time.Text = "Add"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "MMMM dd, yyyy h:mm:ss tt"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(8, 32)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.ShowUpDown = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePicker1.TabIndex = 17
        Me.DateTimePicker1.Value = New Date(2004, 11, 24, 14, 50, 13, 431)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ItemSize = New System.Drawing.Size(42, 19)
        Me.TabControl1.Location = New System.Drawing.Point(8, 200)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(376, 232)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        Me.TabPage4.Controls.Add(Me.Btn_Add_EventType)
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(368, 205)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Event Type"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckBox_EType0)
        Me.GroupBox4.Controls.Add(Me.CheckBox_EType3)
        Me.GroupBox4.Controls.Add(Me.CheckBox_EType1)
        Me.GroupBox4.Controls.Add(Me.CheckBox_EType2)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(96, 96)
        Me.GroupBox4.TabIndex = 26
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Classifiation"
        '
        'CheckBox_EType0
        '
        Me.CheckBox_EType0.Location = New System.Drawing.Point(16, 24)
        Me.CheckBox_EType0.Name = "CheckBox_EType0"
        Me.CheckBox_EType0.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_EType0.TabIndex = 22
        Me.CheckBox_EType0.Text = "General"
        '
        'CheckBox_EType3
        '
        Me.CheckBox_EType3.Location = New System.Drawing.Point(16, 72)
        Me.CheckBox_EType3.Name = "CheckBox_EType3"
        Me.CheckBox_EType3.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_EType3.TabIndex = 25
        Me.CheckBox_EType3.Text = "Drop"
        '
        'CheckBox_EType1
        '
        Me.CheckBox_EType1.Location = New System.Drawing.Point(16, 40)
        Me.CheckBox_EType1.Name = "CheckBox_EType1"
        Me.CheckBox_EType1.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_EType1.TabIndex = 23
        Me.CheckBox_EType1.Text = "Shock"
        '
        'CheckBox_EType2
        '
        Me.CheckBox_EType2.Location = New System.Drawing.Point(16, 56)
        Me.CheckBox_EType2.Name = "CheckBox_EType2"
        Me.CheckBox_EType2.Size = New System.Drawing.Size(72, 16)
        Me.CheckBox_EType2.TabIndex = 24
        Me.CheckBox_EType2.Text = "Vibration"
        '
        'Btn_Add_EventType
        '
        Me.Btn_Add_EventType.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Add_EventType.Location = New System.Drawing.Point(112, 24)
        Me.Btn_Add_EventType.Name = "Btn_Add_EventType"
        Me.Btn_Add_EventType.Size = New System.Drawing.Size(56, 24)
        Me.Btn_Add_EventType.TabIndex = 21
        Me.Btn_Add_EventType.Text = "Add"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Btn_Add_Speed)
        Me.TabPage5.Controls.Add(Me.Label7)
        Me.TabPage5.Controls.Add(Me.NumericUpDown3)
        Me.TabPage5.Controls.Add(Me.NumericUpDown2)
        Me.TabPage5.Controls.Add(Me.Label6)
        Me.TabPage5.Controls.Add(Me.Label5)
        Me.TabPage5.Controls.Add(Me.Label4)
        Me.TabPage5.Location = New System.Drawing.Point(4, 23)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(368, 205)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Speed"
        '
        'Btn_Add_Speed
        '
        Me.Btn_Add_Speed.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Add_Speed.Location = New System.Drawing.Point(160, 48)
        Me.Btn_Add_Speed.Name = "Btn_Add_Speed"
        Me.Btn_Add_Speed.Size = New System.Drawing.Size(56, 24)
        Me.Btn_Add_Speed.TabIndex = 24
        Me.Btn_Add_Speed.Text = "Add"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(80, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "M/h"
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(8, 72)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown3.TabIndex = 23
        Me.NumericUpDown3.Value = New Decimal(New Integer() {120, 0, 0, 0})
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(8, 32)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown2.TabIndex = 22
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(80, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "M/h"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 16)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "And"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(160, 16)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Events Between"
        '
        'lblSQL
        '
        Me.lblSQL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSQL.Location = New System.Drawing.Point(24, 464)
        Me.lblSQL.Name = "lblSQL"
        Me.lblSQL.Size = New System.Drawing.Size(352, 88)
        Me.lblSQL.TabIndex = 18
        '
        'btnRunSQL
        '
        Me.btnRunSQL.Enabled = False
        Me.btnRunSQL.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRunSQL.Location = New System.Drawing.Point(320, 440)
        Me.btnRunSQL.Name = "btnRunSQL"
        Me.btnRunSQL.Size = New System.Drawing.Size(56, 24)
        Me.btnRunSQL.TabIndex = 26
        Me.btnRunSQL.Text = "Run"
        '
        'btnClear
        '
        Me.btnClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(24, 440)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(88, 24)
        Me.btnClear.TabIndex = 25
        Me.btnClear.Text = "Clear Criteria"
        '
        'frmSummarySelect
        '
        Me.AcceptButton = Me.btnRunSQL
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Btn_Close
        Me.ClientSize = New System.Drawing.Size(394, 612)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnRunSQL)
        Me.Controls.Add(Me.lblSQL)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSummarySelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Summary Selection"
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
