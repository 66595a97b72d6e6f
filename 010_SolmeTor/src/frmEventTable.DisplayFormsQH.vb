' Keeps the windows owned by the event table in step with the selected event and event master, and
' draws the quick-history and summary graphs. Each DisplayForm routine scans OwnedForms for a
' window of its type that belongs to the current EventMasterID and pushes fresh data into it; it
' creates a new one only when OpenOnly is False and EventMasterID is positive. LoadQHUD is the
' main path: it fills UDqh, UDav and UDdhDist, sets the zoom, and arms TimerQHGraph so that
' DisplayGraphQH draws later. It then refreshes the already-open windows and the PSD status
' window. PSD results come back through PSD_UpdateEvent, which redraws the vibration summary and
' updates any open PSD window.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements

Partial Public Class frmEventTable
    Inherits System.Windows.Forms.Form

#Region "Send Event to Another Form"

    ''' <summary>
    ''' Adds the current event to a comparison window; GraphID picks that window's graph type, and
    ''' only a new window uses it.
    ''' </summary>
    Private Sub DisplayForm_EventCompare(ByVal GraphID As Integer)
        Dim ff As Form
        Dim GraphNum As Integer
        Dim Found As Boolean = False
        Dim dvCh As DataView
        Dim drvCh As DataRowView
        Dim Ch As Byte, ChanOnOff As Boolean, ChanBit As Integer

        ' Check to see if Form is already open
        For Each ff In Me.OwnedForms
            ' Any open comparison window is reused whatever event master it shows, so events from
            ' several masters can gather in one window.
            If TypeOf ff Is frmEventCompare Then
                Dim fComp As frmEventCompare = ff
                ' Determine Channel Bits
                dvCh = New DataView(dsM.Tables("EventsMasterChannels"))
                ' The channel mask is built from the current master's channel rows, and each row
                ' whose ChanOnOff is True sets bit Ch; for example, channels 1 and 3 on give 2 + 8
                ' = 10.
                dvCh.RowFilter = "EventMasterID = " & EventMasterID
                ChanBit = 0
                For Each drvCh In dvCh
                    Ch = drvCh.Item("Channel")
                    ChanOnOff = drvCh.Item("ChanOnOff")
                    If ChanOnOff Then
                        ChanBit = ChanBit Or 2 ^ Ch
                    End If
                Next

                ' Add event to compare form
                fComp.AddEvent(EventID, UDTri, ChanBit)
                ' Found stops the creation branch below from opening a second comparison window.
                fComp.BringToFront()

                Found = True
                Exit For
            End If
        Next
        Dim drE As DataRow
        If Found = False Then
            ' A new comparison window is opened only when group 0 of UDTri holds more than one
            ' data channel; otherwise the user just hears a beep.
            If UDTri.Group(0).DataCHCnt > 1 Then
                Dim FC As New frmEventCompare

                ' Determine Graph Type ID
                ' --------------------
                Select Case GraphID
                    ' GraphID 1 and 2 share graph type 1, and 3 to 5 shift down by one; any other
                    ' GraphID leaves GraphNum at 0.
                    Case 1, 2
                        GraphNum = 1
                    Case 3
                        GraphNum = 2
                    Case 4
                        GraphNum = 3
                    Case 5
                        GraphNum = 4
                End Select

                ' Load Defaults
                ' --------------------
                drE = dsM.Tables("Events").Rows.Find(EventID)

                FC.GraphTypeID = GraphNum
                FC.DB = myDB
                FC.DS = dsM
                FC.Owner = Me
                ' The window is shown before the event is added, so AddEvent runs on a window that
                ' has already been shown.
                FC.Show()

                ' Determine Channel Bits
                dvCh = New DataView(dsM.Tables("EventsMasterChannels"))
                dvCh.RowFilter = "EventMasterID = " & EventMasterID
                ChanBit = 0
                For Each drvCh In dvCh
                    Ch = drvCh.Item("Channel")
                    ChanOnOff = drvCh.Item("ChanOnOff")
                    If ChanOnOff Then
                        ChanBit = ChanBit Or 2 ^ Ch
                    End If
                Next

                ' Add event to compare form
                FC.AddEvent(EventID, UDTri, ChanBit)

            Else
                Beep()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A left click on the quick-history graph opens that window or brings it to the front.
    ''' </summary>
    Private Sub GraphQH_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GraphQH.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then DisplayForm_QH(False)
    End Sub
    ''' <summary>
    ''' With OpenOnly True only open windows are refreshed and none is created; LoadQHUD calls it
    ''' this way after each reload.
    ''' </summary>
    Private Sub DisplayForm_QH(ByVal OpenOnly As Boolean)
        Dim ff As Form
        Dim FormFound As Boolean
        Dim TabNum As Integer = TabControl1.SelectedTab.Tag
        FormFound = False

        Dim drEm As DataRow
        For Each ff In Me.OwnedForms
            If TypeOf ff Is frmQuickHistory_Multi Then
                Dim fQH As frmQuickHistory_Multi = ff

                ' A quick-history window gets its caption, time span, UDqh and tilt setting again,
                ' and Timer1 is enabled on it.
                If fQH.EventMasterID = EventMasterID Then
                    drEm = dsM.Tables("EventsMaster").Rows.Find(EventMasterID)
                    fQH.Caption = drEm.Item("OriginalFilename") & " " & drEm.Item("ProjectID")
                    fQH.XTimeStart = XTimeStart
                    fQH.XTimeEnd = XTimeEnd
                    fQH.UDqh = UDqh
                    fQH.TiltOnOff()
                    fQH.Timer1.Enabled = True

                    If OpenOnly = False Then fQH.BringToFront()
                    FormFound = True
                    Exit For

                Else
                    ' Quick-history windows that belong to another event master are closed, so at
                    ' most those of the current master stay open.
                    fQH.Close()
                End If
            End If
        Next
        If OpenOnly = True Then Exit Sub
        ' A new window is created only for a real master (EventMasterID > 0) whose EventsMaster
        ' row gives the caption from OriginalFilename and ProjectID.
        If FormFound = False AndAlso EventMasterID > 0 Then
            Dim fQH As New frmQuickHistory_Multi

            fQH.EventMasterID = EventMasterID
            drEm = dsM.Tables("EventsMaster").Rows.Find(EventMasterID)
            fQH.Caption = drEm.Item("OriginalFilename") & " " & drEm.Item("ProjectID")

            fQH.UDqh = UDqh
            fQH.XTimeStart = XTimeStart
            fQH.XTimeEnd = XTimeEnd

            fQH.DB = myDB
            fQH.Owner = Me
            fQH.Show()
        End If
    End Sub
    ''' <summary>
    ''' A left click on the shock summary graph opens or raises the acceleration/velocity window.
    ''' </summary>
    Private Sub Graph_ShockSum_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Graph_ShockSum.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then DisplayForm_AccVel(False)
    End Sub
    ''' <summary>
    ''' Same find-or-create pattern as DisplayForm_QH, but windows of other masters are left open,
    ''' and an existing window gets only its caption and the two UDav elements.
    ''' </summary>
    Private Sub DisplayForm_AccVel(ByVal OpenOnly As Boolean)
        Dim FormFound As Boolean = False
        Dim Ff As Form
        Dim d As DataRow
        Dim dvChan As DataView
        Dim drvChan As DataRowView
        Dim Ch As Byte
        Dim ChOnOff As Boolean

        For Each Ff In Me.OwnedForms
            If TypeOf Ff Is frmAccVel Then
                Dim f As frmAccVel = Ff

                ' Only the two UDav elements are copied; the channel on/off states are not sent
                ' again to an open window.
                If f.EventMasterID = EventMasterID Then
                    d = dsM.Tables("EventsMaster").Rows.Find(EventMasterID)
                    f.Caption = d.Item("OriginalFilename") & " " & d.Item("ProjectID")
                    f.UDav(0) = UDav(0)
                    f.UDav(1) = UDav(1)
                    f.Timer1.Enabled = True
                    If OpenOnly = False Then f.BringToFront()
                    FormFound = True
                    Exit For
                End If
            End If
        Next
        If OpenOnly = True Then Exit Sub
        If FormFound = False AndAlso EventMasterID > 0 Then
            Dim f As New frmAccVel

            f.EventMasterID = EventMasterID
            d = dsM.Tables("EventsMaster").Rows.Find(EventMasterID)
            f.Caption = d.Item("OriginalFilename") & " " & d.Item("ProjectID")
            f.UDav(0) = UDav(0)
            f.UDav(1) = UDav(1)
            f.Owner = Me
            f.Show()

            ' Trace visibility is set after Show from the master's channel rows, one SetTraceOnOff
            ' call per row.
            dvChan = New DataView(dsM.Tables("EventsMasterChannels"))
            dvChan.RowFilter = "EventMasterID = " & EventMasterID
            For Each drvChan In dvChan
                Ch = drvChan.Item("Channel")
                ChOnOff = drvChan.Item("ChanOnOff")
                f.SetTraceOnOff(Ch, ChOnOff)
            Next
        End If
    End Sub
    ''' <summary>
    ''' A left click on the drop summary graph opens or raises the data-distribution window.
    ''' </summary>
    Private Sub Graph_DropSum_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Graph_DropSum.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then DisplayForm_DataDistribution(False)
    End Sub
    Private Sub DisplayForm_DataDistribution(ByVal OpenOnly As Boolean)
        Dim FormFound As Boolean = False
        Dim Ff As Form
        Dim d As DataRow

        For Each Ff In Me.OwnedForms
            If TypeOf Ff Is frmDataDistribution Then
                Dim f As frmDataDistribution = Ff

                If f.EventMasterID = EventMasterID Then
                    d = dsM.Tables("EventsMaster").Rows.Find(EventMasterID)
                    f.Caption = d.Item("OriginalFilename") & " " & d.Item("ProjectID")

                    ' The window gets channel 3 of UDqh(2) group 0 as raw data plus the
                    ' distribution built by LoadQHDrop.
                    f.D = UDqh(2).Group(0).CH(3).Y
                    f.UDin = UDdhDist
                    f.Timer1.Enabled = True
                    If OpenOnly = False Then f.BringToFront()
                    FormFound = True
                    Exit For
                End If
            End If
        Next

        If OpenOnly = True Then Exit Sub
        If FormFound = False AndAlso EventMasterID > 0 Then
            Dim f As New frmDataDistribution

            f.EventMasterID = EventMasterID
            d = dsM.Tables("EventsMaster").Rows.Find(EventMasterID)
            f.Caption = d.Item("OriginalFilename") & " " & d.Item("ProjectID")

            f.D = UDqh(2).Group(0).CH(3).Y
            f.UDin = UDdhDist
            ' UnitType is set to 2 only when the window is created; a refreshed window keeps its
            ' own.
            f.UnitType = 2

            f.Owner = Me
            f.Show()
        End If
    End Sub
    ''' <summary>
    ''' Shows the PSD summary window; xUDp and Status come from the caller, which is PSD_UpdateEvent
    ''' when results arrive.
    ''' </summary>
    Public Sub DisplayForm_SummaryPSD(ByVal OpenOnly As Boolean, ByVal xUDp() As UDataClass.UData, ByVal Status As Integer)
        Dim FormFound As Boolean = False
        Dim Ff As Form
        Dim d As DataRow
        Dim dvChan As DataView
        Dim drvChan As DataRowView
        Dim Ch As Byte
        Dim ChOnOff As Boolean

        ' If form is already open then just update with new setting (in Current or default settings)
        '-----------------------------------------------------------------------------
        For Each Ff In Me.OwnedForms
            If TypeOf Ff Is frmSummaryPSD Then
                Dim f As frmSummaryPSD = Ff

                If f.EventMasterID = EventMasterID Then
                    f.Status = Status
                    f.UDpsd = xUDp
                    ' An open window gets the new Status and data, and TimerLoad is enabled on it.
                    f.TimerLoad.Enabled = True
                    If OpenOnly = False Then f.BringToFront()
                    FormFound = True
                    Exit For
                End If
            End If
        Next
        If OpenOnly = True Then Exit Sub

        ' Form is not open then brand new form init with Current or Default controls
        '-----------------------------------------------------------------------------
        If FormFound = False AndAlso EventMasterID > 0 Then
            Dim f As New frmSummaryPSD

            f.EventMasterID = EventMasterID
            d = dsM.Tables("EventsMaster").Rows.Find(EventMasterID)
            f.Caption = d.Item("OriginalFilename") & " " & d.Item("ProjectID")

            f.Status = Status
            f.DBName = DBName
            f.UDpsd = xUDp
            f.Owner = Me
            f.Show()

            dvChan = New DataView(dsM.Tables("EventsMasterChannels"))
            dvChan.RowFilter = "EventMasterID = " & EventMasterID
            For Each drvChan In dvChan
                Ch = drvChan.Item("Channel")
                ChOnOff = drvChan.Item("ChanOnOff")
                ' Channel 0 is always switched off in a new PSD window, whatever its ChanOnOff
                ' value.
                If Ch = 0 Then ChOnOff = False
                f.SetTraceOnOff(Ch, ChOnOff)
            Next
        End If
    End Sub
    ''' <summary>
    ''' An open GPS map for this master only has TimerGPSTrack enabled; a new one gets the database
    ''' and a caption.
    ''' </summary>
    Public Sub DisplayForm_GPS(ByVal OpenOnly As Boolean)
        Dim FormFound As Boolean = False
        Dim Ff As Form
        Dim d As DataRow

        For Each Ff In Me.OwnedForms
            If TypeOf Ff Is frmGPSmap Then
                Dim f As frmGPSmap = Ff

                If f.EventMasterID = EventMasterID Then
                    f.TimerGPSTrack.Enabled = True
                    If OpenOnly = False Then f.BringToFront()
                    FormFound = True
                    Exit For
                End If
            End If
        Next
        If OpenOnly = True Then Exit Sub
        If FormFound = False AndAlso EventMasterID > 0 Then
            Dim f As New frmGPSmap

            f.EventMasterID = EventMasterID
            f.DB = myDB
            d = dsM.Tables("EventsMaster").Rows.Find(EventMasterID)
            f.Caption = d.Item("OriginalFilename") & " " & d.Item("ProjectID")
            f.Owner = Me
            f.Show()
        End If
    End Sub
    ''' <summary>
    ''' Sends the current event's position to the open GPS map of this master.
    ''' </summary>
    Private Sub GPS_setHilite()
        Dim Ff As Form

        For Each Ff In Me.OwnedForms
            If TypeOf Ff Is frmGPSmap Then
                Dim f As frmGPSmap = Ff

                If f.EventMasterID = EventMasterID Then
                    Dim drE As DataRow
                    Dim dr() As DataRow
                    drE = dsM.Tables("Events").Rows.Find(EventID)
                    dr = drE.GetChildRows("EventsGPS")
                    ' Events with no EventsGPS child rows leave the map as it is; otherwise only
                    ' the first child row is used.
                    If dr.Length <= 0 Then Exit For

                    Dim drGPS As DataRow = dr(0)
                    Dim Lat As Single, Lon As Single
                    Dim Hd As Integer
                    Lat = drGPS.Item("Lat")
                    Lon = drGPS.Item("Lon")
                    Hd = drGPS.Item("Heading")

                    f.HiLitePoint(Lat, Lon, Hd)
                    drGPS = Nothing
                    Exit For
                End If
            End If
        Next
    End Sub
#End Region

#Region "Load Event"

    ''' <summary>
    ''' Loads event Eid into UDTri and sizes graphs 1 to 5 to the channel count of group 1.
    ''' </summary>
    Private Sub LoadEvent(ByVal Eid As Integer)

        ' Load Event Into UDi & UDk
        ' ---------------------------------------------------
        LoadEventData(Eid, UDTri, False, myDB)

        ' Set Graph Trace Counts
        ' ---------------------------------------------------
        If UDTri.Group(1).DataCHCnt > 0 Then
            UG(1).trace.SeriesCnt = UDTri.Group(1).DataCHCnt
            UG(2).trace.SeriesCnt = UDTri.Group(1).DataCHCnt
            UG(3).trace.SeriesCnt = UDTri.Group(1).DataCHCnt
            UG(4).trace.SeriesCnt = UDTri.Group(1).DataCHCnt
            UG(5).trace.SeriesCnt = UDTri.Group(1).DataCHCnt
        Else
            ' With no channels in group 1 the graphs are cleared instead of resized to zero
            ' series.
            Graph_Clear()
        End If
    End Sub

#End Region

#Region "PSD Summary"

    ''' <summary>
    ''' Shows, creates or restarts the PSD status window of the current master; ResetPSDsum also
    ''' decides whether a missing window is created.
    ''' </summary>
    Private Sub PSDsummaryShow(ByVal ResetPSDsum As Boolean)
        If EventMasterID > 0 Then

            Dim Ff As Form, FormFound As Boolean
            Dim fsum As frmSummaryPSDstatus = Nothing
            FormFound = False
            ' Determine if Form is Visible
            For Each Ff In Me.OwnedForms
                If TypeOf Ff Is frmSummaryPSDstatus Then
                    fsum = Ff
                    If fsum.EventMasterID = EventMasterID Then
                        FormFound = True
                        Exit For
                    End If
                End If
            Next

            ' Resize Data To New Time Size
            If FormFound = False Then
                ' When the window is missing and no reset is asked for, nothing is opened.
                If ResetPSDsum Then
                    Dim d As DataView, drv As DataRowView
                    Dim Ch As Byte, ChOnOff As Boolean

                    ' Start the Form
                    fsum = New frmSummaryPSDstatus

                    ' Load New Settings & Show
                    fsum.EventMasterID = EventMasterID
                    fsum.DBName = DBName
                    fsum.Owner = Me
                    ' The menu item Mnu_Op_PSD decides whether the status window shows its status.
                    fsum.ShowStatus = Mnu_Op_PSD.Checked
                    ' Set before Show, as its Load sets it: Mono recreates a shown form's window when
                    ' ShowInTaskbar changes, and the old one then outlives the closed form.
                    fsum.ShowInTaskbar = fsum.ShowStatus
                    ' The handler is attached before Show so that PSD_UpdateEvent receives any
                    ' update from this window.
                    AddHandler fsum.PSDSummaryUpdate, AddressOf PSD_UpdateEvent
                    fsum.Show()

                    ' Setup traces
                    d = New DataView(dsM.Tables("EventsMasterChannels"))

                    d.RowFilter = "EventMasterID = " & EventMasterID
                    For Each drv In d
                        Ch = drv.Item("Channel")
                        ChOnOff = drv.Item("ChanOnOff")
                        fsum.SetTraceOnOff(Ch, ChOnOff)
                    Next
                    ' Focus is returned to the event table after the status window is shown.
                    Me.Focus()
                End If

            Else    ' Form is found
                ' ReStart is called only on reset; the window is still made visible and raised
                ' either way.
                If ResetPSDsum Then fsum.ReStart()
                fsum.Visible = True
                fsum.BringToFront()
                Me.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ignores updates for any master but the current one, so a status window left over from an
    ''' earlier master cannot overwrite this data.
    ''' </summary>
    Private Sub PSD_UpdateEvent(ByVal xEventMasterID As Integer, ByVal Status As Integer, ByVal xUDp() As UDataClass.UData, ByVal xPSDysf() As Single)
        If xEventMasterID = EventMasterID Then
            Me.PSDstatus = Status
            ' Exactly three elements are copied, so xUDp, xPSDysf, UDpsd and PSDysf must each hold
            ' at least three entries.
            Me.UDpsd(0) = xUDp(0)
            Me.UDpsd(1) = xUDp(1)
            Me.UDpsd(2) = xUDp(2)
            Me.PSDysf(0) = xPSDysf(0)
            Me.PSDysf(1) = xPSDysf(1)
            Me.PSDysf(2) = xPSDysf(2)
            DisplayGraph_SummaryPSD()
            ' OpenOnly True sends the new data to an open PSD window without opening one.
            DisplayForm_SummaryPSD(True, Me.UDpsd, Status)
        End If
    End Sub
    ''' <summary>
    ''' Draws graph 7 (the vibration summary) with the back colour of GraphTime1.
    ''' </summary>
    Public Sub DisplayGraph_SummaryPSD()
        Dim Bc As System.Drawing.Color = GraphTime1.BackColor
        ' The background comes from UDpsd(0), else from UDpsd(1), else from group 3 of UDTri when
        ' neither PSD result exists.
        If UDpsd(0) IsNot Nothing Then
            GraphFFTBackground(UG(7), UDpsd(0).Group(0), True, True, Bc, G(7), Rect(7), GS(7), True, False)
        ElseIf UDpsd(1) IsNot Nothing Then
            GraphFFTBackground(UG(7), UDpsd(1).Group(0), True, True, Bc, G(7), Rect(7), GS(7), True, False)
        ElseIf UDpsd(0) Is Nothing And UDpsd(1) Is Nothing Then
            GraphFFTBackground(UG(7), UDTri.Group(3), True, True, Bc, G(7), Rect(7), GS(7), True, False)
        End If
        ' Each PSD result that exists is drawn as a trace scaled by the PSDysf entry with the same
        ' index.
        If UDpsd(0) IsNot Nothing Then GraphFFTTraces(UG(7), UDpsd(0).Group(0), True, True, Bc, G(7), Rect(7), GS(7), True, False, PSDysf(0))
        If UDpsd(1) IsNot Nothing Then GraphFFTTraces(UG(7), UDpsd(1).Group(0), True, True, Bc, G(7), Rect(7), GS(7), True, False, PSDysf(1))
        If UDpsd(2) IsNot Nothing Then GraphFFTTraces(UG(7), UDpsd(2).Group(0), True, True, Bc, G(7), Rect(7), GS(7), True, False, PSDysf(2))

        Graph_VibSum.Invalidate()
    End Sub


#End Region

#Region "QuickHistory"

    ''' <summary>
    ''' Reads the event table again, merges it into dsM, and reloads quick history without resetting
    ''' zoom but with a PSD reset.
    ''' </summary>
    Public Sub SyncSummary()
        Me.Cursor = Cursors.WaitCursor
        Dim dtE As New DataTable
        dtE = myDB.dbEvent_ReadTable(False)
        dsM.Merge(dtE)
        LoadQHUD(False, True)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Order matters: LoadQuickHistoryUD fills UDqh, GSqh and the time span that the shock,
    ''' vibration and drop loaders then read.
    ''' </summary>
    Public Sub LoadQHUD(ByVal ResetZoom As Boolean, ByVal ResetPSDsum As Boolean)
        LoadQuickHistoryUD(QHDV, UDqh, GSqh, XTimeStart, XTimeEnd)
        LoadQHShock()
        LoadQHVib()
        LoadQHDrop()
        If ResetZoom Then
            ZoomBar.Value = 0
            Try
                ' If GSqh(0).Xmax does not fit in an Integer, the conversion throws
                ' OverflowException and the zoom bar falls back to a fixed maximum.
                ZoomBar.Maximum = GSqh(0).Xmax
            Catch ex As OverflowException
                ZoomBar.Maximum = Integer.MaxValue
                ZoomBar.Maximum = 15552000
            End Try
            ZoomLoadCombo()
            ComboBox1.SelectedIndex = 0
        End If
        ZoomQH()
        ' The QH graph is drawn by the timer tick rather than here, so several reloads in a row
        ' lead to one redraw.
        TimerQHGraph.Enabled = True

        ' Send Selected Event To Other Forms
        DisplayForm_QH(True)
        ' All calls but PSDsummaryShow pass OpenOnly True, so only windows that are already open
        ' are refreshed.
        DisplayForm_AccVel(True)
        DisplayForm_DataDistribution(True)
        PSDsummaryShow(ResetPSDsum)
        DisplayForm_GPS(True)
    End Sub
    ''' <summary>
    ''' Fills UDav for the shock summary, then scales GSqh(0) and GSqh(1) from the same UDqh(0)
    ''' group with trace indexes 0 and 1.
    ''' </summary>
    Private Sub LoadQHShock()
        ' Load all QH Data to UD(1)
        ' ---------------------------------------------------
        LoadQHShockUD(dsM, UDav, EventMasterID, myDB, True, True)

        ' Auto Scale Graph
        GraphQHAutoScale(UDqh(0).Group(0), GSqh(0), 0)
        GraphQHAutoScale(UDqh(0).Group(0), GSqh(1), 1)
    End Sub
    Private Sub LoadQHVib()
        ' The vibration scale GSqh(2) comes from group 0 of UDqh(1).
        GraphQHAutoScale(UDqh(1).Group(0), GSqh(2), 2)
    End Sub
    ''' <summary>
    ''' Rebuilds UDdhDist from scratch on each call: two groups whose length comes from the drop
    ''' scale.
    ''' </summary>
    Private Sub LoadQHDrop()

        ' Calculate Drop Distribution
        ' ---------------------------------------------------
        ' Init Variables
        UDdhDist = New UDataClass.UData
        UDdhDist.DataGroupCnt = 2
        UDdhDist.header.YDomain = 10
        UDdhDist.header.DataCHMap = 1
        UDdhDist.header.DataCHCnt = 1
        UDdhDist.header.DataType = 2
        UDdhDist.header.XType = 1

        ' Set size of Drop Distribution data arrays
        GraphQHAutoScale(UDqh(2).Group(0), GSqh(3), 3)

        ' Init Data Sets
        Dim i As Integer = GSqh(3).Ymax
        UDdhDist.header.YType = 1
        UDdhDist.header.DataLength = i
        UDdhDist.dimData(0, 0, False)

        UDdhDist.header.YType = 1
        UDdhDist.header.DataLength = i * 2
        UDdhDist.dimData(1, 1, False)

        ' The drop data in channel 3 of UDqh(2) is analysed with a factor of 1.0, and the results
        ' go into the X and Y arrays of both groups.
        Analysis_DataDistribution(1.0F, UDqh(2).Group(0).CH(3).Y, _
                                  UDdhDist.Group(0).CH(0).X, UDdhDist.Group(0).CH(0).Y, _
                                  UDdhDist.Group(1).CH(0).X, UDdhDist.Group(1).CH(0).Y)
        ' The drop scale is computed a second time after the analysis.
        GraphQHAutoScale(UDqh(2).Group(0), GSqh(3), 3)
    End Sub
    Private Sub LoadQHGeneral()

    End Sub
    Private Sub LoadQHAll()

    End Sub
    ''' <summary>
    ''' Reads the updated quick-history levels of the current master and merges them into dsM.
    ''' </summary>
    Private Sub UpdateQH_DisplayChan()

        ' For Quick History forms that are open
        '   Update Display Channel Level in dsM events master table
        ' ----------------------------------------------------------------
        Dim dtE As DataTable = myDB.db_QuickHistory_UpdateLevels(EventMasterID)
        dsM.Merge(dtE)

    End Sub

    Private Sub TimerQHGraph_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerQHGraph.Tick
        ' The timer is one-shot: it turns itself off before drawing so that each arming gives one
        ' redraw.
        TimerQHGraph.Enabled = False
        DisplayGraphQH(False)
    End Sub
    ''' <summary>
    ''' Draws the QH graph, its cursor, the shock summary and the drop summary; nothing is drawn
    ''' until all five UDqh entries are loaded.
    ''' </summary>
    Private Sub DisplayGraphQH(ByVal PaintImmediate As Boolean)
        If UDqh(0) Is Nothing Then Exit Sub
        If UDqh(1) Is Nothing Then Exit Sub
        If UDqh(2) Is Nothing Then Exit Sub
        If UDqh(3) Is Nothing Then Exit Sub
        If UDqh(4) Is Nothing Then Exit Sub

        Const GraphID As Integer = 0
        Dim grp As Integer
        Dim Bc As System.Drawing.Color
        Dim GraphOnce As Integer = 0
        Dim GSdefault As JaldeTro.GraphScale

        ' Draw QuickHistory Graphs
        grp = 0
        Bc = GraphQH.BackColor
        ' BackGround
        GraphQHBackground(UG(GraphID), False, True, Bc, G(GraphID), Rect(GraphID), GSqh(0), XTimeStart, XTimeEnd)

        grp = 0
        ' The selected tab decides the traces, and GraphOnce marks the scales in use: drop sets
        ' bit 8, shock bits 1 and 2 (value 3), vibration bit 4.
        If TabControl1.SelectedTab Is TabPageDrop Then
            GraphQHTraces(UG(GraphID), UDqh(2).Group(0), False, False, Bc, G(GraphID), Rect(GraphID), GSqh(3), 3)
            GraphOnce = GraphOnce Or 8
        ElseIf TabControl1.SelectedTab Is TabPageShock Then
            ' Shock draws trace 1 before trace 0, so trace 0 ends up on top.
            GraphQHTraces(UG(GraphID), UDqh(0).Group(0), False, False, Bc, G(GraphID), Rect(GraphID), GSqh(1), 1)
            GraphQHTraces(UG(GraphID), UDqh(0).Group(0), False, False, Bc, G(GraphID), Rect(GraphID), GSqh(0), 0)
            GraphOnce = GraphOnce Or 3
        ElseIf TabControl1.SelectedTab Is TabPageVib Then
            GraphQHTraces(UG(GraphID), UDqh(1).Group(0), False, False, Bc, G(GraphID), Rect(GraphID), GSqh(2), 2)
            GraphOnce = GraphOnce Or 4
        End If

        ' Draw Scale
        GraphQHScale(UG(GraphID), False, False, Bc, G(GraphID), Rect(GraphID), GSqh, GraphOnce)

        ' Draw Cursor
        UG(GraphID).cursorReset()
        Me.DisplayGraphQHcursor()
        ' A forced paint refreshes GraphQH and returns, so the shock and drop summaries are not
        ' redrawn on that path.
        If PaintImmediate Then
            GraphQH.Refresh()
            Exit Sub
        Else
            GraphQH.Invalidate()
        End If
        ' The shock summary plots one QH quantity against the other: its X range is the Y range of
        ' GSqh(1), and its Y range is the Y range of GSqh(0).
        GSdefault.Xmin = GSqh(1).Ymin
        GSdefault.Xmax = GSqh(1).Ymax
        GSdefault.Ymin = GSqh(0).Ymin
        GSdefault.Ymax = GSqh(0).Ymax

        ' Shock Sum Graph
        GraphAccVel_Background(UG(6), UDav, True, True, Bc, G(6), Rect(6), GSdefault, 0)
        GraphAccVel_Traces(UG(6), UDav, True, True, Bc, G(6), Rect(6), GSdefault, 0)
        Graph_ShockSum.Invalidate()

        ' Drop Sum Graph
        Dim GSdh(1) As JaldeTro.GraphScale
        ' Both drop axes span 0 to the drop maximum in X; the first Y axis spans 0 to 10 and the
        ' second 0 to 100.
        GSdh(0).Xmin = 0
        GSdh(0).Xmax = GSqh(3).Ymax
        GSdh(0).Ymin = 0
        GSdh(0).Ymax = 10
        GSdh(1).Xmin = 0
        GSdh(1).Xmax = GSqh(3).Ymax
        GSdh(1).Ymin = 0
        GSdh(1).Ymax = 100

        GraphDistributionAutoScale(UDdhDist.Group(0), GS(0), grp)
        GraphDistributionAutoScale(UDdhDist.Group(1), GS(0), grp)

        GraphDistributionBackground(UG(3), True, True, Bc, G(3), Rect(3), GSdh, 2)
        GraphDistribution(UG(3), UDdhDist, True, False, Bc, G(3), Rect(3), GSdh, 2)

        GraphDistributionScale(UG(3), True, False, Bc, G(3), Rect(3), GSdh, 3)

        Graph_DropSum.Invalidate()

    End Sub
    ''' <summary>
    ''' Draws the selected event's cursor on the QH graph and sends its time position to the
    ''' matching quick-history window.
    ''' </summary>
    Private Sub DisplayGraphQHcursor()
        If EventID > 0 Then
            Const GraphID As Integer = 0
            Dim drE As DataRow
            Dim i As Integer = 0
            drE = dsM.Tables("Events").Rows.Find(EventID)

            Dim x(0), y(0) As Single
            Dim pos As Long
            Dim Eq As Integer
            Dim dt As DateTime
            dt = drE.Item("EventTime")
            ' X is the number of whole seconds from XTimeStart to the event time in local time;
            ' for example, an event 90 s after the start gives x = 90.
            pos = DateDiff(DateInterval.Second, XTimeStart, dt.ToLocalTime())

            UG(i).cursor.Type = 0
            UG(i).cursor.Color = System.Drawing.Color.White
            UG(i).cursor.HLength = 10
            UG(i).CursorOnOff = 1

            x(0) = pos
            ' Y is the event's QH level for the selected tab times that unit's constant; Eq
            ' selects the scale, and if no tab matches, Eq stays 0 and y stays 0.
            If TabControl1.SelectedTab Is TabPageDrop Then
                y(0) = drE.Item("QHLevel_DH") * U.Units(2).Constant
                Eq = 3
            ElseIf TabControl1.SelectedTab Is TabPageShock Then
                y(0) = drE.Item("QHLevel_A") * U.Units(0).Constant
                Eq = 0
            ElseIf TabControl1.SelectedTab Is TabPageVib Then
                y(0) = drE.Item("QHLevel_RMS") * U.Units(0).Constant
                Eq = 2
            End If

            ' Since i is 0, the cursor always goes on UG(0), Bmp(0) and Rect(0), the quick-history
            ' graph.
            UG(i).PlotCursor(Bmp(i), Rect(i), x, y, GSqh(Eq), Eq)

            ' Send Cursor Info to Quick History Form
            Dim ff As Form
            Dim FormFound As Boolean = False
            For Each ff In Me.OwnedForms
                If TypeOf ff Is frmQuickHistory_Multi Then
                    Dim f As frmQuickHistory_Multi = ff

                    If f.EventMasterID = EventMasterID Then
                        f.Display_QHCursor(pos)
                        FormFound = True
                        Exit For
                    End If
                End If
            Next

        End If

    End Sub

#End Region

End Class
