' Lets the user pick one or more event masters from a list and choose report sections, then prints
' or previews them through one PrintDocument. The button handler checks the choice, resets the
' paging fields and starts the print. PrintPage is then called once per page and acts as a state
' machine over the private fields, printing one page per call. For each selected event master in
' turn, it runs the overview, the summary, the multi-view with an optional tilt-light view, and
' the event table with an optional tilt-light table. The fields carry position between PrintPage
' calls, so the click handler and the final page both reset them.
Imports System.Drawing.Printing

Public Class frmPrintDialog
    ''' <summary>
    ''' The form reads these public fields but never sets them, except EventMasterID, which is
    ''' overwritten from the list selection when printing starts.
    ''' </summary>
    Public db As SaverXDataReader.SaverXEventReaderClass
    Public FileName As String
    Public EventMasterID As Integer
    Public DS As DataSet
    Public SortOrder As String
    Public AnalysisType As Integer
    Public XTimeStart As Date
    Public XTimeEnd As Date

    Private Prn As PrintDocument
    ''' <summary>
    ''' Current report stage: 0 overview, 1 summary, 2 multi-view and its tilt-light view, 3 event
    ''' table and its tilt-light table; any other value ends the run.
    ''' </summary>
    Private CurPrintItem As Integer
    ''' <summary>
    ''' Row at which the event table resumes on the next page; the table routines leave it at -1
    ''' when the table is finished.
    ''' </summary>
    Private NextRow As Integer
    ''' <summary>
    ''' Reset at the start and end of a run but not between event masters, so numbering runs on
    ''' across all selected masters.
    ''' </summary>
    Private PageNumber As Integer
    Private SummaryPageNumber As Integer
    ''' <summary>
    ''' Index into ListBox1.SelectedItems of the event master now being printed.
    ''' </summary>
    Private EventMasterNDX As Integer
    ''' <summary>
    ''' Set to -1 when the current event master has no more sections, so PrintPage moves to the next
    ''' selected master.
    ''' </summary>
    Private NextEventMaster As Integer
    ''' <summary>
    ''' Set to 1 while stage 2 or 3 is in its tilt-light phase, so the next PrintPage call prints
    ''' the tilt-light part instead of the ordinary one.
    ''' </summary>
    Private IsTiltChart As Integer
    ''' <summary>
    ''' Assigned only by getTiltLight after the event table finishes, and not cleared when a run
    ''' starts.
    ''' </summary>
    Private hasTiltLight As Boolean

    Private Sub frmPrintDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load up Event Master list
        Dim dsEventData As New DataSet

        dsEventData = db.dbEventMaster_ReadList
        ListBox1.DataSource = dsEventData.Tables(0)
        ListBox1.DisplayMember = "Description"
        ListBox1.ValueMember = "EventMasterID"
        ' Clearing first makes the caller's EventMasterID the only preselected entry, rather than
        ' whatever the data binding selected.
        ListBox1.ClearSelected()
        ListBox1.SelectedValue = EventMasterID

        Me.Help1.HelpNamespace = HelpFile
        Me.Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Me.Help1.SetHelpKeyword(Me, "/Analysis/EventTable/Menu/FilePrint.htm")

        If AnalysisType = 1 Then
            Me.GroupBox1.Enabled = True
        End If

        ' Tilt-light options are offered only when Defaults.DisplayQH_StaticOrientation is on.
        If Defaults.DisplayQH_StaticOrientation Then
            PrintSel_TiltLight_QHView.Visible = True
            PrintSel_TiltLight_Table.Visible = True
        Else
            PrintSel_TiltLight_QHView.Visible = False
            PrintSel_TiltLight_Table.Visible = False
        End If

        PreparePrintDocument(PrintDoc, "Event Report")
    End Sub

    ''' <summary>
    ''' Handles both print (Button1) and preview (Button4); the sender decides which one runs.
    ''' </summary>
    Private Sub PrintButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click, Button1.Click
        Dim rowX As DataRowView
        Dim ok As Boolean

        Try
            ' At least one of the four main sections must be checked; the detail and graph options
            ' only feed the event table, so they do not count on their own.
            ok = False
            'If project is checked then chk row zero - project overview.
            If Me.PrintSel_Overview.Checked = True Then
                ok = True
            End If

            'summary and graphs of vibration data.
            If Me.PrintSel_QHMulti.Checked = True Then
                ok = True
            End If

            If Me.PrintSel_Summary.Checked = True Then
                ok = True
            End If

            'event Table, event details and graphs.
            If Me.PrintSel_EventTable.Checked = True Then
                ok = True
            End If

            If ok = False Then
                MsgBox("Select something to print - from the left column.", MsgBoxStyle.OkOnly, "Print - Selection")
                Exit Sub
            End If

            ' The form stays disabled during printing because PrintPage reads the check boxes live
            ' on every page.
            Me.Enabled = False

            EventMasterNDX = 0
            NextEventMaster = 0
            EventMasterID = CInt(ListBox1.SelectedValue)
            ' The first column of the first selected row becomes the ID, replacing the
            ' SelectedValue read just above; with no selection, indexing SelectedItems throws and
            ' the Catch reports it.
            rowX = ListBox1.SelectedItems(EventMasterNDX)
            EventMasterID = CInt(rowX(0))

            ' Clears paging state left by an earlier run or preview.
            CurPrintItem = 0
            PageNumber = 0
            SummaryPageNumber = 0
            NextRow = 0

            PrintDoc.DefaultPageSettings.Landscape = False
            PreparePrintDocument(PrintDoc, Me.Text)

            If sender Is Button1 Then
                PrintDoc.Print()
            Else
                Using p As New PrintPreviewDialog
                    p.Document = PrintDoc
                    p.ShowDialog()
                End Using
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Print Error")
        End Try
        ' Printing closes the form afterwards, even after an error; preview re-enables it so the
        ' user can change options and try again.
        If sender Is Button1 Then
            Me.Close()
        Else
            Me.Enabled = True
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim PrintSetup As New PrintDialog
        PrintSetup.PrinterSettings = PrintDoc.PrinterSettings
        ' Settings are copied back only on OK, so cancelling leaves the document's printer
        ' unchanged.
        If PrintSetup.ShowDialog = DialogResult.OK Then
            PrintDoc.PrinterSettings = PrintSetup.PrinterSettings
        End If
    End Sub


    ''' <summary>
    ''' Prints exactly one page per call and sets HasMorePages to ask for another.
    ''' </summary>
    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
            Handles PrintDoc.PrintPage

        Dim g As Graphics = e.Graphics
        Dim rc As RectangleF
        Dim AllDone As Boolean
        Dim Printed As Boolean
        Dim rowX As DataRowView

        ' When the clip bounds start left of the negative left margin, the origin is shifted by
        ' the margins; rc is the margin rectangle every print routine draws into.
        If g.VisibleClipBounds.X < -e.MarginBounds.X Then
            g.TranslateTransform(e.MarginBounds.X, e.MarginBounds.Y)
        End If

        rc.X = e.MarginBounds.X
        rc.Y = e.MarginBounds.Y
        rc.Width = e.MarginBounds.Width
        rc.Height = e.MarginBounds.Height

        ' Stages whose box is unchecked fall through to the next stage within the same call, so
        ' the loop ends only when a page is printed or the run is finished.
        Do
            Printed = False
            Select Case (CurPrintItem)

                Case 0
                    If Me.PrintSel_Overview.Checked = True Then
                        Print_ProjectOverview(g, rc, DS, db, EventMasterID, PageNumber)
                        Printed = True
                    End If
                    ' With only the overview chosen, this master is finished after this page.
                    If (Me.PrintSel_Summary.Checked Or Me.PrintSel_QHMulti.Checked Or Me.PrintSel_EventTable.Checked) Then
                        CurPrintItem += 1
                        e.HasMorePages = True
                    Else
                        NextEventMaster = -1
                    End If
                Case 1
                    If Me.PrintSel_Summary.Checked = True Then
                        Print_ProjectSummary(g, rc, DS, db, EventMasterID, Me.VibSum_Avg.Checked, Me.VibSum_UE.Checked, Me.VibSum_LE.Checked, SortOrder, EventSelect1.Checked, EventSelect2.Checked, XTimeStart, XTimeEnd, AnalysisType, SummaryPageNumber, PageNumber, hasTiltLight)
                        Printed = True
                        ' Stage 1 repeats until SummaryPageNumber reaches 2; this method never
                        ' increments it, so leaving the stage depends on what Print_ProjectSummary
                        ' does with the value it is given.
                        If SummaryPageNumber < 2 Then e.HasMorePages = True
                    End If
                    If Not Printed Or SummaryPageNumber >= 2 Then
                        If Me.PrintSel_QHMulti.Checked Or Me.PrintSel_EventTable.Checked Then
                            CurPrintItem += 1
                            e.HasMorePages = True
                        Else
                            NextEventMaster = -1
                        End If
                    End If
                Case 2
                    ' Second pass of stage 2, the tilt-light view page.
                    If IsTiltChart = 1 Then
                        IsTiltChart = 0
                        If hasTiltLight Then
                            If SummaryPageNumber < 3 Then SummaryPageNumber = 3 'skip the tilt light select and view table page
                            Print_ProjectSummary_TiltLight(g, rc, DS, db, EventMasterID, Me.VibSum_Avg.Checked, Me.VibSum_UE.Checked, Me.VibSum_LE.Checked, SortOrder, EventSelect1.Checked, EventSelect2.Checked, XTimeStart, XTimeEnd, AnalysisType, SummaryPageNumber, PageNumber)
                            Printed = True
                        End If
                        ' Either branch above makes this true, so stage 2 always ends after its
                        ' tilt-light pass.
                        If Not Printed Or SummaryPageNumber >= 2 Then
                            If Me.PrintSel_EventTable.Checked Then
                                CurPrintItem += 1
                                e.HasMorePages = True
                            Else
                                NextEventMaster = -1
                            End If
                        End If
                    Else
                        ' Stage 2 uses the same Print_ProjectSummary routine as stage 1, entered
                        ' with SummaryPageNumber set to 2.
                        If Me.PrintSel_QHMulti.Checked Then
                            SummaryPageNumber = 2
                            Print_ProjectSummary(g, rc, DS, db, EventMasterID, Me.VibSum_Avg.Checked, Me.VibSum_UE.Checked, Me.VibSum_LE.Checked, SortOrder, EventSelect1.Checked, EventSelect2.Checked, XTimeStart, XTimeEnd, AnalysisType, SummaryPageNumber, PageNumber, hasTiltLight)
                            Printed = True
                            e.HasMorePages = True
                        End If
                        ' Checking the tilt-light view keeps stage 2 current for one more page,
                        ' the tilt-light pass above.
                        If Me.PrintSel_TiltLight_QHView.Checked Then
                            IsTiltChart = 1
                        End If
                        ' Example: multi-view and event table checked, tilt view unchecked: the
                        ' multi page prints, Printed is True and the next call starts stage 3.
                        If IsTiltChart <> 1 AndAlso (Not Printed Or SummaryPageNumber >= 2) Then
                            If Me.PrintSel_EventTable.Checked Then
                                CurPrintItem += 1
                                e.HasMorePages = True
                            Else
                                NextEventMaster = -1
                            End If
                        End If
                    End If

                Case 3
                    ' Tilt-light table phase, entered only after the ordinary event table finished
                    ' and getTiltLight found data.
                    If IsTiltChart = 1 Then
                        If hasTiltLight Then
                            Print_EventTable_TiltLight(g, rc, DS, db, EventMasterID, SortOrder, Me.EventSelect1.Checked, Me.EventSelect2.Checked, Me.PrintSel_EventDetail.Checked, Me.PrintSel_EventGraph.Checked, AnalysisType, PageNumber, NextRow)
                            Printed = True
                        Else
                            ' Without tilt-light data the phase ends at once, as if the table were
                            ' complete.
                            NextRow = -1
                        End If
                        ' Finishing the tilt-light table moves past the last stage and ends this
                        ' event master.
                        If NextRow = -1 Then
                            IsTiltChart = 0
                            CurPrintItem += 1
                            NextEventMaster = -1
                        Else
                            e.HasMorePages = True
                        End If
                    Else
                        If Me.PrintSel_EventTable.Checked = True Then
                            Print_EventTable(g, rc, DS, db, EventMasterID, SortOrder, Me.EventSelect1.Checked, Me.EventSelect2.Checked, Me.PrintSel_EventDetail.Checked, Me.PrintSel_EventGraph.Checked, AnalysisType, PageNumber, NextRow)
                            Printed = True
                            ' NextRow of -1 means the event table is complete; any other value
                            ' continues the table from that row on the next page.
                            If NextRow = -1 Then
                                If PrintSel_TiltLight_Table.Checked Then
                                    hasTiltLight = getTiltLight(DS, db, EventMasterID, SortOrder, Me.EventSelect1.Checked)
                                    If hasTiltLight Then
                                        ' Restarting at row 0 makes the tilt-light table begin
                                        ' from its first row.
                                        NextRow = 0
                                        IsTiltChart = 1
                                        e.HasMorePages = True
                                    Else
                                        NextEventMaster = -1
                                    End If
                                Else
                                    NextEventMaster = -1
                                End If
                            Else
                                e.HasMorePages = True
                            End If
                        End If
                    End If

                ' Any stage past 3 means the run is finished.
                Case Else
                    AllDone = True
                    Exit Do
            End Select

            If Printed = True Then Exit Do
        Loop

        ' Example: three masters selected and the second just finished: EventMasterNDX goes from 1
        ' to 2, the stage counters reset, and the next page starts that master's overview while
        ' PageNumber keeps counting.
        If NextEventMaster <> 0 Then
            NextEventMaster = 0
            If EventMasterNDX < (ListBox1.SelectedItems.Count - 1) Then
                EventMasterNDX += 1
                rowX = ListBox1.SelectedItems(EventMasterNDX)
                EventMasterID = CInt(rowX(0))
                CurPrintItem = 0
                SummaryPageNumber = 0
                NextRow = 0
                e.HasMorePages = True
            Else
                AllDone = True
            End If
        End If

        ' Restores the starting state, so a later print of the same document, such as one started
        ' from the preview dialog, begins again at the first selected master.
        If AllDone = True Then
            AllDone = False
            CurPrintItem = 0
            NextRow = 0
            PageNumber = 0
            SummaryPageNumber = 0
            EventMasterNDX = 0
            rowX = ListBox1.SelectedItems(EventMasterNDX)
            EventMasterID = CInt(rowX(0))
            NextEventMaster = 0
            e.HasMorePages = False
        End If

    End Sub

End Class
