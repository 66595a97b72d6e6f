' Marks or unmarks events for the summary by building and running SQL UPDATE statements that set
' Events.Summary. Each Add button appends one parenthesised clause to the SQLc criteria string,
' joined with AND. DisplaySQL previews the full statement that Decode_MainSQL builds from the
' event-master list, the trigger-method boxes and the Select/De-Select choice. btnRunSQL runs that
' statement, while Button1 and Button2 ignore the accumulated criteria. Every statement goes
' through RunSQLCommand, which executes it, asks an owning frmEventTable to resync and reports the
' row count.
Imports SaverXDataReader

Public Class frmSummarySelect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " VARS "
    ''' <summary>
    ''' XTimeStart and XTimeEnd seed the two time pickers on load. The caller must also set db and
    ''' EventMasterID before the form is shown, because Load reads the event-master list from db and
    ''' preselects that ID.
    ''' </summary>
    Public XTimeStart As DateTime
    Public XTimeEnd As DateTime
    Public db As SaverXEventReaderClass
    Public EventMasterID As Integer
    ''' <summary>
    ''' Holds the Tag (0 to 5) of the radio button last handled by RadioButton_CheckedChanged.
    ''' Btn_Add_Level uses it to choose the column and the unit conversion.
    ''' </summary>
    Private ValueTypeSelected As Integer
    Private DT As DataTable
#End Region

#Region " CODE "
    Private Sub frmSummarySelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As New DataSet


        ComboBox1.Items.Add("Select")
        ComboBox1.Items.Add("De-Select")

        ComboBox2.Items.Add("Greater than or Equal to")
        ComboBox2.Items.Add("Less than or Equal to")

        ' Index 0 of ComboBox1 maps to TRUE in DecodeSel_DeSel, and index 0 of ComboBox2 maps to
        ' ">=" in Btn_Add_Level.
        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0

        ' If this changes the button's state, it raises RadioButton_CheckedChanged, which sets the
        ' initial unit label, the step size and ValueTypeSelected.
        RadioButton1.Checked = True

        DateTimePicker1.Value = XTimeStart
        DateTimePicker2.Value = XTimeEnd

        Label6.Text = U.Units(8).Label
        Label7.Text = U.Units(8).Label

        ds = db.dbEventMaster_ReadList

        ListBox1.DataSource = ds.Tables(0)
        ListBox1.DisplayMember = "Description"
        ListBox1.ValueMember = "EventMasterID"

        ' Clearing first means only the caller's EventMasterID is selected, rather than any row
        ' picked by the data binding.
        If ListBox1.Items.Count > 0 Then
            ListBox1.ClearSelected()
            ListBox1.SelectedValue = EventMasterID
        End If

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/EventTable/Menu/SummarySelector.htm")

    End Sub

    ''' <summary>
    ''' The sender's Tag picks the quantity: the unit label shown in lblUnit and the NumericUpDown1
    ''' step follow that quantity's unit. Case 2 reuses unit 0's label with " rms" appended.
    ''' </summary>
    Private Sub RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles RadioButton6.CheckedChanged, RadioButton5.CheckedChanged, RadioButton4.CheckedChanged, RadioButton3.CheckedChanged, RadioButton2.CheckedChanged, RadioButton1.CheckedChanged
        Dim strLabel As String = ""
        Dim m_Tag As Integer = sender.tag
        ValueTypeSelected = m_Tag

        Select Case m_Tag
            Case 0
                strLabel = U.Units(0).Label
                NumericUpDown1.Increment = 0.5
            Case 1
                strLabel = U.Units(1).Label
                NumericUpDown1.Increment = 1
            Case 2
                strLabel = U.Units(0).Label & " rms"
                NumericUpDown1.Increment = 0.01
            Case 3
                strLabel = U.Units(2).Label
                NumericUpDown1.Increment = 1
            Case 4
                strLabel = U.Units(6).Label
                NumericUpDown1.Increment = 1
            Case 5
                strLabel = U.Units(7).Label
                NumericUpDown1.Increment = 1
        End Select

        lblUnit.Text = strLabel
    End Sub

    ''' <summary>
    ''' Result looks like "UPDATE Events Set Events.Summary=TRUE WHERE  (EventMasterID=3 ) AND
    ''' (TriggerMethodID=0) " and ends with ") ", so callers can append "AND (" &amp; SQLc &amp;
    ''' ")". The join with EventsGPS is added only when SQLc contains the text that Btn_Add_Speed
    ''' writes, so both places must keep the same spelling.
    ''' </summary>
    Private Function Decode_MainSQL() As String
        Dim str_SQL As String

        If InStr(SQLc, "EventsGPS.Speed") <> 0 Then
            str_SQL = "UPDATE EventsGPS INNER JOIN Events ON EventsGPS.EventID = Events.EventID "
        Else
            str_SQL = "UPDATE Events "
        End If

        str_SQL = str_SQL & "Set Events.Summary=" & DecodeSel_DeSel() & _
        " WHERE " & DecodeSelEventMaster() & " AND " & DecodeSelTriggerMethod()
        Return str_SQL
    End Function

    ''' <summary>
    ''' Index 0 gives TRUE and index 1 gives FALSE; any other index yields an empty string.
    ''' </summary>
    Private Function DecodeSel_DeSel() As String
        Dim tmp As String = ""

        Select Case ComboBox1.SelectedIndex
            Case 0
                tmp = "TRUE"
            Case 1
                tmp = "FALSE"
        End Select

        Return tmp
    End Function

    ''' <summary>
    ''' With both boxes checked this gives " (TriggerMethodID=0 OR TriggerMethodID=1) ". With
    ''' neither checked it gives " (1=0) ", so the UPDATE matches no rows instead of containing
    ''' empty parentheses.
    ''' </summary>
    Private Function DecodeSelTriggerMethod() As String
        Dim tmp As String
        tmp = " ("
        If CheckBox1.Checked = True Then
            tmp = tmp & "TriggerMethodID=0"
        End If
        If CheckBox2.Checked = True Then
            If CheckBox1.Checked = True Then
                tmp = tmp & " OR "
            End If
            tmp = tmp & "TriggerMethodID=1"
        End If
        If tmp = " (" Then tmp = tmp & "1=0"

        tmp = tmp & ") "

        Return tmp
    End Function

    ''' <summary>
    ''' Emits one EventMasterID term per selected row, using the row view's first column, with OR
    ''' after every row but the last. For example, two rows give " (EventMasterID=2  OR
    ''' EventMasterID=5 ) ". With no selection it gives " (1=0) ".
    ''' </summary>
    Private Function DecodeSelEventMaster() As String
        Dim myRowView As DataRowView
        Dim Tmp As String
        Dim i As Integer

        Tmp = " ("
        For Each myRowView In ListBox1.SelectedItems
            i += 1
            Tmp = Tmp & "EventMasterID=" & myRowView(0) & " "
            If i >= 1 And i < ListBox1.SelectedItems.Count Then
                Tmp = Tmp & " OR "
            End If
        Next
        If i = 0 Then Tmp = Tmp & "1=0"

        Tmp = Tmp & ") "

        Return Tmp
    End Function

    Private Sub Btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Marks every event of the selected event masters and trigger methods, ignoring SQLc and never
    ''' joining EventsGPS. Button2 does the same with FALSE.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim tmp As String = ""

        tmp = "UPDATE Events Set Summary=TRUE WHERE "
        tmp = tmp & DecodeSelEventMaster() & " AND " & DecodeSelTriggerMethod()
        RunSQLCommand(tmp)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim tmp As String = ""
        tmp = "UPDATE Events Set Summary=FALSE WHERE "
        tmp = tmp & DecodeSelEventMaster() & " AND " & DecodeSelTriggerMethod()
        RunSQLCommand(tmp)
    End Sub

    ''' <summary>
    ''' The entered value is divided by the unit's Constant to convert it back to stored units, and
    ''' temperature goes through U.TempConv_In instead. Str always writes "." as the decimal point
    ''' and a leading space for non-negative numbers. For example, type 0, "&gt;=" and 2.5 with a
    ''' constant of 1 append "QHLevel_A&gt;= 2.5".
    ''' </summary>
    Private Sub Btn_Add_Level_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add_Level.Click
        Dim Data_Cmp As String = ""
        Dim Data_Val As Single
        Dim Tmp As String
        Dim lvl As String = ""

        Select Case ComboBox2.SelectedIndex
            Case 0
                Data_Cmp = ">="
            Case 1
                Data_Cmp = "<="
        End Select

        Data_Val = NumericUpDown1.Value

        Select Case ValueTypeSelected
            Case 0
                lvl = "QHLevel_A"
                Data_Val = Data_Val / U.Units(0).Constant
            Case 1
                lvl = "QHLevel_V"
                Data_Val = Data_Val / U.Units(1).Constant
            Case 2
                lvl = "QHLevel_RMS"
                Data_Val = Data_Val / U.Units(0).Constant
            Case 3
                lvl = "QHLevel_DH"
                Data_Val = Data_Val / U.Units(2).Constant
            Case 4
                lvl = "Temperature"
                Data_Val = U.TempConv_In(Data_Val)
            Case 5
                lvl = "RH"
                Data_Val = Data_Val / U.Units(7).Constant
        End Select

        ' Every Add handler uses this pattern: AND goes only between clauses, so SQLc never starts
        ' with a connector.
        If SQLc.Length > 0 Then
            Tmp = " AND "
        Else
            Tmp = ""
        End If
        SQLc = SQLc & Tmp & lvl & Data_Cmp & Str(Data_Val)
        DisplaySQL()
        btnRunSQL.Enabled = True
    End Sub

    ''' <summary>
    ''' With Flat, Edge and Top checked, this appends "((ImpactDir LIKE 'Flat%' OR ImpactDir LIKE
    ''' 'Edge%') AND (ImpactDir LIKE '%- Top%'))". Within each group the conditions are ORed.
    ''' </summary>
    Private Sub Btn_Add_ImpactType_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add_ImpactType.Click
        Dim Tmp1 As String = ""

        Dim Tmp2 As String = ""
        Dim Tmp21 As String
        Dim Tmp22 As String = ""

        Dim Tmp_SQL As String
        Dim Tmp3 As String

        If CheckBox_IM0.Checked = True Then
            Tmp1 = "ImpactDir LIKE 'Flat%'"
        End If
        If CheckBox_IM1.Checked = True Then
            If Tmp1.Length <> 0 Then
                Tmp22 = " OR "
            End If
            Tmp1 = Tmp1 & Tmp22 & "ImpactDir LIKE 'Corner%'"
        End If
        If CheckBox_IM2.Checked = True Then
            If Tmp1.Length <> 0 Then
                Tmp22 = " OR "
            End If
            Tmp1 = Tmp1 & Tmp22 & "ImpactDir LIKE 'Edge%'"
        End If

        ' Reset is needed because Tmp22 stays " OR " once set in the type group. Without it, the
        ' first orientation term would start with OR.
        Tmp22 = ""
        If CheckBox_OR0.Checked = True Then
            Tmp2 = "ImpactDir LIKE '%- Top%'"
        End If
        If CheckBox_OR1.Checked = True Then
            If Tmp2.Length <> 0 Then
                Tmp22 = " OR "
            End If
            Tmp2 = Tmp2 & Tmp22 & "ImpactDir LIKE '%- Bottom%'"
        End If
        If CheckBox_OR2.Checked = True Then
            If Tmp2.Length <> 0 Then
                Tmp22 = " OR "
            End If
            Tmp2 = Tmp2 & Tmp22 & "ImpactDir LIKE '%- Left%'"
        End If
        If CheckBox_OR3.Checked = True Then
            If Tmp2.Length <> 0 Then
                Tmp22 = " OR "
            End If
            Tmp2 = Tmp2 & Tmp22 & "ImpactDir LIKE '%- Right%'"
        End If
        If CheckBox_OR4.Checked = True Then
            If Tmp2.Length <> 0 Then
                Tmp22 = " OR "
            End If
            Tmp2 = Tmp2 & Tmp22 & "ImpactDir LIKE '%- Front%'"
        End If
        If CheckBox_OR5.Checked = True Then
            If Tmp2.Length <> 0 Then
                Tmp22 = " OR "
            End If
            Tmp2 = Tmp2 & Tmp22 & "ImpactDir LIKE '%- Back%'"
        End If

        Tmp21 = ""
        ' The two groups are ANDed only when both are present; otherwise the single group stands
        ' alone inside the outer parentheses.
        If (Tmp1.Length > 0) And (Tmp2.Length > 0) Then Tmp21 = " AND "

        If Tmp1.Length > 0 Then Tmp1 = "(" & Tmp1 & ")"
        If Tmp2.Length > 0 Then Tmp2 = "(" & Tmp2 & ")"
        Tmp_SQL = "(" & Tmp1 & Tmp21 & Tmp2 & ")"
        ' Nothing is added when no type or orientation is checked.
        If Tmp_SQL = "()" Then Exit Sub

        If SQLc.Length > 0 Then
            Tmp3 = " AND "
        Else
            Tmp3 = ""
        End If
        SQLc = SQLc & Tmp3 & Tmp_SQL

        DisplaySQL()
        btnRunSQL.Enabled = True
    End Sub

    ''' <summary>
    ''' Reversed picks are swapped, so the range never comes out empty just because of the order
    ''' chosen. Both ends are converted from the pickers' local values to UTC before formatting.
    ''' </summary>
    Private Sub Btn_Add_Time_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add_Time.Click
        Dim Start_Time, End_Time As DateTime
        Dim tmp As DateTime
        Dim Cmd1 As String = ""

        Start_Time = DateTimePicker1.Value.ToUniversalTime
        End_Time = DateTimePicker2.Value.ToUniversalTime

        If End_Time < Start_Time Then
            tmp = Start_Time
            Start_Time = End_Time
            End_Time = tmp
        End If

        If SQLc.Length > 0 Then
            Cmd1 = " AND "
        Else
            Cmd1 = ""
        End If

        ' The # delimiters and the month-first order form the date literal the UPDATE is run with.
        ' The tt designator is needed because hh is a 12-hour clock. The invariant culture keeps the
        ' '/' separators, the Gregorian year and the AM/PM designator whatever the regional settings.
        SQLc = SQLc & Cmd1 & "EventTime >= #" & Start_Time.ToString("MM/dd/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) & "# AND " & _
                            "EventTime <= #" & End_Time.ToString("MM/dd/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) & "# "

        DisplaySQL()
        btnRunSQL.Enabled = True
    End Sub

    ''' <summary>
    ''' The clause is added only when at least one type is checked. Otherwise SQLc, the preview and
    ''' the run button stay unchanged.
    ''' </summary>
    Private Sub Btn_Add_EventType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add_EventType.Click
        Dim Tmp As String = ""
        Dim Tmp0 As String = ""
        Dim Cmd1 As String

        If CheckBox_EType0.Checked = True Then
            Tmp = "EventClassificationID = 0"
        End If
        If CheckBox_EType1.Checked = True Then
            If Tmp.Length > 0 Then
                Tmp0 = " OR "
            End If
            Tmp = Tmp & Tmp0 & "EventClassificationID = 1"
        End If
        If CheckBox_EType2.Checked = True Then
            If Tmp.Length > 0 Then
                Tmp0 = " OR "
            End If
            Tmp = Tmp & Tmp0 & "EventClassificationID = 2"
        End If
        If CheckBox_EType3.Checked = True Then
            If Tmp.Length > 0 Then
                Tmp0 = " OR "
            End If
            Tmp = Tmp & Tmp0 & "EventClassificationID = 3"
        End If

        If Tmp.Length > 0 Then
            If SQLc.Length > 0 Then
                Cmd1 = " AND "
            Else
                Cmd1 = ""
            End If

            SQLc = SQLc & Cmd1 & "(" & Tmp & ")"
            DisplaySQL()
            btnRunSQL.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The bounds are swapped if reversed. For example, 10 and 5 produce "(((EventsGPS.Speed)&gt;=
    ''' 5) AND ((EventsGPS.Speed)&lt;= 10)) ".
    ''' </summary>
    Private Sub Btn_Add_Speed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add_Speed.Click
        Dim Cmd As String
        Dim Speed1, Speed2 As Single
        Dim tmp As Single
        Dim Cmd1 As String

        Speed1 = NumericUpDown2.Value
        Speed2 = NumericUpDown3.Value

        If Speed1 > Speed2 Then
            tmp = Speed1
            Speed1 = Speed2
            Speed2 = tmp
        End If


        If SQLc.Length > 0 Then
            Cmd1 = " AND "
        Else
            Cmd1 = ""
        End If
        ' Decode_MainSQL searches for this exact "EventsGPS.Speed" text to decide whether to join
        ' EventsGPS.
        Cmd = "(((EventsGPS.Speed)>=" & Str(Speed1) & ") AND ((EventsGPS.Speed)<=" & Str(Speed2) & ")) "

        SQLc = SQLc & Cmd1 & Cmd

        DisplaySQL()
        btnRunSQL.Enabled = True

    End Sub

    ''' <summary>
    ''' The count returned by dbRunNonQuerySQL is what the message box reports. DoEvents processes
    ''' pending window messages before the owner table is resynced.
    ''' </summary>
    Private Sub RunSQLCommand(ByVal SQL As String)
        Dim cnt As Integer

        cnt = db.dbRunNonQuerySQL(SQL)
        System.Windows.Forms.Application.DoEvents()
        SyncSummaryTable()
        MsgBox("Records updated: " & cnt)
    End Sub

    ''' <summary>
    ''' Only an owning frmEventTable is resynced. TypeOf on a Nothing owner is False, so a form
    ''' without an owner simply skips this.
    ''' </summary>
    Private Sub SyncSummaryTable()
        Dim b As Boolean = False

        Dim f As Form = Me.Owner

        If TypeOf f Is frmEventTable Then
            Dim fr As frmEventTable

            fr = CType(f, frmEventTable)
            fr.SyncSummary()
        End If

    End Sub

#Region "My Additions"

    ''' <summary>
    ''' Accumulates the criteria from the Add buttons. An empty string means there are no criteria,
    ''' and the run, preview and refresh handlers test for exactly that.
    ''' </summary>
    Dim SQLc As String = ""
    Dim tmpImpactD As String = ""

    ''' <summary>
    ''' SQLc is wrapped in parentheses so that all added criteria form one group after the fixed
    ''' event-master and trigger-method conditions.
    ''' </summary>
    Private Sub btnRunSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunSQL.Click
        Dim cmd1, tmp1 As String
        If SQLc = "" Then
            Exit Sub
        End If

        cmd1 = Decode_MainSQL()
        tmp1 = "AND (" & SQLc & ")"
        RunSQLCommand(cmd1 & tmp1)
    End Sub

    ''' <summary>
    ''' Clears only the criteria and the preview; the checkboxes and other inputs keep their values.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        SQLc = ""
        btnRunSQL.Enabled = False
        lblSQL.Text = ""
    End Sub

    ''' <summary>
    ''' Shows the same string that btnRunSQL executes.
    ''' </summary>
    Private Sub DisplaySQL()
        lblSQL.Text = Decode_MainSQL() & "AND (" & SQLc & ")"
    End Sub

    ''' <summary>
    ''' The preview is refreshed because Decode_MainSQL reads this list. With no criteria the
    ''' refresh is skipped, since the preview would otherwise show a dangling "AND ()".
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If SQLc = "" Then Exit Sub
        DisplaySQL()
    End Sub

    Private Sub CheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        If SQLc = "" Then Exit Sub
        DisplaySQL()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If SQLc = "" Then Exit Sub
        DisplaySQL()
    End Sub

#End Region

#End Region

End Class
