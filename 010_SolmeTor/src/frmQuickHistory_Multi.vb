' A form that charts one event's recorded data as six stacked graphs over a shared time window,
' with the X axis in seconds from XTimeStart. Load builds one graph object and one off-screen
' bitmap per panel and sets the X range, then enables Timer1. The one-shot tick calls
' DisplayGraph, which draws every bitmap. Paint handlers only copy the bitmaps to their picture
' boxes, so other handlers ask for a redraw by enabling Timer1. UDqh must hold entries 0 to 5
' before Load; entries 0 to 4 are dereferenced, and entry 5 may be Nothing. Trackbars narrow the X
' range of every scale, and toolbar buttons toggle panels, resize graphs and flag Events rows
' inside the window through DB.
Option Strict Off
Option Explicit On

Imports DesktopEdition

Public Class frmQuickHistory_Multi

    Dim UDhead As UDataClass.DataHeader = Nothing
    Public Caption As String
    ''' <summary>
    ''' Per-panel drawing state indexed 0 to GCnt; index n pairs with PictureBox n+1 and
    ''' ExplorerBarContainerControl n+1.
    ''' </summary>
    Dim UG(GCnt) As JaldeTro.UGraph
    Dim Bmp(GCnt) As Bitmap
    Dim g(GCnt) As Graphics
    Dim rect(GCnt) As RectangleF
    Dim fMargin(GCnt) As JaldeTro.GraphMargin

    ''' <summary>
    ''' Indexed by trace number 0 to 7, not by graph: Display_QHTrace sets the Y limits of GS(I) for
    ''' trace I, and GraphQHScale receives the whole array.
    ''' </summary>
    Dim GS(7) As JaldeTro.GraphScale

    ''' <summary>
    ''' Element n supplies the data for graph n; element 5 is optional and drives the tilt/light
    ''' panel.
    ''' </summary>
    Public UDqh() As UDataClass.UData
    ''' <summary>
    ''' Separate scale for the sixth panel, with Y fixed at -130 to 130 in Load and X kept in step
    ''' with GS by TrackBar_Scroll.
    ''' </summary>
    Dim GS_TiltLight As JaldeTro.GraphScale


    Public EventMasterID As Integer
    Public DB As SaverXDataReader.SaverXEventReaderClass
    Public FormIsLoaded As Boolean = False

    Public XTimeStart As Date
    Public XTimeEnd As Date

    Dim TripSpan As Long
    ''' <summary>
    ''' Last cursor position in seconds; DisplayGraph replots it on every redraw.
    ''' </summary>
    Public CursorX As Long

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmQuickHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' While this is False, the paint, resize and visible-changed handlers do nothing, so setup
        ' cannot trigger bitmap rebuilds or draws halfway through.
        FormIsLoaded = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim i As Integer

        For i = 0 To GCnt
            UG(i) = New JaldeTro.UGraph
            UG(i).cursor.Type = 2
            UG(i).cursor.Color = Color.White
            UG(i).CursorOnOff = 1
            UG(i).cursorIndex = 0
            ' Placeholder size; each container's Resize handler replaces it with a bitmap sized to
            ' the panel once the form is loaded.
            Bmp(i) = New Bitmap(300, 150)
            Call GraphInitBmp(UG(i), False, Bmp(i), g(i), rect(i))
        Next

        Me.Text = "Quick History: " & Caption
        Me.Panel1.Text = Caption
        Me.Panel2.Text = EventMasterID
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Dim j As Integer
        For j = 0 To 7
            GS(j).Xmin = 0
            ' The X range is the event span in seconds; for example, a 10:00:00 start and a
            ' 10:05:00 end give Xmax 300.
            GS(j).Xmax = DateDiff(DateInterval.Second, XTimeStart, XTimeEnd)
        Next

        GS_TiltLight.Xmin = 0
        GS_TiltLight.Xmax = DateDiff(DateInterval.Second, XTimeStart, XTimeEnd)
        GS_TiltLight.Ymax = 130
        GS_TiltLight.Ymin = -130

        ' With no sixth data set, the tilt/light group and both of its toolbar buttons are hidden.
        If UDqh(5) Is Nothing Then
            ExplorerBar1.Groups(5).Visible = False
            QH_Light.Visible = False
            QH_Tilt.Visible = False
        End If
        ' TrackBar1 is the window's left edge and TrackBar2 its right edge, both in seconds; they
        ' start by covering the whole span.
        TrackBar1.Maximum = GS(0).Xmax
        TrackBar2.Maximum = GS(0).Xmax
        TrackBar1.Value = 0
        TrackBar2.Value = GS(0).Xmax


        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/QuickHistory_Multi/QuickHistory_Multi_Main.htm")

        ' Drawing is left to the first timer tick, so it runs after Load has returned.
        Timer1.Enabled = True

        FormIsLoaded = True
    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabled at once so the timer acts as a one-shot; several enable requests made before a
        ' tick collapse into a single redraw.
        Timer1.Enabled = False
        Call DisplayGraph()

    End Sub

    ''' <summary>
    ''' Maps the sender to its panel index and copies that bitmap unscaled; no drawing happens here.
    ''' </summary>
    Private Sub PictureBox_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint, PictureBox6.Paint, PictureBox5.Paint, PictureBox4.Paint, PictureBox3.Paint, PictureBox2.Paint
        If FormIsLoaded Then
            Dim gndx As Integer
            If sender Is PictureBox1 Then
                gndx = 0
            End If
            If sender Is PictureBox2 Then
                gndx = 1
            End If
            If sender Is PictureBox3 Then
                gndx = 2
            End If
            If sender Is PictureBox4 Then
                gndx = 3
            End If
            If sender Is PictureBox5 Then
                gndx = 4
            End If
            If sender Is PictureBox6 Then
                gndx = 5
            End If
            e.Graphics.DrawImageUnscaled(Bmp(gndx), 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' For each graph, the steps are background, then traces, then scale, then key, then cursor
    ''' reset. KeyMap is zeroed before each graph so the key lists only that graph's traces. Traces
    ''' 0 and 1 go to graph 0, trace 2 to graph 1, trace 3 to graph 2, trace 0 again from UDqh(3) to
    ''' graph 3, and traces 4 to 7 to graph 4.
    ''' </summary>
    Private Sub DisplayGraph()
        Dim KeyMap As Integer = 0
        Dim GrNDX As Integer = 0
        Dim BackColor As Color = PictureBox1.BackColor
        Dim Title As String

        KeyMap = 0

        GraphQHBackground(UG(0), False, True, BackColor, g(0), rect(0), GS(0), XTimeStart, XTimeEnd)
        Call Display_QHTrace(0, True, KeyMap, UDqh(0).Group(0), 0)
        Call Display_QHTrace(1, True, KeyMap, UDqh(0).Group(0), 0)
        Call GraphQHScale(UG(0), False, False, BackColor, g(0), rect(0), GS, KeyMap)
        Call GraphKeyQH(UG(0), g(0), rect(0), KeyMap)
        UG(0).cursorReset()

        KeyMap = 0
        Call GraphQHBackground(UG(1), False, True, BackColor, g(1), rect(1), GS(1), XTimeStart, XTimeEnd)
        Call Display_QHTrace(2, True, KeyMap, UDqh(1).Group(0), 1)
        Call GraphQHScale(UG(1), False, False, BackColor, g(1), rect(1), GS, KeyMap)
        Call GraphKeyQH(UG(1), g(1), rect(1), KeyMap)
        UG(1).cursorReset()

        KeyMap = 0
        Call GraphQHBackground(UG(2), False, True, BackColor, g(2), rect(2), GS(2), XTimeStart, XTimeEnd)
        Call Display_QHTrace(3, True, KeyMap, UDqh(2).Group(0), 2)
        Call GraphQHScale(UG(2), False, False, BackColor, g(2), rect(2), GS, KeyMap)
        Call GraphKeyQH(UG(2), g(2), rect(2), KeyMap)
        UG(2).cursorReset()

        KeyMap = 0
        ' Graph 3 reuses trace slot 0 and GS(0), so after this step GS(0) holds the Y limits
        ' computed for UDqh(3).
        Call GraphQHBackground(UG(3), False, True, BackColor, g(3), rect(3), GS(0), XTimeStart, XTimeEnd)
        Call Display_QHTrace(0, True, KeyMap, UDqh(3).Group(0), 3)
        Call GraphQHScale(UG(3), False, False, BackColor, g(3), rect(3), GS, KeyMap)
        Call GraphKeyQH(UG(3), g(3), rect(3), KeyMap)
        UG(3).cursorReset()

        KeyMap = 0
        ' The title grows with the optional traces; with both options on it reads "Temperature /
        ' RH / Pressure / Altitude", and it becomes the fifth group's caption.
        Title = "Temperature / RH"
        Call GraphQHBackground(UG(4), False, True, BackColor, g(4), rect(4), GS(5), XTimeStart, XTimeEnd)
        Call Display_QHTrace(4, True, KeyMap, UDqh(4).Group(0), 4)
        Call Display_QHTrace(5, True, KeyMap, UDqh(4).Group(0), 4)
        If SaverX_Module1.Defaults.DisplayQH_Pressure Then
            Title += " / Pressure"
            Call Display_QHTrace(6, True, KeyMap, UDqh(4).Group(0), 4)
        End If
        If SaverX_Module1.Defaults.DisplayQH_Altitude Then
            Title += " / Altitude"
            Call Display_QHTrace(7, True, KeyMap, UDqh(4).Group(0), 4)
        End If

        Call GraphQHScale(UG(4), False, False, BackColor, g(4), rect(4), GS, KeyMap)
        Call GraphKeyQH(UG(4), g(4), rect(4), KeyMap)
        UG(4).cursorReset()
        Me.ExplorerBar1.Groups("Group5").Text = Title

        ' The empty branch leaves the panel undrawn when there is no sixth data set. When the
        ' option is off, the group and the tilt button are hidden instead.
        If UDqh(5) Is Nothing Then
        ElseIf SaverX_Module1.Defaults.DisplayQH_StaticOrientation Then
            ' 14 sets bits 1, 2 and 3 of the key mask (2 + 4 + 8).
            KeyMap = 14
            Call GraphQHBackground_TiltLight(UG(5), False, True, BackColor, g(5), rect(5), GS_TiltLight, XTimeStart, XTimeEnd)
            Call Display_QHTrace_TiltLight(1, True, KeyMap, UDqh(5).Group(1), 5)
            Call Display_QHTrace_TiltLight(2, True, KeyMap, UDqh(5).Group(2), 5)
            Call Display_QHTrace_TiltLight(0, True, KeyMap, UDqh(5).Group(0), 5)
            Call GraphQHScale_TiltLight(UG(5), g(5), rect(5))
            Call GraphKeyQH_TiltLight(UG(5), g(5), rect(5), KeyMap)
            UG(5).cursorReset()
            Me.ExplorerBar1.Groups("Group6").Text = "Static Orientation / Light"
        Else
            ExplorerBar1.Groups(5).Visible = False
            QH_Tilt.Visible = False
        End If
        ' The cursor is plotted onto all six bitmaps after they are drawn, and the boxes are then
        ' refreshed.
        Call Display_QHCursor(CursorX)
    End Sub

    Private Sub Display_QHTrace(ByVal I As Integer, ByVal TraceOnOff As Boolean, ByRef KeyMap As Integer, ByVal UDg As UDataClass.DataGroup, ByVal GraphicNDX As Integer)
        If TraceOnOff Then
            UG(GraphicNDX).trace.Series(I).OnOff = 1
            KeyMap = KeyMap Or (2 ^ CDbl(I))

            If SaverX_Module1.Scale_QH(I).AutoScale Then
                GraphQHAutoScale(UDg, GS(I), I)
            Else
                GS(I).Ymax = SaverX_Module1.Scale_QH(I).Max
                GS(I).Ymin = SaverX_Module1.Scale_QH(I).Min
            End If
            GraphQHTraces(UG(GraphicNDX), UDg, False, False, PictureBox1.BackColor, g(GraphicNDX), rect(GraphicNDX), GS(I), I)

        Else
            UG(GraphicNDX).trace.Series(I).OnOff = 1
        End If
    End Sub


    ''' <summary>
    ''' Plots a single-point cursor at x = CursorNDX seconds and y = 0 on graph GraphID, using
    ''' GS(GraphID), and records the position in CursorX.
    ''' </summary>
    Sub Display_QHCursor(ByVal CursorNDX As Long, ByVal GraphID As Integer)
        Dim XD(0) As Single
        Dim YD(0) As Single

        CursorX = CursorNDX
        XD(0) = CursorNDX
        YD(0) = 0.0#

        UG(GraphID).trace.Series(0).OnOff = 1
        UG(GraphID).PlotCursor(Bmp(GraphID), rect(GraphID), XD, YD, GS(GraphID), 0)
    End Sub

    ''' <summary>
    ''' Draws the cursor on graphs 0 to 5, then refreshes every picture box so Paint copies the
    ''' updated bitmaps.
    ''' </summary>
    Sub Display_QHCursor(ByVal CursorNDX As Long)

        Dim GraphID As Integer = 0
        Call Display_QHCursor(CursorNDX, GraphID)
        GraphID = 1
        Call Display_QHCursor(CursorNDX, GraphID)
        GraphID = 2
        Call Display_QHCursor(CursorNDX, GraphID)
        GraphID = 3
        Call Display_QHCursor(CursorNDX, GraphID)
        GraphID = 4
        Call Display_QHCursor(CursorNDX, GraphID)

        GraphID = 5
        Call Display_QHCursor(CursorNDX, GraphID)

        PictureBox1.Refresh()
        PictureBox2.Refresh()
        PictureBox3.Refresh()
        PictureBox4.Refresh()
        PictureBox5.Refresh()
        PictureBox6.Refresh()


    End Sub


    ''' <summary>
    ''' Each button is tested independently. Whatever was clicked, Timer1 is re-enabled at the end,
    ''' so the graphs redraw, for example after a scale or trace dialog closes.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Dim Btn As ToolBarButton = e.Button
        If Btn Is TB_Scale Then
            Dim SCF As New frmScaleProperties
            SCF.SelectedTab = 0
            SCF.ShowDialog()
            SCF.Dispose()
        End If
        If Btn Is TB_TProp Then
            Dim SProp As New frmTraceProperties
            SProp.SelectedTab = 1
            SProp.ShowDialog()
            SProp.Dispose()
        End If
        If Btn Is QH_Shock Then

            ExplorerBar1.Groups(0).Visible = Btn.Pushed()
        End If
        If Btn Is QH_Vib Then
            ExplorerBar1.Groups(1).Visible = Btn.Pushed()
        End If
        If Btn Is QH_Drop Then
            ExplorerBar1.Groups(2).Visible = Btn.Pushed()
        End If
        If Btn Is QH_General Then
            ExplorerBar1.Groups(3).Visible = Btn.Pushed()
        End If
        If Btn Is QH_TempRH Then
            ExplorerBar1.Groups(4).Visible = Btn.Pushed()
        End If
        ' Tilt and light share group 5, which stays visible while either button is pushed.
        If Btn Is QH_Tilt Or Btn Is QH_Light Then
            If QH_Tilt.Pushed = True Or QH_Light.Pushed = True Then
                ExplorerBar1.Groups(5).Visible = True
            Else
                ExplorerBar1.Groups(5).Visible = False
            End If
        End If
        If Btn Is Graph_Small Then
            ' Sets the same height on every group's container; the resulting Resize events rebuild
            ' the bitmaps at the new size.
            Call ExplorerBarContainer_SetHeight(150)
        End If
        If Btn Is Graph_Med Then
            Call ExplorerBarContainer_SetHeight(300)
        End If
        If Btn Is Graph_Large Then
            Call ExplorerBarContainer_SetHeight(600)
        End If
        ' Zoom shows or hides the trackbars together with the summary select and deselect buttons.
        If Btn Is Graph_Zoom Then
            If Btn.Pushed() Then
                TrackBar2.Visible = True
                TrackBar1.Visible = True
                Graph_SumSelect.Visible = True
                Graph_SumDeSelect.Visible = True
            Else
                TrackBar1.Visible = False
                TrackBar2.Visible = False
                Graph_SumSelect.Visible = False
                Graph_SumDeSelect.Visible = False

            End If
        End If
        If Btn Is Graph_SumSelect Then
            ' TEnd comes from TrackBar1 and so is the earlier time, while TStart comes from
            ' TrackBar2; the query uses TEnd as the lower bound and TStart as the upper bound.
            Dim TEnd As Date = DateAdd(DateInterval.Second, CDbl(TrackBar1.Value), XTimeStart)
            Dim TStart As Date = DateAdd(DateInterval.Second, CDbl(TrackBar2.Value), XTimeStart)


            'Clear exist summary table
            Dim SQL As String
            ' First clears Summary on every event of this EventMasterID, silently, and then sets
            ' it only inside the window. Only the second call syncs the owner and shows a count.
            SQL = "UPDATE Events Set Summary=FALSE WHERE "
            SQL = SQL & "EventMasterID = " & EventMasterID
            RunSQLCommand(SQL, True)

            SQL = "UPDATE Events Set Summary=True WHERE "
            ' Bounds are converted to UTC and written in invariant-culture form between #
            ' delimiters, the date-literal syntax in this SQL.
            SQL = SQL & "EventMasterID = " & EventMasterID & " AND " & _
            "EventTime>=#" & TEnd.ToUniversalTime.ToString("MM/dd/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) & "# AND " & _
            "EventTime <=#" & TStart.ToUniversalTime.ToString("MM/dd/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) & "#"
            RunSQLCommand(SQL, False)
        End If
        ' Deselect clears Summary only inside the window and leaves rows outside it unchanged.
        If Btn Is Graph_SumDeSelect Then
            Dim TEnd As Date = DateAdd(DateInterval.Second, CDbl(TrackBar1.Value), XTimeStart)
            Dim TStart As Date = DateAdd(DateInterval.Second, CDbl(TrackBar2.Value), XTimeStart)

            Dim SQL As String
            SQL = "UPDATE Events Set Summary=FALSE WHERE "
            SQL = SQL & "EventMasterID = " & EventMasterID & " AND " & _
            "EventTime>=#" & TEnd.ToUniversalTime.ToString("MM/dd/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) & "# AND " & _
            "EventTime <=#" & TStart.ToUniversalTime.ToString("MM/dd/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) & "#"
            RunSQLCommand(SQL, False)
        End If
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Silent skips both the owner sync and the message box, so a select shows only the count of
    ''' rows it set.
    ''' </summary>
    Private Sub RunSQLCommand(ByVal SQL As String, ByVal Silent As Boolean)
        Dim Affected As Integer = DB.dbRunNonQuerySQL(SQL)
        If Silent = False Then
            SyncSummaryTable()
            MsgBox("Records Selected: " & Affected)
        End If
    End Sub

    ''' <summary>
    ''' Only the owner form is checked; if it is a frmEventTable its summary is resynced, and
    ''' otherwise nothing happens.
    ''' </summary>
    Private Sub SyncSummaryTable()
        Dim EventTable As frmEventTable
        Dim ChildFound As Boolean = False
        Dim Ch As System.Windows.Forms.Form
        Ch = Me.Owner
        If TypeOf Ch Is frmEventTable Then
            EventTable = CType(Ch, frmEventTable)
            EventTable.SyncSummary()
        End If

    End Sub

    Private Sub ExplorerBarContainer_SetHeight(ByVal Height As Integer)
        Dim i As Integer

        For i = 0 To ExplorerBar1.Groups.Count - 1
            ExplorerBar1.Groups(i).ContainerControl.Height = Height
        Next
    End Sub


    Private Sub ExplorerBarContainerControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExplorerBarContainerControl1.Resize, ExplorerBarContainerControl2.Resize, ExplorerBarContainerControl3.Resize, ExplorerBarContainerControl4.Resize, ExplorerBarContainerControl5.Resize, ExplorerBarContainerControl6.Resize
        ' No bitmap is rebuilt while the form is minimized.
        If Me.WindowState = FormWindowState.Minimized Then Return
        Dim GrNDX As Integer
        Dim H As Integer, W As Integer
        If FormIsLoaded Then
            If sender Is ExplorerBarContainerControl1 Then
                GrNDX = 0
            End If
            If sender Is ExplorerBarContainerControl2 Then
                GrNDX = 1
            End If
            If sender Is ExplorerBarContainerControl3 Then
                GrNDX = 2
            End If
            If sender Is ExplorerBarContainerControl4 Then
                GrNDX = 3
            End If
            If sender Is ExplorerBarContainerControl5 Then
                GrNDX = 4
            End If
            If sender Is ExplorerBarContainerControl6 Then
                GrNDX = 5
            End If
            W = sender.Width
            H = sender.Height
            ' Zero sizes are ignored, and anything else is raised to at least 300 by 100; for
            ' example, a 250 by 80 container gets a 300 by 100 bitmap. The old Graphics and bitmap
            ' are disposed before GraphInitBmp receives the new bitmap with that panel's g and
            ' rect.
            If H > 0 And W > 0 Then
                If H < 100 Then H = 100
                If W < 300 Then W = 300
                If Not g(GrNDX) Is Nothing Then g(GrNDX).Dispose()
                If Not Bmp(GrNDX) Is Nothing Then Bmp(GrNDX).Dispose()
                Bmp(GrNDX) = New Bitmap(W, H)
                Call GraphInitBmp(UG(GrNDX), False, Bmp(GrNDX), g(GrNDX), rect(GrNDX))
                Timer1.Enabled = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' Keeps each toolbar toggle matched to its group's visibility, including when the group is
    ''' shown or hidden by code.
    ''' </summary>
    Private Sub ExplorerBarContainerControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExplorerBarContainerControl1.VisibleChanged, ExplorerBarContainerControl2.VisibleChanged, ExplorerBarContainerControl3.VisibleChanged, ExplorerBarContainerControl4.VisibleChanged, ExplorerBarContainerControl5.VisibleChanged, ExplorerBarContainerControl6.VisibleChanged
        If FormIsLoaded Then
            If sender Is ExplorerBarContainerControl1 Then
                QH_Shock.Pushed = sender.visible
            End If
            If sender Is ExplorerBarContainerControl2 Then
                QH_Vib.Pushed = sender.visible
            End If
            If sender Is ExplorerBarContainerControl3 Then
                QH_Drop.Pushed = sender.visible
            End If
            If sender Is ExplorerBarContainerControl4 Then
                QH_General.Pushed = sender.visible
            End If
            If sender Is ExplorerBarContainerControl5 Then
                QH_TempRH.Pushed = sender.visible
            End If
            If sender Is ExplorerBarContainerControl6 Then
                QH_Tilt.Pushed = sender.visible
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the window at least 61 seconds wide, then clamps it to 0..Maximum. Moving the left
    ''' knob pushes the right knob, and moving the right knob pushes the left. Example with Maximum
    ''' 300: dragging TrackBar1 to 280 makes T2 341, then T1 is clamped to 239 and T2 to 300.
    ''' </summary>
    Private Sub TrackBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar2.Scroll, TrackBar1.Scroll
        Dim T1 As Integer = TrackBar1.Value
        Dim T2 As Integer = TrackBar2.Value

        'Check range
        If sender Is TrackBar1 Then
            If T1 + 61 > T2 Then
                T2 = T1 + 61
            End If
        ElseIf sender Is TrackBar2 Then
            If T2 - 61 < T1 Then
                T1 = T2 - 61
            End If
        End If
        If T2 < 61 Then T2 = 61
        If T1 > (TrackBar1.Maximum - 61) Then T1 = TrackBar1.Maximum - 61
        If T2 > TrackBar1.Maximum Then T2 = TrackBar1.Maximum
        If T1 < 0 Then T1 = 0

        ' Values are written back only when they changed.
        If T1 <> TrackBar1.Value Then TrackBar1.Value = T1
        If T2 <> TrackBar2.Value Then TrackBar2.Value = T2

        'Apply new range into all graphs
        Dim j As Integer
        ' All eight scales and the tilt/light scale share the new X range, and the redraw is
        ' requested through the timer.
        For j = 0 To 7
            GS(j).Xmin = T1
            GS(j).Xmax = T2
        Next

        GS_TiltLight.Xmin = T1
        GS_TiltLight.Xmax = T2

        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' TraceOnOff is not used; the trace is always drawn against GS_TiltLight.
    ''' </summary>
    Private Sub Display_QHTrace_TiltLight(ByVal TraceType As Integer, ByVal TraceOnOff As Boolean, ByRef KeyMap As Integer, ByVal UDg As UDataClass.DataGroup, ByVal GraphicNDX As Integer)
        Call GraphQHTraces_TiltLight(TraceType, UG(GraphicNDX), UDg, g(GraphicNDX), rect(GraphicNDX), GS_TiltLight, KeyMap)
    End Sub


    ''' <summary>
    ''' Public entry for syncing the tilt panel with the DisplayQH_StaticOrientation option; it does
    ''' nothing when there is no sixth data set.
    ''' </summary>
    Public Sub TiltOnOff()
        If UDqh(5) Is Nothing Then Return
        If SaverX_Module1.Defaults.DisplayQH_StaticOrientation Then
            QH_Tilt.Visible = True
            QH_Tilt.Pushed = True
            ExplorerBar1.Groups(5).Visible = True
        Else
            QH_Tilt.Visible = False
            ExplorerBar1.Groups(5).Visible = False
        End If
    End Sub
End Class
