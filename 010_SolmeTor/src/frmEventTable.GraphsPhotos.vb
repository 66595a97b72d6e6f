' Displays one event master's recorded events: summary lists, time, drop, PSD and SRS graphs, and
' two master photos, and writes grid edits back to the database. LoadTopLevel sets EventMasterID,
' builds time-sorted filtered views over the dataset, shows the photos, picks the first event and
' the time range, and applies the saved channel on/off states to the traces. Grid and photo
' handlers save changes through myDB and then reload or redraw. Slow work such as loading the
' first event or redrawing after a channel toggle is passed to one-shot timers that switch
' themselves off when they tick. Graphs are drawn into per-index bitmaps (Bmp, G, Rect, GS, UG),
' and the index is taken from each PictureBox's Tag; Paint only copies the finished bitmap.
Imports Janus.Windows.GridEX
Imports JaldeTro
Imports UDataClass
Imports SaverXDataReader
Imports System.Drawing.Imaging
Imports System.IO

Partial Public Class frmEventTable
    Inherits System.Windows.Forms.Form

#Region " Main Document Form Code "
    ''' <summary>
    ''' EventMasterID is assigned before anything else because every row filter,
    ''' DisplayMasterPhotos, Graph_Scales and the timers read it. EM_ID must exist as a key in the
    ''' EventsMaster table, because the row found for it is used without a check.
    ''' </summary>
    Private Sub LoadTopLevel(ByVal EM_ID As Integer)

        Dim CRIndex As Integer
        Dim ChNo As Byte
        Dim ChOnOff As Boolean
        Dim RD() As DataRow

        EventMasterID = EM_ID

        ' Views 0 to 3 hold summary events of classification 1, 2, 3 and 0. View 4 holds all
        ' summary events, and view 5 holds summary rows from the QuickHistory sensor table with
        ' TriggerMethodID 1. All of them are sorted by EventTime.
        QHDV(0) = New DataView(dsM.Tables("Events"))
        QHDV(0).RowFilter = "EventMasterID = " & EventMasterID & " AND Summary='TRUE' AND (EventClassificationID=1) "
        QHDV(0).Sort = "EventTime ASC"

        QHDV(1) = New DataView(dsM.Tables("Events"))
        QHDV(1).RowFilter = "EventMasterID = " & EventMasterID & " AND Summary='TRUE' AND (EventClassificationID=2) "
        QHDV(1).Sort = "EventTime ASC"

        QHDV(2) = New DataView(dsM.Tables("Events"))
        QHDV(2).RowFilter = "EventMasterID = " & EventMasterID & " AND Summary='TRUE' AND (EventClassificationID=3) "
        QHDV(2).Sort = "EventTime ASC"

        QHDV(3) = New DataView(dsM.Tables("Events"))
        QHDV(3).RowFilter = "EventMasterID = " & EventMasterID & " AND Summary='TRUE' AND (EventClassificationID=0) "
        QHDV(3).Sort = "EventTime ASC"

        QHDV(4) = New DataView(dsM.Tables("Events"))
        QHDV(4).RowFilter = "EventMasterID = " & EventMasterID & " AND Summary='TRUE'  "
        QHDV(4).Sort = "EventTime ASC"

        AVDV = New DataView(dsM.Tables("EventsDetail"))

        QHDV(5) = New DataView(dsM.Tables("EventsSensorDataQH"))
        QHDV(5).RowFilter = "EventMasterID = " & EventMasterID & " AND Summary='TRUE' AND TriggerMethodID=1 "
        QHDV(5).Sort = "EventTime ASC"

        DisplayMasterPhotos()

        Dim drEM As DataRow = dsM.Tables("EventsMaster").Rows.Find(EventMasterID)
        RD = drEM.GetChildRows("Events")
        ' The time range and QuickHistory data are set only when the master has child events. The
        ' first child becomes the current event, and TimerLoad loads it on its next tick after
        ' this method returns.
        If RD.Length > 0 Then
            EventID = RD(0)("EventID")
            TimerLoad.Enabled = True
            Dim XStart As Date = dsM.Tables("Events").Compute("MIN(EventTime)", "EventMasterID=" & EventMasterID)
            Dim XEnd As Date = dsM.Tables("Events").Compute("MAX(EventTime)", "EventMasterID=" & EventMasterID)
            ' Comparing to Nothing tests for the default Date. A span under one minute is
            ' stretched to one minute so the X axis has width; for example, events at 10:00:00 and
            ' 10:00:20 give DateDiff 0, so the end becomes 10:01:00.
            If XStart = Nothing Then XStart = Now()
            If XEnd = Nothing Then XEnd = DateAdd(DateInterval.Minute, 1, XStart)
            If DateDiff(DateInterval.Minute, XStart, XEnd) < 1 Then XEnd = DateAdd(DateInterval.Minute, 1, XStart)

            XTimeStart = XStart.ToLocalTime
            XTimeEnd = XEnd.ToLocalTime

            LoadQHUD(True, True)

            Me.Graph_Scales()
        End If


        ' This loop runs even when the master has no events. Each channel number is used directly
        ' as a series index in graphs 1 and 4 to 7, so it must be below each trace's series count.
        RD = drEM.GetChildRows("EventsMasterChannels")
        For CRIndex = 0 To RD.Length - 1
            ChNo = RD(CRIndex)("Channel")
            ChOnOff = RD(CRIndex)("ChanOnOff")

            UG(1).trace.Series(ChNo).OnOff = ChOnOff
            UG(4).trace.Series(ChNo).OnOff = ChOnOff
            UG(5).trace.Series(ChNo).OnOff = ChOnOff
            UG(6).trace.Series(ChNo).OnOff = ChOnOff
            UG(7).trace.Series(ChNo).OnOff = ChOnOff
        Next CRIndex

        drEM = Nothing
        RD = Nothing

    End Sub
    ''' <summary>
    ''' This only acts on a click on a cell in the EventPhoto column. If an owned viewer already
    ''' shows this master's event photo with the same EventPhotoID, it is brought to the front;
    ''' otherwise a new viewer is opened. Setting Owner puts the new viewer in OwnedForms, which is
    ''' how later clicks find it.
    ''' </summary>
    Private Sub GridEX1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.Click
        Dim GridArea As Janus.Windows.GridEX.GridArea = GridEX1.HitTest
        If GridArea = Janus.Windows.GridEX.GridArea.Cell Then
            Dim C As Janus.Windows.GridEX.GridEXColumn = GridEX1.ColumnFromPoint
            If Not C Is Nothing Then
                If C.Key = "EventPhoto" Then
                    Dim R As GridEXRow = GridEX1.GetRow
                    Dim ImageID As Integer = R.Cells("EventPhotoID").Value

                    Dim fr As Form
                    Dim fp As frmPhotoViewer
                    Dim pIsLoaded As Boolean = False
                    For Each fr In Me.OwnedForms
                        If TypeOf (fr) Is frmPhotoViewer Then
                            fp = fr
                            If fp.EventMasterID = EventMasterID Then
                                If fp.IsEventPhoto = True Then
                                    If fp.ImageID = ImageID Then
                                        fp.BringToFront()
                                        pIsLoaded = True
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next fr

                    If Not pIsLoaded Then
                        Dim fPhoto As New frmPhotoViewer
                        fPhoto.EventMasterID = EventMasterID
                        fPhoto.IsEventPhoto = True
                        fPhoto.ImageID = ImageID
                        fPhoto.db = myDB
                        fPhoto.Owner = Me
                        fPhoto.Show()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A double-click on a cell toggles the current row between expanded and collapsed.
    ''' Double-clicks in the Summary column are ignored.
    ''' </summary>
    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        Dim R As GridEXRow = GridEX1.GetRow
        Dim GridArea As Janus.Windows.GridEX.GridArea = GridEX1.HitTest
        If GridArea = Janus.Windows.GridEX.GridArea.Cell Then
            If IsNothing(GridEX1.ColumnFromPoint) = False Then
                If GridEX1.ColumnFromPoint.Key = "Summary" Then
                    Exit Sub
                End If
            End If

            If R.Expanded Then
                R.Expanded = False
            ElseIf R.Expanded = False Then
                R.Expanded = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changes raised before FormIsLoaded is set are not written back. UpdateData commits the grid
    ''' edit to the bound data so that the cell values read next are the new ones. The title is
    ''' captured first so the "Updating" suffix can be taken off again.
    ''' </summary>
    Private Sub GridEX1_CellValueChanged(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.CellValueChanged
        If FormIsLoaded = False Then Exit Sub

        Dim R As GridEXRow = GridEX1.GetRow()
        Dim KeyName As String = GridEX1.CurrentColumn.Key
        Dim ECID As Byte
        Dim DocTitle As String = Me.Text

        If R.RowType = RowType.Record Then
            Me.Cursor = Cursors.WaitCursor

            ' Summary and classification edits are saved right away, and QuickHistory data is
            ' reloaded with LoadQHUD(False, True).
            If KeyName = "Summary" Then
                Me.Text = DocTitle & " - Updating..."
                GridEX1.UpdateData()
                Dim SummaryStatus As Boolean = R.Cells("Summary").Value
                EventID = R.Cells("EventID").Value
                myDB.dbEvent_UpdateSummary(EventID, SummaryStatus)

                LoadQHUD(False, True)

            End If

            If KeyName = "EventClassificationID" Then
                Me.Text = DocTitle & " - Updating..."
                GridEX1.UpdateData()
                ECID = R.Cells("EventClassificationID").Value
                EventID = R.Cells("EventID").Value
                myDB.dbEvent_UpdateEventClassification(EventID, ECID)
                LoadQHUD(False, True)
            End If

            ' A channel on/off edit is only committed here. The save and the redraw happen in
            ' Timer_QHUpdate_Tick, after this handler has returned.
            If KeyName = "ChanOnOff" Then
                Me.Text = DocTitle & " - Updating QuickHistory Levels..."
                GridEX1.UpdateData()

                Timer_QHUpdate.Enabled = True

            End If

            Me.Text = DocTitle
            Me.Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' The timer is switched off first so each toggle triggers a single run. Every channel row of
    ''' the current master is saved again, not just the edited one. Each row's state is applied to
    ''' graphs 1 and 4 to 7 and pushed to every owned viewer of the listed types that shows the same
    ''' master.
    ''' </summary>
    Private Sub Timer_QHUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_QHUpdate.Tick
        Timer_QHUpdate.Enabled = False
        Dim DocTitle As String = Me.Text
        Me.Text = DocTitle & " - Updating QuickHistory Levels..."
        Me.Cursor = Cursors.WaitCursor

        Dim dvECH As New DataView(dsM.Tables("EventsMasterChannels"))
        Dim C As Integer
        Dim Desc As String
        Dim ChOnOff As Boolean
        Dim EMID As Integer
        dvECH.RowFilter = "EventMasterID=" & EventMasterID
        For Each ECHR As DataRowView In dvECH
            EMID = ECHR("EventMasterChanID")
            C = ECHR("Channel")
            Desc = ECHR("Description")
            ChOnOff = ECHR("ChanOnOff")
            myDB.dbEventMasterChan_Update(EMID, EventMasterID, C, Desc, ChOnOff)

            UG(1).trace.Series(C).OnOff = ChOnOff
            UG(4).trace.Series(C).OnOff = ChOnOff
            UG(5).trace.Series(C).OnOff = ChOnOff
            UG(6).trace.Series(C).OnOff = ChOnOff
            UG(7).trace.Series(C).OnOff = ChOnOff

            'Update trace on/off on other open forms
            Dim fr As Form
            Dim fe As frmEventViewer
            Dim fa As frmAccVel
            Dim fs As frmSummaryPSDstatus
            Dim fps As frmSummaryPSD
            Dim fsel As frmSummarySelectByPSD
            For Each fr In Me.OwnedForms
                If TypeOf (fr) Is frmEventViewer Then
                    fe = fr
                    If fe.EventMasterID = EventMasterID Then fe.SetTraceOnOff(C, ChOnOff)
                End If
                If TypeOf (fr) Is frmAccVel Then
                    fa = fr
                    If fa.EventMasterID = EventMasterID Then fa.SetTraceOnOff(C, ChOnOff)
                End If
                If TypeOf (fr) Is frmSummaryPSDstatus Then
                    fs = fr
                    If fs.EventMasterID = EventMasterID Then fs.SetTraceOnOff(C, ChOnOff)
                End If
                If TypeOf (fr) Is frmSummaryPSD Then
                    fps = fr
                    If fps.EventMasterID = EventMasterID Then fps.SetTraceOnOff(C, ChOnOff)
                End If
                If TypeOf (fr) Is frmSummarySelectByPSD Then
                    fsel = fr
                    If fsel.EventMasterID = EventMasterID Then fsel.SetTraceOnOff(C, ChOnOff)
                End If

            Next fr
        Next ECHR

        ' After the save comes the redraw: QuickHistory channels and data are reloaded, and graph
        ' scales are reset. The QuickHistory graph and the event graphs are redrawn on the next
        ' ticks of TimerQHGraph and Timer1, and the PSD summary is redrawn directly.
        UpdateQH_DisplayChan()
        LoadQHUD(False, False)
        TimerQHGraph.Enabled = True
        Me.Graph_Scales()
        Timer1.Enabled = True
        DisplayGraph_SummaryPSD()

        Me.Text = DocTitle
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Tag note edits are saved as a SaverXEventNotes keyed by EventTagID. Description edits save
    ''' the whole channel row. Note that EventMasterID is reassigned from the edited row, so later
    ''' calls use that row's master.
    ''' </summary>
    Private Sub GridEX1_CellUpdated(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.CellUpdated
        If FormIsLoaded = False Then Exit Sub

        Dim R As GridEXRow = GridEX1.GetRow

        If R.RowType = RowType.Record Then
            If GridEX1.CurrentColumn.Key = "EventTagNote" Then
                GridEX1.UpdateData()
                Dim tNotes As New SaverXDataReader.SaverXEventNotes
                tNotes.EventTagNote = FixDBNullString(R.Cells("EventTagNote").Value)
                tNotes.EventID = R.Cells("EventID").Value
                tNotes.EventTagID = R.Cells("EventTagID").Value
                myDB.dbEventTag_Update(tNotes.EventTagID, tNotes)
            End If
            If GridEX1.CurrentColumn.Key = "Description" Then
                GridEX1.UpdateData()

                EventMasterID = R.Cells("EventMasterID").Value
                Dim EventChanID As Integer = R.Cells("EventMasterChanID").Value
                Dim C As Integer = R.Cells("Channel").Value
                Dim Desc As String = R.Cells("Description").Value
                Dim ChOnOff As Boolean = R.Cells("ChanOnOff").Value
                myDB.dbEventMasterChan_Update(EventChanID, EventMasterID, C, Desc, ChOnOff)

            End If

        End If


    End Sub
    ''' <summary>
    ''' This one-shot runs once after LoadTopLevel has chosen an event. It does nothing when EventID
    ''' is 0 or negative; otherwise it loads the event and redraws the event graphs.
    ''' </summary>
    Private Sub TimerLoad_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLoad.Tick
        TimerLoad.Enabled = False
        If EventID <= 0 Then Exit Sub
        LoadEvent(EventID)
        Me.Graph_Refresh()

    End Sub
#End Region

#Region " QuickHistory Graph Code "
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Graph_Refresh()
    End Sub
    ''' <summary>
    ''' The method needs the form to be loaded and UDTri to be present. When group 0 has any data
    ''' channel, graphs 1 and 2 are drawn from group 1, graph 4 as an FFT from group 3, and graph 5
    ''' as an SRS from group 4. The background is drawn before the traces so the traces end up on
    ''' top. Invalidate then makes Graph_Paint copy the bitmaps to the screen.
    ''' </summary>
    Private Sub Graph_Refresh()
        If FormIsLoaded = False Then Exit Sub
        If UDTri Is Nothing Then Exit Sub
        If UDTri.Group(0).DataCHCnt > 0 Then
            Dim Back As Color = GraphTime1.BackColor
            GraphTimeBackground(UG(1), UDTri.Group(1), True, True, Back, G(1), Rect(1), GS(1), True, False)
            GraphTimeTraces(UG(1), UDTri.Group(1), True, True, Back, G(1), Rect(1), GS(1), True, False)
            GraphTimeBackground(UG(2), UDTri.Group(1), True, True, Back, G(2), Rect(2), GS(2), True, False)
            GraphTimeTraces(UG(2), UDTri.Group(1), True, True, Back, G(2), Rect(2), GS(2), True, False)
            GraphFFTBackground(UG(4), UDTri.Group(3), True, True, Back, G(4), Rect(4), GS(4), True, False)
            GraphFFTTraces(UG(4), UDTri.Group(3), True, True, Back, G(4), Rect(4), GS(4), True, False, 1)

            GraphSRSBackground(UG(5), UDTri.Group(4), True, True, Back, G(5), Rect(5), GS(5), True, False)
            GraphSRSTraces(UG(5), UDTri.Group(4), True, True, Back, G(5), Rect(5), GS(5), True, False, 1)
        Else
            Me.Graph_Clear()
        End If

        GraphTime1.Invalidate()
        GraphTime2.Invalidate()
        GraphTime3.Invalidate()
        GraphDrop.Invalidate()
        GraphPSD.Invalidate()
        GraphSRS.Invalidate()

    End Sub
    ''' <summary>
    ''' Each handled PictureBox's Tag must be an integer index into Bmp with a bitmap already
    ''' created. The image is drawn unscaled at 0,0, so its size should match the box.
    ''' </summary>
    Private Sub Graph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GraphSRS.Paint, GraphTime1.Paint, GraphPSD.Paint, GraphTime2.Paint, GraphDrop.Paint, GraphTime3.Paint, Graph_ShockSum.Paint, Graph_DropSum.Paint, Graph_VibSum.Paint
        Dim Pic As PictureBox = sender
        If FormIsLoaded = False Then Exit Sub
        Dim GIndex As Integer = Pic.Tag
        e.Graphics.DrawImageUnscaled(Bmp(GIndex), 0, 0)
    End Sub
    ''' <summary>
    ''' Shock uses a symmetric Y range: the stored event maximum (0 becomes 10) is multiplied by the
    ''' unit constant and autoscaled, giving a range from -max to +max. Drop height runs from 0 to
    ''' an autoscaled 2 × constant. PSD ranges are fixed per unit mode, and the SRS maximum is twice
    ''' the final shock maximum.
    ''' </summary>
    Public Sub Graph_Scales()


        Dim i As Integer
        Dim YDiv As Integer
        Dim DropMax As Single
        Dim YAxisMax As Single = 10

        'Read the max level for Shock
        YAxisMax = myDB.ReadEventMax(EventMasterID)
        If YAxisMax = 0.0 Then YAxisMax = 10.0

        'Update Max and Min based on units feature
        YAxisMax *= U.Units(0).Constant

        YAxisMax = UG(1).AutoScaleNumber(YAxisMax, 1)
        GS(1).Ymax = YAxisMax
        GS(1).Ymin = YAxisMax * -1

        'Set Drop Height Max
        DropMax = 2.0

        DropMax *= U.Units(0).Constant
        DropMax = UG(1).AutoScaleNumber(DropMax, 1)
        GS(2).Ymax = DropMax
        GS(2).Ymin = 0.0


        'Set PSD
        If U.Units(0).UnitMode = UnitMode.English Then
            GS(4).Ymax = 10
            GS(4).Ymin = 0.00000001
            GS(7).Ymax = 10
            GS(7).Ymin = 0.00000001
        Else
            GS(4).Ymax = 10000
            GS(4).Ymin = 0.00001
            GS(7).Ymax = 10000
            GS(7).Ymin = 0.00001
        End If

        'Set SRS
        GS(5).Ymax = YAxisMax * 2
        GS(5).Ymin = 0.01

        'Update X and Y Divisions
        YDiv = 5
        ' The grid uses 5 divisions, or 4 when the shock maximum is exactly 20 or 200. For
        ' example, a maximum of 20 gives 5 per division and 8 grid lines across -20 to 20, while a
        ' maximum of 10 gives 2 per division and 10 lines.
        Select Case GS(1).Ymax
            Case 20, 200
                YDiv = 4
        End Select
        UG(1).Properties.GridYperDiv = GS(1).Ymax / CSng(YDiv)
        UG(1).Properties.GridPDiv = YDiv
        UG(1).Properties.GridYDiv = YDiv * 2
        ' Series 0 is forced off in the shock graph; -1 is VB's True, so series 0 is forced on in
        ' the drop graph. When this runs after channel states are applied, as in
        ' Timer_QHUpdate_Tick, it overrides any state set for channel 0 in the shock graph.
        UG(1).trace.Series(0).OnOff = 0

        YDiv = 10
        UG(2).Properties.GridYperDiv = GS(2).Ymax / CSng(YDiv)
        UG(2).Properties.GridPDiv = YDiv
        UG(2).Properties.GridYDiv = YDiv
        UG(2).trace.Series(0).OnOff = -1

        'Set All Trace of Drop Height off
        For i = 1 To UG(2).trace.SeriesCnt - 1
            UG(2).trace.Series(i).OnOff = 0
        Next

    End Sub
    Private Sub GraphQH_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GraphQH.Paint
        Dim GIndex As Integer = 0
        If FormIsLoaded = False Then Exit Sub
        e.Graphics.DrawImageUnscaled(Bmp(GIndex), 0, 0)
    End Sub
    ''' <summary>
    ''' The method does nothing while the form is minimized. The bitmap is kept at least 300 × 200.
    ''' The new bitmap is created and initialised before the old one is disposed, so Bmp(0) never
    ''' points to a disposed image; the graph is then redrawn into it.
    ''' </summary>
    Private Sub GraphQH_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles GraphQH.Resize
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        Dim GIndex As Integer = 0
        If FormIsLoaded = False Then Exit Sub

        Dim gWidth As Integer
        Dim gHeight As Integer

        'First draw graphs as same size
        gWidth = GraphQH.Width
        gHeight = GraphQH.Height
        If gHeight < 200 Then gHeight = 200
        If gWidth < 300 Then gWidth = 300
        Dim OldBmp As Bitmap = Bmp(GIndex)
        Bmp(GIndex) = New Bitmap(gWidth, gHeight)
        GraphInitBmp(UG(GIndex), True, Bmp(GIndex), G(GIndex), Rect(GIndex))
        If OldBmp IsNot Nothing Then OldBmp.Dispose()
        Me.DisplayGraphQH(False)

    End Sub

    ''' <summary>
    ''' The guard checks G(0), but the method clears the same four bitmaps (1, 2, 4 and 5) that
    ''' Graph_Refresh draws into.
    ''' </summary>
    Private Sub Graph_Clear()
        If G(0) Is Nothing Then Exit Sub
        G(1).Clear(Panel1.BackColor)
        G(2).Clear(Panel1.BackColor)
        G(4).Clear(Panel1.BackColor)
        G(5).Clear(Panel1.BackColor)
    End Sub
    ''' <summary>
    ''' The sender's Tag is the graph index, and a current event (EventID of 1 or more) is required.
    ''' A left click opens that event graph in a viewer; a right click opens the compare view, but
    ''' only for graph 1.
    ''' </summary>
    Private Sub Graph_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GraphSRS.MouseClick, GraphTime1.MouseClick, GraphPSD.MouseClick, GraphTime2.MouseClick, GraphDrop.MouseClick, GraphTime3.MouseClick

        Dim GIndex As Integer = sender.tag

        If EventID < 1 Then Exit Sub


        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                Me.DisplayForm_EventGraph(GIndex)
            Case Windows.Forms.MouseButtons.Right
                If GIndex = 1 Then Me.DisplayForm_EventCompare(GIndex)  'compare of time history graph
        End Select

    End Sub

#End Region

#Region " Master Photo Code "

    ''' <summary>
    ''' For an empty photo slot, the chosen file is copied to a working file in the current
    ''' directory. Its name is made from the slot number and the last three characters of the chosen
    ''' name, so "a.jpg" in slot 1 becomes "db_ImageFile1.jpg". The file's bytes are then saved to
    ''' the master record.
    ''' </summary>
    Private Sub Photo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Photo1.Click, Photo2.Click
        Dim fName As String = ""
        Dim FA As Integer
        Dim DBphotoDataFile As String = "db_ImageFile"
        Dim newDBphotoDataFile As String = ""
        Dim PhotoData() As Byte
        ReDim PhotoData(0)

        If sender Is Photo1 Then
            If Photo1.Image Is Nothing Then
                BrowseFiles(fName)
                If fName <> "" Then

                    newDBphotoDataFile = DBphotoDataFile & "1." & fName.Substring(fName.Length - 3, 3)
                    System.IO.File.Copy(fName, newDBphotoDataFile, True)
                    ' The read-only attribute is cleared on the copy because File.Copy with
                    ' overwrite fails when the target file is read-only.
                    FA = System.IO.File.GetAttributes(newDBphotoDataFile) And Not (IO.FileAttributes.ReadOnly)
                    System.IO.File.SetAttributes(newDBphotoDataFile, FA)
                    FileToBytes(newDBphotoDataFile, PhotoData)
                    myDB.dbEventMaster_UpdatePhoto(EventMasterID, 1, PhotoData)
                End If
            End If

        End If

        If sender Is Photo2 Then
            If Photo2.Image Is Nothing Then
                BrowseFiles(fName)
                If fName <> "" Then
                    newDBphotoDataFile = DBphotoDataFile & "2." & fName.Substring(fName.Length - 3, 3)
                    System.IO.File.Copy(fName, newDBphotoDataFile, True)
                    FA = System.IO.File.GetAttributes(newDBphotoDataFile) And Not (IO.FileAttributes.ReadOnly)
                    System.IO.File.SetAttributes(newDBphotoDataFile, FA)
                    FileToBytes(newDBphotoDataFile, PhotoData)
                    myDB.dbEventMaster_UpdatePhoto(EventMasterID, 2, PhotoData)
                End If
            End If
        End If


        ' Whether or not a file was chosen, the photos are redisplayed and a master-photo viewer
        ' for the clicked slot is reused or opened. This also happens when the dialog was
        ' cancelled.
        DisplayMasterPhotos()

        Dim PID As Integer
        If sender Is Photo1 Then PID = 1
        If sender Is Photo2 Then PID = 2

        Dim fr As Form
        Dim fp As frmPhotoViewer
        Dim IsLoaded As Boolean = False
        For Each fr In Me.OwnedForms
            If TypeOf (fr) Is frmPhotoViewer Then
                fp = fr
                If fp.EventMasterID = EventMasterID Then
                    If fp.IsEventPhoto = False Then
                        If fp.ImageID = PID Then
                            fp.BringToFront()
                            IsLoaded = True
                            Exit For
                        End If
                    End If
                End If
            End If
        Next fr

        If Not IsLoaded Then
            Dim fPhoto As New frmPhotoViewer
            fPhoto.EventMasterID = EventMasterID
            fPhoto.IsEventPhoto = False
            fPhoto.ImageID = PID
            fPhoto.db = myDB
            fPhoto.Owner = Me
            fPhoto.Show()
        End If
    End Sub
    ''' <summary>
    ''' fName is changed only when the user presses OK and the file exists. Callers pass an empty
    ''' string and treat an empty result as a cancel.
    ''' </summary>
    Private Sub BrowseFiles(ByRef fName As String)
        Dim fd As New OpenFileDialog
        fd.AddExtension = True
        fd.DefaultExt = "jpg"
        fd.Multiselect = False
        fd.Filter = "Photo files (*.jpg)|*.jpg"
        fd.RestoreDirectory = True
        If fName <> "" Then
            fd.FileName = fName
        End If

        If fd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If System.IO.File.Exists(fd.FileName) = True Then
                fName = fd.FileName
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each slot's bytes are read from the database, and more than one byte counts as a stored
    ''' photo. The decoded image is copied into a new Bitmap so the stream can be disposed. The
    ''' thumbnail is scaled to the box width and keeps its proportions: a box 200 wide with an
    ''' 800×600 photo gives a scale of 0.25 and a 200×150 thumbnail. The old image is disposed after
    ''' it has been replaced.
    ''' </summary>
    Public Sub DisplayMasterPhotos()

        Dim Data() As Byte = myDB.ReadEventMasterImage(EventMasterID, 1)
        Dim Bmp As Bitmap
        Dim ms As MemoryStream
        Dim Scale As Single
        Dim Src As Image
        Dim OldImg As Image
        If Data.Length > 1 Then
            '-- load photo into memory stream for conversion
            ms = New MemoryStream(Data)
            Src = Bitmap.FromStream(ms)
            Bmp = New Bitmap(Src)
            Src.Dispose()
            ms.Dispose()
            Scale = Photo1.Width / Bmp.Width
            OldImg = Photo1.Image
            Photo1.Image = Bmp.GetThumbnailImage(Bmp.Width * Scale, Bmp.Height * Scale, Nothing, Nothing)
            Bmp.Dispose()
            If OldImg IsNot Nothing Then OldImg.Dispose()
        Else
            OldImg = Photo1.Image
            Photo1.Image = Nothing
            If OldImg IsNot Nothing Then OldImg.Dispose()
        End If

        Data = myDB.ReadEventMasterImage(EventMasterID, 2)
        If Data.Length > 1 Then
            '-- load photo into memory stream for conversion
            ms = New MemoryStream(Data)
            Src = Bitmap.FromStream(ms)
            Bmp = New Bitmap(Src)
            Src.Dispose()
            ms.Dispose()
            Scale = Photo2.Width / Bmp.Width
            OldImg = Photo2.Image
            Photo2.Image = Bmp.GetThumbnailImage(Bmp.Width * Scale, Bmp.Height * Scale, Nothing, Nothing)
            Bmp.Dispose()
            If OldImg IsNot Nothing Then OldImg.Dispose()
        Else
            OldImg = Photo2.Image
            Photo2.Image = Nothing
            If OldImg IsNot Nothing Then OldImg.Dispose()
        End If
    End Sub



#End Region

#Region " Event Code "


    ''' <summary>
    ''' The row is found by primary key and deleted in the dataset. Any exception, including one
    ''' raised when no row matches, is ignored.
    ''' </summary>
    Public Sub EventPhoto_Remove(ByVal EventPhotoID As Integer)
        Dim drFind As DataRow
        Try

            drFind = dsM.Tables("EventsPhotos").Rows.Find(EventPhotoID)
            drFind.Delete()

        Catch ex As System.Exception
            Exit Sub
        End Try
    End Sub

#End Region


#Region " Event Graph Code "

    ''' <summary>
    ''' An owned viewer already showing the same event and graph type is brought to the front.
    ''' Otherwise a viewer opens only when group 0 has more than one data channel; if not, the
    ''' method beeps.
    ''' </summary>
    Private Sub DisplayForm_EventGraph(ByVal GraphID As Integer)
        Dim fr As Form
        Dim fe As frmEventViewer
        Dim ImpactSensor As Integer
        Dim IsLoaded As Boolean = False
        For Each fr In Me.OwnedForms
            If TypeOf (fr) Is frmEventViewer Then
                fe = fr
                If fe.EventID = EventID Then
                    If fe.GraphTypeID = GraphID Then
                        fe.BringToFront()
                        IsLoaded = True
                        Exit For
                    End If
                End If
            End If
        Next fr

        If IsLoaded = False Then
            If UDTri.Group(0).DataCHCnt > 1 Then
                fe = New frmEventViewer
                Select Case GraphID
                    Case 1, 2
                        ImpactSensor = 1
                    Case 3
                        ImpactSensor = 2
                    Case 4
                        ImpactSensor = 3
                    Case 5
                        ImpactSensor = 4
                End Select

                Dim dr As DataRow = dsM.Tables("Events").Rows.Find(EventID)
                fe.ImpactDir = dr("ImpactDir")
                Dim TM As Byte = dr("TriggerMethodID")
                Dim TStr As String = ""
                ' Trigger method 0 gives "Signal ", 1 gives "Timer ", and any other value gives an
                ' empty prefix. Because the prefix ends in a space and another space is added,
                ' method 1 with number 12 becomes "Timer  12".
                Select Case TM
                    Case 0 : TStr = "Signal "
                    Case 1 : TStr = "Timer "
                End Select
                fe.TriggerNumber = TStr & " " & dr("TriggerNumber")
                fe.TriggerMethod = TM

                fe.EventMasterID = EventMasterID
                fe.EventID = EventID
                fe.GraphTypeID = GraphID
                fe.DB = myDB
                fe.DS = dsM
                fe.Owner = Me
                fe.Show()

                ' The channel states are applied after Show, so the new viewer starts with this
                ' master's saved on/off setting for each channel.
                Dim dv As New DataView(dsM.Tables("EventsMasterChannels"))
                dv.RowFilter = "EventMasterID = " & EventMasterID
                Dim Ch As Byte
                Dim ChOnOff As Boolean
                For Each drv As DataRowView In dv
                    Ch = drv("Channel")
                    ChOnOff = drv("ChanOnOff")
                    fe.SetTraceOnOff(Ch, ChOnOff)
                Next drv
            Else
                Beep()
            End If
        End If
    End Sub


#End Region




End Class
