Partial Class ColorCombo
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

    Friend WithEvents DDL_Color As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DDL_Color = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'DDL_Color
        '
        Me.DDL_Color.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DDL_Color.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DDL_Color.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DDL_Color.Location = New System.Drawing.Point(0, 0)
        Me.DDL_Color.Name = "DDL_Color"
        Me.DDL_Color.Size = New System.Drawing.Size(150, 21)
        Me.DDL_Color.TabIndex = 1
        '
        'ColorCombo
        '
        Me.Controls.Add(Me.DDL_Color)
        Me.Name = "ColorCombo"
        Me.Size = New System.Drawing.Size(150, 24)
        Me.ResumeLayout(False)

    End Sub

End Class
