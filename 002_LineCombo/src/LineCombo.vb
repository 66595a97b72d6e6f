' A user control that wraps an owner-drawn combo box, DDL_Line, listing line widths from 1 to
' MAX_LineWidth and painting each item as a sample line followed by its number. Setting
' MAX_LineWidth clamps the value to 1..8 and refills the list. SelectedLineWidth selects the item
' whose text matches, and user selection raises SelectedLineWidthChanged with the chosen width.
' Painting runs from DrawItem to DrawHighlight for the background, then to WidthItem for the line
' and label. With the IDE focus style, focused items are filled with a cached blend of the
' highlight and window colours.
Imports System.ComponentModel

Public Class LineCombo

    Public Enum FocusStyleEnum As Byte
        IDE = 0
        Normal = 1
        Standard = Normal
    End Enum
    ''' <summary>
    ''' Computed once when the control is created; it is only recomputed when FocusStyle is set to
    ''' IDE, so a later system colour change is not picked up until then.
    ''' </summary>
    Private IDEBackgroundColor As Color = CalculateIDEBackgroundColor()
    Private m_SelectedLineWidth As Integer
    Private m_MAX_LineWidth As Integer
    Private m_FocusStyle As FocusStyleEnum = FocusStyleEnum.IDE

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Event SelectedLineWidthChanged(ByVal SelectedLineWidth As Integer)

    Private Sub DDL_Line_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DDL_Line.SelectedIndexChanged
        ' Items are the Integers added by LoadWidths; if no item is selected, SelectedItem is
        ' Nothing and the conversion yields 0.
        m_SelectedLineWidth = CType(DDL_Line.SelectedItem, Integer)
        RaiseEvent SelectedLineWidthChanged(m_SelectedLineWidth)
    End Sub

    Private Sub LinePicker_ForeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ForeColorChanged
        DDL_Line.ForeColor = Me.ForeColor
    End Sub

    Private Sub LinePicker_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        DDL_Line.Font = Me.Font
    End Sub

    <DescriptionAttribute("Gets and sets the currently selected MAX LineWidth.")> _
    <CategoryAttribute("Display")> _
    Public Property MAX_LineWidth() As Integer
        Get
            Return m_MAX_LineWidth
        End Get
        Set(ByVal Value As Integer)
            ' Example: setting 12 stores 8 and lists 1 to 8, while setting 0 stores 1 and lists
            ' only 1.
            m_MAX_LineWidth = Value
            'Bounds checking: LineWidth must be between 1 and 8.
            If m_MAX_LineWidth < 1 Then
                m_MAX_LineWidth = 1
            End If
            If m_MAX_LineWidth > 8 Then
                m_MAX_LineWidth = 8
            End If
            ' Rebuilding clears every existing item, so any previous selection in the list is
            ' lost.
            LoadWidths()
        End Set
    End Property

    <DescriptionAttribute("Gets and sets the currently selected LineWidth.")> _
    <CategoryAttribute("Display")> _
    Public Property SelectedLineWidth() As Integer
        Get
            Return m_SelectedLineWidth
        End Get
        Set(ByVal Value As Integer)
            Dim ItemIndex As Integer
            m_SelectedLineWidth = Value
            'Bounds checking: LineWidth must be at least 1.
            If m_SelectedLineWidth < 1 Then
                m_SelectedLineWidth = 1
            End If
            ' Matching is on item text, so a width above MAX_LineWidth finds no item and gives -1,
            ' which clears the list selection while the field keeps the requested value.
            ItemIndex = DDL_Line.FindStringExact(CType(m_SelectedLineWidth, String))
            ' When this changes the index, the SelectedIndexChanged handler reads the value back
            ' from the item and raises SelectedLineWidthChanged.
            DDL_Line.SelectedIndex = ItemIndex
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
            If m_FocusStyle = FocusStyleEnum.IDE Then
                IDEBackgroundColor = CalculateIDEBackgroundColor()
            End If
        End Set
    End Property

    Private Sub DDL_Color_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles DDL_Line.DrawItem
        Dim HasFocus As Boolean

        ' An index of -1 is passed when there is no item to draw, and nothing is painted then.
        If e.Index <> -1 Then
            ' The edit area of the closed box is checked before focus, so it is never drawn
            ' highlighted even while the control has focus.
            If (e.State And System.Windows.Forms.DrawItemState.ComboBoxEdit) <> 0 Then
                DrawHighlight(False, e.Graphics, e.Bounds)
                HasFocus = False
            ElseIf (e.State And System.Windows.Forms.DrawItemState.Focus) <> 0 Then
                DrawHighlight(True, e.Graphics, e.Bounds)
                HasFocus = True
            Else
                DrawHighlight(False, e.Graphics, e.Bounds)
                HasFocus = False
            End If
            WidthItem(e.Graphics, e.Bounds, e.Index, HasFocus)
        End If
    End Sub

    Private Sub LoadWidths()
        Dim Index As Integer
        DDL_Line.Items.Clear()
        For Index = 1 To m_MAX_LineWidth
            DDL_Line.Items.Add(Index)
        Next
    End Sub

    Private Sub WidthItem(ByVal ItemGraphics As System.Drawing.Graphics, ByVal ItemRectangle As System.Drawing.Rectangle, ByVal ItemIndex As Integer, ByVal HasFocus As Boolean)
        Dim LineWidth As String
        Dim TextBrush As New SolidBrush(Color.FromKnownColor(KnownColor.MenuText))
        Dim LineColor As Color
        Dim LineWidth_Int As Integer
        Dim LinePen As Pen

        ' Only the Normal style switches to highlight text; IDE style keeps menu text because its
        ' focused background is the lighter blend.
        If m_FocusStyle = FocusStyleEnum.Normal And HasFocus = True Then
            TextBrush.Color = Color.FromKnownColor(KnownColor.HighlightText)
        End If
        LineWidth = CType(DDL_Line.Items.Item(ItemIndex), String)

        LineWidth_Int = CInt(LineWidth)
        LineColor = DDL_Line.ForeColor
        LinePen = New Pen(LineColor, LineWidth_Int)

        With ItemGraphics
            ' The line is centred vertically: with Height 15 it sits at Top+7 and runs from Left+1
            ' to Left+22, with the pen width equal to the item's value.
            .DrawLine(LinePen, CSng(ItemRectangle.Left + 1), CSng(ItemRectangle.Top + 1 + ((ItemRectangle.Height - 3) / 2)), CSng(ItemRectangle.Left + 22), CSng(ItemRectangle.Top + 1 + ((ItemRectangle.Height - 3) / 2)))
            ' The label starts at Left+28, clear of the sample line, and is centred using the
            ' font's line height.
            .DrawString(LineWidth, DDL_Line.Font, TextBrush, ItemRectangle.Left + 28, ItemRectangle.Top + ((ItemRectangle.Height - DDL_Line.Font.GetHeight) / 2))
        End With
        TextBrush.Dispose()
        LinePen.Dispose()
    End Sub

    Private Sub DrawHighlight(ByVal IsSelected As Boolean, ByVal ItemGraphics As System.Drawing.Graphics, ByVal ItemRectangle As System.Drawing.Rectangle)
        If IsSelected = False Then
            ItemGraphics.FillRectangle(SystemBrushes.Window, ItemRectangle.Left, ItemRectangle.Top, ItemRectangle.Width, ItemRectangle.Height)
        Else
            Dim BackBrush As New SolidBrush(Color.FromKnownColor(KnownColor.Highlight))

            'long highlight GUI for an IDE appearence
            Dim BorderPen As New Pen(Color.FromKnownColor(KnownColor.Highlight))
            ' IDE style replaces only the fill; the border stays in the plain highlight colour.
            If m_FocusStyle = FocusStyleEnum.IDE Then
                BackBrush.Color = IDEBackgroundColor
            End If
            ItemGraphics.FillRectangle(BackBrush, ItemRectangle.Left, ItemRectangle.Top, ItemRectangle.Width, ItemRectangle.Height)
            ' One is subtracted because DrawRectangle includes the right and bottom edges, which
            ' would otherwise fall outside the item bounds.
            ItemGraphics.DrawRectangle(BorderPen, ItemRectangle.Left, ItemRectangle.Top, ItemRectangle.Width - 1, ItemRectangle.Height - 1)
            BorderPen.Dispose()
            BackBrush.Dispose()
        End If
    End Sub
    Private Function CalculateIDEBackgroundColor() As Color
        'Blend the highlight and window colors
        Dim Percent As Integer = 70
        Dim Color1 As Color = Color.FromArgb(255, Color.FromKnownColor(KnownColor.Highlight))
        Dim Color2 As Color = Color.FromArgb(255, Color.FromKnownColor(KnownColor.Window))

        ' The weights are Percent/255 and (255-Percent)/255, about 0.27 highlight to 0.73 window.
        ' For example, a highlight red of 0 and a window red of 255 give 0 + 255 × 0.725 = 185.
        ' Blue and green are blended the same way.
        Dim Red As Byte = CSng(Color1.R * Percent / 255 + Color2.R * CSng((255 - Percent) / 255))
        Dim Blue As Byte = CSng(Color1.B * Percent / 255 + Color2.B * CSng((255 - Percent) / 255))
        Dim Green As Byte = CSng(Color1.G * Percent / 255 + Color2.G * CSng((255 - Percent) / 255))
        Dim IDEColor As Color = Color.FromArgb(255, Red, Green, Blue)
        Return IDEColor
    End Function

End Class
