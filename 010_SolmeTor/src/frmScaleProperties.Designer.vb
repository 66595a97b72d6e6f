<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScaleProperties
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

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents QuickHistory As System.Windows.Forms.TabPage
    Friend WithEvents Time As System.Windows.Forms.TabPage
    Friend WithEvents PSD As System.Windows.Forms.TabPage
    Friend WithEvents SRS As System.Windows.Forms.TabPage
    Friend WithEvents Time_Label1 As System.Windows.Forms.Label
    Friend WithEvents Time_Label2 As System.Windows.Forms.Label
    Friend WithEvents Time_TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents Time_TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Time_Label3 As System.Windows.Forms.Label
    Friend WithEvents Time_DDL_YperDiv As System.Windows.Forms.ComboBox
    Friend WithEvents Time_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Time_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PSD_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PSD_TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents PSD_Label1 As System.Windows.Forms.Label
    Friend WithEvents PSD_Label2 As System.Windows.Forms.Label
    Friend WithEvents PSD_lbl_Min As System.Windows.Forms.Label
    Friend WithEvents PSD_lbl_Max As System.Windows.Forms.Label
    Friend WithEvents PSD_TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents PSD_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Time_lbl_Min As System.Windows.Forms.Label
    Friend WithEvents Time_lbl_Max As System.Windows.Forms.Label
    Friend WithEvents SRS_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SRS_TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents SRS_Label1 As System.Windows.Forms.Label
    Friend WithEvents SRS_Label2 As System.Windows.Forms.Label
    Friend WithEvents SRS_lbl_Min As System.Windows.Forms.Label
    Friend WithEvents SRS_lbl_Max As System.Windows.Forms.Label
    Friend WithEvents SRS_TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents SRS_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents QH0_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents QH0_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents QH0_TrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents QH0_Label1 As System.Windows.Forms.Label
    Friend WithEvents QH0_Label2 As System.Windows.Forms.Label
    Friend WithEvents QH0_lbl_MIN As System.Windows.Forms.Label
    Friend WithEvents QH0_lbl_MAX As System.Windows.Forms.Label
    Friend WithEvents QH0_DDL As System.Windows.Forms.ComboBox
    Friend WithEvents QH1_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents QH1_TrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents QH1_Label1 As System.Windows.Forms.Label
    Friend WithEvents QH1_Label2 As System.Windows.Forms.Label
    Friend WithEvents QH1_lbl_MIN As System.Windows.Forms.Label
    Friend WithEvents QH1_lbl_MAX As System.Windows.Forms.Label
    Friend WithEvents QH1_lbl_EU As System.Windows.Forms.Label
    Friend WithEvents QH1_DDL As System.Windows.Forms.ComboBox
    Friend WithEvents QH1_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents QH2_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents QH2_TrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents QH2_Label1 As System.Windows.Forms.Label
    Friend WithEvents QH2_Label2 As System.Windows.Forms.Label
    Friend WithEvents QH2_lbl_MIN As System.Windows.Forms.Label
    Friend WithEvents QH2_lbl_MAX As System.Windows.Forms.Label
    Friend WithEvents QH2_lbl_EU As System.Windows.Forms.Label
    Friend WithEvents QH2_DDL As System.Windows.Forms.ComboBox
    Friend WithEvents QH2_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents QH3_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents QH3_TrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents QH3_Label1 As System.Windows.Forms.Label
    Friend WithEvents QH3_Label2 As System.Windows.Forms.Label
    Friend WithEvents Qh3_lbl_MIN As System.Windows.Forms.Label
    Friend WithEvents QH3_lbl_MAX As System.Windows.Forms.Label
    Friend WithEvents QH3_DDL As System.Windows.Forms.ComboBox
    Friend WithEvents QH3_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents QH4_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents QH4_TrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents QH4_Label1 As System.Windows.Forms.Label
    Friend WithEvents QH4_Label2 As System.Windows.Forms.Label
    Friend WithEvents QH4_lbl_MIN As System.Windows.Forms.Label
    Friend WithEvents QH4_lbl_MAX As System.Windows.Forms.Label
    Friend WithEvents QH4_lbl_EU As System.Windows.Forms.Label
    Friend WithEvents QH4_DDL As System.Windows.Forms.ComboBox
    Friend WithEvents QH4_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents QH5_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents QH5_TrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents QH5_Label1 As System.Windows.Forms.Label
    Friend WithEvents QH5_Label2 As System.Windows.Forms.Label
    Friend WithEvents QH5_lbl_MIN As System.Windows.Forms.Label
    Friend WithEvents QH5_lbl_MAX As System.Windows.Forms.Label
    Friend WithEvents QH5_lbl_EU As System.Windows.Forms.Label
    Friend WithEvents QH5_DDL As System.Windows.Forms.ComboBox
    Friend WithEvents QH5_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents QH3_lbl_EU As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents QH6_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents QH6_TrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents QH6_Label1 As System.Windows.Forms.Label
    Friend WithEvents QH6_Label2 As System.Windows.Forms.Label
    Friend WithEvents QH6_DDL As System.Windows.Forms.ComboBox
    Friend WithEvents QH6_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents QH6_lbl_MIN As System.Windows.Forms.Label
    Friend WithEvents QH6_lbl_MAX As System.Windows.Forms.Label
    Friend WithEvents QH6_lbl_EU As System.Windows.Forms.Label
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents QH7_GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents QH7_TrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents QH7_Label1 As System.Windows.Forms.Label
    Friend WithEvents QH7_Label2 As System.Windows.Forms.Label
    Friend WithEvents QH7_lbl_MIN As System.Windows.Forms.Label
    Friend WithEvents QH7_lbl_MAX As System.Windows.Forms.Label
    Friend WithEvents QH7_DDL As System.Windows.Forms.ComboBox
    Friend WithEvents QH7_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents QH0_lbl_EU As System.Windows.Forms.Label
    Friend WithEvents QH7_lbl_EU As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmScaleProperties))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.QuickHistory = New System.Windows.Forms.TabPage
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.QH0_GroupBox = New System.Windows.Forms.GroupBox
        Me.QH0_TrackBar = New System.Windows.Forms.TrackBar
        Me.QH0_Label1 = New System.Windows.Forms.Label
        Me.QH0_Label2 = New System.Windows.Forms.Label
        Me.QH0_lbl_MIN = New System.Windows.Forms.Label
        Me.QH0_lbl_MAX = New System.Windows.Forms.Label
        Me.QH0_lbl_EU = New System.Windows.Forms.Label
        Me.QH0_DDL = New System.Windows.Forms.ComboBox
        Me.QH0_CheckBox = New System.Windows.Forms.CheckBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.QH1_CheckBox = New System.Windows.Forms.CheckBox
        Me.QH1_GroupBox = New System.Windows.Forms.GroupBox
        Me.QH1_TrackBar = New System.Windows.Forms.TrackBar
        Me.QH1_Label1 = New System.Windows.Forms.Label
        Me.QH1_Label2 = New System.Windows.Forms.Label
        Me.QH1_lbl_MIN = New System.Windows.Forms.Label
        Me.QH1_lbl_MAX = New System.Windows.Forms.Label
        Me.QH1_lbl_EU = New System.Windows.Forms.Label
        Me.QH1_DDL = New System.Windows.Forms.ComboBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.QH2_CheckBox = New System.Windows.Forms.CheckBox
        Me.QH2_GroupBox = New System.Windows.Forms.GroupBox
        Me.QH2_TrackBar = New System.Windows.Forms.TrackBar
        Me.QH2_Label1 = New System.Windows.Forms.Label
        Me.QH2_Label2 = New System.Windows.Forms.Label
        Me.QH2_lbl_MIN = New System.Windows.Forms.Label
        Me.QH2_lbl_MAX = New System.Windows.Forms.Label
        Me.QH2_lbl_EU = New System.Windows.Forms.Label
        Me.QH2_DDL = New System.Windows.Forms.ComboBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.QH3_CheckBox = New System.Windows.Forms.CheckBox
        Me.QH3_GroupBox = New System.Windows.Forms.GroupBox
        Me.QH3_TrackBar = New System.Windows.Forms.TrackBar
        Me.QH3_Label1 = New System.Windows.Forms.Label
        Me.QH3_Label2 = New System.Windows.Forms.Label
        Me.Qh3_lbl_MIN = New System.Windows.Forms.Label
        Me.QH3_lbl_MAX = New System.Windows.Forms.Label
        Me.QH3_lbl_EU = New System.Windows.Forms.Label
        Me.QH3_DDL = New System.Windows.Forms.ComboBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.QH4_CheckBox = New System.Windows.Forms.CheckBox
        Me.QH4_GroupBox = New System.Windows.Forms.GroupBox
        Me.QH4_TrackBar = New System.Windows.Forms.TrackBar
        Me.QH4_Label1 = New System.Windows.Forms.Label
        Me.QH4_Label2 = New System.Windows.Forms.Label
        Me.QH4_lbl_MIN = New System.Windows.Forms.Label
        Me.QH4_lbl_MAX = New System.Windows.Forms.Label
        Me.QH4_lbl_EU = New System.Windows.Forms.Label
        Me.QH4_DDL = New System.Windows.Forms.ComboBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.QH5_GroupBox = New System.Windows.Forms.GroupBox
        Me.QH5_TrackBar = New System.Windows.Forms.TrackBar
        Me.QH5_Label1 = New System.Windows.Forms.Label
        Me.QH5_Label2 = New System.Windows.Forms.Label
        Me.QH5_lbl_MIN = New System.Windows.Forms.Label
        Me.QH5_lbl_MAX = New System.Windows.Forms.Label
        Me.QH5_lbl_EU = New System.Windows.Forms.Label
        Me.QH5_DDL = New System.Windows.Forms.ComboBox
        Me.QH5_CheckBox = New System.Windows.Forms.CheckBox
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.QH6_GroupBox = New System.Windows.Forms.GroupBox
        Me.QH6_TrackBar = New System.Windows.Forms.TrackBar
        Me.QH6_Label1 = New System.Windows.Forms.Label
        Me.QH6_Label2 = New System.Windows.Forms.Label
        Me.QH6_lbl_MIN = New System.Windows.Forms.Label
        Me.QH6_lbl_MAX = New System.Windows.Forms.Label
        Me.QH6_lbl_EU = New System.Windows.Forms.Label
        Me.QH6_DDL = New System.Windows.Forms.ComboBox
        Me.QH6_CheckBox = New System.Windows.Forms.CheckBox
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.QH7_GroupBox = New System.Windows.Forms.GroupBox
        Me.QH7_TrackBar = New System.Windows.Forms.TrackBar
        Me.QH7_Label1 = New System.Windows.Forms.Label
        Me.QH7_Label2 = New System.Windows.Forms.Label
        Me.QH7_lbl_MIN = New System.Windows.Forms.Label
        Me.QH7_lbl_MAX = New System.Windows.Forms.Label
        Me.QH7_lbl_EU = New System.Windows.Forms.Label
        Me.QH7_DDL = New System.Windows.Forms.ComboBox
        Me.QH7_CheckBox = New System.Windows.Forms.CheckBox
        Me.Time = New System.Windows.Forms.TabPage
        Me.Time_GroupBox = New System.Windows.Forms.GroupBox
        Me.Time_DDL_YperDiv = New System.Windows.Forms.ComboBox
        Me.Time_Label3 = New System.Windows.Forms.Label
        Me.Time_TrackBar1 = New System.Windows.Forms.TrackBar
        Me.Time_Label1 = New System.Windows.Forms.Label
        Me.Time_Label2 = New System.Windows.Forms.Label
        Me.Time_lbl_Min = New System.Windows.Forms.Label
        Me.Time_lbl_Max = New System.Windows.Forms.Label
        Me.Time_TrackBar2 = New System.Windows.Forms.TrackBar
        Me.Time_CheckBox = New System.Windows.Forms.CheckBox
        Me.PSD = New System.Windows.Forms.TabPage
        Me.PSD_GroupBox = New System.Windows.Forms.GroupBox
        Me.PSD_TrackBar1 = New System.Windows.Forms.TrackBar
        Me.PSD_Label1 = New System.Windows.Forms.Label
        Me.PSD_Label2 = New System.Windows.Forms.Label
        Me.PSD_lbl_Min = New System.Windows.Forms.Label
        Me.PSD_lbl_Max = New System.Windows.Forms.Label
        Me.PSD_TrackBar2 = New System.Windows.Forms.TrackBar
        Me.PSD_CheckBox = New System.Windows.Forms.CheckBox
        Me.SRS = New System.Windows.Forms.TabPage
        Me.SRS_GroupBox = New System.Windows.Forms.GroupBox
        Me.SRS_TrackBar1 = New System.Windows.Forms.TrackBar
        Me.SRS_Label1 = New System.Windows.Forms.Label
        Me.SRS_Label2 = New System.Windows.Forms.Label
        Me.SRS_lbl_Min = New System.Windows.Forms.Label
        Me.SRS_lbl_Max = New System.Windows.Forms.Label
        Me.SRS_TrackBar2 = New System.Windows.Forms.TrackBar
        Me.SRS_CheckBox = New System.Windows.Forms.CheckBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.QuickHistory.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.QH0_GroupBox.SuspendLayout()
        CType(Me.QH0_TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.QH1_GroupBox.SuspendLayout()
        CType(Me.QH1_TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.QH2_GroupBox.SuspendLayout()
        CType(Me.QH2_TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.QH3_GroupBox.SuspendLayout()
        CType(Me.QH3_TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.QH4_GroupBox.SuspendLayout()
        CType(Me.QH4_TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        Me.QH5_GroupBox.SuspendLayout()
        CType(Me.QH5_TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        Me.QH6_GroupBox.SuspendLayout()
        CType(Me.QH6_TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        Me.QH7_GroupBox.SuspendLayout()
        CType(Me.QH7_TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Time.SuspendLayout()
        Me.Time_GroupBox.SuspendLayout()
        CType(Me.Time_TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Time_TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PSD.SuspendLayout()
        Me.PSD_GroupBox.SuspendLayout()
        CType(Me.PSD_TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PSD_TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SRS.SuspendLayout()
        Me.SRS_GroupBox.SuspendLayout()
        CType(Me.SRS_TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SRS_TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(296, 312)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 16
        Me.Button2.Text = "Cancel"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(296, 416)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "OK"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(296, 376)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(64, 24)
        Me.Button3.TabIndex = 19
        Me.Button3.Text = "Apply"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.QuickHistory)
        Me.TabControl1.Controls.Add(Me.Time)
        Me.TabControl1.Controls.Add(Me.PSD)
        Me.TabControl1.Controls.Add(Me.SRS)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(256, 432)
        Me.TabControl1.TabIndex = 20
        '
        'QuickHistory
        '
        Me.QuickHistory.Controls.Add(Me.TabControl2)
        Me.QuickHistory.Location = New System.Drawing.Point(4, 23)
        Me.QuickHistory.Name = "QuickHistory"
        Me.QuickHistory.Size = New System.Drawing.Size(248, 405)
        Me.QuickHistory.TabIndex = 1
        Me.QuickHistory.Text = "QuickHistory / Summary"
        '
        'TabControl2
        '
        Me.TabControl2.Alignment = System.Windows.Forms.TabAlignment.Right
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Location = New System.Drawing.Point(8, 8)
        Me.TabControl2.Multiline = True
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(216, 384)
        Me.TabControl2.TabIndex = 14
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.QH0_GroupBox)
        Me.TabPage1.Controls.Add(Me.QH0_CheckBox)
        Me.TabPage1.Location = New System.Drawing.Point(4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(189, 376)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Accel"
        '
        'QH0_GroupBox
        '
        Me.QH0_GroupBox.Controls.Add(Me.QH0_TrackBar)
        Me.QH0_GroupBox.Controls.Add(Me.QH0_Label1)
        Me.QH0_GroupBox.Controls.Add(Me.QH0_Label2)
        Me.QH0_GroupBox.Controls.Add(Me.QH0_lbl_MIN)
        Me.QH0_GroupBox.Controls.Add(Me.QH0_lbl_MAX)
        Me.QH0_GroupBox.Controls.Add(Me.QH0_lbl_EU)
        Me.QH0_GroupBox.Controls.Add(Me.QH0_DDL)
        Me.QH0_GroupBox.Location = New System.Drawing.Point(16, 40)
        Me.QH0_GroupBox.Name = "QH0_GroupBox"
        Me.QH0_GroupBox.Size = New System.Drawing.Size(160, 168)
        Me.QH0_GroupBox.TabIndex = 13
        Me.QH0_GroupBox.TabStop = False
        Me.QH0_GroupBox.Text = "Manual Scale"
        '
        'QH0_TrackBar
        '
        Me.QH0_TrackBar.Location = New System.Drawing.Point(16, 40)
        Me.QH0_TrackBar.Maximum = 20
        Me.QH0_TrackBar.Minimum = 10
        Me.QH0_TrackBar.Name = "QH0_TrackBar"
        Me.QH0_TrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.QH0_TrackBar.Size = New System.Drawing.Size(42, 104)
        Me.QH0_TrackBar.TabIndex = 7
        Me.QH0_TrackBar.Value = 10
        '
        'QH0_Label1
        '
        Me.QH0_Label1.Location = New System.Drawing.Point(24, 24)
        Me.QH0_Label1.Name = "QH0_Label1"
        Me.QH0_Label1.Size = New System.Drawing.Size(32, 16)
        Me.QH0_Label1.TabIndex = 0
        Me.QH0_Label1.Text = "Max"
        '
        'QH0_Label2
        '
        Me.QH0_Label2.Location = New System.Drawing.Point(24, 144)
        Me.QH0_Label2.Name = "QH0_Label2"
        Me.QH0_Label2.Size = New System.Drawing.Size(24, 16)
        Me.QH0_Label2.TabIndex = 4
        Me.QH0_Label2.Text = "Min"
        '
        'QH0_lbl_MIN
        '
        Me.QH0_lbl_MIN.Location = New System.Drawing.Point(56, 144)
        Me.QH0_lbl_MIN.Name = "QH0_lbl_MIN"
        Me.QH0_lbl_MIN.Size = New System.Drawing.Size(64, 16)
        Me.QH0_lbl_MIN.TabIndex = 10
        Me.QH0_lbl_MIN.Text = "Min Value"
        '
        'QH0_lbl_MAX
        '
        Me.QH0_lbl_MAX.Location = New System.Drawing.Point(56, 24)
        Me.QH0_lbl_MAX.Name = "QH0_lbl_MAX"
        Me.QH0_lbl_MAX.Size = New System.Drawing.Size(64, 16)
        Me.QH0_lbl_MAX.TabIndex = 9
        Me.QH0_lbl_MAX.Text = "Max Value"
        '
        'QH0_lbl_EU
        '
        Me.QH0_lbl_EU.Location = New System.Drawing.Point(72, 64)
        Me.QH0_lbl_EU.Name = "QH0_lbl_EU"
        Me.QH0_lbl_EU.Size = New System.Drawing.Size(80, 16)
        Me.QH0_lbl_EU.TabIndex = 16
        Me.QH0_lbl_EU.Text = "G's per Div"
        '
        'QH0_DDL
        '
        Me.QH0_DDL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.QH0_DDL.Location = New System.Drawing.Point(72, 80)
        Me.QH0_DDL.Name = "QH0_DDL"
        Me.QH0_DDL.Size = New System.Drawing.Size(80, 22)
        Me.QH0_DDL.TabIndex = 15
        '
        'QH0_CheckBox
        '
        Me.QH0_CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.QH0_CheckBox.Name = "QH0_CheckBox"
        Me.QH0_CheckBox.Size = New System.Drawing.Size(80, 16)
        Me.QH0_CheckBox.TabIndex = 17
        Me.QH0_CheckBox.Text = "AutoScale"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.QH1_CheckBox)
        Me.TabPage2.Controls.Add(Me.QH1_GroupBox)
        Me.TabPage2.Location = New System.Drawing.Point(4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(189, 376)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Velocity"
        '
        'QH1_CheckBox
        '
        Me.QH1_CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.QH1_CheckBox.Name = "QH1_CheckBox"
        Me.QH1_CheckBox.Size = New System.Drawing.Size(80, 16)
        Me.QH1_CheckBox.TabIndex = 19
        Me.QH1_CheckBox.Text = "AutoScale"
        '
        'QH1_GroupBox
        '
        Me.QH1_GroupBox.Controls.Add(Me.QH1_TrackBar)
        Me.QH1_GroupBox.Controls.Add(Me.QH1_Label1)
        Me.QH1_GroupBox.Controls.Add(Me.QH1_Label2)
        Me.QH1_GroupBox.Controls.Add(Me.QH1_lbl_MIN)
        Me.QH1_GroupBox.Controls.Add(Me.QH1_lbl_MAX)
        Me.QH1_GroupBox.Controls.Add(Me.QH1_lbl_EU)
        Me.QH1_GroupBox.Controls.Add(Me.QH1_DDL)
        Me.QH1_GroupBox.Location = New System.Drawing.Point(16, 40)
        Me.QH1_GroupBox.Name = "QH1_GroupBox"
        Me.QH1_GroupBox.Size = New System.Drawing.Size(160, 168)
        Me.QH1_GroupBox.TabIndex = 18
        Me.QH1_GroupBox.TabStop = False
        Me.QH1_GroupBox.Text = "Manual Scale"
        '
        'QH1_TrackBar
        '
        Me.QH1_TrackBar.Location = New System.Drawing.Point(16, 40)
        Me.QH1_TrackBar.Maximum = 20
        Me.QH1_TrackBar.Minimum = 10
        Me.QH1_TrackBar.Name = "QH1_TrackBar"
        Me.QH1_TrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.QH1_TrackBar.Size = New System.Drawing.Size(42, 104)
        Me.QH1_TrackBar.TabIndex = 7
        Me.QH1_TrackBar.Value = 10
        '
        'QH1_Label1
        '
        Me.QH1_Label1.Location = New System.Drawing.Point(24, 24)
        Me.QH1_Label1.Name = "QH1_Label1"
        Me.QH1_Label1.Size = New System.Drawing.Size(32, 16)
        Me.QH1_Label1.TabIndex = 0
        Me.QH1_Label1.Text = "Max"
        '
        'QH1_Label2
        '
        Me.QH1_Label2.Location = New System.Drawing.Point(24, 144)
        Me.QH1_Label2.Name = "QH1_Label2"
        Me.QH1_Label2.Size = New System.Drawing.Size(24, 16)
        Me.QH1_Label2.TabIndex = 4
        Me.QH1_Label2.Text = "Min"
        '
        'QH1_lbl_MIN
        '
        Me.QH1_lbl_MIN.Location = New System.Drawing.Point(56, 144)
        Me.QH1_lbl_MIN.Name = "QH1_lbl_MIN"
        Me.QH1_lbl_MIN.Size = New System.Drawing.Size(64, 16)
        Me.QH1_lbl_MIN.TabIndex = 10
        Me.QH1_lbl_MIN.Text = "Min Value"
        '
        'QH1_lbl_MAX
        '
        Me.QH1_lbl_MAX.Location = New System.Drawing.Point(56, 24)
        Me.QH1_lbl_MAX.Name = "QH1_lbl_MAX"
        Me.QH1_lbl_MAX.Size = New System.Drawing.Size(64, 16)
        Me.QH1_lbl_MAX.TabIndex = 9
        Me.QH1_lbl_MAX.Text = "Max Value"
        '
        'QH1_lbl_EU
        '
        Me.QH1_lbl_EU.Location = New System.Drawing.Point(72, 64)
        Me.QH1_lbl_EU.Name = "QH1_lbl_EU"
        Me.QH1_lbl_EU.Size = New System.Drawing.Size(80, 16)
        Me.QH1_lbl_EU.TabIndex = 16
        Me.QH1_lbl_EU.Text = "G's per Div"
        '
        'QH1_DDL
        '
        Me.QH1_DDL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.QH1_DDL.Location = New System.Drawing.Point(72, 80)
        Me.QH1_DDL.Name = "QH1_DDL"
        Me.QH1_DDL.Size = New System.Drawing.Size(80, 22)
        Me.QH1_DDL.TabIndex = 15
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.QH2_CheckBox)
        Me.TabPage3.Controls.Add(Me.QH2_GroupBox)
        Me.TabPage3.Location = New System.Drawing.Point(4, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(189, 376)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "RMS"
        '
        'QH2_CheckBox
        '
        Me.QH2_CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.QH2_CheckBox.Name = "QH2_CheckBox"
        Me.QH2_CheckBox.Size = New System.Drawing.Size(80, 16)
        Me.QH2_CheckBox.TabIndex = 19
        Me.QH2_CheckBox.Text = "AutoScale"
        '
        'QH2_GroupBox
        '
        Me.QH2_GroupBox.Controls.Add(Me.QH2_TrackBar)
        Me.QH2_GroupBox.Controls.Add(Me.QH2_Label1)
        Me.QH2_GroupBox.Controls.Add(Me.QH2_Label2)
        Me.QH2_GroupBox.Controls.Add(Me.QH2_lbl_MIN)
        Me.QH2_GroupBox.Controls.Add(Me.QH2_lbl_MAX)
        Me.QH2_GroupBox.Controls.Add(Me.QH2_lbl_EU)
        Me.QH2_GroupBox.Controls.Add(Me.QH2_DDL)
        Me.QH2_GroupBox.Location = New System.Drawing.Point(16, 40)
        Me.QH2_GroupBox.Name = "QH2_GroupBox"
        Me.QH2_GroupBox.Size = New System.Drawing.Size(160, 168)
        Me.QH2_GroupBox.TabIndex = 18
        Me.QH2_GroupBox.TabStop = False
        Me.QH2_GroupBox.Text = "Manual Scale"
        '
        'QH2_TrackBar
        '
        Me.QH2_TrackBar.Location = New System.Drawing.Point(16, 40)
        Me.QH2_TrackBar.Maximum = 20
        Me.QH2_TrackBar.Minimum = 10
        Me.QH2_TrackBar.Name = "QH2_TrackBar"
        Me.QH2_TrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.QH2_TrackBar.Size = New System.Drawing.Size(42, 104)
        Me.QH2_TrackBar.TabIndex = 7
        Me.QH2_TrackBar.Value = 10
        '
        'QH2_Label1
        '
        Me.QH2_Label1.Location = New System.Drawing.Point(24, 24)
        Me.QH2_Label1.Name = "QH2_Label1"
        Me.QH2_Label1.Size = New System.Drawing.Size(32, 16)
        Me.QH2_Label1.TabIndex = 0
        Me.QH2_Label1.Text = "Max"
        '
        'QH2_Label2
        '
        Me.QH2_Label2.Location = New System.Drawing.Point(24, 144)
        Me.QH2_Label2.Name = "QH2_Label2"
        Me.QH2_Label2.Size = New System.Drawing.Size(24, 16)
        Me.QH2_Label2.TabIndex = 4
        Me.QH2_Label2.Text = "Min"
        '
        'QH2_lbl_MIN
        '
        Me.QH2_lbl_MIN.Location = New System.Drawing.Point(56, 144)
        Me.QH2_lbl_MIN.Name = "QH2_lbl_MIN"
        Me.QH2_lbl_MIN.Size = New System.Drawing.Size(64, 16)
        Me.QH2_lbl_MIN.TabIndex = 10
        Me.QH2_lbl_MIN.Text = "Min Value"
        '
        'QH2_lbl_MAX
        '
        Me.QH2_lbl_MAX.Location = New System.Drawing.Point(56, 24)
        Me.QH2_lbl_MAX.Name = "QH2_lbl_MAX"
        Me.QH2_lbl_MAX.Size = New System.Drawing.Size(64, 16)
        Me.QH2_lbl_MAX.TabIndex = 9
        Me.QH2_lbl_MAX.Text = "Max Value"
        '
        'QH2_lbl_EU
        '
        Me.QH2_lbl_EU.Location = New System.Drawing.Point(72, 64)
        Me.QH2_lbl_EU.Name = "QH2_lbl_EU"
        Me.QH2_lbl_EU.Size = New System.Drawing.Size(80, 16)
        Me.QH2_lbl_EU.TabIndex = 16
        Me.QH2_lbl_EU.Text = "G's per Div"
        '
        'QH2_DDL
        '
        Me.QH2_DDL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.QH2_DDL.Location = New System.Drawing.Point(72, 80)
        Me.QH2_DDL.Name = "QH2_DDL"
        Me.QH2_DDL.Size = New System.Drawing.Size(80, 22)
        Me.QH2_DDL.TabIndex = 15
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.QH3_CheckBox)
        Me.TabPage4.Controls.Add(Me.QH3_GroupBox)
        Me.TabPage4.Location = New System.Drawing.Point(4, 4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(189, 376)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Drop Ht"
        '
        'QH3_CheckBox
        '
        Me.QH3_CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.QH3_CheckBox.Name = "QH3_CheckBox"
        Me.QH3_CheckBox.Size = New System.Drawing.Size(80, 16)
        Me.QH3_CheckBox.TabIndex = 19
        Me.QH3_CheckBox.Text = "AutoScale"
        '
        'QH3_GroupBox
        '
        Me.QH3_GroupBox.Controls.Add(Me.QH3_TrackBar)
        Me.QH3_GroupBox.Controls.Add(Me.QH3_Label1)
        Me.QH3_GroupBox.Controls.Add(Me.QH3_Label2)
        Me.QH3_GroupBox.Controls.Add(Me.Qh3_lbl_MIN)
        Me.QH3_GroupBox.Controls.Add(Me.QH3_lbl_MAX)
        Me.QH3_GroupBox.Controls.Add(Me.QH3_lbl_EU)
        Me.QH3_GroupBox.Controls.Add(Me.QH3_DDL)
        Me.QH3_GroupBox.Location = New System.Drawing.Point(16, 40)
        Me.QH3_GroupBox.Name = "QH3_GroupBox"
        Me.QH3_GroupBox.Size = New System.Drawing.Size(160, 168)
        Me.QH3_GroupBox.TabIndex = 18
        Me.QH3_GroupBox.TabStop = False
        Me.QH3_GroupBox.Text = "Manual Scale"
        '
        'QH3_TrackBar
        '
        Me.QH3_TrackBar.Location = New System.Drawing.Point(16, 40)
        Me.QH3_TrackBar.Maximum = 20
        Me.QH3_TrackBar.Minimum = 10
        Me.QH3_TrackBar.Name = "QH3_TrackBar"
        Me.QH3_TrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.QH3_TrackBar.Size = New System.Drawing.Size(42, 104)
        Me.QH3_TrackBar.TabIndex = 7
        Me.QH3_TrackBar.Value = 10
        '
        'QH3_Label1
        '
        Me.QH3_Label1.Location = New System.Drawing.Point(24, 24)
        Me.QH3_Label1.Name = "QH3_Label1"
        Me.QH3_Label1.Size = New System.Drawing.Size(32, 16)
        Me.QH3_Label1.TabIndex = 0
        Me.QH3_Label1.Text = "Max"
        '
        'QH3_Label2
        '
        Me.QH3_Label2.Location = New System.Drawing.Point(24, 144)
        Me.QH3_Label2.Name = "QH3_Label2"
        Me.QH3_Label2.Size = New System.Drawing.Size(24, 16)
        Me.QH3_Label2.TabIndex = 4
        Me.QH3_Label2.Text = "Min"
        '
        'Qh3_lbl_MIN
        '
        Me.Qh3_lbl_MIN.Location = New System.Drawing.Point(56, 144)
        Me.Qh3_lbl_MIN.Name = "Qh3_lbl_MIN"
        Me.Qh3_lbl_MIN.Size = New System.Drawing.Size(64, 16)
        Me.Qh3_lbl_MIN.TabIndex = 10
        Me.Qh3_lbl_MIN.Text = "Min Value"
        '
        'QH3_lbl_MAX
        '
        Me.QH3_lbl_MAX.Location = New System.Drawing.Point(56, 24)
        Me.QH3_lbl_MAX.Name = "QH3_lbl_MAX"
        Me.QH3_lbl_MAX.Size = New System.Drawing.Size(64, 16)
        Me.QH3_lbl_MAX.TabIndex = 9
        Me.QH3_lbl_MAX.Text = "Max Value"
        '
        'QH3_lbl_EU
        '
        Me.QH3_lbl_EU.Location = New System.Drawing.Point(72, 64)
        Me.QH3_lbl_EU.Name = "QH3_lbl_EU"
        Me.QH3_lbl_EU.Size = New System.Drawing.Size(80, 16)
        Me.QH3_lbl_EU.TabIndex = 16
        Me.QH3_lbl_EU.Text = "G's per Div"
        '
        'QH3_DDL
        '
        Me.QH3_DDL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.QH3_DDL.Location = New System.Drawing.Point(72, 80)
        Me.QH3_DDL.Name = "QH3_DDL"
        Me.QH3_DDL.Size = New System.Drawing.Size(80, 22)
        Me.QH3_DDL.TabIndex = 15
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.QH4_CheckBox)
        Me.TabPage5.Controls.Add(Me.QH4_GroupBox)
        Me.TabPage5.Location = New System.Drawing.Point(4, 4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(189, 376)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Temp"
        '
        'QH4_CheckBox
        '
        Me.QH4_CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.QH4_CheckBox.Name = "QH4_CheckBox"
        Me.QH4_CheckBox.Size = New System.Drawing.Size(80, 16)
        Me.QH4_CheckBox.TabIndex = 19
        Me.QH4_CheckBox.Text = "AutoScale"
        '
        'QH4_GroupBox
        '
        Me.QH4_GroupBox.Controls.Add(Me.QH4_TrackBar)
        Me.QH4_GroupBox.Controls.Add(Me.QH4_Label1)
        Me.QH4_GroupBox.Controls.Add(Me.QH4_Label2)
        Me.QH4_GroupBox.Controls.Add(Me.QH4_lbl_MIN)
        Me.QH4_GroupBox.Controls.Add(Me.QH4_lbl_MAX)
        Me.QH4_GroupBox.Controls.Add(Me.QH4_lbl_EU)
        Me.QH4_GroupBox.Controls.Add(Me.QH4_DDL)
        Me.QH4_GroupBox.Location = New System.Drawing.Point(16, 40)
        Me.QH4_GroupBox.Name = "QH4_GroupBox"
        Me.QH4_GroupBox.Size = New System.Drawing.Size(160, 168)
        Me.QH4_GroupBox.TabIndex = 18
        Me.QH4_GroupBox.TabStop = False
        Me.QH4_GroupBox.Text = "Manual Scale"
        '
        'QH4_TrackBar
        '
        Me.QH4_TrackBar.Location = New System.Drawing.Point(16, 40)
        Me.QH4_TrackBar.Maximum = 20
        Me.QH4_TrackBar.Name = "QH4_TrackBar"
        Me.QH4_TrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.QH4_TrackBar.Size = New System.Drawing.Size(42, 104)
        Me.QH4_TrackBar.TabIndex = 7
        Me.QH4_TrackBar.Value = 10
        '
        'QH4_Label1
        '
        Me.QH4_Label1.Location = New System.Drawing.Point(24, 24)
        Me.QH4_Label1.Name = "QH4_Label1"
        Me.QH4_Label1.Size = New System.Drawing.Size(32, 16)
        Me.QH4_Label1.TabIndex = 0
        Me.QH4_Label1.Text = "Max"
        '
        'QH4_Label2
        '
        Me.QH4_Label2.Location = New System.Drawing.Point(24, 144)
        Me.QH4_Label2.Name = "QH4_Label2"
        Me.QH4_Label2.Size = New System.Drawing.Size(24, 16)
        Me.QH4_Label2.TabIndex = 4
        Me.QH4_Label2.Text = "Min"
        '
        'QH4_lbl_MIN
        '
        Me.QH4_lbl_MIN.Location = New System.Drawing.Point(56, 144)
        Me.QH4_lbl_MIN.Name = "QH4_lbl_MIN"
        Me.QH4_lbl_MIN.Size = New System.Drawing.Size(64, 16)
        Me.QH4_lbl_MIN.TabIndex = 10
        Me.QH4_lbl_MIN.Text = "Min Value"
        '
        'QH4_lbl_MAX
        '
        Me.QH4_lbl_MAX.Location = New System.Drawing.Point(56, 24)
        Me.QH4_lbl_MAX.Name = "QH4_lbl_MAX"
        Me.QH4_lbl_MAX.Size = New System.Drawing.Size(64, 16)
        Me.QH4_lbl_MAX.TabIndex = 9
        Me.QH4_lbl_MAX.Text = "Max Value"
        '
        'QH4_lbl_EU
        '
        Me.QH4_lbl_EU.Location = New System.Drawing.Point(72, 64)
        Me.QH4_lbl_EU.Name = "QH4_lbl_EU"
        Me.QH4_lbl_EU.Size = New System.Drawing.Size(80, 16)
        Me.QH4_lbl_EU.TabIndex = 16
        Me.QH4_lbl_EU.Text = "G's per Div"
        '
        'QH4_DDL
        '
        Me.QH4_DDL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.QH4_DDL.Location = New System.Drawing.Point(72, 80)
        Me.QH4_DDL.Name = "QH4_DDL"
        Me.QH4_DDL.Size = New System.Drawing.Size(80, 22)
        Me.QH4_DDL.TabIndex = 15
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.QH5_GroupBox)
        Me.TabPage6.Controls.Add(Me.QH5_CheckBox)
        Me.TabPage6.Location = New System.Drawing.Point(4, 4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(189, 376)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "RH"
        '
        'QH5_GroupBox
        '
        Me.QH5_GroupBox.Controls.Add(Me.QH5_TrackBar)
        Me.QH5_GroupBox.Controls.Add(Me.QH5_Label1)
        Me.QH5_GroupBox.Controls.Add(Me.QH5_Label2)
        Me.QH5_GroupBox.Controls.Add(Me.QH5_lbl_MIN)
        Me.QH5_GroupBox.Controls.Add(Me.QH5_lbl_MAX)
        Me.QH5_GroupBox.Controls.Add(Me.QH5_lbl_EU)
        Me.QH5_GroupBox.Controls.Add(Me.QH5_DDL)
        Me.QH5_GroupBox.Location = New System.Drawing.Point(16, 40)
        Me.QH5_GroupBox.Name = "QH5_GroupBox"
        Me.QH5_GroupBox.Size = New System.Drawing.Size(160, 168)
        Me.QH5_GroupBox.TabIndex = 18
        Me.QH5_GroupBox.TabStop = False
        Me.QH5_GroupBox.Text = "Manual Scale"
        '
        'QH5_TrackBar
        '
        Me.QH5_TrackBar.Location = New System.Drawing.Point(16, 40)
        Me.QH5_TrackBar.Maximum = 20
        Me.QH5_TrackBar.Minimum = 10
        Me.QH5_TrackBar.Name = "QH5_TrackBar"
        Me.QH5_TrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.QH5_TrackBar.Size = New System.Drawing.Size(42, 104)
        Me.QH5_TrackBar.TabIndex = 7
        Me.QH5_TrackBar.Value = 10
        '
        'QH5_Label1
        '
        Me.QH5_Label1.Location = New System.Drawing.Point(24, 24)
        Me.QH5_Label1.Name = "QH5_Label1"
        Me.QH5_Label1.Size = New System.Drawing.Size(32, 16)
        Me.QH5_Label1.TabIndex = 0
        Me.QH5_Label1.Text = "Max"
        '
        'QH5_Label2
        '
        Me.QH5_Label2.Location = New System.Drawing.Point(24, 144)
        Me.QH5_Label2.Name = "QH5_Label2"
        Me.QH5_Label2.Size = New System.Drawing.Size(24, 16)
        Me.QH5_Label2.TabIndex = 4
        Me.QH5_Label2.Text = "Min"
        '
        'QH5_lbl_MIN
        '
        Me.QH5_lbl_MIN.Location = New System.Drawing.Point(56, 144)
        Me.QH5_lbl_MIN.Name = "QH5_lbl_MIN"
        Me.QH5_lbl_MIN.Size = New System.Drawing.Size(64, 16)
        Me.QH5_lbl_MIN.TabIndex = 10
        Me.QH5_lbl_MIN.Text = "Min Value"
        '
        'QH5_lbl_MAX
        '
        Me.QH5_lbl_MAX.Location = New System.Drawing.Point(56, 24)
        Me.QH5_lbl_MAX.Name = "QH5_lbl_MAX"
        Me.QH5_lbl_MAX.Size = New System.Drawing.Size(64, 16)
        Me.QH5_lbl_MAX.TabIndex = 9
        Me.QH5_lbl_MAX.Text = "Max Value"
        '
        'QH5_lbl_EU
        '
        Me.QH5_lbl_EU.Location = New System.Drawing.Point(72, 64)
        Me.QH5_lbl_EU.Name = "QH5_lbl_EU"
        Me.QH5_lbl_EU.Size = New System.Drawing.Size(80, 16)
        Me.QH5_lbl_EU.TabIndex = 16
        Me.QH5_lbl_EU.Text = "G's per Div"
        '
        'QH5_DDL
        '
        Me.QH5_DDL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.QH5_DDL.Location = New System.Drawing.Point(72, 80)
        Me.QH5_DDL.Name = "QH5_DDL"
        Me.QH5_DDL.Size = New System.Drawing.Size(80, 22)
        Me.QH5_DDL.TabIndex = 15
        '
        'QH5_CheckBox
        '
        Me.QH5_CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.QH5_CheckBox.Name = "QH5_CheckBox"
        Me.QH5_CheckBox.Size = New System.Drawing.Size(80, 16)
        Me.QH5_CheckBox.TabIndex = 19
        Me.QH5_CheckBox.Text = "AutoScale"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.QH6_GroupBox)
        Me.TabPage7.Controls.Add(Me.QH6_CheckBox)
        Me.TabPage7.Location = New System.Drawing.Point(4, 4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(189, 376)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Pressure"
        '
        'QH6_GroupBox
        '
        Me.QH6_GroupBox.Controls.Add(Me.QH6_TrackBar)
        Me.QH6_GroupBox.Controls.Add(Me.QH6_Label1)
        Me.QH6_GroupBox.Controls.Add(Me.QH6_Label2)
        Me.QH6_GroupBox.Controls.Add(Me.QH6_lbl_MIN)
        Me.QH6_GroupBox.Controls.Add(Me.QH6_lbl_MAX)
        Me.QH6_GroupBox.Controls.Add(Me.QH6_lbl_EU)
        Me.QH6_GroupBox.Controls.Add(Me.QH6_DDL)
        Me.QH6_GroupBox.Location = New System.Drawing.Point(16, 40)
        Me.QH6_GroupBox.Name = "QH6_GroupBox"
        Me.QH6_GroupBox.Size = New System.Drawing.Size(160, 168)
        Me.QH6_GroupBox.TabIndex = 20
        Me.QH6_GroupBox.TabStop = False
        Me.QH6_GroupBox.Text = "Manual Scale"
        '
        'QH6_TrackBar
        '
        Me.QH6_TrackBar.Location = New System.Drawing.Point(16, 40)
        Me.QH6_TrackBar.Maximum = 20
        Me.QH6_TrackBar.Minimum = 10
        Me.QH6_TrackBar.Name = "QH6_TrackBar"
        Me.QH6_TrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.QH6_TrackBar.Size = New System.Drawing.Size(42, 104)
        Me.QH6_TrackBar.TabIndex = 7
        Me.QH6_TrackBar.Value = 10
        '
        'QH6_Label1
        '
        Me.QH6_Label1.Location = New System.Drawing.Point(24, 24)
        Me.QH6_Label1.Name = "QH6_Label1"
        Me.QH6_Label1.Size = New System.Drawing.Size(32, 16)
        Me.QH6_Label1.TabIndex = 0
        Me.QH6_Label1.Text = "Max"
        '
        'QH6_Label2
        '
        Me.QH6_Label2.Location = New System.Drawing.Point(24, 144)
        Me.QH6_Label2.Name = "QH6_Label2"
        Me.QH6_Label2.Size = New System.Drawing.Size(24, 16)
        Me.QH6_Label2.TabIndex = 4
        Me.QH6_Label2.Text = "Min"
        '
        'QH6_lbl_MIN
        '
        Me.QH6_lbl_MIN.Location = New System.Drawing.Point(56, 144)
        Me.QH6_lbl_MIN.Name = "QH6_lbl_MIN"
        Me.QH6_lbl_MIN.Size = New System.Drawing.Size(64, 16)
        Me.QH6_lbl_MIN.TabIndex = 10
        Me.QH6_lbl_MIN.Text = "Min Value"
        '
        'QH6_lbl_MAX
        '
        Me.QH6_lbl_MAX.Location = New System.Drawing.Point(56, 24)
        Me.QH6_lbl_MAX.Name = "QH6_lbl_MAX"
        Me.QH6_lbl_MAX.Size = New System.Drawing.Size(64, 16)
        Me.QH6_lbl_MAX.TabIndex = 9
        Me.QH6_lbl_MAX.Text = "Max Value"
        '
        'QH6_lbl_EU
        '
        Me.QH6_lbl_EU.Location = New System.Drawing.Point(72, 64)
        Me.QH6_lbl_EU.Name = "QH6_lbl_EU"
        Me.QH6_lbl_EU.Size = New System.Drawing.Size(80, 16)
        Me.QH6_lbl_EU.TabIndex = 16
        Me.QH6_lbl_EU.Text = "G's per Div"
        '
        'QH6_DDL
        '
        Me.QH6_DDL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.QH6_DDL.Location = New System.Drawing.Point(72, 80)
        Me.QH6_DDL.Name = "QH6_DDL"
        Me.QH6_DDL.Size = New System.Drawing.Size(80, 22)
        Me.QH6_DDL.TabIndex = 15
        '
        'QH6_CheckBox
        '
        Me.QH6_CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.QH6_CheckBox.Name = "QH6_CheckBox"
        Me.QH6_CheckBox.Size = New System.Drawing.Size(80, 16)
        Me.QH6_CheckBox.TabIndex = 21
        Me.QH6_CheckBox.Text = "AutoScale"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.QH7_GroupBox)
        Me.TabPage8.Controls.Add(Me.QH7_CheckBox)
        Me.TabPage8.Location = New System.Drawing.Point(4, 4)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(189, 376)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "Altitude"
        '
        'QH7_GroupBox
        '
        Me.QH7_GroupBox.Controls.Add(Me.QH7_TrackBar)
        Me.QH7_GroupBox.Controls.Add(Me.QH7_Label1)
        Me.QH7_GroupBox.Controls.Add(Me.QH7_Label2)
        Me.QH7_GroupBox.Controls.Add(Me.QH7_lbl_MIN)
        Me.QH7_GroupBox.Controls.Add(Me.QH7_lbl_MAX)
        Me.QH7_GroupBox.Controls.Add(Me.QH7_lbl_EU)
        Me.QH7_GroupBox.Controls.Add(Me.QH7_DDL)
        Me.QH7_GroupBox.Location = New System.Drawing.Point(16, 40)
        Me.QH7_GroupBox.Name = "QH7_GroupBox"
        Me.QH7_GroupBox.Size = New System.Drawing.Size(160, 168)
        Me.QH7_GroupBox.TabIndex = 22
        Me.QH7_GroupBox.TabStop = False
        Me.QH7_GroupBox.Text = "Manual Scale"
        '
        'QH7_TrackBar
        '
        Me.QH7_TrackBar.Location = New System.Drawing.Point(16, 40)
        Me.QH7_TrackBar.Maximum = 20
        Me.QH7_TrackBar.Minimum = 10
        Me.QH7_TrackBar.Name = "QH7_TrackBar"
        Me.QH7_TrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.QH7_TrackBar.Size = New System.Drawing.Size(42, 104)
        Me.QH7_TrackBar.TabIndex = 7
        Me.QH7_TrackBar.Value = 10
        '
        'QH7_Label1
        '
        Me.QH7_Label1.Location = New System.Drawing.Point(24, 24)
        Me.QH7_Label1.Name = "QH7_Label1"
        Me.QH7_Label1.Size = New System.Drawing.Size(32, 16)
        Me.QH7_Label1.TabIndex = 0
        Me.QH7_Label1.Text = "Max"
        '
        'QH7_Label2
        '
        Me.QH7_Label2.Location = New System.Drawing.Point(24, 144)
        Me.QH7_Label2.Name = "QH7_Label2"
        Me.QH7_Label2.Size = New System.Drawing.Size(24, 16)
        Me.QH7_Label2.TabIndex = 4
        Me.QH7_Label2.Text = "Min"
        '
        'QH7_lbl_MIN
        '
        Me.QH7_lbl_MIN.Location = New System.Drawing.Point(56, 144)
        Me.QH7_lbl_MIN.Name = "QH7_lbl_MIN"
        Me.QH7_lbl_MIN.Size = New System.Drawing.Size(64, 16)
        Me.QH7_lbl_MIN.TabIndex = 10
        Me.QH7_lbl_MIN.Text = "Min Value"
        '
        'QH7_lbl_MAX
        '
        Me.QH7_lbl_MAX.Location = New System.Drawing.Point(56, 24)
        Me.QH7_lbl_MAX.Name = "QH7_lbl_MAX"
        Me.QH7_lbl_MAX.Size = New System.Drawing.Size(64, 16)
        Me.QH7_lbl_MAX.TabIndex = 9
        Me.QH7_lbl_MAX.Text = "Max Value"
        '
        'QH7_lbl_EU
        '
        Me.QH7_lbl_EU.Location = New System.Drawing.Point(72, 64)
        Me.QH7_lbl_EU.Name = "QH7_lbl_EU"
        Me.QH7_lbl_EU.Size = New System.Drawing.Size(80, 16)
        Me.QH7_lbl_EU.TabIndex = 16
        Me.QH7_lbl_EU.Text = "G's per Div"
        '
        'QH7_DDL
        '
        Me.QH7_DDL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.QH7_DDL.Location = New System.Drawing.Point(72, 80)
        Me.QH7_DDL.Name = "QH7_DDL"
        Me.QH7_DDL.Size = New System.Drawing.Size(80, 22)
        Me.QH7_DDL.TabIndex = 15
        '
        'QH7_CheckBox
        '
        Me.QH7_CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.QH7_CheckBox.Name = "QH7_CheckBox"
        Me.QH7_CheckBox.Size = New System.Drawing.Size(80, 16)
        Me.QH7_CheckBox.TabIndex = 23
        Me.QH7_CheckBox.Text = "AutoScale"
        '
        'Time
        '
        Me.Time.Controls.Add(Me.Time_GroupBox)
        Me.Time.Controls.Add(Me.Time_CheckBox)
        Me.Time.Location = New System.Drawing.Point(4, 22)
        Me.Time.Name = "Time"
        Me.Time.Size = New System.Drawing.Size(248, 406)
        Me.Time.TabIndex = 0
        Me.Time.Text = "Time"
        '
        'Time_GroupBox
        '
        Me.Time_GroupBox.Controls.Add(Me.Time_DDL_YperDiv)
        Me.Time_GroupBox.Controls.Add(Me.Time_Label3)
        Me.Time_GroupBox.Controls.Add(Me.Time_TrackBar1)
        Me.Time_GroupBox.Controls.Add(Me.Time_Label1)
        Me.Time_GroupBox.Controls.Add(Me.Time_Label2)
        Me.Time_GroupBox.Controls.Add(Me.Time_lbl_Min)
        Me.Time_GroupBox.Controls.Add(Me.Time_lbl_Max)
        Me.Time_GroupBox.Controls.Add(Me.Time_TrackBar2)
        Me.Time_GroupBox.Location = New System.Drawing.Point(16, 40)
        Me.Time_GroupBox.Name = "Time_GroupBox"
        Me.Time_GroupBox.Size = New System.Drawing.Size(176, 280)
        Me.Time_GroupBox.TabIndex = 11
        Me.Time_GroupBox.TabStop = False
        Me.Time_GroupBox.Text = "Manual Scale"
        '
        'Time_DDL_YperDiv
        '
        Me.Time_DDL_YperDiv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Time_DDL_YperDiv.Location = New System.Drawing.Point(72, 136)
        Me.Time_DDL_YperDiv.Name = "Time_DDL_YperDiv"
        Me.Time_DDL_YperDiv.Size = New System.Drawing.Size(96, 22)
        Me.Time_DDL_YperDiv.TabIndex = 5
        '
        'Time_Label3
        '
        Me.Time_Label3.Location = New System.Drawing.Point(72, 112)
        Me.Time_Label3.Name = "Time_Label3"
        Me.Time_Label3.Size = New System.Drawing.Size(88, 16)
        Me.Time_Label3.TabIndex = 6
        Me.Time_Label3.Text = "G's per Div"
        '
        'Time_TrackBar1
        '
        Me.Time_TrackBar1.Location = New System.Drawing.Point(16, 40)
        Me.Time_TrackBar1.Name = "Time_TrackBar1"
        Me.Time_TrackBar1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.Time_TrackBar1.Size = New System.Drawing.Size(42, 104)
        Me.Time_TrackBar1.TabIndex = 7
        Me.Time_TrackBar1.Value = 6
        '
        'Time_Label1
        '
        Me.Time_Label1.Location = New System.Drawing.Point(24, 24)
        Me.Time_Label1.Name = "Time_Label1"
        Me.Time_Label1.Size = New System.Drawing.Size(32, 16)
        Me.Time_Label1.TabIndex = 0
        Me.Time_Label1.Text = "Max"
        '
        'Time_Label2
        '
        Me.Time_Label2.Location = New System.Drawing.Point(24, 256)
        Me.Time_Label2.Name = "Time_Label2"
        Me.Time_Label2.Size = New System.Drawing.Size(24, 16)
        Me.Time_Label2.TabIndex = 4
        Me.Time_Label2.Text = "Min"
        '
        'Time_lbl_Min
        '
        Me.Time_lbl_Min.Location = New System.Drawing.Point(56, 256)
        Me.Time_lbl_Min.Name = "Time_lbl_Min"
        Me.Time_lbl_Min.Size = New System.Drawing.Size(104, 16)
        Me.Time_lbl_Min.TabIndex = 10
        Me.Time_lbl_Min.Text = "Min Value"
        '
        'Time_lbl_Max
        '
        Me.Time_lbl_Max.Location = New System.Drawing.Point(56, 24)
        Me.Time_lbl_Max.Name = "Time_lbl_Max"
        Me.Time_lbl_Max.Size = New System.Drawing.Size(104, 16)
        Me.Time_lbl_Max.TabIndex = 9
        Me.Time_lbl_Max.Text = "Max Value"
        '
        'Time_TrackBar2
        '
        Me.Time_TrackBar2.Location = New System.Drawing.Point(16, 152)
        Me.Time_TrackBar2.Name = "Time_TrackBar2"
        Me.Time_TrackBar2.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.Time_TrackBar2.Size = New System.Drawing.Size(42, 104)
        Me.Time_TrackBar2.TabIndex = 8
        Me.Time_TrackBar2.Value = 8
        '
        'Time_CheckBox
        '
        Me.Time_CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.Time_CheckBox.Name = "Time_CheckBox"
        Me.Time_CheckBox.Size = New System.Drawing.Size(120, 16)
        Me.Time_CheckBox.TabIndex = 1
        Me.Time_CheckBox.Text = "AutoScale"
        '
        'PSD
        '
        Me.PSD.Controls.Add(Me.PSD_GroupBox)
        Me.PSD.Controls.Add(Me.PSD_CheckBox)
        Me.PSD.Location = New System.Drawing.Point(4, 22)
        Me.PSD.Name = "PSD"
        Me.PSD.Size = New System.Drawing.Size(248, 406)
        Me.PSD.TabIndex = 2
        Me.PSD.Text = "PSD"
        '
        'PSD_GroupBox
        '
        Me.PSD_GroupBox.Controls.Add(Me.PSD_TrackBar1)
        Me.PSD_GroupBox.Controls.Add(Me.PSD_Label1)
        Me.PSD_GroupBox.Controls.Add(Me.PSD_Label2)
        Me.PSD_GroupBox.Controls.Add(Me.PSD_lbl_Min)
        Me.PSD_GroupBox.Controls.Add(Me.PSD_lbl_Max)
        Me.PSD_GroupBox.Controls.Add(Me.PSD_TrackBar2)
        Me.PSD_GroupBox.Location = New System.Drawing.Point(16, 40)
        Me.PSD_GroupBox.Name = "PSD_GroupBox"
        Me.PSD_GroupBox.Size = New System.Drawing.Size(176, 280)
        Me.PSD_GroupBox.TabIndex = 13
        Me.PSD_GroupBox.TabStop = False
        Me.PSD_GroupBox.Text = "Manual Scale"
        '
        'PSD_TrackBar1
        '
        Me.PSD_TrackBar1.Location = New System.Drawing.Point(16, 40)
        Me.PSD_TrackBar1.Maximum = 3
        Me.PSD_TrackBar1.Minimum = -12
        Me.PSD_TrackBar1.Name = "PSD_TrackBar1"
        Me.PSD_TrackBar1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.PSD_TrackBar1.Size = New System.Drawing.Size(42, 104)
        Me.PSD_TrackBar1.TabIndex = 7
        '
        'PSD_Label1
        '
        Me.PSD_Label1.Location = New System.Drawing.Point(24, 24)
        Me.PSD_Label1.Name = "PSD_Label1"
        Me.PSD_Label1.Size = New System.Drawing.Size(32, 16)
        Me.PSD_Label1.TabIndex = 0
        Me.PSD_Label1.Text = "Max"
        '
        'PSD_Label2
        '
        Me.PSD_Label2.Location = New System.Drawing.Point(24, 256)
        Me.PSD_Label2.Name = "PSD_Label2"
        Me.PSD_Label2.Size = New System.Drawing.Size(24, 16)
        Me.PSD_Label2.TabIndex = 4
        Me.PSD_Label2.Text = "Min"
        '
        'PSD_lbl_Min
        '
        Me.PSD_lbl_Min.Location = New System.Drawing.Point(56, 256)
        Me.PSD_lbl_Min.Name = "PSD_lbl_Min"
        Me.PSD_lbl_Min.Size = New System.Drawing.Size(104, 16)
        Me.PSD_lbl_Min.TabIndex = 10
        Me.PSD_lbl_Min.Text = "Min Value"
        '
        'PSD_lbl_Max
        '
        Me.PSD_lbl_Max.Location = New System.Drawing.Point(56, 24)
        Me.PSD_lbl_Max.Name = "PSD_lbl_Max"
        Me.PSD_lbl_Max.Size = New System.Drawing.Size(104, 16)
        Me.PSD_lbl_Max.TabIndex = 9
        Me.PSD_lbl_Max.Text = "Max Value"
        '
        'PSD_TrackBar2
        '
        Me.PSD_TrackBar2.Location = New System.Drawing.Point(16, 152)
        Me.PSD_TrackBar2.Maximum = 3
        Me.PSD_TrackBar2.Minimum = -13
        Me.PSD_TrackBar2.Name = "PSD_TrackBar2"
        Me.PSD_TrackBar2.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.PSD_TrackBar2.Size = New System.Drawing.Size(42, 104)
        Me.PSD_TrackBar2.TabIndex = 8
        Me.PSD_TrackBar2.Value = -8
        '
        'PSD_CheckBox
        '
        Me.PSD_CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.PSD_CheckBox.Name = "PSD_CheckBox"
        Me.PSD_CheckBox.Size = New System.Drawing.Size(120, 16)
        Me.PSD_CheckBox.TabIndex = 12
        Me.PSD_CheckBox.Text = "AutoScale"
        '
        'SRS
        '
        Me.SRS.Controls.Add(Me.SRS_GroupBox)
        Me.SRS.Controls.Add(Me.SRS_CheckBox)
        Me.SRS.Location = New System.Drawing.Point(4, 22)
        Me.SRS.Name = "SRS"
        Me.SRS.Size = New System.Drawing.Size(248, 406)
        Me.SRS.TabIndex = 3
        Me.SRS.Text = "SRS"
        '
        'SRS_GroupBox
        '
        Me.SRS_GroupBox.Controls.Add(Me.SRS_TrackBar1)
        Me.SRS_GroupBox.Controls.Add(Me.SRS_Label1)
        Me.SRS_GroupBox.Controls.Add(Me.SRS_Label2)
        Me.SRS_GroupBox.Controls.Add(Me.SRS_lbl_Min)
        Me.SRS_GroupBox.Controls.Add(Me.SRS_lbl_Max)
        Me.SRS_GroupBox.Controls.Add(Me.SRS_TrackBar2)
        Me.SRS_GroupBox.Location = New System.Drawing.Point(16, 40)
        Me.SRS_GroupBox.Name = "SRS_GroupBox"
        Me.SRS_GroupBox.Size = New System.Drawing.Size(176, 280)
        Me.SRS_GroupBox.TabIndex = 15
        Me.SRS_GroupBox.TabStop = False
        Me.SRS_GroupBox.Text = "Manual Scale"
        '
        'SRS_TrackBar1
        '
        Me.SRS_TrackBar1.Location = New System.Drawing.Point(16, 40)
        Me.SRS_TrackBar1.Maximum = 3
        Me.SRS_TrackBar1.Minimum = -12
        Me.SRS_TrackBar1.Name = "SRS_TrackBar1"
        Me.SRS_TrackBar1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.SRS_TrackBar1.Size = New System.Drawing.Size(42, 104)
        Me.SRS_TrackBar1.TabIndex = 7
        '
        'SRS_Label1
        '
        Me.SRS_Label1.Location = New System.Drawing.Point(24, 24)
        Me.SRS_Label1.Name = "SRS_Label1"
        Me.SRS_Label1.Size = New System.Drawing.Size(32, 16)
        Me.SRS_Label1.TabIndex = 0
        Me.SRS_Label1.Text = "Max"
        '
        'SRS_Label2
        '
        Me.SRS_Label2.Location = New System.Drawing.Point(24, 256)
        Me.SRS_Label2.Name = "SRS_Label2"
        Me.SRS_Label2.Size = New System.Drawing.Size(24, 16)
        Me.SRS_Label2.TabIndex = 4
        Me.SRS_Label2.Text = "Min"
        '
        'SRS_lbl_Min
        '
        Me.SRS_lbl_Min.Location = New System.Drawing.Point(56, 256)
        Me.SRS_lbl_Min.Name = "SRS_lbl_Min"
        Me.SRS_lbl_Min.Size = New System.Drawing.Size(104, 16)
        Me.SRS_lbl_Min.TabIndex = 10
        Me.SRS_lbl_Min.Text = "Min Value"
        '
        'SRS_lbl_Max
        '
        Me.SRS_lbl_Max.Location = New System.Drawing.Point(56, 24)
        Me.SRS_lbl_Max.Name = "SRS_lbl_Max"
        Me.SRS_lbl_Max.Size = New System.Drawing.Size(104, 16)
        Me.SRS_lbl_Max.TabIndex = 9
        Me.SRS_lbl_Max.Text = "Max Value"
        '
        'SRS_TrackBar2
        '
        Me.SRS_TrackBar2.Location = New System.Drawing.Point(16, 152)
        Me.SRS_TrackBar2.Maximum = 3
        Me.SRS_TrackBar2.Minimum = -13
        Me.SRS_TrackBar2.Name = "SRS_TrackBar2"
        Me.SRS_TrackBar2.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.SRS_TrackBar2.Size = New System.Drawing.Size(42, 104)
        Me.SRS_TrackBar2.TabIndex = 8
        Me.SRS_TrackBar2.Value = -8
        '
        'SRS_CheckBox
        '
        Me.SRS_CheckBox.Location = New System.Drawing.Point(16, 16)
        Me.SRS_CheckBox.Name = "SRS_CheckBox"
        Me.SRS_CheckBox.Size = New System.Drawing.Size(120, 16)
        Me.SRS_CheckBox.TabIndex = 14
        Me.SRS_CheckBox.Text = "AutoScale"
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(272, 56)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(96, 24)
        Me.Button4.TabIndex = 30
        Me.Button4.Text = "Display Units"
        '
        'frmScaleProperties
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(378, 452)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScaleProperties"
        Me.Text = "Scale Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.QuickHistory.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.QH0_GroupBox.ResumeLayout(False)
        CType(Me.QH0_TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.QH1_GroupBox.ResumeLayout(False)
        CType(Me.QH1_TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.QH2_GroupBox.ResumeLayout(False)
        CType(Me.QH2_TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.QH3_GroupBox.ResumeLayout(False)
        CType(Me.QH3_TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.QH4_GroupBox.ResumeLayout(False)
        CType(Me.QH4_TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.QH5_GroupBox.ResumeLayout(False)
        CType(Me.QH5_TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.QH6_GroupBox.ResumeLayout(False)
        CType(Me.QH6_TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.QH7_GroupBox.ResumeLayout(False)
        CType(Me.QH7_TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Time.ResumeLayout(False)
        Me.Time_GroupBox.ResumeLayout(False)
        CType(Me.Time_TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Time_TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PSD.ResumeLayout(False)
        Me.PSD_GroupBox.ResumeLayout(False)
        CType(Me.PSD_TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PSD_TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SRS.ResumeLayout(False)
        Me.SRS_GroupBox.ResumeLayout(False)
        CType(Me.SRS_TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SRS_TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
