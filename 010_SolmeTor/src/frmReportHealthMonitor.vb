' A form that lets the user pick one or more event-master entries from a list and export a
' health-monitor report for them as a PDF, a CSV or a summary CSV. Load fills the list from db, so
' the caller must set db, DS and EventMasterID before showing the form. Each export builds an OR
' filter string from the selected rows and passes it, with db and DS, to a SaverX_PDF report
' routine. It then opens the written file with the shell and offers a retry if that fails. The
' button handlers disable the form during the export and close it afterwards, whatever the
' outcome.
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports System.Drawing.Printing

Public Class frmReportHealthMonitor
    Public db As SaverXDataReader.SaverXEventReaderClass
    Public FileName As String
    ''' <summary>
    ''' Preselects the matching list entry on load. An export overwrites it with the value of the
    ''' first selected entry, even though the report filter covers every selected entry.
    ''' </summary>
    Public EventMasterID As Integer
    ''' <summary>
    ''' Handed unchanged to every report routine alongside the filter.
    ''' </summary>
    Public DS As DataSet
    Public SortOrder As String
    Public AnalysisType As Integer


    Dim Prn As PrintDocument
    Dim CurPrintItem As Integer
    Dim NextRow As Integer
    Dim PageNumber As Integer
    Dim SummaryPageNumber As Integer
    ''' <summary>
    ''' Shared by all three exports and rebuilt from empty at the start of each one, so a previous
    ''' selection never carries over.
    ''' </summary>
    Dim EM_Filter As String = ""

    Private Enum Direction
        P
        N
    End Enum
    Private Enum Lim
        OK
        Stat
        Eng
    End Enum

    Public Sub New()

        Dim lic As String

        InitializeComponent()

        lic = "YOUR-DYNAMICPDF-LICENSE-KEY"
        ' The key is registered once per form instance, before any Document is created or drawn.
        Document.AddLicense(lic)

    End Sub

    Private Sub frmReportBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cds As New DataSet

        cds = db.dbEventMaster_ReadList
        ListBox1.DataSource = cds.Tables(0)
        ListBox1.DisplayMember = "Description"
        ListBox1.ValueMember = "EventMasterID"
        ' Clearing first means that only the entry whose value equals EventMasterID ends up
        ' selected.
        ListBox1.ClearSelected()

        ListBox1.SelectedValue = EventMasterID
        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/EventTable/Menu/FilePrint.htm")

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' The form stays disabled for the whole export. It is enabled again just before it
            ' closes below, whether the export worked, failed or had nothing selected.
            Me.Enabled = False

            If ListBox1.SelectedItems.Count >= 1 Then
                EventMasterID = ListBox1.SelectedValue
                CurPrintItem = 0
                PageNumber = 0
                SummaryPageNumber = 0

                ' The checkbox picks the detailed CSV; otherwise a PDF is produced.
                If cb_CSV.Checked = True Then
                    CSV_Report()
                Else
                    PDF_Report()
                End If

            Else
                MsgBox("No Trips Selected for Report...")
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, , "Print Error")
        End Try
        Me.Enabled = True
        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub PDF_Report()
        Dim myDoc As Document = New Document()
        myDoc.Title = "SolmeTor - Report"
        myDoc.Creator = "SolmeTor"
        myDoc.Author = "Alex Morgan"
        Dim y As Single = 0
        Dim x As Single = 0
        Dim ys As Single = 0
        Dim PageNum As Integer = 1

        Dim lidr As DataRowView

        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        ' The logo is read from an embedded resource. If it is absent, building the Bitmap throws,
        ' and the click handler's Catch reports it.
        Dim Astream As System.IO.Stream = assembly.GetManifestResourceStream("SolmeTor.ALTEMEX-LOGO-LARGE2.png")

        Dim b As New System.Drawing.Bitmap(Astream)
        Dim FC_Image As PageElements.Image = New PageElements.Image(b, 0, 0, 0.42)
        Try

            EM_Filter = ""
            ' Uses the first column of each selected row as the ID. For example, IDs 3 and 7 build
            ' "EventMasterID=3 ", then "EventMasterID=3  OR EventMasterID=7 ", which is finally
            ' wrapped in parentheses.
            For Each lidr In ListBox1.SelectedItems
                If EM_Filter.Length > 0 Then
                    EM_Filter = EM_Filter & " OR "
                End If
                EM_Filter = EM_Filter & "EventMasterID=" & lidr.Item(0) & " "
            Next
            EM_Filter = "(" & EM_Filter & ")"

            ' IsBELMEZA selects which PDF routine fills the document. Both routines receive the
            ' same image, page counter, filter, reader and dataset.
            If IsBELMEZA = False Then
                SaverX_PDF.Report_SimpleHealthMonitor_Gen(myDoc, FC_Image, PageNum, EM_Filter, db, DS)
            Else
                SaverX_PDF.Report_SimpleHealthMonitor_BELMEZA(myDoc, FC_Image, PageNum, EM_Filter, db, DS)
            End If

            ' When nothing was produced, no file is written or opened. The Finally block still
            ' frees the image resources.
            If myDoc.Pages.Count = 0 Then Exit Sub

            myDoc.ViewerPreferences.CenterWindow = True

            Dim ans As Integer
            ' The file path is relative, so the PDF is written to the current working directory.
            ' Draw fails if a viewer holds the file open. Retry repeats both the draw and the
            ' open, and Cancel leaves without opening anything.
            Do
                Try
                    myDoc.Draw("SolmeTor_Report.pdf")
                    Process.Start("SolmeTor_Report.pdf")
                    Exit Do

                Catch ex As Exception
                    ans = MsgBox("A PDF file by this name may already be open in the viewer...", MsgBoxStyle.RetryCancel)
                    If ans = MsgBoxResult.Cancel Then Exit Do
                End Try
            Loop

        Finally
            ' Runs on every exit path, including the early Exit Sub and any exception, which then
            ' propagates to the click handler.
            b.Dispose()
            Astream.Dispose()
        End Try

    End Sub

    Private Sub CSV_Report()
        Dim lidr As DataRowView

        Dim FName As String = "SolmeTor_Report.CSV"
        EM_Filter = ""
        For Each lidr In ListBox1.SelectedItems
            If EM_Filter.Length > 0 Then
                EM_Filter = EM_Filter & " OR "
            End If
            EM_Filter = EM_Filter & "EventMasterID=" & lidr.Item(0) & " "
        Next
        EM_Filter = "(" & EM_Filter & ")"

        ' The file is written once here. The loop below retries only the shell open, not the
        ' write.
        SaverX_PDF.Report_SimpleHealthMonitor_Gen_CSV(FName, EM_Filter, db, DS)

        Dim ans As Integer
        Do
            Try
                Process.Start("SolmeTor_Report.CSV")
                Exit Do

            Catch ex As Exception
                ans = MsgBox("A CSV file by this name may already be open in the viewer...", MsgBoxStyle.RetryCancel)
                If ans = MsgBoxResult.Cancel Then Exit Do
            End Try
        Loop

    End Sub

    Private Sub CSV_ReportSummary()
        Dim lidr As DataRowView

        Dim FName As String = "SolmeTor_ReportSummary.CSV"
        EM_Filter = ""
        For Each lidr In ListBox1.SelectedItems
            If EM_Filter.Length > 0 Then
                EM_Filter = EM_Filter & " OR "
            End If
            EM_Filter = EM_Filter & "EventMasterID=" & lidr.Item(0) & " "
        Next
        EM_Filter = "(" & EM_Filter & ")"

        ' Same flow as CSV_Report, but it calls the summary routine and writes a separately named
        ' file.
        SaverX_PDF.Report_SimpleHealthMonitor_Summary_CSV(FName, EM_Filter, db, DS)

        Dim ans As Integer
        Do
            Try
                Process.Start("SolmeTor_ReportSummary.CSV")
                Exit Do

            Catch ex As Exception
                ans = MsgBox("A CSV file by this name may already be open in the viewer...", MsgBoxStyle.RetryCancel)
                If ans = MsgBoxResult.Cancel Then Exit Do
            End Try
        Loop

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            Me.Enabled = False

            If ListBox1.SelectedItems.Count >= 1 Then
                EventMasterID = ListBox1.SelectedValue
                CurPrintItem = 0
                PageNumber = 0
                SummaryPageNumber = 0

                ' Button3 offers only the summary CSV, regardless of the CSV checkbox.
                CSV_ReportSummary()

            Else
                MsgBox("No Trips Selected for Report...")
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, , "Print Error")
        End Try
        ' As with Button1, the form is re-enabled and closed whether the export ran, failed or had
        ' no selection.
        Me.Enabled = True
        Me.Close()
    End Sub


End Class
