''' <summary>
''' Exercises LineCombo through the ComboBox it holds as its first child control. NewCombo sets
''' widths 1 to 4 and a red sample colour and returns that inner box. The tests count red pixels in
''' the closed box to check the drawn width, record the values SelectedLineWidthChanged reports,
''' check how out-of-range widths and maxima are handled, and check the focus highlight for each
''' FocusStyle.
''' </summary>
Public Class LineComboTests

    Private Function NewCombo(ByRef Box As ComboBox) As LineCombo.LineCombo
        Dim LC As New LineCombo.LineCombo With {.MAX_LineWidth = 4, .ForeColor = Color.Red}
        ' The tests drive and draw this inner box directly rather than the outer control.
        Box = CType(LC.Controls(0), ComboBox)
        Return LC
    End Function

    ' Rows of the closed box's column X drawn in the sample colour.
    Private Function RedRows(Box As ComboBox, X As Integer) As Integer
        Dim Bmp As New Bitmap(Box.Width, Box.Height)
        Box.DrawToBitmap(Bmp, New Rectangle(0, 0, Box.Width, Box.Height))
        ' Only exact matches with red are counted, so a line W pixels thick crossing column X
        ' gives W.
        Return Enumerable.Range(0, Bmp.Height).Count(Function(Y) Bmp.GetPixel(X, Y).ToArgb = Color.Red.ToArgb)
    End Function

    <Fact>
    Public Sub DrawsTheSelectedWidth()
        Dim Box As ComboBox = Nothing, LC = NewCombo(Box)
        LC.SelectedLineWidth = 3
        ' Column 12 lies on the drawn sample line, while column 40 lies clear of it and gives 0.
        Assert.Equal(3, RedRows(Box, 12))
        LC.SelectedLineWidth = 1
        Assert.Equal(1, RedRows(Box, 12))
        Assert.Equal(0, RedRows(Box, 40))
    End Sub

    <Fact>
    Public Sub PickingAWidthRaisesTheEvent()
        Dim Box As ComboBox = Nothing, LC = NewCombo(Box), Raised As New List(Of Integer)
        AddHandler LC.SelectedLineWidthChanged, Sub(W As Integer) Raised.Add(W)
        Assert.Equal({1, 2, 3, 4}, Box.Items.Cast(Of Integer))
        ' Index 1 holds width 2; picking it in the box and setting the property each raise the
        ' event once, giving {2, 4}.
        Box.SelectedIndex = 1
        LC.SelectedLineWidth = 4
        Assert.Equal({2, 4}, Raised)
        Assert.Equal(4, LC.SelectedLineWidth)
    End Sub

    <Fact>
    Public Sub WidthsAreKeptInRange()
        Dim Box As ComboBox = Nothing, LC = NewCombo(Box)
        ' A width below 1 selects the first item, and one above the maximum clears the selection.
        LC.SelectedLineWidth = 0
        Assert.Equal(0, Box.SelectedIndex)
        LC.SelectedLineWidth = 6
        Assert.Equal(-1, Box.SelectedIndex)
        ' The item list is held between 1 and 8 entries, whatever maximum is set.
        LC.MAX_LineWidth = 20
        Assert.Equal(8, Box.Items.Count)
        LC.MAX_LineWidth = 0
        Assert.Equal(1, Box.Items.Count)
    End Sub

    <Fact>
    Public Sub FocusStyleSetsTheHighlight()
        Dim Box As ComboBox = Nothing, LC = NewCombo(Box)
        Dim Bmp As New Bitmap(60, 16), G = Graphics.FromImage(Bmp)
        ' OnDrawItem is protected, so it is invoked through reflection, drawing item 0 with Focus
        ' into the 60×16 bitmap.
        Dim DrawFocused = Sub() GetType(ComboBox).GetMethod("OnDrawItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box, {New DrawItemEventArgs(G, Box.Font, New Rectangle(0, 0, 60, 16), 0, DrawItemState.Focus)})
        LC.FocusStyle = LineCombo.LineCombo.FocusStyleEnum.Standard
        DrawFocused()
        Assert.Equal(SystemColors.Highlight.ToArgb, Bmp.GetPixel(40, 2).ToArgb)
        LC.FocusStyle = LineCombo.LineCombo.FocusStyleEnum.IDE
        DrawFocused()
        ' IDE style blends 70/255 of the highlight into the window colour.
        Dim H = SystemColors.Highlight, W = SystemColors.Window
        ' For example, a highlight red of 0 over a window red of 255 gives 0 + 255 × 185 / 255 =
        ' 185.
        Assert.Equal(CInt(H.R * 70 / 255 + W.R * 185 / 255), CInt(Bmp.GetPixel(40, 2).R))
        Assert.Equal(CInt(H.B * 70 / 255 + W.B * 185 / 255), CInt(Bmp.GetPixel(40, 2).B))
    End Sub

End Class
