<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintDialog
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
        Me.PrintSel_Overview = New System.Windows.Forms.CheckBox()
        Me.PrintSel_EventTable = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument()
        Me.PrintSel_EventDetail = New System.Windows.Forms.CheckBox()
        Me.PrintSel_EventGraph = New System.Windows.Forms.CheckBox()
        Me.EventSelect1 = New System.Windows.Forms.CheckBox()
        Me.EventSelect2 = New System.Windows.Forms.CheckBox()
        Me.PrintSel_Summary = New System.Windows.Forms.CheckBox()
        Me.VibSum_Avg = New System.Windows.Forms.CheckBox()
        Me.VibSum_UE = New System.Windows.Forms.CheckBox()
        Me.VibSum_LE = New System.Windows.Forms.CheckBox()
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.PrintSel_QHMulti = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PrintSel_TiltLight_QHView = New System.Windows.Forms.CheckBox()
        Me.PrintSel_TiltLight_Table = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PrintSel_Overview
        '
        Me.PrintSel_Overview.BackColor = System.Drawing.SystemColors.Control
        Me.PrintSel_Overview.Checked = True
        Me.PrintSel_Overview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PrintSel_Overview.Location = New System.Drawing.Point(16, 112)
        Me.PrintSel_Overview.Name = "PrintSel_Overview"
        Me.PrintSel_Overview.Size = New System.Drawing.Size(152, 16)
        Me.PrintSel_Overview.TabIndex = 1
        Me.PrintSel_Overview.Text = "Project Overview"
        Me.PrintSel_Overview.UseVisualStyleBackColor = False
        '
        'PrintSel_EventTable
        '
        Me.PrintSel_EventTable.Checked = True
        Me.PrintSel_EventTable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PrintSel_EventTable.Location = New System.Drawing.Point(16, 186)
        Me.PrintSel_EventTable.Name = "PrintSel_EventTable"
        Me.PrintSel_EventTable.Size = New System.Drawing.Size(152, 16)
        Me.PrintSel_EventTable.TabIndex = 4
        Me.PrintSel_EventTable.Text = "Project EventTable"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Event Master"
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(8, 24)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox1.Size = New System.Drawing.Size(425, 82)
        Me.ListBox1.TabIndex = 0
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 329)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(280, 8)
        Me.ProgressBar1.TabIndex = 57
        Me.ProgressBar1.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 297)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(304, 16)
        Me.Label4.TabIndex = 56
        Me.Label4.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 281)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Status..."
        Me.Label3.Visible = False
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(366, 291)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "Cancel"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(366, 323)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 28)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "OK"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(366, 192)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(64, 28)
        Me.Button3.TabIndex = 12
        Me.Button3.Text = "Printer..."
        '
        'PrintDoc
        '
        Me.PrintDoc.OriginAtMargins = True
        '
        'PrintSel_EventDetail
        '
        Me.PrintSel_EventDetail.Location = New System.Drawing.Point(34, 220)
        Me.PrintSel_EventDetail.Name = "PrintSel_EventDetail"
        Me.PrintSel_EventDetail.Size = New System.Drawing.Size(104, 16)
        Me.PrintSel_EventDetail.TabIndex = 6
        Me.PrintSel_EventDetail.Text = "Event Details"
        '
        'PrintSel_EventGraph
        '
        Me.PrintSel_EventGraph.Location = New System.Drawing.Point(34, 204)
        Me.PrintSel_EventGraph.Name = "PrintSel_EventGraph"
        Me.PrintSel_EventGraph.Size = New System.Drawing.Size(104, 16)
        Me.PrintSel_EventGraph.TabIndex = 5
        Me.PrintSel_EventGraph.Text = "Graphs"
        '
        'EventSelect1
        '
        Me.EventSelect1.BackColor = System.Drawing.SystemColors.Control
        Me.EventSelect1.Checked = True
        Me.EventSelect1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EventSelect1.Location = New System.Drawing.Point(8, 16)
        Me.EventSelect1.Name = "EventSelect1"
        Me.EventSelect1.Size = New System.Drawing.Size(200, 16)
        Me.EventSelect1.TabIndex = 7
        Me.EventSelect1.Text = "Summary Events Only"
        Me.EventSelect1.UseVisualStyleBackColor = False
        '
        'EventSelect2
        '
        Me.EventSelect2.BackColor = System.Drawing.SystemColors.Control
        Me.EventSelect2.Checked = True
        Me.EventSelect2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EventSelect2.Location = New System.Drawing.Point(8, 32)
        Me.EventSelect2.Name = "EventSelect2"
        Me.EventSelect2.Size = New System.Drawing.Size(208, 16)
        Me.EventSelect2.TabIndex = 8
        Me.EventSelect2.Text = "Selected Analysis Type Events Only"
        Me.EventSelect2.UseVisualStyleBackColor = False
        '
        'PrintSel_Summary
        '
        Me.PrintSel_Summary.BackColor = System.Drawing.SystemColors.Control
        Me.PrintSel_Summary.Checked = True
        Me.PrintSel_Summary.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PrintSel_Summary.Location = New System.Drawing.Point(16, 128)
        Me.PrintSel_Summary.Name = "PrintSel_Summary"
        Me.PrintSel_Summary.Size = New System.Drawing.Size(152, 16)
        Me.PrintSel_Summary.TabIndex = 2
        Me.PrintSel_Summary.Text = "Project Summary"
        Me.PrintSel_Summary.UseVisualStyleBackColor = False
        '
        'VibSum_Avg
        '
        Me.VibSum_Avg.BackColor = System.Drawing.SystemColors.Control
        Me.VibSum_Avg.Checked = True
        Me.VibSum_Avg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VibSum_Avg.Location = New System.Drawing.Point(8, 16)
        Me.VibSum_Avg.Name = "VibSum_Avg"
        Me.VibSum_Avg.Size = New System.Drawing.Size(104, 16)
        Me.VibSum_Avg.TabIndex = 9
        Me.VibSum_Avg.Text = "Average"
        Me.VibSum_Avg.UseVisualStyleBackColor = False
        '
        'VibSum_UE
        '
        Me.VibSum_UE.BackColor = System.Drawing.SystemColors.Control
        Me.VibSum_UE.Location = New System.Drawing.Point(8, 32)
        Me.VibSum_UE.Name = "VibSum_UE"
        Me.VibSum_UE.Size = New System.Drawing.Size(104, 16)
        Me.VibSum_UE.TabIndex = 10
        Me.VibSum_UE.Text = "Upper Envelope"
        Me.VibSum_UE.UseVisualStyleBackColor = False
        '
        'VibSum_LE
        '
        Me.VibSum_LE.BackColor = System.Drawing.SystemColors.Control
        Me.VibSum_LE.Location = New System.Drawing.Point(8, 48)
        Me.VibSum_LE.Name = "VibSum_LE"
        Me.VibSum_LE.Size = New System.Drawing.Size(104, 16)
        Me.VibSum_LE.TabIndex = 11
        Me.VibSum_LE.Text = "Lower Envelope"
        Me.VibSum_LE.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(294, 323)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(64, 28)
        Me.Button4.TabIndex = 14
        Me.Button4.Text = "Preview"
        '
        'PrintSel_QHMulti
        '
        Me.PrintSel_QHMulti.Checked = True
        Me.PrintSel_QHMulti.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PrintSel_QHMulti.Location = New System.Drawing.Point(16, 144)
        Me.PrintSel_QHMulti.Name = "PrintSel_QHMulti"
        Me.PrintSel_QHMulti.Size = New System.Drawing.Size(152, 16)
        Me.PrintSel_QHMulti.TabIndex = 3
        Me.PrintSel_QHMulti.Text = "QuickHistory Multi View"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.VibSum_UE)
        Me.GroupBox1.Controls.Add(Me.VibSum_LE)
        Me.GroupBox1.Controls.Add(Me.VibSum_Avg)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(206, 184)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(152, 72)
        Me.GroupBox1.TabIndex = 58
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Summary PSD"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.EventSelect2)
        Me.GroupBox2.Controls.Add(Me.EventSelect1)
        Me.GroupBox2.Location = New System.Drawing.Point(206, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(224, 56)
        Me.GroupBox2.TabIndex = 59
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Events Selection"
        '
        'PrintSel_TiltLight_QHView
        '
        Me.PrintSel_TiltLight_QHView.Location = New System.Drawing.Point(34, 160)
        Me.PrintSel_TiltLight_QHView.Name = "PrintSel_TiltLight_QHView"
        Me.PrintSel_TiltLight_QHView.Size = New System.Drawing.Size(169, 16)
        Me.PrintSel_TiltLight_QHView.TabIndex = 60
        Me.PrintSel_TiltLight_QHView.Text = "Static Orientation / Light"
        '
        'PrintSel_TiltLight_Table
        '
        Me.PrintSel_TiltLight_Table.Location = New System.Drawing.Point(34, 239)
        Me.PrintSel_TiltLight_Table.Name = "PrintSel_TiltLight_Table"
        Me.PrintSel_TiltLight_Table.Size = New System.Drawing.Size(169, 16)
        Me.PrintSel_TiltLight_Table.TabIndex = 61
        Me.PrintSel_TiltLight_Table.Text = "Static Orientation / Light"
        '
        'frmPrintDialog
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(445, 355)
        Me.Controls.Add(Me.PrintSel_TiltLight_QHView)
        Me.Controls.Add(Me.PrintSel_TiltLight_Table)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PrintSel_QHMulti)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.PrintSel_Summary)
        Me.Controls.Add(Me.PrintSel_EventGraph)
        Me.Controls.Add(Me.PrintSel_EventDetail)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.PrintSel_EventTable)
        Me.Controls.Add(Me.PrintSel_Overview)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrintDialog"
        Me.Text = "Print"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents EventSelect1 As System.Windows.Forms.CheckBox
    Friend WithEvents EventSelect2 As System.Windows.Forms.CheckBox
    Friend WithEvents PrintSel_Overview As System.Windows.Forms.CheckBox
    Friend WithEvents PrintSel_EventTable As System.Windows.Forms.CheckBox
    Friend WithEvents PrintSel_EventDetail As System.Windows.Forms.CheckBox
    Friend WithEvents PrintSel_EventGraph As System.Windows.Forms.CheckBox
    Friend WithEvents PrintSel_Summary As System.Windows.Forms.CheckBox
    Friend WithEvents VibSum_Avg As System.Windows.Forms.CheckBox
    Friend WithEvents VibSum_UE As System.Windows.Forms.CheckBox
    Friend WithEvents VibSum_LE As System.Windows.Forms.CheckBox
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PrintSel_TiltLight_QHView As System.Windows.Forms.CheckBox
    Friend WithEvents PrintSel_TiltLight_Table As System.Windows.Forms.CheckBox
    Friend WithEvents PrintSel_QHMulti As System.Windows.Forms.CheckBox
End Class
