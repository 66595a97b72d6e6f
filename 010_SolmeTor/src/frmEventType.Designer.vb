<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEventType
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CB_From = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CB_To = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Events classified as:"
        '
        'CB_From
        '
        Me.CB_From.Name = "CB_From"
        Me.CB_From.Location = New System.Drawing.Point(130, 8)
        Me.CB_From.Size = New System.Drawing.Size(150, 21)
        Me.CB_From.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(8, 38)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Set to:"
        '
        'CB_To
        '
        Me.CB_To.Name = "CB_To"
        Me.CB_To.Location = New System.Drawing.Point(130, 35)
        Me.CB_To.Size = New System.Drawing.Size(150, 21)
        Me.CB_To.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Button1
        '
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(124, 70)
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.Text = "Apply"
        '
        'Button2
        '
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(205, 70)
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.Text = "Close"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmEventType
        '
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(290, 104)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Event Type - Set To"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.CB_From, Me.Label2, Me.CB_To, Me.Button1, Me.Button2})
        Me.Name = "frmEventType"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CB_From As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CB_To As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
