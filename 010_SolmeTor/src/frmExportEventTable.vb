''' <summary>
''' Lets the user export an event table to a CSV file. The caller fills the public fields (DataSet,
''' header, analysis type, event master ID and the TempRH flag) before showing the form. Load adapts
''' the controls for Temperature/RH mode. Button3 puts the chosen path into FNameLabel. Button1
''' reads that path and the checkbox states, and passes them to one of three export routines.
''' </summary>
Public Class frmExportEventTable
    Public DSin As DataSet
    Public HeaderName As String
    Public AnalysisType As Integer
    Public EventMasterID As Integer

    ''' <summary>
    ''' Load reads this flag, so it must be set before the form loads. When True, both event
    ''' selections are cleared, the flat-table option is hidden, and the TempRH export is always
    ''' used.
    ''' </summary>
    Public Export_TempRH As Boolean = False

    Private Sub frmExportEventTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Export_TempRH = True Then
            Me.Text = Me.Text & " - Temperature / RH"
            Me.EventSelect1.Checked = False
            Me.EventSelect2.Checked = False
            Me.CB_FlatTable.Visible = False
        End If

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/EventTable/Menu/FileExport_EventTable.htm")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim FN As String = FNameLabel.Text

        ' With no file chosen, DialogResult is reset to None so that a modal dialog stays open.
        If FN = "" Then
            Beep()
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        ' The form is disabled to block repeated clicks. It is never re-enabled, because the form
        ' closes after the export whether it succeeded or failed.
        Me.Enabled = False

        Try

            If Me.Export_TempRH = False Then
                ' An unchecked flat-table box gives the top-level layout and a checked one gives
                ' the per-channel layout.
                If Me.CB_FlatTable.Checked = False Then
                    Call ExportEventTable_TopLevel(DSin, EventMasterID, FN, HeaderName, EventSelect1.Checked, EventSelect2.Checked, AnalysisType, Me.CB_Time.Checked, Me.CB_Units.Checked)
                Else
                    Call ExportEventTable_PerChannel(DSin, EventMasterID, FN, HeaderName, EventSelect1.Checked, EventSelect2.Checked, AnalysisType, Me.CB_Time.Checked, Me.CB_Units.Checked)
                End If
            Else
                Call ExportEventTable_TopLevel_TempRH(DSin, EventMasterID, FN, HeaderName, EventSelect1.Checked, EventSelect2.Checked, AnalysisType, Me.CB_Time.Checked, Me.CB_Units.Checked)
            End If

        Catch ex As Exception
            ' The full exception is shown and then swallowed, so the form still closes.
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "Export Error")
        End Try

        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim saveFile1 As New System.Windows.Forms.SaveFileDialog()

        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        saveFile1.RestoreDirectory = True
        saveFile1.InitialDirectory = PathDataStore
        saveFile1.ValidateNames = True
        saveFile1.OverwritePrompt = True
        saveFile1.AddExtension = True
        saveFile1.DefaultExt = "csv"
        saveFile1.Filter = "Export to CSV files (*.csv)|*.csv"


        If saveFile1.ShowDialog() = DialogResult.OK Then
            FNameLabel.Text = saveFile1.FileName
        End If
    End Sub
End Class
