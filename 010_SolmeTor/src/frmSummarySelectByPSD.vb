' The form lets the user enter a PSD limit profile as frequency/PSD breakpoints in a grid, then
' sets or clears the Summary flag on events whose spectra meet that profile. Each grid edit is
' validated, after which UD_Create rebuilds UD from the frequency-sorted view and DisplayGraph
' redraws the off-screen bitmap that the Paint handler copies to the picture box. The list box and
' trigger checkboxes build one filter string. Button1 and Button2 use it as an SQL WHERE clause,
' and btnRunSQL uses it as a RowFilter on DS's "Events" table before testing each event against
' the profile. db must be set before the form loads and DS before the profile run; each update
' ends by asking an owning frmEventTable to resync.
Imports SaverXDataReader
Imports UDataClass
Imports JaldeTro

Public Class frmSummarySelectByPSD
    ''' <summary>
    ''' Set only at the end of Load, so Paint and Resize do nothing while the bitmap and graph are
    ''' still being set up.
    ''' </summary>
    Private FormIsLoaded As Boolean = False
    ''' <summary>
    ''' Must contain an "Events" table with EventID and Summary columns before btnRunSQL is clicked;
    ''' rows there are updated in memory as well as in the database.
    ''' </summary>
    Public DS As DataSet
    ''' <summary>
    ''' Used during Load, so it must be assigned before the form is shown.
    ''' </summary>
    Public db As SaverXEventReaderClass
    ''' <summary>
    ''' Preselected in the event master list on load; when it matches no list value, no item is
    ''' selected.
    ''' </summary>
    Public EventMasterID As Int32
    Private DT As DataTable
    ''' <summary>
    ''' The sorted view of the breakpoint table; UD_Create, BreakPoint_Validate and PSD_TargetCheck
    ''' all read breakpoints through it, in ascending frequency order.
    ''' </summary>
    Private DV As DataView
    Private UG As New UGraph
    Private Bmp As Bitmap
    Private g As Graphics
    Private rect As RectangleF
    Private GS As GraphScale
    Private fMargin As GraphMargin
    Private UD As New UData
    Private UDg As DataGroup

    Private Sub frmSummarySelectByPSD_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The decoding code tests SelectedIndex rather than the item text, so index 0 means
        ' select, greater-or-equal and any-part.
        ComboBox1.Items.Add("Select") 'order is important
        ComboBox1.Items.Add("De-Select") 'order is important

        ComboBox2.Items.Add("Greater than or Equal to") 'order is important
        ComboBox2.Items.Add("Less than or Equal to") 'order is important
        ComboBox3.Items.Add("Any Part of Event PSD") 'order is important
        ComboBox3.Items.Add("Entire Region of Event PSD") 'order is important

        ComboBox1.SelectedIndex = 0 'default
        ComboBox2.SelectedIndex = 0 'default
        ComboBox3.SelectedIndex = 0 'default

        'load event master list
        Dim DS As New DataSet
        DS = db.dbEventMaster_ReadList()
        ListBox1.DataSource = DS.Tables(0) 'listbox
        ListBox1.DisplayMember = "Description"
        ListBox1.ValueMember = "EventMasterID"
        If ListBox1.Items.Count > 0 Then
            ListBox1.ClearSelected()
            ListBox1.SelectedValue = EventMasterID
        End If

        'Create grid data table
        DT = New DataTable("PSD")
        DT.Columns.Add(New DataColumn("BPndx", GetType(Int32)))
        DT.Columns.Add(New DataColumn("Frequency", GetType(Single)))
        DT.Columns.Add(New DataColumn("PSD", GetType(Single)))
        ' BPndx gives each row an identity of its own, which lets the duplicate-frequency check
        ' tell an edited row apart from a different row with the same frequency.
        DT.Columns(0).AutoIncrement = True
        DT.Columns(1).AllowDBNull = False
        DT.Columns(2).AllowDBNull = False

        'Load DT into DV and bind DV to the grid
        DV = New DataView(DT)
        ' Sorting by frequency makes adjacent view rows form the segments that PSD_TargetCheck
        ' interpolates across.
        DV.Sort = "Frequency"
        GridEX1.SetDataBinding(DV, "")

        UD_Create()

        'Prepare graph
        UG.trace.SeriesCnt = UDg.DataCHCnt
        Bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        GraphInitBmp(UG, False, Bmp, g, rect)

        DisplayGraph()

        FormIsLoaded = True
    End Sub

    ''' <summary>
    ''' Marks every event matching the selected masters and triggers as summary, without checking
    ''' any PSD profile.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim SQL As String
        SQL = "UPDATE Events Set Summary=TRUE WHERE "
        SQL &= DecodeSelEventMaster() & " AND " & DecodeSelTriggerMethod()
        RunSQLCommand(SQL)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim SQL As String
        SQL = "UPDATE Events Set Summary=FALSE WHERE "
        SQL &= DecodeSelEventMaster() & " AND " & DecodeSelTriggerMethod()
        RunSQLCommand(SQL)
    End Sub

    Private Sub Btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Close.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Clearing the table also empties the view, so UD is rebuilt with zero points and the run
        ' button is disabled.
        DT.Rows.Clear()
        UD_Create()
        DisplayGraph()
    End Sub

    Private Sub GridEX1_AddingRecord(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridEX1.AddingRecord
        Dim BPndx As Integer
        Dim Fequency, PSD As Single

        Fequency = 0
        PSD = 0

        Dim GridRow As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow
        ' On a new row, BPndx comes from the table's autoincrement value.
        BPndx = CType(GridRow.Cells(0).Value, Integer)
        If Not IsDBNull(GridRow.Cells(1).Value) Then Fequency = CType(GridRow.Cells(1).Value, Single)
        If Not IsDBNull(GridRow.Cells(2).Value) Then PSD = CType(GridRow.Cells(2).Value, Single)

        ' Setting e.Cancel to True rejects the row, so the graph handlers that follow run only for
        ' accepted edits.
        e.Cancel = BreakPoint_Validate(BPndx, Fequency, PSD)
    End Sub

    Private Sub GridEX1_UpdatingRecord(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridEX1.UpdatingRecord
        Dim BPndx As Integer
        Dim Fequency, PSD As Single

        Fequency = 0
        PSD = 0

        Dim GridRow As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow
        BPndx = CType(GridRow.Cells(0).Value, Integer)
        If Not IsDBNull(GridRow.Cells(1).Value) Then Fequency = CType(GridRow.Cells(1).Value, Single)
        If Not IsDBNull(GridRow.Cells(2).Value) Then PSD = CType(GridRow.Cells(2).Value, Single)

        e.Cancel = BreakPoint_Validate(BPndx, Fequency, PSD)
    End Sub

    ''' <summary>
    ''' Returns True when the edit must be cancelled. A zero or negative value and a duplicate
    ''' frequency are checked independently, so both messages can appear for one edit.
    ''' </summary>
    Private Function BreakPoint_Validate(ByVal BPndx As Int32, ByVal F As Single, ByVal P As Single) As Boolean
        Dim Cancel As Boolean = False

        If F <= 0 Or P <= 0 Then
            MsgBox("Values must be greater than zero.", vbOKOnly Or vbInformation)
            Cancel = True
        End If

        Dim DV As DataView
        DV = New DataView(DT)
        ' The invariant culture keeps the decimal point as "." whatever the user's locale, as the
        ' RowFilter expression syntax requires.
        DV.RowFilter = "Frequency=" & F.ToString(System.Globalization.CultureInfo.InvariantCulture)
        If DV.Count > 0 Then
            ' If the matching row is the row being edited (same BPndx), the frequency counts as
            ' unchanged rather than as a duplicate.
            If BPndx <> DV(0).Item("BPndx") Then
                MsgBox("Each breakpoint must be based on a unique frequency.  This frequency already in use.", vbOKOnly Or vbInformation)
                Cancel = True
            End If
        End If

        Return Cancel
    End Function

    Private Sub GridEX1_RecordAdded(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.RecordAdded
        UD_Create()
        DisplayGraph()
    End Sub

    Private Sub GridEX1_RecordUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.RecordUpdated
        UD_Create()
        DisplayGraph()
    End Sub

    ''' <summary>
    ''' Copies the sorted breakpoints into a single channel of UD, so the X and Y arrays follow
    ''' frequency order.
    ''' </summary>
    Private Sub UD_Create()
        Dim n, Points As Integer

        With UD
            .header.DataCHCnt = 1
            .header.DataCHMap = 1
            .header.DataLength = DV.Count
            .header.DataType = 2
            .header.XType = 1
            .header.YDomain = 7
            .header.YType = 1
            Points = .dimData(0, 0, False)
            For n = 0 To DV.Count - 1

                .Group(0).X(n) = DV(n).Item("Frequency")
                .Group(0).CH(0).X(n) = DV(n).Item("Frequency")
                .Group(0).CH(0).Y(n) = DV(n).Item("PSD")
            Next
        End With

        UDg = UD.Group(0)

        ' At least two breakpoints are needed because PSD_TargetCheck always reads a pair, DV(i)
        ' and DV(i+1).
        If DV.Count >= 2 Then
            btnRunSQL.Enabled = True
        Else
            btnRunSQL.Enabled = False
        End If

    End Sub

    Public Sub SetTraceOnOff(ByVal Chan As Byte, ByVal OnOff As Boolean)
        UG.trace.Series(Chan).OnOff = OnOff
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If FormIsLoaded Then
            e.Graphics.DrawImageUnscaled(Bmp, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' The bitmap is never smaller than 300x200. The old Graphics and bitmap are disposed before a
    ''' new bitmap is made and passed to GraphInitBmp.
    ''' </summary>
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        If FormIsLoaded Then
            Dim w, h As Integer

            w = PictureBox1.Width
            h = PictureBox1.Height

            If h < 200 Then h = 200
            If w < 300 Then w = 300
            If g IsNot Nothing Then g.Dispose()
            If Bmp IsNot Nothing Then Bmp.Dispose()
            Bmp = New Bitmap(w, h)
            GraphInitBmp(UG, False, Bmp, g, rect)
            DisplayGraph()
        End If
    End Sub

    ''' <summary>
    ''' Draws the profile with log axes over 0.5 to 500 Hz. The Y range comes from Scale_PSD.
    ''' </summary>
    Private Sub DisplayGraph()
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        Dim ChkBackColor As Color = PictureBox1.BackColor
        g.Clear(ChkBackColor)

        GS.Xmin = 0.5
        GS.Xmax = 500
        GS.Ymin = Scale_PSD.Min
        GS.Ymax = Scale_PSD.Max
        Graph_SetColor(UG, True)

        UG.Properties.XKey = "Frequency (Hz)"
        UG.Properties.YKey = "PSD " & vbCrLf & "(" _
                             & U.Units(0).Label & ")²/hz"
        UG.ScaleLimit = 0.0000000000001
        UG.LogXOn = 1
        UG.LogYOn = 1

        Dim Trace As Int32 = 1
        UG.PlotBackGround(Trace, g, rect, 0)
        UG.PlotGridX(Trace, g, rect, GS, 1)
        UG.PlotGridY(Trace, g, rect, GS, 1)
        GraphKey(UG, g, rect, False)

        UG.trace.Series(0).YConst = (U.Units(0).Constant) ^ 2
        UG.trace.Series(0).XConst = 1
        UG.trace.Bndx = 0
        ' Endx is the last point index, so the line is plotted only when there are at least two
        ' breakpoints (Endx > 0).
        UG.trace.Endx = UD.Group(0).CH(0).Y.Length - 1
        UG.trace.Series(0).Color = Color.White
        UG.trace.Series(0).LineWidth = 2
        UG.trace.Series(0).OnOff = 1
        If UG.trace.Endx > 0 Then

            UG.PlotXY(Trace, g, rect, UD.Group(0).X, UD.Group(0).CH(0).Y, GS, 0)
        End If


        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Tests every event that passes the master/trigger filter against the breakpoint profile and
    ''' writes the chosen Summary value only for events that pass.
    ''' </summary>
    Private Sub btnRunSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunSQL.Click
        Dim ViewEvents As DataView
        Dim FinalSQL As String
        Dim n, EventID As Int32

        ' The form is disabled for the whole loop, and the Finally block re-enables it even if
        ' loading or updating an event throws.
        Me.Enabled = False
        Try
            Dim SelectMode, AnyPart, Summary As Boolean
            Dim GreaterThan As Boolean

            ViewEvents = New DataView(DS.Tables("Events"))
            ViewEvents.RowFilter = Decode_MainSQL()

            'new decode of multi-point filter
            AnyPart = True  'default
            GreaterThan = False  'default
            If ComboBox2.SelectedIndex = 0 Then GreaterThan = True
            If ComboBox3.SelectedIndex = 0 Then
                AnyPart = True
            Else
                AnyPart = False
            End If

            Dim Good As Boolean = False
            Dim bkGroundColor As Color
            ' A separate UData instance, so loading event spectra does not overwrite the profile
            ' held in the field UD.
            Dim UD As New UData
            Summary = False 'default
            bkGroundColor = PictureBox1.BackColor
            If ComboBox1.SelectedIndex = 0 Then
                Summary = True
            Else
                Summary = False
            End If
            For n = 0 To ViewEvents.Count - 1

                EventID = ViewEvents(n).Item("EventID")
                ' The loaded data is used from Group(3): PSD_TargetCheck reads it and
                ' GraphFFTTraces draws it.
                LoadEventData(EventID, UD, True, db)

                Good = PSD_TargetCheck(UD, GreaterThan, AnyPart)
                ' Each event's traces are drawn over the current bitmap and the picture box is
                ' refreshed, so the user sees progress through the events.
                GraphFFTTraces(UG, UD.Group(3), False, False, bkGroundColor, g, rect, GS, False, False, 1.0F)
                PictureBox1.Refresh()
                If Good Then
                    ViewEvents(n).Item("Summary") = Summary
                    db.dbEvent_UpdateSummary(EventID, Summary)
                End If
            Next
            ' Synced once after the loop, not once per event.
            SyncSummaryTable()
        Finally
            Me.Enabled = True
        End Try
    End Sub

    'this is only for the SQL search
    Private Function Decode_MainSQL() As String
        Dim FinalSQL As String

        FinalSQL = DecodeSelEventMaster() & " AND " _
            & DecodeSelTriggerMethod()

        Return FinalSQL
    End Function

    Private Function DecodeSel_DeSel() As String
        Dim Temp As String = ""

        Select Case ComboBox1.SelectedIndex
            Case 0
                Temp = "TRUE"
            Case 1
                Temp = "FALSE"
        End Select

        Return Temp
    End Function

    ''' <summary>
    ''' Example: with both boxes checked this gives " (TriggerMethodID=0 OR TriggerMethodID=1) ".
    ''' </summary>
    Private Function DecodeSelTriggerMethod() As String
        Dim Temp As String = " ("

        If CheckBox1.Checked Then
            Temp &= "TriggerMethodID=0"
        End If
        If CheckBox2.Checked Then
            If CheckBox1.Checked Then Temp &= " OR "
            Temp &= "TriggerMethodID=1"
        End If
        ' With neither box checked, the always-false "1=0" makes the combined filter match no
        ' events.
        If Not CheckBox1.Checked And Not CheckBox2.Checked Then Temp &= "1=0"
        Temp &= ") "

        Return Temp
    End Function

    ''' <summary>
    ''' Builds an OR list from the first column of each selected row. For two selections the result
    ''' looks like " (EventMasterID=3  OR EventMasterID=5 ) "; with none selected it is " (1=0) ".
    ''' </summary>
    Private Function DecodeSelEventMaster() As String
        Dim Temp As String = " ("
        Dim nRows As Data.DataRowView
        Dim Ndx As Int32

        For Each nRows In ListBox1.SelectedItems
            Ndx += 1
            Temp &= "EventMasterID=" & nRows(0) & " "
            If Ndx >= 1 And Ndx < ListBox1.SelectedItems.Count Then Temp &= " OR "
        Next

        If Ndx = 0 Then Temp &= "1=0"
        Temp &= ") "

        Return Temp
    End Function

    'must check all valid records in grid of frequency adjacent pair records
    Public Function PSD_TargetCheck(ByVal UDin As UData, ByVal GreaterThan As Boolean, ByVal AnyPart As Boolean) As Boolean
        ' Checks traces 0 to 16 that are switched on and present in DataCHMap. It returns True if
        ' at least one bin was compared and passed; in entire-region mode it returns False as soon
        ' as any bin inside the profile's frequency range fails.
        Dim DV1Rec_MaxDV2Rec_Min, DV1Rec_MinDV2Rec_Max As Single
        Dim PSD1, PSD2, Y, X, PSD_Interp1 As Single
        Dim n, m, DVRec_Min, DVRec_Max As Int32
        Dim Good As Boolean = False
        Dim n_max As Int32

        ' Segment indices are reset per trace, not per bin. Because bin frequencies X rise with m,
        ' the segment pointer only ever moves forward within a trace.
        For n = 0 To 16  'trace
            DVRec_Min = 0  'default
            DVRec_Max = 0  'default
            ' Example: for n = 2 the mask CInt(2 ^ 2) = 4 tests bit 2 of DataCHMap.
            If (Not (UG.trace.Series(n).OnOff = 0)) And ((UDin.Group(3).DataCHMap And CInt(2 ^ n)) > 0) Then
                For m = 0 To UDin.Group(3).DataLength - 1  'time local point
                    X = UDin.Group(3).XSpacing * m
                    Y = UDin.Group(3).CH(n).Y(m)  'y value
                    ' Each pass tests the current segment [DV(DVRec_Min), DV(DVRec_Max + 1)]. The
                    ' loop repeats only when the segment was advanced, which makes DVRec_Max
                    ' differ from DVRec_Min.
                    Do
                        DVRec_Min = DVRec_Max
                        DV1Rec_MinDV2Rec_Max = DV(DVRec_Min).Item("Frequency")
                        DV1Rec_MaxDV2Rec_Min = DV(DVRec_Max + 1).Item("Frequency")
                        PSD1 = DV(DVRec_Min).Item("PSD")
                        PSD2 = DV(DVRec_Max + 1).Item("PSD")
                        ' Bins below the first breakpoint frequency match no segment and are not
                        ' advanced past, so they are never compared.
                        If X >= DV1Rec_MinDV2Rec_Max And X <= DV1Rec_MaxDV2Rec_Min Then
                            PSD_Interp1 = PSD_Interpolate(X, DV1Rec_MinDV2Rec_Max, PSD1, _
                                                          DV1Rec_MaxDV2Rec_Min, PSD2)
                            If GreaterThan Then
                                If Y >= PSD_Interp1 Then
                                    Good = True
                                    If AnyPart Then GoTo 1000
                                Else
                                    ' In entire-region mode, one bin on the wrong side of the
                                    ' profile rejects the event at once.
                                    If Not AnyPart Then Return False
                                End If
                            Else  'less than
                                ' In any-part mode, the first passing bin ends the check for this
                                ' trace by jumping to 1000.
                                If Y <= PSD_Interp1 Then
                                    Good = True
                                    If AnyPart Then GoTo 1000
                                Else
                                    If Not AnyPart Then Return False
                                End If
                            End If
                        End If
0:                      If X > DV1Rec_MaxDV2Rec_Min Then  'increment to next range
                            DVRec_Max += 1
                            ' Once X passes the last breakpoint, the remaining bins of this trace
                            ' are skipped.
                            If DVRec_Max >= DV.Count - 1 Then GoTo 1000
                        End If
                    Loop While DVRec_Max <> DVRec_Min

                Next
            End If
1000:
        Next
        PSD_TargetCheck = Good
    End Function

    ''' <summary>
    ''' Straight-line interpolation in linear units. Example: F1=10, P1=0.01, F2=100, P2=0.1, X=55
    ''' gives m=0.001 and Y=0.001*45+0.01=0.055.
    ''' </summary>
    Public Function PSD_Interpolate(ByVal X As Single, ByVal F1 As Single, ByVal P1 As Single, _
                                    ByVal F2 As Single, ByVal P2 As Single) As Single
        Dim m, Y As Single

        ' The unique-frequency validation means F2 - F1 is never zero for adjacent view rows.
        m = (P2 - P1) / (F2 - F1)

        Y = m * (X - F1) + P1

        PSD_Interpolate = Y
    End Function


    ''' <summary>
    ''' Runs a non-query, lets the UI process pending messages, syncs the owner form and then
    ''' reports the affected row count from dbRunNonQuerySQL.
    ''' </summary>
    Private Sub RunSQLCommand(ByVal SQL As String)
        Dim RecCnt As Int32

        RecCnt = db.dbRunNonQuerySQL(SQL)
        Application.DoEvents()
        SyncSummaryTable()
        MsgBox("Records updated: " & RecCnt)
    End Sub

    Private Sub SyncSummaryTable()

        Dim SummaryCheck As Boolean = False
        ' Only an owner of type frmEventTable is told to resync; otherwise nothing happens.
        Dim Owner As Form = Me.Owner
        If TypeOf Owner Is frmEventTable Then
            Dim f As frmEventTable = Owner
            f.SyncSummary()
        End If


    End Sub
End Class
