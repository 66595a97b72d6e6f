' Overlays several recorded events on one time graph so they can be compared. AddEvent,
' UpdateEvent and RemoveEvent keep the grid's EventIDs table and the MyData array in the same
' order, because ScaleGroup and DisplayGraph pair the n-th table row with MyData(n). Each change
' rescales the axes through ScaleGroup and then enables Timer1, whose tick turns itself off and
' redraws into an off-screen bitmap that the PictureBox paint handler copies to the screen. The
' trackbar and Invert checkbox edit the selected entry's offset and sign, and SetTraceOnOff
' toggles one channel bit across all entries. DB and DS must be set before the form loads or an
' event is added.
Imports UDataClass.DataGroupClass
Imports UDataClass.DataCHClass
Imports UGLClass.UGraph
Imports UGLClass.TraceClass
Imports System.Math

Public Class frmEventCompare
    ''' <summary>
    ''' Per-event state: the loaded data, a channel bitmask, a horizontal offset in trackbar units
    ''' and an inversion flag.
    ''' </summary>
    Structure DataIn
        Public UDin As UDataClass.UData
        ''' <summary>
        ''' Bit n set means channel n is drawn for this event; the code tests it with And (2 ^ n).
        ''' </summary>
        Public DisplayMap As Integer
        ''' <summary>
        ''' Trackbar value; each 1000 units shift the trace by one full record length, per the
        ''' formula in ScaleGroup.
        ''' </summary>
        Public DisplayOffset As Integer
        Public DisplayInvert As Boolean
    End Structure
    Structure ZoomValues
        Public XMin, XMax As Single
    End Structure
    Private FormIsLoaded As Boolean
    Public GraphTypeID As Integer
    Private UDg As UDataClass.DataGroup
    Private ChanResults() As SaverXDataReader.SaverXEventDetailChanResults
    Private VibResults() As SaverXDataReader.SaverXEventDetailVibResults
    Private DropResults As SaverXDataReader.SaverXEventDropHtResults
    Public Caption As String
    Private UG As New JaldeTro.UGraph
    Private Bmp As Bitmap
    Private g As Graphics
    Private rect As RectangleF
    Private GS As JaldeTro.GraphScale
    Private fMargin As JaldeTro.GraphMargin
    Public EventMasterID As Integer
    Public EventID As Integer
    Public TriggerMethod As Byte
    Public TriggerNumber As String
    Public EventDate As Date 'local time
    ''' <summary>
    ''' Holds only the events shown on this form; its row order must match the MyData indexes.
    ''' </summary>
    Private EventIDs As New DataTable
    ''' <summary>
    ''' Upper bound -1 gives an empty array, so Length starts at 0.
    ''' </summary>
    Private MyData(-1) As DataIn
    Private EditCH As Integer
    Private CursorCH As Integer
    Public DB As SaverXDataReader.SaverXEventReaderClass
    Public DS As DataSet
    Private DSch As New DataSet
    Private Zoom(1) As ZoomValues
    Private DisplayMap As Integer

    Private Sub frmEventCompare_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim keys(0) As DataColumn
        Dim col As Janus.Windows.GridEX.GridEXColumn
        ' Clone copies only the schema, so the form starts with no rows; the EventID primary key
        ' lets Rows.Find look events up by ID.
        EventIDs = DS.Tables("Events").Clone
        keys(0) = EventIDs.Columns("EventID")
        EventIDs.PrimaryKey = keys
        GridEX1.DataSource = EventIDs
        col = GridEX1.RootTable.Columns("TriggerMethodID")
        col.HasValueList = True
        col.ValueList.PopulateValueList(DS.Tables("TriggerMethods").DefaultView, "TriggerMethodID", "TriggerMethod")
        ' g and rect are passed to GraphInitBmp along with the bitmap and are afterwards used for
        ' all drawing into it.
        Bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        GraphInitBmp(UG, False, Bmp, g, rect)
        ' Paint and Resize check this flag because they can fire before the bitmap exists.
        FormIsLoaded = True
    End Sub
    Private Sub btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Delete.Click
        Dim row As Janus.Windows.GridEX.GridEXRow
        ' GridEX1.Row is -1 when no row is selected.
        If GridEX1.Row > -1 Then
            row = GridEX1.GetRow
            EventID = row.Cells("EventID").Value
            RemoveEvent(EventID)
        End If
    End Sub
    Private Sub GridEX1_DrawGridArea(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.DrawGridAreaEventArgs) Handles GridEX1.DrawGridArea
        Select Case e.GridArea
            Case Janus.Windows.GridEX.OwnerDrawnArea.Header, Janus.Windows.GridEX.OwnerDrawnArea.Record
                e.PaintBackground()
                Dim txt As String = ""
                Dim strFormat As New StringFormat
                Select Case e.Column.Key
                    Case "EventTime"
                        ' The stored time is converted with ToLocalTime before it is drawn.
                        Dim dt As Date = CDate(e.Row.Cells(e.Column).Value).ToLocalTime
                        e.Graphics.DrawString(dt, e.Font, e.ForeBrush, e.Bounds.X, e.Bounds.Y + 1)
                End Select
                ' Marking the event handled covers every column in header and record areas, not
                ' only EventTime.
                e.Handled = True
        End Select
    End Sub

    Private Sub GridEX1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.SelectionChanged
        If GridEX1.Row > -1 Then
            ' Relies on the grid row index equalling the MyData index.
            TrackBar1.Value = MyData(GridEX1.Row).DisplayOffset
            Invert.Checked = MyData(GridEX1.Row).DisplayInvert
        End If
    End Sub
    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        If GridEX1.Row > -1 Then
            ' The offset changes only the horizontal extent, so ScaleGroup recomputes X only; the
            ' timer then triggers the redraw.
            MyData(GridEX1.Row).DisplayOffset = TrackBar1.Value
            ScaleGroup(True)
            Timer1.Enabled = True
        End If
    End Sub
    Private Sub Invert_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Invert.CheckedChanged
        If GridEX1.Row > -1 Then
            MyData(GridEX1.Row).DisplayInvert = Invert.Checked
            ScaleGroup(True)
            Timer1.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Always reloads the event's data first; a new ID is appended to both MyData and EventIDs so
    ''' their indexes stay aligned, while a listed ID only has its data replaced. A full rescale and
    ''' a deferred redraw follow either way.
    ''' </summary>
    Public Sub AddEvent(ByVal EventID As Integer, ByVal UDeventID As UDataClass.UData, ByVal DisplayMap As Integer)
        Dim row As DataRow = EventIDs.Rows.Find(EventID)
        Dim UD As New UDataClass.UData
        Dim i As Integer
        LoadEventData(EventID, UD, False, DB)
        If row Is Nothing Then
            'add new event
            If MyData.Length = 0 Then
                ReDim MyData(0)
            Else
                ' The new upper bound equals the old length, so the array grows by exactly one
                ' slot.
                ReDim Preserve MyData(MyData.Length)
            End If
            i = MyData.Length - 1
            MyData(i).UDin = UD
            MyData(i).DisplayMap = DisplayMap
            MyData(i).DisplayOffset = 0

            row = DS.Tables("Events").Rows.Find(EventID)
            EventIDs.ImportRow(row)
            ' For example, adding the second event (i = 1) with DataLength 2048 sets the maximum
            ' to 2048, which is two record lengths at 1000 units per record.
            TrackBar1.Maximum = i * UD.Group(1).DataLength
        Else
            ' Finds the existing row's position so the MyData entry at the same index gets the new
            ' data.
            For i = 0 To EventIDs.Rows.Count
                If EventIDs.Rows(i).Item("EventID") = EventID Then
                    MyData(i).UDin = UD
                    Exit For
                End If
            Next i
        End If

        ScaleGroup(False)
        btn_Delete.Enabled = True
        TrackBar1.Enabled = True
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Reloads the data of an already listed event; an unlisted ID only triggers a rescale and
    ''' redraw.
    ''' </summary>
    Public Sub UpdateEvent(ByVal EventID As Integer)
        Dim i As Integer
        Dim row As DataRow = EventIDs.Rows.Find(EventID)
        If row Is Nothing Then
        Else
            Dim UD As New UDataClass.UData
            LoadEventData(EventID, UD, False, DB)
            For i = 0 To EventIDs.Rows.Count
                If EventIDs.Rows(i).Item("EventID") = EventID Then
                    MyData(i).UDin = UD
                    Exit For
                End If
            Next i
        End If
        ScaleGroup(False)
        btn_Delete.Enabled = True
        TrackBar1.Enabled = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Drops the event from both EventIDs and MyData at the same index, then rescales and schedules
    ''' a redraw.
    ''' </summary>
    Public Sub RemoveEvent(ByVal EventID As Integer)
        Dim row As DataRow = EventIDs.Rows.Find(EventID)
        Dim EventIndex As Integer
        Dim i As Integer
        If IsNothing(row) Then
        Else
            EventIndex = EventIDs.Rows.IndexOf(row)
            EventIDs.Rows.Remove(row)
            If MyData.Length > 1 Then
                ' Shifts later entries down one slot; with three entries and index 0 removed,
                ' MyData(0) takes MyData(1) and MyData(1) takes MyData(2).
                For i = EventIndex To MyData.Length - 1 - 1
                    MyData(i) = MyData(i + 1)
                Next
            End If
            ' Shrinks to one slot fewer; a single entry becomes an empty MyData(-1) array.
            ReDim Preserve MyData(MyData.Length - 1 - 1)
        End If
        ScaleGroup(False)
        If EventIDs.Rows.Count <= 0 Then
            btn_Delete.Enabled = False
            TrackBar1.Enabled = False
        End If
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' One-shot timer, so several changes in a row produce one redraw.
        Timer1.Enabled = False
        DisplayGraph()
    End Sub
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If FormIsLoaded Then
            ' Only copies the back buffer; the drawing itself happens in DisplayGraph.
            e.Graphics.DrawImageUnscaled(Bmp, 0, 0)
        End If
    End Sub
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        Dim w, h As Integer
        ' Nothing is rebuilt while minimized; the next resize rebuilds the bitmap.
        If WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If
        If FormIsLoaded Then
            w = PictureBox1.Width
            h = PictureBox1.Height
            ' The bitmap is kept at least 300 by 200 pixels even when the picture box is smaller.
            If h < 200 Then
                h = 200
            End If
            If w < 300 Then
                w = 300
            End If
            ' The old graphics object and bitmap are disposed before being replaced.
            If g IsNot Nothing Then g.Dispose()
            If Bmp IsNot Nothing Then Bmp.Dispose()
            Bmp = New Bitmap(w, h)
            GraphInitBmp(UG, False, Bmp, g, rect)
            DisplayGraph()
        End If
    End Sub
    Private Sub frmEventCompare_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The trackbar stretches to the form's right edge less a 50 pixel margin, with a 300 pixel
        ' minimum.
        Dim w As Integer = Me.Width - TrackBar1.Left - 50
        If w < 300 Then
            w = 300
        End If
        TrackBar1.Width = w
    End Sub
    ''' <summary>
    ''' A negative channel is treated as 0. Nothing changes unless the channel's bit is set in
    ''' UDg.DataCHMap (UDg is the group last set by ScaleGroup or DisplayGraph) and GraphTypeID is
    ''' not 2.
    ''' </summary>
    Public Sub SetTraceOnOff(ByVal ChanIn As Integer, ByVal OnOff As Boolean)
        Dim Chan As Integer = ChanIn

        If ChanIn < 0 Then
            Chan = 0
        End If

        ' For example, channel 3 tests bit value 2 ^ 3 = 8.
        If UDg.DataCHMap And (2 ^ Chan) Then  ''CH is selected for display?
            If GraphTypeID <> 2 Then
                If OnOff Then
                    DisplayMap = DisplayMap Or (2 ^ Chan)
                Else
                    DisplayMap = DisplayMap And Not (2 ^ Chan)
                End If
                For im As Integer = 0 To MyData.Length - 1
                    If OnOff Then
                        MyData(im).DisplayMap = MyData(im).DisplayMap Or (2 ^ Chan)
                    Else
                        MyData(im).DisplayMap = MyData(im).DisplayMap And Not (2 ^ Chan)
                    End If
                Next im
                UG.trace.Series(Chan).OnOff = OnOff
                ' If the channel being edited is switched off, editing moves to the first channel
                ' still on, or -1 when none is.
                If EditCH = Chan Then
                    If Not OnOff Then
                        EditCH = FirstDisplayedCH()
                        CursorCH = FirstDisplayedCH()
                    End If
                End If
                If EditCH >= 0 Then
                    CursorCH = EditCH
                Else
                    CursorCH = FirstDisplayedCH()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the index of the first series whose OnOff is set, or -1 if none is.
    ''' </summary>
    Private Function FirstDisplayedCH() As Integer
        Dim Chan As Integer = -1
        For iq As Integer = 0 To UG.trace.SeriesCnt - 1
            If UG.trace.Series(iq).OnOff Then
                Chan = iq
                Exit For
            End If
        Next iq
        Return Chan
    End Function
    ''' <summary>
    ''' Walks the events in grid order. X runs from 0 to the latest end point of any record plus its
    ''' offset, and when JustX is False, Y covers the selected channels of every event.
    ''' </summary>
    Private Sub ScaleGroup(ByVal JustX As Boolean)
        Dim i, ch As Integer
        GS.Xmin = 0
        GS.Xmax = 0
        Dim Ymax As Single = 0                            'best guess to start, 0 turns off data
        Dim Ymin As Single = 0                          'best guess to start 0 turns off data
        Dim mn, mx, x As Single
        Dim mx_loc As Single

        Dim tempymax, tempymin As Single
        Dim tempmax_loc As Single
        Dim DataCnt As Integer
        Dim Unit As UDataClass.UData = New UDataClass.UData

        i = 0
        For Each row As DataRow In EventIDs.Rows
            EventID = row.Item("EventID")
            UDg = MyData(i).UDin.Group(1)
            UG.trace.SeriesCnt = UDg.DataCHCnt

            ' Example: XSpacing 0.001, DataLength 1000 and offset 500 give 0.001*1000*1000 = 1000
            ' plus 500/1000*1000*0.001*1000 = 500, so 1500.
            x = (UDg.XSpacing * UDg.DataLength * 1000 + MyData(i).DisplayOffset / 1000 * UDg.DataLength * UDg.XSpacing * 1000)
            If GS.Xmax < x Then
                GS.Xmax = x
            End If

            If Not JustX Then
                tempymax = 0
                tempymin = 0
                tempmax_loc = 0
                tempmax_loc = 0
                For ch = 0 To UDg.DataCHCnt - 1
                    If UDg.DataCHMap And (2 ^ ch) Then
                        Analysis_MaxMin(UDg.CH(ch).Y, 0, UDg.DataLength - 1, tempymax, tempmax_loc, tempymin, mx_loc)
                    End If
                    mx = tempymax
                    mn = tempymin
                    ' Inverting swaps and negates the limits; a range of -2 to 5 becomes -5 to 2.
                    If MyData(i).DisplayInvert Then
                        mx = tempymin * -1
                        mn = tempymax * -1
                    End If
                    ' Ymax and Ymin start at 0, so the Y range always includes zero.
                    If mx > Ymax Then
                        Ymax = mx
                    End If
                    If mn < Ymin Then
                        Ymin = mn
                    End If
                Next ch
            End If
            i = i + 1
        Next
        UG.AutoScaleGridX(GS.Xmax, GS.Xmin)

        UG.LogXOn = 0                                     'start with X log off

        If Not JustX Then
            ' Both limits are multiplied by the same constant before the grid autoscale and are
            ' kept in GS.
            Ymax = Ymax * U.Units(0).Constant
            Ymin = Ymin * U.Units(0).Constant
            UG.AutoScaleGridY(Ymax, Ymin, Ymax, Ymin)
            GS.Ymax = Ymax
            GS.Ymin = Ymin
        End If
    End Sub
    ''' <summary>
    ''' Traces are drawn only when GraphTypeID is 1: the background is drawn once with the current
    ''' UDg, then each event's traces are drawn over it with that event's channel flags, offset and
    ''' sign. The key and the refresh run for every graph type.
    ''' </summary>
    Private Sub DisplayGraph()
        Dim col As System.Drawing.Color
        Dim i, ch As Integer
        Dim USc As UDataClass.UData
        Dim RemoveCursors As Boolean

        If WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        col = PictureBox1.BackColor
        Select Case GraphTypeID
            Case 1
                GraphTimeBackground(UG, UDg, False, True, col, g, rect, GS, False, False)
                'Draw display

                USc = New UDataClass.UData
                i = 0
                For Each row As DataRow In EventIDs.Rows
                    EventID = row.Item("EventID")
                    UDg = MyData(i).UDin.Group(1)

                    UG.trace.SeriesCnt = UDg.DataCHCnt
                    For ch = 0 To UG.trace.SeriesCnt - 1
                        ' A nonzero bit test gives True, so the series is shown.
                        UG.trace.Series(ch).OnOff = (MyData(i).DisplayMap And (2 ^ ch))
                        ' Uses the same offset formula as ScaleGroup, so each shifted trace stays
                        ' within the scaled X axis.
                        UG.trace.Series(ch).XOffset = (MyData(i).DisplayOffset / 1000 * UDg.DataLength * UDg.XSpacing * 1000)
                        If MyData(i).DisplayInvert Then
                            UG.trace.Series(ch).YConst = -1
                        Else
                            UG.trace.Series(ch).YConst = 1
                        End If
                    Next ch

                    GraphTimeTraces(UG, UDg, False, False, col, g, rect, GS, False, False)

                    i = i + 1
                Next
        End Select

        GraphKey(UG, g, rect, RemoveCursors)

        ' Refresh raises Paint, which copies the finished bitmap to the screen.
        PictureBox1.Refresh()
    End Sub
End Class
