<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup_SimpleHealth_BELMEZA
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim GridEX1_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup_SimpleHealth_BELMEZA))
        Me.GridEX1 = New Janus.Windows.GridEX.GridEX()
        Me.Btn_Print = New System.Windows.Forms.Button()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EditUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Btn_Defaults = New System.Windows.Forms.Button()
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EditUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridEX1
        '
        Me.GridEX1.DataMember = "SHM_SegmentTypes"
        GridEX1_DesignTimeLayout.LayoutString = resources.GetString("GridEX1_DesignTimeLayout.LayoutString")
        Me.GridEX1.DesignTimeLayout = GridEX1_DesignTimeLayout
        Me.GridEX1.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.GridEX1.GroupByBoxVisible = False
        Me.GridEX1.Hierarchical = True
        Me.GridEX1.Location = New System.Drawing.Point(0, 32)
        Me.GridEX1.Name = "GridEX1"
        Me.GridEX1.Size = New System.Drawing.Size(677, 460)
        Me.GridEX1.TabIndex = 26
        '
        'Btn_Print
        '
        Me.Btn_Print.Location = New System.Drawing.Point(681, 386)
        Me.Btn_Print.Name = "Btn_Print"
        Me.Btn_Print.Size = New System.Drawing.Size(60, 24)
        Me.Btn_Print.TabIndex = 66
        Me.Btn_Print.Text = "Print"
        Me.Btn_Print.Visible = False
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(681, 427)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(60, 24)
        Me.Btn_Cancel.TabIndex = 65
        Me.Btn_Cancel.Text = "Cancel"
        '
        'Btn_OK
        '
        Me.Btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Btn_OK.Location = New System.Drawing.Point(681, 455)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(60, 28)
        Me.Btn_OK.TabIndex = 64
        Me.Btn_OK.Text = "OK"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(374, 20)
        Me.Label2.TabIndex = 67
        Me.Label2.Text = "Simple Health Monitoring - Channel Limits"
        '
        'EditUpDown
        '
        Me.EditUpDown.DecimalPlaces = 2
        Me.EditUpDown.Location = New System.Drawing.Point(557, 6)
        Me.EditUpDown.Name = "EditUpDown"
        Me.EditUpDown.Size = New System.Drawing.Size(100, 20)
        Me.EditUpDown.TabIndex = 68
        Me.EditUpDown.Visible = False
        '
        'Btn_Defaults
        '
        Me.Btn_Defaults.Location = New System.Drawing.Point(681, 356)
        Me.Btn_Defaults.Name = "Btn_Defaults"
        Me.Btn_Defaults.Size = New System.Drawing.Size(60, 24)
        Me.Btn_Defaults.TabIndex = 69
        Me.Btn_Defaults.Text = "Defaults"
        '
        'frmSetup_SimpleHealthLevels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Btn_Cancel
        Me.ClientSize = New System.Drawing.Size(753, 495)
        Me.Controls.Add(Me.Btn_Defaults)
        Me.Controls.Add(Me.EditUpDown)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Btn_Print)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.GridEX1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup_SimpleHealthLevels"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Simple Health Monitoring Setup"
        CType(Me.GridEX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EditUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents Btn_Print As System.Windows.Forms.Button
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EditUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Btn_Defaults As System.Windows.Forms.Button
End Class
