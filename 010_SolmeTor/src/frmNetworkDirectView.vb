' Shows wireless-network signal events in a grid grouped by unit, plots the selected event's
' waveforms, places each unit's GPS fixes as markers on an embedded map page, and exports GPS
' events to a KML file. The events come from the shared dictionary netEvents, keyed by list ID
' from 1 to netEventCnt. DisplayEventsList copies them into the DTnetUnit and DTnetEvent tables
' that feed the grid. A grid selection sets curListID, and displayEvent decodes that event and
' redraws the bitmap. The map page calls back into the form (ObjectForScripting) to report marker
' clicks, and the fields mclk, evtID and cureventID tie a marker index back to a grid row.
Imports System.IO
Imports System.Xml

<System.Runtime.InteropServices.ComVisibleAttribute(True), System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class frmNetworkDirectView
    Inherits System.Windows.Forms.Form

    Public FName As String

    Private Reader As SaverXDataReader.SaverXDataReaderClass

    ''' <summary>
    ''' Set only at the end of the Load handler so that Paint, Resize and SelectionChanged do
    ''' nothing while the bitmap, graph object and grid are still being built.
    ''' </summary>
    Dim FormIsLoaded As Boolean = False

    Dim UD As UDataClass.UData = New UDataClass.UData

    ''' <summary>
    ''' Current view range, copied from GS by fullGraph and narrowed by a mouse drag; ZoomGraph
    ''' draws with it.
    ''' </summary>
    Dim zmGS As JaldeTro.GraphScale ' Graph Scales Structure

    Private X1!, Y1! ' Location of mouse clicks to help in zooming

    Private UG As JaldeTro.UGraph ' Graph Object

    Private Bmp As Bitmap ' BitMap for Drawing Graph
    Private g As Graphics ' Used to create Bmp
    Private rect As RectangleF

    Private GS As JaldeTro.GraphScale ' Public Graph Scales Structure
    Private fMargin As JaldeTro.GraphMargin

    ''' <summary>
    ''' Reset to 0 for each drawn event, so the range reported in Label1 always includes zero even
    ''' when every channel stays positive.
    ''' </summary>
    Private eMax!, eMin! ' Max and Min Y value on graph

    Private FS As FileStream

    Private Reader_AT As SaverXDataReader.ATdataReaderClass

    Public FType As Integer

    ''' <summary>
    ''' Key into netEvents of the event shown in the graph; 0 or -1 means none, and the mouse and
    ''' resize handlers check it is positive before using the graph.
    ''' </summary>
    Private curListID As Integer


    ''' <summary>
    ''' Device record of the event last shown; the folder and GPS buttons read its serial number and
    ''' configuration time.
    ''' </summary>
    Private Sdata As SaverAPI.SaverATSaverAMDeviceData = New SaverAPI.SaverATSaverAMDeviceData


    ''' <summary>
    ''' Only element 0 is written, with the event count seen at load.
    ''' </summary>
    Dim EventCount(1) As Integer

    ''' <summary>
    ''' Map view used by MapLoaded; UpdateMapMarkers replaces the latitude and longitude with the
    ''' last marker placed.
    ''' </summary>
    Dim iniLat = 37
    Dim iniLon = -121
    Dim inizoom = 6

    ''' <summary>
    ''' Marker-click state: 0 idle, 1 after a map marker click, 2 once highlightEvent has selected
    ''' the matching grid row; SelectionChanged rebuilds the markers only when it ends up 0.
    ''' </summary>
    Dim mclk As Byte = 0
    Dim clkEvtID As Integer

    Dim title As String = ""
    ''' <summary>
    ''' Maps a map marker index (as passed to MarkerClicked) to the eventID of the event it stands
    ''' for, built in the order markers are added.
    ''' </summary>
    Dim evtID() As Integer

    Dim curunitID As String
    ''' <summary>
    ''' Event ID from the last marker click, compared with grid rows in highlightEvent.
    ''' </summary>
    Dim cureventID As Integer

    ''' <summary>
    ''' Builds the form in a set order: map page, newest event, graph bitmap, help, then the grid,
    ''' and only then marks the form loaded.
    ''' </summary>
    Private Sub frmNetworkDirectView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lets the map page's script call the public methods MarkerClicked and MapLoaded on this
        ' form.
        WebBrowser1.ObjectForScripting = Me

        ' Load Google Map HTML File from Application Folder
        Dim Html As String = ""
        Try
            ' The page is read from the application folder; if it cannot be read, the error is
            ' shown and the browser gets an empty document.
            Html = My.Computer.FileSystem.ReadAllText(Application.StartupPath & "\MapPage.html")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Setting DocumentText loads asynchronously, so WebBrowser1.Document may not exist yet;
        ' UpdateMapMarkers returns early in that case.
        WebBrowser1.DocumentText = Html

        Try
            ' Set up data reader for SolmeTor V2
            Reader_AT = New SaverXDataReader.ATdataReaderClass

            Dim Status As String = ""
            ' Scans down from netEventCnt to find the highest list ID still in netEvents; e.g.
            ' count 5 with keys 1, 2 and 4 gives curListID 4. If none is found curListID stays -1.
            If (netEventCnt > 0) Then
                curListID = -1
                For i = netEventCnt To 1 Step -1
                    If netEvents.ContainsKey(i) Then
                        curListID = i
                        Exit For
                    End If
                Next i

                If (curListID > 0) Then
                    Dim ab As SaverAPI.SaverATSaverAM = New SaverAPI.SaverATSaverAM
                    Dim ad(0) As Byte
                    Sdata = netEvents(curListID)
                    ab = Nothing

                    Status = Status & Sdata.DeviceInformation.SerialNumber
                End If
            End If
            ' Status is built up but not shown by this handler.
            Status = Status & vbCrLf & "Sig Events: " & netEventCnt
            EventCount(0) = netEventCnt
        Catch
            ' Any failure setting up the reader or reading the newest event shows the error and
            ' closes the form.
            MsgBox("Error: " & Err.Description, vbOKOnly + MsgBoxStyle.Information)
            Me.Close()
        End Try

        ' The graph object and the bitmap must exist before initGrid, because initGrid can call
        ' displayEvent, which draws into them.
        UG = New JaldeTro.UGraph

        ' Bitmap sized to the picture box; PictureBox1_Resize replaces it when the box size
        ' changes.
        Bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        GraphInitBmp(UG, False, Bmp, g, rect)

        ' Links F1 help for this form to the Direct View topic in the application help file.
        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/Analysis_DirectView.htm")

        ' Fills the grid and shows the event for curListID before FormIsLoaded turns on the event
        ' handlers.
        initGrid()

        FormIsLoaded = True
    End Sub

    ''' <summary>
    ''' Loads pending events into the grid, expands the rows, and selects and draws the event whose
    ''' ListID equals curListID.
    ''' </summary>
    Private Sub initGrid()
        ' netEventID is taken as the newest count; if the grid was empty it is filled and row 1
        ' selected, otherwise it is refilled with the new count. Existing rows are not duplicated.
        If netEventID > 0 Then
            If netEventCnt = 0 Then
                netEventCnt = netEventID
                DisplayEventsList()
                GridEX1.Row = 1
            Else
                netEventCnt = netEventID
                DisplayEventsList()
            End If
        End If

        Dim gr1 As Janus.Windows.GridEX.GridEXRow
        Dim rCnt As Integer

        ' Collapses and then re-expands rows, stepping from the last row index back to 0, so the
        ' unit rows show their child event rows.
        For i = GridEX1.RowCount To 1 Step -1
            GridEX1.GetRow.Expanded = False
        Next

        ' RowCount is read once because expanding rows adds child rows and would change it during
        ' the loop.
        rCnt = GridEX1.RowCount
        For i = 1 To rCnt
            GridEX1.Row = rCnt - i
            GridEX1.GetRow.Expanded = True
        Next

        ' Finds the first event row (child table key DTnetUnit_DTnetEvent) whose ListID matches
        ' curListID and draws that event.
        For i = 1 To GridEX1.RowCount
            GridEX1.Row = i
            gr1 = GridEX1.GetRow

            If gr1.Table.Key = "DTnetUnit_DTnetEvent" Then
                If gr1.Cells("ListID").Value = curListID Then
                    displayEvent()
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies every event in netEvents with a key from 1 to netEventCnt into the unit and event
    ''' tables, using only the first signal event of each record. A unit row is added once per
    ''' nickname, and an event row once per ListID, so calling it again after the count grows adds
    ''' only the new entries.
    ''' </summary>
    Public Sub DisplayEventsList()
        Dim unitID As String = ""
        Dim dt As Date
        Dim gps As Boolean
        Dim lat, lon, alt As String
        Dim vel, heading As String
        Dim listID As Integer
        Dim pkG, gMag, gTilt, gAvg As Single
        Dim subSeconds As Integer
        Dim event_id As Integer
        Dim serialnumber As String = ""
        Dim serialnumberALL As String
        Dim data_source As String
        Dim temp As Single
        Dim RH, P As Single
        Dim Batt As Single
        Dim environment As String
        Dim light, lux As Single
        Dim gpsLat, gpsLon As String
        Dim hr As String = ""
        Dim EvtData As SaverAPI.SaverATSaverAMDeviceData = New SaverAPI.SaverATSaverAMDeviceData
        Dim C1_Gain, C2_Gain, C3_Gain, C4_Gain As Single
        Dim C1_Offset, C2_Offset, C3_Offset, C4_Offset As Single

        ' Missing keys are skipped, so gaps left by removed events produce no rows.
        For i = 1 To netEventCnt
            If netEvents.ContainsKey(i) Then
                listID = i
                EvtData = netEvents(i)
                serialnumber = EvtData.DeviceInformation.SerialNumber 'unitName
                unitID = EvtData.DeviceInformation.DeviceNickName
                ' Hour stamp of the device configuration time in UTC, e.g. 2015-03-04T17;
                ' btn_FileFolder_Click builds the data file name from the same format.
                hr = EvtData.DeviceConfiguration.Time.Value.ToUniversalTime().ToString("yyyy-MM-ddTHH")
                ' Event time is converted to local time for display in the grid.
                dt = CDate(EvtData.SignalEvents(0).Time).ToLocalTime().ToString()
                event_id = EvtData.SignalEvents(0).EventID
                pkG = EvtData.SignalEvents(0).PeakAcceleration
                subSeconds = EvtData.SignalEvents(0).SubSecond

                Batt = EvtData.SignalEvents(0).Power.BatteryChargePercent
                C2_Gain = EvtData.DeviceCalibration.Temperature2.Gain 'TempGain
                C3_Gain = EvtData.DeviceCalibration.Humidity.Gain 'RHGain
                C4_Gain = EvtData.DeviceCalibration.Pressure.Gain 'PressGain
                C2_Offset = EvtData.DeviceCalibration.Temperature2.Offset 'Temp1Offset
                C3_Offset = EvtData.DeviceCalibration.Humidity.Offset 'RHOffset
                C4_Offset = EvtData.DeviceCalibration.Pressure.Offset 'PressOffset

                ' Each sensor reading is calibrated as (raw + offset) * gain; e.g. raw 100, offset
                ' -10, gain 0.5 gives 45.
                temp = (EvtData.SignalEvents(0).Sensors.Temperature2 + C2_Offset) * C2_Gain
                RH = (EvtData.SignalEvents(0).Sensors.Humidity + C3_Offset) * C3_Gain
                P = (EvtData.SignalEvents(0).Sensors.Pressure + C4_Offset) * C4_Gain

                Dim C5_cts_Litc1, C5_cts_Litc2, C5_Gain, C5_Offset As Single
                ' Fixed lux threshold: a calibrated lux below it marks the environment Dark,
                ' anything else Light.
                C5_cts_Litc1 = -28000
                C5_Gain = EvtData.DeviceCalibration.Lux.Gain 'LuxGain
                C5_Offset = EvtData.DeviceCalibration.Lux.Offset 'LuxOffset
                light = CSng(EvtData.SignalEvents(0).Sensors.Light) 'Ext1V
                lux = (light + C5_Offset) * C5_Gain

                If lux < C5_cts_Litc1 Then
                    environment = "Dark"
                Else
                    environment = "Light"
                End If

                ' Without a valid GPS fix every position field holds "---"; UpdateMapMarkers
                ' treats "---" and empty latitudes as having no position.
                gps = EvtData.SignalEvents(0).GPS.isFixValid
                If EvtData.SignalEvents(0).GPS.isFixValid Then
                    lat = EvtData.SignalEvents(0).GPS.Latitude
                    lon = EvtData.SignalEvents(0).GPS.Longitude
                    alt = EvtData.SignalEvents(0).GPS.Altitude
                    vel = EvtData.SignalEvents(0).GPS.Velocity
                    heading = EvtData.SignalEvents(0).GPS.Direction
                Else
                    lat = "---"
                    lon = "---"
                    alt = "---"
                    vel = "---"
                    heading = "---"
                End If


                ' Duplicate check by unit nickname before adding a unit row; the row holds
                ' nickname, serial number and hour stamp.
                Dim dv As New DataView
                dv.Table = DSnetEvent.DTnetUnit
                dv.RowFilter = "UnitID = '" & unitID & "'"

                If dv.Count = 0 Then
                    DSnetEvent.DTnetUnit.Rows.Add(unitID, serialnumber, hr)
                Else
                    'Row already exists...
                End If

                ' Duplicate check by ListID; the field order of this Add must match the DTnetEvent
                ' column order.
                Dim dv2 As New DataView
                dv2.Table = DSnetEvent.DTnetEvent
                dv2.RowFilter = "ListID = " & CStr(listID)

                If dv2.Count = 0 Then
                    DSnetEvent.DTnetEvent.Rows.Add(listID, unitID, event_id, dt, subSeconds, pkG, Batt, temp, RH, P, environment, lat, lon, alt, vel, heading, gps)
                Else
                    'Row already exists...
                End If

                ' Keeps the current grid row expanded as rows are added.
                GridEX1.GetRow.Expanded = True
            End If
        Next
        ' Refreshes map markers for the currently selected unit after the tables change.
        UpdateMapMarkers()
    End Sub

    ''' <summary>
    ''' One-shot: the timer turns itself off, then pulls in new events the same way initGrid does.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If netEventID > 0 Then
            If netEventCnt = 0 Then
                netEventCnt = netEventID
                DisplayEventsList()
                GridEX1.Row = 1
            Else
                netEventCnt = netEventID
                DisplayEventsList()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts the decoded event to the graph data format, turns on only the channels flagged on,
    ''' records their overall Y range, and sets X and Y grid scales before drawing the full view.
    ''' </summary>
    Private Sub DisplayGraph(ByVal ED As SaverXDataReader.SaverXDataReaderClass.Event_Details)
        ' Convert ED to Udata format for graphing
        convertEDtoUD_AT(ED, UD)

        ' Select Channels with Events to Display
        eMax = 0 : eMin = 0 ' Determine Event Max and Min Y
        ' Channel index 0 is never switched on or scanned; only channels 1 to DataCHCnt - 1 are.
        For Ch = 1 To UD.Group(0).DataCHCnt - 1
            UG.trace.Series(Ch).OnOff = 0 ' Turn all channels off
            If UD.IsChOn(0, Ch) Then ' Only display "ON" channels
                UG.trace.Series(Ch).OnOff = 1 ' Turn channel on
                ' eMax and eMin start at 0, so they widen only past zero.
                If UD.MaxY(0, Ch) > eMax Then eMax = UD.MaxY(0, Ch)
                If UD.MinY(0, Ch) < eMin Then eMin = UD.MinY(0, Ch)
            End If
        Next Ch

        ' Set up Graph Gridd
        GS.Xmin = 0
        ' X span in milliseconds is sample spacing times sample count times 1000; e.g. 0.001 s
        ' spacing and 1000 samples gives Xmax 1000.
        GS.Xmax = UD.Group(0).XSpacing * (UD.Group(0).DataLength) * 1000
        UG.AutoScaleGridX(GS.Xmax, GS.Xmin) ' Grid is 0 t0 1000 Milliseconds

        '*****
        ' set Y graph values using (+-)FSR or (+-)Gain/2
        Dim Yg, YgMinus As Single
        ' Y axis is symmetric about zero at plus and minus the full-scale range of setup channel
        ' 0, not the measured eMax and eMin.
        Yg = S.SetupChans(0).FullScaleRange
        YgMinus = S.SetupChans(0).FullScaleRange * -1

        GS.Ymax = Yg
        GS.Ymin = YgMinus

        Dim dVales As Integer
        dVales = 5

        ' A full scale of 20 or 200 uses 4 divisions per half, others 5; e.g. 20 gives 5 per
        ' division and 8 divisions in all, 10 gives 2 per division and 10 divisions.
        Select Case Yg
            Case 20, 200
                dVales = 4
        End Select

        UG.Properties.GridYperDiv = Yg / dVales
        UG.Properties.GridPDiv = dVales
        UG.Properties.GridYDiv = dVales * 2

        ' Draws the unzoomed graph, which also resets the zoom range to this scale.
        fullGraph()

    End Sub

    ''' <summary>
    ''' Paints the prepared bitmap; before load completes nothing is drawn.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        If FormIsLoaded Then
            e.Graphics.DrawImageUnscaled(Bmp, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Shows the event for a newly selected event row and refreshes markers unless the selection
    ''' came from a marker click.
    ''' </summary>
    Private Sub GridEX1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.SelectionChanged
        If FormIsLoaded = 0 Then Exit Sub

        If netEventCnt > 0 Then
            Dim gr As Janus.Windows.GridEX.GridEXRow
            gr = GridEX1.GetRow()
            If Not (gr Is Nothing) Then
                If gr.Table.Key = "DTnetUnit_DTnetEvent" Then
                    curListID = gr.Cells("ListID").Value
                    displayEvent()
                    ' After highlightEvent selects a row (mclk 2) the state returns to 0 and
                    ' markers are rebuilt; while mclk stays 1 they are left as they are.
                    If mclk = 2 Then mclk = 0
                    If mclk <= 0 Then UpdateMapMarkers()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decodes the event at curListID from the shared store and draws it; curListID must be a key
    ''' in netEvents.
    ''' </summary>
    Private Sub displayEvent()
        Sdata = netEvents(curListID)
        Dim ED As SaverXDataReader.SaverXDataReaderClass.Event_Details = New SaverXDataReader.SaverXDataReaderClass.Event_Details
        ' Reads the event from the RAM buffer section of the record, index 0.
        ED = Reader_AT.ReadEvent(Sdata, SaverXDataReader.SaverXDataReaderClass.Mem.fsRamBuffer, 0)
        Dim ert As String = ""
        ' Events with no dynamic channels leave the previous graph and omit the G range from the
        ' label.
        If ED.DynamicChannelCount > 0 Then
            DisplayGraph(ED)
            ert = " |   " & eMax.ToString("0.00") & " to " & eMin.ToString("0.00") & " G's"
        End If

        ' Label shows serial number, event ID, local event time, sub-second order and, when drawn,
        ' the max-to-min G range.
        Label1.Text = Sdata.DeviceInformation.SerialNumber & ":  " & Sdata.SignalEvents(0).EventID.ToString & " - " & ED.EventTime.ToLocalTime() & " - " & ED.SubSecondOrder & ert
    End Sub

    ''' <summary>
    ''' Empties both grid tables and rebuilds them from netEvents.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DSnetEvent.DTnetUnit.Clear()
        DSnetEvent.DTnetEvent.Clear()

        DisplayEventsList()
    End Sub

    ''' <summary>
    ''' A new bitmap is needed for the new size; the current event is redrawn into it, so any zoom
    ''' is lost.
    ''' </summary>
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        If FormIsLoaded Then
            Bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
            GraphInitBmp(UG, False, Bmp, g, rect)
            If curListID > 0 Then
                displayEvent()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides this form while the setup dialog is open and closes it after the dialog returns.
    ''' </summary>
    Private Sub btn_networksetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_networksetting.Click
        Me.Visible = False
        Dim frm As New frmSetup_Topics
        frm.ShowDialog()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draws background, traces and key at the full scale GS, then copies GS into zmGS so a later
    ''' zoom starts from the full range.
    ''' </summary>
    Private Sub fullGraph()
        Dim bc As Color = PictureBox1.BackColor

        ' Display All Events
        GraphTimeBackground(UG, UD.Group(0), True, True, bc, g, rect, GS, False, True)
        GraphTimeTraces(UG, UD.Group(0), True, True, bc, g, rect, GS, False, True)

        ' Add Graph Key
        GraphKey(UG, g, rect, False)

        PictureBox1.Refresh()

        ' Only the X bounds of zmGS change later, so zoomed views keep this full Y range.
        zmGS.Xmax = GS.Xmax
        zmGS.Xmin = GS.Xmin
        zmGS.Ymax = GS.Ymax
        zmGS.Ymin = GS.Ymin

    End Sub

    ''' <summary>
    ''' Same drawing as fullGraph but with the zoom range zmGS and the last flag False.
    ''' </summary>
    Private Sub ZoomGraph()
        Dim bc As Color = PictureBox1.BackColor

        ' Display All Events
        GraphTimeBackground(UG, UD.Group(0), True, True, bc, g, rect, zmGS, False, False)
        GraphTimeTraces(UG, UD.Group(0), True, True, bc, g, rect, zmGS, False, False)

        ' Add Graph Key
        GraphKey(UG, g, rect, False)

        PictureBox1.Refresh()

    End Sub

    ''' <summary>
    ''' Starts a zoom drag: the press point goes to CoordToXY with X1 and Y1, and a negative return
    ''' ends the handler.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If curListID > 0 Then
            Dim rv As Integer
            rv = UG.CoordToXY(rect, X1, Y1, zmGS, e.X, e.Y)
            If rv < 0 Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Ends a zoom drag: the release point is converted the same way, the two X values are ordered,
    ''' and the graph is zoomed or reset depending on the drag width.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        If curListID > 0 Then
            Dim X2!, Y2! : X2 = 0 : Y2 = 0 ' Initialze End Points
            Dim rv As Integer : rv = UG.CoordToXY(rect, X2, Y2, zmGS, e.X, e.Y)
            If rv < 0 Then Exit Sub

            ' Sort X points in place
            SortValuesS(X1, X2)

            ' Update values
            zmGS.Xmax = X2 : zmGS.Xmin = X1

            ' Check if the data should be reset to the original graph scale
            If X2 - X1 > (GS.Xmax - GS.Xmin) / 20 Then
                ' Zooms only if the drag spans more than a twentieth of the full X range; with a
                ' full range of 1000 ms a 60 ms drag zooms and a 40 ms drag restores the full
                ' view.
                ZoomGraph()
            Else
                fullGraph()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes every network event and resets the shared counters, so the next opening of the form
    ''' starts empty, then closes.
    ''' </summary>
    Private Sub btn_ClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ClearAll.Click
        netEvents.Clear()
        netEventID = 0
        netEventCnt = 0
        curListID = 0

        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the selected event's data file into the unit's subfolder of PathDataStore and opens
    ''' the folder in Explorer.
    ''' </summary>
    Private Sub btn_FileFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_FileFolder.Click
        Dim folderPath As String = PathDataStore
        Dim FName As String = ""

        Dim gr As Janus.Windows.GridEX.GridEXRow
        gr = GridEX1.GetRow()
        If Not (gr Is Nothing) Then
            If gr.Table.Key = "DTnetUnit_DTnetEvent" Then
                curListID = gr.Cells("ListID").Value
                displayEvent()
            End If

            ' Uses Sdata even when a unit row is selected, so the path follows the last event
            ' shown.
            folderPath = folderPath & Sdata.DeviceInformation.SerialNumber & "\"
            ' File name is serial, underscore, UTC hour stamp, then .ATd, matching the hour stamp
            ' in the unit rows.
            FName = Sdata.DeviceInformation.SerialNumber & "_" & Sdata.DeviceConfiguration.Time.Value.ToUniversalTime().ToString("yyyy-MM-ddTHH") & ".ATd"
            ' Copies only if the file exists, overwriting any earlier copy in the subfolder.
            If System.IO.File.Exists(PathDataStore & FName) Then
                System.IO.File.Copy(PathDataStore & FName, folderPath & FName, True)
            End If
        End If
        ' With no selected row, Explorer opens PathDataStore itself.
        Process.Start("explorer.exe", folderPath)
    End Sub


    ''' <summary>
    ''' Clears the map and adds a marker for each event of the selected unit that has a position,
    ''' then centres on and highlights the marker for the selected event.
    ''' </summary>
    Public Sub UpdateMapMarkers()

        Dim lat, lon, peakg, batPct As Double
        Dim Markers As String = ""

        ' The page loads asynchronously; until its document exists there is nothing to update.
        If WebBrowser1.Document Is Nothing Then Return
        ' All markers are removed before adding, so each call redraws the full set for one unit.
        WebBrowser1.Document.InvokeScript("removeMarkers", New Object() {})

        Dim jsMrkCnt As Integer = -1
        Dim lastlat As Double
        Dim lastlon As Double
        Dim JSStartEventID As Integer

        If netEventCnt > 0 Then
            Dim jsstartIndex As Integer = -1
            ' evtID is rebuilt so marker index i maps to evtID(i).
            ReDim evtID(0)

            Dim gr As Janus.Windows.GridEX.GridEXRow
            gr = GridEX1.GetRow()
            ' Works for a unit row or an event row; JSStartEventID is taken only from an event
            ' row.
            If Not (gr Is Nothing) Then
                Dim unitID As String
                unitID = gr.Cells("unitID").Value

                If gr.Table.Key = "DTnetUnit_DTnetEvent" Then
                    JSStartEventID = gr.Cells("eventID").Value
                End If


                ' Picks the unit's events in table order; markers are numbered in this order.
                Dim dv As New DataView
                dv.Table = DSnetEvent.DTnetEvent
                dv.RowFilter = "unitID = '" & unitID & "'"

                If dv.Count > 0 Then
                    Dim tmpLat As String
                    For ii = 0 To dv.Count - 1
                        tmpLat = dv(ii).Item("Lattitude") 'latitude            
                        ' Rows without a position are skipped and get no marker index.
                        If tmpLat <> "---" And tmpLat <> "" Then
                            ' With a unit row selected, the first event with a position becomes
                            ' the one to highlight.
                            If JSStartEventID = 0 Then
                                JSStartEventID = Convert.ToInt32(dv(ii).Item("eventID"))
                            End If
                            lat = CDbl(dv(ii).Item("Lattitude")) 'latitude            
                            lon = CDbl(dv(ii).Item("Longitude")) 'longitude            
                            peakg = CDbl(dv(ii).Item("peakG")) 'peakG            
                            batPct = CDbl(dv(ii).Item("batteryPercent")) 'battery percent
                            title = "Event #" + dv(ii).Item("eventID")
                            Markers = "Event #" + dv(ii).Item("eventID")
                            Markers = Markers & "<br />PeakG: " & peakg.ToString("#.000")
                            Markers = Markers & "<br />Battery: " & batPct.ToString("###") & "%"
                            Markers = Markers & "<br />Lat: " & lat.ToString() & ", Lon: " & lon.ToString()
                            ' Passes latitude, longitude, a short title and an HTML popup with
                            ' peak G, battery and position to the page script.
                            WebBrowser1.Document.InvokeScript("addMarker", New Object() {lat, lon, title, Markers})

                            ' jsstartIndex ends at the index of the last marker whose eventID is
                            ' not above the selected one; e.g. eventIDs 3, 5, 7 with 5 selected
                            ' give evtID {3, 5, 7} and jsstartIndex 1.
                            If Convert.ToInt32(dv(ii).Item("eventID")) <= JSStartEventID Then
                                jsstartIndex += 1
                                lastlat = lat
                                lastlon = lon
                                jsMrkCnt = jsstartIndex
                                ReDim Preserve evtID(jsMrkCnt)
                                evtID(jsMrkCnt) = Convert.ToInt32(dv(ii).Item("eventID"))
                            Else
                                ' Later markers just extend evtID so clicks on them can still be
                                ' mapped.
                                jsMrkCnt += 1
                                ReDim Preserve evtID(jsMrkCnt)
                                evtID(jsMrkCnt) = Convert.ToInt32(dv(ii).Item("eventID"))
                            End If
                        End If
                    Next

                    ' Centres on the highlighted marker; errors from the page script here are
                    ' ignored.
                    Try
                        If jsstartIndex >= 0 Then
                            WebBrowser1.Document.InvokeScript("setCenter", New Object() {lastlat, lastlon})
                            WebBrowser1.Document.InvokeScript("highlightMarker", New Object() {jsstartIndex})
                            ' Stores the last marker placed, not the highlighted one, for
                            ' MapLoaded.
                            iniLat = lat
                            iniLon = lon
                        End If
                    Catch ex As Exception
                    End Try

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Called from the map page with a marker index; selects the matching grid row and highlights
    ''' the marker.
    ''' </summary>
    Public Sub MarkerClicked(ByVal index As Integer)
        mclk = 1
        ' The index must be within evtID as built by the last UpdateMapMarkers.
        clkEvtID = evtID(index)
        cureventID = clkEvtID
        highlightEvent()
        ' Highlights the clicked marker directly instead of rebuilding markers.
        WebBrowser1.Document.InvokeScript("highlightMarker", New Object() {index})
    End Sub

    ''' <summary>
    ''' Sets the stored centre and zoom, then adds the markers for the selected unit.
    ''' </summary>
    Public Sub MapLoaded()
        WebBrowser1.Document.InvokeScript("setCenter", New Object() {iniLat, iniLon})
        WebBrowser1.Document.InvokeScript("setZoom", New Object() {inizoom})
        UpdateMapMarkers()
    End Sub

    ''' <summary>
    ''' Selects the grid row for the clicked event within the unit of the currently selected row and
    ''' sets mclk to 2.
    ''' </summary>
    Private Sub highlightEvent()
        Dim gr As Janus.Windows.GridEX.GridEXRow
        Dim eventID As String
        Dim i As Integer
        Dim cRowCnt As Integer = GridEX1.RowCount
        If cRowCnt <= 0 Then Exit Sub

        gr = GridEX1.GetRow()
        ' The unit is taken from the current selection before the scan moves through rows.
        If Not (gr Is Nothing) Then curunitID = gr.Cells("unitID").Value
        For i = 0 To cRowCnt - 1
            gr = GridEX1.GetRow(i)
            If Not gr Is Nothing Then
                Dim dvUnitID As String = gr.Cells("unitID").Value
                If dvUnitID = curunitID Then
                    If gr.Table.Key = "DTnetUnit_DTnetEvent" Then
                        eventID = gr.Cells("eventID").Value
                        ' Match is by event ID within the same unit; with no match mclk stays 1
                        ' and the selection is unchanged.
                        If cureventID = eventID Then
                            mclk = 2
                            GridEX1.Row = i
                            Exit For
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts rows with a valid GPS fix for the given unit; the sort does not affect the count.
    ''' </summary>
    Public Function GPScnt_netview(ByVal unitID As String, ByVal DT As DataTable) As Integer
        Dim dv As New DataView(DT)
        dv.RowFilter = "gpsValid=true and UnitID='" & unitID & "'"
        dv.Sort = "PeakG DESC"

        Return dv.Count
    End Function

    ''' <summary>
    ''' Writes a KML file with a shared style, optional Top Ten folder by peak G, an Events folder
    ''' in time order, and a logo overlay.
    ''' </summary>
    Public Sub ExportGPS_KML_netview(ByVal FName As String, ByVal unitID As String, ByVal DT As DataTable, _
                                     ByVal SideAngle As Single, ByVal VerticalAngle As Single, _
                                     ByVal TrailRange As Single, ByVal TopTen As Boolean, ByVal VGain_Vib As Integer)
        'Action: Exports GPS Data to KML format for use in Google Earth
        Dim PathLogoIcon As String = PathDataStore & "LogoIcon.png"
        ' Set from each event in time order, so they end at the latest event and aim the overlay's
        ' LookAt there; with no GPS rows they stay 0.
        Dim startLat, startLon, startHeading As Single

        ' Any existing file of that name is deleted before writing.
        If IO.File.Exists(FName) Then
            'Delete the existing file if it exists
            IO.File.Delete(FName)
        End If

        Dim dv As New DataView(DT)
        'Open the new file for writing
        Dim XW As System.Xml.XmlTextWriter = New Xml.XmlTextWriter(FName, System.Text.Encoding.UTF8)

        ' Indented output with two spaces and double-quoted attributes.
        XW.Formatting = Formatting.Indented   ' Opening tags on a new line with indentation
        XW.Indentation = 2       ' Two spaces per level of indentation
        XW.QuoteChar = Chr(34)        ' Double quotes around attribute values

        XW.WriteStartDocument()                              ' <?xml version=1.0 encoding="UTF-8"?>
        XW.WriteComment("SolmeTor GPS Export - Google Earth KML File")
        XW.WriteComment("By Sam Carter")
        XW.WriteComment("Created: " & Now)

        XW.WriteStartElement("kml", "http://earth.google.com/kml/2.1")  ' <kml xmlns="http://earth.google.com/kml/2.1">
        XW.WriteStartElement("Document")                                ' <Document>
        XW.WriteElementString("name", Path.GetFileName(FName))    '   <name>Test Runs 04-10.kml</name>
        XW.WriteComment("Style Definitions - Begin")
        XW.WriteStartElement("Style")
        XW.WriteAttributeString("id", "SolmeTor2")
        XW.WriteStartElement("IconStyle")
        XW.WriteStartElement("Icon")
        XW.WriteElementString("href", "http://www.kmlicons.example/SolmeTor_KML/BarIcon.png")
        XW.WriteElementString("x", "0")
        XW.WriteElementString("y", "0")
        XW.WriteElementString("w", "32")
        XW.WriteElementString("h", "32")
        XW.WriteEndElement()
        XW.WriteElementString("color", "ff0000ff")  ' alpha blu grn red
        XW.WriteEndElement()
        XW.WriteStartElement("LineStyle")
        XW.WriteElementString("color", "ff0000ff")  ' alpha blu grn red
        XW.WriteElementString("width", "4")
        XW.WriteEndElement()
        XW.WriteStartElement("LabelStyle")
        XW.WriteElementString("scale", "0.5")
        XW.WriteEndElement()
        XW.WriteEndElement()

        Dim DoFlex As Boolean = False
        Dim title As String = ""

        ' Only GPS-valid events of the given unit are exported, highest peak G first for the Top
        ' Ten pass.
        dv.RowFilter = "gpsValid=true and UnitID='" & unitID & "'"
        dv.Sort = "PeakG DESC"
        title = "Peak G - "
        DoFlex = True

        If DoFlex Then
            'Output the Top Ten List
            If dv.Count > 0 Then
                ' Top Ten writes at most the first ten rows of the peak-G order, numbering them 1
                ' to 10.
                If TopTen Then
                    XW.WriteStartElement("Folder")                   '<Folder>
                    XW.WriteElementString("name", title & "Top Ten")                  ' <name>Some Document</name>
                    XW.WriteElementString("open", "0")
                    Dim j As Integer = 0
                    For Each R As DataRowView In dv
                        KML_PlaceMarker_netview(XW, R, True, j + 1, VerticalAngle, SideAngle, TrailRange, VGain_Vib)
                        j += 1
                        If j >= 10 Then Exit For
                    Next
                    XW.WriteEndElement()
                End If

                'Output the Event List
                dv.Sort = "EventTime ASC"
                ' Every matching event goes into the Events folder after the sort changes to event
                ' time.
                XW.WriteStartElement("Folder")                   '<Folder>
                XW.WriteElementString("name", title & "Events")                  ' <name>Some Document</name>
                XW.WriteElementString("open", "0")
                For Each R As DataRowView In dv
                    KML_PlaceMarker_netview(XW, R, False, 0, VerticalAngle, SideAngle, TrailRange, VGain_Vib)
                    startLat = R.Item("Lattitude")
                    startLon = R.Item("Longitude")
                    startHeading = R.Item("Heading")
                Next
                XW.WriteEndElement()    'Closes folder
            End If
        End If

        'Create the SolmeTor Sub-Folder
        XW.WriteComment("Main Folder - Start")
        ' The SolmeTor folder and the overlay follow the event folders inside Document.
        XW.WriteStartElement("Folder")                   '<Folder>
        XW.WriteElementString("name", "SolmeTor")                  ' <name>Some Document</name>
        XW.WriteStartElement("description")
        XW.WriteCData("Export to Google Earth<br>By Sam Carter<br><br>Datasource:<br>" & unitID)
        XW.WriteEndElement()

        XW.WriteElementString("open", "0")

        XW.WriteStartElement("ScreenOverlay")
        XW.WriteAttributeString("ID", "LogoIcon1")
        XW.WriteElementString("name", "Field-to-Lab")
        XW.WriteStartElement("description")
        XW.WriteCData("Export to Google Earth<br>By Sam Carter")
        XW.WriteEndElement()
        XW.WriteElementString("visibility", "1")
        XW.WriteStartElement("Icon")
        XW.WriteElementString("href", PathLogoIcon)
        XW.WriteEndElement()
        XW.WriteStartElement("overlayXY")
        XW.WriteAttributeString("x", "0")
        XW.WriteAttributeString("y", "1")
        XW.WriteAttributeString("xunits", "fraction")
        XW.WriteAttributeString("yunits", "fraction")
        XW.WriteEndElement()
        XW.WriteStartElement("screenXY")
        XW.WriteAttributeString("x", "0")
        XW.WriteAttributeString("y", "1")
        XW.WriteAttributeString("xunits", "fraction")
        XW.WriteAttributeString("yunits", "fraction")
        XW.WriteEndElement()
        XW.WriteStartElement("size")
        XW.WriteAttributeString("x", "0")
        XW.WriteAttributeString("y", "0")
        XW.WriteAttributeString("xunits", "pixels")
        XW.WriteAttributeString("yunits", "pixels")
        XW.WriteEndElement()
        ' Views the last event's position, range and tilt, with heading plus the side angle.
        XW.WriteStartElement("LookAt")
        XW.WriteElementString("longitude", startLon)
        XW.WriteElementString("latitude", startLat)
        XW.WriteElementString("range", TrailRange)
        XW.WriteElementString("tilt", VerticalAngle)
        XW.WriteElementString("heading", startHeading + SideAngle)
        XW.WriteEndElement()
        XW.WriteEndElement()
        'Close it all off
        XW.WriteEndElement()    'Document
        XW.WriteComment("Main Folder - End")
        XW.WriteEndElement()    'KML
        XW.WriteEndDocument()
        ' Closing the writer finishes and releases the file before the caller opens it.
        XW.Close()

    End Sub


    ' Export to Google Earth

    Private Sub KML_PlaceMarker_netview(ByRef XW As System.Xml.XmlTextWriter, ByVal R As DataRowView, ByVal TopTen As Boolean, ByVal Rank As Integer, _
                                        ByVal VerticalAngle As Single, ByVal SideAngle As Single, ByVal TrailRange As Single, ByVal VGain_Vib As Integer)
        Dim lat, lon, heading, vel, height, sig1deg, sig2, cnt As Single
        Dim title, desc, coordinates, z, colorboth As String
        Dim evId As Integer
        Dim snType, tpe, striation, sig2Type As String
        Dim ln1, ln2, segString As String
        Dim EventTime As DateTime
        Dim tz As String
        Dim RiverRefPt As Integer = 0
        Dim put_Z_files As Boolean = False
        Dim temp As Single
        Dim light As Integer 'lightclass
        Dim Ztitle As String = ""

        ' Writes one Placemark for a row; the marker is raised above ground by peak G times the
        ' unit constant times VGain_Vib.
        XW.WriteStartElement("Placemark")                  ' <Placemark>

        evId = 0 : snType = "" : lat = 0 : lon = 0 : heading = 0 : vel = 0 : ln1 = "" : ln2 = "" : segString = "" : tpe = "Signal" : z = ""
        sig2Type = "" : sig1deg = 0 : sig2 = 0 : striation = "" : height = 0 : cnt = 0 : colorboth = "" : tz = "" : temp = 0
        title = "" : desc = "" : coordinates = ""

        ' EventID must convert to an integer or this throws.
        evId = CInt(R.Item("EventID"))

        title = "Signal "
        temp = R.Item("Temperature")
        ' Temperatures of 1000 or more show as "--"; others are converted by U.TempConv_Out and
        ' shown with two decimals.
        If (temp >= 1000) Then
            Ztitle = "--"
        Else
            temp = U.TempConv_Out(temp)
            Ztitle = temp.ToString("f2")
        End If

        EventTime = R.Item("EventTime")

        'lets add the time zone
        tz = TimeZone.CurrentTimeZone.StandardName

        ' The description is HTML inside CDATA: event number, time, standard time zone name,
        ' speed, temperature and humidity.
        title = "<b>" & title & R.Item("EventID") & "</b><br>"

        desc = title & EventTime & "<br>" & tz & "<br>"

        ' Speed is scaled by the unit constant at index 8 and shown with no decimals.
        desc = desc & Format(R.Item("Speed") * U.Units(8).Constant, "f0") & _
                        " " & U.Units(8).Label & "<br>"
        desc = desc & Ztitle & U.Units(6).Label & "<br>" & R.Item("RH") & _
                        U.Units(7).Label

        title = Format(R.Item("peakG") * U.Units(0).Constant, "f3") & " " & U.Units(0).Label
        ' E.g. peakG 0.5, constant 1 and VGain_Vib 100 give a height of 50.
        height = CSng(R.Item("peakG") * U.Units(0).Constant * VGain_Vib)

        colorboth = "#SolmeTor2"
        Dim PnName = ""
        ' Top Ten placemarks are named by rank; event placemarks by scaled peak G.
        If TopTen Then
            PnName = "Event Rank: " & Rank
        Else
            PnName = title
        End If

        XW.WriteElementString("name", PnName)                  ' <name>Some Document</name>
        XW.WriteStartElement("description")            ' <description>
        XW.WriteCData(desc & "<br>" & title)   '<![CDATA[Test Document]]>
        XW.WriteEndElement()                           ' </description>
        XW.WriteElementString("visibility", "1")        ' <visiblity>1</visiblity>
        XW.WriteElementString("styleUrl", colorboth)

        XW.WriteStartElement("Point")

        XW.WriteElementString("extrude", "1")        ' <extrude>1</extrude> was True<---Case Sensitive
        XW.WriteElementString("altitudeMode", "relativeToGround")        ' <altitudeMode>relativeToGround or Absolute</altitudeMode>

        ' KML coordinates are longitude, latitude, altitude in that order.
        coordinates = R.Item("Longitude") & "," & R.Item("Lattitude") & "," & height
        XW.WriteElementString("coordinates", coordinates)    ' <coordinates>0,0,456</coordinates>

        XW.WriteEndElement()                               ' </Point>
        XW.WriteStartElement("LookAt")            ' Lookat
        XW.WriteElementString("longitude", R.Item("Longitude"))
        XW.WriteElementString("latitude", R.Item("Lattitude"))
        XW.WriteElementString("range", TrailRange)
        XW.WriteElementString("tilt", VerticalAngle)
        ' Each placemark's view faces the event heading turned by the side angle.
        XW.WriteElementString("heading", R.Item("Heading") + SideAngle)
        XW.WriteEndElement()                    ' End type 2
        XW.WriteEndElement()                              '</Placemark>
    End Sub

    ''' <summary>
    ''' Exports the current unit's GPS events to a KML file in PathDataStore and opens it with the
    ''' file's associated program.
    ''' </summary>
    Private Sub btn_GPS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_GPS.Click

        ' Nothing is exported before an event has been shown.
        If Sdata.DeviceInformation Is Nothing Then Exit Sub
        'Grab count of GPS marks
        Dim cnt As Integer = GPScnt_netview(Sdata.DeviceInformation.SerialNumber, DSnetEvent.Tables("DTnetEvent"))
        ' Stops with a message when the unit has no valid GPS events.
        If cnt = 0 Then
            MsgBox("There is no GPS data for unit " & Sdata.DeviceInformation.SerialNumber & "", vbOKOnly)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        ' File name is GPS-, the serial number and .KML, so each export replaces the unit's
        ' previous one.
        Dim FName As String = PathDataStore & "GPS-" & Sdata.DeviceInformation.SerialNumber & ".KML"
        If FName <> "" Then

            ' Export settings are fixed here, overwriting the shared defaults: 45 degree tilt and
            ' side angle, range 1000, height gain 100, no Top Ten.
            Defaults.GPS_TiltAngle = 45 : Defaults.GPS_SideAngle = 45 : Defaults.GPS_FollowRange = 1000
            Defaults.GPS_VGain_Vib = 100 : Defaults.GPS_TopTen = False

            ' The side angle is passed before the tilt, matching the parameter order of
            ' ExportGPS_KML_netview.
            ExportGPS_KML_netview(FName, Sdata.DeviceInformation.SerialNumber, DSnetEvent.Tables("DTnetEvent"), Defaults.GPS_SideAngle, Defaults.GPS_TiltAngle, _
                                  Defaults.GPS_FollowRange, Defaults.GPS_TopTen, Defaults.GPS_VGain_Vib)
            Try
                ' If no program opens the KML file, a message is shown and the file is kept.
                System.Diagnostics.Process.Start(FName)
            Catch ex As Exception
                MsgBox("Google Earth may not be installed on this computer...")
            End Try
        Else
            MsgBox("Select a FileName for the export...")
        End If
        Me.Cursor = Cursors.Default : Me.Enabled = True
        If FName = "" Then Exit Sub
    End Sub

End Class
