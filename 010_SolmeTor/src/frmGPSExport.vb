''' <summary>
''' Exports the GPS track and events of trip EventMasterID to a Google Earth KML file, with the
''' view and event settings kept in Defaults.GPS_*.
''' </summary>
Public Class frmGPSExport

    Public db As SaverXDataReader.SaverXEventReaderClass
    Public EventMasterID As Integer

    Private Sub frmGPSExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The controls start from the last settings stored in Defaults.
        NUD_SideAngle.Value = Defaults.GPS_SideAngle
        NUD_TiltAngle.Value = Defaults.GPS_TiltAngle
        NUD_FollowRange.Value = Defaults.GPS_FollowRange
        CB_TopTen.Checked = Defaults.GPS_TopTen
        CB_Vib.Checked = Defaults.GPS_Events_Vib
        CB_Shock.Checked = Defaults.GPS_Events_Shock
        CB_Drop.Checked = Defaults.GPS_Events_Drop
        NUD_VGainVib.Value = Defaults.GPS_VGain_Vib
        NUD_VGainShock.Value = Defaults.GPS_VGain_Shock
        NUD_VGainDrop.Value = Defaults.GPS_VGain_Drop
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The settings are stored before the save dialog opens, so they are kept even if the user
        ' then cancels it.
        Defaults.GPS_SideAngle = NUD_SideAngle.Value
        Defaults.GPS_TiltAngle = NUD_TiltAngle.Value
        Defaults.GPS_FollowRange = NUD_FollowRange.Value
        Defaults.GPS_TopTen = CB_TopTen.Checked
        Defaults.GPS_Events_Vib = CB_Vib.Checked
        Defaults.GPS_Events_Shock = CB_Shock.Checked
        Defaults.GPS_Events_Drop = CB_Drop.Checked
        Defaults.GPS_VGain_Vib = NUD_VGainVib.Value
        Defaults.GPS_VGain_Shock = NUD_VGainShock.Value
        Defaults.GPS_VGain_Drop = NUD_VGainDrop.Value

        Dim Dlg As New SaveFileDialog
        ' With AddExtension and DefaultExt, a name typed without an extension is saved with .KML
        ' added.
        Dlg.AddExtension = True
        Dlg.DefaultExt = "KML"
        Dlg.OverwritePrompt = True
        Dlg.Filter = "Google Earth files (*.KML)|*.KML"
        Dlg.RestoreDirectory = True
        If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            ' The export receives the Defaults values just copied from the controls, so it uses
            ' exactly what the dialog shows.
            ExportGPS_KML(Dlg.FileName, EventMasterID, db, Defaults.GPS_SideAngle, Defaults.GPS_TiltAngle, Defaults.GPS_FollowRange, Defaults.GPS_TopTen, _
                          Defaults.GPS_Events_Vib, Defaults.GPS_Events_Shock, Defaults.GPS_Events_Drop, Defaults.GPS_VGain_Vib, Defaults.GPS_VGain_Shock, Defaults.GPS_VGain_Drop)
            Me.Cursor = Cursors.Default
            ' OK is set and the form closed only after a file was chosen and written. Cancelling
            ' the save dialog leaves this form open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
