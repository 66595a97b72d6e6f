''' <summary>
''' Picks a firmware file and loads it into the attached unit (S.SaverX_UpdateFirmware), with the
''' unit stopped as the battery utility does it.
''' </summary>
Public Class frmFirmwareBrowse

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Dlg As New OpenFileDialog
        Dlg.Filter = "Firmware files (*.hex)|*.hex|All files (*.*)|*.*"
        Dlg.RestoreDirectory = True
        ' This only copies the chosen path; Button1 checks that the file exists.
        If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then TB_File.Text = Dlg.FileName
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ResultCode As Integer
        ' File.Exists is False for an empty or missing path, so nothing reaches the instrument
        ' without a real file.
        If Not System.IO.File.Exists(TB_File.Text) Then
            MsgBox("Select a firmware file...")
            Exit Sub
        End If
        If MsgBox("Load " & TB_File.Text & " into the instrument?", vbQuestion + vbOKCancel, "Update Firmware") <> vbOK Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        ' The instrument is acquired before the update and released afterwards with the by-user
        ' start mode.
        frmMain.GetInstrument(True)
        ResultCode = S.SaverX_UpdateFirmware(TB_File.Text)
        frmMain.ReleaseInstrument(SaverXHardware.SaverXCom.SaverX_Com_StartMode.SaverX_Com_ByUser)
        Me.Cursor = Cursors.Default
        ' The result code is shown as a raw number, without being interpreted here.
        MsgBox("Firmware update result code: " & ResultCode, MsgBoxStyle.OkOnly, "Update Firmware")
    End Sub

End Class
