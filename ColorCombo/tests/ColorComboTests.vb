Public Class ColorComboTests

    <Fact>
    Public Sub ListsPicksAndDrawsColours()
        Dim CC As New ColorCombo.ColorCombo, Raised As New List(Of Color)
        AddHandler CC.SelectedColorChanged, Sub(C As Color) Raised.Add(C)
        CC.ColorType = ColorCombo.ColorCombo.ColorEnum.ARGB
        Dim Box As ComboBox = CType(CC.Controls(0), ComboBox)
        ' Fixed colours only, no theme colours.
        Assert.Contains(Color.FromName("AliceBlue"), Box.Items.Cast(Of Color))
        Assert.DoesNotContain(Box.Items.Cast(Of Color), Function(C) C.IsSystemColor)
        ' A pick in the list, a named colour set by the program, and an unnamed one that clears it.
        Box.SelectedIndex = Box.Items.IndexOf(Color.Blue)
        CC.SelectedColor = Color.FromName("Red")
        CC.SelectedColor = Color.FromArgb(255, 0, 0)
        Assert.Equal({Color.Blue, Color.Red, Color.Empty}, Raised)
        Assert.Equal(-1, Box.SelectedIndex)
        ' The closed box shows a sample of the colour.
        CC.SelectedColor = Color.Green
        Dim Bmp As New Bitmap(Box.Width, Box.Height)
        Box.DrawToBitmap(Bmp, New Rectangle(0, 0, Box.Width, Box.Height))
        Assert.Equal(Color.Green.ToArgb, Bmp.GetPixel(12, Box.Height \ 2).ToArgb)
    End Sub

End Class
