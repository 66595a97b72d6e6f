''' <summary>
''' Tools > Event Type > Reset Classification: classifies every event of trip EventMasterID again
''' from its stored results, as the import did, in the database and in DS.
''' </summary>
Public Class frmEventTypeReset

    Public EventMasterID As Integer
    Public DB As SaverXDataReader.SaverXEventReaderClass
    Public DS As DataSet

    ''' <summary>
    ''' Returns the number of events classified.
    ''' </summary>
    Public Function ResetEventTypes() As Integer
        Dim TM As Byte
        Dim ChanResults(0) As SaverXDataReader.SaverXEventDetailChanResults
        Dim VibResults(0) As SaverXDataReader.SaverXEventDetailVibResults
        Dim DropResults As SaverXDataReader.SaverXEventDropHtResults
        Dim Is200FS As Integer = DS.Tables("EventsMaster").Rows.Find(EventMasterID)("Is200FS")
        Dim Cls As Byte
        Dim Cnt As Integer = 0

        For Each R As DataRow In DS.Tables("Events").Select("EventMasterID = " & EventMasterID)
            DB.dbEventDetail_ALL_Read(R("EventID"), TM, ChanResults, VibResults, DropResults)
            Cls = Analysis_EventClassification(ChanResults, VibResults, DropResults, Is200FS)
            DB.dbEvent_UpdateEventClassification(R("EventID"), Cls)
            R("EventClassificationID") = Cls
            Cnt += 1
        Next
        Return Cnt
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        Dim Cnt As Integer = ResetEventTypes()
        If TypeOf Me.Owner Is frmEventTable Then DirectCast(Me.Owner, frmEventTable).SyncSummary()
        Me.Cursor = Cursors.Default
        MsgBox("Records updated: " & Cnt)
        Me.Close()
    End Sub

End Class
