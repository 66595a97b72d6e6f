' Runs the main window for working with SAVER instruments attached to the computer. A timer polls
' the driver object S for the attached unit count, DisplayCurrentIName connects to the unit picked
' on the track bar and shows its name, type and calibration state, and the explorer-bar items then
' act on that unit. Units below index XCount are SaverX units and those at or above it are AT/AM
' units; most device commands are bracketed by GetInstrument, which stops the poll timer and
' connects, and ReleaseInstrument, which ends communication in a chosen start mode and restarts
' the timer. Downloaded data is copied or built into a file, optionally passed to event
' processing, and recorded in an upload queue database. Network messages are appended to hourly
' JSON files per serial and counted through netEventID so the timer can flag new cell data.
Imports SaverXHardware.SaverXCom

Public Class frmTalkToInstrument

    ''' <summary>
    ''' Last unit count the timer acted on. It is set to -1 at the end of Load so the first tick
    ''' always sees a change, and DisplayCurrentIName reads it to choose between the connected-unit
    ''' path and the generic path.
    ''' </summary>
    Public InstrumentCount As Integer
    ''' <summary>
    ''' Index of the selected unit, copied from TrackBar1.Value in DisplayCurrentIName. Values below
    ''' XCount go to the plain SaverX driver calls and values at or above it go to the AT calls.
    ''' CurNDX - XCount is the index among the AT/AM units, e.g. XCount 2 and CurNDX 3 give AT/AM
    ''' index 1, while any SaverX index gives a negative number.
    ''' </summary>
    Dim CurNDX As Integer
    Dim DT As DataTable
    ''' <summary>
    ''' Count of SaverX units. Timer1_Tick fills it from SaverX_Unit_GetCount and GetInstrument
    ''' fills it again from SaverX_Unit_Connect. ReleaseInstrument and the item handlers compare
    ''' CurNDX against it, so it must be current before they run.
    ''' </summary>
    Dim XCount As Integer

    ''' <summary>
    ''' Kept in a field so the same delegate instance is attached to S.Sdll.networkMsgReceived in
    ''' Load; it routes each received network message to OnNetworkMsg.
    ''' </summary>
    Dim msgHandler As New SaverAPI.SaverATAMRxMsgEventHandler(AddressOf OnNetworkMsg)
    Private count As Integer = 0
    ''' <summary>
    ''' Latest network message payload. OnNetworkMsg overwrites it before msgProcess saves and
    ''' queues it, and isUnitMonitored and SignalEventString read this field instead of taking a
    ''' parameter.
    ''' </summary>
    Private Sdata As New SaverAPI.SaverATSaverAMDeviceData
    Private cfgNet As SaverAPI.SaverNetworkConfiguration

    Private T As System.Threading.Thread

    ''' <summary>
    ''' Fills the version labels, trims the explorer bar to the edition flags, builds the instrument
    ''' type list for the generic combo, and starts Timer1. IsETC is cleared on entry, so each IsETC
    ''' test below takes its Else path: the simple health and read-data mode items are hidden,
    ''' Park_After_Read is reset, SAVER AT is left out of the list and no network handler is
    ''' attached.
    ''' </summary>
    Private Sub frmTalkToInstrument_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        VerLabel1.Text = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString & " - " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Comments
        VerLabel2.Text = S.GetType.Assembly.GetName.Version.ToString
        VerLabel3.Text = S.DriverRev
        VerLabel4.Text = "Standard Version"

        IsETC = False
        If IsMini Then
            ExplorerBar1.Groups("Group_Setup").Items("Setup_Gateways").Visible = False
            ExplorerBar1.Groups("Group_Setup").Items("Setup_TripPhotos").Visible = False
            ExplorerBar1.Groups("Group_Setup").Items("Setup_Detail").Visible = False
            ExplorerBar1.Groups("Group_Setup").Items("Setup_Save").Visible = False
            ExplorerBar1.Groups("Group_Setup").Items("Setup_Load").Visible = False
            ExplorerBar1.Groups("Group_Analysis").Visible = False
            ExplorerBar1.Groups("Group_Utility").Items("Utility_RemoveTrip").Visible = False
            DBLabel1.Visible = False : DBLabel1A.Visible = False
        End If
        If IsETC Then
            ExplorerBar1.Groups("Group_Setup").Items("Setup_SimpleHealthLevels").Visible = True
            Btn_HealthMonitor.Visible = True
            ExplorerBar1.Groups("Group_Utility").Items("Utility_Topics").Visible = True
            ExplorerBar1.Groups("Group_Analysis").Items("Analysis_CellView").Visible = True
        Else
            ExplorerBar1.Groups("Group_Setup").Items("Setup_SimpleHealthLevels").Visible = False
            ExplorerBar1.Groups("Group_Utility").Items("Utility_Talk_ReadDataMode").Visible = False
            Defaults.Park_After_Read = False
        End If

        ' IsBELMEZA acts as a level. A value of 1 hides the gateway, save and simple health items,
        ' any nonzero value shows the health monitor and Temp/RH export buttons, and 2 shows the
        ' simple health item again after the earlier block may have hidden it.
        If IsBELMEZA = 1 Then
            ExplorerBar1.Groups("Group_Setup").Items("Setup_Gateways").Visible = False
            ExplorerBar1.Groups("Group_Setup").Items("Setup_Save").Visible = False
            ExplorerBar1.Groups("Group_Setup").Items("Setup_SimpleHealthLevels").Visible = False
        End If
        If IsBELMEZA > 0 Then
            Btn_HealthMonitor.Visible = True
            Btn_ExportTempRH.Visible = True
        End If
        If IsBELMEZA = 2 Then
            ExplorerBar1.Groups("Group_Setup").Items("Setup_SimpleHealthLevels").Visible = True
        End If

        DBLabel1.Text = FNameEventDatabase

        ' Each row pairs an instrument type code with its display name. The codes are compared
        ' with SaverX_InstrumentType values elsewhere, so ComboBox1.SelectedValue can serve as the
        ' target type when no unit is connected.
        DT = New DataTable("InstrumentList")
        DT.Columns.Add(New DataColumn("InstrumentType", GetType(Integer)))
        DT.Columns.Add(New DataColumn("InstrumentName", GetType(String)))

        DT.Rows.Add(4, "SAVER 3X90")
        DT.Rows.Add(2, "SAVER 3X365")
        DT.Rows.Add(3, "SAVER 9X30")
        DT.Rows.Add(6, "SAVER 3D15")
        DT.Rows.Add(10, "SAVER 3X90 Extended Range")
        DT.Rows.Add(8, "SAVER 3M30")
        DT.Rows.Add(9, "SAVER 3M30 Plus")
        If IsETC Then
            DT.Rows.Add(50, "SAVER AT")
        End If
        DT.Rows.Add(51, "SAVER AM")

        ' DisplayMember and ValueMember are set before DataSource so that the first binding
        ' already shows names and returns the integer type as SelectedValue.
        ComboBox1.DisplayMember = "InstrumentName"
        ComboBox1.ValueMember = "InstrumentType"
        ComboBox1.DataSource = DT

        ' Shows either the plain or the park-after-read data item to match
        ' Defaults.Park_After_Read, which the Else branch above may just have reset.
        Display_ReadData_MenuMode()

        Me.Help1.HelpNamespace = HelpFile

        ' Both counters start at zero. msgProcess raises netEventID once per message and opening
        ' the cell view copies it into netEventCnt, so netEventID > netEventCnt in Timer1_Tick
        ' means there are messages the user has not yet seen.
        netEventID = 0 : netEventCnt = 0
        netEvents = New Dictionary(Of Integer, SaverAPI.SaverATSaverAMDeviceData)
        If IsETC Then
            If My.Computer.Network.IsAvailable Then
                S.SaverX_StartNetwork()
            End If

            AddHandler S.Sdll.networkMsgReceived, msgHandler
        End If

        ' -1 can never equal a real count, so the first tick runs the full refresh even when no
        ' unit is attached.
        InstrumentCount = -1
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Stops polling before the form is torn down, so no tick reaches the driver or the controls
    ''' during close.
    ''' </summary>
    Private Sub frmTalkToInstrument_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Timer1.Enabled = False
    End Sub
    ''' <summary>
    ''' Calls SaverX_DLL(0, 0) on the driver object. It then writes the current setup S and the
    ''' three health level sets to FNameDefaultSetup, so changes made in this session end up in the
    ''' default setup file.
    ''' </summary>
    Private Sub frmTalkToInstrument_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        S.SaverX_DLL(0, 0)

        FileSetupSaveXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)

    End Sub

    ''' <summary>
    ''' Polls the driver for the unit count, which is XCount plus InCnt_XW. The label is rewritten
    ''' on every tick, but the controls are rebuilt only when the total changes. With 3 units the
    ''' track bar spans 0 to 2 and is shown; with 1 unit it is enabled but hidden at 0; with 0 it is
    ''' disabled, the panel turns dark red and the unit items are disabled. DisplayCurrentIName then
    ''' reconnects to whatever index the bar holds.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim InCnt_XW As Integer
        Dim RtnStatus As Integer

        RtnStatus = S.SaverX_Unit_GetCount(XCount, InCnt_XW)

        Dim LoopVar As Integer
        LoopVar = XCount + InCnt_XW

        Dim Plural As String : Plural = ""
        ' Only counts above 1 add the s, so 0 and 1 both read as singular, e.g. "0 Instrument
        ' Attached".
        If LoopVar > 1 Then Plural = "s"
        Label1.Text = (LoopVar).ToString & " Instrument" & Plural & " Attached"

        If LoopVar <> InstrumentCount Then
            Beep()
            InstrumentCount = LoopVar

            If LoopVar > 0 Then
                TrackBar1.Maximum = LoopVar - 1
                TrackBar1.Enabled = True
                Panel1.BackColor = Color.Green
                ButtonsState(True)
            Else
                TrackBar1.Enabled = False
                Panel1.BackColor = Color.DarkRed
                ButtonsState(False)
            End If

            If LoopVar > 1 Then
                TrackBar1.Visible = True
            Else
                TrackBar1.Visible = False
            End If

            DisplayCurrentIName()

        End If

        ' When new network messages have arrived since the cell view was last opened, the cell
        ' data label is shown and the timer of each open network view owned by this form is
        ' enabled.
        If netEventID > netEventCnt Then
            lb_CellDataIn.Visible = True
            Dim f As Form
            For Each f In OwnedForms
                If TypeOf f Is frmNetworkDirectView Then
                    Dim g As frmNetworkDirectView = DirectCast(f, frmNetworkDirectView)
                    g.Timer1.Enabled = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables every item that needs a connected unit. GetInstrument turns them off and
    ''' ReleaseInstrument turns them back on, so they stay off while a command is talking to the
    ''' unit.
    ''' </summary>
    Private Sub ButtonsState(ByVal State As Boolean)
        ExplorerBar1.Groups("Group_Setup").Items("Setup_SendSetup").Enabled = State

        ExplorerBar1.Groups("Group_Talk").Items("TalkToInstrument_Status").Enabled = State
        ExplorerBar1.Groups("Group_Talk").Items("TalkToInstrument_AttachPhoto").Enabled = State
        ExplorerBar1.Groups("Group_Talk").Items("TalkToInstrument_DataSave").Enabled = State
        ExplorerBar1.Groups("Group_Talk").Items("TalkToInstrument_DataSave_Park").Enabled = State

        ExplorerBar1.Groups("Group_Utility").Items("Utility_ReadBackSetup").Enabled = State
        ExplorerBar1.Groups("Group_Utility").Items("Utility_ReStartInstrument").Enabled = State
        ExplorerBar1.Groups("Group_Utility").Items("Utility_ParkInstrument").Enabled = State
        ExplorerBar1.Groups("Group_Utility").Items("Utility_BatteryUtility").Enabled = State
        ExplorerBar1.Groups("Group_Utility").Items("Utility_UpdateFirmware").Enabled = State
        ExplorerBar1.Groups("Group_Utility").Items("Utility_Certi").Enabled = State
    End Sub

    ''' <summary>
    ''' Changing units reconnects through DisplayCurrentIName. The timer and items are held off
    ''' during that call so that neither a tick nor a click can reach the driver in the middle of
    ''' connecting.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Timer1.Enabled = False
        ButtonsState(False)
        DisplayCurrentIName()
        ButtonsState(True)
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Choosing a generic type with no unit attached reruns DisplayCurrentIName, which recomputes
    ''' the item visibility rules from ComboBox1.SelectedValue.
    ''' </summary>
    Private Sub ComboBox1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedValueChanged
        Timer1.Enabled = False
        DisplayCurrentIName()
        Timer1.Enabled = True
    End Sub
    Private Sub Btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Exit.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Opens the current event database and reads its event table. When EventsMaster has rows, the
    ''' first row's EventMasterID and the still-open db object are handed to the health monitor
    ''' dialog; the connection is closed here only when the table is empty.
    ''' </summary>
    Private Sub Btn_HealthMonitor_Click(sender As System.Object, e As System.EventArgs) Handles Btn_HealthMonitor.Click
        Dim db As SaverXDataReader.SaverXEventReaderClass
        Dim ds As DataSet
        Dim EventMasterID As Integer

        db = New SaverXDataReader.SaverXEventReaderClass
        db.DBName = FNameEventDatabase
        db.OpenDatabase(FNameEventDatabase)
        db.db_Verifty_DBInfo_Version()
        db.dbCon_Open()

        ds = New DataSet
        ds = db.ReadEventTable(False)

        If ds.Tables("EventsMaster").Rows.Count <> 0 Then
            EventMasterID = ds.Tables("EventsMaster").Rows(0).Item("EventMasterID")

            Dim frmHealth As New frmReportHealthMonitor
            frmHealth.Owner = Me
            frmHealth.db = db
            frmHealth.DS = ds
            frmHealth.EventMasterID = EventMasterID
            frmHealth.FileName = FNameEventDatabase
            frmHealth.ShowDialog()
        Else
            db.dbCon_Close()
        End If

    End Sub

    ''' <summary>
    ''' Exports Temp/RH data for the first trip in the current event database to a new CSV under
    ''' C:\SAVER_Export_Temp\, creating that folder when needed. Nothing is written when
    ''' EventsMaster is empty or the first EventMasterID is 0, and the connection is closed at the
    ''' end in every case.
    ''' </summary>
    Private Sub Btn_ExportTempRH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_ExportTempRH.Click


        Dim db As SaverXDataReader.SaverXEventReaderClass
        Dim ds As DataSet
        Dim EventMasterID As Integer


        db = New SaverXDataReader.SaverXEventReaderClass
        db.DBName = FNameEventDatabase
        db.OpenDatabase(FNameEventDatabase)
        db.db_Verifty_DBInfo_Version()
        db.dbCon_Open()

        ds = New DataSet
        ds = db.ReadEventTable(False)

        If ds.Tables("EventsMaster").Rows.Count <> 0 Then
            EventMasterID = ds.Tables("EventsMaster").Rows(0).Item("EventMasterID")
            If EventMasterID <> 0 Then
                Dim ExportPath As String = "C:\SAVER_Export_Temp\"
                If Not System.IO.Directory.Exists(ExportPath) Then
                    System.IO.Directory.CreateDirectory(ExportPath)
                End If

                Dim Parts() As String
                Dim DTr As DataRow
                ' Rows.Find searches by the table's primary key, so the EventsMaster table
                ' returned by ReadEventTable must have one set, or Find throws.
                DTr = ds.Tables("EventsMaster").Rows.Find(EventMasterID)

                Parts = New String(0) {}

                ' The file name joins ProjectID, the first word of LoadingType, the first word of
                ' CargoDescription, ShipFrom, ShipTo and a UTC stamp with underscores. For
                ' example, ProjectID P1, LoadingType "Full Load", CargoDescription "Glass Panels",
                ' ShipFrom A and ShipTo B give P1_Full_Glass_A_B_ followed by
                ' year_month_day_hour_minute_second.CSV, with no zero padding.
                ExportPath &= DTr.Item("ProjectID") & "_"

                Parts = DTr.Item("LoadingType").Split(" ")
                ExportPath &= Parts(0) & "_"

                Parts = DTr.Item("CargoDescription").Split(" ")
                ExportPath &= Parts(0) & "_"

                ExportPath &= DTr.Item("ShipFrom") & "_"

                ExportPath &= DTr.Item("ShipTo") & "_"

                Dim Stamp As Date = Date.UtcNow
                ExportPath &= Stamp.Year & "_" & Stamp.Month & "_" & Stamp.Day & "_" & Stamp.Hour & "_" & Stamp.Minute & "_" & Stamp.Second & ".CSV"

                If ExportPath <> "" Then
                    If Not ExportPath.ToUpper.EndsWith(".CSV") Then ExportPath &= ".CSV"
                End If

                Dim DBName As String = db.DBName

                ExportEventTable_TopLevel_TempRH(ds, EventMasterID, ExportPath, DBName, False, False, 0, False, True)
                MsgBox("Export Complete...")
            End If
        End If
        db.dbCon_Close()
    End Sub

    ''' <summary>
    ''' After a group opens, the first expanded group found supplies its TagString as the help
    ''' keyword, so F1 help follows the open group. GroupExpanding collapses every group first, so
    ''' the group found is the one that was just opened.
    ''' </summary>
    Private Sub ExplorerBar1_GroupExpanded(ByVal sender As System.Object, ByVal e As Janus.Windows.ExplorerBar.GroupEventArgs) Handles ExplorerBar1.GroupExpanded
        Dim i As Integer
        Dim eg As Janus.Windows.ExplorerBar.ExplorerBarGroup
        For i = 0 To ExplorerBar1.Groups.Count - 1
            eg = New Janus.Windows.ExplorerBar.ExplorerBarGroup
            eg = ExplorerBar1.Groups.Item(i)
            If eg.Expanded = True Then
                Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
                Help1.SetHelpKeyword(Me, eg.TagString)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Collapses all groups before the requested one opens, so at most one group is open at a time.
    ''' </summary>
    Private Sub ExplorerBar1_GroupExpanding(ByVal sender As System.Object, ByVal e As Janus.Windows.ExplorerBar.GroupCancelEventArgs) Handles ExplorerBar1.GroupExpanding
        Dim i As Integer
        Dim eg As Janus.Windows.ExplorerBar.ExplorerBarGroup
        For i = 0 To ExplorerBar1.Groups.Count - 1
            eg = New Janus.Windows.ExplorerBar.ExplorerBarGroup
            eg = ExplorerBar1.Groups.Item(i)
            eg.Expanded = False
        Next
    End Sub

    ''' <summary>
    ''' Dispatches on the clicked item's key. Items that talk to the unit mostly follow the same
    ''' order: GetInstrument to stop polling and connect, then the driver calls, then
    ''' ReleaseInstrument with a start mode. Setup, analysis and file items only open dialogs or
    ''' work with files.
    ''' </summary>
    Private Sub ExplorerBar1_ItemClick(ByVal sender As Object, ByVal e As Janus.Windows.ExplorerBar.ItemEventArgs) Handles ExplorerBar1.ItemClick

        Select Case e.Item.Key


            ' The main form is hidden while the gateway dialog is open, and the combo's type is
            ' passed to the dialog as its target.
            Case "Setup_Gateways"
                Dim frmSetup1 As New frmSetupGateways
                Me.Visible = False
                frmSetup1.TargetInstrument = ComboBox1.SelectedValue
                frmSetup1.ShowDialog()
                Me.Visible = True

            Case "Setup_TripText"

                ' IsBELMEZA 0 gets the general trip text form and any other level gets the BELMEZA
                ' form.
                If IsBELMEZA = 0 Then
                    Dim frmSetup1 As New frmTripText
                    frmSetup1.ShowDialog()
                Else
                    Dim frmSetup1 As New frmTripText_BELMEZA
                    frmSetup1.ShowDialog()
                End If

            Case "Setup_CellnGPS"
                Dim frmSetup1 As New frmSetup_CellnGPS
                frmSetup1.ShowDialog()

            Case "Setup_Topics", "Utility_Topics"
                Dim frmSetup1 As New frmSetup_Topics
                frmSetup1.ShowDialog()

            ' AttachMode 0 edits the photos held in the setup's trip text. The chosen file names
            ' are written back to S.TripText after the dialog closes, whatever its result.
            Case "Setup_TripPhotos"
                Dim frmSetup1 As New frmAttachPhoto
                frmSetup1.AttachMode = 0
                frmSetup1.ImageFileName1 = S.TripText.ImageFile1
                frmSetup1.ImageFileName2 = S.TripText.ImageFile2
                frmSetup1.ShowDialog()
                S.TripText.ImageFile1 = frmSetup1.ImageFileName1
                S.TripText.ImageFile2 = frmSetup1.ImageFileName2

            Case "Setup_Detail"


                ' The setup form is chosen by the combo's type, which DisplayCurrentIName sets to
                ' the connected unit's type. The two MedUnit types get frmSetup3M, AT and AM get
                ' frmSetup_AT, and all other types get the general form.
                Select Case ComboBox1.SelectedValue

                    Case SaverXHardware.SaverXCom.SaverX_InstrumentType.eSaverXMedUnitPlus, SaverXHardware.SaverXCom.SaverX_InstrumentType.eSaverXMedUnit 'SAVER Type Instrument
                        Dim frmSetup1 As New frmSetup3M
                        frmSetup1.TargetInstrument = ComboBox1.SelectedValue
                        frmSetup1.Target_Is_XD = False
                        If InstrumentCount > 0 Then
                            ' For a connected MedUnit, the last five characters of
                            ' IStatus.RevFirmware, as left by DisplayCurrentIName, are read as a
                            ' number. For example, a revision ending in 1.010 gives 1.01, which is
                            ' at least 1.009, so the form is told that the target is XD.
                            If Val(Strings.Right(IStatus.RevFirmware, 5)) >= 1.009 Then frmSetup1.Target_Is_XD = True
                        End If
                        frmSetup1.ShowDialog()

                    Case SaverXHardware.SaverXCom.SaverX_InstrumentType.eSaverAT, SaverXHardware.SaverXCom.SaverX_InstrumentType.eSaverAM
                        Dim frmSetup1 As New frmSetup_AT
                        frmSetup1.TargetInstrument = ComboBox1.SelectedValue
                        frmSetup1.ShowDialog()

                    Case Else

                        Dim frmSetup1 As New frmSetup
                        frmSetup1.TargetInstrument = ComboBox1.SelectedValue
                        frmSetup1.ShowDialog()
                End Select

            Case "Setup_SimpleHealthLevels"

                ' With both IsBELMEZA and IsETC set, both health forms open one after the other.
                If IsBELMEZA <> 0 Then
                    Dim frmSetup1 As New frmSetup_SimpleHealth_BELMEZA
                    frmSetup1.ShowDialog()
                End If

                If IsETC Then
                    Dim frmSetup1 As New frmSetup_SimpleHealth_Gen
                    frmSetup1.ShowDialog()
                End If

            ' Connects with the unit stopped, validates the setup against the combo's type and
            ' sends it through the send dialog. Every way out ends in ReleaseInstrument: Cancel on
            ' the adjustment warning releases in bulk mode and leaves, an OK result from the send
            ' dialog releases in ParkStore mode, and any other result releases in bulk mode.
            Case "Setup_SendSetup"

                GetInstrument(True)

                ' In this edition the master setup file replaces S, but the trip text the user
                ' entered is kept by cloning it out and back. Both image names are then cleared,
                ' so the sent setup carries no photo file names.
                If IsMini Then
                    Dim TripT As New SaverXHardware.Setup_TripText
                    TripT = S.TripText.Clone

                    FileSetupReadXML(FNameMasterSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)

                    S.TripText = TripT.Clone
                    S.TripText.ImageFile1 = ""
                    S.TripText.ImageFile2 = ""

                    TripT = Nothing
                End If

                Dim rtnstatus As Integer : rtnstatus = 0
                ' Setup_Validate returns True when it has changed the setup to fit the target
                ' type, so the user must confirm before anything is sent.
                If S.Setup_Validate(ComboBox1.SelectedValue) Then
                    rtnstatus = MsgBox("The supplied setup has been adjusted to fit the target instrument.  To review the changes, select Cancel and view the Setup Details.  To send the updated setup to the instrument, press OK.", vbCritical + vbOKCancel + vbQuestion, "Warning...")
                    If rtnstatus = vbCancel Then
                        ReleaseInstrument(SaverX_Com_StartMode.eSaverXCom_Start_BulkMode)
                        Exit Sub
                    End If
                End If

                Dim frmSetup1 As New frmTalkToInsterment_SendSetup
                ' An index at or above XCount is an AT/AM unit, so the send dialog is told to
                ' target an AT, and the matching release below passes skip True to
                ' SaverX_Communications_AT.
                If CurNDX >= XCount Then
                    frmSetup1.TargetInstrument = SaverX_InstrumentType.eSaverAT
                End If
                frmSetup1.ShowDialog()

                If frmSetup1.DialogResult = Windows.Forms.DialogResult.OK Then
                    If CurNDX >= XCount Then
                        ReleaseInstrument(SaverX_Com_StartMode.eSaverXCom_Start_ParkStore, True)
                    Else
                        ReleaseInstrument(SaverX_Com_StartMode.eSaverXCom_Start_ParkStore)
                    End If
                Else
                    ReleaseInstrument(SaverX_Com_StartMode.eSaverXCom_Start_BulkMode)
                End If

                ' The result box appears only when the dialog was not cancelled; a RtnStatus of 0
                ' from the dialog gives the trouble message.
                If Not frmSetup1.Cancel Then
                    If frmSetup1.RtnStatus = 0 Then
                        MsgBox("Having Trouble Sending Setup to the Instrument", vbInformation, " Status...")
                    Else
                        MsgBox("Setup has been Sent to the Instrument." & vbCrLf & "You may UnPlug the Instrument from the computer and Start your Measurements.", MsgBoxStyle.OkOnly, " Status...")
                    End If
                End If

            Case "Setup_Save"

                Dim Dlg As New SaveFileDialog
                Dlg.AddExtension = True
                Dlg.DefaultExt = "SXs"
                Dlg.OverwritePrompt = True
                Dlg.Filter = "SaverX Setup files (*.SXs)|*.SXs"
                Dlg.RestoreDirectory = True

                If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FileSetupSaveXML(Dlg.FileName, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)
                End If
                Dlg = Nothing


            ' The chosen file overwrites FNameDefaultSetup before it is read, so the default setup
            ' file becomes a copy of the loaded one, and FormClosed later rewrites it from S.
            Case "Setup_Load"
                Dim Dlg As New OpenFileDialog
                Dlg.AddExtension = True
                Dlg.DefaultExt = "SXs"
                Dlg.Filter = "SaverX Setup files (*.SXs)|*.SXs"
                Dlg.RestoreDirectory = True

                If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    System.IO.File.Copy(Dlg.FileName, FNameDefaultSetup, True)
                    FileSetupReadXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)
                End If

            ' IStatus here is a local that hides the shared one, so reading status leaves
            ' untouched what DisplayCurrentIName stored. AT/AM units use the AT status call with
            ' ReadClock 0 and SaverX units use the plain call with ReadClock -1. Any exception is
            ' shown, and the unit is still released without a mode change.
            Case "TalkToInstrument_Status"
                Dim IStatus As SaverXHardware.SaverXCom.SaverX_Type_Status
                Dim Data_Attachment() As Byte = New Byte() {0}

                Me.Cursor = Cursors.WaitCursor
                GetInstrument(False)
                GetInstrumentAttachment(CurNDX - XCount, False, False)
                Try
                    Dim f As New frmInstStatus
                    If CurNDX >= XCount Then
                        S.SaverX_Com_GetStatus_AT(IStatus)
                        f.ReadClock = 0
                    Else
                        S.SaverX_Com_GetStatus(IStatus)
                        f.ReadClock = -1
                    End If

                    f.DisplayStatus(IStatus)
                    f.ShowDialog()

                Catch
                    MsgBox("Having Trouble Retrieving the Instrument Status..." & vbCrLf & Err.Description)
                End Try
                ReleaseInstrument(SaverX_Com_StartMode.eSaverXCom_Start_NoModeChange) 'Start the Instrument
                Me.Cursor = Cursors.Default

            Case "TalkToInstrument_AttachPhoto"


                GetInstrument(False)
                GetInstrumentAttachment(CurNDX - XCount, True, False)

                ' AttachMode 1 is used while a unit is connected, after its attachment has been
                ' read. The resulting image names are copied back into S.TripText before the unit
                ' is released with no mode change.
                Dim f As New frmAttachPhoto
                f.AttachMode = 1
                If CurNDX >= XCount Then f.TargetInstrument = SaverX_InstrumentType.eSaverAT
                f.ImageFileName1 = S.TripText.ImageFile1
                f.ImageFileName2 = S.TripText.ImageFile2
                f.ShowDialog()

                S.TripText.ImageFile1 = f.ImageFileName1
                S.TripText.ImageFile2 = f.ImageFileName2

                ReleaseInstrument(SaverX_Com_StartMode.eSaverXCom_Start_NoModeChange) 'Start the Instrument

            ' Stops the unit, reads its attachment, downloads its data into a fixed source file,
            ' releases the unit, then saves a copy and records it in the upload queue. The _Park
            ' key differs only in offering ShipMode instead of bulk mode at release.
            Case "TalkToInstrument_DataSave", "TalkToInstrument_DataSave_Park"

                Dim Data_Attachment() As Byte = New Byte() {0}

                GetInstrument(True) 'stop the Instrument
                lbl_status.Text = "Retrieving attachments..."
                lbl_status.Visible = True
                lbl_status.Refresh()
                Me.Cursor = Cursors.WaitCursor

                ' For SaverX units (negative offset) an attachment error propagates out of the
                ' handler. For AT/AM units any exception from the attachment read is swallowed so
                ' that the data download still runs.
                If CurNDX - XCount < 0 Then
                    GetInstrumentAttachment(CurNDX - XCount, False, False)
                Else
                    Try
                        GetInstrumentAttachment(CurNDX - XCount, False, True)
                    Catch ex As Exception

                    End Try
                End If
                lbl_status.Visible = False

                Dim RtnStatus As Integer
                ' FSrc and FEx default to the SaverX data file and .SXd, and switch to
                ' FNameDefaultData_AT and .ATd for AT/AM units. Both are used again below to name
                ' and fill the destination file.
                Dim FSrc As String = FNameDefaultData : Dim FEx As String = ".SXd"
                Try
                    Me.Cursor = Cursors.WaitCursor
                    lbl_status.Text = "Reading back data..."
                    lbl_status.Visible = True
                    If CurNDX - XCount < 0 Then
                        RtnStatus = S.SaverX_Com_GetData(FSrc)
                    Else
                        FSrc = FNameDefaultData_AT : FEx = ".ATd"
                        RtnStatus = S.SaverX_Com_GetData_AT(FSrc)
                    End If

                Catch
                    ' -1 marks a failed read. Saving below runs only for a status of 0, so nothing
                    ' is saved.
                    RtnStatus = -1
                    MsgBox("Having Trouble reading event file from Instrument..." & vbCrLf & Err.Description)
                End Try
                lbl_status.Visible = False

                Me.Cursor = Cursors.Default

                Dim EndMode As Integer : EndMode = SaverX_Com_StartMode.eSaverXCom_Start_BulkMode
                If e.Item.Key = "TalkToInstrument_DataSave_Park" Then
                    Dim Dlgvbox As MsgBoxResult
                    Dlgvbox = MsgBox("Park the Instrument?  Doing so will put the instrument into long term storage mode.", vbInformation + vbOKCancel, "Relase Instrument")
                    If Dlgvbox = vbOK Then EndMode = SaverX_Com_StartMode.eSaverXCom_Start_ShipMode
                End If
                ReleaseInstrument(EndMode) 'Start the Instrument

                ' For IsMini, the destination name is built from Label2 and a UTC stamp in
                ' PathDataStore. For IsBELMEZA 1, it is built from the trip text under
                ' C:\SAVER_Download_Data\, and when both flags hold this replaces the IsMini name.
                ' Every other case asks the user, and cancelling leaves DestFile empty, so nothing
                ' is saved or recorded.
                If RtnStatus = 0 Then

                    Dim DestFile As String = ""
                    If IsMini Or IsBELMEZA = 1 Then ' SolmeTor, everything goes to one directory
                        If IsMini Then ' SolmeTor
                            Dim CurDateTimeA As DateTime = DateTime.UtcNow
                            ' Label2 holds the type name and instrument ID set by
                            ' DisplayCurrentIName, with spaces turned into underscores. For
                            ' example, "Unit A 7" gives Unit_A_7- followed by
                            ' year_month_day_hour_minute_second and FEx.
                            DestFile = Label2.Text.Replace(" ", "_") & "-" & CurDateTimeA.Year & "_" & CurDateTimeA.Month & "_" & CurDateTimeA.Day & "_" & CurDateTimeA.Hour & "_" & CurDateTimeA.Minute & "_" & CurDateTimeA.Second & FEx

                            If DestFile <> "" Then
                                If Not DestFile.ToUpper.EndsWith(FEx.ToUpper) Then DestFile &= FEx
                                DestFile = PathDataStore & DestFile
                            End If

                        End If

                        If IsBELMEZA = 1 Then ' Temp and RH Unit
                            DestFile = "C:\SAVER_Download_Data\"
                            If Not System.IO.Directory.Exists(DestFile) Then
                                System.IO.Directory.CreateDirectory(DestFile)
                            End If

                            Dim Parts() As String
                            Parts = New String(0) {}

                            DestFile &= S.TripText.ProjectID & "_"

                            Parts = S.TripText.LoadingType.Split(" ")
                            DestFile &= Parts(0) & "_"

                            Parts = S.TripText.CargoDescription.Split(" ")
                            DestFile &= Parts(0) & "_"

                            DestFile &= S.TripText.ShipFrom & "_"

                            DestFile &= S.TripText.ShipTo & "_"

                            Dim Stamp As Date = Date.UtcNow
                            DestFile &= Stamp.Year & "_" & Stamp.Month & "_" & Stamp.Day & "_" & Stamp.Hour & "_" & Stamp.Minute & "_" & Stamp.Second & FEx

                            If DestFile <> "" Then
                                If Not DestFile.ToUpper.EndsWith(FEx.ToUpper) Then DestFile &= FEx
                            End If

                            ' These analysis defaults are set for IsBELMEZA 1 downloads, before
                            ' the saved file is handed to event processing below.
                            Defaults.AutoZero = 2
                            Defaults.SoftFilterFreq = 60
                            Defaults.SoftFilterType = 1
                            Defaults.VibMeanRemoval = True
                            Defaults.SRSDamping = 0.05
                            Defaults.SRStype = 3
                        End If
                    Else
                        Dim Dlg As New SaveFileDialog
                        Dlg.AddExtension = True
                        Dlg.DefaultExt = FEx.Replace(".", "")
                        Dlg.OverwritePrompt = True
                        Dlg.Filter = "SaverX Data files (*" & FEx & ")|*" & FEx
                        Dlg.RestoreDirectory = True

                        If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                            DestFile = Dlg.FileName
                        End If
                        Dlg = Nothing
                    End If

                    If DestFile <> "" Then
                        Dim OriginalFileFullPath As String
                        ' Any file already at DestFile is deleted first, because File.Copy without
                        ' the overwrite flag throws when the target exists.
                        If System.IO.File.Exists(DestFile) Then System.IO.File.Delete(DestFile)
                        OriginalFileFullPath = DestFile

                        Dim OriginalExt As String

                        OriginalExt = FEx.Replace(".", "")
                        ' ATd output is assembled by Atd_BuildFromFiles rather than copied from
                        ' FSrc.
                        If OriginalExt.ToUpper = "ATD" Then
                            Atd_BuildFromFiles(DestFile)
                        Else
                            System.IO.File.Copy(FSrc, DestFile)
                        End If

                        If IsBELMEZA = 1 Then
                            Dim EventDB As String
                            ' The event database name is the data file name with its last
                            ' character replaced by e, so Trip.ATd becomes Trip.ATe and Trip.SXd
                            ' becomes Trip.SXe. That name becomes the current event database, and
                            ' the new file goes to a non-modal processing form while this form is
                            ' disabled.
                            EventDB = DestFile.Remove(DestFile.Length - 1, 1) & "e"
                            FNameEventDatabase = EventDB
                            RtnStatus = dbVerifyExists(FNameEventDatabase)
                            DBLabel1.Text = FNameEventDatabase
                            Dim FNames() As String
                            FNames = New String() {DestFile}
                            Dim frmProcessFiles As New frmSXdProcessEvents
                            frmProcessFiles.FileNames = FNames
                            frmProcessFiles.Owner = Me
                            Me.Enabled = False
                            frmProcessFiles.Show()
                        End If
                        ' Records the saved file in the Storage table of UploadStream.mdb in
                        ' PathDataStore, first copying UploadStream_Master.mdb from
                        ' PathDefaultStore when that database is missing. A pending row
                        ' (UploadCompleted False) with the same OriginalName is updated in place
                        ' with StorageHandle and UploadBytes reset to 0; otherwise a new row is
                        ' inserted. A failure is reported, but the saved file stays in place.
                        Try
                            Dim DBUpStream As String = PathDataStore & "UploadStream.mdb"
                            If Dir(DBUpStream, FileAttribute.Normal) = "" Then
                                Dim MasterDBUpStream As String = PathDefaultStore & "UploadStream_Master.mdb"
                                FileCopy(MasterDBUpStream, DBUpStream)
                            End If
                            Dim db As New SaverXDataReader.SaverXEventReaderClass
                            Dim conE As New OleDb.OleDbConnection
                            conE.ConnectionString = db.dbConnectionString(DBUpStream)

                            Dim QStr As String
                            QStr = "SELECT * FROM Storage WHERE OriginalName = ? AND UploadCompleted = FALSE"

                            Dim DSEvents As New DataSet
                            Dim adEvent As New OleDb.OleDbDataAdapter(QStr, conE)
                            adEvent.SelectCommand.Parameters.AddWithValue("OriginalName", OriginalFileFullPath)
                            adEvent.Fill(DSEvents, "UploadQ")

                            If DSEvents.Tables(0).Rows.Count > 0 Then ' already there?
                                Dim StorageID As Integer
                                StorageID = DSEvents.Tables(0).Rows(0)("StorageID")
                                QStr = "UPDATE Storage SET StorageHandle = 0, UploadBytes = 0, StorageCreateTime = ?, InstrumentID = ?, OriginalName = ?, OriginalExt = ?, Compressed = ?, ProjectID = ?, TripID = ?, Country = ?, Region = ?, TransportType = ?, LoadingType = ?, CargoDescription = ?, ShipTo = ?, ShipFrom = ?, ShipVia = ?, Notes = ?, Message = ? WHERE StorageID = " & StorageID
                            Else
                                QStr = "INSERT INTO Storage (StorageCreateTime, InstrumentID, OriginalName, OriginalExt, Compressed, ProjectID, TripID, Country, Region, TransportType, LoadingType, CargoDescription, ShipTo, ShipFrom, ShipVia, Notes, Message) VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?) "
                            End If

                            Dim cmdE As New OleDb.OleDbCommand(QStr, conE)
                            Dim DeviceSerial As String = Label2.Text

                            ' OleDb binds ? markers by position, not by name, so these Add calls
                            ' must stay in the same order as the columns in both the UPDATE and
                            ' the INSERT text; the parameter names given here are not matched.
                            cmdE.Parameters.Add("StorageCreatTime", OleDb.OleDbType.Date).Value = Now()
                            cmdE.Parameters.AddWithValue("InstrumentID", DeviceSerial)
                            cmdE.Parameters.AddWithValue("OriginalName", OriginalFileFullPath)
                            cmdE.Parameters.AddWithValue("OriginalExt", OriginalExt)
                            cmdE.Parameters.AddWithValue("Compressed", True)
                            cmdE.Parameters.AddWithValue("ProjectID", S.TripText.ProjectID)
                            cmdE.Parameters.AddWithValue("TripID", S.TripText.TripID)
                            cmdE.Parameters.AddWithValue("Country", S.TripText.Country)
                            cmdE.Parameters.AddWithValue("Region", S.TripText.Region)
                            cmdE.Parameters.AddWithValue("TransportType", S.TripText.TransportType)
                            cmdE.Parameters.AddWithValue("LoadingType", S.TripText.LoadingType)
                            cmdE.Parameters.AddWithValue("CargoDescription", S.TripText.CargoDescription)
                            cmdE.Parameters.AddWithValue("ShipTo", S.TripText.ShipTo)
                            cmdE.Parameters.AddWithValue("ShipFrom", S.TripText.ShipFrom)
                            cmdE.Parameters.AddWithValue("ShipVia", S.TripText.ShipVia)
                            cmdE.Parameters.AddWithValue("Notes", S.TripText.Notes)
                            cmdE.Parameters.AddWithValue("Message", S.TripText.Message)
                            Dim RtnRows As Integer
                            conE.Open()
                            Try
                                RtnRows = cmdE.ExecuteNonQuery()
                            Finally
                                conE.Close()
                            End Try
                            If IsMini Then MsgBox("Data File has been Saved.")
                        Catch
                            MsgBox("Having Trouble saving upload record to database..." & vbCrLf & Err.Description)
                        End Try
                    End If
                ElseIf RtnStatus = 1 And FEx = ".ATd" Then
                    MsgBox("Having Trouble reading event file from Instrument..." & vbCrLf & Err.Description)
                End If

            Case "DataBeacon" ' We will not get here...This is handled on the instrument

            ' Stopping the unit and releasing it in ParkStore mode restarts it with the setup
            ' already on board; the prompt warns that this clears the events in memory.
            Case "Utility_RestartInstrument"

                Dim FileResult As Integer
                FileResult = MsgBox("Are you sure you want to ReStart the Instrument with the on board setup?" & vbCrLf & " Doing so will clear any events in memory...", vbQuestion & vbOKCancel, "Re-Start Instrument?")
                If FileResult = vbOK Then
                    GetInstrument(True)
                    ReleaseInstrument(SaverX_Com_StartMode.eSaverXCom_Start_ParkStore) 'Start the Instrument
                    FileResult = MsgBox("Instrument has been Re-Started with the on-board setup...", MsgBoxStyle.OkOnly, "Re-Starting...")
                End If


            ' Reads the unit's attachment with the third flag True and releases the unit with no
            ' mode change. It then offers to save FNameDefaultSetup under a chosen name, deleting
            ' any existing target first so that File.Copy does not throw.
            Case "Utility_ReadBackSetup"

                Dim Data_Attachment() As Byte = New Byte() {0}


                GetInstrument(False)
                GetInstrumentAttachment(CurNDX - XCount, False, True)
                ReleaseInstrument(SaverX_Com_StartMode.eSaverXCom_Start_NoModeChange) 'Start the Instrument

                Dim Dlg As New SaveFileDialog
                Dlg.AddExtension = True
                Dlg.DefaultExt = "SXs"
                Dlg.OverwritePrompt = True
                Dlg.Filter = "SaverX Setup files (*.SXs)|*.SXs"
                Dlg.RestoreDirectory = True

                If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If System.IO.File.Exists(Dlg.FileName) Then System.IO.File.Delete(Dlg.FileName)
                    System.IO.File.Copy(FNameDefaultSetup, Dlg.FileName)
                End If
                Dlg = Nothing


            ' Releasing in ShipMode parks the unit. ReleaseInstrument has already restarted the
            ' timer, so it is turned off again while the confirmation box is open and turned back
            ' on after it closes.
            Case "Utility_ParkInstrument"

                Dim FileResult As Integer
                FileResult = MsgBox("Are you sure you want to Park the Instrument?" & vbCrLf & " Doing so will put the instrument into sleep mode for long term storage...", vbQuestion & vbOKCancel, "Park Instrument?")
                If FileResult = vbOK Then
                    ButtonsState(False)
                    GetInstrument(True)
                    ReleaseInstrument(SaverX_Com_StartMode.eSaverXCom_Start_ShipMode)
                    Timer1.Enabled = False
                    FileResult = MsgBox("Instrument has been Parked for long term storage..." & vbCrLf & "To wake the instrument, connect to the computer and perform Check Status...", MsgBoxStyle.OkOnly, "Sleeping...")
                    Timer1.Enabled = True
                    ButtonsState(True)
                End If

            ' frmBBU gets a reference to this form through FrmTalker, and the unit items stay
            ' disabled until the utility closes.
            Case "Utility_BatteryUtility"
                Dim FileResult As Integer
                FileResult = MsgBox("Do you want to run the Battery Replacement Utility?", vbQuestion & vbOKCancel, "Battery Replacement...")
                If FileResult = vbOK Then
                    ButtonsState(False)
                    Me.Timer1.Enabled = False
                    Dim frmBBU As New frmBatteryUtil
                    Me.Timer1.Enabled = True
                    frmBBU.FrmTalker = Me
                    frmBBU.ShowDialog()
                    Me.Timer1.Enabled = True
                    ButtonsState(True)
                End If

            Case "Utility_UpdateFirmware"
                Dim f As New frmFirmwareBrowse
                f.ShowDialog()


            ' Flips Defaults.Park_After_Read, then swaps which data item is shown and the check
            ' image on this item.
            Case "Utility_Talk_ReadDataMode"
                If Not Defaults.Park_After_Read Then
                    Defaults.Park_After_Read = True
                Else
                    Defaults.Park_After_Read = False
                End If
                Display_ReadData_MenuMode()


            ' Copies netEventID into netEventCnt to mark all queued messages as seen, opens the
            ' network view modally, and hides the new-data label once the view closes.
            Case "Analysis_CellView"
                netEventCnt = netEventID
                Dim frmNCV As New frmNetworkDirectView
                frmNCV.Owner = Me
                frmNCV.ShowDialog()
                lb_CellDataIn.Visible = False

            ' FType is 1 for a name ending in .ATD in any letter case and 0 otherwise, so an .SXd
            ' file chosen through "All Data Files" opens as SaverX data.
            Case "Analysis_DirectView"
                Dim Dlg As New OpenFileDialog
                Dlg.AddExtension = True
                Dlg.FilterIndex = 1
                Dlg.Filter = "All Data Files (*.SXd,*.ATd)|*.SXd;*.ATd|SaverX Data files (*.SXd)|*.SXd|SaverAT Data files (*.ATd)|*.ATd"
                Dlg.RestoreDirectory = True

                If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim File As String = Dlg.FileName
                    Dim SXDV As New frmSXdATdDirectView
                    SXDV.FType = 0
                    If File.ToUpper.EndsWith(".ATD") Then SXDV.FType = 1
                    SXDV.FName = File
                    SXDV.ShowDialog()
                End If

            Case "Analysis_ProcessDefaults"

                Dim f As New frmAnalysisDefaults
                f.ShowDialog()

            ' Only one processing form is kept: if one is already owned by this form, it is
            ' brought to the front and the handler exits. Otherwise the chosen files go to a new
            ' non-modal processing form, and this form is disabled while it is shown.
            Case "Analysis_ProcessEvents"
                Dim f As Form
                For Each f In OwnedForms
                    If TypeOf f Is frmSXdProcessEvents Then
                        f.BringToFront()
                        Exit Sub
                    End If
                Next
                f = Nothing

                Dim Dlg As New OpenFileDialog
                Dlg.AddExtension = True
                Dlg.FilterIndex = 1
                Dlg.Filter = "All Data Files (*.SXd,*.ATd)|*.SXd;*.ATd|SaverX Data files (*.SXd)|*.SXd|SaverAT Data files (*.ATd)|*.ATd"
                If IsETC Then Dlg.Filter &= "|Test Partner 3 (*.pl3)|*.pl3"
                Dlg.RestoreDirectory = True
                Dlg.Multiselect = True

                If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim frmProcessFiles As New frmSXdProcessEvents
                    frmProcessFiles.FileNames = Dlg.FileNames
                    frmProcessFiles.Owner = Me
                    Me.Enabled = False
                    frmProcessFiles.Show()
                End If

            ' The event table opens non-modally and is owned by this form, which lets
            ' GraphRefreshAll find it among OwnedForms.
            Case "Analysis_EventTable"

                Me.Cursor = Cursors.WaitCursor
                Dim frmevent As New frmEventTable
                frmevent.DBName = FNameEventDatabase
                frmevent.Owner = Me
                frmevent.Show()
                Me.Cursor = Cursors.Default

            ' OverwritePrompt is off because picking an existing .SXe is how an existing database
            ' is selected. The choice becomes FNameEventDatabase and is passed to dbVerifyExists.
            Case "Analysis_EventDatabase"
                Dim Dlg As New SaveFileDialog
                Dlg.RestoreDirectory = True
                Dlg.InitialDirectory = PathDataStore
                Dlg.ValidateNames = True
                Dlg.OverwritePrompt = False
                Dlg.AddExtension = True
                Dlg.DefaultExt = "SXe"
                Dlg.Filter = "SaverX Data files (*.SXe)|*.SXe"
                Dim FResult As Integer
                If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FNameEventDatabase = Dlg.FileName
                    FResult = dbVerifyExists(FNameEventDatabase)
                    DBLabel1.Text = FNameEventDatabase
                End If

            ' The trip is removed only after the selection dialog returns OK and the user confirms
            ' a second prompt. The database connection is closed at the end whatever the user
            ' chose.
            Case "Utility_RemoveTrip"
                Dim db As New SaverXDataReader.SaverXEventReaderClass
                db.DBName = FNameEventDatabase
                db.OpenDatabase(FNameEventDatabase)
                db.db_Verifty_DBInfo_Version()

                Dim frmSel As New frmEventDBTripSel
                frmSel.DB = db
                frmSel.DBName = FNameEventDatabase
                frmSel.ShowDialog()
                If frmSel.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim Dlg As DialogResult
                    Dlg = MsgBox("The currently selected trip and events will be permanently removed from the database, are you sure?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question)
                    If Dlg = Windows.Forms.DialogResult.OK Then
                        Me.Cursor = Cursors.WaitCursor
                        db.db_RemoveTrip(frmSel.EventMasterID)
                        Me.Cursor = Cursors.Default
                        Dlg = MsgBox("Trip Removed...")
                    End If
                End If
                db.dbCon_Close()


            ' GetInstrumentCertificate writes the unit's certificate to tmpCerti.pdf in
            ' PathDefaultStore and returns True on success. The unit is released with no mode
            ' change before the save dialog opens, and the temporary file is copied, not moved.
            Case "Utility_Certi"
                Dim Data_Attachment() As Byte = New Byte() {0}
                Dim RtnStatus As Boolean
                Dim tmpCertiFile As String = PathDefaultStore & "tmpCerti.pdf"
                RtnStatus = False
                Me.Cursor = Cursors.WaitCursor
                GetInstrument(False)
                RtnStatus = GetInstrumentCertificate(CurNDX - XCount, tmpCertiFile)
                ReleaseInstrument(SaverX_Com_StartMode.eSaverXCom_Start_NoModeChange) 'Start the Instrument
                Me.Cursor = Cursors.Default
                If RtnStatus Then
                    Dim Dlg As New SaveFileDialog
                    Dlg.InitialDirectory = PathDataStore
                    Dlg.AddExtension = True
                    Dlg.DefaultExt = "pdf"
                    Dlg.OverwritePrompt = True
                    Dlg.Filter = "SaverAT/AM Certificate (*.pdf)|*.pdf"
                    Dlg.RestoreDirectory = True
                    If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                        If System.IO.File.Exists(Dlg.FileName) Then System.IO.File.Delete(Dlg.FileName)
                        System.IO.File.Copy(tmpCertiFile, Dlg.FileName)
                    End If
                    Dlg = Nothing
                Else
                    MsgBox("Certificate Reading Error")
                End If
            ' Needs blk4good.hex in PathDefaultStore and accepts it only when it is exactly &H4200
            ' bytes long. The unit is pulse-reset, and after a 500 ms pause the block is written
            ' with SaverX_Com_FlashWrite8000, but only when the reset returned non-zero. This path
            ' calls neither GetInstrument nor ReleaseInstrument, so the poll timer keeps running.
            Case "Utility_IDRepair"

                If Not System.IO.File.Exists(PathDefaultStore & "blk4good.hex") Then
                    MsgBox("blk4good.hex file is not exist")
                    Exit Sub
                End If


                Dim BlockA As Byte()
                BlockA = System.IO.File.ReadAllBytes(PathDefaultStore & "blk4good.hex")
                Dim Size As Integer
                Size = BlockA.Length
                If Size <> &H4200 Then
                    MsgBox("Not Original Data File")
                    Exit Sub
                End If
                Dim retstatus As Integer
                retstatus = -1
                retstatus = S.SaverX_Com_PulseReset()
                System.Threading.Thread.Sleep(500)

                If retstatus <> 0 Then
                    retstatus = S.SaverX_Com_FlashWrite8000(BlockA)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Select Case on a Boolean: Case Is = False catches False, and Case EnabledChange, which is
    ''' always True, catches True. False shows the plain data item with check image 0; True shows
    ''' the park variant with image 1.
    ''' </summary>
    Private Sub Display_ReadData_MenuMode()
        Dim EnabledChange As Boolean = True
        Select Case Defaults.Park_After_Read
            Case Is = False

                ExplorerBar1.Groups("Group_Talk").Items.Item("TalkToInstrument_DataSave").Visible = True
                ExplorerBar1.Groups("Group_Talk").Items.Item("TalkToInstrument_DataSave_Park").Visible = False
                ExplorerBar1.Groups("Group_Utility").Items.Item("Utility_Talk_ReadDataMode").Image = CheckImages.Images.Item(0)

            Case EnabledChange
                ExplorerBar1.Groups("Group_Talk").Items.Item("TalkToInstrument_DataSave").Visible = False
                ExplorerBar1.Groups("Group_Talk").Items.Item("TalkToInstrument_DataSave_Park").Visible = True
                ExplorerBar1.Groups("Group_Utility").Items.Item("Utility_Talk_ReadDataMode").Image = CheckImages.Images.Item(1)

        End Select
    End Sub

    ''' <summary>
    ''' For each event table owned by this form, rescales its graphs, reloads its quick HUD and
    ''' enables its timers. It then enables the timer of each viewer, quick history and PSD summary
    ''' form owned by that table.
    ''' </summary>
    Public Sub GraphRefreshAll()
        Dim f As Form
        For Each f In OwnedForms
            If TypeOf f Is frmEventTable Then
                DirectCast(f, frmEventTable).Graph_Scales()
                DirectCast(f, frmEventTable).Timer1.Enabled = True
                DirectCast(f, frmEventTable).LoadQHUD(False, False)
                DirectCast(f, frmEventTable).TimerTable.Enabled = True

                Dim g As Form

                For Each g In DirectCast(f, frmEventTable).OwnedForms
                    If TypeOf g Is frmEventViewer Then

                        DirectCast(g, frmEventViewer).Timer1.Enabled = True
                    End If

                    If TypeOf g Is frmQuickHistory Then

                        DirectCast(g, frmQuickHistory).Timer1.Enabled = True
                    End If
                    If TypeOf g Is frmSummaryPSD Then

                        DirectCast(g, frmSummaryPSD).Timer1.Enabled = True
                    End If
                Next

            End If
        Next
    End Sub
    ''' <summary>
    ''' With a unit attached, connects to the index on the track bar, reads its status, name and
    ''' calibration date, points Label2 and the combo at the unit, and colours Label5 by calibration
    ''' age. With none attached, it resets IStatus and shows the combo so a generic type can be
    ''' chosen. In both cases it finishes by setting the visibility of the photo, GPS, certificate,
    ''' firmware, park and read-data items from ComboBox1.SelectedValue.
    ''' </summary>
    Public Sub DisplayCurrentIName()
        Dim RtnStatus As Integer
        Dim CertiDate As Date
        Dim CalTime() As Integer
        Dim NoStatus As Boolean

        If InstrumentCount > 0 Then
            Dim namedesc As String
            Dim unused As Single
            Dim unused_int1 As Integer

            NoStatus = False

            CurNDX = TrackBar1.Value

            Try
                Cursor = Cursors.WaitCursor

                Dim InCnt_XW As Integer = 0
                RtnStatus = S.SaverX_Unit_Connect(CurNDX, InCnt_XW)

                ' A status of 0 makes 1 / 0 a Double infinity, and converting that to Integer
                ' throws OverflowException, which sends control to the Catch. Any other status
                ' just leaves a rounded quotient in RtnStatus, e.g. 1 gives 1.
                RtnStatus = 1 / RtnStatus ' Dividing Value By Zero Exception...
                ' Here InCnt_XW, returned by the connect call, plays the role of XCount: an index
                ' at or above it is an AT/AM unit.
                If CurNDX >= InCnt_XW Then
                    NoStatus = True
                    RtnStatus = S.SaverX_Com_GetStatus_AT(IStatus)
                    RtnStatus = 1 / RtnStatus ' Dividing Value By Zero Exception...
                    namedesc = ""
                    S.InstrumentTypeDetails(IStatus.InstrumentType, unused, namedesc, unused_int1)


                    RtnStatus = S.SaverX_Communications_AT(3, False)

                    RtnStatus = 1 / RtnStatus ' Dividing Value By Zero Exception...
                    Label2.Text = namedesc & " " & IStatus.InstrumentID
                    S.SaverX_Com_GetCalDate_AT(CertiDate)
                Else
                    RtnStatus = S.SaverX_Com_GetStatus(IStatus)
                    If Not RtnStatus Then
                        MsgBox("Problem Retrieving Status and ID - Re-Connect USB cable / Replace Batteries")
                        ExplorerBar1.Groups("Group_Utility").Items("Utility_IDRepair").Visible = True
                    End If

                    namedesc = ""
                    S.InstrumentTypeDetails(IStatus.InstrumentType, unused, namedesc, unused_int1)
                    RtnStatus = S.SaverX_Communications(3)
                    If Not RtnStatus Then
                        MsgBox("Problem Communicating with Saver - Re-Connect USB cable / Replace Batteries")
                        ExplorerBar1.Groups("Group_Utility").Items("Utility_IDRepair").Visible = True
                    End If

                    Label2.Text = namedesc & " " & IStatus.InstrumentID
                    ReDim CalTime(0)
                    S.SaverX_Com_GetCalInfo(CertiDate, CalTime)
                End If

                ' Once a unit is connected, the combo is hidden and set to the unit's type, so
                ' later handlers that read ComboBox1.SelectedValue act on the real unit type.
                Label4.Visible = False : ComboBox1.Visible = False
                ComboBox1.SelectedValue = IStatus.InstrumentType


                ' Only the four listed SaverX types show the battery utility; AT and AM also hide
                ' the ID repair item.
                Select Case IStatus.InstrumentType

                    Case SaverX_InstrumentType.eSaverXUnit9X30, SaverX_InstrumentType.eSaverXUnit3X90, SaverX_InstrumentType.eSaverXUnit_3X90_ExtendedRange, SaverX_InstrumentType.eSaverXUnit3D15
                        ExplorerBar1.Groups("Group_Utility").Items("Utility_BatteryUtility").Visible = True

                    Case SaverX_InstrumentType.eSaverAT, SaverX_InstrumentType.eSaverAM

                        ExplorerBar1.Groups("Group_Utility").Items("Utility_BatteryUtility").Visible = False
                        ExplorerBar1.Groups("Group_Utility").Items("Utility_IDRepair").Visible = False
                    Case Else
                        ExplorerBar1.Groups("Group_Utility").Items("Utility_BatteryUtility").Visible = False
                End Select


                Dim CertiDueDate As Date
                Dim CautionDueDate As Date
                ' Calibration is due 15 months after CertiDate, and a caution starts 30 days
                ' before that. A unit calibrated 14 months and 10 days ago is past the caution
                ' date but not the due date, so Label5 turns beige at 8 point; past 15 months it
                ' turns yellow.
                CertiDueDate = DateAdd(DateInterval.Month, 15, CertiDate)
                CautionDueDate = DateAdd(DateInterval.Day, -30, CertiDueDate)
                If Now.Date > CertiDueDate Then
                    Label5.BackColor = Color.Yellow
                    Label5.Font = New Font("Arial", 8, FontStyle.Regular)
                ElseIf Now.Date > CautionDueDate Then
                    Label5.BackColor = Color.Beige
                    Label5.Font = New Font("Arial", 8, FontStyle.Regular)
                Else
                    Label5.BackColor = Color.Transparent
                    Label5.Font = New Font("Arial", 7, FontStyle.Regular)
                End If
                Label5.Visible = True
                Label5.Text = "Last Calibration Date: " & CertiDate.ToShortDateString


                Cursor = Cursors.Default
            Catch ex As Exception
                Beep()
                If NoStatus Then
                    Label2.Text = "Problem Retrieving and Processing Status Information"
                Else
                    Label2.Text = "Problem Retrieving ID - Re-Connect USB cable / Replace Batteries"
                    ExplorerBar1.Groups("Group_Utility").Items("Utility_IDRepair").Visible = True
                End If

                Cursor = Cursors.Default
            End Try


        Else
            ' With no unit, IStatus is reset to an empty status so nothing from the last unit
            ' remains, and the combo is shown so the user can pick the target type.
            IStatus = New SaverXHardware.SaverXCom.SaverX_Type_Status
            Label2.Text = "NONE Selected - Generic"
            Label5.Visible = False
            Label4.Visible = True : ComboBox1.Visible = True
            ExplorerBar1.Groups("Group_Utility").Items("Utility_BatteryUtility").Visible = False
            ExplorerBar1.Groups("Group_Utility").Items("Utility_IDRepair").Visible = False
        End If

        ' The two MedUnit types hide both photo items; every other type shows them.
        Dim VisibleState As Boolean = True
        If ComboBox1.SelectedValue = SaverX_InstrumentType.eSaverXMedUnitPlus Or ComboBox1.SelectedValue = SaverX_InstrumentType.eSaverXMedUnit Then VisibleState = False
        ExplorerBar1.Groups("Group_Setup").Items("Setup_TripPhotos").Visible = VisibleState
        ExplorerBar1.Groups("Group_Talk").Items("TalkToInstrument_AttachPhoto").Visible = VisibleState

        ' VisibleState is True only for AT when the GPS item is set, and then also for AM when the
        ' certificate item is set. So for AT or AM the firmware, park and read-data items are
        ' hidden, and for any other type they are shown, overriding what Load set for the
        ' read-data item.
        VisibleState = False
        If ComboBox1.SelectedValue = SaverXHardware.SaverXCom.SaverX_InstrumentType.eSaverAT Then VisibleState = True
        ExplorerBar1.Groups("Group_Setup").Items("Setup_CellnGPS").Visible = VisibleState
        If ComboBox1.SelectedValue = SaverXHardware.SaverXCom.SaverX_InstrumentType.eSaverAM Then VisibleState = True
        ExplorerBar1.Groups("Group_Utility").Items("Utility_Certi").Visible = VisibleState

        ExplorerBar1.Groups("Group_Utility").Items("Utility_UpdateFirmware").Visible = Not VisibleState 'only one will be on
        ExplorerBar1.Groups("Group_Utility").Items("Utility_ParkInstrument").Visible = Not VisibleState
        ExplorerBar1.Groups("Group_Utility").Items("Utility_Talk_ReadDataMode").Visible = Not VisibleState


    End Sub
    ''' <summary>
    ''' Must run before any driver command on the selected unit. It stops polling, disables the unit
    ''' items, connects to CurNDX and refreshes XCount from the connect call. With WithStop it also
    ''' stops the unit's run, through the AT call when CurNDX is at or above the new count.
    ''' ReleaseInstrument undoes the timer and item changes.
    ''' </summary>
    Public Sub GetInstrument(ByVal WithStop As Boolean)
        Timer1.Enabled = False
        ButtonsState(False)
        Dim InCnt_XW As Integer = 0
        Dim RtnStatus As Integer
        RtnStatus = S.SaverX_Unit_Connect(CurNDX, InCnt_XW)
        XCount = InCnt_XW
        If WithStop Then 'stop the Instrument
            If CurNDX >= InCnt_XW Then
                RtnStatus = S.SaverX_Com_Run_StartStop_AT(SaverX_Run.eSaverX_Run_Stop_Comm)
            Else
                RtnStatus = S.SaverX_Com_Run_StartStop(SaverX_Run.eSaverX_Run_Stop_Comm)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends communication with the selected unit in the given start mode. It uses the AT call,
    ''' which receives skip, when CurNDX is at or above XCount; the plain call does not take skip.
    ''' Exceptions are shown, and the timer and items are turned back on in every case.
    ''' </summary>
    Public Sub ReleaseInstrument(ByVal RunType As SaverXHardware.SaverXCom.SaverX_Com_StartMode, Optional skip As Boolean = False)
        Dim RtnStatus As Integer
        Try

            If CurNDX >= XCount Then
                RtnStatus = S.SaverX_Communications_AT(RunType, skip)
            Else
                RtnStatus = S.SaverX_Communications(RunType)
            End If
        Catch
            MsgBox("Having Trouble closing Instrument Com..." & vbCrLf & Err.Description)
        End Try
        Timer1.Enabled = True
        ButtonsState(True)
    End Sub
    ''' <summary>
    ''' Handler attached to S.Sdll.networkMsgReceived. Messages whose error code is not OK are
    ''' dropped; the others replace Sdata and go to msgProcess.
    ''' </summary>
    Public Sub OnNetworkMsg(ByVal sender As Object, ByVal e As SaverAPI.SaverATAMRxMsgEventArgs)

        If e.GetError.errorCode = SaverAPI.SaverError.OK Then

            Sdata = e.GetRxMsg

            msgProcess()
        End If
    End Sub
    ''' <summary>
    ''' Saves the message to its hourly file, then numbers it with the next netEventID and stores it
    ''' in netEvents under that key. Because the ID only grows after Load resets it to 0, keys do
    ''' not repeat within a session. A failure caught inside SaveSignaltoFile's Try is only shown
    ''' there, and the event is still queued.
    ''' </summary>
    Private Sub msgProcess()
        SaveSignaltoFile(Sdata)
        netEventID = netEventID + 1
        netEvents.Add(netEventID, Sdata)
    End Sub

    ''' <summary>
    ''' Compares the serial in Sdata against S.SetupMonitoredUnits after trimming both. An empty
    ''' list counts every unit as monitored. For example, the list {" A1 "} matches serial "A1",
    ''' while the list {"B2"} does not.
    ''' </summary>
    Private Function isUnitMonitored() As Boolean
        If S.SetupMonitoredUnits.Count > 0 Then
            Dim iCount As Integer
            For iCount = 0 To S.SetupMonitoredUnits.Count - 1
                If Sdata.DeviceInformation.SerialNumber.Trim = S.SetupMonitoredUnits(iCount).Trim Then Return True
            Next
            Return False
        End If

        Return True
    End Function


    'Format Collect JSON Header and Events list from RxData 
    Private Sub SaveSignaltoFile_0(ByRef data As SaverAPI.SaverATSaverAMDeviceData)
        ' Writes the message into PathDataStore as <serial>_<UTC hour stamp>.ATd and merges it
        ' with that file's existing events, without the per-serial folder handling done by
        ' SaveSignaltoFile.
        Dim FileName As String
        If Not IsSinglePathPart(data.DeviceInformation.SerialNumber) Then Exit Sub
        FileName = PathDataStore & data.DeviceInformation.SerialNumber & "_" & data.DeviceConfiguration.Time.Value.ToUniversalTime.ToString("yyyy-MM-ddTHH") & ".ATd"

        Dim TmpJson As String = ""
        Dim EventJson As String = ""

        HeaderString(data, TmpJson)

        Try

            ' When the hour file exists, its events are re-serialized one at a time, each followed
            ' by a comma, inside a "SignalEvents": [ opened here. The new events array then has
            ' its leading [ removed, so its items and its closing ] finish the same array. For
            ' example, 2 old events and 1 new one give [old1, old2, new1]. The header always comes
            ' from the new message.
            If System.IO.File.Exists(FileName) Then

                Dim json As String = ""
                Dim settingsJson As New Newtonsoft.Json.JsonSerializerSettings
                settingsJson.NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore
                json = System.IO.File.ReadAllText(FileName)
                Dim olddata = Newtonsoft.Json.JsonConvert.DeserializeObject(Of SaverAPI.SaverATSaverAMDeviceData)(json, settingsJson)

                TmpJson &= "," & vbCrLf
                TmpJson &= """SignalEvents"": [" & vbCrLf

                Dim Idx As Integer
                For Idx = 0 To olddata.SignalEvents.Length - 1
                    EventJson = Newtonsoft.Json.JsonConvert.SerializeObject(olddata.SignalEvents(Idx), Newtonsoft.Json.Formatting.Indented)
                    TmpJson &= EventJson
                    TmpJson &= "," & vbCrLf
                Next

                EventJson = Newtonsoft.Json.JsonConvert.SerializeObject(data.SignalEvents, Newtonsoft.Json.Formatting.Indented)
                EventJson = EventJson.Remove(0, 1)
                TmpJson &= EventJson

            Else

                ' EventString
                EventJson = Newtonsoft.Json.JsonConvert.SerializeObject(data.SignalEvents, Newtonsoft.Json.Formatting.Indented)
                TmpJson &= "," & vbCrLf
                TmpJson &= """SignalEvents"": " & EventJson

            End If
            TmpJson &= vbCrLf & "}"
            System.IO.File.WriteAllText(FileName, TmpJson)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends an opening brace and the DeviceInformation, DeviceCalibration and
    ''' DeviceConfiguration properties to str, leaving the object open; callers add SignalEvents and
    ''' the closing brace.
    ''' </summary>
    Private Sub HeaderString(ByRef data As SaverAPI.SaverATSaverAMDeviceData, ByRef str As String)
        Dim TmpJson As String = ""

        ' HeadString
        TmpJson = Newtonsoft.Json.JsonConvert.SerializeObject(data.DeviceInformation, Newtonsoft.Json.Formatting.Indented)
        str &= "{" & vbCrLf
        str &= """DeviceInformation"": " & TmpJson
        TmpJson = Newtonsoft.Json.JsonConvert.SerializeObject(data.DeviceCalibration, Newtonsoft.Json.Formatting.Indented)
        str &= "," & vbCrLf
        str &= """DeviceCalibration"": " & TmpJson
        TmpJson = Newtonsoft.Json.JsonConvert.SerializeObject(data.DeviceConfiguration, Newtonsoft.Json.Formatting.Indented)
        str &= "," & vbCrLf
        str &= """DeviceConfiguration"": " & TmpJson
    End Sub

    ''' <summary>
    ''' Appends SignalEvents as a property to str, taking the events from the Sdata field rather
    ''' than from the data argument.
    ''' </summary>
    Private Sub SignalEventString(ByRef data As SaverAPI.SaverATSaverAMDeviceData, ByRef str As String)
        Dim TmpJson As String = ""
        ' EventString
        TmpJson = Newtonsoft.Json.JsonConvert.SerializeObject(Sdata.SignalEvents, Newtonsoft.Json.Formatting.Indented)
        str &= "," & vbCrLf
        str &= """SignalEvents"": " & TmpJson
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

    End Sub


    ''' <summary>
    ''' Does the same as the cell view item: marks queued messages as seen, opens the network view
    ''' modally and hides the label afterwards.
    ''' </summary>
    Private Sub lb_CellDataIn_DoubleClick(sender As Object, e As EventArgs) Handles lb_CellDataIn.DoubleClick
        netEventCnt = netEventID
        Dim frmNCV As New frmNetworkDirectView
        frmNCV.Owner = Me
        frmNCV.ShowDialog()
        lb_CellDataIn.Visible = False
    End Sub

    ''' <summary>
    ''' Files each network message by device serial. The serial must pass IsSinglePathPart because
    ''' it becomes both a folder name and part of a file name. Earlier hour files for the serial are
    ''' moved into PathDataStore\&lt;serial&gt;, then the current hour file is rewritten with the
    ''' new header and the old plus new events.
    ''' </summary>
    Private Sub SaveSignaltoFile(ByRef data As SaverAPI.SaverATSaverAMDeviceData)


        Dim JsonA As String = ""
        Dim Json As String = ""

        Dim id As String = data.DeviceInformation.SerialNumber
        If Not IsSinglePathPart(id) Then Exit Sub
        Dim DeviceDir As String = PathDataStore & id
        ' There is one file per serial per hour stamp, named "<serial>_<yyyy-MM-ddTHH>.ATd"
        ' directly in PathDataStore. DeviceConfiguration.Time must have a value, because .Value on
        ' an empty Nullable throws and this line sits outside the Try.
        Dim FileName As String = DeviceDir & "_" & data.DeviceConfiguration.Time.Value.ToUniversalTime.ToString("yyyy-MM-ddTHH") & ".ATd"

        Dim FoundFile As String

        If Not System.IO.Directory.Exists(DeviceDir) Then
            System.IO.Directory.CreateDirectory(DeviceDir)
        End If
        ' copy back to device folder and remove 
        If My.Computer.FileSystem.DirectoryExists(PathDataStore) Then
            ' Every ATd in PathDataStore whose name starts with this serial and "_", other than the
            ' current hour's file, is moved into the serial's folder. Only the file being appended
            ' stays at top level. Substring(PathDataStore.Length) needs GetFiles to return paths
            ' that begin with PathDataStore exactly, so PathDataStore must end in a separator.
            For Each FoundFile In My.Computer.FileSystem.GetFiles(PathDataStore, FileIO.SearchOption.SearchTopLevelOnly, id & "_*")
                If FoundFile <> FileName And FoundFile.EndsWith("ATd") Then
                    ' With serial AB12, a top-level AB12_<earlier hour>.ATd is copied, overwriting
                    ' any existing file, to PathDataStore\AB12\AB12_<earlier hour>.ATd and then
                    ' deleted, while AB12_<current hour>.ATd stays where it is.
                    System.IO.File.Copy(FoundFile, DeviceDir & "\" & FoundFile.Substring(PathDataStore.Length), True)
                    ' remove ATd
                    System.IO.File.Delete(FoundFile)
                End If
            Next
        End If

        HeaderString(data, JsonA)

        Try
            ' Old events are written out one at a time with trailing commas inside an array opened
            ' here, and the new array, minus its leading [, closes it, so the file holds a single
            ' JSON object.
            If System.IO.File.Exists(FileName) Then

                Json = ""
                Dim settingsJson As New Newtonsoft.Json.JsonSerializerSettings
                settingsJson.NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore
                Json = System.IO.File.ReadAllText(FileName)
                Dim olddata = Newtonsoft.Json.JsonConvert.DeserializeObject(Of SaverAPI.SaverATSaverAMDeviceData)(Json, settingsJson)
                ' add ATd header
                JsonA &= "," & vbCrLf
                JsonA &= """SignalEvents"": [" & vbCrLf

                Dim Idx As Integer
                For Idx = 0 To olddata.SignalEvents.Length - 1
                    Json = Newtonsoft.Json.JsonConvert.SerializeObject(olddata.SignalEvents(Idx), Newtonsoft.Json.Formatting.Indented)
                    JsonA &= Json
                    JsonA &= "," & vbCrLf
                Next

                Json = Newtonsoft.Json.JsonConvert.SerializeObject(data.SignalEvents, Newtonsoft.Json.Formatting.Indented)
                ' Remove(0, 1) drops the [ that SerializeObject puts first, so the new events
                ' continue the array already opened above.
                Json = Json.Remove(0, 1)
                JsonA &= Json

            Else
                Json = Newtonsoft.Json.JsonConvert.SerializeObject(data.SignalEvents, Newtonsoft.Json.Formatting.Indented)
                JsonA &= "," & vbCrLf
                JsonA &= """SignalEvents"": " & Json
            End If
            JsonA &= vbCrLf & "}"


            System.IO.File.WriteAllText(FileName, JsonA)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Null is treated as empty. A non-empty name made only of dots, such as . or .., is rejected.
    ''' Otherwise the name passes only if it contains no character from GetInvalidFileNameChars,
    ''' which includes the path separators, so "AB12" passes and "AB/12" fails.
    ''' </summary>
    Private Function IsSinglePathPart(ByVal name As String) As Boolean
        Dim n As String = If(name, "")
        If n.Length > 0 AndAlso n.Trim("."c).Length = 0 Then Return False
        Return n.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) < 0
    End Function

    ''' <summary>
    ''' Double-clicking the name label shows the ID repair item, unless the combo's text is SAVER AT
    ''' or SAVER AM.
    ''' </summary>
    Private Sub Label2_DoubleClick(sender As Object, e As EventArgs) Handles Label2.DoubleClick
        Dim v As String = ComboBox1.Text
        Select Case v
            Case Is = "SAVER AT"
            Case Is = "SAVER AM"
            Case Else
                ExplorerBar1.Groups("Group_Utility").Items("Utility_IDRepair").Visible = True
        End Select

    End Sub

End Class
