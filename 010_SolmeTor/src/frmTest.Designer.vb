<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Class frmTest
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.lstDev1 = New System.Windows.Forms.ListView()
        Me.ID1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Latitude1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Longitude1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstDev2 = New System.Windows.Forms.ListView()
        Me.ID2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Latitude2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Longitude2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstDev3 = New System.Windows.Forms.ListView()
        Me.ID3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Latitude3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Longitude3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(891, 436)
        Me.Button1.Margin = New System.Windows.Forms.Padding(2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(125, 47)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Exit"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(763, 221)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(53, 239)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(2)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(10, 10)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(375, 259)
        Me.WebBrowser1.TabIndex = 2
        '
        'lstDev1
        '
        Me.lstDev1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ID1, Me.Latitude1, Me.Longitude1})
        Me.lstDev1.FullRowSelect = True
        Me.lstDev1.GridLines = True
        Me.lstDev1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstDev1.Location = New System.Drawing.Point(791, 12)
        Me.lstDev1.Margin = New System.Windows.Forms.Padding(2)
        Me.lstDev1.MultiSelect = False
        Me.lstDev1.Name = "lstDev1"
        Me.lstDev1.Size = New System.Drawing.Size(227, 119)
        Me.lstDev1.TabIndex = 3
        Me.lstDev1.UseCompatibleStateImageBehavior = False
        Me.lstDev1.View = System.Windows.Forms.View.Details
        '
        'ID1
        '
        Me.ID1.Text = "Event ID"
        Me.ID1.Width = 150
        '
        'Latitude1
        '
        Me.Latitude1.Text = "Latitude"
        Me.Latitude1.Width = 150
        '
        'Longitude1
        '
        Me.Longitude1.Text = "Longitude"
        Me.Longitude1.Width = 150
        '
        'lstDev2
        '
        Me.lstDev2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ID2, Me.Latitude2, Me.Longitude2})
        Me.lstDev2.FullRowSelect = True
        Me.lstDev2.GridLines = True
        Me.lstDev2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstDev2.Location = New System.Drawing.Point(791, 145)
        Me.lstDev2.Margin = New System.Windows.Forms.Padding(2)
        Me.lstDev2.MultiSelect = False
        Me.lstDev2.Name = "lstDev2"
        Me.lstDev2.Size = New System.Drawing.Size(227, 119)
        Me.lstDev2.TabIndex = 4
        Me.lstDev2.UseCompatibleStateImageBehavior = False
        Me.lstDev2.View = System.Windows.Forms.View.Details
        '
        'ID2
        '
        Me.ID2.Text = "Event ID"
        Me.ID2.Width = 150
        '
        'Latitude2
        '
        Me.Latitude2.Text = "Latitude"
        Me.Latitude2.Width = 150
        '
        'Longitude2
        '
        Me.Longitude2.Text = "Longitude"
        Me.Longitude2.Width = 150
        '
        'lstDev3
        '
        Me.lstDev3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ID3, Me.Latitude3, Me.Longitude3})
        Me.lstDev3.FullRowSelect = True
        Me.lstDev3.GridLines = True
        Me.lstDev3.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstDev3.Location = New System.Drawing.Point(791, 278)
        Me.lstDev3.Margin = New System.Windows.Forms.Padding(2)
        Me.lstDev3.MultiSelect = False
        Me.lstDev3.Name = "lstDev3"
        Me.lstDev3.Size = New System.Drawing.Size(227, 119)
        Me.lstDev3.TabIndex = 5
        Me.lstDev3.UseCompatibleStateImageBehavior = False
        Me.lstDev3.View = System.Windows.Forms.View.Details
        '
        'ID3
        '
        Me.ID3.Text = "Event ID"
        Me.ID3.Width = 150
        '
        'Latitude3
        '
        Me.Latitude3.Text = "Latitude"
        Me.Latitude3.Width = 150
        '
        'Longitude3
        '
        Me.Longitude3.Text = "Longitude"
        Me.Longitude3.Width = 150
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(409, 447)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(84, 46)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Clear Map"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.WebBrowser1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(763, 509)
        Me.Panel1.TabIndex = 7
        '
        'frmTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1391, 509)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.lstDev3)
        Me.Controls.Add(Me.lstDev2)
        Me.Controls.Add(Me.lstDev1)
        Me.Controls.Add(Me.Button1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents lstDev1 As System.Windows.Forms.ListView
    Friend WithEvents ID1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Latitude1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Longitude1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstDev2 As System.Windows.Forms.ListView
    Friend WithEvents ID2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Latitude2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Longitude2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstDev3 As System.Windows.Forms.ListView
    Friend WithEvents ID3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Latitude3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Longitude3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
