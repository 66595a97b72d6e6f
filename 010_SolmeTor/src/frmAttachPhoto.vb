''' <summary>
''' Lets the user pick up to two JPEG photos, copies each one into a working file named from
''' BaseFName, the slot digit and the source's last three characters (for example ImageFile1.jpg, or
''' db_ImageFile1.jpg in mode 2), and previews it. Only the original file name is kept, in
''' ImageFileName1 and ImageFileName2, and later steps rebuild the working name from it. The caller
''' sets AttachMode, TargetInstrument and the two names before showing the form, and reads the names
''' back afterward. Load chooses the help topic, the instructions and the prefix, then redraws any
''' working copies still on disk. Button4 closes with OK, and in ToInstrument mode it first stores
''' the names, saves the setup and sends the setup and photos to the instrument.
''' </summary>
Public Class frmAttachPhoto
    Inherits System.Windows.Forms.Form

    Public Enum AttachModes
        ToSetup = 0
        ToInstrument = 1
        ToDBEventMaster = 2
    End Enum

    ''' <summary>
    ''' Holds an AttachModes value as an Integer, and Load matches it against the literals 0, 1 and
    ''' 2; any other value gets no help keyword and the default instructions.
    ''' </summary>
    Public AttachMode As Integer

    ''' <summary>
    ''' A relative prefix, so the working copies are created in the process's current directory.
    ''' </summary>
    Private BaseFName As String = ""
    Public ImageFileName1 As String = ""
    Public ImageFileName2 As String = ""
    Public TargetInstrument As Integer

    Private Sub frmAttachPhoto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '---------------------------------------------
        ' Clean up the help process
        '---------------------------------------------
        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        ' Set here so modes 0 and 1 use "ImageFile"; only mode 2 replaces it.
        BaseFName = "ImageFile"

        '---------------------------------------------
        ' Load in the descriptive instructions
        '---------------------------------------------
        Dim Instruction1 As String = "Select the Photos you would like to attach to the instrument.  " & vbCrLf & vbCrLf

        Instruction1 = Instruction1 & "These photos will be carried in the instrument and retrieved with the data " & _
                                      "at the completion of the trip." & vbCrLf & vbCrLf

        Instruction1 = Instruction1 & "This is great way to document the instalation and orientation of the unit."

        '---------------------------------------------
        ' Selects the appropriate field
        '   And Point to the appropriate help topic
        '---------------------------------------------
        Select Case AttachMode
            Case 0  ' to Setup
                Button3.Visible = False    ' only 1 port for editing, no switching needed
                Help1.SetHelpKeyword(Me, "/Setup/Setup_TripPhotos.htm")

            Case 1  'to Instrument
                Help1.SetHelpKeyword(Me, "/Talk/Talk_Photo.htm")

            Case 2  'to DB --  Male for Pub Master Event  (has preselect for TripID)
                Help1.SetHelpKeyword(Me, "/Talk/Talk_Photo.htm")
                BaseFName = "db_ImageFile"
                Instruction1 = "Select the Photos you would like to attach to the trip in database.  " & vbCrLf & vbCrLf

                Instruction1 = Instruction1 & vbCrLf & vbCrLf  'a LOT of other accessories 
                Instruction1 = Instruction1 & "This is great way to document the instalation and orientation of the unit."

        End Select

        Instructions.Text = Instruction1

        '---------------------------------------------
        ' Setup a preview if data is filled in
        '---------------------------------------------
        Dim PhotoFName As String = ImageFileName1
        Dim AttachFFname As String
        If PhotoFName <> "" Then
            ' The stored name only supplies the extension: "trip.jpg" previews "ImageFile1.jpg",
            ' the copy an earlier selection left, when it is still there.
            AttachFFname = BaseFName & "1." & PhotoFName.Substring(PhotoFName.Length - 3, 3)
            If System.IO.File.Exists(AttachFFname) Then DisplayPhoto(1, AttachFFname)
        End If

        PhotoFName = ImageFileName2
        If PhotoFName <> "" Then
            AttachFFname = BaseFName & "2." & PhotoFName.Substring(PhotoFName.Length - 3, 3)
            If System.IO.File.Exists(AttachFFname) Then DisplayPhoto(2, AttachFFname)
        End If

    End Sub
    ''' <summary>
    ''' Closing with Cancel does not undo anything: files already copied stay on disk and
    ''' ImageFileName1/2 already hold the new names, so the caller has to check DialogResult.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim OrgFName As String = ""
        Dim AttachFFname As String = ""
        Dim FileAtt As System.IO.FileAttributes


        Call BrowseFiles(OrgFName)

        If OrgFName <> "" Then
            ' For example, D:\pics\mast.jpg becomes ImageFile1.jpg; the extension is cut from the
            ' last three characters rather than parsed.
            AttachFFname = BaseFName & "1." & OrgFName.Substring(OrgFName.Length - 3, 3)
            ' Overwrite is on so choosing again replaces the previous copy for this slot.
            System.IO.File.Copy(OrgFName, AttachFFname, True)
            FileAtt = System.IO.File.GetAttributes(AttachFFname)
            ' Clearing read-only keeps the next overwriting File.Copy to this name from failing
            ' when the source file was read-only.
            FileAtt = FileAtt And Not (System.IO.FileAttributes.ReadOnly)
            System.IO.File.SetAttributes(AttachFFname, FileAtt)

            Call DisplayPhoto(1, AttachFFname)

            ' Only the name is kept, without its folder; Load and Button4 only use its last three
            ' characters to find the working copy.
            ImageFileName1 = System.IO.Path.GetFileName(OrgFName)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim OrgFName As String = ""
        Dim AttachFFname As String = ""
        Dim FileAtt As System.IO.FileAttributes

        Call BrowseFiles(OrgFName)

        If OrgFName <> "" Then
            AttachFFname = BaseFName & "2." & OrgFName.Substring(OrgFName.Length - 3, 3)
            System.IO.File.Copy(OrgFName, AttachFFname, True)
            FileAtt = System.IO.File.GetAttributes(AttachFFname)
            FileAtt = FileAtt And Not (System.IO.FileAttributes.ReadOnly)
            System.IO.File.SetAttributes(AttachFFname, FileAtt)

            Call DisplayPhoto(2, AttachFFname)

            ImageFileName2 = System.IO.Path.GetFileName(OrgFName)
        End If

    End Sub

    ''' <summary>
    ''' Callers pass an empty string, so an empty result means the dialog was cancelled or the
    ''' chosen path does not exist.
    ''' </summary>
    Private Sub BrowseFiles(ByRef fName As String)
        Using openFile As New OpenFileDialog
            With openFile
                .AddExtension = True
                .DefaultExt = "jpg"
                .Multiselect = False
                .Filter = "Photo files (*.jpg)|*.jpg"
                .RestoreDirectory = True
                If fName <> "" Then
                    .FileName = fName
                End If

                Dim status As DialogResult = .ShowDialog
                If status = Windows.Forms.DialogResult.OK Then
                    If System.IO.File.Exists(.FileName) Then
                        fName = .FileName
                    Else
                        ' no file  -- do nothing
                    End If
                End If
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Loads the working copy for the slot, not FName itself; FName supplies only the extension.
    ''' Any index other than 1 or 2 leaves an unattached PictureBox and an empty slot digit.
    ''' </summary>
    Private Sub DisplayPhoto(ByVal PhotoNdx As Integer, ByVal FName As String)
        Dim PhotoNdxStr As String = ""
        Dim S As Bitmap
        Dim WorkPictureBox As New PictureBox

        Select Case PhotoNdx
            Case 1
                WorkPictureBox = PictureBox3
                PhotoNdxStr = "1"
            Case 2
                WorkPictureBox = PictureBox4
                PhotoNdxStr = "2"
        End Select

        With WorkPictureBox
            S = New Bitmap(BaseFName & PhotoNdxStr & "." & FName.Substring(FName.Length - 3, 3))
            ' The thumbnail is scaled to the box width only, e.g. 300 wide against a 1200x900
            ' photo gives 300x225.
            Dim Scale As Single = .Width / S.Width
            Dim Dummy As IntPtr = Nothing   ' no support to be assigned
            Dim OldImage As Image = .Image
            .Image = S.GetThumbnailImage(S.Width * Scale, S.Height * Scale, Nothing, Dummy)
            ' The old preview is released only after the box holds the new thumbnail.
            If OldImage IsNot Nothing Then OldImage.Dispose()
            ' Disposing the bitmap releases its lock on the working file, so a later File.Copy can
            ' overwrite it.
            S.Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Only the name and the preview are cleared and the working copy stays on disk; because Load
    ''' and Button4 skip a slot whose name is empty, the slot is treated as empty from now on.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ImageFileName1 = ""
        PictureBox3.Image = Nothing
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ImageFileName2 = ""
        PictureBox4.Image = Nothing
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim ErrorLogName As String = "Photo Download Problem"

        '------------------------------------------------------------------------
        '   Only execute on the Setup screen download to Unit
        '  Not used for Setup or db
        '------------------------------------------------------------------------
        If AttachMode = frmAttachPhoto.AttachModes.ToInstrument Then

            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False   ' not able to select anything on the form

            ' The names are stored before the save call, so the save sees the current selection.
            S.TripText.ImageFile1 = ImageFileName1
            S.TripText.ImageFile2 = ImageFileName2
            Call FileSetupSaveXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)

            Dim Rslt As Integer = 0
            Dim D As Date = Now

            Select Case TargetInstrument
                ' Targets 50 and 51 send the saved setup file and then each photo on its own;
                ' every other target sends one buffer built by AttachmentBuildFromFiles.
                Case 50, 51
                    Dim ByteArray() As Byte = IO.File.ReadAllBytes(FNameDefaultSetup)

                    ' Up to five attempts, stopping at the first nonzero result, so nonzero means
                    ' the send succeeded; after five failures Rslt stays 0.
                    For Count As Integer = 1 To 5
                        Rslt = S.SaverX_Com_SetupSend_AT_note(ByteArray)
                        If Rslt <> 0 Then Exit For
                    Next
                    ' Saved here because the photo sends below overwrite Rslt.
                    Dim SetupRslt As Integer = Rslt
                    ' Did any photo come with it too?
                    Dim PhotoFName As String = S.TripText.ImageFile1
                    Dim AttachFFname As String

                    If PhotoFName <> "" Then
                        ' The prefix is written out as "ImageFile" here, which matches BaseFName
                        ' in this mode, since only mode 2 changes it.
                        AttachFFname = "ImageFile1." & PhotoFName.Substring(PhotoFName.Length - 3, 3)
                        If System.IO.File.Exists(AttachFFname) Then
                            ByteArray = IO.File.ReadAllBytes(AttachFFname)
                            For Count As Integer = 1 To 5
                                Rslt = S.SaverX_Com_SetupSend_AT_img1(ByteArray)
                                If Rslt <> 0 Then Exit For
                            Next
                        End If
                    End If
                    PhotoFName = S.TripText.ImageFile2
                    If PhotoFName <> "" Then
                        AttachFFname = "ImageFile2." & PhotoFName.Substring(PhotoFName.Length - 3, 3)
                        If System.IO.File.Exists(AttachFFname) Then
                            ByteArray = IO.File.ReadAllBytes(AttachFFname)
                            For Count As Integer = 1 To 5
                                Rslt = S.SaverX_Com_SetupSend_AT_img2(ByteArray)
                                If Rslt <> 0 Then Exit For
                            Next
                        End If
                    End If
                    If SetupRslt = 0 Then Rslt = 0

                Case Else
                    ' A one-element starting array; SendLen is read after the build call, so it
                    ' uses whatever length the array has by then.
                    Dim ByteArray(0) As Byte       ' Data holder for now
                    ' Build a buffer
                    Call AttachmentBuildFromFiles(ByteArray)
                    ' transfer it to the instrument
                    Dim SendLen As Integer = ByteArray.Length
                    For Count As Integer = 1 To 5
                        Rslt = S.SaverX_Com_UpdateAttachment(SendLen, ByteArray)
                        If Rslt <> 0 Then Exit For
                    Next

            End Select

            ' Rslt holds only the last transfer made. For 50 and 51 it is also zero when the
            ' setup send failed.
            If Rslt = 0 Then
                MsgBox("Having Trouble Sending Setup to the Instrument", vbInformation, " Status...")
            End If


            ' Sounds whether the transfer succeeded or failed.
            Beep()

            Me.Cursor = Cursors.Default
            Me.Enabled = True

        End If

        ' OK is returned in every mode, including after a failed transfer.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
End Class
