' Exports the events of one chosen event master to CSV files. The caller must set db, DSin (with
' "Events" and "EventsMasterChannels" tables), AnalysisType and EventMasterID before the form
' loads. Button3 records a target path in FNameLabel, and Button1 filters the events, builds a
' channel bitmask, and loads each event into a UData object. It then passes that data to
' ExportTIME, ExportSRS or ExportPSD, writing either one file or one file per event.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports System.IO
Imports System.Data.SqlClient
Public Class frmExportEvent
    Inherits System.Windows.Forms.Form

    Public db As SaverXDataReader.SaverXEventReaderClass
    Public DSin As DataSet
    Public FileName As String
    Public AnalysisType As Integer
    Public EventMasterID As Integer
    ''' <summary>
    ''' Bitmask of the channels switched on: bit n is set when channel n is on. It is only ORed
    ''' into, never cleared.
    ''' </summary>
    Private DisplayMap As Integer

    Private Sub frmExportEvent_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim ds As New DataSet
        ds = db.dbEventMaster_ReadList
        ListBox1.DataSource = ds.Tables(0)
        ListBox1.DisplayMember = "Description"
        ListBox1.ValueMember = "EventMasterID"
        ' Preselects the list row whose EventMasterID matches the value the caller passed in.
        ListBox1.SelectedValue = EventMasterID
        ' AnalysisType 0 means SRS and 1 means PSD. A value of 2 hides the analysis option, and
        ' any other value leaves the label as designed.
        Select Case AnalysisType
            Case 0
                DataSel_Analysis.Text = "Event SRS"
            Case 1
                DataSel_Analysis.Text = "Event PSD"
            Case 2
                DataSel_Analysis.Visible = False
        End Select
        ' set custom help file
        Help1.HelpNamespace = HelpFile
        ' show the help topic for this form
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/EventTable/Menu/FileExport_Events.htm")
    End Sub

    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
        Try
            Dim dRowView As DataRowView
            Dim eRowView As DataRowView

            Dim fName As String = FNameLabel.Text
            ' With no path chosen, the form beeps, clears DialogResult so the form is not
            ' dismissed, and exits before disabling itself.
            If fName = "" Then
                Beep()
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            Else
                Enabled = False
            End If

            ' The list selection replaces the EventMasterID supplied by the caller.
            EventMasterID = CInt(ListBox1.SelectedValue)
            Dim DBName As String = db.DBName
            Dim fName2 As String
            Dim EventID As Integer
            Dim TriggerType As Integer
            Dim EventProgressCount As Integer
            Dim EventCount As Long


            Dim EventView As DataView
            Dim ExportEventCriteria As String
            Dim ExportEventMasterChannelsView As DataView
            Dim ExportEventMasterCriteria As String
            Dim UD As UDataClass.UData
            Dim fMode As FileMode
            Dim EventTitle As String = ""
            Dim EventHeaderString As String = ""

            EventView = New DataView
            EventView.Table = DSin.Tables("Events")
            ExportEventCriteria = "EventMasterID = " & EventMasterID
            If EventSelect1.Checked = True Then
                ExportEventCriteria = ExportEventCriteria & " AND Summary = TRUE "
            End If
            If EventSelect2.Checked = True Then
                ' The + is evaluated before the &, so AnalysisType 1 (PSD) gives
                ' "EventClassificationID = 2".
                ExportEventCriteria = ExportEventCriteria & " AND EventClassificationID = " & AnalysisType + 1
            End If
            EventView.RowFilter = ExportEventCriteria

            ExportEventMasterChannelsView = New DataView
            ExportEventMasterChannelsView.Table = DSin.Tables("EventsMasterChannels")
            ExportEventMasterChannelsView.RowFilter = "EventMasterID=" & EventMasterID
            For Each eRowView In ExportEventMasterChannelsView
                If eRowView("ChanOnOff") <> False Then
                    ' 2 ^ Channel is a Double that converts implicitly under Option Strict Off.
                    ' For example, with channels 0 and 3 on, the map is 1 Or 8 = 9.
                    DisplayMap = DisplayMap Or 2 ^ eRowView("Channel")
                End If
            Next

            UD = New UDataClass.UData
            EventProgressCount = 0
            ' In single-file mode, the first event creates or overwrites the file and later events
            ' append to it. In per-event mode, every event gets its own name, so Create is kept.
            fMode = FileMode.Create
            ProgressBar1.Visible = True
            EventCount = 0
            For Each dRowView In EventView
                EventProgressCount = EventProgressCount + 1
                fName2 = fName ' reset file name
                If SingleFile.Checked Then
                    If EventProgressCount > 1 Then
                        fMode = FileMode.Append
                    End If
                End If ' otherwise each record has its own file name suffix
                EventID = dRowView("EventID")
                TriggerType = dRowView("TriggerMethodID")
                If TriggerType = 0 Then
                    EventTitle = "Signal "
                Else
                    EventTitle = "Timer "
                End If
                EventTitle = EventTitle & dRowView("TriggerNumber")
                If SingleFile.Checked = False Then
                    ' Every ".csv" in the path becomes "_" before the title is added. For example,
                    ' "run.csv" with timer trigger 5 becomes "run_Timer 5.csv".
                    fName2 = fName2.Replace(".csv", "_") & EventTitle & ".csv"
                End If
                ' As used below, the loaded UD holds time data in Group(1), PSD in Group(3) and
                ' SRS in Group(4).
                LoadEventData(EventID, UD, False, db)
                If ExtHeader.Checked Then
                    EventHeaderString = "Event Time: " & dRowView("EventTime") & vbNewLine
                    ' The rate is the reciprocal of the sample spacing, so an XSpacing of 0.001
                    ' gives 1000 Hz.
                    EventHeaderString = EventHeaderString & "Sample Rate (Hz): " & 1 / UD.Group(1).XSpacing & vbNewLine
                    EventHeaderString = EventHeaderString & "Sample Size: " & UD.Group(1).DataLength & vbNewLine
                    EventHeaderString = EventHeaderString & "Temperature (C): " & Format(dRowView("Temperature"), "f1") & vbNewLine
                    EventHeaderString = EventHeaderString & "RH (%): " & Format(dRowView("RH"), "f1") & vbNewLine
                End If
                ' The header string is built only when ExtHeader is checked; otherwise ExportTIME
                ' receives an empty string.
                If DataSel_Time.Checked = True Then
                    ExportTIME(DisplayMap, UD.Group(1), fName2, fMode, DBName, EventTitle, EventHeaderString)
                End If

                If DataSel_Analysis.Checked Then
                    Select Case AnalysisType
                        Case 0 ' srs
                            ExportSRS(DisplayMap, UD.Group(4), fName2, fMode, DBName, EventTitle)
                        Case 1 ' psd
                            ExportPSD(DisplayMap, UD.Group(3), fName2, fMode, DBName, EventTitle)
                    End Select
                End If

                ' The percentage is converted implicitly to the bar's integer value. For example,
                ' event 3 of 4 gives 75.
                ProgressBar1.Value = EventProgressCount / EventView.Count * 100
            Next
        Catch ex As Exception
            ' Any exception ends the whole loop, and files already written for earlier events are
            ' left as they are.
            MsgBox(ex.ToString, , "Export Error")
        End Try
        ' This runs after both success and error, so the form always re-enables and closes after
        ' an attempt that passed the path check.
        Enabled = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button3.Click
        ' Picking a file only records its path; nothing is written until Button1 is clicked.
        Dim FileDialog As New SaveFileDialog
        FileDialog.RestoreDirectory = True
        FileDialog.InitialDirectory = PathDataStore
        FileDialog.ValidateNames = True
        FileDialog.OverwritePrompt = True
        FileDialog.AddExtension = True
        FileDialog.DefaultExt = "csv"
        FileDialog.Filter = "Export to CSV files (*.csv)|*.csv"
        If FileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FNameLabel.Text = FileDialog.FileName
        End If
    End Sub

    Private Sub DataSel_Time_CheckedChanged(sender As Object, e As EventArgs) Handles DataSel_Time.CheckedChanged
        ' The extended header is only used by the time export, so it can only be chosen while time
        ' data is selected.
        ExtHeader.Enabled = DataSel_Time.Checked
    End Sub
End Class
