' A form that shows one data group as a time graph with a movable cursor, and as three vector
' diagrams of channels 1 to 3 at the cursor's sample. Load takes group 1 of UDin, sets the time
' axis, creates the off-screen bitmaps and enables Timer1. Timer1's single tick draws the time
' graph, places the scroll bar at ResultantMaxNdx, derives the scale fields the vector helpers
' share, and draws the values and vectors. After that, each HScrollBar1 change redraws the cursor,
' labels and vectors, whether it comes from the user, PlayTimer or Button4. The Paint handlers
' only copy finished bitmaps to the screen once FormIsLoaded is set.
Imports UDataClass.UData
Imports UGLClass.UGraph
Partial Public Class frmVectorVisualizer
    ''' <summary>
    ''' Set as the last step of Load; the Paint and Resize handlers do nothing until then because
    ''' the bitmaps they use do not exist yet.
    ''' </summary>
    Dim FormIsLoaded As Boolean
    Public EventID As Integer


    Public DB As SaverXDataReader.SaverXEventReaderClass
    Public DS As DataSet
    Public UDin As UDataClass.UData
    Dim UDg As UDataClass.DataGroup
    ''' <summary>
    ''' Sample index that Timer1's first tick moves the scroll bar to; Button4 replaces it with the
    ''' index of channel 0's maximum.
    ''' </summary>
    Public ResultantMaxNdx As Integer

    Dim UG As New JaldeTro.UGraph          'Class

    Dim Bmp As Bitmap
    Dim g As Graphics
    Dim rect As RectangleF
    ''' <summary>
    ''' The X range is fixed in Load. Timer1_Tick reads Ymin and Ymax to size the vector views, so
    ''' those must be set by DisplayGraph first.
    ''' </summary>
    Dim GS As JaldeTro.GraphScale
    Dim fMargin As JaldeTro.GraphMargin

    ''' <summary>
    ''' Index 0, 1 and 2 belong to PictureBox1, 2 and 3, as View_Paint picks them: the front/back
    ''' view (channels 1 and 2), the triaxial view, and the left/right view (channels 1 and 3).
    ''' </summary>
    Dim g1(2) As Graphics
    Dim Bmp1(2) As Bitmap
    Dim rect1(2) As RectangleF
    ''' <summary>
    ''' Set in Timer1_Tick: MiniFS is the half-range in data units, Xsf and Ysf convert data units
    ''' to pixels, Xoff and Yoff center the origin, and InvSqrR2 is 1/√2 for TranslateXYZ.
    ''' </summary>
    Dim MiniFS, Ysf, Xsf, Yoff, Xoff, InvSqrR2 As Single
    Dim SaveImpactDir As String

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Me.Load, AddressOf frmVectorVisualizer_Load
    End Sub

    ''' <summary>
    ''' Wired in New. Takes the filtered time group of UDin, sizes the bitmaps and lets Timer1 draw.
    ''' </summary>
    Private Sub frmVectorVisualizer_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim N As Integer
        UDg = UDin.Group(1)
        UG.trace.SeriesCnt = UDg.DataCHCnt
        ' Maximum of DataLength - 1 keeps every scroll value a valid sample index for the CH
        ' arrays.
        HScrollBar1.Maximum = UDg.DataLength - 1
        ' DisplayGraph keeps this time axis (msec) and scales only Y.
        GS.Xmin = 0
        ' Milliseconds across the record; for example XSpacing 0.0001 s and 5000 samples give Xmax
        ' = 500.
        GS.Xmax = UDg.XSpacing * UDg.DataLength * 1000
        UG.AutoScaleGridX(GS.Xmax, GS.Xmin)

        Bmp = New Bitmap(PictureBox4.Width, PictureBox4.Height)
        SaverX_Module2.GraphInitBmp(UG, False, Bmp, g, rect)
        ' All three vector bitmaps take PictureBox1's size, and the scale factors come from
        ' rect1(0) alone, so the three views share one scale.
        For N = 0 To 2
            Bmp1(N) = New Bitmap(PictureBox1.Width, PictureBox1.Height)
            SaverX_Module2.GraphInitBmp(UG, False, Bmp1(N), g1(N), rect1(N))
        Next N

        FormIsLoaded = True
        ' The first drawing happens on Timer1's tick, not here.
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Redraws the three vector bitmaps for sample TimeNdx. Every channel value is negated before
    ''' plotting. Solid pens use series colors 1 to 3, and the half-transparent versions (alpha 128)
    ''' draw the box edges.
    ''' </summary>
    Public Sub UpdateVector(ByVal TimeNdx As Integer)
        Dim PenGrid As New Pen(UG.Properties.Grid.Color)
        Dim PenAxial As New Pen(UG.trace.Series(1).Color, 2)
        Dim PenLateral As New Pen(UG.trace.Series(2).Color, 2)
        Dim PenVert As New Pen(UG.trace.Series(3).Color, 2)
        Dim BrAxialH As New SolidBrush(Color.FromArgb(128, UG.trace.Series(1).Color))
        Dim BrLateralH As New SolidBrush(Color.FromArgb(128, UG.trace.Series(2).Color))
        Dim BrVertH As New SolidBrush(Color.FromArgb(128, UG.trace.Series(3).Color))
        Dim PenAxialH As New Pen(BrAxialH, 2)
        Dim PenLateralH As New Pen(BrLateralH, 2)
        Dim PenVertH As New Pen(BrVertH, 2)
        Dim PenWhite As New Pen(Color.White, 2)
        Dim PenLtGrey As New Pen(Color.WhiteSmoke)

        Dim Pt0, Pt1, Pt2 As PointF

        '>CLEAR
        g1(0).Clear(UG.Properties.GraphColor)
        ' The triaxial view is cleared to PictureBox2's back color and then gets a filled circle,
        ' so the graph color shows only inside the circle.
        g1(1).Clear(Me.PictureBox2.BackColor)
        g1(2).Clear(UG.Properties.GraphColor)

        Using BrGraph As New SolidBrush(UG.Properties.GraphColor)
            g1(1).FillEllipse(BrGraph, rect1(1))
        End Using
        g1(1).DrawEllipse(PenGrid, rect1(1))

        '>Front Back View
        Pt0.X = (rect1(0).Width / 2) - (Me.PictureBox6.Width / 2)
        Pt0.Y = ((rect1(0).Height / 2) - (Me.PictureBox6.Height / 2))
        g1(0).DrawImage(Me.PictureBox6.Image, Pt0)

        '>Left Right View
        Pt0.X = (rect1(2).Width / 2) - (Me.PictureBox5.Width / 2)
        Pt0.Y = ((rect1(2).Height / 2) - (Me.PictureBox5.Height / 2))
        g1(2).DrawImage(Me.PictureBox5.Image, Pt0)

        '>Triaxial View
        Pt0.X = (rect1(1).Width / 2) - (Me.PictureBox7.Width / 2)
        ' The triaxial image sits 10 pixels below center.
        Pt0.Y = ((rect1(1).Height / 2) - (Me.PictureBox7.Height / 2)) + 10
        g1(1).DrawImage(Me.PictureBox7.Image, Pt0)


        ' Axes run from -MiniFS to +MiniFS, which spans the full view because Xsf maps 2·MiniFS to
        ' the width.
        DrawMiniLine(g1(0), PenGrid, -MiniFS, 0, MiniFS, 0)     'X plot
        DrawMiniLine(g1(0), PenGrid, 0, -MiniFS, 0, MiniFS)     'Z plot

        ' Channel 1 is horizontal and channel 2 is vertical. Because the value is negated and Ysf
        ' is negative, a positive channel 1 value points left and a positive channel 2 value
        ' points down.
        DrawMiniLine(g1(0), PenAxial, 0, 0, -UDg.CH(1).Y(TimeNdx), 0)
        DrawMiniLine(g1(0), PenLateral, 0, 0, 0, -UDg.CH(2).Y(TimeNdx))

        ' The white line is the resultant of the two plotted components.
        DrawMiniLine(g1(0), PenWhite, 0, 0, -UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx))


        DrawMiniLine(g1(2), PenGrid, -MiniFS, 0, MiniFS, 0)     'X plot
        DrawMiniLine(g1(2), PenGrid, 0, -MiniFS, 0, MiniFS)     'Z plot

        DrawMiniLine(g1(2), PenAxial, 0, 0, -UDg.CH(1).Y(TimeNdx), 0)
        ' The side view uses channel 3 for the vertical instead of channel 2.
        DrawMiniLine(g1(2), PenVert, 0, 0, 0, -UDg.CH(3).Y(TimeNdx))

        DrawMiniLine(g1(2), PenWhite, 0, 0, -UDg.CH(1).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))




        ' Z maps straight to screen Y, while X and Y become the two diagonals (see TranslateXYZ).
        Pt1 = TranslateXYZ(0, 0, MiniFS)
        Pt2 = TranslateXYZ(0, 0, -MiniFS)
        DrawMiniLine(g1(1), PenGrid, Pt1, Pt2)
        Pt1 = TranslateXYZ(MiniFS, 0, 0)
        Pt2 = TranslateXYZ(-MiniFS, 0, 0)
        DrawMiniLine(g1(1), PenGrid, Pt1, Pt2)
        Pt1 = TranslateXYZ(0, MiniFS, 0)
        Pt2 = TranslateXYZ(0, -MiniFS, 0)
        DrawMiniLine(g1(1), PenGrid, Pt1, Pt2)

        ' Half-transparent lines trace edges of the box spanned by the three negated components,
        ' so the resultant's corner reads in depth.
        Pt1 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), 0, 0)
        Pt2 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), 0, -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenVertH, Pt1, Pt2)

        Pt1 = TranslateXYZ(0, 0, -UDg.CH(3).Y(TimeNdx))
        Pt2 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), 0, -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenAxialH, Pt1, Pt2)

        Pt1 = TranslateXYZ(0, -UDg.CH(2).Y(TimeNdx), 0)
        Pt2 = TranslateXYZ(0, -UDg.CH(2).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenVertH, Pt1, Pt2)

        Pt1 = TranslateXYZ(0, 0, -UDg.CH(3).Y(TimeNdx))
        Pt2 = TranslateXYZ(0, -UDg.CH(2).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenLateralH, Pt1, Pt2)

        Pt1 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), 0, 0)
        Pt2 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx), 0)
        DrawMiniLine(g1(1), PenLateralH, Pt1, Pt2)

        Pt1 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx), 0)
        Pt2 = TranslateXYZ(0, -UDg.CH(2).Y(TimeNdx), 0)
        DrawMiniLine(g1(1), PenAxialH, Pt1, Pt2)

        Pt1 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx), 0)
        Pt2 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenVertH, Pt1, Pt2)

        Pt1 = TranslateXYZ(0, -UDg.CH(2).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))
        Pt2 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenAxialH, Pt1, Pt2)

        Pt1 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx), 0)
        Pt2 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenVertH, Pt1, Pt2)

        Pt1 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), 0, -UDg.CH(3).Y(TimeNdx))
        Pt2 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenLateralH, Pt1, Pt2)

        Pt1 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), 0, -UDg.CH(3).Y(TimeNdx))
        Pt2 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenLateralH, Pt1, Pt2)

        Pt1 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))
        Pt2 = TranslateXYZ(0, -UDg.CH(2).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenAxialH, Pt1, Pt2)

        ' Solid component lines start at the origin, then the white line runs to the box's far
        ' corner as the 3-D resultant.
        Pt1 = TranslateXYZ(0, 0, 0)
        Pt2 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), 0, 0)
        DrawMiniLine(g1(1), PenAxial, Pt1, Pt2)

        Pt1 = TranslateXYZ(0, 0, 0)
        Pt2 = TranslateXYZ(0, -UDg.CH(2).Y(TimeNdx), 0)
        DrawMiniLine(g1(1), PenLateral, Pt1, Pt2)

        Pt1 = TranslateXYZ(0, 0, 0)
        Pt2 = TranslateXYZ(0, 0, -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenVert, Pt1, Pt2)

        Pt1 = TranslateXYZ(0, 0, 0)
        Pt2 = TranslateXYZ(-UDg.CH(1).Y(TimeNdx), -UDg.CH(2).Y(TimeNdx), -UDg.CH(3).Y(TimeNdx))
        DrawMiniLine(g1(1), PenWhite, Pt1, Pt2)

        ' The refreshes make View_Paint copy the new Bmp1 contents to the screen.
        PictureBox1.Refresh()
        PictureBox2.Refresh()
        PictureBox3.Refresh()

        ' Pens and brushes are created on every call, so each one is disposed here.
        PenGrid.Dispose()
        PenAxial.Dispose()
        PenLateral.Dispose()
        PenVert.Dispose()
        PenAxialH.Dispose()
        PenLateralH.Dispose()
        PenVertH.Dispose()
        PenWhite.Dispose()
        PenLtGrey.Dispose()
        BrAxialH.Dispose()
        BrLateralH.Dispose()
        BrVertH.Dispose()
    End Sub

    ''' <summary>
    ''' Converts data units to pixels as value·scale + offset. Example: width 200 and MiniFS 10 give
    ''' Xsf 10 and Xoff 100, so X = -4 lands at pixel 60.
    ''' </summary>
    Private Sub DrawMiniLine(ByVal Gin As Graphics, _
    ByVal PenIn As Pen, _
    ByVal X1 As Single, _
    ByVal Y1 As Single, _
    ByVal X2 As Single, _
    ByVal Y2 As Single _
    )
        Gin.DrawLine(PenIn, (X1 * Xsf) + Xoff, (Y1 * Ysf) + Yoff, (X2 * Xsf) + Xoff, (Y2 * Ysf) + Yoff)
    End Sub
    ''' <summary>
    ''' Overload for points already projected by TranslateXYZ, with the same scaling.
    ''' </summary>
    Private Sub DrawMiniLine(ByVal Gin As Graphics, _
    ByVal PenIn As Pen, _
    ByVal PtIn1 As PointF, _
    ByVal PtIn2 As PointF)
        Gin.DrawLine(PenIn, (PtIn1.X * Xsf) + Xoff, (PtIn1.Y * Ysf) + Yoff, (PtIn2.X * Xsf) + Xoff, (PtIn2.Y * Ysf) + Yoff)
    End Sub

    ''' <summary>
    ''' Oblique projection: screen x = (X−Y)/√2 and screen y = Z + (X+Y)/√2, still in data units.
    ''' Example: X = 1, Y = 1, Z = 0 gives (0, 1.414).
    ''' </summary>
    Private Function TranslateXYZ(ByVal X As Single, ByVal Y As Single, ByVal Z As Single) As PointF
        Dim Pt As New PointF
        Pt.X = X * InvSqrR2 - Y * InvSqrR2
        Pt.Y = Z + (X * InvSqrR2) + Y * InvSqrR2
        Return (Pt)
    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Timer1.Tick
        ' Disabled at once so this setup runs only on the first tick.
        Timer1.Enabled = False
        DisplayGraph()
        Me.HScrollBar1.Value = ResultantMaxNdx

        '>Set Label Colors
        Label2.ForeColor = (UG.trace.Series(1).Color)
        Label3.ForeColor = (UG.trace.Series(2).Color)
        Label4.ForeColor = (UG.trace.Series(3).Color)
        Label2.BackColor = (UG.Properties.GraphColor)
        Label3.BackColor = (UG.Properties.GraphColor)
        Label4.BackColor = UG.Properties.GraphColor

        '>Vector Graphic
        MiniFS = GS.Ymax
        If MiniFS < Math.Abs(GS.Ymin) Then
            MiniFS = Math.Abs(GS.Ymin)
        End If

        ' Ysf is negative so that larger values go up the screen. Example: height 200 and MiniFS
        ' 30 give Ysf ≈ -3.33 and Yoff 100.
        Ysf = ((rect1(0).Height / (MiniFS * 2)) * -1)
        Yoff = (rect1(0).Height) / 2
        Xsf = rect1(0).Width / (MiniFS * 2)
        Xoff = rect1(0).Width / 2
        InvSqrR2 = (1 / Math.Sqrt(2))

        ' These calls must come after the scale fields above are set.
        DisplayValues(Me.HScrollBar1.Value)
        UpdateVector(Me.HScrollBar1.Value)

    End Sub

    Private Sub View_Paint(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.PaintEventArgs) _
    Handles PictureBox1.Paint, PictureBox2.Paint, PictureBox3.Paint
        Dim N As Integer
        ' The sender decides which of the three bitmaps is copied.
        If FormIsLoaded Then
            If (sender Is Me.PictureBox1) Then N = 0
            If (sender Is Me.PictureBox2) Then N = 1
            If (sender Is Me.PictureBox3) Then N = 2
            e.Graphics.DrawImageUnscaled(Bmp1(N), 0, 0)
        End If
    End Sub

    Private Sub PictureBox4_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
             Handles PictureBox4.Paint
        If FormIsLoaded Then
            e.Graphics.DrawImageUnscaled(Bmp, 0, 0)
        End If
    End Sub


    '***************************************************************************
    '***************************************************************************
    '***    GRAPH Y vs. T                                                ***
    '***************************************************************************
    '***************************************************************************
    Private Sub PictureBox4_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles PictureBox4.Resize
        '***************************************************************************
        If (WindowState = FormWindowState.Minimized) Then Return
        ' The graph bitmap takes PictureBox1's size, floored at 300 by 200. The old g and Bmp are
        ' disposed before GraphInitBmp gives out new ones.
        If FormIsLoaded Then
            Dim H, W As Integer
            W = PictureBox1.Width
            H = PictureBox1.Height
            If H < 200 Then H = 200
            If W < 300 Then W = 300
            If g IsNot Nothing Then g.Dispose()
            If Bmp IsNot Nothing Then Bmp.Dispose()
            Bmp = New Bitmap(W, H)
            SaverX_Module2.GraphInitBmp(UG, False, Bmp, g, rect)
            DisplayGraph()
        End If
    End Sub

    Private Sub DisplayGraph()
        '***************************************************************************
        If (WindowState = FormWindowState.Minimized) Then Return
        Dim GridMarkerTime As Boolean = False          'Draw small markers on major time grid lines?
        Dim G_Background As Color         'Color of Background outside Grid
        G_Background = PictureBox1.BackColor

        ' With manual scaling, the Y range and grid come from Scale_Time; otherwise the AutoScale
        ' flag is passed on to the graph routines with GS as it stands.
        If Scale_Time.AutoScale = False Then
            ' Time Graph
            GS.Ymin = Scale_Time.Min
            GS.Ymax = Scale_Time.Max
            UG.Properties.GridPDiv = Scale_Time.PDiv
            UG.Properties.GridYDiv = Scale_Time.PDiv + Scale_Time.NDiv
            UG.Properties.GridYperDiv = Scale_Time.EUperDiv
        End If
        ' Series 0 is switched off, so channel 0 is not drawn in the time graph, although Label5
        ' still shows its value.
        UG.trace.Series(0).OnOff = 0

        GraphTimeBackground(UG, UDg, GridMarkerTime, True, G_Background, g, rect, GS, False, Scale_Time.AutoScale)
        GraphTimeTraces(UG, UDg, GridMarkerTime, True, G_Background, g, rect, GS, False, Scale_Time.AutoScale)
        GraphKey(UG, g, rect, True)
        ' The cursor is reset after the redraw and plotted again only when CursorOnOff is 1.
        UG.cursorReset()

        If (UG.CursorOnOff = 1) Then
            Dim N As Integer = 1
            UG.PlotCursor(Bmp, rect, UDg, GS, N)
        End If

        PictureBox4.Refresh()       'we can refresh one of the PictureBoxes.

    End Sub

    Private Sub HScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles HScrollBar1.ValueChanged
        ' Runs on every value change, from the user, PlayTimer, Timer1 or Button4. It keeps the
        ' cursor, labels and vector views on the same sample.
        Dim N As Integer = 1
        UG.cursor.Color = Color.White
        UG.cursorIndex = HScrollBar1.Value
        UG.PlotCursor(Bmp, rect, UDg, GS, N)    'Plot Cursor
        PictureBox4.Refresh()   'view graphs 

        DisplayValues(Me.HScrollBar1.Value)
        UpdateVector(Me.HScrollBar1.Value)
    End Sub

    Private Sub DisplayValues(ByVal Ndx As Integer)
        Dim Val As Single
        Dim Vals() As Single
        Dim SVal, SVal2 As String

        SVal = " msec"
        SVal2 = " " + U.Units(0).Label

        ' Time in ms; for example Ndx 250 with XSpacing 0.0001 gives "25.00 msec".
        Val = Ndx * UDg.XSpacing * 1000

        ReDim Vals(3)
        ' Labels show values scaled by U.Units(0).Constant with its label, while the vector views
        ' plot the raw CH values.
        Vals(0) = UDg.CH(0).Y(Ndx) * U.Units(0).Constant
        Vals(1) = UDg.CH(1).Y(Ndx) * U.Units(0).Constant
        Vals(2) = UDg.CH(2).Y(Ndx) * U.Units(0).Constant
        Vals(3) = UDg.CH(3).Y(Ndx) * U.Units(0).Constant

        Label1.Text = Val.ToString("f2") + SVal
        Label2.Text = Vals(1).ToString("f2") + SVal2
        Label3.Text = Vals(2).ToString("f2") + SVal2
        Label4.Text = Vals(3).ToString("f2") + SVal2
        Label5.Text = Vals(0).ToString("f2") + SVal2

        ' Label11 is recomputed for the current scroll position, and Button3 and Button4 save
        ' whatever it shows.
        Label11.Text = AutoAnalyzeImpactDir(UDg, HScrollBar1.Value)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CheckBox1.CheckedChanged
        PlayTimer.Enabled = CheckBox1.Checked
    End Sub

    Private Sub PlayTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles PlayTimer.Tick
        ' At the last sample playback wraps to 0, so it loops until CheckBox1 is cleared.
        If HScrollBar1.Value < HScrollBar1.Maximum Then
            HScrollBar1.Value += 1
        Else
            HScrollBar1.Value = 0
        End If
    End Sub

    Private Sub SaveResults()
        Dim rtn As Integer
        Dim DR As System.Data.DataRow

        ' Writes SaveImpactDir to the database for EventID and copies it into the matching Events
        ' row of DS; Rows.Find searches by the table's primary key.
        rtn = DB.dbEvent_UpdateImpactDir(EventID, SaveImpactDir)

        DR = DS.Tables("Events").Rows.Find(EventID)
        DR.Item("ImpactDir") = SaveImpactDir

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Button3.Click
        SaveImpactDir = Label11.Text
        SaveResults()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Button4.Click
        Dim Max, Min As Single
        Dim MaxNdx, MinNdx As Integer

        ' Searches all of channel 0 for its maximum. Setting the scroll value refreshes Label11
        ' through ValueChanged when the index changes, so the text saved next belongs to that
        ' sample.
        Analysis_MaxMin(UDg.CH(0).Y, 0, UDg.CH(0).Y.Length - 1, Max, MaxNdx, Min, MinNdx)
        ResultantMaxNdx = MaxNdx
        Me.HScrollBar1.Value = ResultantMaxNdx

        SaveImpactDir = Label11.Text
        SaveResults()
    End Sub


End Class
