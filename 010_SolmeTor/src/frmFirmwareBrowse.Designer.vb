<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFirmwareBrowse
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
        Me.TB_File = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Firmware file:"
        '
        'TB_File
        '
        Me.TB_File.Name = "TB_File"
        Me.TB_File.Location = New System.Drawing.Point(8, 30)
        Me.TB_File.Size = New System.Drawing.Size(330, 20)
        '
        'Button3
        '
        Me.Button3.Name = "Button3"
        Me.Button3.Location = New System.Drawing.Point(344, 28)
        Me.Button3.Size = New System.Drawing.Size(30, 23)
        Me.Button3.Text = "..."
        '
        'Button1
        '
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(218, 62)
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.Text = "Update"
        '
        'Button2
        '
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(299, 62)
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.Text = "Close"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmFirmwareBrowse
        '
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(382, 96)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Update Firmware"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.TB_File, Me.Button3, Me.Button1, Me.Button2})
        Me.Name = "frmFirmwareBrowse"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TB_File As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
