Partial Class frmEventTable
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridEX1_Layout_0 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEventTable))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelAngle11 = New LabelAngle.LabelAngle()
        Me.LabelAngle10 = New LabelAngle.LabelAngle()
        Me.Photo2 = New System.Windows.Forms.PictureBox()
        Me.Photo1 = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageShock = New System.Windows.Forms.TabPage()
        Me.LabelAngle3 = New LabelAngle.LabelAngle()
        Me.LabelAngle2 = New LabelAngle.LabelAngle()
        Me.LabelAngle1 = New LabelAngle.LabelAngle()
        Me.Graph_ShockSum = New System.Windows.Forms.PictureBox()
        Me.GraphSRS = New System.Windows.Forms.PictureBox()
        Me.GraphTime1 = New System.Windows.Forms.PictureBox()
        Me.TabPageVib = New System.Windows.Forms.TabPage()
        Me.LabelAngle6 = New LabelAngle.LabelAngle()
        Me.LabelAngle5 = New LabelAngle.LabelAngle()
        Me.LabelAngle4 = New LabelAngle.LabelAngle()
        Me.Graph_VibSum = New System.Windows.Forms.PictureBox()
        Me.GraphPSD = New System.Windows.Forms.PictureBox()
        Me.GraphTime2 = New System.Windows.Forms.PictureBox()
        Me.TabPageDrop = New System.Windows.Forms.TabPage()
        Me.LabelAngle9 = New LabelAngle.LabelAngle()
        Me.LabelAngle8 = New LabelAngle.LabelAngle()
        Me.LabelAngle7 = New LabelAngle.LabelAngle()
        Me.Graph_DropSum = New System.Windows.Forms.PictureBox()
        Me.GraphDrop = New System.Windows.Forms.PictureBox()
        Me.GraphTime3 = New System.Windows.Forms.PictureBox()
        Me.TimerLoad = New System.Windows.Forms.Timer(Me.components)
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GraphQH = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ZoomBar = New System.Windows.Forms.TrackBar()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.LabelAngleQH = New LabelAngle.LabelAngle()
        Me.TimerQHGraph = New System.Windows.Forms.Timer(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnu_FileMain = New System.Windows.Forms.MenuItem()
        Me.mnu_File_Print = New System.Windows.Forms.MenuItem()
        Me.mnu_File_Export = New System.Windows.Forms.MenuItem()
        Me.mnu_File_Export_EventTable = New System.Windows.Forms.MenuItem()
        Me.mnu_File_Export_EventTable_TempRH = New System.Windows.Forms.MenuItem()
        Me.mnu_File_Export_Sep1 = New System.Windows.Forms.MenuItem()
        Me.mnu_File_Export_Events = New System.Windows.Forms.MenuItem()
        Me.mnu_File_Sep1 = New System.Windows.Forms.MenuItem()
        Me.mnu_File_Exit = New System.Windows.Forms.MenuItem()
        Me.mnu_AnalysisMain = New System.Windows.Forms.MenuItem()
        Me.MnuAnalysisShock = New System.Windows.Forms.MenuItem()
        Me.MnuAnalysisVib = New System.Windows.Forms.MenuItem()
        Me.MnuAnalysisDrop = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.MnuAnalysis_GPS = New System.Windows.Forms.MenuItem()
        Me.mnu_SummaryMain = New System.Windows.Forms.MenuItem()
        Me.mnu_SummarySelect = New System.Windows.Forms.MenuItem()
        Me.mnu_SummarySelectByPSD = New System.Windows.Forms.MenuItem()
        Me.mnu_SummarySelectByVibOrient = New System.Windows.Forms.MenuItem()
        Me.Mnu_ReportMain = New System.Windows.Forms.MenuItem()
        Me.Mnu_ReportBuilder = New System.Windows.Forms.MenuItem()
        Me.Mnu_HealthMonitor = New System.Windows.Forms.MenuItem()
        Me.mnu_ToolMain = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_EventType = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_EventType_Set = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_EventType_Reset = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_EventTag = New System.Windows.Forms.MenuItem()
        Me.Mnu_Tool_EventTag_Add = New System.Windows.Forms.MenuItem()
        Me.Mnu_Tool_EventTag_Remove = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_EventPhoto = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_EventPhoto_Add = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_EventPhoto_Remove = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_EventPhoto_separator = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_EventPhoto_Import = New System.Windows.Forms.MenuItem()
        Me.Mnu_Tool_PhotoOverlay = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_GpsImport = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_GpsExport = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_RemoveTrip = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnu_Tool_SetupExtract = New System.Windows.Forms.MenuItem()
        Me.mnu_OptionsMain = New System.Windows.Forms.MenuItem()
        Me.mnu_OP_ProcessDefaults = New System.Windows.Forms.MenuItem()
        Me.mnu_Op_Sep1 = New System.Windows.Forms.MenuItem()
        Me.Mnu_OP_DispalyUnits = New System.Windows.Forms.MenuItem()
        Me.Mnu_Op_PSD = New System.Windows.Forms.MenuItem()
        Me.mnu_OP_DispOverlay = New System.Windows.Forms.MenuItem()
        Me.mnu_OP_DispOverlay_PSD = New System.Windows.Forms.MenuItem()
        Me.mnu_OP_DispOverlay_SRS = New System.Windows.Forms.MenuItem()
        Me.mnu_OP_QHOptions = New System.Windows.Forms.MenuItem()
        Me.mnu_OP_QH_StaticOrientation = New System.Windows.Forms.MenuItem()
        Me.mnu_OP_QH_Pressure = New System.Windows.Forms.MenuItem()
        Me.mnu_OP_QH_Altitude = New System.Windows.Forms.MenuItem()
        Me.mnu_Op_Sep2 = New System.Windows.Forms.MenuItem()
        Me.mnu_Op_GPSMap = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnu_Help_Contents = New System.Windows.Forms.MenuItem()
        Me.mnu_Help_Index = New System.Windows.Forms.MenuItem()
        Me.mnu_Help_Search = New System.Windows.Forms.MenuItem()
        Me.TimerTable = New System.Windows.Forms.Timer(Me.components)
        Me.TimerFormLoad = New System.Windows.Forms.Timer(Me.components)
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.Timer_QHUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.Photo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Photo1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPageShock.SuspendLayout()
        CType(Me.Graph_ShockSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GraphSRS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GraphTime1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageVib.SuspendLayout()
        CType(Me.Graph_VibSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GraphPSD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GraphTime2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageDrop.SuspendLayout()
        CType(Me.Graph_DropSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GraphDrop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GraphTime3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.GraphQH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.ZoomBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.LabelAngle11)
        Me.Panel1.Controls.Add(Me.LabelAngle10)
        Me.Panel1.Controls.Add(Me.Photo2)
        Me.Panel1.Controls.Add(Me.Photo1)
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(800, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(208, 674)
        Me.Panel1.TabIndex = 4
        '
        'LabelAngle11
        '
        Me.LabelAngle11.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngle11.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngle11.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngle11.Location = New System.Drawing.Point(8, 552)
        Me.LabelAngle11.Name = "LabelAngle11"
        Me.LabelAngle11.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngle11.Size = New System.Drawing.Size(16, 120)
        Me.LabelAngle11.TabIndex = 12
        Me.LabelAngle11.Text = "Photo"
        '
        'LabelAngle10
        '
        Me.LabelAngle10.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngle10.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngle10.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngle10.Location = New System.Drawing.Point(8, 424)
        Me.LabelAngle10.Name = "LabelAngle10"
        Me.LabelAngle10.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngle10.Size = New System.Drawing.Size(16, 120)
        Me.LabelAngle10.TabIndex = 11
        Me.LabelAngle10.Text = "Photo"
        '
        'Photo2
        '
        Me.Photo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Photo2.Location = New System.Drawing.Point(24, 552)
        Me.Photo2.Name = "Photo2"
        Me.Photo2.Size = New System.Drawing.Size(160, 120)
        Me.Photo2.TabIndex = 4
        Me.Photo2.TabStop = False
        Me.Photo2.Tag = "Photo2"
        '
        'Photo1
        '
        Me.Photo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Photo1.Location = New System.Drawing.Point(24, 424)
        Me.Photo1.Name = "Photo1"
        Me.Photo1.Size = New System.Drawing.Size(160, 120)
        Me.Photo1.TabIndex = 3
        Me.Photo1.TabStop = False
        Me.Photo1.Tag = "Photo1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageShock)
        Me.TabControl1.Controls.Add(Me.TabPageVib)
        Me.TabControl1.Controls.Add(Me.TabPageDrop)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.Help1.SetShowHelp(Me.TabControl1, True)
        Me.TabControl1.Size = New System.Drawing.Size(192, 416)
        Me.TabControl1.TabIndex = 2
        '
        'TabPageShock
        '
        Me.TabPageShock.Controls.Add(Me.LabelAngle3)
        Me.TabPageShock.Controls.Add(Me.LabelAngle2)
        Me.TabPageShock.Controls.Add(Me.LabelAngle1)
        Me.TabPageShock.Controls.Add(Me.Graph_ShockSum)
        Me.TabPageShock.Controls.Add(Me.GraphSRS)
        Me.TabPageShock.Controls.Add(Me.GraphTime1)
        Me.TabPageShock.Location = New System.Drawing.Point(4, 21)
        Me.TabPageShock.Name = "TabPageShock"
        Me.TabPageShock.Size = New System.Drawing.Size(184, 391)
        Me.TabPageShock.TabIndex = 1
        Me.TabPageShock.Tag = "0"
        Me.TabPageShock.Text = "Shock"
        '
        'LabelAngle3
        '
        Me.LabelAngle3.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngle3.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngle3.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngle3.Location = New System.Drawing.Point(4, 264)
        Me.LabelAngle3.Name = "LabelAngle3"
        Me.LabelAngle3.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngle3.Size = New System.Drawing.Size(16, 120)
        Me.LabelAngle3.TabIndex = 20
        Me.LabelAngle3.Text = "Summary"
        '
        'LabelAngle2
        '
        Me.LabelAngle2.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngle2.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngle2.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngle2.Location = New System.Drawing.Point(4, 135)
        Me.LabelAngle2.Name = "LabelAngle2"
        Me.LabelAngle2.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngle2.Size = New System.Drawing.Size(16, 120)
        Me.LabelAngle2.TabIndex = 19
        Me.LabelAngle2.Text = "SRS"
        '
        'LabelAngle1
        '
        Me.LabelAngle1.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngle1.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngle1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngle1.Location = New System.Drawing.Point(4, 8)
        Me.LabelAngle1.Name = "LabelAngle1"
        Me.LabelAngle1.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngle1.Size = New System.Drawing.Size(16, 120)
        Me.LabelAngle1.TabIndex = 18
        Me.LabelAngle1.Text = "Time"
        '
        'Graph_ShockSum
        '
        Me.Graph_ShockSum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Graph_ShockSum.Location = New System.Drawing.Point(20, 264)
        Me.Graph_ShockSum.Name = "Graph_ShockSum"
        Me.Graph_ShockSum.Size = New System.Drawing.Size(160, 120)
        Me.Graph_ShockSum.TabIndex = 17
        Me.Graph_ShockSum.TabStop = False
        Me.Graph_ShockSum.Tag = "6"
        '
        'GraphSRS
        '
        Me.GraphSRS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GraphSRS.Location = New System.Drawing.Point(20, 135)
        Me.GraphSRS.Name = "GraphSRS"
        Me.GraphSRS.Size = New System.Drawing.Size(160, 120)
        Me.GraphSRS.TabIndex = 15
        Me.GraphSRS.TabStop = False
        Me.GraphSRS.Tag = "5"
        '
        'GraphTime1
        '
        Me.GraphTime1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GraphTime1.Location = New System.Drawing.Point(20, 8)
        Me.GraphTime1.Name = "GraphTime1"
        Me.GraphTime1.Size = New System.Drawing.Size(160, 120)
        Me.GraphTime1.TabIndex = 13
        Me.GraphTime1.TabStop = False
        Me.GraphTime1.Tag = "1"
        '
        'TabPageVib
        '
        Me.TabPageVib.Controls.Add(Me.LabelAngle6)
        Me.TabPageVib.Controls.Add(Me.LabelAngle5)
        Me.TabPageVib.Controls.Add(Me.LabelAngle4)
        Me.TabPageVib.Controls.Add(Me.Graph_VibSum)
        Me.TabPageVib.Controls.Add(Me.GraphPSD)
        Me.TabPageVib.Controls.Add(Me.GraphTime2)
        Me.TabPageVib.Location = New System.Drawing.Point(4, 22)
        Me.TabPageVib.Name = "TabPageVib"
        Me.TabPageVib.Size = New System.Drawing.Size(184, 390)
        Me.TabPageVib.TabIndex = 2
        Me.TabPageVib.Tag = "1"
        Me.TabPageVib.Text = "Vibration"
        '
        'LabelAngle6
        '
        Me.LabelAngle6.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngle6.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngle6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngle6.Location = New System.Drawing.Point(4, 264)
        Me.LabelAngle6.Name = "LabelAngle6"
        Me.LabelAngle6.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngle6.Size = New System.Drawing.Size(16, 120)
        Me.LabelAngle6.TabIndex = 14
        Me.LabelAngle6.Text = "Summary"
        '
        'LabelAngle5
        '
        Me.LabelAngle5.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngle5.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngle5.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngle5.Location = New System.Drawing.Point(4, 135)
        Me.LabelAngle5.Name = "LabelAngle5"
        Me.LabelAngle5.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngle5.Size = New System.Drawing.Size(16, 120)
        Me.LabelAngle5.TabIndex = 13
        Me.LabelAngle5.Text = "PSD"
        '
        'LabelAngle4
        '
        Me.LabelAngle4.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngle4.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngle4.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngle4.Location = New System.Drawing.Point(4, 8)
        Me.LabelAngle4.Name = "LabelAngle4"
        Me.LabelAngle4.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngle4.Size = New System.Drawing.Size(16, 120)
        Me.LabelAngle4.TabIndex = 12
        Me.LabelAngle4.Text = "Time"
        '
        'Graph_VibSum
        '
        Me.Graph_VibSum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Graph_VibSum.Location = New System.Drawing.Point(20, 264)
        Me.Graph_VibSum.Name = "Graph_VibSum"
        Me.Graph_VibSum.Size = New System.Drawing.Size(160, 120)
        Me.Graph_VibSum.TabIndex = 11
        Me.Graph_VibSum.TabStop = False
        Me.Graph_VibSum.Tag = "7"
        '
        'GraphPSD
        '
        Me.GraphPSD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GraphPSD.Location = New System.Drawing.Point(20, 135)
        Me.GraphPSD.Name = "GraphPSD"
        Me.GraphPSD.Size = New System.Drawing.Size(160, 120)
        Me.GraphPSD.TabIndex = 10
        Me.GraphPSD.TabStop = False
        Me.GraphPSD.Tag = "4"
        '
        'GraphTime2
        '
        Me.GraphTime2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GraphTime2.Location = New System.Drawing.Point(20, 8)
        Me.GraphTime2.Name = "GraphTime2"
        Me.GraphTime2.Size = New System.Drawing.Size(160, 120)
        Me.GraphTime2.TabIndex = 9
        Me.GraphTime2.TabStop = False
        Me.GraphTime2.Tag = "1"
        '
        'TabPageDrop
        '
        Me.TabPageDrop.Controls.Add(Me.LabelAngle9)
        Me.TabPageDrop.Controls.Add(Me.LabelAngle8)
        Me.TabPageDrop.Controls.Add(Me.LabelAngle7)
        Me.TabPageDrop.Controls.Add(Me.Graph_DropSum)
        Me.TabPageDrop.Controls.Add(Me.GraphDrop)
        Me.TabPageDrop.Controls.Add(Me.GraphTime3)
        Me.TabPageDrop.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDrop.Name = "TabPageDrop"
        Me.TabPageDrop.Size = New System.Drawing.Size(184, 390)
        Me.TabPageDrop.TabIndex = 0
        Me.TabPageDrop.Tag = "2"
        Me.TabPageDrop.Text = "Drop"
        '
        'LabelAngle9
        '
        Me.LabelAngle9.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngle9.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngle9.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngle9.Location = New System.Drawing.Point(4, 264)
        Me.LabelAngle9.Name = "LabelAngle9"
        Me.LabelAngle9.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngle9.Size = New System.Drawing.Size(16, 120)
        Me.LabelAngle9.TabIndex = 20
        Me.LabelAngle9.Text = "Summary"
        '
        'LabelAngle8
        '
        Me.LabelAngle8.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngle8.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngle8.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngle8.Location = New System.Drawing.Point(4, 136)
        Me.LabelAngle8.Name = "LabelAngle8"
        Me.LabelAngle8.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngle8.Size = New System.Drawing.Size(16, 120)
        Me.LabelAngle8.TabIndex = 19
        Me.LabelAngle8.Text = "Fall Time"
        '
        'LabelAngle7
        '
        Me.LabelAngle7.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngle7.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngle7.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngle7.Location = New System.Drawing.Point(4, 8)
        Me.LabelAngle7.Name = "LabelAngle7"
        Me.LabelAngle7.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngle7.Size = New System.Drawing.Size(16, 120)
        Me.LabelAngle7.TabIndex = 18
        Me.LabelAngle7.Text = "Time"
        '
        'Graph_DropSum
        '
        Me.Graph_DropSum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Graph_DropSum.Location = New System.Drawing.Point(20, 264)
        Me.Graph_DropSum.Name = "Graph_DropSum"
        Me.Graph_DropSum.Size = New System.Drawing.Size(160, 120)
        Me.Graph_DropSum.TabIndex = 17
        Me.Graph_DropSum.TabStop = False
        Me.Graph_DropSum.Tag = "3"
        '
        'GraphDrop
        '
        Me.GraphDrop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GraphDrop.Location = New System.Drawing.Point(20, 135)
        Me.GraphDrop.Name = "GraphDrop"
        Me.GraphDrop.Size = New System.Drawing.Size(160, 120)
        Me.GraphDrop.TabIndex = 15
        Me.GraphDrop.TabStop = False
        Me.GraphDrop.Tag = "2"
        '
        'GraphTime3
        '
        Me.GraphTime3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GraphTime3.Location = New System.Drawing.Point(20, 8)
        Me.GraphTime3.Name = "GraphTime3"
        Me.GraphTime3.Size = New System.Drawing.Size(160, 120)
        Me.GraphTime3.TabIndex = 13
        Me.GraphTime3.TabStop = False
        Me.GraphTime3.Tag = "1"
        '
        'TimerLoad
        '
        Me.TimerLoad.Interval = 1
        '
        'GridEX1
        '
        Me.GridEX1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.HeaderFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Hierarchical = True
        GridEX1_Layout_0.Description = "Show All Columns"
        GridEX1_Layout_0.IsCurrentLayout = True
        GridEX1_Layout_0.Key = "DisplayALL"
        GridEX1_Layout_0.LayoutString = resources.GetString("GridEX1_Layout_0.LayoutString")
        Me.GridEX1.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {GridEX1_Layout_0})
        Me.GridEX1.Location = New System.Drawing.Point(0, 240)
        Me.GridEX1.Name = "GridEX1"
        Me.Help1.SetShowHelp(Me.GridEX1, True)
        Me.GridEX1.Size = New System.Drawing.Size(800, 434)
        Me.GridEX1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GraphQH)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.LabelAngleQH)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(800, 240)
        Me.Panel2.TabIndex = 5
        '
        'GraphQH
        '
        Me.GraphQH.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GraphQH.Location = New System.Drawing.Point(16, 0)
        Me.GraphQH.Name = "GraphQH"
        Me.GraphQH.Size = New System.Drawing.Size(784, 192)
        Me.GraphQH.TabIndex = 7
        Me.GraphQH.TabStop = False
        Me.GraphQH.Tag = "0"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ZoomBar)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(16, 192)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(784, 48)
        Me.Panel3.TabIndex = 12
        '
        'ZoomBar
        '
        Me.ZoomBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZoomBar.Location = New System.Drawing.Point(136, 0)
        Me.ZoomBar.Name = "ZoomBar"
        Me.Help1.SetShowHelp(Me.ZoomBar, True)
        Me.ZoomBar.Size = New System.Drawing.Size(648, 48)
        Me.ZoomBar.TabIndex = 4
        Me.ZoomBar.TickFrequency = 0
        Me.ZoomBar.Visible = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.ComboBox1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(136, 48)
        Me.Panel4.TabIndex = 2
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.Location = New System.Drawing.Point(16, 8)
        Me.ComboBox1.Name = "ComboBox1"
        Me.Help1.SetShowHelp(Me.ComboBox1, True)
        Me.ComboBox1.Size = New System.Drawing.Size(112, 22)
        Me.ComboBox1.TabIndex = 3
        Me.ComboBox1.Visible = False
        '
        'LabelAngleQH
        '
        Me.LabelAngleQH.BackColor = System.Drawing.SystemColors.Highlight
        Me.LabelAngleQH.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelAngleQH.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAngleQH.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LabelAngleQH.Location = New System.Drawing.Point(0, 0)
        Me.LabelAngleQH.Name = "LabelAngleQH"
        Me.LabelAngleQH.Orientation = LabelAngle.LabelAngle.Orientations.VerticalDown
        Me.LabelAngleQH.Size = New System.Drawing.Size(16, 240)
        Me.LabelAngleQH.TabIndex = 19
        Me.LabelAngleQH.Text = "QuickHistory"
        Me.LabelAngleQH.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TimerQHGraph
        '
        Me.TimerQHGraph.Interval = 1
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_FileMain, Me.mnu_AnalysisMain, Me.mnu_SummaryMain, Me.Mnu_ReportMain, Me.mnu_ToolMain, Me.mnu_OptionsMain, Me.MenuItem2})
        '
        'mnu_FileMain
        '
        Me.mnu_FileMain.Index = 0
        Me.mnu_FileMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_File_Print, Me.mnu_File_Export, Me.mnu_File_Sep1, Me.mnu_File_Exit})
        Me.mnu_FileMain.Text = "File"
        '
        'mnu_File_Print
        '
        Me.mnu_File_Print.Index = 0
        Me.mnu_File_Print.Text = "Print"
        '
        'mnu_File_Export
        '
        Me.mnu_File_Export.Index = 1
        Me.mnu_File_Export.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_File_Export_EventTable, Me.mnu_File_Export_EventTable_TempRH, Me.mnu_File_Export_Sep1, Me.mnu_File_Export_Events})
        Me.mnu_File_Export.Text = "Export"
        '
        'mnu_File_Export_EventTable
        '
        Me.mnu_File_Export_EventTable.Index = 0
        Me.mnu_File_Export_EventTable.Text = "Event Table"
        '
        'mnu_File_Export_EventTable_TempRH
        '
        Me.mnu_File_Export_EventTable_TempRH.Index = 1
        Me.mnu_File_Export_EventTable_TempRH.Text = "Event Table - Temperature / RH"
        '
        'mnu_File_Export_Sep1
        '
        Me.mnu_File_Export_Sep1.Index = 2
        Me.mnu_File_Export_Sep1.Text = "-"
        '
        'mnu_File_Export_Events
        '
        Me.mnu_File_Export_Events.Index = 3
        Me.mnu_File_Export_Events.Text = "Events"
        '
        'mnu_File_Sep1
        '
        Me.mnu_File_Sep1.Index = 2
        Me.mnu_File_Sep1.Text = "-"
        '
        'mnu_File_Exit
        '
        Me.mnu_File_Exit.Index = 3
        Me.mnu_File_Exit.Text = "Exit Analysis"
        '
        'mnu_AnalysisMain
        '
        Me.mnu_AnalysisMain.Index = 1
        Me.mnu_AnalysisMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuAnalysisShock, Me.MnuAnalysisVib, Me.MnuAnalysisDrop, Me.MenuItem14, Me.MnuAnalysis_GPS})
        Me.mnu_AnalysisMain.Text = "&Analysis"
        '
        'MnuAnalysisShock
        '
        Me.MnuAnalysisShock.Checked = True
        Me.MnuAnalysisShock.Index = 0
        Me.MnuAnalysisShock.Text = "Shock"
        '
        'MnuAnalysisVib
        '
        Me.MnuAnalysisVib.Checked = True
        Me.MnuAnalysisVib.Index = 1
        Me.MnuAnalysisVib.Text = "Vibration"
        '
        'MnuAnalysisDrop
        '
        Me.MnuAnalysisDrop.Index = 2
        Me.MnuAnalysisDrop.Text = "Drop"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 3
        Me.MenuItem14.Text = "-"
        '
        'MnuAnalysis_GPS
        '
        Me.MnuAnalysis_GPS.Index = 4
        Me.MnuAnalysis_GPS.Text = "GPS Map"
        '
        'mnu_SummaryMain
        '
        Me.mnu_SummaryMain.Index = 2
        Me.mnu_SummaryMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_SummarySelect, Me.mnu_SummarySelectByPSD, Me.mnu_SummarySelectByVibOrient})
        Me.mnu_SummaryMain.Text = "Summary"
        '
        'mnu_SummarySelect
        '
        Me.mnu_SummarySelect.Enabled = False
        Me.mnu_SummarySelect.Index = 0
        Me.mnu_SummarySelect.Text = "&Summary Selector"
        '
        'mnu_SummarySelectByPSD
        '
        Me.mnu_SummarySelectByPSD.Enabled = False
        Me.mnu_SummarySelectByPSD.Index = 1
        Me.mnu_SummarySelectByPSD.Text = "Summary Select by PSD"
        '
        'mnu_SummarySelectByVibOrient
        '
        Me.mnu_SummarySelectByVibOrient.Enabled = False
        Me.mnu_SummarySelectByVibOrient.Index = 2
        Me.mnu_SummarySelectByVibOrient.Text = "Summary Select by Vib Orientation"
        '
        'Mnu_ReportMain
        '
        Me.Mnu_ReportMain.Index = 3
        Me.Mnu_ReportMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Mnu_ReportBuilder, Me.Mnu_HealthMonitor})
        Me.Mnu_ReportMain.Text = "Reports"
        '
        'Mnu_ReportBuilder
        '
        Me.Mnu_ReportBuilder.Index = 0
        Me.Mnu_ReportBuilder.Text = "Report Builder"
        '
        'Mnu_HealthMonitor
        '
        Me.Mnu_HealthMonitor.Index = 1
        Me.Mnu_HealthMonitor.Text = "Simple Health Monitor"
        '
        'mnu_ToolMain
        '
        Me.mnu_ToolMain.Index = 4
        Me.mnu_ToolMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Tool_EventType, Me.mnu_Tool_EventTag, Me.mnu_Tool_EventPhoto, Me.MenuItem1, Me.mnu_Tool_GpsImport, Me.mnu_Tool_GpsExport, Me.MenuItem4, Me.mnu_Tool_RemoveTrip, Me.MenuItem5, Me.mnu_Tool_SetupExtract})
        Me.mnu_ToolMain.Text = "Tools"
        '
        'mnu_Tool_EventType
        '
        Me.mnu_Tool_EventType.Enabled = False
        Me.mnu_Tool_EventType.Index = 0
        Me.mnu_Tool_EventType.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Tool_EventType_Set, Me.mnu_Tool_EventType_Reset})
        Me.mnu_Tool_EventType.Text = "Event Type"
        '
        'mnu_Tool_EventType_Set
        '
        Me.mnu_Tool_EventType_Set.Index = 0
        Me.mnu_Tool_EventType_Set.Text = "Event Type -  Set To"
        '
        'mnu_Tool_EventType_Reset
        '
        Me.mnu_Tool_EventType_Reset.Index = 1
        Me.mnu_Tool_EventType_Reset.Text = "Event Type - Reset Classification"
        '
        'mnu_Tool_EventTag
        '
        Me.mnu_Tool_EventTag.Enabled = False
        Me.mnu_Tool_EventTag.Index = 1
        Me.mnu_Tool_EventTag.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Mnu_Tool_EventTag_Add, Me.Mnu_Tool_EventTag_Remove})
        Me.mnu_Tool_EventTag.Text = "EventTag"
        '
        'Mnu_Tool_EventTag_Add
        '
        Me.Mnu_Tool_EventTag_Add.Index = 0
        Me.Mnu_Tool_EventTag_Add.Text = "EventTag - Add"
        '
        'Mnu_Tool_EventTag_Remove
        '
        Me.Mnu_Tool_EventTag_Remove.Index = 1
        Me.Mnu_Tool_EventTag_Remove.Text = "EventTag - Remove"
        '
        'mnu_Tool_EventPhoto
        '
        Me.mnu_Tool_EventPhoto.Enabled = False
        Me.mnu_Tool_EventPhoto.Index = 2
        Me.mnu_Tool_EventPhoto.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Tool_EventPhoto_Add, Me.mnu_Tool_EventPhoto_Remove, Me.mnu_Tool_EventPhoto_separator, Me.mnu_Tool_EventPhoto_Import, Me.Mnu_Tool_PhotoOverlay})
        Me.mnu_Tool_EventPhoto.Text = "Event Photo"
        '
        'mnu_Tool_EventPhoto_Add
        '
        Me.mnu_Tool_EventPhoto_Add.Index = 0
        Me.mnu_Tool_EventPhoto_Add.Text = "Event Photo - Add"
        '
        'mnu_Tool_EventPhoto_Remove
        '
        Me.mnu_Tool_EventPhoto_Remove.Index = 1
        Me.mnu_Tool_EventPhoto_Remove.Text = "Event Photo - Remove"
        '
        'mnu_Tool_EventPhoto_separator
        '
        Me.mnu_Tool_EventPhoto_separator.Index = 2
        Me.mnu_Tool_EventPhoto_separator.Text = "-"
        '
        'mnu_Tool_EventPhoto_Import
        '
        Me.mnu_Tool_EventPhoto_Import.Index = 3
        Me.mnu_Tool_EventPhoto_Import.Text = "Group Import"
        '
        'Mnu_Tool_PhotoOverlay
        '
        Me.Mnu_Tool_PhotoOverlay.Index = 4
        Me.Mnu_Tool_PhotoOverlay.Text = "Photo Overlays"
        Me.Mnu_Tool_PhotoOverlay.Visible = False
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.Text = "-"
        '
        'mnu_Tool_GpsImport
        '
        Me.mnu_Tool_GpsImport.Enabled = False
        Me.mnu_Tool_GpsImport.Index = 4
        Me.mnu_Tool_GpsImport.Text = "GPS - Import External Data"
        '
        'mnu_Tool_GpsExport
        '
        Me.mnu_Tool_GpsExport.Enabled = False
        Me.mnu_Tool_GpsExport.Index = 5
        Me.mnu_Tool_GpsExport.Text = "GPS - Export to Google Earth KML"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 6
        Me.MenuItem4.Text = "-"
        '
        'mnu_Tool_RemoveTrip
        '
        Me.mnu_Tool_RemoveTrip.Enabled = False
        Me.mnu_Tool_RemoveTrip.Index = 7
        Me.mnu_Tool_RemoveTrip.Text = "Remove SXd from Database"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 8
        Me.MenuItem5.Text = "-"
        '
        'mnu_Tool_SetupExtract
        '
        Me.mnu_Tool_SetupExtract.Enabled = False
        Me.mnu_Tool_SetupExtract.Index = 9
        Me.mnu_Tool_SetupExtract.Text = " Instrument Setup - Extract"
        '
        'mnu_OptionsMain
        '
        Me.mnu_OptionsMain.Index = 5
        Me.mnu_OptionsMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_OP_ProcessDefaults, Me.mnu_Op_Sep1, Me.Mnu_OP_DispalyUnits, Me.Mnu_Op_PSD, Me.mnu_OP_DispOverlay, Me.mnu_OP_QHOptions, Me.mnu_Op_Sep2, Me.mnu_Op_GPSMap})
        Me.mnu_OptionsMain.Text = "Options"
        '
        'mnu_OP_ProcessDefaults
        '
        Me.mnu_OP_ProcessDefaults.Index = 0
        Me.mnu_OP_ProcessDefaults.Text = "Process Events Defaults"
        '
        'mnu_Op_Sep1
        '
        Me.mnu_Op_Sep1.Index = 1
        Me.mnu_Op_Sep1.Text = "-"
        '
        'Mnu_OP_DispalyUnits
        '
        Me.Mnu_OP_DispalyUnits.Index = 2
        Me.Mnu_OP_DispalyUnits.Text = "Display Units"
        '
        'Mnu_Op_PSD
        '
        Me.Mnu_Op_PSD.Checked = True
        Me.Mnu_Op_PSD.Index = 3
        Me.Mnu_Op_PSD.Text = "Display PSD Averager Status"
        '
        'mnu_OP_DispOverlay
        '
        Me.mnu_OP_DispOverlay.Index = 4
        Me.mnu_OP_DispOverlay.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_OP_DispOverlay_PSD, Me.mnu_OP_DispOverlay_SRS})
        Me.mnu_OP_DispOverlay.Text = "Display Overlays"
        '
        'mnu_OP_DispOverlay_PSD
        '
        Me.mnu_OP_DispOverlay_PSD.Index = 0
        Me.mnu_OP_DispOverlay_PSD.Text = "PSD"
        '
        'mnu_OP_DispOverlay_SRS
        '
        Me.mnu_OP_DispOverlay_SRS.Index = 1
        Me.mnu_OP_DispOverlay_SRS.Text = "SRS"
        '
        'mnu_OP_QHOptions
        '
        Me.mnu_OP_QHOptions.Index = 5
        Me.mnu_OP_QHOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_OP_QH_StaticOrientation, Me.mnu_OP_QH_Pressure, Me.mnu_OP_QH_Altitude})
        Me.mnu_OP_QHOptions.Text = "QuickHistory Data - Optional"
        '
        'mnu_OP_QH_StaticOrientation
        '
        Me.mnu_OP_QH_StaticOrientation.Index = 0
        Me.mnu_OP_QH_StaticOrientation.Text = "Static Orientation"
        '
        'mnu_OP_QH_Pressure
        '
        Me.mnu_OP_QH_Pressure.Index = 1
        Me.mnu_OP_QH_Pressure.Text = "Atmospheric Pressure"
        '
        'mnu_OP_QH_Altitude
        '
        Me.mnu_OP_QH_Altitude.Index = 2
        Me.mnu_OP_QH_Altitude.Text = "Estimated Altitude"
        '
        'mnu_Op_Sep2
        '
        Me.mnu_Op_Sep2.Index = 6
        Me.mnu_Op_Sep2.Text = "-"
        '
        'mnu_Op_GPSMap
        '
        Me.mnu_Op_GPSMap.Index = 7
        Me.mnu_Op_GPSMap.Text = "GPS Map Folder:"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 6
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Help_Contents, Me.mnu_Help_Index, Me.mnu_Help_Search})
        Me.MenuItem2.Text = "Help"
        '
        'mnu_Help_Contents
        '
        Me.mnu_Help_Contents.Index = 0
        Me.mnu_Help_Contents.Text = "Contents..."
        '
        'mnu_Help_Index
        '
        Me.mnu_Help_Index.Index = 1
        Me.mnu_Help_Index.Text = "Index..."
        '
        'mnu_Help_Search
        '
        Me.mnu_Help_Search.Index = 2
        Me.mnu_Help_Search.Text = "Search..."
        '
        'TimerTable
        '
        Me.TimerTable.Interval = 1
        '
        'TimerFormLoad
        '
        Me.TimerFormLoad.Interval = 5
        '
        'Help1
        '
        Me.Help1.HelpNamespace = ""
        '
        'Timer_QHUpdate
        '
        Me.Timer_QHUpdate.Interval = 1
        '
        'frmEventTable
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 11)
        Me.ClientSize = New System.Drawing.Size(1008, 674)
        Me.Controls.Add(Me.GridEX1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmEventTable"
        Me.Help1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Event Table"
        Me.Panel1.ResumeLayout(False)
        CType(Me.Photo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Photo1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageShock.ResumeLayout(False)
        CType(Me.Graph_ShockSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GraphSRS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GraphTime1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageVib.ResumeLayout(False)
        CType(Me.Graph_VibSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GraphPSD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GraphTime2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageDrop.ResumeLayout(False)
        CType(Me.Graph_DropSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GraphDrop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GraphTime3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.GraphQH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.ZoomBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
