' Lets the user edit the colour and width of each trace's T and P lines in a grid before
' committing them. On load, the named entries 1 to 64 of TraceProperties are copied into a
' DataTable. A DataView over that table, filtered by Page to match the selected tab, feeds the
' grid. Selecting a row loads its values into the colour and line combos, and changing a combo
' writes straight back to that DataRow and repaints. Only Button1 copies the table back into
' TraceProperties by ItemID and refreshes the graphs.
Imports SaverXUnitConverstions.Converstions
Public Class frmTraceProperties

    ''' <summary>
    ''' Tab to open on load, set by the caller before the form loads; values outside 0 to 2 fall
    ''' back to 0.
    ''' </summary>
    Public SelectedTab As Integer
    ''' <summary>
    ''' DT holds the rows of every page, while DV is built once over DT and its RowFilter shows one
    ''' page at a time.
    ''' </summary>
    Private DT As DataTable
    Private DV As DataView


    Private Sub frmTraceProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ColorCombo1.ColorType = ColorCombo.ColorCombo.ColorEnum.ARGB
        ColorCombo2.ColorType = ColorCombo.ColorCombo.ColorEnum.ARGB

        DT = New DataTable("TraceProperties")
        DT.Columns.Add(New DataColumn("ItemID", GetType(Integer)))
        DT.Columns.Add(New DataColumn("ItemName", GetType(String)))
        DT.Columns.Add(New DataColumn("Page", GetType(Integer)))
        DT.Columns.Add(New DataColumn("TColor", GetType(Integer)))
        DT.Columns.Add(New DataColumn("TWidth", GetType(Integer)))
        DT.Columns.Add(New DataColumn("PColor", GetType(Integer)))
        DT.Columns.Add(New DataColumn("PWidth", GetType(Integer)))

        LoadColorTable()

        ' Binding the view rather than the table lets the page filter decide which rows the grid
        ' shows.
        GridEX1.SetDataBinding(DV, "")

        If SelectedTab < 0 Or SelectedTab > 2 Then SelectedTab = 0
        ' Stepping through 0 and 1 before the target makes SelectedIndexChanged fire at least
        ' once, so the page filter and combos are set even when SelectedTab equals the index the
        ' control already has.
        TabControl1.SelectedIndex = 0
        TabControl1.SelectedIndex = 1
        TabControl1.SelectedIndex = SelectedTab
    End Sub

    Private Sub LoadColorTable()
        ' Rows are rebuilt from scratch, but DV is created only on the first call, so a reload
        ' keeps the grid binding and the current RowFilter.
        DT.Rows.Clear()
        For i = 1 To 64
            ' Entries with an empty ItemName get no row, and index 0 is never read.
            If TraceProperties(i).ItemName <> "" Then
                DT.Rows.Add(TraceProperties(i).ItemID, TraceProperties(i).ItemName, TraceProperties(i).Page, TraceProperties(i).TColor, TraceProperties(i).TWidth, TraceProperties(i).PColor, TraceProperties(i).PWidth)
            End If
        Next
        If DV Is Nothing Then DV = New DataView(DT)
    End Sub

    Private Sub LoadColorCombos()
        Dim iTColor As Integer
        Dim iPColor As Integer
        Dim iTWidth As Integer
        Dim iPWidth As Integer

        Dim TColor As Color
        Dim PColor As Color
        Dim TColorName As String
        Dim PColorName As String

        Dim GridRow As Janus.Windows.GridEX.GridEXRow

        GridRow = GridEX1.GetRow
        ' With no current row, for example on an empty page, the combos keep whatever they showed
        ' before.
        If Not GridRow Is Nothing Then
            iTColor = CInt(GridRow.DataRow("TColor"))
            iPColor = CInt(GridRow.DataRow("PColor"))
            iTWidth = CInt(GridRow.DataRow("TWidth"))
            iPWidth = CInt(GridRow.DataRow("Pwidth"))
            TColor = Color.FromArgb(iTColor)
            PColor = Color.FromArgb(iPColor)

            ' A known colour with the same ARGB is used by name so the combo can match a named
            ' entry; if none matches, the raw ARGB colour is kept.
            TColorName = FindARGBName(iTColor)
            If TColorName <> "" Then TColor = Color.FromName(TColorName)
            PColorName = FindARGBName(iPColor)
            If PColorName <> "" Then PColor = Color.FromName(PColorName)

            ColorCombo1.SelectedColor = TColor
            ColorCombo2.SelectedColor = PColor

            LineCombo1.SelectedLineWidth = iTWidth
            LineCombo2.SelectedLineWidth = iPWidth

            LineCombo1.ForeColor = TColor
            LineCombo2.ForeColor = PColor
        End If

    End Sub

    Private Sub GridEX1_DrawGridArea(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.DrawGridAreaEventArgs) Handles GridEX1.DrawGridArea
        Dim PColor As Integer
        Dim SolidBrush As SolidBrush
        Dim Pen As Pen
        Dim PWidth As Integer
        Dim PX1, PY1, PY2 As Integer


        Select Case e.GridArea

            Case Janus.Windows.GridEX.OwnerDrawnArea.Cell, Janus.Windows.GridEX.OwnerDrawnArea.Header
                ' Both cells of a group read the same row's colour and width, so a width cell
                ' draws its line in that line's colour.
                Select Case e.Column.Key
                    Case "TColor", "TWidth"
                        PColor = CInt(e.Row.Cells("TColor").Value)
                        PWidth = CInt(e.Row.Cells("TWidth").Value)
                    Case "PColor", "PWidth"
                        PColor = CInt(e.Row.Cells("PColor").Value)
                        PWidth = CInt(e.Row.Cells("PWidth").Value)
                End Select

                SolidBrush = New SolidBrush(Color.FromArgb(PColor))
                Pen = New Pen(Color.FromArgb(PColor), PWidth)

                ' The line runs from top to bottom through the horizontal centre of the cell: X=10
                ' and Width=40 give PX1=30.
                PX1 = e.Bounds.Width / 2 + e.Bounds.X
                PY1 = e.Bounds.Y
                PY2 = e.Bounds.Y + e.Bounds.Height
                Select Case e.Column.Key
                    Case "TColor", "PColor"
                        e.Graphics.FillRectangle(SolidBrush, e.Bounds)
                    Case "TWidth", "PWidth"
                        e.Graphics.DrawLine(Pen, PX1, PY1, PX1, PY2)
                End Select
                SolidBrush.Dispose()
                Pen.Dispose()

                e.Handled = True
        End Select
    End Sub

    Private Sub GridEX1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.SelectionChanged
        LoadColorCombos()
    End Sub

    ''' <summary>
    ''' Both line combos share this handler, so whichever one fires, both widths are written to the
    ''' current row.
    ''' </summary>
    Private Sub SelectedLineWidth_Changed(ByVal SelectedLineWidth As Integer) Handles LineCombo1.SelectedLineWidthChanged, LineCombo2.SelectedLineWidthChanged
        Dim GridRow As Janus.Windows.GridEX.GridEXRow
        Dim iTWidth, iPWidth As Integer
        GridRow = GridEX1.GetRow
        If GridRow Is Nothing Then Exit Sub

        iTWidth = LineCombo1.SelectedLineWidth
        iPWidth = LineCombo2.SelectedLineWidth

        GridRow.DataRow.Item("TWidth") = iTWidth
        GridRow.DataRow.Item("Pwidth") = iPWidth
        ' Invalidate makes the owner-drawn cells repaint with the new value.
        GridEX1.Invalidate()
    End Sub

    Private Sub ColorCombobox1_SelectedColorChanged(ByVal SelectedColor As Color) Handles ColorCombo1.SelectedColorChanged
        Dim iTColor As Integer
        Dim GridRow As Janus.Windows.GridEX.GridEXRow

        iTColor = SelectedColor.ToArgb
        ' The preview colour changes even when there is no current row; only the write to the
        ' table needs one.
        LineCombo1.ForeColor = SelectedColor
        GridRow = GridEX1.GetRow
        If GridRow Is Nothing Then Exit Sub
        GridRow.DataRow.Item("TColor") = iTColor
        GridEX1.Invalidate()
    End Sub

    Private Sub ColorCombobox2_SelectedColorChanged(ByVal SelectedColor As Color) Handles ColorCombo2.SelectedColorChanged
        Dim iPColor As Integer
        Dim GridRow As Janus.Windows.GridEX.GridEXRow

        iPColor = SelectedColor.ToArgb

        LineCombo2.ForeColor = SelectedColor
        GridRow = GridEX1.GetRow
        If GridRow Is Nothing Then Exit Sub
        GridRow.DataRow.Item("PColor") = iPColor

        GridEX1.Invalidate()
    End Sub

    Private Function FindARGBName(ByVal ARGB As Integer) As String
        Dim ColorNames() As String = [Enum].GetNames(GetType(KnownColor))
        Dim ColorName As String
        Dim ColorRow As Integer
        Dim AnyColor As Color

        FindARGBName = ""

        ' Names are scanned from index 26 onward, and the first whose ToArgb equals the argument,
        ' alpha included, wins; an empty result means no match.
        For ColorRow = 26 To ColorNames.Length - 1
            AnyColor = Color.FromName(ColorNames(ColorRow))
            If AnyColor.ToArgb = ARGB Then
                ColorName = AnyColor.Name
                FindARGBName = ColorName
                Exit Function
            End If
        Next
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim Row As Integer
        Dim PIndex As Integer



        ' This walks DT rather than DV, so edits on every tab are saved. Each entry from index 1
        ' up with a matching ItemID gets the row's four values, and entries without a row keep
        ' theirs.
        For Row = 0 To DT.Rows.Count - 1

            For PIndex = 1 To TraceProperties.Length - 1
                If TraceProperties(PIndex).ItemID = DT.Rows(Row).Item("ItemID") Then

                    TraceProperties(PIndex).TColor = DT.Rows(Row).Item("TColor")
                    TraceProperties(PIndex).TWidth = DT.Rows(Row).Item("TWidth")
                    TraceProperties(PIndex).PColor = DT.Rows(Row).Item("PColor")
                    TraceProperties(PIndex).PWidth = DT.Rows(Row).Item("PWidth")
                End If


            Next PIndex


        Next Row
        ' The graphs are redrawn only after all values have been copied back.
        frmMain.GraphRefreshAll()
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closing here leaves TraceProperties untouched, because the edits exist only in DT.
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Defaults fill the rows only; TraceProperties keeps its values until OK.
        Dim Kept() As TracePropertyDetails = TraceProperties.Clone
        ' The order matters: the copy is taken first, DefaultTraceProperties then writes into
        ' TraceProperties, LoadColorTable reads those defaults into DT, and CopyTo puts the saved
        ' entries back.
        DefaultTraceProperties()
        LoadColorTable()
        Kept.CopyTo(TraceProperties, 0)
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' This can fire before Load has created DV.
        If DV Is Nothing Then Exit Sub
        ' The tab index is used as the page number, so tab 2 shows the rows with Page = 2.
        DV.RowFilter = "Page = " & CStr(TabControl1.SelectedIndex)
        ' The grid is focused first so that LoadColorCombos reads the current row of the newly
        ' filtered view.
        GridEX1.Select()
        LoadColorCombos()
    End Sub
End Class
