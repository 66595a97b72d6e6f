' Marks events as included in or excluded from a summary, either with SQL UPDATE statements or by
' finding each event's strongest vibration axis in memory. Load fills the event master list
' through db and preselects EventMasterID. DecodeSelEventMaster, DecodeSelTriggerMethod and
' DecodeEventType build the WHERE fragments that the button handlers share. After each update,
' SyncSummaryTable asks the owning event table form to refresh. db must be set before the form
' loads, and DS must hold an Events table with the EventsDetailVib relation before Run is pressed.
Imports SaverXDataReader
Imports SaverXDataReader.SaverXEventReaderClass

Public Class frmSummarySelectByVibOrient
    Public db As SaverXEventReaderClass
    Public DS As DataSet
    Public EventMasterID As Integer

    Private ValueTypeSelected As Integer
    Private DT As DataTable
    Private SQLc As String = ""
    Private tmpImpactD As String = ""

    Private Sub frmSummarySelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.Items.Add("Select")
        ComboBox1.Items.Add("De-Select")
        ComboBox1.SelectedIndex = 0

        Dim dsMaster As DataSet = New DataSet
        dsMaster = db.dbEventMaster_ReadList()
        ListBox1.DataSource = dsMaster.Tables(0)
        ListBox1.DisplayMember = "Description"
        ListBox1.ValueMember = "EventMasterID"
        If ListBox1.Items.Count > 0 Then
            ListBox1.ClearSelected()
            ' ClearSelected runs first so that only the master passed in by the caller ends up
            ' selected, not the list's default first item.
            ListBox1.SelectedValue = EventMasterID
        End If

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/EventTable/Menu/SummarySelector.htm")
    End Sub
    ''' <summary>
    ''' The Summary value comes from ComboBox1: index 0 ("Select") gives TRUE and index 1 gives
    ''' FALSE, combined with the master and trigger filters.
    ''' </summary>
    Private Function Decode_MainSQL() As String
        Dim tmp As String = "UPDATE Events "
        tmp &= "Set Events.Summary=" & DecodeSel_DeSel()
        tmp = tmp & " WHERE " & DecodeSelEventMaster() & " AND " & DecodeSelTriggerMethod()
        Return tmp
    End Function
    Private Function DecodeSel_DeSel() As String
        Dim tmp As String = ""
        Select Case ComboBox1.SelectedIndex
            Case 0 : tmp = "TRUE"
            Case 1 : tmp = "FALSE"
        End Select
        Return tmp
    End Function
    ''' <summary>
    ''' Builds a bracketed OR of trigger methods, e.g. both boxes checked gives " (TriggerMethodID=0
    ''' OR TriggerMethodID=1) ".
    ''' </summary>
    Private Function DecodeSelTriggerMethod() As String
        Dim tmp As String = " ("
        If CheckBox1.Checked = True Then
            tmp &= "TriggerMethodID=0"
        End If
        If CheckBox2.Checked = True Then
            If CheckBox1.Checked = True Then
                tmp &= " OR "
            End If
            tmp &= "TriggerMethodID=1"
        End If
        ' With neither box checked, the clause becomes "1=0", so the statement matches no rows
        ' rather than every row.
        If tmp = " (" Then tmp &= "1=0"
        tmp &= ") "

        Return tmp
    End Function
    Private Function DecodeSelEventMaster() As String
        Dim Curr As DataRowView
        Dim tmp As String

        'decode event master
        tmp = " ("
        Dim icnt As Integer
        ' Item(0) reads the first column of each bound master row as the id value.
        For Each Curr In ListBox1.SelectedItems
            icnt += 1
            tmp &= "EventMasterID=" & Curr.Item(0) & " "

            ' " OR " goes after every item except the last, e.g. masters 4 and 7 give "
            ' (EventMasterID=4  OR EventMasterID=7 ) ".
            If icnt >= 1 And icnt < ListBox1.SelectedItems.Count Then
                tmp &= " OR "
            End If
        Next
        ' An empty selection yields "1=0", which limits the update to nothing.
        If icnt = 0 Then tmp &= "1=0"
        tmp &= ") "
        Return tmp
    End Function
    Private Function DecodeEventType() As String
        Dim tmp As String = ""
        ' The fragment carries its own leading AND, so it can be appended straight after the
        ' trigger clause or left empty.
        If CheckBox_VibOnly.Checked = True Then
            tmp = " AND (EventClassificationID=2) "
        End If
        Return tmp
    End Function
    Private Sub Btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Close.Click
        Me.Close()
    End Sub

    Private Sub btn_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelectAll.Click
        Dim SQL As String = ""

        SQL = "UPDATE Events Set Summary=TRUE WHERE "
        SQL &= DecodeSelEventMaster() & " AND " & DecodeSelTriggerMethod()

        RunSQLCommand(SQL)
    End Sub

    Private Sub btn_DeSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DeSelectAll.Click
        Dim SQL As String = ""

        SQL = "UPDATE Events Set Summary=FALSE WHERE "
        SQL &= DecodeSelEventMaster() & " AND " & DecodeSelTriggerMethod()

        RunSQLCommand(SQL)
    End Sub

    Private Sub Btn_Run_VibOrient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Run.Click
        Dim dr As DataRow
        Dim dr2 As DataRow
        Dim tbl As DataTable

        Dim Value As Single
        Dim filterStr As String
        Dim Found As Boolean
        Dim channel As Integer
        Dim vd As DataView
        Dim VibEvents() As DataRow
        Dim ev As DataRow
        Dim drv As DataRowView

        ' The same fragments serve as a DataView RowFilter here, so their syntax must stay valid
        ' both as SQL and as DataView expressions.
        filterStr = DecodeSelEventMaster() & " AND " & DecodeSelTriggerMethod() & DecodeEventType()
        'get summary events
        vd = New DataView(DS.Tables("Events"))
        vd.RowFilter = filterStr

        tbl = New DataTable
        tbl.Namespace = "VibSummary"
        tbl.Columns.Add(New DataColumn("EventID", GetType(Integer)))
        tbl.Columns.Add(New DataColumn("Channel", GetType(Integer)))
        tbl.Columns.Add(New DataColumn("GRMS", GetType(Single)))

        For Each drv In vd
            ' Rows.Find requires a primary key on the Events table. Detail rows are reached
            ' through the EventsDetailVib relation.
            ev = DS.Tables("Events").Rows.Find(drv.Item("EventID"))
            VibEvents = ev.GetChildRows("EventsDetailVib")

            channel = 0
            Value = 0.0
            ' Keeps the channel from 1 to 3 with the highest GRMS. Because of >=, a later row wins
            ' a tie, e.g. GRMS 0.2, 0.5, 0.5 on channels 1, 2, 3 gives channel 3 at 0.5.
            For Each dr2 In VibEvents
                If dr2.Item("Channel") >= 1 And dr2.Item("Channel") <= 3 Then
                    If dr2.Item("GRMS") >= Value Then
                        channel = dr2.Item("Channel")
                        Value = dr2.Item("GRMS")
                    End If
                End If
            Next

            ' Channel stays 0 when no detail row has a channel from 1 to 3, and such events are
            ' skipped.
            If channel > 0 Then
                tbl.Rows.Add(drv.Item("EventID"), channel, Value)
            End If
        Next

        Dim icnt As Integer = 0
        Found = False
        ' Each row holds one channel, so at most one checkbox matches and icnt counts events
        ' rather than updates. This path only sets Summary to True and never clears it.
        For Each dr In tbl.Rows
            Found = False
            If CheckBox_VibOR_TopBot.Checked = True And dr.Item("Channel") = 3 Then
                'update event table
                db.dbEvent_UpdateSummary(dr.Item("EventID"), True)
                Found = True
            End If
            If CheckBox_VibOR_FrontBack.Checked = True And dr.Item("Channel") = 2 Then
                'update event table
                db.dbEvent_UpdateSummary(dr.Item("EventID"), True)
                Found = True
            End If
            If CheckBox_VibOR_LeftRight.Checked = True And dr.Item("Channel") = 1 Then
                'update event table
                db.dbEvent_UpdateSummary(dr.Item("EventID"), True)
                Found = True
            End If

            If Found = True Then icnt += 1
        Next

        SyncSummaryTable()

        MsgBox("Records updated: " & icnt)
    End Sub
    Private Sub RunSQLCommand(ByVal SQL As String)
        Dim icnt As Integer
        icnt = db.dbRunNonQuerySQL(SQL)

        ' DoEvents lets pending window messages run before the owner refreshes.
        Application.DoEvents()

        SyncSummaryTable()

        MsgBox("Records updated: " & icnt)
    End Sub
    ''' <summary>
    ''' Refreshes only when the owner is a frmEventTable; with any other owner or none, nothing
    ''' happens.
    ''' </summary>
    Private Sub SyncSummaryTable()
        Dim ev As frmEventTable
        Dim Found As Boolean
        Dim O As Form
        Found = False
        O = Me.Owner

        If TypeOf O Is frmEventTable Then
            ev = DirectCast(O, frmEventTable)
            ev.SyncSummary()
        End If
    End Sub

    ''' <summary>
    ''' Runs only when SQLc holds an extra condition. Decode_MainSQL ends in ") ", so "AND ("
    ''' follows after a space.
    ''' </summary>
    Private Sub btnRunSQL_Click(ByVal sender As Object, ByVal e As EventArgs)
        If SQLc <> "" Then
            Dim sql As String = Decode_MainSQL()

            RunSQLCommand(sql & "AND (" & SQLc & ")")

        End If
    End Sub
    ''' <summary>
    ''' Shared by all three orientation boxes: Run stays enabled only while at least one axis is
    ''' checked.
    ''' </summary>
    Private Sub CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_VibOR_LeftRight.CheckedChanged, CheckBox_VibOR_FrontBack.CheckedChanged, CheckBox_VibOR_TopBot.CheckedChanged
        If CheckBox_VibOR_TopBot.Checked = True Or CheckBox_VibOR_FrontBack.Checked Or CheckBox_VibOR_LeftRight.Checked = True Then
            btn_Run.Enabled = True
        Else
            btn_Run.Enabled = False
        End If
    End Sub
End Class
