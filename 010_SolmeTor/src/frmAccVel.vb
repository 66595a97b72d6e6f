' Draws a shock summary graph from UDav into an off-screen bitmap and copies that bitmap onto
' PictureBox1 when it paints. Load creates the bitmap and graphics through GraphInitBmp, then
' enables Timer1 so the first draw runs after the form is shown. Each tick turns the timer off and
' calls DisplayGraph. A resize rebuilds the bitmap and redraws at once, while trace toggles and
' toolbar dialogs re-arm the timer for a deferred redraw.
Imports UDataClass
Public Class frmAccVel

    Inherits System.Windows.Forms.Form
    Public Caption As String

    Private UG As JaldeTro.UGraph
    Private Bmp As Bitmap
    Private g As Graphics
    Private rect As RectangleF
    Private GS As JaldeTro.GraphScale
    Private fMargin As JaldeTro.GraphMargin

    Public UDav(1) As UData

    Public EventMasterID As Integer

    ''' <summary>
    ''' Stays False until Load finishes, so Paint and Resize do nothing before Bmp and g exist.
    ''' </summary>
    Public FormIsLoaded As Boolean = False


    Private Sub frmAccVel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormIsLoaded = False
        Me.Cursor = Cursors.WaitCursor

        Me.Text = "Summary - Shock: " & Caption

        If UG Is Nothing Then UG = New JaldeTro.UGraph
        Bmp = New Bitmap(Me.PictureBox1.Width, Me.PictureBox1.Height)
        GraphInitBmp(UG, False, Bmp, g, rect)

        '  assign help file
        Me.Help1.HelpNamespace = HelpFile
        Me.Help1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Help1.SetHelpKeyword(Me, "/Analysis/Summary/Summary_Shock.htm")
        Me.Cursor = Cursors.Default
        Timer1.Enabled = True

        FormIsLoaded = True


    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        'display graph
        Timer1.Enabled = False
        DisplayGraph()


    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If FormIsLoaded Then
            e.Graphics.DrawImageUnscaled(Bmp, 0, 0)
        End If

    End Sub

    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        Dim Width As Integer
        Dim Height As Integer

        If WindowState = FormWindowState.Minimized Then Exit Sub

        If FormIsLoaded = True Then
            Width = Me.PictureBox1.Width
            Height = Me.PictureBox1.Height
            ' The bitmap is never smaller than 300 by 200, so a 150 by 100 box gets a 300 by 200
            ' bitmap that is drawn unscaled and clipped.
            If Height < 200 Then Height = 200
            If Width < 300 Then Width = 300

            ' The old graphics and bitmap are disposed before GraphInitBmp builds new ones for the
            ' new size.
            If g IsNot Nothing Then g.Dispose()
            If Bmp IsNot Nothing Then Bmp.Dispose()
            Bmp = New Bitmap(Width, Height)
            GraphInitBmp(UG, False, Bmp, g, rect)
            DisplayGraph()
        End If

    End Sub

    Public Sub SetTraceOnOff(ByVal Chan As Byte, ByVal OnOff As Boolean)
        If UG Is Nothing Then UG = New JaldeTro.UGraph
        UG.trace.Series(Chan).OnOff = OnOff

        ' Before Load has run, only the series flag changes, and the timer that Load enables draws
        ' the graph.
        If FormIsLoaded Then Timer1.Enabled = True

    End Sub

    Private Sub DisplayGraph()
        Dim backColor As System.Drawing.Color
        backColor = Me.PictureBox1.BackColor

        '  get mask of active traces
        Dim Ichan As Short
        Dim Mask As Integer
        ' Sets one bit for each active channel from 0 to 16, so with channels 0 and 3 on, Mask is
        ' 1 + 8 = 9.
        For Ichan = 0 To 16
            If UG.trace.Series(Ichan).OnOff Then
                Mask = Mask Or 2 ^ Ichan
            End If
        Next Ichan

        ' get graph scale
        Dim GS As JaldeTro.GraphScale
        GraphAccVelAutoScale(UDav, GS, Mask)
        ' When AutoScale is off, Scale_QH(0) replaces the Y range and Scale_QH(1) replaces the X
        ' range; otherwise the computed values stay.
        If Not Scale_QH(0).AutoScale Then
            GS.Ymin = Scale_QH(0).Min
            GS.Ymax = Scale_QH(0).Max
        End If
        If Not Scale_QH(1).AutoScale Then
            GS.Xmin = Scale_QH(1).Min
            GS.Xmax = Scale_QH(1).Max
        End If
        '  bkg
        GraphAccVel_Background(UG, UDav, False, True, backColor, g, rect, GS, 0)

        '  plot traces
        GraphAccVel_Traces(UG, UDav, False, True, backColor, g, rect, GS, 0)

        '  plot key
        GraphKey(UG, g, rect, False)

        ' Refresh raises Paint, which copies the finished bitmap onto the box.
        Me.PictureBox1.Refresh()
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Dim button As ToolBarButton = e.Button
        If button Is Me.TB_Scale Then
            Dim newfrmScaleProperties As New frmScaleProperties
            ' ensure property page is first
            newfrmScaleProperties.SelectedTab = 0
            newfrmScaleProperties.ShowDialog()
            newfrmScaleProperties.Dispose()
        End If

        If button Is Me.TB_TProp Then
            Dim newfrmTraceProperties As New frmTraceProperties
            ' ensure scope page is first
            newfrmTraceProperties.SelectedTab = 2
            newfrmTraceProperties.ShowDialog()
            newfrmTraceProperties.Dispose()
        End If
        ' Runs after any toolbar button, so settings changed in either dialog show up on the next
        ' tick.
        Timer1.Enabled = True
    End Sub

End Class
