''' <summary>
''' One event's graph, opened from the Event Table: GraphTypeID 1 time history, 2 drop height,
''' 4 PSD, 5 SRS. The data is loaded with LoadEventData and drawn with the SaverX_Module2 graph
''' routines; enabling Timer1 redraws it (after a change of units or scales).
''' </summary>
Public Class frmEventViewer

    ''' <summary>
    ''' Keys both the detail read in Load and the Events row whose EventTime fills Label1, so it
    ''' must be set before the form is shown.
    ''' </summary>
    Public EventID As Integer
    Public EventMasterID As Integer
    ''' <summary>
    ''' Any value other than 2, 4 or 5 falls to the time-history branch, both for the caption in
    ''' Load and in DrawGraph.
    ''' </summary>
    Public GraphTypeID As Integer
    Public ImpactDir As String
    Public TriggerNumber As String
    Public TriggerMethod As Byte
    Public DB As SaverXEventReaderClass
    Public DS As DataSet

    ''' <summary>
    ''' UD is filled by LoadEventData in Load and is the data every graph branch draws from. The
    ''' results below come from dbEventDetail_ALL_Read, and BtnFilter_Click computes them again in
    ''' place.
    ''' </summary>
    Dim UD As UDataClass.UData
    Dim ChanResults(0) As SaverXEventDetailChanResults
    Dim VibResults(0) As SaverXEventDetailVibResults
    Dim DropResults As SaverXEventDropHtResults

    Dim UG As New JaldeTro.UGraph
    Dim GS As JaldeTro.GraphScale
    Dim Bmp As Bitmap
    Dim G As Graphics
    Dim Rect As RectangleF
    ''' <summary>
    ''' DrawGraph, Paint and Resize all check this flag. The PictureBox can be resized or painted
    ''' before Load has read the data and made Bmp.
    ''' </summary>
    Dim FormIsLoaded As Boolean = False

    Private Sub frmEventViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TM As Byte
        LoadEventData(EventID, UD, False, DB)
        DB.dbEventDetail_ALL_Read(EventID, TM, ChanResults, VibResults, DropResults)
        ' The series count comes from group 1's channel count and is used for every graph type,
        ' including the PSD and SRS groups.
        UG.trace.SeriesCnt = UD.Group(1).DataCHCnt

        Select Case GraphTypeID
            Case 2 : Me.Text = "Drop Height"
            Case 4 : Me.Text = "PSD"
            Case 5 : Me.Text = "SRS"
            Case Else : Me.Text = "Time History"
        End Select
        Me.Text &= " - Event " & EventID & " (" & TriggerNumber & ")"
        Label1.Text = DS.Tables("Events").Rows.Find(EventID)("EventTime") & "    Impact: " & ImpactDir
        ' The vector view needs the three axes of the time history.
        BtnVector.Visible = (GraphTypeID = 1) And ((UD.Group(1).DataCHMap And 14) = 14)

        FormIsLoaded = True
        ' This must follow FormIsLoaded = True, or DrawGraph exits and the first picture stays
        ' blank.
        NewBitmap()
    End Sub

    Public Sub SetTraceOnOff(ByVal Chan As Byte, ByVal OnOff As Boolean)
        ' The drop height graph shows the resultant only.
        If GraphTypeID = 2 Then Exit Sub
        UG.trace.Series(Chan).OnOff = OnOff
        ' The redraw is deferred to the next tick, so several calls in a row (one per channel) end
        ' in a single DrawGraph.
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is disabled before drawing, so each enable gives exactly one redraw.
        Timer1.Enabled = False
        DrawGraph()
    End Sub

    Private Sub NewBitmap()
        ' The 300 x 200 floor keeps the Bitmap constructor valid when the box collapses to zero
        ' size, which would otherwise throw.
        Dim W As Integer = Math.Max(PictureBox1.Width, 300)
        Dim H As Integer = Math.Max(PictureBox1.Height, 200)
        ' The previous Graphics and bitmap are released before a new bitmap of the current size
        ' replaces them.
        If G IsNot Nothing Then G.Dispose()
        If Bmp IsNot Nothing Then Bmp.Dispose()
        Bmp = New Bitmap(W, H)
        GraphInitBmp(UG, False, Bmp, G, Rect)
        DrawGraph()
    End Sub

    Private Sub DrawGraph()
        If FormIsLoaded = False Then Exit Sub
        Dim Back As Color = PictureBox1.BackColor

        Select Case GraphTypeID
            Case 2
                ' Resultant on a fixed height scale of 10 divisions, as the printed event graph.
                UG.LogXOn = 0
                UG.LogYOn = 0
                GS.Ymin = 0
                ' This gives a top of 2 when UnitMode is 0 and 20 otherwise, so GridYperDiv
                ' becomes 0.2 or 2 over the 10 divisions.
                GS.Ymax = IIf(U.Units(0).UnitMode = 0, 2, 20)
                UG.Properties.GridYperDiv = GS.Ymax / 10
                UG.Properties.GridPDiv = 10
                UG.Properties.GridYDiv = 10
                ' Series 0 is forced on and the rest off on every draw. SetTraceOnOff ignores this
                ' graph type, so the state cannot drift.
                UG.trace.Series(0).OnOff = 1
                For i As Integer = 1 To UG.trace.SeriesCnt - 1
                    UG.trace.Series(i).OnOff = 0
                Next
                GraphTimeBackground(UG, UD.Group(1), False, True, Back, G, Rect, GS, True, False)
                GraphTimeTraces(UG, UD.Group(1), False, True, Back, G, Rect, GS, True, False)
                GraphDropMarkers(UG, UD.Group(1), DropResults, False, G, Rect, GS)
            Case 4
                ' With autoscale on, GS keeps its previous Min and Max, and the AutoScale flag
                ' passed to the routines decides the range.
                If Not Scale_PSD.AutoScale Then
                    GS.Ymin = Scale_PSD.Min
                    GS.Ymax = Scale_PSD.Max
                End If
                GraphFFTBackground(UG, UD.Group(3), False, True, Back, G, Rect, GS, True, Scale_PSD.AutoScale)
                GraphFFTTraces(UG, UD.Group(3), False, True, Back, G, Rect, GS, True, Scale_PSD.AutoScale, 1)
            Case 5
                If Not Scale_SRS.AutoScale Then
                    GS.Ymin = Scale_SRS.Min
                    GS.Ymax = Scale_SRS.Max
                End If
                GraphSRSBackground(UG, UD.Group(4), False, True, Back, G, Rect, GS, True, Scale_SRS.AutoScale)
                GraphSRSTraces(UG, UD.Group(4), False, True, Back, G, Rect, GS, True, Scale_SRS.AutoScale, 1)
            Case Else
                UG.LogXOn = 0
                UG.LogYOn = 0
                If Not Scale_Time.AutoScale Then
                    GS.Ymin = Scale_Time.Min
                    GS.Ymax = Scale_Time.Max
                    UG.Properties.GridPDiv = Scale_Time.PDiv
                    ' The total division count is the positive divisions plus the negative ones.
                    ' For example, PDiv 4 and NDiv 2 give 6 divisions, 4 of them above zero.
                    UG.Properties.GridYDiv = Scale_Time.PDiv + Scale_Time.NDiv
                    UG.Properties.GridYperDiv = Scale_Time.EUperDiv
                End If
                GraphTimeBackground(UG, UD.Group(1), False, True, Back, G, Rect, GS, True, Scale_Time.AutoScale)
                GraphTimeTraces(UG, UD.Group(1), False, True, Back, G, Rect, GS, True, Scale_Time.AutoScale)
        End Select
        ' The last argument is True only when series 0 is switched on.
        GraphKey(UG, G, Rect, UG.trace.Series(0).OnOff <> 0)
        ' Invalidate raises Paint, which copies the finished bitmap onto the box.
        PictureBox1.Invalidate()
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' The bitmap is drawn unscaled at the origin, so when the 300 x 200 floor makes it larger
        ' than the box, the excess is clipped.
        If FormIsLoaded Then e.Graphics.DrawImageUnscaled(Bmp, 0, 0)
    End Sub

    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        ' Rebuilding is skipped while minimized and before Load completes.
        If Me.WindowState = FormWindowState.Minimized Or FormIsLoaded = False Then Exit Sub
        NewBitmap()
    End Sub

    ''' <summary>
    ''' Edits the channels' filter and zero settings for this view; the event is filtered and
    ''' analysed again with them (the stored results are unchanged).
    ''' </summary>
    Private Sub BtnFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFilter.Click
        Dim f As New frmFilterSet
        f.CHin = ChanResults
        f.CHVibin = VibResults
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' This runs only when the dialog returns OK, recomputing UD and the three result sets
            ' with the edited settings before the redraw.
            MasterReCompute(TriggerMethod, UD, ChanResults, VibResults, DropResults, ImpactDir, False, False)
            DrawGraph()
        End If
    End Sub

    Private Sub BtnVector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnVector.Click
        Dim f As New frmVectorVisualizer
        f.EventID = EventID
        f.DB = DB
        f.DS = DS
        f.UDin = UD
        ' MarkerMax of channel 0's results is passed to the visualizer as the resultant's maximum
        ' index.
        f.ResultantMaxNdx = ChanResults(0).MarkerMax
        ' The visualizer is modeless and owned by this form, so the viewer stays usable while it
        ' is open.
        f.Owner = Me
        f.Show()
    End Sub

End Class
