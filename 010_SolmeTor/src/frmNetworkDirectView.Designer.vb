<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNetworkDirectView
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
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents DSnetEventBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DSnetEvent As SolmeTor.DSnetEvent
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_networksetting As System.Windows.Forms.Button
    Friend WithEvents btn_ClearAll As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tp_NewData As System.Windows.Forms.TabPage
    Friend WithEvents btn_FileFolder As System.Windows.Forms.Button
    Friend WithEvents btn_GPS As System.Windows.Forms.Button
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridEX1_Layout_0 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNetworkDirectView))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tp_NewData = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btn_GPS = New System.Windows.Forms.Button()
        Me.btn_FileFolder = New System.Windows.Forms.Button()
        Me.btn_ClearAll = New System.Windows.Forms.Button()
        Me.btn_networksetting = New System.Windows.Forms.Button()
        Me.DSnetEventBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DSnetEvent = New SolmeTor.DSnetEvent()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tp_NewData.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DSnetEventBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSnetEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 10
        '
        'GridEX1
        '
        Me.GridEX1.DataMember = "DTnetUnit"
        Me.GridEX1.DataSource = Me.DSnetEventBindingSource
        Me.GridEX1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.HeaderFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX1.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX1.Hierarchical = True
        GridEX1_Layout_0.DataMember = "DTnetUnit"
        GridEX1_Layout_0.DataSource = Me.DSnetEventBindingSource
        GridEX1_Layout_0.Description = "Show All Columns"
        GridEX1_Layout_0.IsCurrentLayout = True
        GridEX1_Layout_0.Key = "DisplayALL"
        GridEX1_Layout_0.LayoutString = resources.GetString("GridEX1_Layout_0.LayoutString")
        Me.GridEX1.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {GridEX1_Layout_0})
        Me.GridEX1.Location = New System.Drawing.Point(3, 3)
        Me.GridEX1.Name = "GridEX1"
        Me.Help1.SetShowHelp(Me.GridEX1, True)
        Me.GridEX1.Size = New System.Drawing.Size(719, 521)
        Me.GridEX1.TabIndex = 97
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1300, 625)
        Me.SplitContainer1.SplitterDistance = 561
        Me.SplitContainer1.TabIndex = 99
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.PictureBox1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.WebBrowser1)
        Me.SplitContainer2.Size = New System.Drawing.Size(561, 625)
        Me.SplitContainer2.SplitterDistance = 256
        Me.SplitContainer2.TabIndex = 97
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(0, 222)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(559, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(559, 254)
        Me.PictureBox1.TabIndex = 96
        Me.PictureBox1.TabStop = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(2)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(10, 10)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(559, 363)
        Me.WebBrowser1.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(733, 623)
        Me.Panel2.TabIndex = 99
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tp_NewData)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(733, 554)
        Me.TabControl1.TabIndex = 99
        '
        'tp_NewData
        '
        Me.tp_NewData.Controls.Add(Me.GridEX1)
        Me.tp_NewData.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tp_NewData.Location = New System.Drawing.Point(4, 23)
        Me.tp_NewData.Name = "tp_NewData"
        Me.tp_NewData.Padding = New System.Windows.Forms.Padding(3)
        Me.tp_NewData.Size = New System.Drawing.Size(725, 527)
        Me.tp_NewData.TabIndex = 0
        Me.tp_NewData.Text = "New Network Data"
        Me.tp_NewData.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btn_GPS)
        Me.Panel1.Controls.Add(Me.btn_FileFolder)
        Me.Panel1.Controls.Add(Me.btn_ClearAll)
        Me.Panel1.Controls.Add(Me.btn_networksetting)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 554)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(733, 69)
        Me.Panel1.TabIndex = 98
        '
        'btn_GPS
        '
        Me.btn_GPS.Location = New System.Drawing.Point(335, 11)
        Me.btn_GPS.Name = "btn_GPS"
        Me.btn_GPS.Size = New System.Drawing.Size(94, 50)
        Me.btn_GPS.TabIndex = 3
        Me.btn_GPS.Text = "Export GPS to Google Earth KML"
        Me.btn_GPS.UseVisualStyleBackColor = True
        '
        'btn_FileFolder
        '
        Me.btn_FileFolder.Location = New System.Drawing.Point(278, 11)
        Me.btn_FileFolder.Name = "btn_FileFolder"
        Me.btn_FileFolder.Size = New System.Drawing.Size(53, 50)
        Me.btn_FileFolder.TabIndex = 2
        Me.btn_FileFolder.Text = "Open File Folder"
        Me.btn_FileFolder.UseVisualStyleBackColor = True
        '
        'btn_ClearAll
        '
        Me.btn_ClearAll.Location = New System.Drawing.Point(91, 11)
        Me.btn_ClearAll.Name = "btn_ClearAll"
        Me.btn_ClearAll.Size = New System.Drawing.Size(55, 50)
        Me.btn_ClearAll.TabIndex = 1
        Me.btn_ClearAll.Text = "Remove All Events"
        Me.btn_ClearAll.UseVisualStyleBackColor = True
        '
        'btn_networksetting
        '
        Me.btn_networksetting.Location = New System.Drawing.Point(11, 11)
        Me.btn_networksetting.Name = "btn_networksetting"
        Me.btn_networksetting.Size = New System.Drawing.Size(69, 50)
        Me.btn_networksetting.TabIndex = 0
        Me.btn_networksetting.Text = "Network Setting"
        Me.btn_networksetting.UseVisualStyleBackColor = True
        '
        'DSnetEventBindingSource
        '
        Me.DSnetEventBindingSource.DataSource = Me.DSnetEvent
        Me.DSnetEventBindingSource.Position = 0
        '
        'DSnetEvent
        '
        Me.DSnetEvent.DataSetName = "DSnetEvent"
        Me.DSnetEvent.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmNetworkDirectView
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1300, 625)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmNetworkDirectView"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Network DirectView"
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tp_NewData.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.DSnetEventBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSnetEvent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
