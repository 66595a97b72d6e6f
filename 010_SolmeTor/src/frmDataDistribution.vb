' Draws a distribution graph of the two groups in UDin into an off-screen bitmap and shows that
' bitmap in PictureBox1. Load creates the graph object and bitmap, sets the help topic, then
' enables Timer1. The first tick switches the timer off and calls DisplayGraph, so drawing waits
' until Load has finished. The caller must set UDin, D, UnitType and Caption before showing the
' form. Resizing rebuilds the bitmap and redraws it, the toolbar dialogs re-arm the timer for a
' redraw, and Paint only copies the finished bitmap.
Imports JaldeTro
Imports UDataClass
Imports SolmeTor.SaverX_Module1
Imports SolmeTor.SaverX_Module2
Imports SolmeTor.Analysis_Module1

Public Class frmDataDistribution

    Inherits System.Windows.Forms.Form

    Public Caption As String
    Private UG As UGraph
    Private Bmp As Bitmap
    Private g As Graphics
    Private rect As RectangleF
    Dim GS As GraphScale
    Dim fMargin As GraphMargin
    Public UDin As UData
    Public EventMasterID As Integer
    Public UnitType As Integer
    ''' <summary>
    ''' Paint and Resize check this flag so they never use Bmp or UG before Load has created them.
    ''' </summary>
    Public FormIsLoaded As Boolean = False
    ''' <summary>
    ''' DisplayGraph takes the average and maximum of these samples for the status panels and the
    ''' green marker.
    ''' </summary>
    Public D() As Single


#Region " Windows Form Designer generated code "


#End Region

    Private Sub frmDataDistribution_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FormIsLoaded = False
        Me.Cursor = Cursors.WaitCursor
        Me.Text = "Summary - Data Distribution: " & Caption
        UG = New UGraph
        Bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        GraphInitBmp(UG, False, Bmp, g, rect)

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)

        Select Case UnitType

            Case 8
                Help1.SetHelpKeyword(Me, "/Analysis/SpeedDistribution/SpeedDist_Main.htm")
            Case 2
                Help1.SetHelpKeyword(Me, "/Analysis/Summary/Summary_Drop.htm")
            Case Else
                Help1.SetHelpKeyword(Me, "/Analysis/Summary/Summary_Drop.htm")
        End Select

        Me.Cursor = Cursors.Default
        ' The timer defers the first drawing until after Load returns.
        Timer1.Enabled = True
        FormIsLoaded = True

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is switched off first, so each time it is enabled it produces exactly one
        ' redraw.
        Timer1.Enabled = False
        DisplayGraph()

    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        If FormIsLoaded Then e.Graphics.DrawImageUnscaled(Bmp, 0, 0)

    End Sub
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize

        ' A minimized form can report a zero-sized box, and a zero-sized Bitmap cannot be created.
        If WindowState = FormWindowState.Minimized Then Exit Sub

        If FormIsLoaded Then

            Dim W, H As Integer

            W = PictureBox1.Width
            H = PictureBox1.Height

            ' The bitmap is never smaller than 300 by 200, even when the box is smaller.
            If H < 200 Then H = 200
            If W < 300 Then W = 300

            ' The old Graphics and Bitmap are disposed before they are replaced, so repeated
            ' resizes do not pile up undisposed drawing objects.
            If g IsNot Nothing Then g.Dispose()
            If Bmp IsNot Nothing Then Bmp.Dispose()
            Bmp = New Bitmap(W, H)
            GraphInitBmp(UG, False, Bmp, g, rect)
            DisplayGraph()

        End If

    End Sub
    Private Sub DisplayGraph()

        Dim D_Mean, D_Max As Single
        Dim sColor As Color
        Dim i As Integer
        ' This local array hides the GS field: element 0 holds the scale for group 0 and element 1
        ' the scale for group 1.
        Dim GS(1) As GraphScale
        Dim n As Integer
        Dim PcntOrLess90, PcntOrLess95 As Single

        sColor = PictureBox1.BackColor

        GraphDistributionAutoScale(UDin.Group(0), GS(0), 0)
        GraphDistributionAutoScale(UDin.Group(1), GS(1), 0)

        Dim xMax As Single = 0
        ' xMax is the last X value of channel 0 in group 0; when the group has no data it stays 0.
        If UDin.Group(0).DataLength >= 1 Then xMax = UDin.Group(0).CH(0).X(UDin.Group(0).CH(0).X.Length - 1)

        GS(0).Xmin = 0
        GS(0).Xmax = AutoScale125(10, xMax)
        GS(1).Xmin = 0
        ' Both groups share one X range, so their plots line up.
        GS(1).Xmax = GS(0).Xmax


        Select Case UnitType

            Case 2
                ' Only for unit type 2, and only when Scale_QH(3) is not set to auto scale, do its
                ' manual limits replace the computed X range.
                If Not Scale_QH(3).AutoScale Then
                    GS(0).Xmin = Scale_QH(3).Min
                    GS(0).Xmax = Scale_QH(3).Max
                    GS(1).Xmin = Scale_QH(3).Min
                    GS(1).Xmax = Scale_QH(3).Max
                End If
            Case 3

            Case 4

            Case 5

            Case 6

            Case 7

            Case 8


        End Select

        GS(1).Ymin = 0
        ' Group 1 is drawn on a fixed 0 to 100 Y range, and the markers below use this scale.
        GS(1).Ymax = 100

        n = D.Length
        D_Mean = 0
        D_Max = 0

        For i = 0 To n - 1
            ' The mean is summed as D(i)/n, so D = {2, 4} gives 1 + 2 = 3. An empty D skips the
            ' loop and leaves the mean and max at 0. The max starts at 0, so negative samples
            ' never raise it.
            D_Mean = D_Mean + D(i) / n
            If D_Max < D(i) Then D_Max = D(i)
        Next i

        ' These are the values at or below which 90% and 95% of group 1 lie.
        PcntOrLess90 = Analysis_DataDistribution_PcntAtOrBelow(UDin.Group(1), 90.0!)
        PcntOrLess95 = Analysis_DataDistribution_PcntAtOrBelow(UDin.Group(1), 95.0!)


        GraphDistributionBackground(UG, False, True, sColor, g, rect, GS, UnitType)
        GraphDistributionScale(UG, False, True, sColor, g, rect, GS, 3)
        GraphDistribution(UG, UDin, False, False, sColor, g, rect, GS, UnitType)
        GraphKeyDistribution(UG, g, rect, 3)

        n = 1  ' Use cumulative as tics
        UG.marker.Width = 2
        UG.marker.Color = Color.Goldenrod
        ' A marker is drawn only for a positive value, so a zero result leaves no line.
        If PcntOrLess90 > 0 Then UG.PlotMarker(n, g, rect, PcntOrLess90, 0, GS(1), 0)
        If PcntOrLess95 > 0 Then UG.PlotMarker(n, g, rect, PcntOrLess95, 0, GS(1), 0)
        UG.marker.Color = Color.Green
        If D_Mean > 0 Then UG.PlotMarker(n, g, rect, D_Mean, 0, GS(1), 0)


        ' Each value is multiplied by the unit constant and shown with one decimal; a mean of 10
        ' with a constant of 3.6 shows "36.0".
        Panel1.Text = "Average " & Format(D_Mean * U.Units(UnitType).Constant, "f1") & " " & U.Units(UnitType).Label
        Panel2.Text = "Max " & Format(D_Max * U.Units(UnitType).Constant, "f1") & " " & U.Units(UnitType).Label
        Panel3.Text = "90% at or below " & Format(PcntOrLess90 * U.Units(UnitType).Constant, "f1") & " " & U.Units(UnitType).Label
        Panel4.Text = "95% at or below " & Format(PcntOrLess95 * U.Units(UnitType).Constant, "f1") & " " & U.Units(UnitType).Label

        ' Refresh raises Paint, which copies the redrawn bitmap onto the screen.
        PictureBox1.Refresh()

    End Sub


    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick

        If e.Button Is TB_Scale Then
            With New frmScaleProperties
                .SelectedTab = 0
                .ShowDialog()
                .Dispose()
            End With
        End If

        If e.Button Is TB_TProp Then
            With New frmTraceProperties
                .SelectedTab = 2
                .ShowDialog()
                .Dispose()
            End With
        End If

        ' The timer is re-armed after any toolbar button, so the graph is redrawn with whatever
        ' the modal dialogs changed.
        Timer1.Enabled = True

    End Sub


End Class
