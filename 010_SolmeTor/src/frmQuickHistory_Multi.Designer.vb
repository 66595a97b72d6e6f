Partial Class frmQuickHistory_Multi
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Panel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Panel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Panel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Panel4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Panel5 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Panel6 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents TB_Sep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_TProp As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Sep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents QH_RH As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Scale As System.Windows.Forms.ToolBarButton
    Friend WithEvents ExplorerBar1 As Janus.Windows.ExplorerBar.ExplorerBar
    Friend WithEvents ExplorerBarContainerControl1 As Janus.Windows.ExplorerBar.ExplorerBarContainerControl
    Friend WithEvents ExplorerBarContainerControl2 As Janus.Windows.ExplorerBar.ExplorerBarContainerControl
    Friend WithEvents ExplorerBarContainerControl3 As Janus.Windows.ExplorerBar.ExplorerBarContainerControl
    Friend WithEvents ExplorerBarContainerControl4 As Janus.Windows.ExplorerBar.ExplorerBarContainerControl
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Graph_Small As System.Windows.Forms.ToolBarButton
    Friend WithEvents Graph_Med As System.Windows.Forms.ToolBarButton
    Friend WithEvents Graph_Large As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Sep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents QH_Shock As System.Windows.Forms.ToolBarButton
    Friend WithEvents QH_Vib As System.Windows.Forms.ToolBarButton
    Friend WithEvents QH_Drop As System.Windows.Forms.ToolBarButton
    Friend WithEvents ExplorerBarContainerControl5 As Janus.Windows.ExplorerBar.ExplorerBarContainerControl
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents QH_TempRH As System.Windows.Forms.ToolBarButton
    Friend WithEvents QH_General As System.Windows.Forms.ToolBarButton
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents ZoomBar As System.Windows.Forms.TrackBar
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Graph_Zoom As System.Windows.Forms.ToolBarButton
    Friend WithEvents Graph_SumSelect As System.Windows.Forms.ToolBarButton
    Friend WithEvents Graph_SumDeSelect As System.Windows.Forms.ToolBarButton
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    Friend WithEvents QH_Tilt As System.Windows.Forms.ToolBarButton
    Friend WithEvents QH_Light As System.Windows.Forms.ToolBarButton
    Friend WithEvents ExplorerBarContainerControl6 As Janus.Windows.ExplorerBar.ExplorerBarContainerControl
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents Graph_Print As System.Windows.Forms.ToolBarButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ExplorerBarGroup1 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarGroup2 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarGroup3 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarGroup4 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarGroup5 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarGroup6 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuickHistory_Multi))
        Me.ExplorerBarContainerControl1 = New Janus.Windows.ExplorerBar.ExplorerBarContainerControl()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ExplorerBarContainerControl2 = New Janus.Windows.ExplorerBar.ExplorerBarContainerControl()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ExplorerBarContainerControl3 = New Janus.Windows.ExplorerBar.ExplorerBarContainerControl()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.ExplorerBarContainerControl4 = New Janus.Windows.ExplorerBar.ExplorerBarContainerControl()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.ExplorerBarContainerControl5 = New Janus.Windows.ExplorerBar.ExplorerBarContainerControl()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.ExplorerBarContainerControl6 = New Janus.Windows.ExplorerBar.ExplorerBarContainerControl()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.TB_Scale = New System.Windows.Forms.ToolBarButton()
        Me.TB_TProp = New System.Windows.Forms.ToolBarButton()
        Me.TB_Sep1 = New System.Windows.Forms.ToolBarButton()
        Me.QH_Shock = New System.Windows.Forms.ToolBarButton()
        Me.QH_Vib = New System.Windows.Forms.ToolBarButton()
        Me.QH_Drop = New System.Windows.Forms.ToolBarButton()
        Me.QH_General = New System.Windows.Forms.ToolBarButton()
        Me.QH_TempRH = New System.Windows.Forms.ToolBarButton()
        Me.QH_Tilt = New System.Windows.Forms.ToolBarButton()
        Me.QH_Light = New System.Windows.Forms.ToolBarButton()
        Me.TB_Sep2 = New System.Windows.Forms.ToolBarButton()
        Me.QH_RH = New System.Windows.Forms.ToolBarButton()
        Me.TB_Sep3 = New System.Windows.Forms.ToolBarButton()
        Me.Graph_Small = New System.Windows.Forms.ToolBarButton()
        Me.Graph_Med = New System.Windows.Forms.ToolBarButton()
        Me.Graph_Large = New System.Windows.Forms.ToolBarButton()
        Me.Graph_Zoom = New System.Windows.Forms.ToolBarButton()
        Me.Graph_Print = New System.Windows.Forms.ToolBarButton()
        Me.Graph_SumSelect = New System.Windows.Forms.ToolBarButton()
        Me.Graph_SumDeSelect = New System.Windows.Forms.ToolBarButton()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.Panel1 = New System.Windows.Forms.StatusBarPanel()
        Me.Panel2 = New System.Windows.Forms.StatusBarPanel()
        Me.Panel3 = New System.Windows.Forms.StatusBarPanel()
        Me.Panel4 = New System.Windows.Forms.StatusBarPanel()
        Me.Panel5 = New System.Windows.Forms.StatusBarPanel()
        Me.Panel6 = New System.Windows.Forms.StatusBarPanel()
        Me.ExplorerBar1 = New Janus.Windows.ExplorerBar.ExplorerBar()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.ZoomBar = New System.Windows.Forms.TrackBar()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.ExplorerBarContainerControl1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExplorerBarContainerControl2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExplorerBarContainerControl3.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExplorerBarContainerControl4.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExplorerBarContainerControl5.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExplorerBarContainerControl6.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExplorerBar1.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel7.SuspendLayout()
        CType(Me.ZoomBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.SuspendLayout()
        '
        'ExplorerBarContainerControl1
        '
        Me.ExplorerBarContainerControl1.Controls.Add(Me.PictureBox1)
        Me.ExplorerBarContainerControl1.Location = New System.Drawing.Point(9, -576)
        Me.ExplorerBarContainerControl1.Name = "ExplorerBarContainerControl1"
        Me.ExplorerBarContainerControl1.Size = New System.Drawing.Size(573, 151)
        Me.ExplorerBarContainerControl1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(573, 151)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'ExplorerBarContainerControl2
        '
        Me.ExplorerBarContainerControl2.Controls.Add(Me.PictureBox2)
        Me.ExplorerBarContainerControl2.Location = New System.Drawing.Point(9, -394)
        Me.ExplorerBarContainerControl2.Name = "ExplorerBarContainerControl2"
        Me.ExplorerBarContainerControl2.Size = New System.Drawing.Size(573, 151)
        Me.ExplorerBarContainerControl2.TabIndex = 2
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(573, 151)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'ExplorerBarContainerControl3
        '
        Me.ExplorerBarContainerControl3.Controls.Add(Me.PictureBox3)
        Me.ExplorerBarContainerControl3.Location = New System.Drawing.Point(9, -212)
        Me.ExplorerBarContainerControl3.Name = "ExplorerBarContainerControl3"
        Me.ExplorerBarContainerControl3.Size = New System.Drawing.Size(573, 151)
        Me.ExplorerBarContainerControl3.TabIndex = 3
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox3.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(573, 151)
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'ExplorerBarContainerControl4
        '
        Me.ExplorerBarContainerControl4.Controls.Add(Me.PictureBox4)
        Me.ExplorerBarContainerControl4.Location = New System.Drawing.Point(9, -30)
        Me.ExplorerBarContainerControl4.Name = "ExplorerBarContainerControl4"
        Me.ExplorerBarContainerControl4.Size = New System.Drawing.Size(573, 150)
        Me.ExplorerBarContainerControl4.TabIndex = 4
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox4.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(573, 150)
        Me.PictureBox4.TabIndex = 2
        Me.PictureBox4.TabStop = False
        '
        'ExplorerBarContainerControl5
        '
        Me.ExplorerBarContainerControl5.Controls.Add(Me.PictureBox5)
        Me.ExplorerBarContainerControl5.Location = New System.Drawing.Point(9, 151)
        Me.ExplorerBarContainerControl5.Name = "ExplorerBarContainerControl5"
        Me.ExplorerBarContainerControl5.Size = New System.Drawing.Size(573, 150)
        Me.ExplorerBarContainerControl5.TabIndex = 5
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox5.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(573, 150)
        Me.PictureBox5.TabIndex = 3
        Me.PictureBox5.TabStop = False
        '
        'ExplorerBarContainerControl6
        '
        Me.ExplorerBarContainerControl6.Controls.Add(Me.PictureBox6)
        Me.ExplorerBarContainerControl6.Location = New System.Drawing.Point(9, 332)
        Me.ExplorerBarContainerControl6.Name = "ExplorerBarContainerControl6"
        Me.ExplorerBarContainerControl6.Size = New System.Drawing.Size(573, 150)
        Me.ExplorerBarContainerControl6.TabIndex = 7
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox6.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(573, 150)
        Me.PictureBox6.TabIndex = 4
        Me.PictureBox6.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 10
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "")
        Me.ImageList1.Images.SetKeyName(12, "")
        Me.ImageList1.Images.SetKeyName(13, "")
        Me.ImageList1.Images.SetKeyName(14, "")
        Me.ImageList1.Images.SetKeyName(15, "32x32Tilt_t1.png")
        Me.ImageList1.Images.SetKeyName(16, "32x32light_t0.png")
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TB_Scale, Me.TB_TProp, Me.TB_Sep1, Me.QH_Shock, Me.QH_Vib, Me.QH_Drop, Me.QH_General, Me.QH_TempRH, Me.QH_Tilt, Me.QH_Light, Me.TB_Sep2, Me.QH_RH, Me.TB_Sep3, Me.Graph_Small, Me.Graph_Med, Me.Graph_Large, Me.Graph_Zoom, Me.Graph_Print, Me.Graph_SumSelect, Me.Graph_SumDeSelect})
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 483)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(608, 28)
        Me.ToolBar1.TabIndex = 4
        Me.ToolBar1.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        Me.ToolBar1.Wrappable = False
        '
        'TB_Scale
        '
        Me.TB_Scale.ImageIndex = 0
        Me.TB_Scale.Name = "TB_Scale"
        Me.TB_Scale.Text = "Scale"
        '
        'TB_TProp
        '
        Me.TB_TProp.ImageIndex = 1
        Me.TB_TProp.Name = "TB_TProp"
        '
        'TB_Sep1
        '
        Me.TB_Sep1.Name = "TB_Sep1"
        Me.TB_Sep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'QH_Shock
        '
        Me.QH_Shock.ImageIndex = 3
        Me.QH_Shock.Name = "QH_Shock"
        Me.QH_Shock.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_Shock.ToolTipText = "Shock"
        '
        'QH_Vib
        '
        Me.QH_Vib.ImageIndex = 4
        Me.QH_Vib.Name = "QH_Vib"
        Me.QH_Vib.Pushed = True
        Me.QH_Vib.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_Vib.ToolTipText = "Vibration"
        '
        'QH_Drop
        '
        Me.QH_Drop.ImageIndex = 5
        Me.QH_Drop.Name = "QH_Drop"
        Me.QH_Drop.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_Drop.ToolTipText = "Drop"
        '
        'QH_General
        '
        Me.QH_General.ImageIndex = 2
        Me.QH_General.Name = "QH_General"
        Me.QH_General.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_General.ToolTipText = "General"
        '
        'QH_TempRH
        '
        Me.QH_TempRH.ImageIndex = 6
        Me.QH_TempRH.Name = "QH_TempRH"
        Me.QH_TempRH.Pushed = True
        Me.QH_TempRH.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_TempRH.ToolTipText = "Temperature /  RH"
        '
        'QH_Tilt
        '
        Me.QH_Tilt.ImageIndex = 15
        Me.QH_Tilt.Name = "QH_Tilt"
        Me.QH_Tilt.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'QH_Light
        '
        Me.QH_Light.ImageIndex = 16
        Me.QH_Light.Name = "QH_Light"
        Me.QH_Light.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_Light.Visible = False
        '
        'TB_Sep2
        '
        Me.TB_Sep2.Name = "TB_Sep2"
        Me.TB_Sep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.TB_Sep2.Visible = False
        '
        'QH_RH
        '
        Me.QH_RH.ImageIndex = 7
        Me.QH_RH.Name = "QH_RH"
        Me.QH_RH.Pushed = True
        Me.QH_RH.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_RH.ToolTipText = "Relative Humidity"
        Me.QH_RH.Visible = False
        '
        'TB_Sep3
        '
        Me.TB_Sep3.Name = "TB_Sep3"
        Me.TB_Sep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'Graph_Small
        '
        Me.Graph_Small.ImageIndex = 8
        Me.Graph_Small.Name = "Graph_Small"
        '
        'Graph_Med
        '
        Me.Graph_Med.ImageIndex = 9
        Me.Graph_Med.Name = "Graph_Med"
        '
        'Graph_Large
        '
        Me.Graph_Large.ImageIndex = 10
        Me.Graph_Large.Name = "Graph_Large"
        '
        'Graph_Zoom
        '
        Me.Graph_Zoom.ImageIndex = 11
        Me.Graph_Zoom.Name = "Graph_Zoom"
        Me.Graph_Zoom.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.Graph_Zoom.ToolTipText = "Zoom"
        '
        'Graph_Print
        '
        Me.Graph_Print.ImageIndex = 14
        Me.Graph_Print.Name = "Graph_Print"
        Me.Graph_Print.ToolTipText = "Print"
        Me.Graph_Print.Visible = False
        '
        'Graph_SumSelect
        '
        Me.Graph_SumSelect.ImageIndex = 12
        Me.Graph_SumSelect.Name = "Graph_SumSelect"
        Me.Graph_SumSelect.ToolTipText = "Select Range for Summary"
        Me.Graph_SumSelect.Visible = False
        '
        'Graph_SumDeSelect
        '
        Me.Graph_SumDeSelect.ImageIndex = 13
        Me.Graph_SumDeSelect.Name = "Graph_SumDeSelect"
        Me.Graph_SumDeSelect.ToolTipText = "DeSelect Range for Summary"
        Me.Graph_SumDeSelect.Visible = False
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 511)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.Panel1, Me.Panel2, Me.Panel3, Me.Panel4, Me.Panel5, Me.Panel6})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(608, 24)
        Me.StatusBar1.TabIndex = 3
        Me.StatusBar1.Text = "StatusBar1"
        '
        'Panel1
        '
        Me.Panel1.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Width = 170
        '
        'Panel2
        '
        Me.Panel2.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Width = 80
        '
        'Panel3
        '
        Me.Panel3.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Width = 90
        '
        'Panel4
        '
        Me.Panel4.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Width = 90
        '
        'Panel5
        '
        Me.Panel5.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Width = 90
        '
        'Panel6
        '
        Me.Panel6.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Width = 71
        '
        'ExplorerBar1
        '
        Me.ExplorerBar1.Controls.Add(Me.ExplorerBarContainerControl1)
        Me.ExplorerBar1.Controls.Add(Me.ExplorerBarContainerControl2)
        Me.ExplorerBar1.Controls.Add(Me.ExplorerBarContainerControl3)
        Me.ExplorerBar1.Controls.Add(Me.ExplorerBarContainerControl4)
        Me.ExplorerBar1.Controls.Add(Me.ExplorerBarContainerControl5)
        Me.ExplorerBar1.Controls.Add(Me.ExplorerBarContainerControl6)
        Me.ExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        ExplorerBarGroup1.Container = True
        ExplorerBarGroup1.ContainerControl = Me.ExplorerBarContainerControl1
        ExplorerBarGroup1.ContainerHeight = 152
        ExplorerBarGroup1.Expandable = False
        ExplorerBarGroup1.ImageIndex = 3
        ExplorerBarGroup1.Key = "Group1"
        ExplorerBarGroup1.ShowCloseButton = True
        ExplorerBarGroup1.Text = "Shock"
        ExplorerBarGroup2.Container = True
        ExplorerBarGroup2.ContainerControl = Me.ExplorerBarContainerControl2
        ExplorerBarGroup2.ContainerHeight = 152
        ExplorerBarGroup2.Expandable = False
        ExplorerBarGroup2.ImageIndex = 4
        ExplorerBarGroup2.Key = "Group2"
        ExplorerBarGroup2.ShowCloseButton = True
        ExplorerBarGroup2.Text = "Vibration"
        ExplorerBarGroup3.Container = True
        ExplorerBarGroup3.ContainerControl = Me.ExplorerBarContainerControl3
        ExplorerBarGroup3.ContainerHeight = 152
        ExplorerBarGroup3.Expandable = False
        ExplorerBarGroup3.ImageIndex = 5
        ExplorerBarGroup3.Key = "Group3"
        ExplorerBarGroup3.ShowCloseButton = True
        ExplorerBarGroup3.Text = "Drop"
        ExplorerBarGroup4.Container = True
        ExplorerBarGroup4.ContainerControl = Me.ExplorerBarContainerControl4
        ExplorerBarGroup4.ContainerHeight = 151
        ExplorerBarGroup4.Expandable = False
        ExplorerBarGroup4.ImageIndex = 2
        ExplorerBarGroup4.Key = "Group4"
        ExplorerBarGroup4.ShowCloseButton = True
        ExplorerBarGroup4.Text = "General"
        ExplorerBarGroup5.Container = True
        ExplorerBarGroup5.ContainerControl = Me.ExplorerBarContainerControl5
        ExplorerBarGroup5.ContainerHeight = 151
        ExplorerBarGroup5.Expandable = False
        ExplorerBarGroup5.ImageIndex = 6
        ExplorerBarGroup5.Key = "Group5"
        ExplorerBarGroup5.ShowCloseButton = True
        ExplorerBarGroup5.Text = "Temperature / RH / Pressure"
        ExplorerBarGroup6.Container = True
        ExplorerBarGroup6.ContainerControl = Me.ExplorerBarContainerControl6
        ExplorerBarGroup6.ContainerHeight = 151
        ExplorerBarGroup6.ImageIndex = 15
        ExplorerBarGroup6.Key = "Group6"
        ExplorerBarGroup6.ShowCloseButton = True
        ExplorerBarGroup6.Text = "Static Orientation"
        Me.ExplorerBar1.Groups.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarGroup() {ExplorerBarGroup1, ExplorerBarGroup2, ExplorerBarGroup3, ExplorerBarGroup4, ExplorerBarGroup5, ExplorerBarGroup6})
        Me.ExplorerBar1.GroupSeparation = 6
        Me.ExplorerBar1.GroupsStateStyles.FormatStyle.BackColor = System.Drawing.Color.MidnightBlue
        Me.ExplorerBar1.GroupsStateStyles.FormatStyle.ForeColor = System.Drawing.Color.White
        Me.ExplorerBar1.ImageList = Me.ImageList1
        Me.ExplorerBar1.ItemsStateStyles.FormatStyle.Blend = 0.55!
        Me.ExplorerBar1.Location = New System.Drawing.Point(0, 138)
        Me.ExplorerBar1.Name = "ExplorerBar1"
        Me.ExplorerBar1.Size = New System.Drawing.Size(608, 345)
        Me.ExplorerBar1.TabIndex = 0
        Me.ExplorerBar1.Text = "ExplorerBar1"
        Me.ExplorerBar1.VerticalScrollPosition = 76
        '
        'TrackBar1
        '
        Me.TrackBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TrackBar1.LargeChange = 3600
        Me.TrackBar1.Location = New System.Drawing.Point(0, 48)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(608, 45)
        Me.TrackBar1.TabIndex = 12
        Me.TrackBar1.TickFrequency = 0
        Me.TrackBar1.Visible = False
        '
        'TrackBar2
        '
        Me.TrackBar2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TrackBar2.LargeChange = 3600
        Me.TrackBar2.Location = New System.Drawing.Point(0, 93)
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(608, 45)
        Me.TrackBar2.TabIndex = 11
        Me.TrackBar2.TickFrequency = 0
        Me.TrackBar2.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.TrackBar2.Value = 10
        Me.TrackBar2.Visible = False
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.ZoomBar)
        Me.Panel7.Controls.Add(Me.Panel8)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(608, 48)
        Me.Panel7.TabIndex = 13
        Me.Panel7.Visible = False
        '
        'ZoomBar
        '
        Me.ZoomBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZoomBar.Location = New System.Drawing.Point(136, 0)
        Me.ZoomBar.Name = "ZoomBar"
        Me.ZoomBar.Size = New System.Drawing.Size(472, 48)
        Me.ZoomBar.TabIndex = 1
        Me.ZoomBar.TickFrequency = 0
        Me.ZoomBar.Visible = False
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.ComboBox1)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(136, 48)
        Me.Panel8.TabIndex = 2
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.Location = New System.Drawing.Point(16, 8)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(112, 22)
        Me.ComboBox1.TabIndex = 0
        Me.ComboBox1.Visible = False
        '
        'frmQuickHistory_Multi
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(608, 535)
        Me.Controls.Add(Me.ExplorerBar1)
        Me.Controls.Add(Me.TrackBar2)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmQuickHistory_Multi"
        Me.Text = "Quick History - Multi View"
        Me.ExplorerBarContainerControl1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExplorerBarContainerControl2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExplorerBarContainerControl3.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExplorerBarContainerControl4.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExplorerBarContainerControl5.ResumeLayout(False)
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExplorerBarContainerControl6.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExplorerBar1.ResumeLayout(False)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.ZoomBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
