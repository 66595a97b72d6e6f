<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportEventTable
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents EventSelect2 As System.Windows.Forms.CheckBox
    Friend WithEvents EventSelect1 As System.Windows.Forms.CheckBox
    Friend WithEvents FNameLabel As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CB_Time As System.Windows.Forms.CheckBox
    Friend WithEvents CB_FlatTable As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Units As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EventSelect2 = New System.Windows.Forms.CheckBox
        Me.EventSelect1 = New System.Windows.Forms.CheckBox
        Me.FNameLabel = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Help1 = New System.Windows.Forms.HelpProvider
        Me.Button1 = New System.Windows.Forms.Button
        Me.CB_Time = New System.Windows.Forms.CheckBox
        Me.CB_Units = New System.Windows.Forms.CheckBox
        Me.CB_FlatTable = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'EventSelect2
        '
        Me.EventSelect2.BackColor = System.Drawing.SystemColors.Control
        Me.EventSelect2.Checked = True
        Me.EventSelect2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EventSelect2.Location = New System.Drawing.Point(16, 32)
        Me.EventSelect2.Name = "EventSelect2"
        Me.EventSelect2.Size = New System.Drawing.Size(208, 16)
        Me.EventSelect2.TabIndex = 2
        Me.EventSelect2.Text = "Selected Analysis Type Events Only"
        Me.EventSelect2.UseVisualStyleBackColor = False
        '
        'EventSelect1
        '
        Me.EventSelect1.BackColor = System.Drawing.SystemColors.Control
        Me.EventSelect1.Checked = True
        Me.EventSelect1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EventSelect1.Location = New System.Drawing.Point(16, 16)
        Me.EventSelect1.Name = "EventSelect1"
        Me.EventSelect1.Size = New System.Drawing.Size(200, 16)
        Me.EventSelect1.TabIndex = 1
        Me.EventSelect1.Text = "Summary Events Only"
        Me.EventSelect1.UseVisualStyleBackColor = False
        '
        'FNameLabel
        '
        Me.FNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FNameLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FNameLabel.Location = New System.Drawing.Point(12, 85)
        Me.FNameLabel.Name = "FNameLabel"
        Me.FNameLabel.Size = New System.Drawing.Size(336, 24)
        Me.FNameLabel.TabIndex = 84
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(412, 45)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Cancel"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(348, 85)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 24)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "..."
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(412, 77)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 28)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "OK"
        '
        'CB_Time
        '
        Me.CB_Time.BackColor = System.Drawing.SystemColors.Control
        Me.CB_Time.Checked = True
        Me.CB_Time.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_Time.Location = New System.Drawing.Point(232, 16)
        Me.CB_Time.Name = "CB_Time"
        Me.CB_Time.Size = New System.Drawing.Size(160, 16)
        Me.CB_Time.TabIndex = 3
        Me.CB_Time.Text = "Event Time - Local Time"
        Me.CB_Time.UseVisualStyleBackColor = False
        '
        'CB_Units
        '
        Me.CB_Units.BackColor = System.Drawing.SystemColors.Control
        Me.CB_Units.Checked = True
        Me.CB_Units.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_Units.Location = New System.Drawing.Point(232, 32)
        Me.CB_Units.Name = "CB_Units"
        Me.CB_Units.Size = New System.Drawing.Size(160, 16)
        Me.CB_Units.TabIndex = 4
        Me.CB_Units.Text = "Event Units - As Displayed"
        Me.CB_Units.UseVisualStyleBackColor = False
        '
        'CB_FlatTable
        '
        Me.CB_FlatTable.BackColor = System.Drawing.SystemColors.Control
        Me.CB_FlatTable.Location = New System.Drawing.Point(16, 56)
        Me.CB_FlatTable.Name = "CB_FlatTable"
        Me.CB_FlatTable.Size = New System.Drawing.Size(200, 16)
        Me.CB_FlatTable.TabIndex = 85
        Me.CB_FlatTable.Text = "Flatten Table (Channel Columns)"
        Me.CB_FlatTable.UseVisualStyleBackColor = False
        '
        'frmExportEventTable
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(482, 118)
        Me.Controls.Add(Me.CB_FlatTable)
        Me.Controls.Add(Me.CB_Units)
        Me.Controls.Add(Me.CB_Time)
        Me.Controls.Add(Me.EventSelect2)
        Me.Controls.Add(Me.EventSelect1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.FNameLabel)
        Me.Controls.Add(Me.Button3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportEventTable"
        Me.Text = "Export EventTable"
        Me.ResumeLayout(False)

    End Sub

End Class
