<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTraceProperties
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ColorCombo1 As ColorCombo.ColorCombo
    Friend WithEvents ColorCombo2 As ColorCombo.ColorCombo
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LineCombo1 As LineCombo.LineCombo
    Friend WithEvents LineCombo2 As LineCombo.LineCombo
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents QuickHistory As System.Windows.Forms.TabPage
    Friend WithEvents All_Graphs As System.Windows.Forms.TabPage
    Friend WithEvents All_Events As System.Windows.Forms.TabPage
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTraceProperties))
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ColorCombo1 = New ColorCombo.ColorCombo
        Me.ColorCombo2 = New ColorCombo.ColorCombo
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.LineCombo1 = New LineCombo.LineCombo
        Me.LineCombo2 = New LineCombo.LineCombo
        Me.Button3 = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.All_Graphs = New System.Windows.Forms.TabPage
        Me.QuickHistory = New System.Windows.Forms.TabPage
        Me.All_Events = New System.Windows.Forms.TabPage
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridEX1
        '
        Me.GridEX1.AllowColumnDrag = False
        GridEX1_DesignTimeLayout.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column1.HeaderImage", CType(CType(resources.GetObject("resource"), System.Drawing.Bitmap), Object)), New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column2.HeaderImage", CType(CType(resources.GetObject("resource1"), System.Drawing.Bitmap), Object)), New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column3.HeaderImage", CType(CType(resources.GetObject("resource2"), System.Drawing.Bitmap), Object)), New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column4.HeaderImage", CType(CType(resources.GetObject("resource3"), System.Drawing.Bitmap), Object))})
        GridEX1_DesignTimeLayout.LayoutString = "<GridEXLayoutData><RootTable><AllowAddNew>False</AllowAddNew><AllowDelete>False</AllowDelete><AllowGroup>False</AllowGroup><Columns Collection=""true""><Column0 ID=""ItemName""><AllowSort>False</AllowSort><DataMember>ItemName</DataMember><EditType>NoEdit</EditType><Key>ItemName</Key><Position>0</Position><Selectable>False</Selectable></Column0><Column1 ID=""TColor""><AllowSort>False</AllowSort><DataMember>TColor</DataMember><EditType>Custom</EditType><HeaderImage Reference=""GridEXLayoutData.RootTable.Columns.Column1.HeaderImage"" /><Key>TColor</Key><Position>1</Position><Selectable>False</Selectable><Width>20</Width><OwnerDrawnMode>Cells</OwnerDrawnMode></Column1><Column2 ID=""TWidth""><AllowSort>False</AllowSort><DataMember>TWidth</DataMember><EditType>Custom</EditType><HeaderImage Reference=""GridEXLayoutData.RootTable.Columns.Column2.HeaderImage"" /><Key>TWidth</Key><Position>2</Position><Selectable>False</Selectable><Width>20</Width><OwnerDrawnMode>Cells</OwnerDrawnMode></Column2><Column3 ID=""PColor""><AllowSort>False</AllowSort><DataMember>PColor</DataMember><EditType>Custom</EditType><HeaderImage Reference=""GridEXLayoutData.RootTable.Columns.Column3.HeaderImage"" /><Key>PColor</Key><Position>3</Position><Selectable>False</Selectable><Width>20</Width><OwnerDrawnMode>Cells</OwnerDrawnMode></Column3><Column4 ID=""PWidth""><AllowSort>False</AllowSort><DataMember>PWidth</DataMember><EditType>Custom</EditType><HeaderImage Reference=""GridEXLayoutData.RootTable.Columns.Column4.HeaderImage"" /><Key>PWidth</Key><Position>4</Position><Selectable>False</Selectable><Width>20</Width><OwnerDrawnMode>Cells</OwnerDrawnMode></Column4><Column5 ID=""ItemID""><DataMember>ItemID</DataMember><EditType>NoEdit</EditType><Key>ItemID</Key><Position>5</Position><Visible>False</Visible></Column5></Columns><GroupCondition ID="""" /><HeaderLines>3</HeaderLines></RootTable></GridEXLayoutData>"
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.EditorsControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.GridEX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridEX1.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Solid
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.Location = New System.Drawing.Point(8, 32)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.Size = New System.Drawing.Size(280, 368)
        Me.GridEX1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(312, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Screen"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(312, 184)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Hardcopy"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ColorCombo1
        '
        Me.ColorCombo1.ColorType = ColorCombo.ColorCombo.ColorEnum.ARGB
        Me.ColorCombo1.FocusStyle = ColorCombo.ColorCombo.FocusStyleEnum.Standard
        Me.ColorCombo1.Location = New System.Drawing.Point(312, 48)
        Me.ColorCombo1.Name = "ColorCombo1"
        Me.ColorCombo1.SelectedColor = System.Drawing.Color.Empty
        Me.ColorCombo1.Size = New System.Drawing.Size(144, 24)
        Me.ColorCombo1.TabIndex = 13
        '
        'ColorCombo2
        '
        Me.ColorCombo2.ColorType = ColorCombo.ColorCombo.ColorEnum.ARGB
        Me.ColorCombo2.FocusStyle = ColorCombo.ColorCombo.FocusStyleEnum.Standard
        Me.ColorCombo2.Location = New System.Drawing.Point(312, 208)
        Me.ColorCombo2.Name = "ColorCombo2"
        Me.ColorCombo2.SelectedColor = System.Drawing.Color.Empty
        Me.ColorCombo2.Size = New System.Drawing.Size(144, 24)
        Me.ColorCombo2.TabIndex = 14
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(400, 376)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 16
        Me.Button2.Text = "Cancel"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(472, 376)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "OK"
        '
        'LineCombo1
        '
        Me.LineCombo1.FocusStyle = LineCombo.LineCombo.FocusStyleEnum.Standard
        Me.LineCombo1.Location = New System.Drawing.Point(464, 48)
        Me.LineCombo1.MAX_LineWidth = 4
        Me.LineCombo1.Name = "LineCombo1"
        Me.LineCombo1.SelectedLineWidth = 1
        Me.LineCombo1.Size = New System.Drawing.Size(64, 24)
        Me.LineCombo1.TabIndex = 17
        '
        'LineCombo2
        '
        Me.LineCombo2.FocusStyle = LineCombo.LineCombo.FocusStyleEnum.Standard
        Me.LineCombo2.Location = New System.Drawing.Point(464, 208)
        Me.LineCombo2.MAX_LineWidth = 4
        Me.LineCombo2.Name = "LineCombo2"
        Me.LineCombo2.SelectedLineWidth = 1
        Me.LineCombo2.Size = New System.Drawing.Size(64, 24)
        Me.LineCombo2.TabIndex = 18
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(296, 376)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(64, 24)
        Me.Button3.TabIndex = 19
        Me.Button3.Text = "Defaults"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.All_Graphs)
        Me.TabControl1.Controls.Add(Me.QuickHistory)
        Me.TabControl1.Controls.Add(Me.All_Events)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(280, 24)
        Me.TabControl1.TabIndex = 20
        '
        'All_Graphs
        '
        Me.All_Graphs.Location = New System.Drawing.Point(4, 23)
        Me.All_Graphs.Name = "All_Graphs"
        Me.All_Graphs.Size = New System.Drawing.Size(272, 0)
        Me.All_Graphs.TabIndex = 0
        Me.All_Graphs.Text = "All Graphs"
        '
        'QuickHistory
        '
        Me.QuickHistory.Location = New System.Drawing.Point(4, 23)
        Me.QuickHistory.Name = "QuickHistory"
        Me.QuickHistory.Size = New System.Drawing.Size(272, 0)
        Me.QuickHistory.TabIndex = 1
        Me.QuickHistory.Text = "QuickHistory"
        '
        'All_Events
        '
        Me.All_Events.Location = New System.Drawing.Point(4, 23)
        Me.All_Events.Name = "All_Events"
        Me.All_Events.Size = New System.Drawing.Size(272, -3)
        Me.All_Events.TabIndex = 2
        Me.All_Events.Text = "Events"
        '
        'frmTraceProperties
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(544, 407)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.LineCombo2)
        Me.Controls.Add(Me.LineCombo1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ColorCombo2)
        Me.Controls.Add(Me.ColorCombo1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GridEX1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTraceProperties"
        Me.Text = "Display Properties"
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
#End Region

End Class
