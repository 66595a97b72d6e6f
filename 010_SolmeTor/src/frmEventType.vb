''' <summary>
''' Tools > Event Type > Set To: gives every event of trip EventMasterID that has the chosen
''' classification (or any) another classification.
''' </summary>
Public Class frmEventType

    Public EventMasterID As Integer
    Public DB As SaverXDataReader.SaverXEventReaderClass

    Dim DS As DataSet

    Private Sub frmEventType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DS = DB.ReadEventTable(False)
        CB_From.Items.Add("(Any)")
        For Each R As DataRow In DS.Tables("EventClassifications").Rows
            CB_From.Items.Add(R("EventClassification"))
            CB_To.Items.Add(R("EventClassification"))
        Next
        CB_From.SelectedIndex = 0
        CB_To.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Returns the number of events changed. FromID -1 takes every event of the trip.
    ''' </summary>
    Public Function SetEventType(ByVal FromID As Integer, ByVal ToID As Byte) As Integer
        Dim Cnt As Integer = 0
        Dim DV As New DataView(DB.dbEvent_ReadTable(False))
        DV.RowFilter = "EventMasterID = " & EventMasterID
        If FromID >= 0 Then DV.RowFilter &= " AND EventClassificationID = " & FromID
        For Each R As DataRowView In DV
            DB.dbEvent_UpdateEventClassification(R("EventID"), ToID)
            Cnt += 1
        Next
        Return Cnt
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim FromID As Integer = -1
        ' List positions follow the rows of EventClassifications; "(Any)" comes first in CB_From.
        If CB_From.SelectedIndex > 0 Then FromID = DS.Tables("EventClassifications").Rows(CB_From.SelectedIndex - 1)("EventClassificationID")
        Dim ToID As Byte = DS.Tables("EventClassifications").Rows(CB_To.SelectedIndex)("EventClassificationID")

        Me.Cursor = Cursors.WaitCursor
        Dim Cnt As Integer = SetEventType(FromID, ToID)
        If TypeOf Me.Owner Is frmEventTable Then DirectCast(Me.Owner, frmEventTable).SyncSummary()
        Me.Cursor = Cursors.Default
        MsgBox("Records updated: " & Cnt)
    End Sub

End Class
