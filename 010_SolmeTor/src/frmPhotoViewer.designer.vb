Partial Class frmPhotoViewer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnu_Zoom As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_400 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_200 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_100 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_050 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_020 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_010 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_300 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_500 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Edit As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Copy As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_editSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Delete As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnu_Zoom = New System.Windows.Forms.MenuItem
        Me.mnu_500 = New System.Windows.Forms.MenuItem
        Me.mnu_400 = New System.Windows.Forms.MenuItem
        Me.mnu_300 = New System.Windows.Forms.MenuItem
        Me.mnu_200 = New System.Windows.Forms.MenuItem
        Me.mnu_100 = New System.Windows.Forms.MenuItem
        Me.mnu_050 = New System.Windows.Forms.MenuItem
        Me.mnu_020 = New System.Windows.Forms.MenuItem
        Me.mnu_010 = New System.Windows.Forms.MenuItem
        Me.mnu_Edit = New System.Windows.Forms.MenuItem
        Me.mnu_Copy = New System.Windows.Forms.MenuItem
        Me.mnu_editSep1 = New System.Windows.Forms.MenuItem
        Me.mnu_Delete = New System.Windows.Forms.MenuItem
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(632, 447)
        Me.Panel1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(132, 132)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Edit, Me.mnu_Zoom})
        '
        'mnu_Zoom
        '
        Me.mnu_Zoom.Index = 1
        Me.mnu_Zoom.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_500, Me.mnu_400, Me.mnu_300, Me.mnu_200, Me.mnu_100, Me.mnu_050, Me.mnu_020, Me.mnu_010})
        Me.mnu_Zoom.Text = "Zoom"
        '
        'mnu_500
        '
        Me.mnu_500.Index = 0
        Me.mnu_500.Text = "500%"
        '
        'mnu_400
        '
        Me.mnu_400.Index = 1
        Me.mnu_400.Text = "400%"
        '
        'mnu_300
        '
        Me.mnu_300.Index = 2
        Me.mnu_300.Text = "300%"
        '
        'mnu_200
        '
        Me.mnu_200.Index = 3
        Me.mnu_200.Text = "200%"
        '
        'mnu_100
        '
        Me.mnu_100.Checked = True
        Me.mnu_100.Index = 4
        Me.mnu_100.Text = "100%"
        '
        'mnu_050
        '
        Me.mnu_050.Index = 5
        Me.mnu_050.Text = "50%"
        '
        'mnu_020
        '
        Me.mnu_020.Index = 6
        Me.mnu_020.Text = "20%"
        '
        'mnu_010
        '
        Me.mnu_010.Index = 7
        Me.mnu_010.Text = "10%"
        '
        'mnu_Edit
        '
        Me.mnu_Edit.Index = 0
        Me.mnu_Edit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Copy, Me.mnu_editSep1, Me.mnu_Delete})
        Me.mnu_Edit.Text = "Edit"
        '
        'mnu_Copy
        '
        Me.mnu_Copy.Index = 0
        Me.mnu_Copy.Text = "Copy - to Clipboard"
        '
        'mnu_editSep1
        '
        Me.mnu_editSep1.Index = 1
        Me.mnu_editSep1.Text = "-"
        '
        'mnu_Delete
        '
        Me.mnu_Delete.Index = 2
        Me.mnu_Delete.Text = "Delete - remove from database"
        '
        'frmPhotoViewer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 447)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Menu = Me.MainMenu1
        Me.Name = "frmPhotoViewer"
        Me.Text = "frmPhotoViewer"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
