<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEventViewer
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnFilter = New System.Windows.Forms.Button()
        Me.BtnVector = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Size = New System.Drawing.Size(640, 30)
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.BtnFilter, Me.BtnVector})
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.AutoSize = True
        Me.Label1.Text = ""
        '
        'BtnFilter
        '
        Me.BtnFilter.Name = "BtnFilter"
        Me.BtnFilter.Location = New System.Drawing.Point(478, 3)
        Me.BtnFilter.Size = New System.Drawing.Size(75, 23)
        Me.BtnFilter.Text = "Filter..."
        Me.BtnFilter.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        '
        'BtnVector
        '
        Me.BtnVector.Name = "BtnVector"
        Me.BtnVector.Location = New System.Drawing.Point(557, 3)
        Me.BtnVector.Size = New System.Drawing.Size(75, 23)
        Me.BtnVector.Text = "Vector..."
        Me.BtnVector.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        '
        'PictureBox1
        '
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'Timer1
        '
        Me.Timer1.Interval = 10
        '
        'frmEventViewer
        '
        Me.ClientSize = New System.Drawing.Size(640, 400)
        Me.MinimumSize = New System.Drawing.Size(340, 280)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Text = "Event Viewer"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1, Me.Panel1})
        Me.Name = "frmEventViewer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnFilter As System.Windows.Forms.Button
    Friend WithEvents BtnVector As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
