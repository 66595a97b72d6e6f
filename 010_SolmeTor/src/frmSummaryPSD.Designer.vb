Partial Class frmSummaryPSD
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSummaryPSD))
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.Panel1 = New System.Windows.Forms.StatusBarPanel
        Me.Panel2 = New System.Windows.Forms.StatusBarPanel
        Me.Panel3 = New System.Windows.Forms.StatusBarPanel
        Me.Panel4 = New System.Windows.Forms.StatusBarPanel
        Me.Panel5 = New System.Windows.Forms.StatusBarPanel
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.TB_Scale = New System.Windows.Forms.ToolBarButton
        Me.TB_TProp = New System.Windows.Forms.ToolBarButton
        Me.TB_Chan = New System.Windows.Forms.ToolBarButton
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.Chan0 = New System.Windows.Forms.MenuItem
        Me.Chan1 = New System.Windows.Forms.MenuItem
        Me.Chan2 = New System.Windows.Forms.MenuItem
        Me.Chan3 = New System.Windows.Forms.MenuItem
        Me.Chan4 = New System.Windows.Forms.MenuItem
        Me.Chan5 = New System.Windows.Forms.MenuItem
        Me.Chan6 = New System.Windows.Forms.MenuItem
        Me.Chan7 = New System.Windows.Forms.MenuItem
        Me.Chan8 = New System.Windows.Forms.MenuItem
        Me.Chan9 = New System.Windows.Forms.MenuItem
        Me.Chan10 = New System.Windows.Forms.MenuItem
        Me.Chan11 = New System.Windows.Forms.MenuItem
        Me.Chan12 = New System.Windows.Forms.MenuItem
        Me.Chan13 = New System.Windows.Forms.MenuItem
        Me.Chan14 = New System.Windows.Forms.MenuItem
        Me.Chan15 = New System.Windows.Forms.MenuItem
        Me.Chan16 = New System.Windows.Forms.MenuItem
        Me.TB_Sep1 = New System.Windows.Forms.ToolBarButton
        Me.TB_Zoom = New System.Windows.Forms.ToolBarButton
        Me.TB_Sep2 = New System.Windows.Forms.ToolBarButton
        Me.TB_UE = New System.Windows.Forms.ToolBarButton
        Me.TB_Avg = New System.Windows.Forms.ToolBarButton
        Me.TB_LE = New System.Windows.Forms.ToolBarButton
        Me.TB_Sep3 = New System.Windows.Forms.ToolBarButton
        Me.TB_Signal = New System.Windows.Forms.ToolBarButton
        Me.TB_Timer = New System.Windows.Forms.ToolBarButton
        Me.TB_Combined = New System.Windows.Forms.ToolBarButton
        Me.TB_Sep4 = New System.Windows.Forms.ToolBarButton
        Me.TB_Export = New System.Windows.Forms.ToolBarButton
        Me.TimerLoad = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.Help1 = New System.Windows.Forms.HelpProvider
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 359)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.Panel1, Me.Panel2, Me.Panel3, Me.Panel4, Me.Panel5})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(608, 24)
        Me.StatusBar1.TabIndex = 1
        Me.StatusBar1.Text = "StatusBar1"
        '
        'Panel1
        '
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Width = 150
        '
        'Panel2
        '
        Me.Panel2.Name = "Panel2"
        '
        'Panel3
        '
        Me.Panel3.Name = "Panel3"
        '
        'Panel4
        '
        Me.Panel4.Name = "Panel4"
        '
        'Panel5
        '
        Me.Panel5.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Width = 141
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TB_Scale, Me.TB_TProp, Me.TB_Chan, Me.TB_Sep1, Me.TB_Zoom, Me.TB_Sep2, Me.TB_UE, Me.TB_Avg, Me.TB_LE, Me.TB_Sep3, Me.TB_Signal, Me.TB_Timer, Me.TB_Combined, Me.TB_Sep4, Me.TB_Export})
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 323)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(608, 36)
        Me.ToolBar1.TabIndex = 2
        Me.ToolBar1.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        Me.ToolBar1.Wrappable = False
        '
        'TB_Scale
        '
        Me.TB_Scale.ImageIndex = 0
        Me.TB_Scale.Name = "TB_Scale"
        Me.TB_Scale.Text = "Scale"
        Me.TB_Scale.ToolTipText = "Scale Graph"
        '
        'TB_TProp
        '
        Me.TB_TProp.ImageIndex = 1
        Me.TB_TProp.Name = "TB_TProp"
        Me.TB_TProp.ToolTipText = "Graph Properties"
        '
        'TB_Chan
        '
        Me.TB_Chan.DropDownMenu = Me.ContextMenu1
        Me.TB_Chan.Enabled = False
        Me.TB_Chan.Name = "TB_Chan"
        Me.TB_Chan.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.TB_Chan.Text = "CH1"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Chan0, Me.Chan1, Me.Chan2, Me.Chan3, Me.Chan4, Me.Chan5, Me.Chan6, Me.Chan7, Me.Chan8, Me.Chan9, Me.Chan10, Me.Chan11, Me.Chan12, Me.Chan13, Me.Chan14, Me.Chan15, Me.Chan16})
        '
        'Chan0
        '
        Me.Chan0.Index = 0
        Me.Chan0.Text = "Triaxial Resultant"
        Me.Chan0.Visible = False
        '
        'Chan1
        '
        Me.Chan1.Index = 1
        Me.Chan1.Text = "CH1"
        Me.Chan1.Visible = False
        '
        'Chan2
        '
        Me.Chan2.Index = 2
        Me.Chan2.Text = "CH2"
        Me.Chan2.Visible = False
        '
        'Chan3
        '
        Me.Chan3.Index = 3
        Me.Chan3.Text = "CH3"
        Me.Chan3.Visible = False
        '
        'Chan4
        '
        Me.Chan4.Index = 4
        Me.Chan4.Text = "CH4"
        Me.Chan4.Visible = False
        '
        'Chan5
        '
        Me.Chan5.Index = 5
        Me.Chan5.Text = "CH5"
        Me.Chan5.Visible = False
        '
        'Chan6
        '
        Me.Chan6.Index = 6
        Me.Chan6.Text = "CH6"
        Me.Chan6.Visible = False
        '
        'Chan7
        '
        Me.Chan7.Index = 7
        Me.Chan7.Text = "CH7"
        Me.Chan7.Visible = False
        '
        'Chan8
        '
        Me.Chan8.Index = 8
        Me.Chan8.Text = "CH8"
        Me.Chan8.Visible = False
        '
        'Chan9
        '
        Me.Chan9.Index = 9
        Me.Chan9.Text = "CH9"
        Me.Chan9.Visible = False
        '
        'Chan10
        '
        Me.Chan10.Index = 10
        Me.Chan10.Text = "CH10"
        Me.Chan10.Visible = False
        '
        'Chan11
        '
        Me.Chan11.Index = 11
        Me.Chan11.Text = "CH11"
        Me.Chan11.Visible = False
        '
        'Chan12
        '
        Me.Chan12.Index = 12
        Me.Chan12.Text = "CH12"
        Me.Chan12.Visible = False
        '
        'Chan13
        '
        Me.Chan13.Index = 13
        Me.Chan13.Text = "CH13"
        Me.Chan13.Visible = False
        '
        'Chan14
        '
        Me.Chan14.Index = 14
        Me.Chan14.Text = "CH14"
        Me.Chan14.Visible = False
        '
        'Chan15
        '
        Me.Chan15.Index = 15
        Me.Chan15.Text = "CH15"
        Me.Chan15.Visible = False
        '
        'Chan16
        '
        Me.Chan16.Index = 16
        Me.Chan16.Text = "CH16"
        Me.Chan16.Visible = False
        '
        'TB_Sep1
        '
        Me.TB_Sep1.Name = "TB_Sep1"
        Me.TB_Sep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TB_Zoom
        '
        Me.TB_Zoom.Enabled = False
        Me.TB_Zoom.ImageIndex = 8
        Me.TB_Zoom.Name = "TB_Zoom"
        Me.TB_Zoom.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_Zoom.ToolTipText = "Zoom"
        '
        'TB_Sep2
        '
        Me.TB_Sep2.Name = "TB_Sep2"
        Me.TB_Sep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TB_UE
        '
        Me.TB_UE.ImageIndex = 2
        Me.TB_UE.Name = "TB_UE"
        Me.TB_UE.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_UE.ToolTipText = "Upper Envelope"
        '
        'TB_Avg
        '
        Me.TB_Avg.ImageIndex = 4
        Me.TB_Avg.Name = "TB_Avg"
        Me.TB_Avg.Pushed = True
        Me.TB_Avg.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_Avg.ToolTipText = "Average"
        '
        'TB_LE
        '
        Me.TB_LE.ImageIndex = 6
        Me.TB_LE.Name = "TB_LE"
        Me.TB_LE.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_LE.ToolTipText = "Lower Envelope"
        '
        'TB_Sep3
        '
        Me.TB_Sep3.Name = "TB_Sep3"
        Me.TB_Sep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TB_Signal
        '
        Me.TB_Signal.Name = "TB_Signal"
        Me.TB_Signal.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_Signal.Text = "Signal"
        '
        'TB_Timer
        '
        Me.TB_Timer.Name = "TB_Timer"
        Me.TB_Timer.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_Timer.Text = "Timer"
        '
        'TB_Combined
        '
        Me.TB_Combined.Name = "TB_Combined"
        Me.TB_Combined.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.TB_Combined.Text = "Combined"
        '
        'TB_Sep4
        '
        Me.TB_Sep4.Name = "TB_Sep4"
        Me.TB_Sep4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TB_Export
        '
        Me.TB_Export.Enabled = False
        Me.TB_Export.Name = "TB_Export"
        Me.TB_Export.Text = "Export"
        '
        'TimerLoad
        '
        Me.TimerLoad.Interval = 1
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 84)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(608, 4)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
        '
        'GridEX1
        '
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.Location = New System.Drawing.Point(0, 0)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.Size = New System.Drawing.Size(608, 84)
        Me.GridEX1.TabIndex = 6
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 88)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(608, 235)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'frmSummaryPSD
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(608, 383)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.GridEX1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSummaryPSD"
        Me.Text = "Summary PSD"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents Panel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Panel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Panel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Panel4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Panel5 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents TB_Scale As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_TProp As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Chan As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Sep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_UE As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Avg As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_LE As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Sep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Sep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Export As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Zoom As System.Windows.Forms.ToolBarButton
    Friend WithEvents TimerLoad As System.Windows.Forms.Timer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TB_Signal As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Timer As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Combined As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Sep4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Chan1 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan0 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan2 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan3 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan4 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan5 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan6 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan7 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan8 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan9 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan10 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan11 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan12 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan13 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan14 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan15 As System.Windows.Forms.MenuItem
    Friend WithEvents Chan16 As System.Windows.Forms.MenuItem
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
End Class
