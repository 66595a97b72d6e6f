' Shows one stored photo at its natural size. IsEventPhoto picks the source: an event master
' record (EventMasterID plus ImageID) or the event photo table (ImageID alone). The caller sets
' db, the IDs, the flag and Caption before showing. The form stays hidden until a bitmap is built.
' Menu items delete the photo and refresh an owning frmEventTable, rescale the picture, or copy it
' to the clipboard.
Imports System.IO
Imports SaverXDataReader

Public Class frmPhotoViewer
    Public EventMasterID As Integer
    Public IsEventPhoto As Boolean = False
    Public ImageID As Integer
    Public Caption As String
    Public db As SaverXEventReaderClass

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmPhotoViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Visible = False ' moved here due to constant bitmap in the form
        ' ' caption for a photo is the X Y coordinates
        Me.Text = Me.Caption
        Dim byt() As Byte = New Byte(0) {}
        If IsEventPhoto = False Then
            byt = db.ReadEventMasterImage(Me.EventMasterID, Me.ImageID)
        Else
            db.dbEventPhoto_Read(Me.ImageID, byt)
        End If
        Dim ms As MemoryStream = New MemoryStream(byt)
        ' A length of one or less counts as no image. This includes the one-byte array that
        ' deleting a master photo writes. In that case the form beeps and closes without showing.
        If ms.Length > 1 Then
            ' A 32-bit copy: Mono draws a 24-bit (JPEG) bitmap unscaled as nothing, so the viewer opened blank.
            Dim bmp As Bitmap = New Bitmap(New Bitmap(ms))
            PictureBox1.Width = bmp.Width
            PictureBox1.Height = bmp.Height
            PictureBox1.Image = bmp
            Me.ClientSize = New Size(bmp.Width, bmp.Height)
            '
            Me.Visible = True
        Else
            Beep()
            Me.Close()
        End If
    End Sub

    Private Sub mnu_DeletePhoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Delete.Click
        If IsEventPhoto = False Then
            Dim b(0) As Byte
            db.dbEventMaster_UpdatePhoto(Me.EventMasterID, Me.ImageID, b) ' zeros out image
        Else
            db.dbEventPhoto_Delete(Me.ImageID)
        End If

        ' Only a frmEventTable owner is told to refresh. With any other owner, the delete is still
        ' stored and the form just closes.
        If TypeOf Me.Owner Is SolmeTor.frmEventTable Then
            Dim F As frmEventTable
            F = Me.Owner
            If IsEventPhoto = False Then
                F.DisplayMasterPhotos()
            Else
                F.EventPhoto_Remove(Me.ImageID)
            End If

        End If
        Me.Close()
    End Sub

    Private Sub mnu_Zoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_400.Click, mnu_200.Click, mnu_500.Click, mnu_100.Click, mnu_050.Click, mnu_020.Click, mnu_010.Click, mnu_300.Click
        Dim M As MenuItem
        M = sender

        Dim M2 As MenuItem
        ' Val takes the leading number of the item's text. For example, "200" gives a zoom of 2,
        ' so a 640×480 image becomes 1280×960. StretchImage then fits the bitmap to that box.
        Dim ImageZoom As Single = Val(M.Text) / 100
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox1.Width = CInt(PictureBox1.Image.Width * ImageZoom)
        PictureBox1.Height = CInt(PictureBox1.Image.Height * ImageZoom)
        ' Every item under mnu_Zoom is cleared, so only the clicked zoom stays checked.
        For Each M2 In Me.mnu_Zoom.MenuItems
            M2.Checked = False
        Next
        M.Checked = True
    End Sub

    Private Sub mnu_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Copy.Click
        ' Copies the full bitmap, not the zoomed view.
        Clipboard.SetDataObject(PictureBox1.Image)
    End Sub
End Class
