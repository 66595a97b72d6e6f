''' <summary>
''' Colour picker of the trace properties window, sibling of LineCombo: an owner-drawn list of
''' colours, each shown as a sample and its name.
''' </summary>
Public Class ColorCombo

    Public Enum ColorEnum As Byte
        ARGB = 0
    End Enum
    Public Enum FocusStyleEnum As Byte
        Standard = 1
    End Enum
    Private m_SelectedColor As Color
    Private m_ColorType As ColorEnum
    Private m_FocusStyle As FocusStyleEnum = FocusStyleEnum.Standard

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Event SelectedColorChanged(ByVal SelectedColor As Color)

    Private Sub DDL_Color_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DDL_Color.SelectedIndexChanged
        ' A cleared selection gives Color.Empty.
        m_SelectedColor = CType(DDL_Color.SelectedItem, Color)
        RaiseEvent SelectedColorChanged(m_SelectedColor)
    End Sub

    <DescriptionAttribute("Gets and sets the colours listed.")> _
    <CategoryAttribute("Display")> _
    Public Property ColorType() As ColorEnum
        Get
            Return m_ColorType
        End Get
        Set(ByVal Value As ColorEnum)
            m_ColorType = Value
            ' Rebuilding the list drops the current selection, so set SelectedColor after ColorType.
            LoadColors()
        End Set
    End Property

    <DescriptionAttribute("Gets and sets the currently selected Color.")> _
    <CategoryAttribute("Display")> _
    Public Property SelectedColor() As Color
        Get
            Return m_SelectedColor
        End Get
        Set(ByVal Value As Color)
            m_SelectedColor = Value
            ' Items are matched by Color equality, which compares names too. An unnamed colour
            ' finds no entry, and -1 clears the selection.
            DDL_Color.SelectedIndex = DDL_Color.Items.IndexOf(Value)
        End Set
    End Property

    <DescriptionAttribute("Gets and sets the focus style.")> _
    <CategoryAttribute("Display")> _
    Public Property FocusStyle() As FocusStyleEnum
        Get
            Return m_FocusStyle
        End Get
        Set(ByVal Value As FocusStyleEnum)
            m_FocusStyle = Value
        End Set
    End Property

    Private Sub DDL_Color_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles DDL_Color.DrawItem
        Dim HasFocus As Boolean

        If e.Index <> -1 Then
            ' The closed box's edit area is drawn unhighlighted, even when it has focus.
            HasFocus = (e.State And DrawItemState.ComboBoxEdit) = 0 And (e.State And DrawItemState.Focus) <> 0
            If HasFocus Then
                e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
            Else
                e.Graphics.FillRectangle(SystemBrushes.Window, e.Bounds)
            End If
            ColorItem(e.Graphics, e.Bounds, e.Index, HasFocus)
        End If
    End Sub

    ''' <summary>
    ''' ARGB lists the known colours that have a fixed value, in KnownColor order, leaving out the
    ''' system colours that follow the desktop theme.
    ''' </summary>
    Private Sub LoadColors()
        DDL_Color.Items.Clear()
        For Each ColorName As String In [Enum].GetNames(GetType(KnownColor))
            If Not Color.FromName(ColorName).IsSystemColor Then DDL_Color.Items.Add(Color.FromName(ColorName))
        Next
    End Sub

    Private Sub ColorItem(ByVal ItemGraphics As System.Drawing.Graphics, ByVal ItemRectangle As System.Drawing.Rectangle, ByVal ItemIndex As Integer, ByVal HasFocus As Boolean)
        Dim ItemColor As Color = CType(DDL_Color.Items.Item(ItemIndex), Color)
        Dim TextBrush As New SolidBrush(Color.FromKnownColor(KnownColor.MenuText))
        Dim ColorBrush As New SolidBrush(ItemColor)

        If HasFocus = True Then
            TextBrush.Color = Color.FromKnownColor(KnownColor.HighlightText)
        End If
        With ItemGraphics
            ' The sample fills x+1 to x+22, one pixel in from the top and bottom, with a grey frame.
            .FillRectangle(ColorBrush, ItemRectangle.Left + 1, ItemRectangle.Top + 1, 22, ItemRectangle.Height - 2)
            .DrawRectangle(Pens.Gray, ItemRectangle.Left + 1, ItemRectangle.Top + 1, 21, ItemRectangle.Height - 3)
            ' The text starts at x+28, leaving a gap after the 22-pixel sample.
            .DrawString(ItemColor.Name, DDL_Color.Font, TextBrush, ItemRectangle.Left + 28, ItemRectangle.Top + ((ItemRectangle.Height - DDL_Color.Font.GetHeight) / 2))
        End With
        TextBrush.Dispose()
        ColorBrush.Dispose()
    End Sub

End Class
