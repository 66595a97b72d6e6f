' Lets the user pick one JPEG for an event, previews it in PictureBox1, and on OK hands the chosen
' path and PhotoBytes to FileToBytes before closing. The caller reads and writes the public fields
' EventID, FileName and PhotoBytes around showing the form. Browsing fills FileName through
' BrowseFiles and then redraws the preview, and OK uses whatever FileName holds at that moment.
Imports System.IO

Public Class frmAttachEventPhoto
    Public EventID As Integer
    Public PhotoBytes As Byte()
    Public FileName As String

    Private Sub frmAttachPhoto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Instructions.Text = "You can attach a photo to this Event.  " & vbCrLf & vbCrLf


        Instructions.Text = Instructions.Text & "This is great way to document the event and conditions."

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/EventTable/Menu/ToolEventPhoto_Add.htm")

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ErrorLogName As String = "Photo Download Problem"


        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False   ' not able to select anything on the form

        ' With no file chosen, PhotoBytes keeps whatever value the caller gave it.
        If FileName <> "" Then
            Call FileToBytes(FileName, PhotoBytes)
        End If

        Me.Cursor = Cursors.Default
        Me.Enabled = True

        Me.Close()

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()

    End Sub


    Private Sub ButtonPhotoBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' FileName is passed ByRef, so a cancelled dialog or a missing file leaves the earlier
        ' selection in place, and that earlier photo is simply drawn again.
        BrowseFiles(FileName)
        If FileName <> "" Then
            DisplayPhoto(FileName)
        End If

    End Sub

    Private Sub BrowseFiles(ByRef fName As String)
        Using openFile As New OpenFileDialog
            With openFile
                .AddExtension = True
                .DefaultExt = "jpg"
                .Multiselect = False
                .Filter = "Photo files (*.jpg)|*.jpg"
                .RestoreDirectory = True
                ' Seeds the dialog with the current selection so reopening starts where the user
                ' left off.
                If fName <> "" Then
                    .FileName = fName
                End If

                Dim status As DialogResult = .ShowDialog
                If status = Windows.Forms.DialogResult.OK Then
                    If File.Exists(.FileName) Then
                        fName = .FileName
                    Else
                        ' no file  -- do nothing
                    End If
                End If
            End With
        End Using
    End Sub

    Private Sub DisplayPhoto(ByVal FName As String)
        Dim PhotoNdxStr As String = "1"

        With PictureBox1
            Dim S As New Bitmap(FName)
            ' The scale fits the width only, e.g. a 200-pixel-wide box and a 1600x1200 photo give
            ' 0.125 and a 200x150 thumbnail; the height is not limited to the box.
            Dim Scale As Single = .Width / S.Width
            Dim Dummy As IntPtr = Nothing   ' no support to be assigned
            ' The old image is disposed only after the box holds the new one, so the box never
            ' points at a disposed image.
            Dim OldImage As Image = .Image
            .Image = S.GetThumbnailImage(S.Width * Scale, S.Height * Scale, Nothing, Dummy)
            If OldImage IsNot Nothing Then OldImage.Dispose()
            ' Disposing the source bitmap releases the lock that a Bitmap loaded from a file keeps
            ' on that file.
            S.Dispose()
        End With
    End Sub

End Class
