' Loads an event database into a hierarchical Janus grid and gets the form's graphs ready for
' drawing. The Load handler sets menus, the starting tab and help topics, then starts
' TimerFormLoad. The timer tick does the heavy work: it builds eight graph objects with matching
' bitmaps, opens the database, reads the event dataset, binds lookup lists and the grid, builds
' the GPS zoom choices and loads the first master record. The connection opened in that tick stays
' open until FormClosed. A separate one-shot timer rewrites grid captions so they carry the
' current unit labels.
Imports Janus.Data
Imports SaverXDataReader.clsStructures
Imports SaverXDataReader.clsEnums
Imports ceTe.DynamicPDF.FileChooserBase
Imports Newtonsoft.Json
Imports System.IO
Imports System.Threading


Partial Public Class frmEventTable
    Inherits System.Windows.Forms.Form

#Region "--==Private Variables==--"

#End Region

#Region "--== Windows Code ==--"

#Region " Windows Form Designer generated code "

#End Region

#End Region

#Region "--== Form Update Functions ==--"

    Private Sub frmEventTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays False until the timer tick has bound the grid and loaded the first master record.
        FormIsLoaded = False
        DebugTimer(0, "EventTable Load Start")

        If IsETC = False Then
            mnu_SummarySelectByPSD.Visible = False
            Mnu_ReportMain.Visible = False
            mnu_OP_DispOverlay.Visible = False
        End If

        ' Runs after the IsETC block, so in this mode the report menu is shown again even if that
        ' block hid it.
        If IsBELMEZA Then
            Mnu_ReportMain.Visible = True
            Mnu_ReportBuilder.Visible = False
            Mnu_HealthMonitor.Visible = True
        End If


        TabControl1.SelectedTab = TabPageVib
        ' The shock tab replaces the vibration default before TabSyncMenu and TabSyncTableColumns
        ' run, so both see the final selection.
        If IsBELMEZA = 1 Then TabControl1.SelectedTab = TabPageShock
        TabSyncMenu()

        TabSyncTableColumns()

        Mnu_Op_PSD.Checked = Defaults.DisplayPSDStatus

        'Startup default graph 
        mnu_OP_QH_Pressure.Checked = Defaults.DisplayQH_Pressure
        mnu_OP_QH_Altitude.Checked = Defaults.DisplayQH_Altitude
        mnu_OP_QH_StaticOrientation.Checked = Defaults.DisplayQH_StaticOrientation

        mnu_Op_GPSMap.Text = "GPS Map Folder: " + PathGPSmap

        Me.Text = "Event Table - Loading..."

        Help1.HelpNamespace = HelpFile

        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/EventTable/EventTable_Main.htm")
        Help1.SetHelpNavigator(TabControl1, HelpNavigator.Topic)
        Help1.SetHelpKeyword(TabControl1, "/Analysis/EventTable/EventTable_Main.htm")
        Help1.SetHelpNavigator(ComboBox1, HelpNavigator.Topic)
        Help1.SetHelpKeyword(ComboBox1, "/Analysis/EventTable/EventTable_Main.htm")
        Help1.SetHelpNavigator(ZoomBar, HelpNavigator.Topic)
        Help1.SetHelpKeyword(ZoomBar, "/Analysis/EventTable/EventTable_Main.htm")
        Help1.SetHelpNavigator(GridEX1, HelpNavigator.Topic)
        Help1.SetHelpKeyword(GridEX1, "/Analysis/EventTable/EventTable_Main.htm")

        ' Database and graph setup are deferred to the timer tick so this handler returns quickly
        ' and the form can appear first.
        TimerFormLoad.Enabled = True

        DebugTimer(1, "Event Table - Load End")

    End Sub

    Private Sub TimerFormLoad_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerFormLoad.Tick
        DebugTimer(0, "Event Table Timer - Load Start")
        ' Turning the timer off first makes the tick run only once.
        TimerFormLoad.Enabled = False
        ' The form stays disabled under a wait cursor until loading finishes, or until the
        ' empty-database path re-enables it to close.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ' Each index pairs one graph with Bmp, G and Rect at the same index in the calls below.
        UG(0) = New JaldeTro.UGraph      'QH Graph 
        UG(1) = New JaldeTro.UGraph      'Time History Graph
        UG(2) = New JaldeTro.UGraph      'Drop Event Graph
        UG(3) = New JaldeTro.UGraph      'Drop Event Table Graph
        UG(4) = New JaldeTro.UGraph      'PSD Graph
        UG(5) = New JaldeTro.UGraph      'SRS Graph
        UG(6) = New JaldeTro.UGraph      'Shock Event Table Graph
        UG(7) = New JaldeTro.UGraph      'Vib Event Table Graph

        ' Bitmaps take the picture boxes' sizes at this moment.
        Bmp(0) = New Bitmap(GraphQH.Width, GraphQH.Height)
        Bmp(1) = New Bitmap(GraphTime1.Width, GraphTime1.Height)
        Bmp(2) = New Bitmap(GraphDrop.Width, GraphDrop.Height)
        Bmp(3) = New Bitmap(Graph_DropSum.Width, Graph_DropSum.Height)
        Bmp(4) = New Bitmap(GraphPSD.Width, GraphPSD.Height)
        Bmp(5) = New Bitmap(GraphSRS.Width, GraphSRS.Height)
        Bmp(6) = New Bitmap(Graph_ShockSum.Width, Graph_ShockSum.Height)
        Bmp(7) = New Bitmap(Graph_VibSum.Width, Graph_VibSum.Height)

        'Pattern added so that new charts could be drawn at run time instead of being drawn at design time
        'When the design time picture box is needed as well as the run time picture box this may become 
        'more important.

        GraphInitBmp(UG(0), True, Bmp(0), G(0), Rect(0))
        GraphInitBmp(UG(1), True, Bmp(1), G(1), Rect(1))
        GraphInitBmp(UG(2), True, Bmp(2), G(2), Rect(2))
        GraphInitBmp(UG(3), True, Bmp(3), G(3), Rect(3))
        GraphInitBmp(UG(4), True, Bmp(4), G(4), Rect(4))
        GraphInitBmp(UG(5), True, Bmp(5), G(5), Rect(5))
        GraphInitBmp(UG(6), True, Bmp(6), G(6), Rect(6))
        GraphInitBmp(UG(7), True, Bmp(7), G(7), Rect(7))

        ' -1 marks that no event is selected until LoadTopLevel runs below.
        EventMasterID = -1
        EventID = -1

        myDB = New SaverXDataReader.SaverXEventReaderClass
        myDB.DBName = DBName
        myDB.OpenDatabase(DBName)
        myDB.db_Verifty_DBInfo_Version()
        DebugTimer(1, "Event Table Timer - DB Opened")

        ' This connection is left open on purpose and is only closed in frmEventTable_Closed.
        myDB.dbCon_Open()
        dsM = New DataSet
        dsM = myDB.ReadEventTable(False) ''Note that after this call, myDB.dbCon_Close() has not been called
        DebugTimer(1, "Event Table Timer - DB ReadEventTable")

        ' With no master rows there is nothing to show; closing here still raises FormClosed,
        ' which closes the connection opened above.
        If dsM.Tables("EventsMaster").Rows.Count <= 0 Then
            MsgBox("No Events have been processed into this file...", MsgBoxStyle.Information, "Event Database")
            ' Mono's Close ignores a disabled form, so it is enabled again first.
            Me.Enabled = True
            Me.Close()
            Exit Sub
        End If

        ' Value lists map ID columns in the child Events table to text from lookup tables in the
        ' same dataset, so the grid shows names instead of numbers.
        With GridEX1.RootTable.ChildTables("Events").Columns("TriggerMethodID")
            .HasValueList = True
            .ValueList.PopulateValueList(dsM.Tables("TriggerMethods").DefaultView, "TriggerMethodID", "TriggerMethod")
        End With

        With GridEX1.RootTable.ChildTables("Events").Columns("DropTypeID")
            .HasValueList = True
            .ValueList.PopulateValueList(dsM.Tables("DropTypes").DefaultView, "DropTypeID", "DropType")
        End With

        With GridEX1.RootTable.ChildTables("Events").Columns("EventClassificationID")
            .HasValueList = True
            .ValueList.PopulateValueList(dsM.Tables("EventClassifications").DefaultView, "EventClassificationID", "EventClassification")
        End With

        ' DataMember picks EventsMaster as the root table of the bound dataset, so the Events
        ' child table hangs below it.
        GridEX1.DataMember = "EventsMaster"
        GridEX1.DataSource = dsM
        DebugTimer(1, "Event Table Timer - Grid Bound")

        'Default GPS Zoom Values
        Dim DT As New DataTable
        ' ValueMember is a span in seconds, for example 86400 = 24 × 3600 for "1 day"; -1 stands
        ' for the full view.
        With DT
            .Columns.Add(New DataColumn("ValueMember", GetType(System.Int32)))
            .Columns.Add(New DataColumn("DisplayMember", GetType(System.String)))

            .Rows.Add(-1, "Full View")
            .Rows.Add(604800, "7 days")
            .Rows.Add(432000, "5 days")
            .Rows.Add(259200, "3 days")
            .Rows.Add(172800, "2 days")
            .Rows.Add(86400, "1 day")
            .Rows.Add(43200, "12 hours")
            .Rows.Add(21600, "6 hours")
            .Rows.Add(14400, "4 hours")
            .Rows.Add(7200, "2 hours")
            .Rows.Add(3600, "1 hour")
            .Rows.Add(1800, "30 minutes")
            .Rows.Add(900, "15 minutes")
            .Rows.Add(600, "10 minutes")
            .Rows.Add(300, "5 minutes")
            .Rows.Add(60, "1 minute")
        End With

        ' Keying on ValueMember lets a zoom span in seconds be looked up directly; every value
        ' added above is distinct.
        Dim pk(0) As DataColumn
        pk(0) = DT.Columns("ValueMember")
        DT.PrimaryKey = pk
        DVzoom = New DataView(DT)

        DebugTimer(1, "Event Table Timer - DVzoom")

        ' 8.24 Changes
        EventMasterID = dsM.Tables("EventsMaster").Rows(0).Item("EventMasterID")
        LoadTopLevel(EventMasterID)
        DebugTimer(1, "Event Table Timer - DB Get CurRow")
        DebugTimer(1, "Event Table Timer - Menu Sync")

        Me.Text = "Event Table"
        Me.Cursor = Cursors.Default
        Me.Enabled = True
        GridEX1.Focus()

        FormIsLoaded = True
    End Sub
#End Region

#Region "--== Menu Handlers ==--"

    Private Sub mnu_Help_Contents_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Help_Contents.Click
        Help.ShowHelp(Me, HelpFile)
    End Sub

    Private Sub mnu_Help_Index_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Help_Index.Click
        Help.ShowHelpIndex(Me, HelpFile)
    End Sub

    Private Sub mnu_Help_Search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Help_Search.Click
        Help.ShowHelp(Me, HelpFile, HelpNavigator.Find, "")
    End Sub

    Private Sub frmEventTable_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosed
        myDB.dbCon_Close()
    End Sub
#End Region

#Region "--==Table Handling and Syncronization Routines==--"

    ''' <summary>
    ''' One-shot: the timer disables itself, rewrites captions, then invalidates the grid so the new
    ''' captions are repainted.
    ''' </summary>
    Private Sub TimerTable_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTable.Tick
        TimerTable.Enabled = False
        GridLabels()
        GridEX1.Invalidate()
    End Sub

    ''' <summary>
    ''' Each block is guarded by IsGridTableLoaded because a child table may not be in the grid yet;
    ''' vbCrLf splits a caption into a name line and a unit line.
    ''' </summary>
    Private Sub GridLabels()
        Dim tempstr As String

        ' In this mode several master columns are renamed to hold different data.
        If IsBELMEZA Then
            If IsGridTableLoaded("Events") Then
                With GridEX1.Tables("EventsMaster")
                    .Columns("ProjectID").Caption = "Flight Hardware ID"
                    .Columns("LoadingType").Caption = "Side"
                    .Columns("CargoDescription").Caption = "Type"
                    .Columns("Country").Caption = "User Name"
                    .Columns("Region").Caption = "Badge #"
                    .Columns("ShipVia").Caption = "From Date"
                    ' "---" is the placeholder caption for both columns below.
                    tempstr = "---"
                    .Columns("TripID").Caption = tempstr
                    .Columns("TransportType").Caption = tempstr
                End With
            End If
        End If

        If IsGridTableLoaded("Events") Then
            With GridEX1.Tables("Events")

                ' If U.Units(0).Label were "g", this caption reads "Acceleration" with "g" on the
                ' next line; index 0 gives the acceleration label in every table.
                tempstr = "Acceleration" & vbCrLf & U.Units(0).Label
                .Columns("QHLevel_A").Caption = tempstr

                tempstr = "Delta V" & vbCrLf & U.Units(1).Label
                .Columns("QHLevel_V").Caption = tempstr

                tempstr = "RMS" & vbCrLf & U.Units(0).Label
                .Columns("QHLevel_RMS").Caption = tempstr

                tempstr = "Drop Height" & vbCrLf & U.Units(2).Label
                .Columns("QHLevel_DH").Caption = tempstr

                tempstr = "Temperature" & vbCrLf & U.Units(6).Label
                .Columns("Temperature").Caption = tempstr

                ' RH and duration use fixed unit text rather than a U.Units label.
                tempstr = "RH" & vbCrLf & "%"
                .Columns("RH").Caption = tempstr

                tempstr = "Pressure" & vbCrLf & U.Units(9).Label
                .Columns("Pressure").Caption = tempstr

                tempstr = "Altitude" & vbCrLf & U.Units(10).Label
                .Columns("Altitude").Caption = tempstr
            End With
        End If

        If IsGridTableLoaded("EventsDetail") Then
            With GridEX1.Tables("EventsDetail")

                tempstr = "Acceleration" & vbCrLf & U.Units(0).Label
                .Columns("Acceleration").Caption = tempstr

                tempstr = "Duration" & vbCrLf & "msec"
                .Columns("Duration").Caption = tempstr

                tempstr = "Delta V" & vbCrLf & U.Units(1).Label
                .Columns("DeltaV").Caption = tempstr

                tempstr = "Max" & vbCrLf & U.Units(0).Label
                .Columns("chMax").Caption = tempstr

                tempstr = "Min" & vbCrLf & U.Units(0).Label
                .Columns("chMin").Caption = tempstr

                tempstr = "Soft Filter" & vbCrLf & "hz"
                .Columns("SoftFilter").Caption = tempstr

            End With
        End If

        If IsGridTableLoaded("EventsDetailVib") Then
            With GridEX1.Tables("EventsDetailVib")

                tempstr = "RMS" & vbCrLf & U.Units(0).Label
                .Columns("RMS").Caption = tempstr

            End With
        End If

        If IsGridTableLoaded("EventsSensorData") Then
            With GridEX1.Tables("EventsSensorData")

                ' Uses a one-line "Pressure (unit)" form, unlike the two-line Pressure caption in
                ' Events.
                tempstr = "Pressure (" & U.Units(9).Label & ")"
                .Columns("Pressure").Caption = tempstr

            End With
        End If
    End Sub

    ''' <summary>
    ''' Scans the grid's tables by Key and stops at the first match; returns False when the grid has
    ''' no tables.
    ''' </summary>
    Private Function IsGridTableLoaded(ByVal TableName As String) As Boolean
        IsGridTableLoaded = False
        For i As Integer = 0 To GridEX1.Tables.Count - 1
            If GridEX1.Tables(i).Key = TableName Then
                IsGridTableLoaded = True
                Exit For
            End If
        Next
    End Function
#End Region

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' Only the EventID column's button opens the event graph, always with argument 0.
        If e.Column.Key = "EventID" Then
            DisplayForm_EventGraph(0)
        End If
    End Sub

End Class
