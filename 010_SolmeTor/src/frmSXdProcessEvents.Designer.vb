<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSXdProcessEvents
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

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusTree As System.Windows.Forms.TreeView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelEvent As System.Windows.Forms.Label
    Friend WithEvents TimerUpdate As System.Windows.Forms.Timer
    Friend WithEvents LabelSXd As System.Windows.Forms.Label
    Friend WithEvents Btn_AnalysisDefaults As System.Windows.Forms.Button
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSXdProcessEvents))
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.LabelEvent = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.StatusTree = New System.Windows.Forms.TreeView()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.TimerUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.LabelSXd = New System.Windows.Forms.Label()
        Me.Btn_AnalysisDefaults = New System.Windows.Forms.Button()
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(424, 302)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(64, 24)
        Me.Btn_Cancel.TabIndex = 1
        Me.Btn_Cancel.Text = "Cancel"
        '
        'Btn_OK
        '
        Me.Btn_OK.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_OK.Location = New System.Drawing.Point(424, 342)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(64, 24)
        Me.Btn_OK.TabIndex = 0
        Me.Btn_OK.Text = "OK"
        '
        'LabelEvent
        '
        Me.LabelEvent.Location = New System.Drawing.Point(0, 216)
        Me.LabelEvent.Name = "LabelEvent"
        Me.LabelEvent.Size = New System.Drawing.Size(480, 16)
        Me.LabelEvent.TabIndex = 51
        Me.LabelEvent.Text = "Current Event"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 168)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(488, 16)
        Me.ProgressBar1.TabIndex = 52
        '
        'StatusTree
        '
        Me.StatusTree.Location = New System.Drawing.Point(0, 0)
        Me.StatusTree.Name = "StatusTree"
        Me.StatusTree.Size = New System.Drawing.Size(488, 168)
        Me.StatusTree.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(0, 232)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(416, 240)
        Me.PictureBox1.TabIndex = 54
        Me.PictureBox1.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(0, 184)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(488, 16)
        Me.ProgressBar2.TabIndex = 55
        '
        'TimerUpdate
        '
        Me.TimerUpdate.Interval = 500
        '
        'LabelSXd
        '
        Me.LabelSXd.Location = New System.Drawing.Point(0, 200)
        Me.LabelSXd.Name = "LabelSXd"
        Me.LabelSXd.Size = New System.Drawing.Size(480, 16)
        Me.LabelSXd.TabIndex = 56
        Me.LabelSXd.Text = "SXd"
        '
        'Btn_AnalysisDefaults
        '
        Me.Btn_AnalysisDefaults.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_AnalysisDefaults.Location = New System.Drawing.Point(424, 232)
        Me.Btn_AnalysisDefaults.Name = "Btn_AnalysisDefaults"
        Me.Btn_AnalysisDefaults.Size = New System.Drawing.Size(64, 42)
        Me.Btn_AnalysisDefaults.TabIndex = 2
        Me.Btn_AnalysisDefaults.Text = "Analysis Defaults"
        '
        'frmSXdProcessEvents
        '
        Me.AcceptButton = Me.Btn_OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(498, 473)
        Me.ControlBox = False
        Me.Controls.Add(Me.Btn_AnalysisDefaults)
        Me.Controls.Add(Me.LabelSXd)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.StatusTree)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.LabelEvent)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_OK)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSXdProcessEvents"
        Me.Text = "Process SXd Events into Database"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
