''' <summary>
''' Lists the FileName of each row in DV and previews the selected file. A selection stores the name
''' in FNamePhoto and enables the DisplayFrame timer. Its tick loads that name, so several
''' selections before a tick load only the latest. DV must be set before the form loads, and
''' FNamePhoto stays readable after closing.
''' </summary>
Public Class frmPhotoSelect
    ' selects from video frame to 
    Public FNamePhoto As String = ""
    Public DV As DataView

    Private Sub frmPhotoSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim R As DataRowView
        For Each R In DV
            ListBox1.Items.Add(R("FileName"))
        Next
        ' Skipped if DV is empty; selecting fires SelectedIndexChanged, which starts the first
        ' preview.
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        DisplayFrame.Enabled = True
        FNamePhoto = ListBox1.SelectedItem
    End Sub

    Private Sub DisplayFrame_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayFrame.Tick
        ' Disabled first so each selection triggers one load only.
        DisplayFrame.Enabled = False
        PictureBox1.Load(FNamePhoto)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'only closes
        Me.Close()
    End Sub
End Class
