' A dialog that lists the chosen input files in a tree, runs their import on a background thread
' and mirrors progress onto two progress bars, a label and a trace graph. Load builds the tree
' from each file's decoded header and sets the graph's Y scale, then OK hands FileNames to P and
' starts P.Compute on thread T. Each StatusUpdate raised on T is marshalled onto the UI thread
' with Invoke, where the worker copies P's counters, redraws the traces, scrolls the tree and
' closes the form once P.Status reaches 3 or -1. Cancel sets P.CancelMe, waits for T while pumping
' messages, then removes P's trip from the event database.
Imports System.IO
Imports SaverXDataReader
Imports SaverAPI.SolmeTorWinDllClass
Imports UDataClass
Imports JaldeTro
Imports System.Threading.Thread
Public Class frmSXdProcessEvents
    ''' <summary>
    ''' Must be set before the form loads, because DisplayTree reads FileNames.Length; a file's
    ''' index here is also its top-level node index in StatusTree and the value compared with P.FN.
    ''' </summary>
    Public FileNames() As String
    Dim Reader As SaverXDataReader.SaverXDataReaderClass
    Public Status As Integer 'what is what
    '-1 = Cancelled                 SXd's could not be processed.
    '0 = Not Started GUI is showing SXd provided by TripMaster, ready to ask for events in this file.
    '1 = Busy Getting Events        SXd, we are in the process of getting Events from SXd
    '2 = Busy Writing to DB         SXd, we are busy putting add store events in DB
    '3 = Done                       SXd's have been processed 
    Private FormIsLoaded As Boolean = False
    ''' <summary>
    ''' Replaced by P.UDe on every status update, so this initial instance is only a placeholder
    ''' until the first update arrives.
    ''' </summary>
    Dim UDe As New UData
    Dim UDhead As DataHeader
    ''' <summary>
    ''' Img1, Img2 and ISet are filled by DecodeSXD and DecodeATD; each decoded file overwrites what
    ''' the previous one left.
    ''' </summary>
    Dim Img1(0) As Byte
    Dim Img2(0) As Byte
    Dim ISet() As Byte
    ''' <summary>
    ''' Bmp is the off-screen image that Graph_Paint copies to PictureBox1; G and Rect are handed to
    ''' GraphInitBmp in Load and reused by every redraw.
    ''' </summary>
    Dim Bmp As Bitmap
    Dim UG As UGraph
    Dim G As Graphics
    Dim Rect As RectangleF
    Dim GS As GraphScale
    ''' <summary>
    ''' WithEvents is what lets P_StatusUpdate handle P.StatusUpdate.
    ''' </summary>
    Dim WithEvents P As New Analysis_ProcessEvents
    ''' <summary>
    ''' Nothing until OK starts the import; set back to Nothing when the import finishes or is
    ''' cancelled.
    ''' </summary>
    Dim T As Threading.Thread
    Public EventMasterID As Integer
    Dim EventNdx As Integer

    Dim EventCount As Integer

    ''' <summary>
    ''' The tree is built before the graph is set up; both read only FileNames and S, so the graph
    ''' steps do not depend on the tree.
    ''' </summary>
    Private Sub frmProcessEvents_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DisplayTree()

        'GRAPHINIT
        UG = New UGraph
        Bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        GraphInitBmp(UG, True, Bmp, G, Rect)
        Dim YF As Single
        Dim YF2 As Single
        Dim Divs As Integer

        ' The Y axis is symmetric about zero: YF = 100 gives a range of -100 to 100.
        YF = S.SetupChans(0).FullScaleRange
        YF2 = S.SetupChans(0).FullScaleRange * -1
        GS.Ymax = YF
        GS.Ymin = YF2
        ' Worked example: YF = 100 keeps 5 divisions, so GridYperDiv = 20 and GridYDiv = 10; YF =
        ' 20 switches to 4, giving 5 per division and 8 grid divisions across -20 to 20.
        Divs = 5
        Select Case YF
            Case 20.0, 200.0
                Divs = 4
        End Select
        UG.Properties.GridYperDiv = YF / Divs
        UG.Properties.GridPDiv = Divs
        UG.Properties.GridYDiv = Divs * 2

        '*********help********
        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/Analysis_ProcessSXd.htm")
        FormIsLoaded = True
    End Sub


    ''' <summary>
    ''' Runs together with frmSXdProcessEvents_Closing, since both handle FormClosing; the
    ''' completion message appears only when IsBELMEZA is 1 and P finished with Status 3, so a
    ''' cancelled or early close shows nothing.
    ''' </summary>
    Private Sub frmSXdProcessEvents_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If IsBELMEZA = 1 Then
            If P.Status = 3 Then
                MsgBox("Process Complete")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds one top-level node per file in FileNames order and then the database node;
    ''' P_StatusUpdate_Worker looks nodes up by file index, so that lookup relies on each file
    ''' adding exactly one node.
    ''' </summary>
    Private Sub DisplayTree()
        Dim DExp As SaverXDataReader.SaverXDataReaderClass.Instrument_Details
        Dim SignalMemoryPartition As Integer '->Number of events allocated to the signal memory partition.
        Dim TimerMemoryPartition As Integer '->Number of events allocated to the timer memory partition.

        DExp = New SaverXDataReader.SaverXDataReaderClass.Instrument_Details
        Dim node As TreeNode = Nothing
        Dim tnode2 As TreeNode = Nothing
        Dim FNName As String = ""
        For I As Integer = 0 To FileNames.Length - 1
            FNName = FileNames(I)
            ' Counts the files listed here; P_StatusUpdate_Worker ignores any P.FN at or above
            ' this count.
            FNcnt += 1
            Select Case Path.GetExtension(FNName).ToLower
                Case ".sxd"
                    ' DExp and the two partition counts come back from the decoder, while the Trip
                    ' Text lines below are read from S.TripText immediately afterwards.
                    DecodeSXD(FNName, DExp, SignalMemoryPartition, TimerMemoryPartition, ISet, Img1, Img2)

                    Dim PCPL_Threshold As Single
                    Dim InstrumentType As String = ""
                    Dim InstrumentInterfaceType As Integer
                    ' Only InstrumentType is used for display; the threshold and interface type
                    ' returned alongside it are discarded.
                    S.InstrumentTypeDetails(DExp.UnitType, PCPL_Threshold, InstrumentType, InstrumentInterfaceType)

                    node = StatusTree.Nodes.Add("SXd")
                    node.Nodes.Add("FileName: " & FNName)
                    node.Nodes.Add("Instrument Type: " & InstrumentType)
                    node.Nodes.Add("Instrument ID: " & DExp.UnitID)
                    node.Nodes.Add("Instrument Firmware Rev: " & DExp.FirmwareRev)
                    node.Nodes.Add("Instrument Boot Code Rev: " & DExp.BootCodeRev)
                    node.Nodes.Add("Instrument Hardware Rev: " & DExp.HardwareRev)
                    node.Nodes.Add("Signal Memory Partition: " & SignalMemoryPartition & " events")
                    node.Nodes.Add("Timer Memory Partition: " & TimerMemoryPartition & " events")
                    tnode2 = node.Nodes.Add("Trip Text: ")
                    tnode2.Nodes.Add("Ship To: " & S.TripText.ShipTo)
                    tnode2.Nodes.Add("Ship From: " & S.TripText.ShipFrom)
                    tnode2.Nodes.Add("Ship Via: " & S.TripText.ShipVia)
                    tnode2.Nodes.Add("Project ID: " & S.TripText.ProjectID)
                    tnode2.Nodes.Add("Trip ID: " & S.TripText.TripID)
                    tnode2.Nodes.Add("Country: " & S.TripText.Country)
                    tnode2.Nodes.Add("Region: " & S.TripText.Region)
                    tnode2.Nodes.Add("Transport Type: " & S.TripText.TransportType)
                    tnode2.Nodes.Add("Loading Type: " & S.TripText.LoadingType)
                    tnode2.Nodes.Add("Cargo Description: " & S.TripText.CargoDescription)
                    tnode2.Nodes.Add("Notes: " & S.TripText.Notes)
                    tnode2.Nodes.Add("Message: " & S.TripText.Message)
                    ' Example: ImageFile1 set and ImageFile2 empty gives NumberImages = 1 and the
                    ' text "1 Photos"; both empty leaves "None".
                    Dim NumberImages As Integer = 0
                    Dim PhotoDescriptor As String = "None"
                    If S.TripText.ImageFile1 <> "" Then
                        NumberImages += 1
                    End If
                    If S.TripText.ImageFile2 <> "" Then
                        NumberImages += 1
                    End If
                    If NumberImages > 0 Then
                        PhotoDescriptor = NumberImages.ToString & " Photos"
                    End If
                    node.Nodes.Add("Picture Attachments: " & PhotoDescriptor)
                Case ".pl3"
                    Dim PL3_TestID As String = ""
                    Dim PL3_TestNotes As String = ""
                    DecodePL3(FNName, PL3_TestID, PL3_TestNotes)
                    node = StatusTree.Nodes.Add("PL3")
                    node.Nodes.Add("FileName: " & FNName)
                    node.Nodes.Add("Instrument Type: Test Partner")
                    tnode2 = node.Nodes.Add("Test ID: " & PL3_TestID)
                    tnode2.Nodes.Add("Notes: " & PL3_TestNotes)
                Case ".txt"
                    node = StatusTree.Nodes.Add("TXT")
                    node.Nodes.Add("FileName: " & FNName)
                    node.Nodes.Add("Instrument Type: Text - Tab Delimited - Time X Y Z")
                ' Same node layout as ".txt" but labelled with the nine-column layout;
                ' P_StatusUpdate_Worker has no case for this extension, so the tree is not
                ' scrolled to it.
                Case ".txtraw"
                    node = StatusTree.Nodes.Add("TXT")
                    node.Nodes.Add("FileName: " & FNName)
                    node.Nodes.Add("Instrument Type: Text - Tab Delimited - Time X1 Y1 Z1 X2 Y2 Z2 X3 Y3 Z3")
                Case ".csv"
                    node = StatusTree.Nodes.Add("CSV")
                    node.Nodes.Add("FileName: " & FNName)
                    node.Nodes.Add("Instrument Type: Text - CSV - Time X")

                ' Builds the same child list as the ".sxd" case under an "ATd" node; the worker
                ' has no case for ".atd" either.
                Case ".atd"
                    DecodeATD(FNName, DExp, SignalMemoryPartition, TimerMemoryPartition, ISet, Img1, Img2)

                    Dim PCPL_Threshold As Single
                    Dim InstrumentType As String = ""
                    Dim InstrumentInterfaceType As Integer
                    S.InstrumentTypeDetails(DExp.UnitType, PCPL_Threshold, InstrumentType, InstrumentInterfaceType)

                    node = StatusTree.Nodes.Add("ATd")
                    node.Nodes.Add("FileName: " & FNName)
                    node.Nodes.Add("Instrument Type: " & InstrumentType)
                    node.Nodes.Add("Instrument ID: " & DExp.UnitID)
                    node.Nodes.Add("Instrument Firmware Rev: " & DExp.FirmwareRev)
                    node.Nodes.Add("Instrument Boot Code Rev: " & DExp.BootCodeRev)
                    node.Nodes.Add("Instrument Hardware Rev: " & DExp.HardwareRev)
                    node.Nodes.Add("Signal Memory Partition: " & SignalMemoryPartition & " events")
                    node.Nodes.Add("Timer Memory Partition: " & TimerMemoryPartition & " events")
                    tnode2 = node.Nodes.Add("Trip Text: ")
                    tnode2.Nodes.Add("Ship To: " & S.TripText.ShipTo)
                    tnode2.Nodes.Add("Ship From: " & S.TripText.ShipFrom)
                    tnode2.Nodes.Add("Ship Via: " & S.TripText.ShipVia)
                    tnode2.Nodes.Add("Project ID: " & S.TripText.ProjectID)
                    tnode2.Nodes.Add("Trip ID: " & S.TripText.TripID)
                    tnode2.Nodes.Add("Country: " & S.TripText.Country)
                    tnode2.Nodes.Add("Region: " & S.TripText.Region)
                    tnode2.Nodes.Add("Transport Type: " & S.TripText.TransportType)
                    tnode2.Nodes.Add("Loading Type: " & S.TripText.LoadingType)
                    tnode2.Nodes.Add("Cargo Description: " & S.TripText.CargoDescription)
                    tnode2.Nodes.Add("Notes: " & S.TripText.Notes)
                    tnode2.Nodes.Add("Message: " & S.TripText.Message)
                    Dim NumberImages As Integer = 0
                    Dim PhotoDescriptor As String = "None"
                    If S.TripText.ImageFile1 <> "" Then
                        NumberImages += 1
                    End If
                    If S.TripText.ImageFile2 <> "" Then
                        NumberImages += 1
                    End If
                    If NumberImages > 0 Then
                        PhotoDescriptor = NumberImages.ToString & " Photos"
                    End If
                    node.Nodes.Add("Picture Attachments: " & PhotoDescriptor)

            End Select
            node.Expand()
        Next I

        'add database node
        node = StatusTree.Nodes.Add("Event Database")
        node.Nodes.Add("FileName: " & FNameEventDatabase)
        node.Expand()
    End Sub

    Private Sub Graph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If FormIsLoaded Then
            e.Graphics.DrawImageUnscaled(Me.Bmp, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Disabling OK and the defaults button stops a second thread from being started or the
    ''' defaults from being changed mid-run; DialogResult stays Cancel on every path in this form.
    ''' </summary>
    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        Btn_OK.Enabled = False
        Btn_AnalysisDefaults.Enabled = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ProcessEvents()
    End Sub


    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        Cursor = Cursors.WaitCursor
        Enabled = False


        Cursor = Cursors.WaitCursor
        Enabled = False
        Dim EventReader As New SaverXDataReader.SaverXEventReaderClass
        EventReader.DBName = FNameEventDatabase

        ' Asks the running computation to stop; the wait below lets it reach that point before the
        ' trip is removed.
        P.CancelMe = True
        Btn_Cancel.Enabled = False

        'open
        EventReader.OpenDatabase(FNameEventDatabase)
        If T IsNot Nothing Then

            Try
                ' Join(0) returns at once; DoEvents keeps the UI thread pumping so a StatusUpdate
                ' blocked in Me.Invoke can still run, otherwise the worker would wait on the UI
                ' thread while the UI thread waits on the worker.
                While Not T.Join(0)
                    Application.DoEvents()
                End While
            Catch ex As Exception
                'currently watching to see if this ever happens
            End Try


        End If
        ' The worker has ended, so P holds whatever trip it had started, even one no status update reported.
        EventReader.db_RemoveTrip(P.EventMasterID)
        ' Closed only after the trip removal, so the connection opened above covers that call.
        EventReader.dbCon_Close()

        Cursor = Cursors.Default
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Enabled = True
        Me.Close()
    End Sub

    Private Sub Btn_AnalysisDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AnalysisDefaults.Click
        Dim F As New frmAnalysisDefaults
        F.Owner = Me
        F.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread via Invoke from P_StatusUpdate, so controls and UG can be touched
    ''' directly here.
    ''' </summary>
    Private Sub P_StatusUpdate_Worker()
        EventMasterID = P.EventMasterID
        EventNdx = P.EventNdx
        ' A percentage outside a bar's Minimum..Maximum raises ArgumentOutOfRangeException, which
        ' surfaces through Invoke into P_StatusUpdate's Catch.
        ProgressBar1.Value = P.PercentComplete_Signal
        ProgressBar2.Value = P.PercentComplete_Timer
        LabelEvent.Text = P.StatusMsg

        UDe = P.UDe
        If UDe Is Nothing = False Then
            If UDe.Group(0) Is Nothing = False Then
                If UDe.Group(0).DataCHCnt > 0 Then
                    Dim Ch As Integer
                    ' Channel 0 is never toggled; with DataCHCnt = 4, only series 1 to 3 are
                    ' switched, each on only when IsChOn returns nonzero.
                    For Ch = 1 To UDe.Group(0).DataCHCnt - 1
                        UG.trace.Series(Ch).OnOff = 0
                        If UDe.IsChOn(0, Ch) <> 0 Then
                            UG.trace.Series(Ch).OnOff = 1
                        End If
                    Next Ch

                    ' Background then traces are drawn through G into Bmp, and Refresh makes
                    ' Graph_Paint copy the finished image to the screen.
                    GraphTimeBackground(UG, UDe.Group(0), False, True, PictureBox1.BackColor, G, Rect, GS, True, False)
                    GraphTimeTraces(UG, UDe.Group(0), False, True, PictureBox1.BackColor, G, Rect, GS, True, False)
                    PictureBox1.Refresh()

                End If
            End If
        End If

        ' Reacts only when P moves to a new file index within the listed count; LastFN starting at
        ' -1 makes file 0 count as new.
        If LastFN <> P.FN And P.FN < FNcnt Then
            LastFN = P.FN
            Me.LabelSXd.Text = FileNames(LastFN)
            Select Case (Path.GetExtension(FileNames(LastFN))).ToLower
                Case ".sxd"
                    ' Child index 4 is the hardware revision line for ".sxd", 2 is the Test ID
                    ' node for ".pl3", and 1 is the instrument type line for ".txt" and ".csv".
                    Me.StatusTree.Nodes(LastFN).Nodes(4).EnsureVisible()
                Case ".pl3"
                    Me.StatusTree.Nodes(LastFN).Nodes(2).EnsureVisible()
                Case ".txt"
                    Me.StatusTree.Nodes(LastFN).Nodes(1).EnsureVisible()
                Case ".csv"
                    Me.StatusTree.Nodes(LastFN).Nodes(1).EnsureVisible()
            End Select
        End If

        ' Status 3 (done) or -1 (cancelled) ends the run: the thread is aborted and cleared before
        ' Close runs both FormClosing handlers and FormClosed.
        If P.Status = 3 Or P.Status = -1 Then
            If T IsNot Nothing Then
                T.Abort()
            End If
            T = Nothing
            Me.Close()
        End If
    End Sub
    Private LastFN As Integer = -1
    Private FNcnt As Integer = 0
    ''' <summary>
    ''' Raised on T; Me.Invoke blocks that thread until P_StatusUpdate_Worker returns on the UI
    ''' thread, so each update is fully shown before computation continues.
    ''' </summary>
    Private Sub P_StatusUpdate() Handles P.StatusUpdate
        Dim D As New P_StatusUpdate_Delegate(AddressOf P_StatusUpdate_Worker)

        Try
            Me.Invoke(D)
        Catch ex As Exception
            ' Any failure of Invoke, including one raised inside the worker, aborts the current
            ' thread, which is the thread that raised StatusUpdate.
            Threading.Thread.CurrentThread.Abort()

        End Try

    End Sub
    Private Delegate Sub P_StatusUpdate_Delegate()
    ''' <summary>
    ''' Imports FileNames on thread T; P_StatusUpdate reports each event and the end.
    ''' </summary>
    Private Sub ProcessEvents()
        P.FileNames = FileNames
        ' A background thread does not keep the process alive if the application exits while the
        ' import is still running.
        T = New Threading.Thread(AddressOf P.Compute)
        T.IsBackground = True
        T.Start()
    End Sub
    Private Sub frmSXdProcessEvents_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
        ' Requires the form to be shown with an Owner, because Me.Owner is dereferenced
        ' unconditionally here.
        Me.Owner.Enabled = True
    End Sub

    Private Sub frmSXdProcessEvents_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Cleared before disposal so a paint arriving during shutdown skips the disposed Bmp.
        FormIsLoaded = False
        If G IsNot Nothing Then G.Dispose()
        If Bmp IsNot Nothing Then Bmp.Dispose()
    End Sub
End Class
