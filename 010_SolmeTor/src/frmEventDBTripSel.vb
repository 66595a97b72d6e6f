''' <summary>
''' Lets the user pick one event master record from an event database and returns its ID to the
''' caller. The caller sets DBName and DB before showing the form, because Load reads both. OK
''' stores the selected ID in EventMasterID and closes with DialogResult.OK; Cancel closes without
''' changing it.
''' </summary>
Public Class frmEventDBTripSel
    Public DBName As String
    Public DB As SaverXDataReader.SaverXEventReaderClass
    Public EventMasterID As Integer

    Private Sub frmEventDBTripSel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblEventDB.Text = DBName
        ' Load Event Master ListBox (item of trip to remove)
        Dim ds As New DataSet
        ds = DB.dbEventMaster_ReadList

        ' The first table of the returned DataSet must have Description and EventMasterID columns
        ' for this binding.
        ListBox1.DataSource = ds.Tables(0)
        ListBox1.DisplayMember = "Description"
        ListBox1.ValueMember = "EventMasterID"

        Help1.HelpNamespace = SaverX_Module1.HelpFile
        Help1.SetHelpNavigator(Me, Windows.Forms.HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Utilities/Utility_RemoveTrip.htm")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ListBox1.SelectedValue IsNot Nothing Then
            ' DirectCast works only if the bound EventMasterID value is a boxed Integer.
            EventMasterID = DirectCast(ListBox1.SelectedValue, Integer)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            Beep()
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
