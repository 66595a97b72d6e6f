<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayUnits
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DDL_Unit_A As System.Windows.Forms.ComboBox
    Friend WithEvents DDL_Unit_D As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DDL_Unit_T As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DDL_Unit_V As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DDL_Unit_Speed As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DDL_Unit_Pressure As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents DDL_Unit_Altitude As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.DDL_Unit_Pressure = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.DDL_Unit_Speed = New System.Windows.Forms.ComboBox
        Me.DDL_Unit_A = New System.Windows.Forms.ComboBox
        Me.DDL_Unit_D = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.DDL_Unit_T = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.DDL_Unit_V = New System.Windows.Forms.ComboBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.DDL_Unit_Altitude = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.DDL_Unit_Altitude)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.DDL_Unit_Pressure)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.DDL_Unit_Speed)
        Me.GroupBox1.Controls.Add(Me.DDL_Unit_A)
        Me.GroupBox1.Controls.Add(Me.DDL_Unit_D)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.DDL_Unit_T)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.DDL_Unit_V)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 224)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Display Units"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(120, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Pressure"
        '
        'DDL_Unit_Pressure
        '
        Me.DDL_Unit_Pressure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DDL_Unit_Pressure.Location = New System.Drawing.Point(120, 136)
        Me.DDL_Unit_Pressure.Name = "DDL_Unit_Pressure"
        Me.DDL_Unit_Pressure.Size = New System.Drawing.Size(80, 22)
        Me.DDL_Unit_Pressure.TabIndex = 32
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(120, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Speed"
        '
        'DDL_Unit_Speed
        '
        Me.DDL_Unit_Speed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DDL_Unit_Speed.Location = New System.Drawing.Point(120, 88)
        Me.DDL_Unit_Speed.Name = "DDL_Unit_Speed"
        Me.DDL_Unit_Speed.Size = New System.Drawing.Size(80, 22)
        Me.DDL_Unit_Speed.TabIndex = 30
        '
        'DDL_Unit_A
        '
        Me.DDL_Unit_A.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DDL_Unit_A.Location = New System.Drawing.Point(16, 40)
        Me.DDL_Unit_A.Name = "DDL_Unit_A"
        Me.DDL_Unit_A.Size = New System.Drawing.Size(80, 22)
        Me.DDL_Unit_A.TabIndex = 22
        '
        'DDL_Unit_D
        '
        Me.DDL_Unit_D.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DDL_Unit_D.Location = New System.Drawing.Point(16, 136)
        Me.DDL_Unit_D.Name = "DDL_Unit_D"
        Me.DDL_Unit_D.Size = New System.Drawing.Size(80, 22)
        Me.DDL_Unit_D.TabIndex = 26
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Displacement"
        '
        'DDL_Unit_T
        '
        Me.DDL_Unit_T.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DDL_Unit_T.Location = New System.Drawing.Point(120, 40)
        Me.DDL_Unit_T.Name = "DDL_Unit_T"
        Me.DDL_Unit_T.Size = New System.Drawing.Size(80, 22)
        Me.DDL_Unit_T.TabIndex = 28
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(120, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Temperature"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Velocity"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Acceleration"
        '
        'DDL_Unit_V
        '
        Me.DDL_Unit_V.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DDL_Unit_V.Location = New System.Drawing.Point(16, 88)
        Me.DDL_Unit_V.Name = "DDL_Unit_V"
        Me.DDL_Unit_V.Size = New System.Drawing.Size(80, 22)
        Me.DDL_Unit_V.TabIndex = 24
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(152, 240)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(64, 24)
        Me.Button3.TabIndex = 33
        Me.Button3.Text = "Apply"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(80, 280)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 32
        Me.Button2.Text = "Cancel"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(152, 280)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 31
        Me.Button1.Text = "OK"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(120, 168)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Atitude"
        '
        'DDL_Unit_Altitude
        '
        Me.DDL_Unit_Altitude.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DDL_Unit_Altitude.Location = New System.Drawing.Point(120, 184)
        Me.DDL_Unit_Altitude.Name = "DDL_Unit_Altitude"
        Me.DDL_Unit_Altitude.Size = New System.Drawing.Size(80, 22)
        Me.DDL_Unit_Altitude.TabIndex = 34
        '
        'frmDisplayUnits
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(226, 316)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplayUnits"
        Me.Text = "Display Units"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
