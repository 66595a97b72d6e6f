<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmExportEvent
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents EventSelect2 As System.Windows.Forms.CheckBox
    Friend WithEvents EventSelect1 As System.Windows.Forms.CheckBox
    Friend WithEvents DataSel_Time As System.Windows.Forms.RadioButton
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents FNameLabel As System.Windows.Forms.Label
    Friend WithEvents DataSel_Analysis As System.Windows.Forms.RadioButton
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ExtHeader As System.Windows.Forms.CheckBox
    Friend WithEvents SingleFile As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.EventSelect2 = New System.Windows.Forms.CheckBox
        Me.EventSelect1 = New System.Windows.Forms.CheckBox
        Me.DataSel_Time = New System.Windows.Forms.RadioButton
        Me.DataSel_Analysis = New System.Windows.Forms.RadioButton
        Me.Button3 = New System.Windows.Forms.Button
        Me.FNameLabel = New System.Windows.Forms.Label
        Me.Help1 = New System.Windows.Forms.HelpProvider
        Me.SingleFile = New System.Windows.Forms.CheckBox
        Me.ExtHeader = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(9, 272)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(304, 8)
        Me.ProgressBar1.TabIndex = 73
        Me.ProgressBar1.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(9, 240)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(304, 16)
        Me.Label4.TabIndex = 72
        Me.Label4.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 224)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 71
        Me.Label3.Text = "Status..."
        Me.Label3.Visible = False
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(321, 232)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Cancel"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(321, 264)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 28)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "OK"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "Event Master"
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(9, 24)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(376, 82)
        Me.ListBox1.TabIndex = 0
        '
        'EventSelect2
        '
        Me.EventSelect2.BackColor = System.Drawing.SystemColors.Control
        Me.EventSelect2.Checked = True
        Me.EventSelect2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EventSelect2.Location = New System.Drawing.Point(184, 136)
        Me.EventSelect2.Name = "EventSelect2"
        Me.EventSelect2.Size = New System.Drawing.Size(208, 16)
        Me.EventSelect2.TabIndex = 4
        Me.EventSelect2.Text = "Selected Analysis Type Events Only"
        Me.EventSelect2.UseVisualStyleBackColor = False
        '
        'EventSelect1
        '
        Me.EventSelect1.BackColor = System.Drawing.SystemColors.Control
        Me.EventSelect1.Checked = True
        Me.EventSelect1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EventSelect1.Location = New System.Drawing.Point(184, 120)
        Me.EventSelect1.Name = "EventSelect1"
        Me.EventSelect1.Size = New System.Drawing.Size(200, 16)
        Me.EventSelect1.TabIndex = 3
        Me.EventSelect1.Text = "Summary Events Only"
        Me.EventSelect1.UseVisualStyleBackColor = False
        '
        'DataSel_Time
        '
        Me.DataSel_Time.Checked = True
        Me.DataSel_Time.Location = New System.Drawing.Point(16, 120)
        Me.DataSel_Time.Name = "DataSel_Time"
        Me.DataSel_Time.Size = New System.Drawing.Size(160, 16)
        Me.DataSel_Time.TabIndex = 1
        Me.DataSel_Time.TabStop = True
        Me.DataSel_Time.Text = "Event"
        '
        'DataSel_Analysis
        '
        Me.DataSel_Analysis.Location = New System.Drawing.Point(16, 136)
        Me.DataSel_Analysis.Name = "DataSel_Analysis"
        Me.DataSel_Analysis.Size = New System.Drawing.Size(160, 16)
        Me.DataSel_Analysis.TabIndex = 2
        Me.DataSel_Analysis.Text = "Event Analysis"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(352, 184)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 24)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "..."
        '
        'FNameLabel
        '
        Me.FNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FNameLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FNameLabel.Location = New System.Drawing.Point(16, 184)
        Me.FNameLabel.Name = "FNameLabel"
        Me.FNameLabel.Size = New System.Drawing.Size(336, 24)
        Me.FNameLabel.TabIndex = 82
        '
        'SingleFile
        '
        Me.SingleFile.Checked = True
        Me.SingleFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SingleFile.Location = New System.Drawing.Point(16, 168)
        Me.SingleFile.Name = "SingleFile"
        Me.SingleFile.Size = New System.Drawing.Size(208, 16)
        Me.SingleFile.TabIndex = 83
        Me.SingleFile.Text = "Export to Single File"
        '
        'ExtHeader
        '
        Me.ExtHeader.BackColor = System.Drawing.SystemColors.Control
        Me.ExtHeader.Checked = True
        Me.ExtHeader.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ExtHeader.Location = New System.Drawing.Point(184, 158)
        Me.ExtHeader.Name = "ExtHeader"
        Me.ExtHeader.Size = New System.Drawing.Size(208, 16)
        Me.ExtHeader.TabIndex = 84
        Me.ExtHeader.Text = "Extended Event Header"
        Me.ExtHeader.UseVisualStyleBackColor = False
        '
        'frmExportEvent
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(394, 300)
        Me.Controls.Add(Me.ExtHeader)
        Me.Controls.Add(Me.SingleFile)
        Me.Controls.Add(Me.FNameLabel)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.DataSel_Analysis)
        Me.Controls.Add(Me.DataSel_Time)
        Me.Controls.Add(Me.EventSelect2)
        Me.Controls.Add(Me.EventSelect1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportEvent"
        Me.Text = "Export Events"
        Me.ResumeLayout(False)

    End Sub

End Class
