<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTalkToInstrument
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

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Btn_Exit As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ExplorerBar1 As Janus.Windows.ExplorerBar.ExplorerBar
    Friend WithEvents VerLabel1A As System.Windows.Forms.Label
    Friend WithEvents VerLabel2A As System.Windows.Forms.Label
    Friend WithEvents VerLabel3A As System.Windows.Forms.Label
    Friend WithEvents VerLabel1 As System.Windows.Forms.Label
    Friend WithEvents VerLabel2 As System.Windows.Forms.Label
    Friend WithEvents VerLabel3 As System.Windows.Forms.Label
    Friend WithEvents LogoBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents DBLabel1A As System.Windows.Forms.Label
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents VerLabel4A As System.Windows.Forms.Label
    Friend WithEvents VerLabel4 As System.Windows.Forms.Label
    Friend WithEvents Btn_HealthMonitor As System.Windows.Forms.Button
    Friend WithEvents Btn_ExportTempRH As System.Windows.Forms.Button
    Friend WithEvents CheckImages As System.Windows.Forms.ImageList
    Friend WithEvents lb_CellDataIn As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents lbl_status As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DBLabel1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ExplorerBarGroup1 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarItem1 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem2 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem3 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem4 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem5 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem6 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem7 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem8 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem9 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem10 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarGroup2 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarItem11 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem12 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem13 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem14 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarGroup3 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarItem15 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem16 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem17 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem18 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem19 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem20 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarGroup4 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarItem21 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarGroup5 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarItem22 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem23 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem24 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem25 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem26 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem27 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem28 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem29 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem30 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem31 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem32 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem33 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim ExplorerBarItem34 As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTalkToInstrument))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Btn_Exit = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lb_CellDataIn = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ExplorerBar1 = New Janus.Windows.ExplorerBar.ExplorerBar()
        Me.VerLabel1A = New System.Windows.Forms.Label()
        Me.VerLabel2A = New System.Windows.Forms.Label()
        Me.VerLabel3A = New System.Windows.Forms.Label()
        Me.VerLabel1 = New System.Windows.Forms.Label()
        Me.VerLabel2 = New System.Windows.Forms.Label()
        Me.VerLabel3 = New System.Windows.Forms.Label()
        Me.LogoBox1 = New System.Windows.Forms.PictureBox()
        Me.DBLabel1 = New System.Windows.Forms.Label()
        Me.DBLabel1A = New System.Windows.Forms.Label()
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.VerLabel4A = New System.Windows.Forms.Label()
        Me.VerLabel4 = New System.Windows.Forms.Label()
        Me.Btn_HealthMonitor = New System.Windows.Forms.Button()
        Me.Btn_ExportTempRH = New System.Windows.Forms.Button()
        Me.CheckImages = New System.Windows.Forms.ImageList(Me.components)
        Me.Button5 = New System.Windows.Forms.Button()
        Me.lbl_status = New System.Windows.Forms.Label()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.ExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'TrackBar1
        '
        Me.TrackBar1.BackColor = System.Drawing.SystemColors.Control
        Me.TrackBar1.Enabled = False
        Me.TrackBar1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrackBar1.LargeChange = 1
        Me.TrackBar1.Location = New System.Drawing.Point(24, 40)
        Me.TrackBar1.Maximum = 0
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(120, 45)
        Me.TrackBar1.TabIndex = 6
        Me.TrackBar1.Visible = False
        '
        'Btn_Exit
        '
        Me.Btn_Exit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Exit.Image = CType(resources.GetObject("Btn_Exit.Image"), System.Drawing.Image)
        Me.Btn_Exit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_Exit.Location = New System.Drawing.Point(613, 452)
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.Size = New System.Drawing.Size(55, 63)
        Me.Btn_Exit.TabIndex = 16
        Me.Btn_Exit.Text = "Close"
        Me.Btn_Exit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(24, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 17)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Current Selection:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Yellow
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(8, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(12, 17)
        Me.Panel1.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(150, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(334, 17)
        Me.Label2.TabIndex = 7
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 15)
        Me.Label1.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.lb_CellDataIn)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.ComboBox1)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(717, 68)
        Me.Panel2.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(150, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(0, 14)
        Me.Label5.TabIndex = 36
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Visible = False
        '
        'lb_CellDataIn
        '
        Me.lb_CellDataIn.BackColor = System.Drawing.Color.Lime
        Me.lb_CellDataIn.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_CellDataIn.Location = New System.Drawing.Point(317, 3)
        Me.lb_CellDataIn.Name = "lb_CellDataIn"
        Me.lb_CellDataIn.Size = New System.Drawing.Size(120, 14)
        Me.lb_CellDataIn.TabIndex = 35
        Me.lb_CellDataIn.Text = "New Network Data"
        Me.lb_CellDataIn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_CellDataIn.Visible = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(36, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 16)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Setup Target:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.Location = New System.Drawing.Point(150, 40)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(250, 22)
        Me.ComboBox1.TabIndex = 33
        Me.ComboBox1.Visible = False
        '
        'ExplorerBar1
        '
        Me.ExplorerBar1.Effect = Janus.Windows.ExplorerBar.Effect.Glass
        ExplorerBarGroup1.Expanded = False
        ExplorerBarGroup1.Icon = CType(resources.GetObject("ExplorerBarGroup1.Icon"), System.Drawing.Icon)
        ExplorerBarItem1.Image = CType(resources.GetObject("ExplorerBarItem1.Image"), System.Drawing.Image)
        ExplorerBarItem1.Key = "Setup_Gateways"
        ExplorerBarItem1.Text = "Setup Gateways"
        ExplorerBarItem1.ToolTipText = "Your instrument can wear multiple hats, Pick the best one for your job..."
        ExplorerBarItem2.Image = CType(resources.GetObject("ExplorerBarItem2.Image"), System.Drawing.Image)
        ExplorerBarItem2.Key = "Setup_TripText"
        ExplorerBarItem2.Text = "Trip Text"
        ExplorerBarItem3.Image = CType(resources.GetObject("ExplorerBarItem3.Image"), System.Drawing.Image)
        ExplorerBarItem3.Key = "Setup_TripPhotos"
        ExplorerBarItem3.Text = "Trip Photos"
        ExplorerBarItem4.Image = CType(resources.GetObject("ExplorerBarItem4.Image"), System.Drawing.Image)
        ExplorerBarItem4.Key = "Setup_Topics"
        ExplorerBarItem4.Text = "Network Server Info"
        ExplorerBarItem4.Visible = False
        ExplorerBarItem5.Image = CType(resources.GetObject("ExplorerBarItem5.Image"), System.Drawing.Image)
        ExplorerBarItem5.Key = "Setup_CellnGPS"
        ExplorerBarItem5.Text = "Cell and GPS Setting"
        ExplorerBarItem6.Image = CType(resources.GetObject("ExplorerBarItem6.Image"), System.Drawing.Image)
        ExplorerBarItem6.Key = "Setup_Detail"
        ExplorerBarItem6.Text = "Setup Details"
        ExplorerBarItem7.Image = CType(resources.GetObject("ExplorerBarItem7.Image"), System.Drawing.Image)
        ExplorerBarItem7.Key = "Setup_SimpleHealthLevels"
        ExplorerBarItem7.Text = "Simple Health Levels"
        ExplorerBarItem7.Visible = False
        ExplorerBarItem8.Image = CType(resources.GetObject("ExplorerBarItem8.Image"), System.Drawing.Image)
        ExplorerBarItem8.Key = "Setup_Save"
        ExplorerBarItem8.Text = "Save Setup to File"
        ExplorerBarItem9.Image = CType(resources.GetObject("ExplorerBarItem9.Image"), System.Drawing.Image)
        ExplorerBarItem9.Key = "Setup_Load"
        ExplorerBarItem9.Text = "Load Setup from File"
        ExplorerBarItem10.Image = CType(resources.GetObject("ExplorerBarItem10.Image"), System.Drawing.Image)
        ExplorerBarItem10.Key = "Setup_SendSetup"
        ExplorerBarItem10.Text = "Send Setup to Instrument"
        ExplorerBarGroup1.Items.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarItem() {ExplorerBarItem1, ExplorerBarItem2, ExplorerBarItem3, ExplorerBarItem4, ExplorerBarItem5, ExplorerBarItem6, ExplorerBarItem7, ExplorerBarItem8, ExplorerBarItem9, ExplorerBarItem10})
        ExplorerBarGroup1.Key = "Group_Setup"
        ExplorerBarGroup1.TagString = "Setup\Setup_Main.htm"
        ExplorerBarGroup1.Text = "Setup"
        ExplorerBarGroup2.BackgroundImageDrawMode = Janus.Windows.ExplorerBar.ImageDrawMode.Tile
        ExplorerBarGroup2.Expanded = False
        ExplorerBarGroup2.Image = CType(resources.GetObject("ExplorerBarGroup2.Image"), System.Drawing.Image)
        ExplorerBarItem11.Image = CType(resources.GetObject("ExplorerBarItem11.Image"), System.Drawing.Image)
        ExplorerBarItem11.Key = "TalkToInstrument_Status"
        ExplorerBarItem11.Text = "Check Status"
        ExplorerBarItem12.Image = CType(resources.GetObject("ExplorerBarItem12.Image"), System.Drawing.Image)
        ExplorerBarItem12.Key = "TalkToInstrument_AttachPhoto"
        ExplorerBarItem12.Text = "Attach Photo to Instrument Data"
        ExplorerBarItem13.Image = CType(resources.GetObject("ExplorerBarItem13.Image"), System.Drawing.Image)
        ExplorerBarItem13.Key = "TalkToInstrument_DataSave"
        ExplorerBarItem13.Text = "Read Back Data"
        ExplorerBarItem14.Image = CType(resources.GetObject("ExplorerBarItem14.Image"), System.Drawing.Image)
        ExplorerBarItem14.Key = "TalkToInstrument_DataSave_Park"
        ExplorerBarItem14.Text = "Read Back Data and Park"
        ExplorerBarItem14.Visible = False
        ExplorerBarGroup2.Items.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarItem() {ExplorerBarItem11, ExplorerBarItem12, ExplorerBarItem13, ExplorerBarItem14})
        ExplorerBarGroup2.Key = "Group_Talk"
        ExplorerBarGroup2.TagString = "Talk\Talk_Main.htm"
        ExplorerBarGroup2.Text = "Talk To Instrument"
        ExplorerBarGroup3.Expanded = False
        ExplorerBarGroup3.Icon = CType(resources.GetObject("ExplorerBarGroup3.Icon"), System.Drawing.Icon)
        ExplorerBarItem15.Key = "Analysis_DirectView"
        ExplorerBarItem15.Text = "DirectView - SXd/ATd data file"
        ExplorerBarItem16.Key = "Analysis_CellView"
        ExplorerBarItem16.Text = "Quick View - Network Data"
        ExplorerBarItem16.Visible = False
        ExplorerBarItem17.Key = "Analysis_ProcessDefaults"
        ExplorerBarItem17.Text = "Process Events Defaults"
        ExplorerBarItem18.Key = "Analysis_EventDatabase"
        ExplorerBarItem18.Text = "Set Event Database"
        ExplorerBarItem19.Key = "Analysis_ProcessEvents"
        ExplorerBarItem19.Text = "Process SXd/ATd into Event Database"
        ExplorerBarItem20.Key = "Analysis_EventTable"
        ExplorerBarItem20.Text = "Analysis View - Event Table"
        ExplorerBarGroup3.Items.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarItem() {ExplorerBarItem15, ExplorerBarItem16, ExplorerBarItem17, ExplorerBarItem18, ExplorerBarItem19, ExplorerBarItem20})
        ExplorerBarGroup3.Key = "Group_Analysis"
        ExplorerBarGroup3.TagString = "Analysis\Analysis_Main.htm"
        ExplorerBarGroup3.Text = "Analysis"
        ExplorerBarGroup4.Expanded = False
        ExplorerBarGroup4.Image = CType(resources.GetObject("ExplorerBarGroup4.Image"), System.Drawing.Image)
        ExplorerBarItem21.Key = "Item1"
        ExplorerBarItem21.Text = "New Item"
        ExplorerBarGroup4.Items.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarItem() {ExplorerBarItem21})
        ExplorerBarGroup4.Key = "Group_DataBeacon"
        ExplorerBarGroup4.Text = "DataBeacon"
        ExplorerBarGroup4.Visible = False
        ExplorerBarGroup5.Expanded = False
        ExplorerBarGroup5.Image = CType(resources.GetObject("ExplorerBarGroup5.Image"), System.Drawing.Image)
        ExplorerBarItem22.Image = CType(resources.GetObject("ExplorerBarItem22.Image"), System.Drawing.Image)
        ExplorerBarItem22.Key = "Utility_ReadBackSetup"
        ExplorerBarItem22.Text = "Read Back Setup"
        ExplorerBarItem23.Image = CType(resources.GetObject("ExplorerBarItem23.Image"), System.Drawing.Image)
        ExplorerBarItem23.Key = "Utility_RestartInstrument"
        ExplorerBarItem23.Text = "ReStart with OnBoard Setup"
        ExplorerBarItem24.ItemType = Janus.Windows.ExplorerBar.ItemType.Separator
        ExplorerBarItem24.Key = "Sep1"
        ExplorerBarItem24.Text = "New Item"
        ExplorerBarItem25.Image = CType(resources.GetObject("ExplorerBarItem25.Image"), System.Drawing.Image)
        ExplorerBarItem25.Key = "Utility_Topics"
        ExplorerBarItem25.Text = "Network Server Info"
        ExplorerBarItem25.Visible = False
        ExplorerBarItem26.Image = CType(resources.GetObject("ExplorerBarItem26.Image"), System.Drawing.Image)
        ExplorerBarItem26.Key = "Utility_ParkInstrument"
        ExplorerBarItem26.Text = "Park Instrument for Storage"
        ExplorerBarItem27.Image = CType(resources.GetObject("ExplorerBarItem27.Image"), System.Drawing.Image)
        ExplorerBarItem27.Key = "Utility_BatteryUtility"
        ExplorerBarItem27.Text = "Battery Replacement Utility"
        ExplorerBarItem27.Visible = False
        ExplorerBarItem28.Image = CType(resources.GetObject("ExplorerBarItem28.Image"), System.Drawing.Image)
        ExplorerBarItem28.Key = "Utility_UpdateFirmware"
        ExplorerBarItem28.Text = "Update Instrument Firmware"
        ExplorerBarItem29.ItemType = Janus.Windows.ExplorerBar.ItemType.Separator
        ExplorerBarItem29.Key = "Sep2"
        ExplorerBarItem30.Image = CType(resources.GetObject("ExplorerBarItem30.Image"), System.Drawing.Image)
        ExplorerBarItem30.Key = "Utility_RemoveTrip"
        ExplorerBarItem30.Text = "Remove SXd/ATd from Event Database"
        ExplorerBarItem31.ItemType = Janus.Windows.ExplorerBar.ItemType.Separator
        ExplorerBarItem31.Key = "Sep3"
        ExplorerBarItem31.Text = "New Item"
        ExplorerBarItem32.Image = CType(resources.GetObject("ExplorerBarItem32.Image"), System.Drawing.Image)
        ExplorerBarItem32.Key = "Utility_Talk_ReadDataMode"
        ExplorerBarItem32.Text = "Auto Park after Read"
        ExplorerBarItem33.Image = CType(resources.GetObject("ExplorerBarItem33.Image"), System.Drawing.Image)
        ExplorerBarItem33.Key = "Utility_Certi"
        ExplorerBarItem33.Text = "Read Back Calibration Certificate"
        ExplorerBarItem34.Image = CType(resources.GetObject("ExplorerBarItem34.Image"), System.Drawing.Image)
        ExplorerBarItem34.Key = "Utility_IDRepair"
        ExplorerBarItem34.Text = "ID Repair"
        ExplorerBarItem34.Visible = False
        ExplorerBarGroup5.Items.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarItem() {ExplorerBarItem22, ExplorerBarItem23, ExplorerBarItem24, ExplorerBarItem25, ExplorerBarItem26, ExplorerBarItem27, ExplorerBarItem28, ExplorerBarItem29, ExplorerBarItem30, ExplorerBarItem31, ExplorerBarItem32, ExplorerBarItem33, ExplorerBarItem34})
        ExplorerBarGroup5.Key = "Group_Utility"
        ExplorerBarGroup5.TagString = "Utilities\Utility_Main.htm"
        ExplorerBarGroup5.Text = "Utilities"
        Me.ExplorerBar1.Groups.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarGroup() {ExplorerBarGroup1, ExplorerBarGroup2, ExplorerBarGroup3, ExplorerBarGroup4, ExplorerBarGroup5})
        Me.ExplorerBar1.GroupsStateStyles.FormatStyle.BackColor = System.Drawing.Color.MidnightBlue
        Me.ExplorerBar1.GroupsStateStyles.FormatStyle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExplorerBar1.GroupsStateStyles.FormatStyle.ForeColor = System.Drawing.Color.White
        Me.ExplorerBar1.ItemsStateStyles.FormatStyle.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ExplorerBar1.ItemsStateStyles.FormatStyle.BackColorGradient = System.Drawing.SystemColors.ControlDark
        Me.ExplorerBar1.ItemsStateStyles.FormatStyle.BackgroundGradientMode = Janus.Windows.ExplorerBar.BackgroundGradientMode.Vertical
        Me.ExplorerBar1.ItemsStateStyles.FormatStyle.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExplorerBar1.ItemsStateStyles.HotFormatStyle.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ExplorerBar1.ItemsStateStyles.HotFormatStyle.BackColorGradient = System.Drawing.SystemColors.ControlLight
        Me.ExplorerBar1.ItemsStateStyles.HotFormatStyle.BackgroundGradientMode = Janus.Windows.ExplorerBar.BackgroundGradientMode.Vertical
        Me.ExplorerBar1.ItemsStateStyles.HotFormatStyle.FontBold = Janus.Windows.ExplorerBar.TriState.True
        Me.ExplorerBar1.Location = New System.Drawing.Point(0, 92)
        Me.ExplorerBar1.Name = "ExplorerBar1"
        Me.ExplorerBar1.Size = New System.Drawing.Size(290, 537)
        Me.ExplorerBar1.TabIndex = 21
        Me.ExplorerBar1.Text = "ExplorerBar1"
        Me.ExplorerBar1.ThemedAreas = Janus.Windows.ExplorerBar.ThemedArea.None
        '
        'VerLabel1A
        '
        Me.VerLabel1A.BackColor = System.Drawing.SystemColors.Control
        Me.VerLabel1A.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.VerLabel1A.Location = New System.Drawing.Point(320, 208)
        Me.VerLabel1A.Name = "VerLabel1A"
        Me.VerLabel1A.Size = New System.Drawing.Size(80, 16)
        Me.VerLabel1A.TabIndex = 23
        Me.VerLabel1A.Text = "SolmeTor:"
        Me.VerLabel1A.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'VerLabel2A
        '
        Me.VerLabel2A.BackColor = System.Drawing.SystemColors.Control
        Me.VerLabel2A.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.VerLabel2A.Location = New System.Drawing.Point(320, 224)
        Me.VerLabel2A.Name = "VerLabel2A"
        Me.VerLabel2A.Size = New System.Drawing.Size(80, 17)
        Me.VerLabel2A.TabIndex = 24
        Me.VerLabel2A.Text = "SaverXcom:"
        Me.VerLabel2A.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'VerLabel3A
        '
        Me.VerLabel3A.BackColor = System.Drawing.SystemColors.Control
        Me.VerLabel3A.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.VerLabel3A.Location = New System.Drawing.Point(320, 241)
        Me.VerLabel3A.Name = "VerLabel3A"
        Me.VerLabel3A.Size = New System.Drawing.Size(80, 15)
        Me.VerLabel3A.TabIndex = 26
        Me.VerLabel3A.Text = "Driver:"
        Me.VerLabel3A.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'VerLabel1
        '
        Me.VerLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.VerLabel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.VerLabel1.Location = New System.Drawing.Point(400, 208)
        Me.VerLabel1.Name = "VerLabel1"
        Me.VerLabel1.Size = New System.Drawing.Size(268, 16)
        Me.VerLabel1.TabIndex = 27
        '
        'VerLabel2
        '
        Me.VerLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.VerLabel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.VerLabel2.Location = New System.Drawing.Point(400, 224)
        Me.VerLabel2.Name = "VerLabel2"
        Me.VerLabel2.Size = New System.Drawing.Size(268, 17)
        Me.VerLabel2.TabIndex = 28
        '
        'VerLabel3
        '
        Me.VerLabel3.BackColor = System.Drawing.SystemColors.Control
        Me.VerLabel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.VerLabel3.Location = New System.Drawing.Point(400, 241)
        Me.VerLabel3.Name = "VerLabel3"
        Me.VerLabel3.Size = New System.Drawing.Size(268, 15)
        Me.VerLabel3.TabIndex = 29
        '
        'LogoBox1
        '
        Me.LogoBox1.Image = CType(resources.GetObject("LogoBox1.Image"), System.Drawing.Image)
        Me.LogoBox1.Location = New System.Drawing.Point(320, 92)
        Me.LogoBox1.Name = "LogoBox1"
        Me.LogoBox1.Size = New System.Drawing.Size(340, 100)
        Me.LogoBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.LogoBox1.TabIndex = 30
        Me.LogoBox1.TabStop = False
        '
        'DBLabel1
        '
        Me.DBLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.DBLabel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DBLabel1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DBLabel1.Location = New System.Drawing.Point(320, 316)
        Me.DBLabel1.Name = "DBLabel1"
        Me.DBLabel1.Size = New System.Drawing.Size(348, 52)
        Me.DBLabel1.TabIndex = 32
        '
        'DBLabel1A
        '
        Me.DBLabel1A.BackColor = System.Drawing.SystemColors.Control
        Me.DBLabel1A.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DBLabel1A.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DBLabel1A.Location = New System.Drawing.Point(320, 300)
        Me.DBLabel1A.Name = "DBLabel1A"
        Me.DBLabel1A.Size = New System.Drawing.Size(348, 16)
        Me.DBLabel1A.TabIndex = 31
        Me.DBLabel1A.Text = "Event Database:"
        '
        'VerLabel4A
        '
        Me.VerLabel4A.BackColor = System.Drawing.SystemColors.Control
        Me.VerLabel4A.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.VerLabel4A.Location = New System.Drawing.Point(320, 264)
        Me.VerLabel4A.Name = "VerLabel4A"
        Me.VerLabel4A.Size = New System.Drawing.Size(80, 15)
        Me.VerLabel4A.TabIndex = 33
        Me.VerLabel4A.Text = "SolmeTor:"
        Me.VerLabel4A.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'VerLabel4
        '
        Me.VerLabel4.BackColor = System.Drawing.SystemColors.Control
        Me.VerLabel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.VerLabel4.Location = New System.Drawing.Point(400, 264)
        Me.VerLabel4.Name = "VerLabel4"
        Me.VerLabel4.Size = New System.Drawing.Size(268, 15)
        Me.VerLabel4.TabIndex = 34
        '
        'Btn_HealthMonitor
        '
        Me.Btn_HealthMonitor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_HealthMonitor.Image = CType(resources.GetObject("Btn_HealthMonitor.Image"), System.Drawing.Image)
        Me.Btn_HealthMonitor.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_HealthMonitor.Location = New System.Drawing.Point(320, 371)
        Me.Btn_HealthMonitor.Name = "Btn_HealthMonitor"
        Me.Btn_HealthMonitor.Size = New System.Drawing.Size(135, 42)
        Me.Btn_HealthMonitor.TabIndex = 35
        Me.Btn_HealthMonitor.Text = "Simple Health Monitor"
        Me.Btn_HealthMonitor.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_HealthMonitor.Visible = False
        '
        'Btn_ExportTempRH
        '
        Me.Btn_ExportTempRH.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_ExportTempRH.Image = CType(resources.GetObject("Btn_ExportTempRH.Image"), System.Drawing.Image)
        Me.Btn_ExportTempRH.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_ExportTempRH.Location = New System.Drawing.Point(320, 413)
        Me.Btn_ExportTempRH.Name = "Btn_ExportTempRH"
        Me.Btn_ExportTempRH.Size = New System.Drawing.Size(135, 42)
        Me.Btn_ExportTempRH.TabIndex = 36
        Me.Btn_ExportTempRH.Text = "Export Temp / RH"
        Me.Btn_ExportTempRH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_ExportTempRH.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Btn_ExportTempRH.Visible = False
        '
        'CheckImages
        '
        Me.CheckImages.ImageStream = CType(resources.GetObject("CheckImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.CheckImages.TransparentColor = System.Drawing.Color.Transparent
        Me.CheckImages.Images.SetKeyName(0, "AutoPark_OFF.png")
        Me.CheckImages.Images.SetKeyName(1, "AutoPark_ON.png")
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(506, 386)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(70, 59)
        Me.Button5.TabIndex = 37
        Me.Button5.Text = "test"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'lbl_status
        '
        Me.lbl_status.BackColor = System.Drawing.Color.LightCyan
        Me.lbl_status.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_status.Location = New System.Drawing.Point(3, 74)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(287, 14)
        Me.lbl_status.TabIndex = 36
        Me.lbl_status.Text = "Reading back data..."
        Me.lbl_status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_status.Visible = False
        '
        'frmTalkToInstrument
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(717, 631)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Btn_ExportTempRH)
        Me.Controls.Add(Me.Btn_HealthMonitor)
        Me.Controls.Add(Me.VerLabel4)
        Me.Controls.Add(Me.VerLabel4A)
        Me.Controls.Add(Me.DBLabel1)
        Me.Controls.Add(Me.DBLabel1A)
        Me.Controls.Add(Me.LogoBox1)
        Me.Controls.Add(Me.VerLabel3)
        Me.Controls.Add(Me.VerLabel2)
        Me.Controls.Add(Me.VerLabel1)
        Me.Controls.Add(Me.VerLabel3A)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.VerLabel2A)
        Me.Controls.Add(Me.VerLabel1A)
        Me.Controls.Add(Me.ExplorerBar1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Btn_Exit)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Help1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TableOfContents)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTalkToInstrument"
        Me.Help1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SolmeTor"
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.ExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
