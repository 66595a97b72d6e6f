<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup_SimpleHealth_Gen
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
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup_SimpleHealth_Gen))
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Btn_Defaults = New System.Windows.Forms.Button()
        Me.Btn_Print = New System.Windows.Forms.Button()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.EditUpDown = New System.Windows.Forms.NumericUpDown()
        Me.TBT2 = New System.Windows.Forms.TextBox()
        Me.cb_unit2 = New System.Windows.Forms.ComboBox()
        Me.HScrollBar2 = New System.Windows.Forms.HScrollBar()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lbl_T2 = New System.Windows.Forms.Label()
        Me.ComboBoxT2 = New System.Windows.Forms.ComboBox()
        Me.TBT1 = New System.Windows.Forms.TextBox()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.cb_unit1 = New System.Windows.Forms.ComboBox()
        Me.lbl_T1 = New System.Windows.Forms.Label()
        Me.ComboBoxT1 = New System.Windows.Forms.ComboBox()
        Me.cb_TempAlarm = New System.Windows.Forms.CheckBox()
        Me.GroupBoxT = New System.Windows.Forms.GroupBox()
        Me.TrateUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbl_TRate = New System.Windows.Forms.Label()
        Me.GroupBoxRH = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxRH2 = New System.Windows.Forms.ComboBox()
        Me.TBT1_RH = New System.Windows.Forms.TextBox()
        Me.HScrollBar3 = New System.Windows.Forms.HScrollBar()
        Me.cb_unit1_RH = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBoxRH1 = New System.Windows.Forms.ComboBox()
        Me.TBT2_RH = New System.Windows.Forms.TextBox()
        Me.HScrollBar4 = New System.Windows.Forms.HScrollBar()
        Me.cb_unit2_RH = New System.Windows.Forms.ComboBox()
        Me.cb_HumidityAlarm = New System.Windows.Forms.CheckBox()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EditUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxT.SuspendLayout()
        CType(Me.TrateUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRH.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridEX1
        '
        Me.GridEX1.DataMember = "SHM_Gen_CHDetails"
        Me.GridEX1.DefaultForeColorAlphaMode = Janus.Windows.GridEX.AlphaMode.ValueAndColorizedObjects
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.Hierarchical = True
        Me.GridEX1.Location = New System.Drawing.Point(0, 32)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.Size = New System.Drawing.Size(683, 212)
        Me.GridEX1.TabIndex = 27
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(374, 20)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "Simple Health Monitoring - Channel Limits"
        '
        'Btn_Defaults
        '
        Me.Btn_Defaults.Location = New System.Drawing.Point(692, 211)
        Me.Btn_Defaults.Name = "Btn_Defaults"
        Me.Btn_Defaults.Size = New System.Drawing.Size(60, 24)
        Me.Btn_Defaults.TabIndex = 73
        Me.Btn_Defaults.Text = "Defaults"
        '
        'Btn_Print
        '
        Me.Btn_Print.Location = New System.Drawing.Point(692, 294)
        Me.Btn_Print.Name = "Btn_Print"
        Me.Btn_Print.Size = New System.Drawing.Size(60, 24)
        Me.Btn_Print.TabIndex = 72
        Me.Btn_Print.Text = "Print"
        Me.Btn_Print.Visible = False
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(692, 335)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(60, 24)
        Me.Btn_Cancel.TabIndex = 71
        Me.Btn_Cancel.Text = "Cancel"
        '
        'Btn_OK
        '
        Me.Btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Btn_OK.Location = New System.Drawing.Point(692, 363)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(60, 28)
        Me.Btn_OK.TabIndex = 70
        Me.Btn_OK.Text = "OK"
        '
        'EditUpDown
        '
        Me.EditUpDown.DecimalPlaces = 2
        Me.EditUpDown.Location = New System.Drawing.Point(577, 6)
        Me.EditUpDown.Name = "EditUpDown"
        Me.EditUpDown.Size = New System.Drawing.Size(100, 20)
        Me.EditUpDown.TabIndex = 74
        Me.EditUpDown.Visible = False
        '
        'TBT2
        '
        Me.TBT2.BackColor = System.Drawing.SystemColors.Info
        Me.TBT2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT2.Location = New System.Drawing.Point(134, 82)
        Me.TBT2.Name = "TBT2"
        Me.TBT2.ReadOnly = True
        Me.TBT2.Size = New System.Drawing.Size(67, 20)
        Me.TBT2.TabIndex = 75
        Me.TBT2.Text = "TBT2"
        Me.TBT2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cb_unit2
        '
        Me.cb_unit2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_unit2.Location = New System.Drawing.Point(201, 82)
        Me.cb_unit2.Name = "cb_unit2"
        Me.cb_unit2.Size = New System.Drawing.Size(73, 22)
        Me.cb_unit2.TabIndex = 76
        Me.cb_unit2.Text = "cb_unit2"
        '
        'HScrollBar2
        '
        Me.HScrollBar2.LargeChange = 5
        Me.HScrollBar2.Location = New System.Drawing.Point(134, 107)
        Me.HScrollBar2.Maximum = 299
        Me.HScrollBar2.Name = "HScrollBar2"
        Me.HScrollBar2.Size = New System.Drawing.Size(140, 12)
        Me.HScrollBar2.TabIndex = 77
        Me.HScrollBar2.Value = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbl_T2)
        Me.GroupBox2.Controls.Add(Me.ComboBoxT2)
        Me.GroupBox2.Controls.Add(Me.TBT1)
        Me.GroupBox2.Controls.Add(Me.HScrollBar1)
        Me.GroupBox2.Controls.Add(Me.cb_unit1)
        Me.GroupBox2.Controls.Add(Me.lbl_T1)
        Me.GroupBox2.Controls.Add(Me.ComboBoxT1)
        Me.GroupBox2.Controls.Add(Me.TBT2)
        Me.GroupBox2.Controls.Add(Me.HScrollBar2)
        Me.GroupBox2.Controls.Add(Me.cb_unit2)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(22, 76)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(283, 128)
        Me.GroupBox2.TabIndex = 78
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Alarm Temperature and Duration"
        '
        'lbl_T2
        '
        Me.lbl_T2.AutoSize = True
        Me.lbl_T2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_T2.Location = New System.Drawing.Point(72, 89)
        Me.lbl_T2.Name = "lbl_T2"
        Me.lbl_T2.Size = New System.Drawing.Size(34, 13)
        Me.lbl_T2.TabIndex = 83
        Me.lbl_T2.Text = "deg F"
        '
        'ComboBoxT2
        '
        Me.ComboBoxT2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxT2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxT2.Location = New System.Drawing.Point(6, 84)
        Me.ComboBoxT2.Name = "ComboBoxT2"
        Me.ComboBoxT2.Size = New System.Drawing.Size(64, 22)
        Me.ComboBoxT2.TabIndex = 81
        '
        'TBT1
        '
        Me.TBT1.BackColor = System.Drawing.SystemColors.Info
        Me.TBT1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT1.Location = New System.Drawing.Point(134, 26)
        Me.TBT1.Name = "TBT1"
        Me.TBT1.ReadOnly = True
        Me.TBT1.Size = New System.Drawing.Size(67, 20)
        Me.TBT1.TabIndex = 79
        Me.TBT1.Text = "TBT1"
        Me.TBT1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HScrollBar1
        '
        Me.HScrollBar1.LargeChange = 5
        Me.HScrollBar1.Location = New System.Drawing.Point(134, 51)
        Me.HScrollBar1.Maximum = 299
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(140, 12)
        Me.HScrollBar1.TabIndex = 82
        Me.HScrollBar1.Value = 1
        '
        'cb_unit1
        '
        Me.cb_unit1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_unit1.Location = New System.Drawing.Point(201, 26)
        Me.cb_unit1.Name = "cb_unit1"
        Me.cb_unit1.Size = New System.Drawing.Size(73, 22)
        Me.cb_unit1.TabIndex = 80
        Me.cb_unit1.Text = "cb_unit1"
        '
        'lbl_T1
        '
        Me.lbl_T1.AutoSize = True
        Me.lbl_T1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_T1.Location = New System.Drawing.Point(72, 29)
        Me.lbl_T1.Name = "lbl_T1"
        Me.lbl_T1.Size = New System.Drawing.Size(34, 13)
        Me.lbl_T1.TabIndex = 78
        Me.lbl_T1.Text = "deg F"
        '
        'ComboBoxT1
        '
        Me.ComboBoxT1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxT1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxT1.Location = New System.Drawing.Point(6, 24)
        Me.ComboBoxT1.Name = "ComboBoxT1"
        Me.ComboBoxT1.Size = New System.Drawing.Size(64, 22)
        Me.ComboBoxT1.TabIndex = 77
        '
        'cb_TempAlarm
        '
        Me.cb_TempAlarm.AutoSize = True
        Me.cb_TempAlarm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_TempAlarm.Location = New System.Drawing.Point(15, 265)
        Me.cb_TempAlarm.Name = "cb_TempAlarm"
        Me.cb_TempAlarm.Size = New System.Drawing.Size(132, 17)
        Me.cb_TempAlarm.TabIndex = 0
        Me.cb_TempAlarm.Text = "Temperature Alarm"
        Me.cb_TempAlarm.UseVisualStyleBackColor = True
        '
        'GroupBoxT
        '
        Me.GroupBoxT.Controls.Add(Me.TrateUpDown)
        Me.GroupBoxT.Controls.Add(Me.Label3)
        Me.GroupBoxT.Controls.Add(Me.lbl_TRate)
        Me.GroupBoxT.Controls.Add(Me.GroupBox2)
        Me.GroupBoxT.Location = New System.Drawing.Point(15, 283)
        Me.GroupBoxT.Name = "GroupBoxT"
        Me.GroupBoxT.Size = New System.Drawing.Size(325, 224)
        Me.GroupBoxT.TabIndex = 79
        Me.GroupBoxT.TabStop = False
        '
        'TrateUpDown
        '
        Me.TrateUpDown.DecimalPlaces = 2
        Me.TrateUpDown.Location = New System.Drawing.Point(28, 35)
        Me.TrateUpDown.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.TrateUpDown.Name = "TrateUpDown"
        Me.TrateUpDown.Size = New System.Drawing.Size(100, 20)
        Me.TrateUpDown.TabIndex = 82
        Me.TrateUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TrateUpDown.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(25, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(195, 13)
        Me.Label3.TabIndex = 81
        Me.Label3.Text = "Alarm Temperature Change Rate:"
        '
        'lbl_TRate
        '
        Me.lbl_TRate.AutoSize = True
        Me.lbl_TRate.Location = New System.Drawing.Point(134, 37)
        Me.lbl_TRate.Name = "lbl_TRate"
        Me.lbl_TRate.Size = New System.Drawing.Size(54, 13)
        Me.lbl_TRate.TabIndex = 80
        Me.lbl_TRate.Text = "deg F / hr"
        '
        'GroupBoxRH
        '
        Me.GroupBoxRH.Controls.Add(Me.GroupBox4)
        Me.GroupBoxRH.Location = New System.Drawing.Point(345, 283)
        Me.GroupBoxRH.Name = "GroupBoxRH"
        Me.GroupBoxRH.Size = New System.Drawing.Size(325, 164)
        Me.GroupBoxRH.TabIndex = 81
        Me.GroupBoxRH.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.ComboBoxRH2)
        Me.GroupBox4.Controls.Add(Me.TBT1_RH)
        Me.GroupBox4.Controls.Add(Me.HScrollBar3)
        Me.GroupBox4.Controls.Add(Me.cb_unit1_RH)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.ComboBoxRH1)
        Me.GroupBox4.Controls.Add(Me.TBT2_RH)
        Me.GroupBox4.Controls.Add(Me.HScrollBar4)
        Me.GroupBox4.Controls.Add(Me.cb_unit2_RH)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(19, 19)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(283, 128)
        Me.GroupBox4.TabIndex = 78
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Alarm Humidity and Duration"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(72, 89)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 83
        Me.Label5.Text = "RH%"
        '
        'ComboBoxRH2
        '
        Me.ComboBoxRH2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRH2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxRH2.Location = New System.Drawing.Point(6, 84)
        Me.ComboBoxRH2.Name = "ComboBoxRH2"
        Me.ComboBoxRH2.Size = New System.Drawing.Size(64, 22)
        Me.ComboBoxRH2.TabIndex = 81
        '
        'TBT1_RH
        '
        Me.TBT1_RH.BackColor = System.Drawing.SystemColors.Info
        Me.TBT1_RH.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT1_RH.Location = New System.Drawing.Point(134, 26)
        Me.TBT1_RH.Name = "TBT1_RH"
        Me.TBT1_RH.ReadOnly = True
        Me.TBT1_RH.Size = New System.Drawing.Size(67, 20)
        Me.TBT1_RH.TabIndex = 79
        Me.TBT1_RH.Text = "TBT1_RH"
        Me.TBT1_RH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HScrollBar3
        '
        Me.HScrollBar3.LargeChange = 5
        Me.HScrollBar3.Location = New System.Drawing.Point(134, 51)
        Me.HScrollBar3.Maximum = 299
        Me.HScrollBar3.Name = "HScrollBar3"
        Me.HScrollBar3.Size = New System.Drawing.Size(140, 12)
        Me.HScrollBar3.TabIndex = 82
        Me.HScrollBar3.Value = 1
        '
        'cb_unit1_RH
        '
        Me.cb_unit1_RH.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_unit1_RH.Location = New System.Drawing.Point(201, 26)
        Me.cb_unit1_RH.Name = "cb_unit1_RH"
        Me.cb_unit1_RH.Size = New System.Drawing.Size(73, 22)
        Me.cb_unit1_RH.TabIndex = 80
        Me.cb_unit1_RH.Text = "ComboBox2"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(72, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 13)
        Me.Label6.TabIndex = 78
        Me.Label6.Text = "RH%"
        '
        'ComboBoxRH1
        '
        Me.ComboBoxRH1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRH1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxRH1.Location = New System.Drawing.Point(6, 24)
        Me.ComboBoxRH1.Name = "ComboBoxRH1"
        Me.ComboBoxRH1.Size = New System.Drawing.Size(64, 22)
        Me.ComboBoxRH1.TabIndex = 77
        '
        'TBT2_RH
        '
        Me.TBT2_RH.BackColor = System.Drawing.SystemColors.Info
        Me.TBT2_RH.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBT2_RH.Location = New System.Drawing.Point(134, 82)
        Me.TBT2_RH.Name = "TBT2_RH"
        Me.TBT2_RH.ReadOnly = True
        Me.TBT2_RH.Size = New System.Drawing.Size(67, 20)
        Me.TBT2_RH.TabIndex = 75
        Me.TBT2_RH.Text = "TBT2_RH"
        Me.TBT2_RH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HScrollBar4
        '
        Me.HScrollBar4.LargeChange = 5
        Me.HScrollBar4.Location = New System.Drawing.Point(134, 107)
        Me.HScrollBar4.Maximum = 299
        Me.HScrollBar4.Name = "HScrollBar4"
        Me.HScrollBar4.Size = New System.Drawing.Size(140, 12)
        Me.HScrollBar4.TabIndex = 77
        Me.HScrollBar4.Value = 1
        '
        'cb_unit2_RH
        '
        Me.cb_unit2_RH.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_unit2_RH.Location = New System.Drawing.Point(201, 82)
        Me.cb_unit2_RH.Name = "cb_unit2_RH"
        Me.cb_unit2_RH.Size = New System.Drawing.Size(73, 22)
        Me.cb_unit2_RH.TabIndex = 76
        Me.cb_unit2_RH.Text = "ComboBox4"
        '
        'cb_HumidityAlarm
        '
        Me.cb_HumidityAlarm.AutoSize = True
        Me.cb_HumidityAlarm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_HumidityAlarm.Location = New System.Drawing.Point(345, 265)
        Me.cb_HumidityAlarm.Name = "cb_HumidityAlarm"
        Me.cb_HumidityAlarm.Size = New System.Drawing.Size(109, 17)
        Me.cb_HumidityAlarm.TabIndex = 80
        Me.cb_HumidityAlarm.Text = "Humidity Alarm"
        Me.cb_HumidityAlarm.UseVisualStyleBackColor = True
        '
        'frmSetup_SimpleHealth_Gen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(764, 517)
        Me.Controls.Add(Me.GroupBoxRH)
        Me.Controls.Add(Me.cb_HumidityAlarm)
        Me.Controls.Add(Me.GroupBoxT)
        Me.Controls.Add(Me.cb_TempAlarm)
        Me.Controls.Add(Me.EditUpDown)
        Me.Controls.Add(Me.Btn_Defaults)
        Me.Controls.Add(Me.Btn_Print)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GridEX1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup_SimpleHealth_Gen"
        Me.Text = "Simple Health Monitoring"
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EditUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBoxT.ResumeLayout(False)
        Me.GroupBoxT.PerformLayout()
        CType(Me.TrateUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRH.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Btn_Defaults As System.Windows.Forms.Button
    Friend WithEvents Btn_Print As System.Windows.Forms.Button
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents EditUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents TBT2 As System.Windows.Forms.TextBox
    Friend WithEvents cb_unit2 As System.Windows.Forms.ComboBox
    Friend WithEvents HScrollBar2 As System.Windows.Forms.HScrollBar
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxT1 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_TempAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_T1 As System.Windows.Forms.Label
    Friend WithEvents lbl_T2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxT2 As System.Windows.Forms.ComboBox
    Friend WithEvents TBT1 As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents cb_unit1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxT As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_TRate As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TrateUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBoxRH As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxRH2 As System.Windows.Forms.ComboBox
    Friend WithEvents TBT1_RH As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar3 As System.Windows.Forms.HScrollBar
    Friend WithEvents cb_unit1_RH As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxRH1 As System.Windows.Forms.ComboBox
    Friend WithEvents TBT2_RH As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar4 As System.Windows.Forms.HScrollBar
    Friend WithEvents cb_unit2_RH As System.Windows.Forms.ComboBox
    Friend WithEvents cb_HumidityAlarm As System.Windows.Forms.CheckBox
End Class
