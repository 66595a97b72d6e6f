' Carries out the event table form's menu commands, tab switching and summary-graph zooming. Most
' menu picks open a dialog loaded with the shared database object myDB, the in-memory DataSet dsM
' and the current EventMasterID. Some then read a table back from the database and merge it into
' dsM so the grid shows the change. The three analysis menu checks decide which tabs exist through
' TabSyncMenu, and the selected tab decides through TabSyncTableColumns which grid columns are
' visible before the QH graph timer is restarted. The zoom combo and scroll bar both feed ZoomQH,
' which writes one X range into every GSqh scale and redraws; handlers that redraw check
' FormIsLoaded first so they do nothing while the form is still being set up.
Imports Janus.Windows.GridEX
Imports UDataClass


Partial Public Class frmEventTable
    Inherits System.Windows.Forms.Form

#Region " Click QH Shop traingle wave"
    ''' <summary>
    ''' Only a left click opens the PSD summary form, passing the current PSD data and status; other
    ''' mouse buttons are ignored.
    ''' </summary>
    Private Sub Graph_VibSum_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Graph_VibSum.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            DisplayForm_SummaryPSD(False, UDpsd, PSDstatus)
        End If
    End Sub
#End Region

#Region " Menus"
    Private Sub SummaryMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_SummarySelect.Click

        Dim obj As MenuItem
        obj = CType(sender, MenuItem)
        ' Only mnu_SummarySelect is wired to this handler, so the identity test passes on its
        ' click; the dialog is shown modeless with this form as owner, so it stays above the table
        ' while the user keeps working here.
        If obj Is mnu_SummarySelect Then
            Dim dlg As New frmSummarySelect
            dlg.db = myDB
            dlg.XTimeStart = XTimeStart
            dlg.XTimeEnd = XTimeEnd
            dlg.EventMasterID = EventMasterID
            dlg.Owner = Me
            dlg.Show()
        End If
    End Sub

    Private Sub SummarySelectByPSDItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_SummarySelectByPSD.Click

        Dim obj As MenuItem
        obj = CType(sender, MenuItem)
        ' TraceNum is a Byte, so a Channel value outside 0 to 255 fails the implicit conversion
        ' and the handler throws before the dialog is shown.
        Dim TraceNum As Byte : Dim TraceOnOff As Boolean
        Dim DV As DataView
        If obj Is mnu_SummarySelectByPSD Then
            Dim dlg As New frmSummarySelectByPSD
            dlg.DS = dsM
            dlg.db = myDB
            dlg.EventMasterID = EventMasterID
            DV = New DataView(dsM.Tables("EventsMasterChannels"))
            ' The filter is built by concatenation from the numeric ID, e.g. EventMasterID 12
            ' gives "EventMasterID = 12", so only this trip's channel rows are copied into the
            ' dialog's trace on/off settings.
            DV.RowFilter = "EventMasterID = " & EventMasterID
            For Each DR As DataRowView In DV
                TraceNum = DR.Item("Channel")
                TraceOnOff = DR.Item("ChanOnOff")
                dlg.SetTraceOnOff(TraceNum, TraceOnOff)
            Next
            dlg.Owner = Me
            dlg.Show()
        End If
    End Sub

    Private Sub mnu_SummarySelectByVibOrient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_SummarySelectByVibOrient.Click

        Dim obj As MenuItem
        obj = CType(sender, MenuItem)
        ' Modeless like the other summary pickers; the dialog gets both the database object and
        ' the shared DataSet, so it reads and changes the same dsM the grid is bound to.
        If obj Is mnu_SummarySelectByVibOrient Then
            Dim dlg As New frmSummarySelectByVibOrient
            dlg.db = myDB
            dlg.DS = dsM
            dlg.EventMasterID = EventMasterID
            dlg.Owner = Me
            dlg.Show()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves sixteen menu items; each block below compares the sender with its own
    ''' item, so exactly one block runs per click even though they are separate If statements and
    ''' not an ElseIf chain.
    ''' </summary>
    Private Sub ToolMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnu_Tool_EventType_Set.Click, mnu_Tool_EventType_Reset.Click, Mnu_Tool_EventTag_Add.Click, Mnu_Tool_EventTag_Remove.Click, mnu_Tool_SetupExtract.Click, mnu_Tool_EventPhoto_Add.Click, mnu_Tool_EventPhoto_Remove.Click, mnu_File_Print.Click, mnu_Tool_EventPhoto_Import.Click, mnu_File_Export_EventTable.Click, mnu_File_Export_Events.Click, mnu_Tool_RemoveTrip.Click, mnu_Tool_GpsImport.Click, mnu_Tool_GpsExport.Click, Mnu_Tool_PhotoOverlay.Click, mnu_File_Export_EventTable_TempRH.Click

        '******************************************************..
        '   Routine:    ToolMenuItem_Click()
        '
        '   Descr:      Process menu item picks
        '
        '   Inputs:
        '               sender
        '               e
        '
        '   Outputs:    NONE 
        '******************************************************.

        Dim obj As MenuItem
        obj = CType(sender, MenuItem)

        '***Turn on EventTable Edit mode***
        If GridEX1.EditMode = Janus.Windows.GridEX.EditMode.None Then
            ' In-cell editing is switched on for every pick handled here, including print and
            ' export, not only the editing tools.
            GridEX1.EditMode = Janus.Windows.GridEX.EditMode.InCell
        End If

        '***
        '***Process and set EventType
        '***
        If obj Is mnu_Tool_EventType_Set Then
            ' Shown modeless, so this handler returns at once and any change the dialog makes
            ' reaches the grid only through the database or dsM, not through code here.
            Dim dlg As New frmEventType
            dlg.EventMasterID = EventMasterID
            dlg.DB = myDB
            dlg.Owner = Me
            dlg.Show()
        End If

        '***
        '***Process and reset (restore) all EventType(s)
        '***
        If obj Is mnu_Tool_EventType_Reset Then
            Dim dlg As New frmEventTypeReset
            dlg.EventMasterID = EventMasterID
            dlg.DB = myDB
            dlg.DS = dsM
            dlg.Owner = Me
            dlg.Show()
        End If

        '***
        '***Add EventTag
        '***
        If obj Is Mnu_Tool_EventTag_Add Then
            'insert rec in 2nd tier
            If EventID > 0 Then
                ' A tag can only be added under a selected event (EventID above 0); the new row is
                ' created in the database first, then all tags for that event are read back and
                ' merged, so dsM gets the row together with the key the database assigned.
                myDB.dbEventTag_Create(EventID)

                'read selected EventTags
                Dim EventTagTable As DataTable
                EventTagTable = myDB.ReadEventTags(EventID)
                ' Merge matches rows by primary key, so tags already in dsM are updated in place
                ' and only the new one is added.
                dsM.Merge(EventTagTable) 'add rec to local dsM
            End If
        End If

        '*****
        '*** remove row/rec selected in Grid
        '*****
        If obj Is Mnu_Tool_EventTag_Remove Then
            Dim MB As Integer
            MB = MsgBox("Delete EventTag?", vbOKCancel)
            If MB = vbOK Then
                Dim EventTagID As Integer
                Dim GridRow As GridEXRow
                GridRow = GridEX1.GetRow
                ' Only record rows carry an EventTagID cell; group or header rows are skipped, so
                ' clicking Delete on them does nothing.
                If GridRow.RowType = RowType.Record Then
                    EventTagID = GridRow.Cells("EventTagID").Value
                    myDB.dbEventTag_Delete(EventTagID)
                    Dim dr As DataRow
                    ' Rows.Find needs a primary key on EventsTags; the database row is removed
                    ' before the local row is marked deleted.
                    dr = dsM.Tables("EventsTags").Rows.Find(EventTagID)
                    dr.Delete()
                End If
            End If
        End If

        '*****
        '*** Add Photo to Event
        '*****
        If obj Is mnu_Tool_EventPhoto_Add Then
            'insert photo rec to existing rec in 2nd tier
            If EventID > 0 Then
                'add new photo to existisg rec
                Dim dlg As New frmAttachEventPhoto
                dlg.EventID = EventID
                ' ShowDialog blocks until the photo dialog closes; PhotoBytes left as Nothing
                ' means the user gave no image, and then nothing is written.
                dlg.ShowDialog()
                'check for successfull input from user, updata db
                If Not dlg.PhotoBytes Is Nothing Then
                    myDB.dbEventPhoto_Update(0, EventID, dlg.PhotoBytes)

                    'read selected EventPhotos from datanase
                    Dim EventPhotoTable As DataTable
                    ' All photos for the event are reread and merged so dsM picks up the stored
                    ' row with its database key.
                    EventPhotoTable = myDB.ReadEventPhoto(EventID)
                    dsM.Merge(EventPhotoTable) 'add rec to local dsM
                End If

            End If
        End If

        '*****
        '*** remove photo
        '*****
        If obj Is mnu_Tool_EventPhoto_Remove Then
            Dim MB As Integer
            MB = MsgBox("Delete Event Photo?", vbOKCancel)
            If MB = vbOK Then
                Dim EventPhotoID As Integer
                Dim GridRow As GridEXRow
                GridRow = GridEX1.GetRow
                If GridRow.RowType = RowType.Record Then
                    EventPhotoID = GridRow.Cells("EventPhotoID").Value
                    Dim dr As DataRow
                    ' Here the local row is marked deleted before the database row is removed, the
                    ' reverse of the tag removal order above.
                    dr = dsM.Tables("EventsPhotos").Rows.Find(EventPhotoID)
                    dr.Delete()
                    myDB.dbEventPhoto_Delete(EventPhotoID)
                End If
            End If
        End If

        '*****
        '***
        '*** Bulk Photo add
        '***
        '*****
        If obj Is mnu_Tool_EventPhoto_Import Then
            Dim dlg As New frmPhotoImport
            dlg.EventMasterID = EventMasterID
            dlg.db = myDB
            dlg.DS = dsM
            ' Modal; the dialog receives dsM itself, so whatever it adds is already in the grid's
            ' DataSet when it closes.
            dlg.ShowDialog()
        End If


        '*****
        '*** Create Photo Overlay
        '*****
        If obj Is Mnu_Tool_PhotoOverlay Then
            ' For every summary event of the trip, in time order, this builds a 177 by 300 PNG
            ' card holding an optional logo, a time graph and a PSD graph, and, if the event has a
            ' stored photo, writes a 320-pixel-wide JPEG copy of it.
            Dim CounterTemp As Integer = 0
            Dim FileName As String = ""
            Dim dtGPS As New DataTable
            Dim UData As New UDataClass.UData
            Dim bitPhoto(0) As Byte
            Dim bitnew As Bitmap
            Dim bmpBmp As Bitmap
            Dim bmpXod As Bitmap
            Dim bmpPad As Bitmap
            Dim bmpPSD As Bitmap
            Dim bmpLogo As Bitmap
            Dim Graphics, GraphicsPad, GraphicsPhoto As Graphics
            Dim RectangeTF, RectangleTF_PSD As RectangleF
            Dim GSrect, GSrectPSD As RectangleF
            GSrect = New RectangleF(0.0F, 0.0F, 641.0F, 241.0F)
            GSrectPSD = New RectangleF(0.0F, 0.0F, 641.0F, 241.0F)

            ' The card is 177x300; the two 177x120 panels are drawn at y 50 and y 180, so the
            ' second ends exactly at the bottom edge (180 + 120 = 300) and the top 50 pixels are
            ' left for the logo.
            bmpPad = New Bitmap(177, 300)
            bmpXod = New Bitmap(177, 120)
            bmpPSD = New Bitmap(177, 120)
            FileName = "C:\Marketing_Materials\Home\NewWeb\Logos\VALSARIX-NoBar-Mini.png"
            ' Without the logo file bmpLogo stays Nothing and the card is drawn without it.
            If IO.File.Exists(FileName) Then bmpLogo = Image.FromFile(FileName) ' the pad goes without it on a machine that lacks it
            ' The names cross over: GraphicsPhoto draws on the card, Graphics on the time panel
            ' and GraphicsPad on the PSD panel.
            GraphicsPhoto = Graphics.FromImage(bmpPad)
            Graphics = Graphics.FromImage(bmpXod)
            GraphicsPad = Graphics.FromImage(bmpPSD)

            Dim DV As New DataView(dsM.Tables("Events"))
            ' Only rows flagged Summary for this trip are rendered, sorted by EventTime so the
            ' files are written in time order.
            DV.RowFilter = "EventMasterID=" & EventMasterID & " AND Summary=TRUE"
            DV.Sort = "EventTime"
            For Each DR As DataRowView In DV
                Dim EventIDtemp As Integer = DR.Item("EventID")
                GraphicsPhoto.Clear(Color.Gainsboro)
                ' Loads the event's samples into the one reused UData object, replacing the
                ' previous event's data before anything is drawn.
                LoadEventData(EventIDtemp, UData, False, myDB)

                'draw QH
                Graphics.Clear(Color.Gainsboro)
                GraphicsPad.Clear(Color.Gainsboro)
                Dim TopColor As Color = Color.Gainsboro

                '           Zoomed graph portion
                'graph time area
                RectangeTF.X = 17
                RectangeTF.Y = 0
                RectangeTF.Width = bmpXod.Width - RectangeTF.X
                RectangeTF.Height = bmpXod.Height

                'graph FFT area
                RectangleTF_PSD.X = 17
                RectangleTF_PSD.Y = 0
                RectangleTF_PSD.Width = bmpPSD.Width - RectangleTF_PSD.X
                RectangleTF_PSD.Height = bmpPSD.Height

                ' Background is drawn before traces so the traces sit on top; the time panel uses
                ' scale and settings slot 1 with data group 1, and the PSD panel uses slot 4 with
                ' data group 3.
                Call GraphTimeBackground(UG(1), UData.Group(1), True, True, TopColor, Graphics, RectangeTF, GS(1), True, False)
                Call GraphTimeTraces(UG(1), UData.Group(1), True, True, TopColor, Graphics, RectangeTF, GS(1), True, False)
                Call GraphFFTBackground(UG(4), UData.Group(3), True, True, TopColor, GraphicsPad, RectangleTF_PSD, GS(4), True, False)
                Call GraphFFTTraces(UG(4), UData.Group(3), True, True, TopColor, GraphicsPad, RectangleTF_PSD, GS(4), True, False, 1.0F)

                ' The navy label strip is 16 pixels wide and the panel's full 120 high, just left
                ' of the plot area that starts at x 17.
                Graphics.FillRectangle(Brushes.Navy, 0, 0, 16, 120)
                GraphicsPad.FillRectangle(Brushes.Navy, 0, 0, 16, 120)
                Dim LabelFont As New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
                Dim box As New SizeF(160, 120)
                Dim span As SizeF
                span = Graphics.MeasureString("Time", LabelFont, box)
                ' The origin is moved down by the measured text width and the drawing is turned
                ' 270 degrees, so the label reads bottom to top; e.g. a label 35 pixels wide
                ' starts at y 35 and runs up to y 0 inside the strip.
                Graphics.TranslateTransform(0, span.Width)
                Graphics.RotateTransform(270)
                Graphics.DrawString("Time", LabelFont, Brushes.White, 0, 0)
                span = Graphics.MeasureString("PSD", LabelFont, box)
                GraphicsPad.TranslateTransform(0, span.Width)
                GraphicsPad.RotateTransform(270)
                GraphicsPad.DrawString("PSD", LabelFont, Brushes.White, 0, 0)
                ' Without the reset the translate and rotate would pile up on each pass through
                ' the loop and the next event's labels would land off the panel.
                Graphics.ResetTransform()
                GraphicsPad.ResetTransform()

                ' The path is relative to the current working directory and the ID is padded to
                ' seven digits, e.g. event 42 gives PNG\EventID_0000042.png; the folder must
                ' already exist for Save to succeed.
                FileName = IO.Path.Combine("PNG", "EventID_" & Format(EventIDtemp, "0000000") & ".png")
                If bmpLogo IsNot Nothing Then GraphicsPhoto.DrawImage(bmpLogo, 10, 5)
                GraphicsPhoto.DrawImage(bmpXod, 0, 50)
                GraphicsPhoto.DrawImage(bmpPSD, 0, 180)
                GraphicsPhoto.DrawRectangle(Pens.Black, 0, 0, 176, 299)
                bmpPad.Save(FileName, System.Drawing.Imaging.ImageFormat.Png)

                ' The JPEG goes to the JPG folder under PNG, with the same seven-digit name.
                FileName = IO.Path.Combine("PNG", "JPG", "EventID_" & Format(EventIDtemp, "0000000") & ".jpg")

                ' The table read here holds the event's photos; only the first row is used, and
                ' events without a photo get no JPEG.
                dtGPS = myDB.ReadEventPhoto(EventIDtemp)
                If dtGPS.Rows.Count > 0 Then
                    CounterTemp = CounterTemp + 1

                    bitPhoto = CType(dtGPS.Rows(0).Item("EventPhoto"), Byte())
                    Dim memstream As New System.IO.MemoryStream(bitPhoto)
                    bmpBmp = New Bitmap(Image.FromStream(memstream))

                    ' The scale makes the output 320 pixels wide and keeps the aspect ratio, e.g.
                    ' a 1600x1200 photo gives scale 0.2 and a 320x240 thumbnail.
                    Dim scale As Single = 320 / bmpBmp.Width

                    ' GetThumbnailImage takes an abort callback and a data pointer that are not
                    ' used; Nothing and a zero IntPtr are passed.
                    Dim t As Image.GetThumbnailImageAbort = Nothing
                    Dim callb As IntPtr

                    bitnew = New Bitmap(bmpBmp.GetThumbnailImage(bmpBmp.Width * scale, bmpBmp.Height * scale, t, callb))
                    bitnew.Save(FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                End If

            Next
            dtGPS = Nothing
        End If

        '*****
        '*** GPS Data Import
        '*****
        If obj Is mnu_Tool_GpsImport Then
            ' GPS import needs a selected trip; after the modal dialog closes the trip's GPS table
            ' is reread and merged, so dsM reflects whatever was imported.
            If EventMasterID <> 0 Then
                Dim tbl As DataTable
                Dim dlg As New frmGPSImport
                dlg.db = myDB
                dlg.DS = dsM
                dlg.EventMasterID = EventMasterID
                dlg.ShowDialog()
                tbl = myDB.ReadEventGPSTable(EventMasterID)
                dsM.Merge(tbl)
            End If
        End If

        '*****
        '*** GPS Data Export
        '*****
        If obj Is mnu_Tool_GpsExport Then
            ' Export only reads from the database, so nothing is merged back afterward.
            If EventMasterID <> 0 Then
                Dim dlg As New frmGPSExport
                dlg.db = myDB
                dlg.EventMasterID = EventMasterID
                dlg.ShowDialog()
            End If
        End If

        '*****
        '*** Remove Trip from Database
        '*****
        Dim ds As DialogResult
        If obj Is mnu_Tool_RemoveTrip Then
            ' The removal is permanent and covers the trip and all its events, so it asks first;
            ' the wait cursor stays on while the database call runs.
            ds = MsgBox("The currently selected trip and events will be permanently removed from the database, are you sure?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel)
            If ds = DialogResult.OK Then
                Cursor = Cursors.WaitCursor
                myDB.db_RemoveTrip(EventMasterID)
                Cursor = Cursors.Default
                ds = MsgBox("Trip Removed...", vbOKOnly)

                ' The whole DataSet is reloaded and rebound because the removed trip's rows are
                ' gone; if no trips remain the form closes.
                dsM = myDB.ReadEventTable(True)
                GridEX1.DataSource = dsM
                If dsM.Tables("EventsMaster").Rows.Count = 0 Then
                    Me.Close()
                End If
            End If
        End If


        '*****
        '*** View Setup attachment
        '*****
        If obj Is mnu_Tool_SetupExtract Then
            If EventMasterID <> 0 Then
                Dim bdoc(0) As Byte
                ' The stored setup attachment for the trip is read as bytes and unpacked to files,
                ' and the message then tells the user where to look at it.
                bdoc = myDB.ReadEventMasterSetup(EventMasterID)

                ''******* Extract Contents of setup zip file
                AttachmentDecodeToFiles(bdoc)

                MsgBox("You can view the setup by looking under the Seup Details selection on the main SaveXware form.", vbOKOnly, "Setup Extracted")
            End If
        End If

        '*****
        '*** Print Data reports
        '*****
        If obj Is mnu_File_Print Then
            Dim dlg As New frmPrintDialog
            dlg.Owner = Me
            dlg.db = myDB
            dlg.DS = dsM
            dlg.EventMasterID = EventMasterID

            '******
            '***  must test ot be sure we have defined the analysistype
            '******
            If TabControl1.SelectedTab Is TabPageDrop Then
                dlg.AnalysisType = 2
            ElseIf TabControl1.SelectedTab Is TabPageVib Then
                dlg.AnalysisType = 1
            Else
                dlg.AnalysisType = 0
            End If
            dlg.XTimeStart = XTimeStart
            dlg.XTimeEnd = XTimeEnd

            '*********
            '** Get the sortorder from Gridex and traslate to proper tablename and order by value
            '*********
            Dim z As Integer
            Dim column As Janus.Windows.GridEX.GridEXColumn
            Dim S1 As String
            dlg.SortOrder = ""

            ' Turns the grid's sort keys into an order-by list of data member names, e.g.
            ' EventTime descending then EventID ascending gives "EventTime  DESC, EventID  ASC",
            ' with two spaces because S1 starts with one.
            For z = 0 To GridEX1.Tables("Events").SortKeys.Count - 1
                column = GridEX1.Tables("Events").SortKeys(z).Column
                Select Case GridEX1.Tables("Events").SortKeys(z).SortOrder
                    Case Janus.Windows.GridEX.SortOrder.Descending
                        S1 = " DESC"
                    ' A key with no sort order counts as ascending.
                    Case Janus.Windows.GridEX.SortOrder.Ascending, Janus.Windows.GridEX.SortOrder.None
                        S1 = " ASC"
                    Case Else
                        S1 = ""
                End Select
                If z > 0 Then dlg.SortOrder = dlg.SortOrder & ", "
                dlg.SortOrder = dlg.SortOrder & column.DataMember & " " & S1

            Next

            ' The database name is passed as the report's file name.
            dlg.FileName = DBName
            dlg.ShowDialog()
        End If


        '*****
        '*** Export Data as a report
        '*****
        Dim AnalysisTypeTemp As Integer
        If obj Is mnu_File_Export_EventTable Then
            If EventMasterID <> 0 Then
                ' AnalysisType_Get returns 0 when no tab is selected, so a trip with all tabs
                ' hidden exports with the Shock type.
                AnalysisTypeTemp = AnalysisType_Get()
                Dim dlg As New frmExportEventTable
                dlg.EventMasterID = EventMasterID
                dlg.HeaderName = DBName
                dlg.DSin = dsM
                dlg.AnalysisType = AnalysisTypeTemp
                dlg.Export_TempRH = False
                dlg.ShowDialog()
            End If
        End If

        If obj Is mnu_File_Export_EventTable_TempRH Then
            If EventMasterID <> 0 Then
                AnalysisTypeTemp = AnalysisType_Get()
                Dim dlg As New frmExportEventTable
                dlg.EventMasterID = EventMasterID
                dlg.HeaderName = DBName
                dlg.DSin = dsM
                dlg.AnalysisType = AnalysisTypeTemp
                ' Same export dialog as above; the only difference is the TempRH flag set to True.
                dlg.Export_TempRH = True
                dlg.ShowDialog()
            End If
        End If


        If obj Is mnu_File_Export_Events Then
            If EventMasterID <> 0 Then
                ' Per-event export gets the database object as well as dsM, unlike the event table
                ' export.
                AnalysisTypeTemp = AnalysisType_Get()
                Dim dlg As New frmExportEvent
                dlg.EventMasterID = EventMasterID
                dlg.db = myDB
                dlg.DSin = dsM
                dlg.AnalysisType = AnalysisTypeTemp
                dlg.ShowDialog()
            End If
        End If
    End Sub
    'Via MS - for menus on toolbar
    Private Sub mnu_File_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_File_Exit.Click

        ' Close raises FormClosing; the FormClosing handler in this class is empty, so nothing
        ' here can cancel the close.
        Me.Close()

    End Sub
    Private Sub mnu_OP_ProcessDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_OP_ProcessDefaults.Click
        Dim dlg As New frmAnalysisDefaults
        dlg.ShowDialog()

    End Sub

    Private Sub Mnu_DisplayUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_OP_DispalyUnits.Click
        Dim dlg As New frmDisplayUnits
        dlg.ShowDialog()
    End Sub
    '***
    '*** Op- GraphQH - show PSD part of QH
    '***
    Private Sub Mnu_Op_PSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Op_PSD.Click
        ' Flips the check and stores it in Defaults; nothing is redrawn here, so the new setting
        ' takes effect on the next graph draw.
        If Mnu_Op_PSD.Checked Then
            Mnu_Op_PSD.Checked = False
        Else
            Mnu_Op_PSD.Checked = True
        End If
        Defaults.DisplayPSDStatus = Mnu_Op_PSD.Checked
    End Sub
    Private Sub mnu_OP_DispOverlay_PSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_OP_DispOverlay_PSD.Click
        Dim dlg As New frmOverlayBP
        dlg.ShowDialog()
    End Sub

    '***
    '*** Op- GraphSummaryQH - toggle Form data points
    '***
    Private Sub mnu_OP_QH_DisplayOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_OP_QH_Pressure.Click, mnu_OP_QH_Altitude.Click, mnu_OP_QH_StaticOrientation.Click
        ' The clicked item is toggled, then all three states are copied into Defaults before
        ' TabSyncTableColumns runs, because that routine reads those Defaults to show or hide the
        ' Pressure, Altitude and StaticDir columns.
        If sender Is mnu_OP_QH_Pressure Then
            If mnu_OP_QH_Pressure.Checked Then
                mnu_OP_QH_Pressure.Checked = False
            Else
                mnu_OP_QH_Pressure.Checked = True
            End If
        Else
            If sender Is mnu_OP_QH_Altitude Then
                If mnu_OP_QH_Altitude.Checked Then
                    mnu_OP_QH_Altitude.Checked = False
                Else
                    mnu_OP_QH_Altitude.Checked = True
                End If
            ElseIf sender Is mnu_OP_QH_StaticOrientation Then
                If mnu_OP_QH_StaticOrientation.Checked Then
                    mnu_OP_QH_StaticOrientation.Checked = False
                Else
                    mnu_OP_QH_StaticOrientation.Checked = True
                End If
            End If
        End If
        Defaults.DisplayQH_Pressure = mnu_OP_QH_Pressure.Checked
        Defaults.DisplayQH_Altitude = mnu_OP_QH_Altitude.Checked
        Defaults.DisplayQH_StaticOrientation = mnu_OP_QH_StaticOrientation.Checked

        'redraw Summary event info
        If Not FormIsLoaded Then Exit Sub
        ' Columns are resynced and the QH graph timer restarted before the summary display is
        ' redrawn.
        TabSyncTableColumns()
        TimerQHGraph.Enabled = True
        DisplayForm_QH(True)
    End Sub


    '***
    '*** OP - map folder seletion
    '***
    Private Sub mnu_Op_GSPmap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Op_GPSMap.Click
        Dim fbd As New System.Windows.Forms.FolderBrowserDialog

        ' The dialog opens at the current folder; on Cancel PathGPSmap and the menu text stay
        ' unchanged.
        fbd.SelectedPath = PathGPSmap
        If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
            PathGPSmap = fbd.SelectedPath
            mnu_Op_GPSMap.Text = "GPS Map Folder: " & PathGPSmap
        End If
    End Sub
    '***
    '*** Use raidio group to set check status
    '***
    Private Sub MnuAnalysisTypes(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAnalysisDrop.Click, MnuAnalysisShock.Click, MnuAnalysisVib.Click
        Dim chked As Boolean = True
        Dim item As MenuItem = CType(sender, MenuItem)
        ' Xor with True flips the check, so each analysis item toggles on its own and more than
        ' one can be checked; TabSyncMenu then rebuilds the tabs from all three checks.
        item.Checked = item.Checked Xor chked
        Call TabSyncMenu()
    End Sub
#End Region

#Region " GPS Menus"
    Private Sub MnuAnalysis_GPS_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAnalysis_GPS.Click

        ' Opens the GPS display form, passing False.
        Call DisplayForm_GPS(False)

    End Sub

    ''' <summary>
    ''' Modal, with this form as owner; the dialog gets the database, dsM, the trip ID and the
    ''' database name.
    ''' </summary>
    Private Sub Mnu_ReportBuilder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_ReportBuilder.Click
        Dim dlg As New frmReportBuilder
        dlg.Owner = Me
        dlg.db = myDB
        dlg.DS = dsM
        dlg.EventMasterID = EventMasterID
        dlg.FileName = DBName
        dlg.ShowDialog()

    End Sub

    Private Sub Mnu_HealthMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_HealthMonitor.Click
        ' Set up the same way as the report builder, but for the health monitor report.
        Dim dlg As New frmReportHealthMonitor
        dlg.Owner = Me
        dlg.db = myDB
        dlg.DS = dsM
        dlg.EventMasterID = EventMasterID
        dlg.FileName = DBName
        dlg.ShowDialog()
    End Sub
#End Region

#Region " EventTable Menu"
    ''' <summary>
    ''' A tab change resyncs the grid columns to the new tab and restarts the QH graph timer; during
    ''' form load it does nothing.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        'resize grid columns
        If Not FormIsLoaded Then Exit Sub
        Call TabSyncTableColumns()

        TimerQHGraph.Enabled = True
    End Sub

    ''' <summary>
    ''' The values 0, 1 and 2 index the check array in TabSyncMenu and fix the tab order Shock,
    ''' Vibration, Drop.
    ''' </summary>
    Private Enum AnalysisTypes
        Shock
        Vibration
        Drop
    End Enum

    Private Sub TabSyncMenu()
        '***
        '***  remove/add tabs based on menu status
        '***  current tab position is maintained.
        '***  - if current possition does not exist then the
        '***      the max possition is selected
        '***
        Dim TabPos, tempCount As Integer
        Dim IsTabSelected As Boolean
        Dim CurrentTabPage As TabPage
        ' Three slots, 0 to 2, one for each AnalysisTypes value.
        Dim ck(2) As Boolean
        CurrentTabPage = TabControl1.SelectedTab
        TabPos = TabControl1.SelectedIndex
        'sync array with menustatus
        ck(AnalysisTypes.Shock) = MnuAnalysisShock.Checked
        ck(AnalysisTypes.Vibration) = MnuAnalysisVib.Checked
        ck(AnalysisTypes.Drop) = MnuAnalysisDrop.Checked
        ' Hiding while all tabs are removed and re-added avoids visible flicker; the TabPage
        ' fields keep the pages, so they can be added back.
        TabControl1.Hide()  'so we don't see what's happening
        TabControl1.Controls.Clear()    'remove all tabs
        '***
        'now only add those the have been checked
        '*** maintain display order as Shock, Vib, Drop
        '***
        For tempCount = 0 To 2
            If ck(tempCount) Then
                Select Case tempCount
                    Case AnalysisTypes.Shock
                        TabControl1.Controls.Add(TabPageShock)
                    Case AnalysisTypes.Vibration
                        TabControl1.Controls.Add(TabPageVib)
                    Case AnalysisTypes.Drop
                        TabControl1.Controls.Add(TabPageDrop)
                End Select
            End If
        Next tempCount

        '***
        '*** maintain current tab position
        '*** if curr pos is not valid, use zero
        '***
        If CurrentTabPage IsNot Nothing AndAlso TabControl1.TabPages.Contains(CurrentTabPage) Then
            TabControl1.SelectedTab = CurrentTabPage
            IsTabSelected = True
        End If
        'check max possition
        If Not IsTabSelected Then
            If TabPos < 0 Then TabPos = 0
            'must check on how many tabs a currently available and reset if nessesary 
            While TabPos >= 0
                If TabControl1.TabCount - 1 >= TabPos Then
                    TabControl1.SelectedIndex = TabPos
                    Exit While
                End If
                TabPos -= 1
            End While
        End If
        TabControl1.Show()      'show the changes

        '***
        '*** resize grid columns
        '***

        If FormIsLoaded Then TabSyncTableColumns()

    End Sub
    '***
    '*** public so we can call it from Event print form
    '***
    Public Sub TabSyncTableColumns()
        '***
        '***  Set EventTable meu columns to what each tab calls for
        '***
        Dim ck(3) As Boolean
        ' The current grid row is saved before columns change and moved back to afterward, so the
        ' selected event stays the same.
        Dim GridCurrRow As GridEXRow = Nothing
        GridCurrRow = GridEX1.GetRow()
        ' The grid is disabled while columns change so the user does not see each step.
        GridEX1.Enabled = False 'hide screen changes
        '***need to save the current row so we dont change the event selection
        'Save current grid Event ID so we can restore with a move to
        With GridEX1.Tables("Events")
            ' Flags by use: ck(0) shows the drop-type columns, ck(1) ImpactDir, ck(2) the shock
            ' level and EventsDetail child columns, ck(3) the RMS columns; if no tab is selected
            ' all four stay False and the child row heights are left as they were.
            If TabControl1.SelectedTab Is TabPageDrop Then
                'Set upper drop colums
                ck(0) = True 'DropType string
                ck(1) = True  'Velocity
                ck(2) = False 'Impactdir
                ck(3) = False 'vib RMS
                ' A row height of 1 pixel hides a child table's rows, and the tabs that show them
                ' set -1 instead.
                GridEX1.Tables("EventsDetail").RowHeight = 1 'hide these columns using row ht
                GridEX1.Tables("EventsDetailVib").RowHeight = 1
                GridEX1.Tables("EventsDetail").ColumnHeaders = InheritableBoolean.False
                GridEX1.Tables("EventsDetailVib").ColumnHeaders = InheritableBoolean.False
            ElseIf TabControl1.SelectedTab Is TabPageShock Then
                ck(0) = False 'droptype
                ck(1) = True  'velocity
                ck(2) = True 'Impactdir
                ck(3) = False  'vib RMS
                GridEX1.Tables("EventsDetail").RowHeight = -1
                GridEX1.Tables("EventsDetailVib").RowHeight = 1 'hide these columns using row ht
                GridEX1.Tables("EventsDetail").ColumnHeaders = InheritableBoolean.True
                GridEX1.Tables("EventsDetailVib").ColumnHeaders = InheritableBoolean.False
            ElseIf TabControl1.SelectedTab Is TabPageVib Then
                ck(0) = False 'DropType string
                ck(1) = False  'Velocity
                ck(2) = False 'Impactdir
                ck(3) = True  'vib RMS
                GridEX1.Tables("EventsDetail").RowHeight = 1 'hide these columns using row ht
                GridEX1.Tables("EventsDetailVib").RowHeight = -1
                GridEX1.Tables("EventsDetail").ColumnHeaders = InheritableBoolean.False
                GridEX1.Tables("EventsDetailVib").ColumnHeaders = InheritableBoolean.True
            End If

            With GridEX1.Tables("Events")
                .Columns("QHLevel_DH").Visible = ck(0)  'droptype
                .Columns("DropTypeID").Visible = ck(0)
                .Columns("ImpactDir").Visible = ck(1)
                .Columns("QHLevel_A").Visible = ck(2)
                .Columns("QHLevel_V").Visible = ck(2)
                .ChildTables("EventsDetail").Columns("Channel").Visible = ck(2)
                .ChildTables("EventsDetail").Columns("Acceleration").Visible = ck(2)
                .ChildTables("EventsDetail").Columns("Duration").Visible = ck(2)
                .ChildTables("EventsDetail").Columns("DeltaV").Visible = ck(2)
                .ChildTables("EventsDetail").Columns("ChMax").Visible = ck(2)
                .ChildTables("EventsDetail").Columns("ChMin").Visible = ck(2)
                .ChildTables("EventsDetail").Columns("SoftFilter").Visible = ck(2)
                'vib rms
                .Columns("QHLevel_RMS").Visible = ck(3)
                .ChildTables("EventsDetailVib").Columns("Channel").Visible = ck(3)
                .ChildTables("EventsDetailVib").Columns("RMS").Visible = ck(3)

                '***
                '*** control QH option columns
                '***
                .Columns("Pressure").Visible = Defaults.DisplayQH_Pressure
                .Columns("Altitude").Visible = Defaults.DisplayQH_Altitude
                .Columns("StaticDir").Visible = Defaults.DisplayQH_StaticOrientation
                '*** end control QH options

            End With

        End With
        GridEX1.Enabled = True  'show screen changes
        ' With no rows there is no saved row, so MoveTo is skipped.
        If Not GridCurrRow Is Nothing Then
            'we have to test on null becuase we are resetting the row should some one change tabs with no rows
            GridEX1.MoveTo(GridCurrRow)
        End If
        ' Labels are refreshed after the columns change, and the timer is re-enabled so the QH
        ' graph is redrawn for the new layout.
        GridLabels()
        TimerQHGraph.Enabled = True
    End Sub
    ''' <summary>
    ''' Linear search of the child tables by Key; returns False if none matches or the table has no
    ''' children.
    ''' </summary>
    Private Function CheckChildTables(ByVal InTable As GridEXTable, ByVal ChildName As String) As Boolean
        '***
        '*** Check to see if specified child exists in the table
        Dim x As Integer
        CheckChildTables = False
        For x = 0 To InTable.ChildTables.Count - 1
            If InTable.ChildTables(x).Key = ChildName Then
                CheckChildTables = True
                Exit For
            End If
        Next
    End Function

#End Region

#Region " QH Routines"
    '***
    '*** Zoom Superquick event summary Graph
    '***
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        If Not FormIsLoaded Then Exit Sub

        ' Index 0 hides the zoom bar; when the selected window value is 0 or less, ZoomQH shows
        ' the full range 0 to Maximum.
        If ComboBox1.SelectedIndex = 0 Then 'reset view
            ZoomBar.Visible = False
        Else
            ZoomBar.Visible = True
        End If
        If FormIsLoaded Then ZoomQH()

    End Sub
    ''' <summary>
    ''' When ZoomQH clamps the bar it writes ZoomBar.Value, which raises ValueChanged and runs
    ''' ZoomQH again; the clamped value passes unchanged the second time, so it stops after one more
    ''' run.
    ''' </summary>
    Private Sub ZoomBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomBar.ValueChanged, ZoomBar.Scroll
        If Not FormIsLoaded Then Exit Sub

        ZoomQH()
    End Sub

    ''' <summary>
    ''' The combo value is the window width and the bar value is its start. E.g. with Maximum 1000
    ''' and a window of 200, a bar at 900 gives 1100, which is too far, so the start becomes 800 and
    ''' the range is 800 to 1000.
    ''' </summary>
    Private Sub ZoomQH()
        Dim tempCount As Integer
        Dim ZBvalue, CBselindex, CBselValue As Integer
        Dim Xmin, Xmax As Long
        ZBvalue = ZoomBar.Value
        CBselindex = ComboBox1.SelectedIndex
        CBselValue = ComboBox1.SelectedValue
        '***
        '*** Bound checking with range of the scroll bar
        '***
        Xmin = 0
        Xmax = ZoomBar.Maximum
        If CBselValue > 0 Then
            'we have a sample size - have to adjust start point
            If ZBvalue < 0 Then ZBvalue = 0
            If ZBvalue + CBselValue > ZoomBar.Maximum Then
                'we are at the end of the scroll bar so adjust the start range
                ZBvalue = ZoomBar.Maximum - CBselValue
            End If


            'CBselValue represent the render width of the region
            'set scroll bar distance based on point center
            'set start render point based on body half-width 
            Xmin = (ZBvalue)
            Xmax = (ZBvalue + CBselValue)

        End If
        If Xmax > ZoomBar.Maximum Then Xmax = ZoomBar.Maximum
        If Xmin < 0 Then Xmin = 0
        If ZBvalue <> ZoomBar.Value Then
            ZoomBar.Value = ZBvalue
        End If

        ' All five QH graph scales get the same X range, so every QH graph zooms together.
        For tempCount = 0 To 4
            GSqh(tempCount).Xmin = Xmin
            GSqh(tempCount).Xmax = Xmax
        Next
        DisplayGraphQH(True)
    End Sub

    Private Sub ZoomLoadCombo()
        ' Only window sizes smaller than the bar's maximum are offered, e.g. with Maximum 1000 a
        ' window of 500 is listed and 1000 is not.
        DVzoom.RowFilter = "ValueMember < " & ZoomBar.Maximum

        ComboBox1.DisplayMember = "DisplayMember"
        ComboBox1.ValueMember = "ValueMember"
        ComboBox1.DataSource = DVzoom
        ComboBox1.Visible = True
    End Sub
#End Region

#Region " FORM CLOSE ROUTINE"
    Private Sub frmEventTable_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing

    End Sub
#End Region

#Region " Form Events Handels"
    Public Sub RemovePSDSumHandler(ByVal frm As frmSummaryPSDstatus)
        ' Detaches PSD_UpdateEvent from the given status form, so that form's PSDSummaryUpdate no
        ' longer calls into this one.
        RemoveHandler frm.PSDSummaryUpdate, AddressOf PSD_UpdateEvent
    End Sub
#End Region


    '**************************************************************************************
    ' 
    '   FUNCTION:   AnalysisType_Get()
    '
    '   PURPOSE:    This routine get the AnalysisType currently selected    
    '               
    '   PARAMETERS: NONE
    '
    '   RETURNS:    0 = Shock, 1 = Vibration, 2 = Drop
    '
    '**************************************************************************************
    Public Function AnalysisType_Get() As Integer
        ' With no tab matched the function is never assigned and returns 0, the same value as
        ' Shock.
        If TabControl1.SelectedTab Is TabPageShock Then
            AnalysisType_Get = 0
        ElseIf TabControl1.SelectedTab Is TabPageVib Then
            AnalysisType_Get = 1
        ElseIf TabControl1.SelectedTab Is TabPageDrop Then
            AnalysisType_Get = 2
        End If
    End Function

End Class
