' Lets the user pick one or more trips and a set of report sections, then writes a PDF and opens
' it. On load the trip list is bound to event master records, and a checkbox tree gets one node
' per section. Button1 resets the counters and calls PDF_Report, which asks for an output folder,
' builds an OR filter from the selected IDs and hands one shared document, logo image, page
' counter, filter, db and DS to each checked section in tree order. The form closes whatever the
' outcome.
Imports SaverXDataReader 'SaverXEventReaderClass
Imports System.Drawing.Printing 'PrintDocument
Imports ceTe.DynamicPDF 'Document, Image

Public Class frmReportBuilder
    Inherits System.Windows.Forms.Form

    Dim CurPrintItem As Integer
    Dim NextRow As Integer
    Dim PageNumber As Integer
    Dim SummaryPageNumber As Integer
    Dim EM_Filter As String = ""
    ''' <summary>
    ''' The caller must set db before the form loads, because Load reads the trip list through it;
    ''' DS is passed unchanged to every report section.
    ''' </summary>
    Public db As SaverXEventReaderClass 'Global Database Access interface
    Public FileName As String 'File to save Report as
    Public EventMasterID As Integer
    Public DS As DataSet
    Public SortOrder As String
    Public AnalysisType As Integer

    Dim Prn As PrintDocument

    Private Sub frmReportBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dt As New DataSet

        dt = db.dbEventMaster_ReadList
        ListBox1.DataSource = dt.Tables(0)
        ListBox1.DisplayMember = "Description"
        ListBox1.ValueMember = "EventMasterID"
        ListBox1.ClearSelected()
        ' Preselects the trip the caller passed in, so a single-trip report needs no extra click.
        ListBox1.SelectedValue = EventMasterID

        ' PDF_Report tests these nodes by index (0 to 6), so inserting or reordering them here
        ' changes which section each checkbox runs.
        TreeView1.CheckBoxes = True
        TreeView1.Nodes.Add("Quick Ranges")
        TreeView1.Nodes.Add("Impact Intensity")
        TreeView1.Nodes.Add("Impact Orientation")
        TreeView1.Nodes.Add("Vibration Orientation")
        TreeView1.Nodes.Add("Vibration Intensity")
        TreeView1.Nodes.Add("Drop Height / Orientation")
        TreeView1.Nodes.Add("Source Data")

        Help1.HelpNamespace() = SaverX_Module1.HelpFile

        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/EventTable/Menu/FilePrint.htm")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Report data for selected event master record....
        Try
            ' Enabled again just before the form closes at the end of this handler.
            Me.Enabled = False
            ' SelectedValue gives only the first selected trip; PDF_Report reads every selected
            ' item when it builds the filter.
            If ListBox1.SelectedItems.Count >= 1 Then
                EventMasterID = ListBox1.SelectedValue
                CurPrintItem = 0 'start of report
                PageNumber = 0
                SummaryPageNumber = 0
                PDF_Report()
            Else
                MsgBox("No Trips Selected for Report...")
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Print Error")
        End Try
        Me.Enabled = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub PDF_Report()
        Dim path As String = ""
        Dim newf As New FolderBrowserDialog
        ' The folder browser opens in the database's folder; cancelling closes the form without
        ' building anything.
        newf.SelectedPath = System.IO.Path.GetDirectoryName(db.DBName)
        Dim rv As DialogResult = newf.ShowDialog()
        If rv = Windows.Forms.DialogResult.OK Then
            path = newf.SelectedPath
        Else
            Me.Close()
            Exit Sub
        End If
        ' A trailing separator is needed so the file name can be appended directly.
        If path.EndsWith(IO.Path.DirectorySeparatorChar) = False Then path &= IO.Path.DirectorySeparatorChar

        Dim doc As New ceTe.DynamicPDF.Document
        With doc
            .Title = "SolmeTor - Report"
            .Creator = "SolmeTor"
            .Author = "Pat Example"
        End With

        Dim vertPos As Single = 0
        Dim pagePos As Single = 0
        Dim imgy As Single = 0

        Dim pageNo As Integer = 1

        'Get Company Logo...
        Dim rscAssembly As Reflection.Assembly
        Dim CB_Strm As IO.Stream
        Dim b As Bitmap
        rscAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        CB_Strm = rscAssembly.GetManifestResourceStream("SolmeTor.ALTEMEX-LOGO-LARGE2.png")
        b = New Bitmap(CB_Strm)
        ' The single logo image is passed to every section.
        Dim img As New ceTe.DynamicPDF.PageElements.Image(b, 0, 0, 0.42)
        Try


            'Build the Event Master Filter String
            Dim vrow As DataRowView
            EM_Filter = ""
            For Each vrow In ListBox1.SelectedItems
                If EM_Filter.Length > 0 Then EM_Filter &= " OR "
                EM_Filter = EM_Filter & "EventMasterID=" & vrow.Item(0) & " "
            Next
            EM_Filter = "(" & EM_Filter & ")"

            'Call the Report Sections...
            If TreeView1.Nodes(0).Checked = True Then SaverX_PDF.Report_QuickReport(doc, img, pageNo, EM_Filter, db, DS)

            If TreeView1.Nodes(1).Checked = True Then SaverX_PDF.Report_Shock(doc, img, pageNo, EM_Filter, db, DS)

            If TreeView1.Nodes(2).Checked = True Then SaverX_PDF.Report_ImpactDir(doc, img, pageNo, EM_Filter, db, DS)

            If TreeView1.Nodes(3).Checked = True Then SaverX_PDF.Report_VibDir(doc, img, pageNo, EM_Filter, db, DS)

            If TreeView1.Nodes(4).Checked = True Then

                'Get the CPS Search Criteria...
                Dim CPS_Search As Single = 50.0
                ' The intensity threshold starts at 50 and the dialog may change it. Cancelling
                ' closes the form and exits before drawing, so any sections already added are
                ' dropped; the Finally block still releases the logo.
                Dim f As New frm_VibIntenisty
                f.CPS_Search = CPS_Search
                f.ShowDialog()
                CPS_Search = f.CPS_Search
                If f.DialogResult = Windows.Forms.DialogResult.OK Then
                    SaverX_PDF.Report_VibIntensity(doc, img, pageNo, EM_Filter, db, DS, path, CPS_Search)
                Else
                    Me.Close()
                    Exit Sub
                End If
            End If

            If TreeView1.Nodes(5).Checked = True Then SaverX_PDF.Report_DropDir(doc, img, pageNo, EM_Filter, db, DS)

            If TreeView1.Nodes(6).Checked = True Then SaverX_PDF.Report_SourceData(doc, img, pageNo, EM_Filter, db, DS)

            'Show the Document in a PDF Document Viewer
            If doc.Pages.Count = 0 Then Exit Sub 'No Pages selected....
            doc.ViewerPreferences.CenterWindow = True
TryAgain:
            ' Drawing fails if the viewer still holds the previous file open. Retry jumps back to
            ' TryAgain and draws again, while Cancel leaves without opening anything.
            Try
                doc.Draw(path & "SolmeTor_Report.pdf")
                System.Diagnostics.Process.Start(path & "SolmeTor_Report.pdf")
            Catch ex As System.Exception
                Dim msg As Integer
                msg = MsgBox("A PDF file by this name may already be open in the viewer...", MsgBoxStyle.RetryCancel)
                If msg = MsgBoxResult.Retry Then GoTo TryAgain
            End Try
        Finally
            ' The bitmap and resource stream are released on every exit path, including the early
            ' Exit Sub returns inside the Try.
            b.Dispose()
            CB_Strm.Dispose()
        End Try
    End Sub

End Class
