' Paints the event grid's owner-drawn cells and keeps the form's menus and loaded data in step
' with the selected or expanded row. The draw handler turns raw column values into display text,
' scaling by unit constants and swapping sentinel values for placeholders or words. Selection
' changes reset the menus and then enable the ones that fit the row's table. They also reload the
' top-level master data or the per-event graph and GPS state when the owning master or EventID
' changes. Expanding a second-level row imports that event's photo rows into EventsPhotos, and
' collapsing it deletes them again.
Imports System.Drawing.Printing
Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls
Imports SaverXDataReader

Partial Public Class frmEventTable
    Inherits System.Windows.Forms.Form


#Region " Common Variables "

#End Region


#Region " Business Code Starts Here "

    ''' <summary>
    ''' Replaces the grid's default drawing for owner-drawn areas. Numeric columns are
    ''' right-aligned, while text, dates, status words, Speed, Light and Tilt are drawn from the
    ''' left edge, each offset one pixel down.
    ''' </summary>
    Private Sub GridEX1_DrawGridArea(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.DrawGridAreaEventArgs) Handles GridEX1.DrawGridArea
        Select Case e.GridArea
            ' Only area values 0 and 1 are drawn here. Any other area leaves Handled false, so the
            ' grid draws it itself.
            Case CType(0, OwnerDrawnArea), CType(1, OwnerDrawnArea)
                e.PaintBackground()

                Dim stringConditional As String = ""
                Dim textSize As SizeF
                Dim stringFormat As New StringFormat

                ' A column key not listed below still gets its background painted and Handled set,
                ' so its cell shows up empty.
                Select Case e.Column.Key
                    Case "Channel"
                        ' Channel 0 reads as "Resultant"; any other channel prints as a whole
                        ' number, so 3 shows as "3".
                        Dim ch As Byte = CType(e.Row.Cells(e.Column).Value, Byte)
                        If ch = 0 Then
                            stringConditional = "Resultant"
                        Else
                            stringConditional = ch.ToString("f0")
                        End If
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        ' The X offset right-aligns the text with a one-pixel margin. For example,
                        ' bounds X 100, width 60 and text width 20.5 give 100 + (60 - 1 - 20.5) =
                        ' 138.5.
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                  e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)

                    Case "EventTime", "FixTime"
                        'adjust to local time
                        Dim dt As Date = CType(e.Row.Cells(e.Column).Value, Date)
                        ' ToLocalTime treats a Date of unspecified kind as UTC. The string
                        ' conversion that follows uses the current culture's date format.
                        dt = dt.ToLocalTime

                        e.Graphics.DrawString(CType(dt, String), e.Font, e.ForeBrush, e.Bounds.X, _
                                              e.Bounds.Y + 1)

                    Case "Trigger"
                        stringConditional = CType(e.Row.Cells(e.Column).Value, String)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, e.Bounds.X, _
                                              e.Bounds.Y + 1)

                    Case "QHLevel_A"
                        ' The stored value is multiplied by the constant of unit entry 0. Zero or
                        ' negative results are not drawn, which leaves a blank cell.
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value * U.Units(0).Constant, Single)
                        If val > 0! Then
                            stringConditional = val.ToString("f2")
                            textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                            e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                                  e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)
                        End If

                    Case "Acceleration", "chMax", "chMin"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value * U.Units(0).Constant, Single)
                        stringConditional = val.ToString("f2")
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                  e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)


                    Case "Duration"
                        ' Scaled by 1000 with two decimals, so a stored 0.0125 shows as "12.50".
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value * 1000, Single)
                        stringConditional = val.ToString("f2")
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                  e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)

                    Case "QHLevel_V"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value * U.Units(1).Constant, Single)
                        If val > 0! Then
                            stringConditional = val.ToString("f2")
                            textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                            e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                                  e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)
                        End If

                    Case "DeltaV"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value * U.Units(1).Constant, Single)
                        stringConditional = val.ToString("f2")
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                  e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)


                    Case "SoftFilter"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value, Single)
                        ' Zero shows "---". A negative value shows its magnitude, so -50 and 50
                        ' both display as "50".
                        Select Case val
                            Case 0!
                                stringConditional = "---"
                            Case Is > 0!
                                stringConditional = val.ToString("f0")
                            Case Is < 0!
                                stringConditional = Math.Abs(val).ToString("f0")
                        End Select
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                              e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)

                    Case "QHLevel_RMS", "RMS"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value * U.Units(0).Constant, Single)
                        If val > 0! Then
                            stringConditional = val.ToString("f3")
                            textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                            e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                                  e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)
                        End If

                    Case "QHLevel_DH", "DropHt"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value * U.Units(2).Constant, Single)
                        If val > 0! Then
                            stringConditional = val.ToString("f1")
                            textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                            e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                                  e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)
                        End If

                    Case "Temperature"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value, Single)
                        ' A value of 1000 or more shows "--" and skips the conversion. Any smaller
                        ' value goes through TempConv_Out before printing with one decimal.
                        If val >= 1000! Then
                            stringConditional = "--"
                        Else
                            val = U.TempConv_Out(val)
                            stringConditional = val.ToString("f1")
                        End If
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                              e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)

                    Case "RH"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value, Single)
                        If val >= 1000! Then
                            stringConditional = "--"
                        Else
                            stringConditional = val.ToString("f1")
                        End If
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                              e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)


                    Case "Pressure"
                        ' Only an exact zero after scaling shows "--". Negative pressures still
                        ' print, which differs from the QHLevel columns.
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value * U.Units(9).Constant, Single)
                        If val = 0! Then
                            stringConditional = "--"
                        Else
                            stringConditional = val.ToString("f2")
                        End If
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                              e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)

                    Case "Altitude"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value * U.Units(10).Constant, Single)
                        If val = 0! Then
                            stringConditional = "--"
                        Else
                            stringConditional = val.ToString("f0")
                        End If
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                              e.Bounds.X + (e.Bounds.Width - 1 - textSize.Width), e.Bounds.Y + 1)

                    Case "FixStatus"
                        Dim val As Byte = CType(e.Row.Cells(e.Column).Value, Byte)
                        ' Only 0, 254 and 255 have labels. Any other status keeps the empty
                        ' initial string and draws nothing visible.
                        Select Case val
                            Case 0
                                stringConditional = "Locked"
                            Case 254
                                stringConditional = "Searching"
                            Case 255
                                stringConditional = "No-GPS"
                        End Select
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, e.Bounds.X, _
                                              e.Bounds.Y + 1)


                    ' A scaled speed of zero or less shows "---". The measured width is not used,
                    ' so this column stays left-aligned.
                    Case "Speed"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value * U.Units(8).Constant, Single)
                        If val > 0! Then
                            stringConditional = val.ToString("f1")
                        Else
                            stringConditional = "---"
                        End If
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                              e.Bounds.X, e.Bounds.Y + 1)

                    Case "Light"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value, Single)
                        ' Values below -28000 read "Dark" and everything else reads "Light"; there
                        ' is no placeholder for a missing value.
                        If val < -28000 Then
                            stringConditional = "Dark"
                        Else
                            stringConditional = "Light"
                        End If
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                              e.Bounds.X, e.Bounds.Y + 1)

                    Case "Tilt_X", "Tilt_Y", "Tilt_Z"
                        Dim val As Single = CType(e.Row.Cells(e.Column).Value, Single)
                        ' A stored 255 shows "---", and any other tilt prints with one decimal.
                        If val = 255 Then
                            stringConditional = "---"
                        Else
                            stringConditional = val.ToString("f1")
                        End If
                        textSize = e.Graphics.MeasureString(stringConditional, e.Font)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                              e.Bounds.X, e.Bounds.Y + 1)

                    Case "StaticDir"
                        stringConditional = CType(e.Row.Cells(e.Column).Value, String)
                        e.Graphics.DrawString(stringConditional, e.Font, e.ForeBrush, _
                                               e.Bounds.X, e.Bounds.Y + 1)

                End Select
                ' Set even when the key matched nothing, which keeps the grid from drawing over
                ' the painted background.
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds menu availability for the current row and starts reloads when the selected master
    ''' or event changes.
    ''' </summary>
    Private Sub GridEX1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.SelectionChanged

        ' Selection events raised while the form is still loading are ignored, so menu state and
        ' loads don't run against half-built data.
        If FormIsLoaded = False Then Exit Sub

        '=========================
        'Disable all menu items
        '=========================
        mnu_SummarySelect.Enabled = False
        ' Everything is switched off first, so no row inherits the enabled menus of the previous
        ' selection.
        mnu_SummarySelectByPSD.Enabled = False
        mnu_SummarySelectByVibOrient.Enabled = False
        mnu_Tool_EventType.Enabled = False
        mnu_Tool_GpsImport.Enabled = False
        mnu_Tool_GpsExport.Enabled = False
        mnu_Tool_RemoveTrip.Enabled = False
        mnu_Tool_SetupExtract.Enabled = False
        mnu_Tool_EventTag.Enabled = False
        mnu_Tool_EventPhoto.Enabled = False

        Mnu_Tool_EventTag_Add.Enabled = False
        Mnu_Tool_EventTag_Remove.Enabled = False
        mnu_Tool_EventPhoto_Add.Enabled = False
        mnu_Tool_EventPhoto_Remove.Enabled = False
        mnu_Tool_EventPhoto_Import.Enabled = False


        ' With no current row, or a non-record row such as a group header, every menu stays
        ' disabled.
        Dim CurRow As GridEXRow = GridEX1.GetRow
        If (CurRow Is Nothing) = False Then
            'menu item enable/disable stuff
            If CurRow.RowType = RowType.Record Then
                'Allow user to add/remove tag or Photo
                Select Case CurRow.Table.Key
                    ' The left operand reads the old EventMasterID before EventMaster_GetFromRow
                    ' updates it and loads the top level. The comparison is therefore true only
                    ' when the master changes, and only then does it start TimerLoad.
                    Case "EventsMaster"
                        'reload information if new master
                        If EventMasterID <> EventMaster_GetFromRow(CurRow) Then
                            TimerLoad.Enabled = True
                        End If


                    Case "Events", "EventsDetail", "EventsDetailVib", "EventsDetailDrop"
                        Mnu_Tool_EventTag_Add.Enabled = True
                        mnu_Tool_EventPhoto_Add.Enabled = True
                        mnu_Tool_EventPhoto_Import.Enabled = True

                    Case "EventsTags"
                        Mnu_Tool_EventTag_Add.Enabled = True
                        Mnu_Tool_EventTag_Remove.Enabled = True

                    Case "EventsPhotos"
                        mnu_Tool_EventPhoto_Add.Enabled = True
                        mnu_Tool_EventPhoto_Remove.Enabled = True
                        mnu_Tool_EventPhoto_Import.Enabled = True
                End Select


                ' Applies to every record row at level 1 or deeper except ChannelTable. These rows
                ' must expose an EventID cell.
                If (CurRow.Table.HierarchyLevel >= 1) AndAlso CurRow.Table.Key <> "ChannelTable" Then
                    'change the menu items
                    mnu_SummarySelect.Enabled = True
                    mnu_SummarySelectByPSD.Enabled = True
                    mnu_SummarySelectByVibOrient.Enabled = True
                    mnu_Tool_EventType.Enabled = True
                    mnu_Tool_GpsImport.Enabled = True
                    mnu_Tool_GpsExport.Enabled = True
                    mnu_Tool_RemoveTrip.Enabled = True
                    mnu_Tool_SetupExtract.Enabled = True
                    mnu_Tool_EventTag.Enabled = True
                    mnu_Tool_EventPhoto.Enabled = True

                    ' Called for its side effect: it loads the top level when this row sits under
                    ' a different master.
                    EventMaster_GetFromRow(CurRow)

                    Dim evID As Integer = CurRow.Cells("EventID").Value
                    ' A zero EventID is stored as -1, so a row with EventID 0 sets EventID to -1.
                    If evID = 0 Then evID = -1
                    ' The graph cursor, graph repaint and GPS highlight only run when the event
                    ' actually changes, so reselecting the same event does no work.
                    If EventID <> evID Then
                        EventID = evID
                        'Display pressure/RMS/dB graph 
                        TimerLoad.Enabled = True  'load up EventsTable

                        DisplayGraphQHcursor()
                        GraphQH.Refresh()
                        GPS_setHilite()
                    End If
                End If
            End If


        End If
    End Sub
    ''' <summary>
    ''' Walks Parent links up to the root row and reads its EventMasterID. If that differs from the
    ''' current one, it stores it and calls LoadTopLevel. The id is returned whether or not a load
    ''' happened.
    ''' </summary>
    Private Function EventMaster_GetFromRow(ByVal CurRow As GridEXRow) As Integer
        Dim Rowparent As GridEXRow = CurRow.Parent
        Rowparent = CurRow

        ' A row three levels deep takes three steps to reach its level-0 ancestor, which is the
        ' row that holds EventMasterID.
        While Rowparent.Parent Is Nothing = False
            Rowparent = Rowparent.Parent
        End While
        Dim evid As Integer = Rowparent.Cells("EventMasterID").Value
        If EventMasterID <> evid Then
            EventMasterID = evid
            LoadTopLevel(evid)
        End If

        Return evid
    End Function

    ''' <summary>
    ''' At level 0 this switches masters the same way EventMaster_GetFromRow does, but without the
    ''' parent walk. At level 1 it loads the expanding event's photos before its child rows are
    ''' shown.
    ''' </summary>
    Private Sub GridEX1_ExpandingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionCancelEventArgs) Handles GridEX1.ExpandingRow
        If e.Row.Table.HierarchyLevel = 0 Then
            Dim evid As Integer = e.Row.Cells("EventMasterID").Value
            If EventMasterID <> evid Then
                EventMasterID = evid
                LoadTopLevel(evid)
            End If
        ElseIf e.Row.Table.HierarchyLevel = 1 Then
            Me.Cursor = Cursors.WaitCursor
            ' This reads the EventID from the row being expanded, so the photos loaded belong to
            ' that row whatever the current selection.
            Dim rowEvID As Integer = e.Row.Cells("EventID").Value
            ' ReadEventPhoto returns the photo rows for this EventID as a DataTable.
            Dim dtt As DataTable = myDB.ReadEventPhoto(rowEvID)

            ' Rows.Find looks up by primary key, so EventsPhotos needs EventPhotoID as its key.
            ' Photos already present are skipped, so re-expanding never duplicates them.
            For Each dr As DataRow In dtt.Rows
                ' Imported rows are added to EventsPhotos. RowCollapsed removes them using the
                ' EventID read from the same row, so the photos are released when it collapses. A
                ' photo added while the row was collapsed is already there.
                If dsM.Tables("EventsPhotos").Rows.Find(dr("EventPhotoID")) Is Nothing Then dsM.Tables("EventsPhotos").ImportRow(dr)
            Next

            ' Runs only after the loop finishes.
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub GridEX1_RowExpanded(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowExpanded
    End Sub

    ''' <summary>
    ''' Only second-level rows own imported photos, so collapses at other levels do nothing.
    ''' </summary>
    Private Sub GridEX1_RowCollapsed(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridEX1.RowCollapsed
        If e.Row.Table.HierarchyLevel = 1 Then
            Me.Cursor = Cursors.WaitCursor
            Dim dv As New DataView(dsM.Tables("EventsPhotos"))
            ' The filter matches only the photo rows imported for this row's EventID.
            Dim rowEvID As Integer = e.Row.Cells("EventID").Value
            ' The id is concatenated as an integer literal, for example "EventID=42", so no
            ' quoting is needed.
            dv.RowFilter = "EventID=" & rowEvID
            Dim i As Integer

            ' Deletes from the end of the view. A deleted row drops out of the view's current-rows
            ' filter, which shifts only the indices above it, and those have already been handled.
            ' With a count of 3 the order is 2, 1, 0.
            For i = dv.Count - 1 To 0 Step -1
                dv(i).Delete()
            Next

            Me.Cursor = Cursors.Default
        End If
    End Sub

#End Region
End Class
