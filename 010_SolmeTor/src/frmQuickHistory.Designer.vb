Partial Class frmQuickHistory
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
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
    Friend WithEvents QH_Accel As System.Windows.Forms.ToolBarButton
    Friend WithEvents QH_DeltaV As System.Windows.Forms.ToolBarButton
    Friend WithEvents QH_RMS As System.Windows.Forms.ToolBarButton
    Friend WithEvents QH_DropHt As System.Windows.Forms.ToolBarButton
    Friend WithEvents QH_Temp As System.Windows.Forms.ToolBarButton
    Friend WithEvents QH_RH As System.Windows.Forms.ToolBarButton
    Friend WithEvents TB_Scale As System.Windows.Forms.ToolBarButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmQuickHistory))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.TB_Scale = New System.Windows.Forms.ToolBarButton()
        Me.TB_TProp = New System.Windows.Forms.ToolBarButton()
        Me.TB_Sep1 = New System.Windows.Forms.ToolBarButton()
        Me.QH_Accel = New System.Windows.Forms.ToolBarButton()
        Me.QH_DeltaV = New System.Windows.Forms.ToolBarButton()
        Me.QH_RMS = New System.Windows.Forms.ToolBarButton()
        Me.QH_DropHt = New System.Windows.Forms.ToolBarButton()
        Me.TB_Sep2 = New System.Windows.Forms.ToolBarButton()
        Me.QH_Temp = New System.Windows.Forms.ToolBarButton()
        Me.QH_RH = New System.Windows.Forms.ToolBarButton()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.Panel1 = New System.Windows.Forms.StatusBarPanel()
        Me.Panel2 = New System.Windows.Forms.StatusBarPanel()
        Me.Panel3 = New System.Windows.Forms.StatusBarPanel()
        Me.Panel4 = New System.Windows.Forms.StatusBarPanel()
        Me.Panel5 = New System.Windows.Forms.StatusBarPanel()
        Me.Panel6 = New System.Windows.Forms.StatusBarPanel()
        CType(Me.Panel1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Panel2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Panel3,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Panel4,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Panel5,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Panel6,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(608, 331)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = false
        '
        'Timer1
        '
        Me.Timer1.Interval = 10
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TB_Scale, Me.TB_TProp, Me.TB_Sep1, Me.QH_Accel, Me.QH_DeltaV, Me.QH_RMS, Me.QH_DropHt, Me.TB_Sep2, Me.QH_Temp, Me.QH_RH})
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolBar1.DropDownArrows = true
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 331)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = true
        Me.ToolBar1.Size = New System.Drawing.Size(608, 28)
        Me.ToolBar1.TabIndex = 4
        Me.ToolBar1.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        Me.ToolBar1.Wrappable = false
        '
        'TB_Scale
        '
        Me.TB_Scale.ImageIndex = 0
        Me.TB_Scale.Text = "Scale"
        '
        'TB_TProp
        '
        Me.TB_TProp.ImageIndex = 1
        '
        'TB_Sep1
        '
        Me.TB_Sep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'QH_Accel
        '
        Me.QH_Accel.ImageIndex = 2
        Me.QH_Accel.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_Accel.ToolTipText = "Acceleration"
        '
        'QH_DeltaV
        '
        Me.QH_DeltaV.ImageIndex = 3
        Me.QH_DeltaV.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_DeltaV.ToolTipText = "Velocity Change"
        '
        'QH_RMS
        '
        Me.QH_RMS.ImageIndex = 4
        Me.QH_RMS.Pushed = true
        Me.QH_RMS.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_RMS.ToolTipText = "RMS"
        '
        'QH_DropHt
        '
        Me.QH_DropHt.ImageIndex = 5
        Me.QH_DropHt.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_DropHt.ToolTipText = "Drop Height"
        '
        'TB_Sep2
        '
        Me.TB_Sep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'QH_Temp
        '
        Me.QH_Temp.ImageIndex = 6
        Me.QH_Temp.Pushed = true
        Me.QH_Temp.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_Temp.ToolTipText = "Temperature"
        '
        'QH_RH
        '
        Me.QH_RH.ImageIndex = 7
        Me.QH_RH.Pushed = true
        Me.QH_RH.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.QH_RH.ToolTipText = "Relative Humidity"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 359)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.Panel1, Me.Panel2, Me.Panel3, Me.Panel4, Me.Panel5, Me.Panel6})
        Me.StatusBar1.ShowPanels = true
        Me.StatusBar1.Size = New System.Drawing.Size(608, 24)
        Me.StatusBar1.TabIndex = 3
        Me.StatusBar1.Text = "StatusBar1"
        '
        'Panel1
        '
        Me.Panel1.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.Panel1.Width = 170
        '
        'Panel2
        '
        Me.Panel2.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.Panel2.Width = 80
        '
        'Panel3
        '
        Me.Panel3.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.Panel3.Width = 90
        '
        'Panel4
        '
        Me.Panel4.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.Panel4.Width = 90
        '
        'Panel5
        '
        Me.Panel5.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.Panel5.Width = 90
        '
        'Panel6
        '
        Me.Panel6.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.Panel6.Width = 72
        '
        'frmQuickHistory
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(608, 383)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Name = "frmQuickHistory"
        Me.Text = "frmQuickHistory"
        CType(Me.Panel1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Panel2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Panel3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Panel4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Panel5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Panel6,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
End Class
