' Shows a progress window for importing a list of data files into the event database. On load it
' lists each file's details in StatusTree and sets up an off-screen bitmap with a fixed Y scale.
' OK hands FileNames to an Analysis_ProcessEvents instance whose Compute method runs on background
' thread T. Each StatusUpdate it raises is marshalled onto the UI thread, which refreshes the
' progress bars, redraws the latest event's traces and scrolls the tree to the current file, then
' closes the form once status reaches 3 or -1. Cancel flags the worker to stop, waits for it, then
' deletes the trip with the last reported EventMasterID.
Option Strict Off
Option Explicit On

Imports SaverXDataReader
Imports UDataClass
Imports JaldeTro
Imports System.Data.OleDb
Imports System.Environment


Imports System.Threading
Imports System.IO

Partial Public Class frmATdProcessEvents

    ''' <summary>
    ''' Must be set by the caller before the form loads, because Load builds the status tree from
    ''' it; its order also fixes each file's root node index in StatusTree.
    ''' </summary>
    Public FileNames() As String
    Dim Reader As SaverXDataReaderClass
    Public Status As Integer
    Dim FormIsLoaded As Boolean = False

    'Graph Objects
    Dim UDe As New UData
    Dim UDhead As New DataHeader
    Dim Img1(0) As Byte
    Dim Img2(0) As Byte
    Dim ISet() As Byte

    ''' <summary>
    ''' Bmp is the off-screen image that G draws into after GraphInitBmp; Paint copies it to
    ''' PictureBox1.
    ''' </summary>
    Dim Bmp As Bitmap
    Dim UG As UGraph
    Dim G As Graphics
    Dim Rect As RectangleF
    Dim GS As GraphScale

    ''' <summary>
    ''' Declared WithEvents so that P_StatusUpdate can handle the StatusUpdate event raised by the
    ''' Analysis_ProcessEvents instance.
    ''' </summary>
    Dim WithEvents P As New Analysis_ProcessEvents
    Dim T As System.Threading.Thread

    ''' <summary>
    ''' Holds the last value reported during processing; Cancel uses it to remove the partly
    ''' imported trip.
    ''' </summary>
    Public EventMasterID As Integer
    Dim EventNdx As Integer
    Dim EventCount As Integer

    ''' <summary>
    ''' Starts at -1, meaning no file yet, so the first report for file index 0 counts as a change.
    ''' </summary>
    Dim LastFN As Integer = -1
    ''' <summary>
    ''' Counts the files listed in the tree; status updates use it to bound file indexes.
    ''' </summary>
    Dim FNcnt As Integer = 0

    Private Sub frmProcessEvents_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        DisplayTree()

        UG = New UGraph
        Bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        GraphInitBmp(UG, True, Bmp, G, Rect)

        Dim i As Integer, fs As Single, fsn As Single
        ' The Y axis is symmetric about zero. With full scale 20 (or 200), i is 4, giving 5 units
        ' per division, 4 divisions per half and 8 in total. With 10, i stays 5, giving 2 per
        ' division and 10 in total.
        With S
            fs = .SetupChans(0).FullScaleRange
            fsn = .SetupChans(0).FullScaleRange * -1.0!
        End With
        GS.Ymax = fs : GS.Ymin = fsn
        i = 5
        Select Case fs
            Case 20.0!, 200
                i = 4
        End Select
        UG.Properties.GridYperDiv = (fs / i)
        UG.Properties.GridPDiv = i
        UG.Properties.GridYDiv = i * 2

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/Analysis_ProcessSXd.htm")

        FormIsLoaded = True

    End Sub

    Private Sub frmATdProcessEvents_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The message appears only when IsBELMEZA is 1 and the run ended with status 3.
        If IsBELMEZA = 1 Then
            If P.Status = 3 Then
                MsgBox("Process Complete")
            End If
        End If

    End Sub

    Private Sub DisplayTree()

        Dim SXd_Details As New SaverXDataReaderClass.Instrument_Details
        Dim LstSig As Integer, LstTim As Integer, InstID As Single
        Dim InstName As String = ""
        Dim InstType As Integer
        Dim Nd As TreeNode = Nothing
        Dim Nd2 As TreeNode = Nothing
        Dim n As Integer
        Dim FN As String = ""

        ' Adds one root node per file in file order, so root index n matches FileNames(n); the
        ' event database node follows at index FileNames.Length.
        For n = 0 To FileNames.Length - 1

            FN = FileNames(n)
            FNcnt += 1

            Select Case System.IO.Path.GetExtension(FN).ToLower
                Case ".sxd"

                    'Open the file and verify it is a valid SaverX data file
                    DecodeSXD(FN, SXd_Details, LstSig, LstTim, ISet, Img1, Img2)
                    S.InstrumentTypeDetails(SXd_Details.UnitType, InstID, InstName, InstType)

                    Nd = StatusTree.Nodes.Add("SXd")
                    Nd.Nodes.Add("FileName: " & FN)
                    Nd.Nodes.Add("Instrument Type: " & InstName)
                    Nd.Nodes.Add("Instrument ID: " & SXd_Details.UnitID)
                    Nd.Nodes.Add("Instrument Firmware Rev: " & SXd_Details.FirmwareRev)
                    Nd.Nodes.Add("Instrument Boot Code Rev: " & SXd_Details.BootCodeRev)
                    Nd.Nodes.Add("Instrument Hardware Rev: " & SXd_Details.HardwareRev)
                    Nd.Nodes.Add("Signal Memory Partition: " & LstSig & " events")
                    Nd.Nodes.Add("Timer Memory Partition: " & LstTim & " events")

                    Nd2 = Nd.Nodes.Add("Trip Text: ")
                    Nd2.Nodes.Add("Ship To: " & S.TripText.ShipTo)
                    Nd2.Nodes.Add("Ship From: " & S.TripText.ShipFrom)
                    Nd2.Nodes.Add("Ship Via: " & S.TripText.ShipVia)
                    Nd2.Nodes.Add("Project ID: " & S.TripText.ProjectID)
                    Nd2.Nodes.Add("Trip ID: " & S.TripText.TripID)
                    Nd2.Nodes.Add("Country: " & S.TripText.Country)
                    Nd2.Nodes.Add("Region: " & S.TripText.Region)
                    Nd2.Nodes.Add("Transport Type: " & S.TripText.TransportType)
                    Nd2.Nodes.Add("Loading Type: " & S.TripText.LoadingType)
                    Nd2.Nodes.Add("Cargo Description: " & S.TripText.CargoDescription)
                    Nd2.Nodes.Add("Notes: " & S.TripText.Notes)
                    Nd2.Nodes.Add("Message: " & S.TripText.Message)

                    ' Counts the filled image slots; for example, both set gives "2 Photos" and
                    ' neither gives "None".
                    Dim NumImgs As Integer = 0
                    Dim StrImgs As String = "None"
                    If S.TripText.ImageFile1 <> "" Then NumImgs += 1
                    If S.TripText.ImageFile2 <> "" Then NumImgs += 1
                    If NumImgs > 0 Then StrImgs = NumImgs.ToString & " Photos"
                    Nd.Nodes.Add("Picture Attachments: " & StrImgs)

                Case ".pl3"

                    Dim FPfx As String = ""
                    Dim FBody As String = ""
                    DecodePL3(FN, FPfx, FBody)

                    Nd = StatusTree.Nodes.Add("PL3")
                    Nd.Nodes.Add("FileName: " & FN)
                    Nd.Nodes.Add("Instrument Type: Test Partner")

                    Nd2 = Nd.Nodes.Add("Test ID: " & FPfx)
                    Nd2.Nodes.Add("Notes: " & FBody)

                Case ".txt"
                    Nd = StatusTree.Nodes.Add("TXT")
                    Nd.Nodes.Add("FileName: " & FN)
                    Nd.Nodes.Add("Instrument Type: Text - Tab Delimited - Time X Y Z")

                Case ".txtraw"
                    Nd = StatusTree.Nodes.Add("TXT")
                    Nd.Nodes.Add("FileName: " & FN)
                    Nd.Nodes.Add("Instrument Type: Text - Tab Delimited - Time X1 Y1 Z1 X2 Y2 Z2 X3 Y3 Z3")

                Case ".csv"
                    Nd = StatusTree.Nodes.Add("CSV")
                    Nd.Nodes.Add("FileName: " & FN)
                    Nd.Nodes.Add("Instrument Type: Text - CSV - Time X")

            End Select
            Nd.Expand()

        Next

        'Status tree for event database
        Nd = StatusTree.Nodes.Add("Event Database")
        Nd.Nodes.Add("FileName: " & FNameEventDatabase)
        Nd.Expand()

    End Sub

    ''' <summary>
    ''' FormIsLoaded prevents painting before Bmp exists and after FormClosed has disposed it.
    ''' </summary>
    Private Sub Graph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If FormIsLoaded Then
            e.Graphics.DrawImageUnscaled(Bmp, 0, 0)
        End If
    End Sub

    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click

        'Start the thred
        Btn_OK.Enabled = False : Btn_AnalysisDefaults.Enabled = False
        DialogResult = Windows.Forms.DialogResult.Cancel
        ' Returns at once; progress arrives later through P_StatusUpdate.
        ProcessEvents()

    End Sub

    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click

        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        Dim Rdr As New SaverXEventReaderClass
        Rdr.DBName = FNameEventDatabase

        ' Sets the flag before waiting so that the running computation can notice it and stop.
        P.CancelMe = True
        Btn_Cancel.Enabled = False
        Rdr.OpenDatabase(FNameEventDatabase)

        If T IsNot Nothing Then
            Try
                ' Polls Join(0) with DoEvents instead of calling a blocking Join. Status updates
                ' use Invoke, which waits for the UI thread, so blocking here could leave both
                ' threads waiting on each other.
                Do While Not T.Join(0)
                    Application.DoEvents()
                Loop
            Catch ex As Exception
            End Try
        End If
        ' The trip is removed only after the worker has ended, so nothing is still being added to
        ' it.
        Rdr.db_RemoveTrip(EventMasterID)
        Rdr.dbCon_Close()

        Me.Cursor = Cursors.Default
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Enabled = True
        Close()

    End Sub

    Private Sub Btn_AnalysisDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AnalysisDefaults.Click

        Dim F As New frmAnalysisDefaults()
        F.Owner = Me
        F.ShowDialog()

    End Sub


    Private Sub P_StatusUpdate_Worker()

        ' Runs on the UI thread through Invoke, so it can touch controls directly.
        EventMasterID = P.EventMasterID : EventNdx = P.EventNdx
        ProgressBar1.Value = P.PercentComplete_Signal
        ProgressBar2.Value = P.PercentComplete_Timer
        LabelEvent.Text = P.StatusMsg
        UDe = P.UDe

        If UDe IsNot Nothing Then
            If UDe.Group(0) IsNot Nothing AndAlso UDe.Group(0).DataCHCnt > 0 Then
                Dim i As Integer
                With UG.trace
                    ' Series 0 is left as is; for example, DataCHCnt 4 switches series 1 to 3 on
                    ' or off from IsChOn.
                    For i = 1 To UDe.Group(0).DataCHCnt - 1
                        .Series(i).OnOff = 0
                        If UDe.IsChOn(0, i) Then
                            .Series(i).OnOff = 1
                        End If
                    Next
                End With
                ' Draws the background first, then the traces, both through G into Bmp; Refresh
                ' then raises Paint, which copies Bmp to the screen.
                GraphTimeBackground(UG, UDe.Group(0), False, True, PictureBox1.BackColor, G, Rect, GS, True, False)
                GraphTimeTraces(UG, UDe.Group(0), False, True, PictureBox1.BackColor, G, Rect, GS, True, False)
                PictureBox1.Refresh()
            End If
        End If

        ' Acts only when the file index changes and stays below the number of listed files.
        If Not (LastFN = P.FN) And (P.FN < FNcnt) Then

            LastFN = P.FN
            LabelSXd.Text = FileNames(LastFN)
            Select Case System.IO.Path.GetExtension(FileNames(LastFN)).ToLower
                Case ".sxd"
                    ' Scrolls the tree to the file being processed. Child 4 of an .sxd node is its
                    ' boot code line, child 2 of a .pl3 node is Test ID, and child 1 of a text or
                    ' CSV node is Instrument Type.
                    StatusTree.Nodes.Item(CInt(LastFN)).Nodes.Item(4).EnsureVisible()
                Case ".pl3"
                    StatusTree.Nodes.Item(CInt(LastFN)).Nodes.Item(2).EnsureVisible()
                Case ".txt"
                    StatusTree.Nodes.Item(CInt(LastFN)).Nodes.Item(1).EnsureVisible()
                Case ".csv"
                    StatusTree.Nodes.Item(CInt(LastFN)).Nodes.Item(1).EnsureVisible()
            End Select

        End If

        ' Status 3 or -1 ends the run; Close then fires both FormClosing handlers.
        If P.Status = 3 Or P.Status = -1 Then
            If T IsNot Nothing Then
                T.Abort()
            End If
            T = Nothing
            Close()
        End If

    End Sub

    Private Sub P_StatusUpdate() Handles P.StatusUpdate
        Dim MyDel As New P_StatusUpdate_Delegate(AddressOf P_StatusUpdate_Worker)
        Try
            ' Invoke blocks the worker until the UI thread has run the worker method, so updates
            ' apply in order. If the call fails, the worker thread stops itself.
            Me.Invoke(MyDel)
        Catch ex As Exception
            System.Threading.Thread.CurrentThread.Abort()
        End Try
    End Sub

    Private Delegate Sub P_StatusUpdate_Delegate()
    ''' <summary>
    ''' Imports FileNames on thread T; P_StatusUpdate reports each event and the end.
    ''' </summary>
    Private Sub ProcessEvents()
        P.FileNames = FileNames
        T = New Threading.Thread(AddressOf P.Compute)
        ' As a background thread, it does not keep the process alive after the forms close.
        T.IsBackground = True
        T.Start()
    End Sub

    Private Sub frmATdProcessEvents_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
        ' Requires Owner to be set; re-enables it because this form does not do so anywhere else.
        Owner.Enabled = True
    End Sub

    Private Sub frmATdProcessEvents_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FormIsLoaded = False
        ' G is disposed before Bmp because G draws onto that bitmap.
        If G IsNot Nothing Then G.Dispose()
        If Bmp IsNot Nothing Then Bmp.Dispose()
    End Sub


End Class
