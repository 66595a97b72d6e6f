<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTripText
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
        Me.TB_ShipTo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_ShipFrom = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TB_ShipVia = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TB_ProjectID = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TB_TripID = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TB_Country = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TB_Region = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TB_TransportType = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TB_LoadingType = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TB_CargoDescription = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TB_Notes = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TB_Message = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(8, 13)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Ship To:"
        Me.TB_ShipTo.Name = "TB_ShipTo"
        Me.TB_ShipTo.Location = New System.Drawing.Point(130, 10)
        Me.TB_ShipTo.Size = New System.Drawing.Size(330, 20)
        Me.TB_ShipTo.MaxLength = 50
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(8, 39)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Ship From:"
        Me.TB_ShipFrom.Name = "TB_ShipFrom"
        Me.TB_ShipFrom.Location = New System.Drawing.Point(130, 36)
        Me.TB_ShipFrom.Size = New System.Drawing.Size(330, 20)
        Me.TB_ShipFrom.MaxLength = 50
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(8, 65)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Ship Via:"
        Me.TB_ShipVia.Name = "TB_ShipVia"
        Me.TB_ShipVia.Location = New System.Drawing.Point(130, 62)
        Me.TB_ShipVia.Size = New System.Drawing.Size(330, 20)
        Me.TB_ShipVia.MaxLength = 50
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(8, 91)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Project ID:"
        Me.TB_ProjectID.Name = "TB_ProjectID"
        Me.TB_ProjectID.Location = New System.Drawing.Point(130, 88)
        Me.TB_ProjectID.Size = New System.Drawing.Size(330, 20)
        Me.TB_ProjectID.MaxLength = 50
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(8, 117)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "Trip ID:"
        Me.TB_TripID.Name = "TB_TripID"
        Me.TB_TripID.Location = New System.Drawing.Point(130, 114)
        Me.TB_TripID.Size = New System.Drawing.Size(330, 20)
        Me.TB_TripID.MaxLength = 50
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(8, 143)
        Me.Label6.AutoSize = True
        Me.Label6.Text = "Country:"
        Me.TB_Country.Name = "TB_Country"
        Me.TB_Country.Location = New System.Drawing.Point(130, 140)
        Me.TB_Country.Size = New System.Drawing.Size(330, 20)
        Me.TB_Country.MaxLength = 50
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(8, 169)
        Me.Label7.AutoSize = True
        Me.Label7.Text = "Region:"
        Me.TB_Region.Name = "TB_Region"
        Me.TB_Region.Location = New System.Drawing.Point(130, 166)
        Me.TB_Region.Size = New System.Drawing.Size(330, 20)
        Me.TB_Region.MaxLength = 50
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(8, 195)
        Me.Label8.AutoSize = True
        Me.Label8.Text = "Transport Type:"
        Me.TB_TransportType.Name = "TB_TransportType"
        Me.TB_TransportType.Location = New System.Drawing.Point(130, 192)
        Me.TB_TransportType.Size = New System.Drawing.Size(330, 20)
        Me.TB_TransportType.MaxLength = 50
        Me.Label9.Name = "Label9"
        Me.Label9.Location = New System.Drawing.Point(8, 221)
        Me.Label9.AutoSize = True
        Me.Label9.Text = "Loading Type:"
        Me.TB_LoadingType.Name = "TB_LoadingType"
        Me.TB_LoadingType.Location = New System.Drawing.Point(130, 218)
        Me.TB_LoadingType.Size = New System.Drawing.Size(330, 20)
        Me.TB_LoadingType.MaxLength = 50
        Me.Label10.Name = "Label10"
        Me.Label10.Location = New System.Drawing.Point(8, 247)
        Me.Label10.AutoSize = True
        Me.Label10.Text = "Cargo Description:"
        Me.TB_CargoDescription.Name = "TB_CargoDescription"
        Me.TB_CargoDescription.Location = New System.Drawing.Point(130, 244)
        Me.TB_CargoDescription.Size = New System.Drawing.Size(330, 20)
        Me.TB_CargoDescription.MaxLength = 50
        Me.Label11.Name = "Label11"
        Me.Label11.Location = New System.Drawing.Point(8, 273)
        Me.Label11.AutoSize = True
        Me.Label11.Text = "Notes:"
        Me.TB_Notes.Name = "TB_Notes"
        Me.TB_Notes.Location = New System.Drawing.Point(130, 270)
        Me.TB_Notes.Size = New System.Drawing.Size(330, 60)
        Me.TB_Notes.MaxLength = 255
        Me.TB_Notes.Multiline = True
        Me.Label12.Name = "Label12"
        Me.Label12.Location = New System.Drawing.Point(8, 339)
        Me.Label12.AutoSize = True
        Me.Label12.Text = "Operator Message:"
        Me.TB_Message.Name = "TB_Message"
        Me.TB_Message.Location = New System.Drawing.Point(130, 336)
        Me.TB_Message.Size = New System.Drawing.Size(330, 60)
        Me.TB_Message.MaxLength = 255
        Me.TB_Message.Multiline = True
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(396, 408)
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.Text = "OK"
        Me.Button2.Name = "Button2"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(324, 408)
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.Text = "Cancel"
        Me.Button3.Name = "Button3"
        Me.Button3.Location = New System.Drawing.Point(8, 408)
        Me.Button3.Size = New System.Drawing.Size(64, 24)
        Me.Button3.Text = "Clear"
        '
        'frmTripText
        '
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(470, 442)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.TB_ShipTo, Me.Label2, Me.TB_ShipFrom, Me.Label3, Me.TB_ShipVia, Me.Label4, Me.TB_ProjectID, Me.Label5, Me.TB_TripID, Me.Label6, Me.TB_Country, Me.Label7, Me.TB_Region, Me.Label8, Me.TB_TransportType, Me.Label9, Me.TB_LoadingType, Me.Label10, Me.TB_CargoDescription, Me.Label11, Me.TB_Notes, Me.Label12, Me.TB_Message, Me.Button1, Me.Button2, Me.Button3})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTripText"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Trip Text"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TB_ShipTo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TB_ShipFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TB_ShipVia As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TB_ProjectID As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TB_TripID As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TB_Country As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TB_Region As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TB_TransportType As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TB_LoadingType As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TB_CargoDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TB_Notes As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TB_Message As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
End Class
