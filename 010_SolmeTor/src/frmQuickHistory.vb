' Draws a quick history graph of up to six traces into an offscreen bitmap, which the picture box
' paints unscaled. The caller sets Caption, UDqh and the XTimeStart and XTimeEnd window before
' showing the form. Load creates the bitmap and starts Timer1, and the first tick draws the graph.
' Resizing rebuilds the bitmap and redraws. Toolbar dialogs re-arm the timer so their changes are
' redrawn.
Option Strict Off
Option Explicit On

Imports UDataClass.UGlobals
Imports UDataClass.UData
Imports UDataClass.DataHeader
Imports UDataClass.Group
Imports UGLClass.UGlobals
Imports UGLClass.UGraph
Imports UDataClass.DbPath

Public Class frmQuickHistory
    Inherits System.Windows.Forms.Form

    Dim UDhead As UDataClass.DataHeader
    Public Caption As String
    Dim UG As JaldeTro.UGraph
    Dim Bmp As Bitmap
    Dim g As Graphics
    Dim rect As RectangleF
    Dim GS(5) As JaldeTro.GraphScale
    Dim fMargin As JaldeTro.GraphMargin
    Public UDqh As UDataClass.UData
    Public EventMasterID As Integer
    ''' <summary>
    ''' Paint and Resize check this flag so they do not touch Bmp before Load has created it.
    ''' </summary>
    Public FormIsLoaded As Boolean = False
    Public XTimeStart As Date
    Public XTimeEnd As Date
    Dim TripSpan As Long

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmQuickHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormIsLoaded = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        UG = New JaldeTro.UGraph
        Bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        GraphInitBmp(UG, False, Bmp, g, rect)
        Me.Text = Caption
        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' Drawing waits for the first Timer1 tick, so the form can show before the graph is built.
        Timer1.Enabled = True
        FormIsLoaded = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is turned off first, so each enable gives exactly one redraw.
        Timer1.Enabled = False
        DisplayGraph()
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If FormIsLoaded = True Then
            e.Graphics.DrawImageUnscaled(Bmp, 0, 0)
        End If
    End Sub

    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        If FormIsLoaded = True Then
            Dim Width As Integer
            Dim Height As Integer
            Width = PictureBox1.Width
            Height = PictureBox1.Height
            ' The bitmap is at least 300x200. If the box is smaller, Paint's unscaled draw shows
            ' only the top-left part.
            If Height < 200 Then Height = 200
            If Width < 300 Then Width = 300
            ' The old drawing surface and bitmap are released before a bitmap of the new size
            ' replaces them.
            If g IsNot Nothing Then g.Dispose()
            If Bmp IsNot Nothing Then Bmp.Dispose()
            Bmp = New Bitmap(Width, Height)
            GraphInitBmp(UG, False, Bmp, g, rect)
            DisplayGraph()
        End If
    End Sub

    Private Sub DisplayGraph()
        Dim I As Integer
        Dim KeyMap As Integer
        Dim Span As Integer
        Span = 0
        KeyMap = 0
        ' All six scales share one X range, in seconds from XTimeStart to XTimeEnd. For example, a
        ' five-minute window gives Xmax 300.
        For I = 0 To 5
            GS(I).Xmin = 0
            GS(I).Xmax = DateDiff(DateInterval.Second, XTimeStart, XTimeEnd)
        Next I
        GraphQHBackground(UG, False, True, Me.PictureBox1.BackColor, g, rect, GS(0), XTimeStart, XTimeEnd)
        I = 0
        ' Trace indices 0 to 5 follow the toolbar button order. KeyMap gathers one bit for each
        ' shown trace and is later read by the scale and key drawing.
        Call Display_QHTrace(I, QH_Accel.Pushed, KeyMap)
        I = 1
        Call Display_QHTrace(I, QH_DeltaV.Pushed, KeyMap)
        I = 2
        Call Display_QHTrace(I, QH_RMS.Pushed, KeyMap)
        I = 3
        Call Display_QHTrace(I, QH_DropHt.Pushed, KeyMap)
        I = 4
        Call Display_QHTrace(I, QH_Temp.Pushed, KeyMap)
        I = 5
        Call Display_QHTrace(I, QH_RH.Pushed, KeyMap)
        GraphQHScale(UG, False, False, PictureBox1.BackColor, g, rect, GS, KeyMap)
        GraphKeyQH(UG, g, rect, KeyMap)

        PictureBox1.Refresh()
    End Sub

    Private Sub Display_QHTrace(ByVal I As Integer, ByVal TraceOnOff As Boolean, ByRef KeyMap As Integer)
        If TraceOnOff = True Then
            UG.trace.Series(I).OnOff = 1
            KeyMap = KeyMap Or CInt((2 ^ I))
            ' With autoscale on, the Y range comes from the data in group 0. Otherwise it uses the
            ' stored Min and Max of Scale_QH(I).
            If Scale_QH(I).AutoScale = True Then
                GraphQHAutoScale(UDqh.Group(0), GS(I), I)
            Else
                GS(I).Ymax = Scale_QH(I).Max
                GS(I).Ymin = Scale_QH(I).Min
            End If
            GraphQHTraces(UG, UDqh.Group(0), False, False, Me.PictureBox1.BackColor, g, rect, GS(I), I)
        Else
            UG.trace.Series(I).OnOff = 0
        End If
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Dim Button As System.Windows.Forms.ToolBarButton = e.Button
        If Button Is TB_Scale Then
            Dim frm As New frmScaleProperties
            frm.SelectedTab = 0
            frm.ShowDialog()
            frm.Dispose()
        End If
        If Button Is TB_TProp Then
            Dim frm As New frmTraceProperties
            frm.SelectedTab = 1
            frm.ShowDialog()
            frm.Dispose()
        End If
        ' The timer is re-enabled after any button, so the next tick redraws with whatever the
        ' dialogs changed.
        Timer1.Enabled = True
    End Sub
End Class
