<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGPSmap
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

    Friend WithEvents TimerMapSetup As System.Windows.Forms.Timer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TimerGPSTrack As System.Windows.Forms.Timer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim area1 As MapSuite.AreaSymbol
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGPSmap))
        area1 = New MapSuite.AreaSymbol
        Me.TimerMapSetup = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerGPSTrack = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.TB_ZoomIn = New System.Windows.Forms.ToolBarButton
        Me.TB_ZoomOut = New System.Windows.Forms.ToolBarButton
        Me.TB_ZoomData = New System.Windows.Forms.ToolBarButton
        Me.TB_ZoomBox = New System.Windows.Forms.ToolBarButton
        Me.Sep1 = New System.Windows.Forms.ToolBarButton
        Me.TB_Accel = New System.Windows.Forms.ToolBarButton
        Me.TB_DeltaV = New System.Windows.Forms.ToolBarButton
        Me.TB_Vib = New System.Windows.Forms.ToolBarButton
        Me.TB_Drop = New System.Windows.Forms.ToolBarButton
        Me.TB_Temp = New System.Windows.Forms.ToolBarButton
        Me.TB_RH = New System.Windows.Forms.ToolBarButton
        Me.TB_Speed = New System.Windows.Forms.ToolBarButton
        Me.Sep2 = New System.Windows.Forms.ToolBarButton
        Me.TB_SpeedDistribution = New System.Windows.Forms.ToolBarButton
        Me.Sep3 = New System.Windows.Forms.ToolBarButton
        Me.TB_Print = New System.Windows.Forms.ToolBarButton
        Me.Sep4 = New System.Windows.Forms.ToolBarButton
        Me.MapUSA = New System.Windows.Forms.ToolBarButton
        Me.MapWorld = New System.Windows.Forms.ToolBarButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument
        Me.Help1 = New System.Windows.Forms.HelpProvider
        Me.Map1 = New MapSuite.DesktopEdition.Map
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerMapSetup
        '
        Me.TimerMapSetup.Interval = 50
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'TimerGPSTrack
        '
        Me.TimerGPSTrack.Interval = 50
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
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TB_ZoomIn, Me.TB_ZoomOut, Me.TB_ZoomData, Me.TB_ZoomBox, Me.Sep1, Me.TB_Accel, Me.TB_DeltaV, Me.TB_Vib, Me.TB_Drop, Me.TB_Temp, Me.TB_RH, Me.TB_Speed, Me.Sep2, Me.TB_SpeedDistribution, Me.Sep3, Me.TB_Print, Me.Sep4, Me.MapUSA, Me.MapWorld})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.Help1.SetShowHelp(Me.ToolBar1, True)
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(568, 42)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.TabStop = True
        '
        'TB_ZoomIn
        '
        Me.TB_ZoomIn.ImageIndex = 0
        Me.TB_ZoomIn.Name = "TB_ZoomIn"
        Me.TB_ZoomIn.Text = "+"
        Me.TB_ZoomIn.ToolTipText = "Zoom In"
        '
        'TB_ZoomOut
        '
        Me.TB_ZoomOut.ImageIndex = 0
        Me.TB_ZoomOut.Name = "TB_ZoomOut"
        Me.TB_ZoomOut.Text = "-"
        Me.TB_ZoomOut.ToolTipText = "Zoom Out"
        '
        'TB_ZoomData
        '
        Me.TB_ZoomData.ImageIndex = 0
        Me.TB_ZoomData.Name = "TB_ZoomData"
        Me.TB_ZoomData.Text = "Data"
        Me.TB_ZoomData.ToolTipText = "Zoom to Data"
        '
        'TB_ZoomBox
        '
        Me.TB_ZoomBox.ImageIndex = 10
        Me.TB_ZoomBox.Name = "TB_ZoomBox"
        Me.TB_ZoomBox.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_ZoomBox.ToolTipText = "Zoom to Rectangle"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TB_Accel
        '
        Me.TB_Accel.ImageIndex = 1
        Me.TB_Accel.Name = "TB_Accel"
        Me.TB_Accel.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_Accel.Text = "Accel"
        Me.TB_Accel.ToolTipText = "Acceleration"
        '
        'TB_DeltaV
        '
        Me.TB_DeltaV.ImageIndex = 2
        Me.TB_DeltaV.Name = "TB_DeltaV"
        Me.TB_DeltaV.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_DeltaV.Text = "Delta V"
        Me.TB_DeltaV.ToolTipText = "DeltaV"
        '
        'TB_Vib
        '
        Me.TB_Vib.ImageIndex = 3
        Me.TB_Vib.Name = "TB_Vib"
        Me.TB_Vib.Pushed = True
        Me.TB_Vib.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_Vib.Text = "RMS"
        Me.TB_Vib.ToolTipText = "Vibration RMS"
        '
        'TB_Drop
        '
        Me.TB_Drop.ImageIndex = 4
        Me.TB_Drop.Name = "TB_Drop"
        Me.TB_Drop.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_Drop.Text = "Drop Ht"
        Me.TB_Drop.ToolTipText = "Drop Height"
        '
        'TB_Temp
        '
        Me.TB_Temp.ImageIndex = 5
        Me.TB_Temp.Name = "TB_Temp"
        Me.TB_Temp.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_Temp.Text = "Temp"
        Me.TB_Temp.ToolTipText = "Temperature"
        '
        'TB_RH
        '
        Me.TB_RH.ImageIndex = 6
        Me.TB_RH.Name = "TB_RH"
        Me.TB_RH.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_RH.Text = "RH"
        Me.TB_RH.ToolTipText = "RH"
        '
        'TB_Speed
        '
        Me.TB_Speed.ImageIndex = 7
        Me.TB_Speed.Name = "TB_Speed"
        Me.TB_Speed.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_Speed.Text = "Speed"
        Me.TB_Speed.ToolTipText = "Speed"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TB_SpeedDistribution
        '
        Me.TB_SpeedDistribution.ImageIndex = 11
        Me.TB_SpeedDistribution.Name = "TB_SpeedDistribution"
        Me.TB_SpeedDistribution.ToolTipText = "Speed Distributioin"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TB_Print
        '
        Me.TB_Print.ImageIndex = 12
        Me.TB_Print.Name = "TB_Print"
        Me.TB_Print.ToolTipText = "Print map"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'MapUSA
        '
        Me.MapUSA.ImageIndex = 13
        Me.MapUSA.Name = "MapUSA"
        Me.MapUSA.Pushed = True
        Me.MapUSA.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.MapUSA.ToolTipText = "USA - Detail Map"
        '
        'MapWorld
        '
        Me.MapWorld.ImageIndex = 14
        Me.MapWorld.Name = "MapWorld"
        Me.MapWorld.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.MapWorld.ToolTipText = "World Map"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox1.Location = New System.Drawing.Point(443, 42)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(125, 381)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'PrintDoc
        '
        Me.PrintDoc.OriginAtMargins = True
        '
        'Map1
        '
        Me.Map1.AlwaysShowControlPoints = False
        Me.Map1.AutoFullExtent = True
        Me.Map1.CanvasBrush = Nothing
        Me.Map1.CanvasColor = System.Drawing.Color.White
        Me.Map1.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceOver
        Me.Map1.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighSpeed
        Me.Map1.CurrentScale = 0
        Me.Map1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Map1.EnableSelectionRightClick = False
        Me.Map1.GenerateMetaFiles = False
        Me.Map1.Location = New System.Drawing.Point(0, 42)
        Me.Map1.MapRotation = 0
        Me.Map1.MapUnit = MapSuite.Geometry.MapLengthUnits.Feet
        Me.Map1.MapWheelSupport = True
        Me.Map1.Mode = MapSuite.DesktopEdition.ModeType.Pan
        Me.Map1.MouseWheelInterval = 1000
        Me.Map1.MouseWheelZoomPercentage = CType(20, Short)
        Me.Map1.Name = "Map1"
        Me.Map1.PanMouseButton = System.Windows.Forms.MouseButtons.Left
        Me.Map1.PixelPerInch = 96
        Me.Map1.SelectionMode = MapSuite.DesktopEdition.SelectionModeType.None
        Me.Map1.Size = New System.Drawing.Size(443, 381)
        Me.Map1.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighSpeed
        Me.Map1.TabIndex = 3
        Me.Map1.Text = "Map1"
        Me.Map1.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        Me.Map1.TrackShapeMouseButton = System.Windows.Forms.MouseButtons.Left
        Me.Map1.TrackZoomInMouseButton = System.Windows.Forms.MouseButtons.Left
        area1.Key = "25478022-38ad-4d03-a8fd-f89e02645861"
        area1.Name = "TrackZoomInAreaSymbol"
        area1.Style = MapSuite.StyleType.Edit
        area1.XOffset = 0
        area1.YOffset = 0
        Me.Map1.TrackZoomInSymbol = area1
        Me.Map1.ZoomPercentage = CType(40, Short)
        '
        'frmGPSmap
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 423)
        Me.Controls.Add(Me.Map1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "frmGPSmap"
        Me.Text = "frmGPSmap"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TB_ZoomIn As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_ZoomOut As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_ZoomData As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_ZoomBox As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Accel As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_DeltaV As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Vib As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Drop As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Temp As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_RH As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Speed As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_SpeedDistribution As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Print As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MapUSA As System.Windows.Forms.ToolBarButton
    Friend WithEvents MapWorld As System.Windows.Forms.ToolBarButton
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents Map1 As MapSuite.DesktopEdition.Map
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
End Class
