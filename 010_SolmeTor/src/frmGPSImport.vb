' Lets the user choose a GPS track file and an event master, then writes GPS fixes onto that
' master's events through the db reader. The Load handler fills the master list, the browse button
' sets FileName, and the OK handler passes the file, master ID, mode and time offset to ImportGPS.
' ImportGPS picks a parser by file extension, and every parser fills the same six-column
' DataTable. One of three matching modes then walks that table and stores each result with
' dbEventGPS_Update. The caller must set db before the form loads, and must set DS, with an Events
' table, before either event-driven mode runs.
Imports SaverXDataReader
Imports System.Globalization

Partial Public Class frmGPSImport
    Inherits System.Windows.Forms.Form

    Public db As SaverXEventReaderClass
    Public FileName As String
    Public EventMasterID As Integer
    ''' <summary>
    ''' Read only by the Event_To_GPS and interpolation modes. They filter its Events table by
    ''' EventMasterID and read EventTime and EventID from it.
    ''' </summary>
    Public DS As DataSet
    ''' <summary>
    ''' RadioButton1 to RadioButton3 map to these modes in order. GPS_To_Event has value 0, so it is
    ''' also the mode used when no button is checked.
    ''' </summary>
    Private Enum GPS_Import_Type
        GPS_To_Event
        Event_To_GPS
        Interpolate_Between_GPS
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Binds the master list and clears any automatic selection before selecting the preset
    ''' EventMasterID.
    ''' </summary>
    Private Sub frmGPSImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As New DataSet()
        ds = db.dbEventMaster_ReadList()
        ListBox1.DataSource = ds.Tables(0)
        ListBox1.DisplayMember = "Description"
        ListBox1.ValueMember = "EventMasterID"
        If ListBox1.Items.Count > 0 Then
            ListBox1.ClearSelected()
            ListBox1.SelectedValue = EventMasterID
        End If
        ' Pressing F1 on the form opens this topic in HelpFile.
        With Help1
            .HelpNamespace = HelpFile
            .SetHelpNavigator(Me, HelpNavigator.Topic)
            .SetHelpKeyword(Me, "/Analysis/EventTable/Menu/ToolGPSImport.htm")
        End With
    End Sub
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        Dim impGPS As GPS_Import_Type
        ' With no file chosen, nothing is imported, but the form still closes below.
        If FileName <> "" Then
            Label3.Visible = True
            Label4.Visible = True
            ProgressBar1.Visible = True
            EventMasterID = ListBox1.SelectedValue
            If RadioButton1.Checked = True Then impGPS = GPS_Import_Type.GPS_To_Event
            If RadioButton2.Checked = True Then impGPS = GPS_Import_Type.Event_To_GPS
            If RadioButton3.Checked = True Then impGPS = GPS_Import_Type.Interpolate_Between_GPS
            ' The designer limits the offset to -43200..43200 seconds, which is 12 hours either
            ' way. In every mode an event time plus the offset is the GPS time it matches.
            Dim offSet As Integer = Convert.ToInt32(NumericUpDown1.Value)
            ' Any exception from parsing or the database is shown in full, and the form still
            ' closes. Updates written before the failure are not undone here.
            Try
                ImportGPS(FileName, EventMasterID, impGPS, offSet)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
        Me.Cursor = Cursors.Default
        Me.Enabled = True
        Me.Close()
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Private Sub ButtonPhotoBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        BrowseFiles(FileName)
        If FileName <> "" Then
            TextBox1.Text = FileName
        End If
    End Sub
    ''' <summary>
    ''' fName changes only when the dialog returns OK and the chosen file exists. Otherwise the
    ''' caller keeps its previous path.
    ''' </summary>
    Private Sub BrowseFiles(ByRef fName As String)
        Dim PhotoDlg As OpenFileDialog

        PhotoDlg = New OpenFileDialog
        PhotoDlg.AddExtension = True
        PhotoDlg.DefaultExt = "csv"
        PhotoDlg.Multiselect = False
        ' Only four of the six extensions that ImportGPS recognizes are offered here.
        PhotoDlg.Filter = "GPS - csv files (*.csv)|*.csv|GPS - LandAirSea txt files (*.txt)|*.txt|GPS - SmartPhone2 (*.gps)|*.gps|GPX - GPS Exchange Format (*.gpx)|*.gpx"
        PhotoDlg.RestoreDirectory = True
        If fName <> "" Then PhotoDlg.FileName = fName
        If PhotoDlg.ShowDialog() = DialogResult.OK Then
            If IO.File.Exists(PhotoDlg.FileName) = True Then
                fName = PhotoDlg.FileName
            End If
        End If
    End Sub

    Private Sub ImportGPS(ByVal Fname As String, ByVal EventMasterID As Integer, ByVal GPS_To_Event As GPS_Import_Type, ByVal TimeOffsetSec As Integer)
        Dim GPSFix As New SaverXGPS
        Dim DR As DataRow
        Dim DT As DataTable
        Dim i, ImportFormat As Integer

        Dim eventTime As DateTime
        Dim eventID As Integer
        Dim timeSpan As TimeSpan
        Dim DV, DV2 As DataView
        Dim DRV As DataRowView
        Dim DVE, DVGPS As DataView

        ' The last three characters of the name decide the parser, so "GE_" matches a name ending
        ' in an underscore. An unmatched ending leaves ImportFormat at 0 and parses the file as
        ' CSV.
        Select Case UCase(Microsoft.VisualBasic.Right(Fname, 3))
            Case "CSV" : ImportFormat = 0
            Case "TXT" : ImportFormat = 1
            Case "GPS" : ImportFormat = 2
            Case "HST" : ImportFormat = 3
            Case "GPX" : ImportFormat = 4
            Case "GE_" : ImportFormat = 5
        End Select

        ' Common schema that every parser fills and every matching mode reads.
        DT = New DataTable("GPSFix")
        DT.Columns.Add(New DataColumn("FixStatus", GetType(Integer)))
        DT.Columns.Add(New DataColumn("FixTime", GetType(System.DateTime)))
        DT.Columns.Add(New DataColumn("Lat", GetType(Double)))
        DT.Columns.Add(New DataColumn("Lon", GetType(Double)))
        DT.Columns.Add(New DataColumn("Speed", GetType(Single)))
        DT.Columns.Add(New DataColumn("Heading", GetType(Single)))

        Label4.Text = "Loading External GPS track points..."
        ' Lets the label repaint. The form was disabled by the caller, so clicks made during the
        ' import cannot start a second run.
        Application.DoEvents()
        Select Case ImportFormat
            Case 0, 1, 2, 5
                ImportGPS_Text(ImportFormat, Fname, DT)
            Case 3
                ImportGPS_XML(ImportFormat, Fname, DT)
            Case 4
                ImportGPS_GPX(ImportFormat, Fname, DT)
        End Select

        i = 0
        Select Case GPS_To_Event
            Case GPS_Import_Type.GPS_To_Event
                For Each DR In DT.Rows
                    i += 1
                    GPSFix.FixStatus = DR("FixStatus")
                    GPSFix.FixTime = DR("FixTime")
                    GPSFix.Lat = DR("Lat")
                    GPSFix.Lon = DR("Lon")
                    GPSFix.Speed = DR("Speed")
                    GPSFix.Heading = DR("Heading")
                    ' Only fixes with status 0 or &HFF are matched. The offset is subtracted
                    ' because event time plus offset equals GPS time. For example, a fix at
                    ' 12:00:30 with an offset of 30 looks for the event nearest 12:00:00.
                    If GPSFix.FixStatus = &H0 Or GPSFix.FixStatus = &HFF Then
                        eventTime = GPSFix.FixTime
                        If TimeOffsetSec <> 0 Then
                            eventTime = eventTime.AddSeconds(-TimeOffsetSec)
                        End If
                        eventID = db.dbEvent_FindNearest(EventMasterID, eventTime)
                        ' A positive ID means a nearest event was found. The fix keeps its own GPS
                        ' time and position.
                        If eventID > 0 Then
                            GPSFix.EventID = eventID
                            db.dbEventGPS_Update(eventID, GPSFix)
                            Label4.Text = "Event Match Found: " & GPSFix.FixTime.ToLocalTime()
                        End If
                    End If
                    ' i runs from 1 to the row count, so with 3 rows the bar shows 33, 67 and then
                    ' 100.
                    ProgressBar1.Value = (i / DT.Rows.Count) * 100
                    Application.DoEvents()
                Next
            Case GPS_Import_Type.Event_To_GPS
                DV = New DataView
                DV.Table = DT
                ' DT is created fresh on each call and only one mode runs, so this column is never
                ' added twice.
                DT.Columns.Add("TimeDiff", GetType(Integer))
                DVE = New DataView()
                DVE.Table = DS.Tables("Events")
                DVE.RowFilter = "EventMasterID=" & EventMasterID
                ' Only fixes strictly within five minutes of the shifted event time are
                ' candidates.
                timeSpan = TimeSpan.FromMinutes(5)
                For i = 0 To DVE.Count - 1
                    eventTime = DVE(i)("EventTime")
                    eventID = DVE(i)("EventID")
                    If TimeOffsetSec <> 0 Then
                        eventTime = eventTime.AddSeconds(TimeOffsetSec)
                    End If
                    DV.Sort = ""
                    ' Date literals in a RowFilter are read in invariant US form, so the time is
                    ' written with the invariant culture instead of the user's regional format.
                    ' Fractional seconds of the event time are dropped from the bounds.
                    DV.RowFilter = "FixTime > #" & eventTime.Subtract(timeSpan).ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & _
                        "# AND FixTime < #" & eventTime.Add(timeSpan).ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "#"
                    If DV.Count > 0 Then
                        For Each DRV In DV
                            ' Example: an event at 12:00:00 with an offset of 30 becomes 12:00:30.
                            ' Fixes at 12:00:20 and 12:00:45 get TimeDiff values of 10 and 15, so
                            ' the fix at 12:00:20 is chosen.
                            DRV("TimeDiff") = Math.Abs(DateDiff("s", eventTime, DRV("FixTime")))
                        Next
                        DV.Sort = "TimeDiff ASC"
                        With DV(0).Row
                            GPSFix.EventID = eventID
                            GPSFix.FixStatus = .Item("FixStatus")
                            GPSFix.FixTime = .Item("FixTime")
                            GPSFix.Lat = .Item("Lat")
                            GPSFix.Lon = .Item("Lon")
                            GPSFix.Speed = .Item("Speed")
                            GPSFix.Heading = .Item("Heading")
                        End With
                        db.dbEventGPS_Update(eventID, GPSFix)
                        Label4.Text = "Event Match Found: " & GPSFix.FixTime.ToLocalTime
                    Else
                        ' The label shows the event time after the offset has been added.
                        Label4.Text = "No Match Found: Event " & eventTime
                    End If
                    ProgressBar1.Value = (i / DVE.Count) * 100
                    Application.DoEvents()
                Next
            Case GPS_Import_Type.Interpolate_Between_GPS
                DV2 = New DataView
                DV2.Table = DT
                DT.Columns.Add("TimeDiff", GetType(Integer))
                DVGPS = New DataView()
                DVGPS.Table = DS.Tables("Events")
                DVGPS.RowFilter = "EventMasterID=" & EventMasterID
                For i = 0 To DVGPS.Count - 1
                    eventTime = DVGPS(i)("EventTime")
                    eventID = DVGPS(i)("EventID")
                    If TimeOffsetSec <> 0 Then
                        eventTime = eventTime.AddSeconds(TimeOffsetSec)
                    End If
                    ' A local As New inside the loop runs again on each pass, so both neighbours
                    ' start unset for every event.
                    Dim GPS1, GPS2 As New SaverXGPS
                    ' Sorting descending and keeping times at or before the event puts the latest
                    ' earlier fix first.
                    DV2.Sort = "FixTime DESC"
                    DV2.RowFilter = "FixTime <= #" & eventTime.ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "#"
                    If DV2.Count > 0 Then
                        With DV2(0).Row
                            GPS1.FixTime = .Item("FixTime")
                            GPS1.Lat = .Item("Lat")
                            GPS1.Lon = .Item("Lon")
                            GPS1.Speed = .Item("Speed")
                            GPS1.Heading = .Item("Heading")
                        End With
                    End If
                    ' Sorting ascending and keeping times at or after the event puts the earliest
                    ' later fix first. When a fix falls exactly on the event time, it is both GPS1
                    ' and GPS2.
                    DV2.Sort = "FixTime ASC"
                    DV2.RowFilter = "FixTime >= #" & eventTime.ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "#"
                    If DV2.Count > 0 Then
                        With DV2(0).Row
                            GPS2.FixTime = .Item("FixTime")
                            GPS2.Lat = .Item("Lat")
                            GPS2.Lon = .Item("Lon")
                            GPS2.Speed = .Item("Speed")
                            GPS2.Heading = .Item("Heading")
                        End With
                    End If
                    ' A FixTime equal to Nothing is the default DateTime, meaning no fix was found
                    ' on that side. With no fix on either side the event is skipped; with one side
                    ' missing, both sides use the fix that was found.
                    If GPS1.FixTime = Nothing And GPS2.FixTime = Nothing Then Continue For
                    If GPS1.FixTime = Nothing Then GPS1 = GPS2
                    If GPS2.FixTime = Nothing Then GPS2 = GPS1

                    GPSFix.EventID = eventID
                    ' The estimate is stamped with the event time shifted onto the GPS clock, not
                    ' with the time of either neighbouring fix.
                    GPSFix.FixTime = eventTime
                    GPS_EstimatePosition(GPSFix, GPS1, GPS2)

                    db.dbEventGPS_Update(eventID, GPSFix)
                    Label4.Text = "Event Match Found: " & GPSFix.FixTime.ToLocalTime
                    ProgressBar1.Value = (i / DVGPS.Count) * 100
                    Application.DoEvents()
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Reads the file one line at a time, decodes each line with the decoder chosen by
    ''' ImportFormat, and adds the decoded fixes to DT.
    ''' </summary>
    Public Sub ImportGPS_Text(ByVal ImportFormat As Integer, ByVal FName As String, ByRef DT As DataTable)
        Dim GPSFix As New SaverXGPS
        Dim f As System.IO.FileStream = Nothing
        Dim r As System.IO.StreamReader
        Dim s As String
        Dim oldGPSFix As New SaverXGPS

        Try
            ' ReadWrite sharing allows the file to be opened while another program still has it
            ' open for writing.
            f = New System.IO.FileStream(FName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            r = New System.IO.StreamReader(f, System.Text.Encoding.ASCII)
            ' The non-empty seed lets the loop start. On the final pass ReadLine returns Nothing,
            ' and that value is still handed to the decoder before the loop ends.
            s = "STARTING"
            Do Until s Is Nothing
                s = r.ReadLine
                Select Case ImportFormat
                    Case 0 : DecodeGPSLocationIMPORT_CSV(s, GPSFix, oldGPSFix)
                    Case 1 : DecodeGPSLocationIMPORT_TXT(s, GPSFix)
                    Case 2 : DecodeGPSLocationIMPORT_SmartPhone2(s, GPSFix)
                    Case 5 : DecodeGPSLocationIMPORT_GE(s, GPSFix, oldGPSFix)
                End Select
                ' The CSV and GE decoders receive this value as the previous fix.
                oldGPSFix = GPSFix
                ' Only status 0 or &HFF becomes a row. Any other status just beeps.
                If GPSFix.FixStatus = &H0 Or GPSFix.FixStatus = &HFF Then
                    DT.Rows.Add(GPSFix.FixStatus, GPSFix.FixTime, GPSFix.Lat, GPSFix.Lon, _
                        GPSFix.Speed, GPSFix.Heading)
                Else
                    Beep()
                End If
            Loop
            f.Close()
        Catch ex As Exception
            If f IsNot Nothing Then f.Close()
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the file into a DataSet and, for format 3, turns each Track row into a fix.
    ''' </summary>
    Public Sub ImportGPS_XML(ByVal ImportFormat As Integer, ByVal FName As String, ByRef DT As DataTable)
        Dim GPSFix As New SaverXGPS
        Dim DR As DataRow
        Dim ds As New DataSet()
        Dim tableName As String = ""
        Dim fmt, saVal As String

        Const VoyageMgr As Integer = 3
        Dim settings As New System.Xml.XmlReaderSettings()
        ' The reader neither processes a DTD nor resolves external resources while loading the
        ' file.
        settings.DtdProcessing = System.Xml.DtdProcessing.Ignore
        settings.XmlResolver = Nothing
        Using xmlReader As System.Xml.XmlReader = System.Xml.XmlReader.Create(FName, settings)
            ds.ReadXml(xmlReader)
        End Using
        Select Case ImportFormat
            Case VoyageMgr : tableName = "Track"
        End Select
        For Each DR In ds.Tables(tableName).Rows
            Select Case ImportFormat
                Case VoyageMgr
                    GPSFix.FixStatus = 0
                    fmt = "MM-dd-yyyy HH:mm:ss"
                    saVal = DR("TimeInstant")
                    ' The time must match this pattern exactly, and it is parsed with the current
                    ' culture.
                    GPSFix.FixTime = DateTime.ParseExact(saVal, fmt, Nothing)
                    GPSFix.Lat = DR("Lat")
                    GPSFix.Lon = DR("Lon")
                    ' Speed and Heading are never assigned here, so every row carries the values
                    ' GPSFix was created with.
                    DT.Rows.Add(GPSFix.FixStatus, GPSFix.FixTime, _
                        GPSFix.Lat, GPSFix.Lon, GPSFix.Speed, GPSFix.Heading)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Turns each trkpt row of a GPX file into a fix, estimating speed and heading from the
    ''' previous point.
    ''' </summary>
    Public Sub ImportGPS_GPX(ByVal ImportFormat As Integer, ByVal FName As String, ByRef DT As DataTable)
        Dim GPSFix As New SaverXGPS
        Dim DR As DataRow
        Dim ds As New DataSet()
        Dim tableName As String = ""
        Dim fmt As String = "yyyy-MM-dd HH:mm:ss"
        Dim saVal As String
        Dim oldGPSFix As New SaverXGPS

        Const GPX As Integer = 4
        Dim settings As New System.Xml.XmlReaderSettings()
        settings.DtdProcessing = System.Xml.DtdProcessing.Ignore
        settings.XmlResolver = Nothing
        ' The file is opened twice: once to load the schema into the DataSet, then again to load
        ' the data.
        Using schemaReader As System.Xml.XmlReader = System.Xml.XmlReader.Create(FName, settings)
            ds.ReadXmlSchema(schemaReader)
        End Using
        Using xmlReader As System.Xml.XmlReader = System.Xml.XmlReader.Create(FName, settings)
            ds.ReadXml(xmlReader)
        End Using
        Select Case ImportFormat
            Case GPX : tableName = "trkpt"
        End Select
        saVal = ""
        For Each DR In ds.Tables(tableName).Rows
            Select Case ImportFormat
                Case GPX
                    GPSFix.FixStatus = 0
                    saVal = DR("time")
                    ' Keeps the date (characters 0 to 9) and the time of day (characters 11 to
                    ' 18). This drops the separator at index 10 and anything after the seconds,
                    ' such as fractions or a zone suffix. A value shorter than 19 characters
                    ' throws here.
                    saVal = saVal.Substring(0, 10) & " " & saVal.Substring(11, 8)
                    GPSFix.FixTime = DateTime.ParseExact(saVal, fmt, Nothing)
                    GPSFix.Lat = DR("lat")
                    GPSFix.Lon = DR("lon")
                    ' The first point has no predecessor, so it keeps its initial speed and
                    ' heading. Every later point is estimated from oldGPSFix.
                    If DT.Rows.Count >= 1 Then
                        GPS_EstimateSpeedHeading(GPSFix, oldGPSFix, GPSFix.Speed, GPSFix.Heading)
                    End If
                    DT.Rows.Add(GPSFix.FixStatus, GPSFix.FixTime, _
                        GPSFix.Lat, GPSFix.Lon, GPSFix.Speed, GPSFix.Heading)
                    oldGPSFix = GPSFix
            End Select
        Next
    End Sub

End Class
