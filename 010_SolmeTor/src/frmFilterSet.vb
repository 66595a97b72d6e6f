' Lets the user edit per-channel software filter settings (auto zero, mean removal, filter type
' and frequency) held in the CHin and CHVibin arrays, which must be assigned before the form
' loads. Load copies those arrays into a DataTable keyed by channel number and binds it to
' GridEX1. Grid edits, the radio-button quick set and the fill-all button change only that table.
' Button1 copies the table back into the arrays by matching channel numbers, then closes the form.
' QSetEnable stops the radio buttons from writing into the table while SelectionChanged is setting
' them from the selected row.
Imports SaverXDataReader

Public Class frmFilterSet

    ''' <summary>
    ''' Supplied by the caller. CHVibin is read at the same indexes as CHin, so it must be at least
    ''' as long.
    ''' </summary>
    Public CHin() As SaverXEventDetailChanResults
    Public CHVibin() As SaverXEventDetailVibResults

    Dim DT As DataTable
    ''' <summary>
    ''' False while the radio buttons are being set from the grid, so their CheckedChanged handler
    ''' ignores those changes. It also stays False during Load until the grid is bound.
    ''' </summary>
    Dim QSetEnable As Boolean = False


    Private Sub frmFilterSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim PrimaryKeyColumns(0) As DataColumn

        DT = New DataTable("FilterProperties")
        DT.Columns.Add(New DataColumn("ItemID", GetType(Integer)))
        DT.Columns.Add(New DataColumn("ItemName", GetType(String)))
        DT.Columns.Add(New DataColumn("AutoZero", GetType(Integer)))
        DT.Columns.Add(New DataColumn("MeanRemoval", GetType(Boolean)))
        DT.Columns.Add(New DataColumn("SoftFilterType", GetType(Integer)))
        DT.Columns.Add(New DataColumn("SoftFilterFreq", GetType(Integer)))
       
        'MUST assign 1 or more columns to be the primary key
        PrimaryKeyColumns(0) = DT.Columns("ItemID")
        ' The key lets the radio-button handler find a row by channel number with Rows.Find, which
        ' throws if the table has no primary key.
        DT.PrimaryKey = PrimaryKeyColumns
        'Read entire table contents, prefill datagridview
        LoadItemTable()

        ' Set before any edit starts, because InitCustomEdit clamps incoming values to this
        ' maximum before assigning them to the up/down control.
        FilterUpDn.Maximum = 10000


        GridEX1.SetDataBinding(DT, "")

        Dim MyColumn As New Janus.Windows.GridEX.GridEXColumn
        'Now set the filter type value list
        MyColumn = GridEX1.RootTable.Columns("SoftFilterType")
        ' The value list shows text for the stored integer codes: 0 displays as Single Pole RC and
        ' 1 as Double Pole RC, while the table still holds the integers.
        MyColumn.HasValueList = True
        Dim vls As Janus.Windows.GridEX.GridEXValueListItemCollection
        vls = New Janus.Windows.GridEX.GridEXValueListItemCollection
        vls = MyColumn.ValueList
        vls.Add(New Janus.Windows.GridEX.GridEXValueListItem(0, "Single Pole RC"))
        vls.Add(New Janus.Windows.GridEX.GridEXValueListItem(1, "Double Pole RC"))

     
        MyColumn = New Janus.Windows.GridEX.GridEXColumn
        MyColumn = GridEX1.RootTable.Columns("AutoZero")
        MyColumn.HasValueList = True
        vls = New Janus.Windows.GridEX.GridEXValueListItemCollection
        vls = MyColumn.ValueList
        vls.Add(New Janus.Windows.GridEX.GridEXValueListItem(0, "Off"))
        vls.Add(New Janus.Windows.GridEX.GridEXValueListItem(1, "PreTrigger"))
        vls.Add(New Janus.Windows.GridEX.GridEXValueListItem(2, "Mean Removal"))

        QSetEnable = True

        ' Help file assignment
        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/Event_Viewer/EventViewer_Filter.htm")

    End Sub

    ''' <summary>
    ''' Rebuilds the table from the arrays. Entries whose Channel is 0 or less are skipped, so they
    ''' are neither shown nor written back by Button1. A channel number appearing twice would
    ''' violate the primary key and make Rows.Add throw a ConstraintException.
    ''' </summary>
    Private Sub LoadItemTable()
        Dim RowIndex As Integer

        DT.Rows.Clear()
        For RowIndex = 0 To CHin.Length - 1
            If CHin(RowIndex).Channel > 0 Then
                DT.Rows.Add(CHin(RowIndex).Channel, "Channel " & CHin(RowIndex).Channel.ToString, CHin(RowIndex).AutoZero, CHVibin(RowIndex).MeanRemoval, CHin(RowIndex).SoftFilterType, CHin(RowIndex).SoftFilterFreq)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Checks the radio button that matches a quick-set frequency: 250 selects RadioButton5. Any
    ''' other value, such as 150 typed into the grid, clears all six so that no preset appears
    ''' selected.
    ''' </summary>
    Private Sub DisplayQuickSet(ByVal FT As Integer, ByVal FF As Integer)
        
        Select Case FF
            Case 0 : RadioButton1.Checked = True
            Case 50 : RadioButton2.Checked = True
            Case 100 : RadioButton3.Checked = True
            Case 200 : RadioButton4.Checked = True
            Case 250 : RadioButton5.Checked = True
            Case 500 : RadioButton6.Checked = True
            Case Else
                RadioButton1.Checked = False
                RadioButton2.Checked = False
                RadioButton3.Checked = False
                RadioButton4.Checked = False
                RadioButton5.Checked = False
                RadioButton6.Checked = False
        End Select

        

    End Sub

    ''' <summary>
    ''' Each of the six buttons writes its preset frequency into the SoftFilterFreq of the grid's
    ''' current row. The row is looked up in DT by channel number, so the change shows in the bound
    ''' grid.
    ''' </summary>
    Private Sub RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged, RadioButton3.CheckedChanged, RadioButton4.CheckedChanged, RadioButton5.CheckedChanged, RadioButton6.CheckedChanged, RadioButton1.CheckedChanged

        'Reject if the Quick Set is being inited by _selectionchanged
        If QSetEnable = False Then
            Exit Sub
        End If


        Dim RowFilt As DataRow

        Dim SourceRow As Janus.Windows.GridEX.GridEXRow
        Dim SoftFilterFreq As Integer
        Dim ChID As Byte


        If sender Is RadioButton1 Then
            SoftFilterFreq = 0
        ElseIf sender Is RadioButton2 Then
            SoftFilterFreq = 50
        ElseIf sender Is RadioButton3 Then
            SoftFilterFreq = 100
        ElseIf sender Is RadioButton4 Then
            SoftFilterFreq = 200
        ElseIf sender Is RadioButton5 Then
            SoftFilterFreq = 250
        ElseIf sender Is RadioButton6 Then
            SoftFilterFreq = 500
        End If

        'Write the new selection to the table
        SourceRow = GridEX1.GetRow
        ' ItemID is converted to Byte, so a channel number above 255 raises an OverflowException
        ' here.
        ChID = CType(SourceRow.Cells("ItemID").Value, Byte)

        RowFilt = DT.Rows.Find(ChID)
        RowFilt.Item("SoftFilterFreq") = SoftFilterFreq


    End Sub

    ''' <summary>
    ''' Draws SoftFilterFreq as text with a unit: 250 is drawn as "250 Hz", and 0 or any negative
    ''' value as "None". Handled is set for every cell and header area passed in, so the grid draws
    ''' no default content for them.
    ''' </summary>
    Private Sub GridEX1_DrawGridArea(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.DrawGridAreaEventArgs) Handles GridEX1.DrawGridArea

        Dim FreqString As String
        Dim FreqVal As Integer

        ' OK, just doing owner drawn for the filter frequency
        Select Case e.GridArea
            Case Janus.Windows.GridEX.OwnerDrawnArea.Cell, Janus.Windows.GridEX.OwnerDrawnArea.HeaderContent

                '  Erase the cell by painting the background color.
                e.PaintBackground()

                Select Case e.Column.Key

                    Case "SoftFilterFreq"

                        FreqVal = CType(e.Row.Cells(e.Column).Value, Integer)

                        Select Case FreqVal
                            Case Is > 0
                                FreqString = FreqVal.ToString("f0") & " Hz"
                            Case Else
                                FreqString = "None"
                        End Select
                        e.Graphics.DrawString(FreqString, e.Font, e.ForeBrush, e.Bounds.X + 1, e.Bounds.Y + 1)

                End Select

                e.Handled = True

            Case Else
        End Select

    End Sub


    ''' <summary>
    ''' NumericUpDown.Value throws when set outside Minimum..Maximum, so values above the maximum
    ''' are clamped first. A stored 12000 opens the editor at 10000.
    ''' </summary>
    Private Sub gridEX1_InitCustomEdit(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.InitCustomEditEventArgs) Handles GridEX1.InitCustomEdit
        'Set a min and max and increment for the numeric up down control and initial value
        'set up numeric up down control for edit
        Dim TempVal As Integer
        TempVal = CType(e.Value, Integer)


        If TempVal > FilterUpDn.Maximum Then

            TempVal = FilterUpDn.Maximum

        End If


        FilterUpDn.Maximum = 10000
        ' Arrow clicks step the frequency by 10 Hz.
        FilterUpDn.Increment = 10
        FilterUpDn.Value = TempVal
        e.EditControl = Me.FilterUpDn
    End Sub

    ''' <summary>
    ''' Copies the edited up/down value back to the cell only when it differs, so leaving the editor
    ''' unchanged does not mark the row as modified.
    ''' </summary>
    Private Sub gridEX1_EndCustomEdit(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EndCustomEditEventArgs) Handles GridEX1.EndCustomEdit
        ' Write the value of the up/down to the grid

        If FilterUpDn.Value <> e.Value Then
            e.DataChanged = True
            e.Value = FilterUpDn.Value
        End If

    End Sub

    ''' <summary>
    ''' Keeps the radio buttons in step with the selected channel. QSetEnable is lowered around
    ''' DisplayQuickSet because setting Checked raises CheckedChanged, which would otherwise write
    ''' the preset back into the row.
    ''' </summary>
    Private Sub GridEX1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX1.SelectionChanged
        Dim DestRow As Janus.Windows.GridEX.GridEXRow
        Dim SoftFilterType As Integer
        Dim SoftFilterFreq As Integer


        DestRow = GridEX1.GetRow

        'Read the filter settings of the selected channel
        SoftFilterType = CType(DestRow.Cells("SoftFilterType").Value, Integer)
        SoftFilterFreq = CType(DestRow.Cells("SoftFilterFreq").Value, Integer)

        'Quick set needs to be disabled while this event is processing
        QSetEnable = False

        'Set the radio buttons to the table values
        DisplayQuickSet(SoftFilterType, SoftFilterFreq)

        QSetEnable = True

    End Sub

    ''' <summary>
    ''' Copies the current row's four settings onto every row, including the current row itself.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Take the values from last clicked item and fill everything else
        Dim AutoZero As Integer
        Dim MeanRemoval As Integer
        Dim SoftFilterType As Integer
        Dim SoftFilterFreq As Integer
        Dim DestRow As Janus.Windows.GridEX.GridEXRow
        Dim RowFilt As DataRow

        DestRow = GridEX1.GetRow

        AutoZero = CType(DestRow.Cells("AutoZero").Value, Integer)
        ' MeanRemoval passes through Integer: True becomes -1 and False becomes 0. Storing either
        ' back into the Boolean column gives the original value.
        MeanRemoval = CType(DestRow.Cells("MeanRemoval").Value, Integer)
        SoftFilterType = CType(DestRow.Cells("SoftFilterType").Value, Integer)
        SoftFilterFreq = CType(DestRow.Cells("SoftFilterFreq").Value, Integer)

        For Each RowFilt In DT.Rows

            RowFilt.Item("AutoZero") = AutoZero
            RowFilt.Item("MeanRemoval") = MeanRemoval
            RowFilt.Item("SoftFilterType") = SoftFilterType
            RowFilt.Item("SoftFilterFreq") = SoftFilterFreq
        Next
    End Sub


    ''' <summary>
    ''' Applies the table to the arrays. Each row is matched to the first CHin entry whose Channel
    ''' equals ItemID, and that index is written in both CHin and CHVibin. Array entries with no row
    ''' in the table keep their values.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim RowFilt As DataRow
        Dim AutoZero As Integer
        Dim MeanRemoval As Integer
        Dim SoftFilterType As Integer
        Dim SoftFilterFreq As Integer
        Dim ItemID As Integer
        Dim CH As Integer

        For Each RowFilt In DT.Rows
            ' These assignments rely on implicit conversion from the row's Object values.
            ' MeanRemoval arrives as -1 or 0 from the Boolean column.
            AutoZero = RowFilt.Item("AutoZero")
            MeanRemoval = RowFilt.Item("MeanRemoval")
            SoftFilterType = RowFilt.Item("SoftFilterType")
            SoftFilterFreq = RowFilt.Item("SoftFilterFreq")
            ItemID = RowFilt.Item("ItemID")
            For CH = 0 To CHin.Length - 1
                If CHin(CH).Channel = ItemID Then
                    CHin(CH).AutoZero = AutoZero
                    ' CType turns the stored Integer back into a Boolean: 0 gives False and any
                    ' other value gives True.
                    CHVibin(CH).MeanRemoval = CType(MeanRemoval, Boolean)
                    CHin(CH).SoftFilterType = SoftFilterType
                    CHin(CH).SoftFilterFreq = SoftFilterFreq
                    Exit For
                End If
            Next

        Next


        Me.Close()

    End Sub
End Class
