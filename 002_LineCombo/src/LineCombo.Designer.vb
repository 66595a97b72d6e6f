Partial Class LineCombo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents DDL_Line As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DDL_Line = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'DDL_Line
        '
        Me.DDL_Line.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DDL_Line.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DDL_Line.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DDL_Line.Location = New System.Drawing.Point(0, 0)
        Me.DDL_Line.Name = "DDL_Line"
        Me.DDL_Line.Size = New System.Drawing.Size(150, 21)
        Me.DDL_Line.TabIndex = 1
        '
        'UserControl1
        '
        Me.Controls.Add(Me.DDL_Line)
        Me.Name = "UserControl1"
        Me.Size = New System.Drawing.Size(150, 24)
        Me.ResumeLayout(False)

    End Sub

End Class
