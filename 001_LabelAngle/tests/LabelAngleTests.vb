''' <summary>
''' Checks that LabelAngle draws its text along the control when Horizontal and turned when
''' Vertical, and that turned text is placed by TextAlign. Label builds each control and Ink draws
''' it and measures its lit pixels, and the tests compare the resulting boxes. Out-of-range
''' orientations are read back too: 5 comes back as Vertical and -2 as Horizontal.
''' </summary>
Public Class LabelAngleTests

    ' Draws the label white on black and returns the box around the lit pixels (Width and Height
    ' 0 when none).
    Private Function Ink(L As LabelAngle.LabelAngle) As Rectangle
        ' White on black makes text pixels the only ones whose green exceeds 128, so the scan
        ' picks up only ink.
        L.BackColor = Color.Black : L.ForeColor = Color.White
        Dim Bmp As New Bitmap(L.Width, L.Height)
        L.DrawToBitmap(Bmp, New Rectangle(0, 0, L.Width, L.Height))
        ' An empty rectangle means no lit pixel yet; the first one starts the box and each later
        ' one widens it by union.
        Dim R As Rectangle = Nothing
        For X = 0 To Bmp.Width - 1
            For Y = 0 To Bmp.Height - 1
                If Bmp.GetPixel(X, Y).G > 128 Then R = If(R.IsEmpty, New Rectangle(X, Y, 1, 1), Rectangle.Union(R, New Rectangle(X, Y, 1, 1)))
            Next
        Next
        Return R
    End Function

    Private Function Label(Text As String, O As LabelAngle.LabelAngle.Orientations, Optional A As ContentAlignment = ContentAlignment.TopLeft) As LabelAngle.LabelAngle
        ' An orientation value of 0 gets a wide 120×16 control; any other value, including -2 and
        ' 5, gets a tall 16×120 one.
        Return New LabelAngle.LabelAngle With {.Text = Text, .Orientation = O, .TextAlign = A, .Size = If(O = 0, New Size(120, 16), New Size(16, 120))}
    End Function

    <Fact>
    Public Sub DrawsTextAlongOrAcross()
        Dim Across = Ink(Label("Summary", LabelAngle.LabelAngle.Orientations.Horizontal))
        Assert.True(Across.Width > 3 * Across.Height, Across.ToString)
        ' Vertical and an out-of-range value both draw the turned text.
        For Each O In {LabelAngle.LabelAngle.Orientations.Vertical, CType(5, LabelAngle.LabelAngle.Orientations)}
            Dim L = Label("Summary", O)
            Assert.Equal(LabelAngle.LabelAngle.Orientations.Vertical, L.Orientation)
            Dim Turned = Ink(L)
            Assert.InRange(Turned.Height, Across.Width - 2, Across.Width + 2)
            Assert.InRange(Turned.Width, Across.Height - 2, Across.Height + 2)
        Next
        Assert.Equal(LabelAngle.LabelAngle.Orientations.Horizontal, Label("Summary", CType(-2, LabelAngle.LabelAngle.Orientations)).Orientation)
    End Sub

    <Fact>
    Public Sub TurnedTextFollowsTextAlign()
        Const V = LabelAngle.LabelAngle.Orientations.Vertical
        ' In the 120-pixel-tall control, TopLeft ink starts within 3 pixels of the top,
        ' BottomCenter ink ends within 3 of the bottom, and MiddleRight ink is centred between 57
        ' and 63.
        Assert.InRange(Ink(Label("QH", V, ContentAlignment.TopLeft)).Top, 0, 3)
        Assert.InRange(Ink(Label("QH", V, ContentAlignment.BottomCenter)).Bottom, 117, 120)
        Dim Middle = Ink(Label("QH", V, ContentAlignment.MiddleRight))
        Assert.InRange(Middle.Top + Middle.Height / 2, 57, 63)
    End Sub

End Class
