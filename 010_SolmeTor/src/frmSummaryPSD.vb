''' <summary>
''' Shows power spectral density summaries for up to three data sets held in UDpsd: slot 0 is
''' Signal, 1 is Timer and 2 is Combined. Each data set carries three groups of channel spectra,
''' which the UE, LE and Avg buttons map to groups 1, 2 and 0. Load marks the buttons for the slots
''' present and hands the rest of setup to TimerLoad, which sets the X range, the channel menu and
''' the trace switches, then sets FormIsLoaded. Drawing goes into the off-screen Bmp through the UG
''' graph object and is copied to PictureBox1 on paint, while RMS rows go to GridEX1. Handlers
''' request redraws by enabling Timer1, and only a partition map naming exactly one slot sets
''' PartitionSel for the cursor, zoom and export.
''' </summary>
Public Class frmSummaryPSD
    Inherits System.Windows.Forms.Form

    Dim FormIsLoaded As Boolean         ' a logic switch to tell if this form is loaded or not

    ' The following variables are used by outside procedures
    Public UDpsd() As UDataClass.UData
    ''' <summary>
    ''' Analysis state compared with SaverXDataReader.AnalysisStatus; anything other than
    ''' ANALYSIS_COMPLETE uses the fixed Scale_PSD limits, draws no traces and disables export.
    ''' </summary>
    Public Status As Integer
    ''' <summary>
    ''' Appended to the window title in Load.
    ''' </summary>
    Public Caption As String

    ' The following variables are used only in this form
    Dim UG As New JaldeTro.UGraph       ' the object that handle all the drawing of the graph
    Dim Bmp As Bitmap                   ' the bitmap thas in the memory during drawing
    Dim g As Graphics                   ' the graphics object that will draw the bitmap to the screen
    Dim rect As RectangleF              ' the rectange use to draw the graph
    Dim GS As JaldeTro.GraphScale       ' the graph scale object
    Dim fMargin As JaldeTro.GraphMargin ' the graph margin
    Public ChanResults(0) As SaverXDataReader.SaverXEventDetailChanResults           ' an array of data object that holds the analysis data

    ' The following variables are set by the calling procedures to tell this form who to get the data from
    Public EventMasterID As Integer     ' the event ID to display
    Public DBName As String             ' which database this event reside

    Public DS As DataSet

    ' Current graph displayed status
    Private DisplayMap As Integer       ' map to determine which traces to show
    Private PartitionMap As Integer     ' map from whick partition to get the data from
    ''' <summary>
    ''' Index into UDpsd set by VerifyPartitionMap: 0, 1 or 2 when exactly one partition button is
    ''' pushed, and 0 otherwise.
    ''' </summary>
    Private PartitionSel As Integer
    Private EditCH As Integer           ' which channel to display data for

    Dim DT As DataTable
    ''' <summary>
    ''' Slot 0 holds the full X range found during setup and slot 1 the range picked by a zoom drag;
    ''' a zoom that picks a single point falls back to slot 0.
    ''' </summary>
    Private Zoom(1) As ZoomValues

    Public Structure ZoomValues
        Dim XMin As Single
        Dim XMax As Single
    End Structure

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmEventViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' FormIsLoaded stays False until TimerLoad_Tick finishes, so Paint, Resize and Timer1
        ' ignore the form until Bmp and the graph state exist.
        FormIsLoaded = False

        Me.Text = "Summary - PSD: " & Caption
        Me.Cursor = Cursors.WaitCursor

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/Summary/Summary_PSD.htm")

        ' Each present data set starts with its button pushed, so its traces and grid rows appear;
        ' SetPartitionButtonState later disables the buttons of missing ones.
        If Not UDpsd(0) Is Nothing Then
            TB_Signal.Pushed = True
        End If
        If Not UDpsd(1) Is Nothing Then
            TB_Timer.Pushed = True
        End If
        If Not UDpsd(2) Is Nothing Then
            TB_Combined.Pushed = True
        End If

        ' The remaining setup runs on the TimerLoad tick, after Load has returned.
        Me.TimerLoad.Enabled = True
    End Sub

    Private Sub TimerLoad_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerLoad.Tick
        ' One-shot: disabling the timer first keeps the setup from running again.
        TimerLoad.Enabled = False
        FormIsLoaded = False

        Me.Cursor = Cursors.WaitCursor
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then _
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal

        ' Create a temporary Bmp to draw in while we initialize
        Bmp = New Bitmap(PictureBox1.Width, PictureBox1.Height)

        ' Initialized the bitmap to draw for this run
        GraphInitBmp(UG, False, Bmp, g, rect)

        Dim i As Integer
        Dim LSeriesSelect As Boolean

        ' load the channels for this event
        GS.Xmin = Single.PositiveInfinity
        GS.Xmax = Single.NegativeInfinity
        ' Xmin becomes the smallest XSpacing (one bin) and Xmax the largest XSpacing times
        ' DataLength; XSpacing 0.5 with DataLength 512 gives 0.5 to 256. Only slots 0 and 1 take
        ' part.
        If Not UDpsd(0) Is Nothing Then
            If GS.Xmin > UDpsd(0).Group(0).XSpacing Then GS.Xmin = UDpsd(0).Group(0).XSpacing
            If GS.Xmax < UDpsd(0).Group(0).XSpacing * UDpsd(0).Group(0).DataLength Then _
                GS.Xmax = UDpsd(0).Group(0).XSpacing * UDpsd(0).Group(0).DataLength
        End If
        If Not UDpsd(1) Is Nothing Then
            If GS.Xmin > UDpsd(1).Group(0).XSpacing Then GS.Xmin = UDpsd(1).Group(0).XSpacing
            If GS.Xmax < UDpsd(1).Group(0).XSpacing * UDpsd(1).Group(0).DataLength Then _
                GS.Xmax = UDpsd(1).Group(0).XSpacing * UDpsd(1).Group(0).DataLength
        End If
        ' With neither Signal nor Timer data the infinities are still in place, so a default range
        ' of 1 to 250 is used.
        If GS.Xmin = Single.PositiveInfinity Then GS.Xmin = 1
        If GS.Xmax = Single.NegativeInfinity Then GS.Xmax = 250

        ' The X axis is set to logarithmic before the grid is autoscaled.
        UG.LogXOn = 1
        UG.AutoScaleGridX(GS.Xmax, GS.Xmin)

        ' Saved as the full range that a zero-width zoom returns to.
        Zoom(0).XMin = GS.Xmin
        Zoom(0).XMax = GS.Xmax

        LSeriesSelect = Not (UDpsd(0) Is Nothing)
        SetPartitionButtonState(TB_Signal, LSeriesSelect)
        LSeriesSelect = Not (UDpsd(1) Is Nothing)
        SetPartitionButtonState(TB_Timer, LSeriesSelect)
        LSeriesSelect = Not (UDpsd(2) Is Nothing)
        SetPartitionButtonState(TB_Combined, LSeriesSelect)

        ' Channels are first loaded from the current PartitionSel; UpdatePartitionMap loads them
        ' again if the pushed buttons name exactly one partition.
        LoadChannels(PartitionSel)
        UpdatePartitionMap()

        ' Bit i of DisplayMap switches trace series i; for example, DisplayMap 6 turns on series 1
        ' and 2 only.
        For i = 0 To UG.trace.SeriesCnt - 1
            If DisplayMap And (2 ^ i) Then
                UG.trace.Series(i).onoff = 1
            Else
                UG.trace.Series(i).onoff = 0
            End If
        Next

        DisplayChanResults(EditCH)

        Me.Cursor = Cursors.Default

        FormIsLoaded = True
        ' The first redraw is requested here, and it reaches DisplayGraph because FormIsLoaded is
        ' now True.
        Me.Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Disabling a button also unpushes it, so a missing partition can never count as selected;
    ''' enabling leaves Pushed as it was.
    ''' </summary>
    Private Sub SetPartitionButtonState(ByRef TB As System.Windows.Forms.ToolBarButton, ByVal OnOff As Boolean)
        If Not OnOff Then TB.Pushed = False
        TB.Enabled = OnOff
    End Sub

    ''' <summary>
    ''' Rebuilds PartitionMap from the three buttons (Signal bit 1, Timer bit 2, Combined bit 4). It
    ''' enables the channel, zoom and export buttons only when exactly one partition is pushed and
    ''' the analysis is complete.
    ''' </summary>
    Private Sub UpdatePartitionMap()

        ' Zoom is released whenever the partition choice changes.
        If TB_Zoom.Pushed Then TB_Zoom.Pushed = False
        If TB_Signal.Pushed Then
            PartitionMap = PartitionMap Or &H1
        Else
            PartitionMap = PartitionMap And Not (&H1)
        End If
        If TB_Timer.Pushed Then
            PartitionMap = PartitionMap Or &H2
        Else
            PartitionMap = PartitionMap And Not (&H2)
        End If
        If TB_Combined.Pushed Then
            PartitionMap = PartitionMap Or &H4
        Else
            PartitionMap = PartitionMap And Not (&H4)
        End If
        ' With Signal and Timer both pushed the map is 3, VerifyPartitionMap returns False and the
        ' channel list is not reloaded.
        Dim Ok As Boolean = VerifyPartitionMap()
        If Ok Then LoadChannels(PartitionSel)
        If Status <> SaverXDataReader.AnalysisStatus.ANALYSIS_COMPLETE Then Ok = False
        TB_Chan.Enabled = Ok
        TB_Zoom.Enabled = Ok
        TB_Export.Enabled = Ok

        DisplayChanResults(EditCH)

    End Sub

    ''' <summary>
    ''' Accepts only a map with a single bit set: 4 gives PartitionSel 2, while 0 or 5 return False
    ''' and set PartitionSel to 0. Buttons for missing data sets are disabled first on every call,
    ''' including calls from the mouse handlers.
    ''' </summary>
    Private Function VerifyPartitionMap() As Boolean
        If UDpsd(0) Is Nothing Then SetPartitionButtonState(TB_Signal, False)
        If UDpsd(1) Is Nothing Then SetPartitionButtonState(TB_Timer, False)
        If UDpsd(2) Is Nothing Then SetPartitionButtonState(TB_Combined, False)
        Select Case PartitionMap
            Case &H1 ' Signal
                VerifyPartitionMap = True
                PartitionSel = 0
            Case &H2 ' Timer
                VerifyPartitionMap = True
                PartitionSel = 1
            Case &H4 ' Combined
                VerifyPartitionMap = True
                PartitionSel = 2
            Case Else
                VerifyPartitionMap = False
                PartitionSel = 0
        End Select
    End Function

    ''' <summary>
    ''' Turning the timer off at once makes several redraw requests made before a tick produce a
    ''' single redraw.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If Not FormIsLoaded Then Exit Sub
        DisplayGraph()
        DisplayGrid()

        ' Repeated after drawing so export stays off while the analysis is incomplete.
        If Status <> SaverXDataReader.AnalysisStatus.ANALYSIS_COMPLETE Then _
            TB_Export.Enabled = False
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If Not FormIsLoaded Then Exit Sub
        ' Copies the off-screen bitmap unscaled; the graph itself is redrawn only by DisplayGraph.
        e.Graphics.DrawImageUnscaled(Bmp, 0, 0)
    End Sub

    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        Dim w, h As Integer
        If WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub

        If Not FormIsLoaded Then Exit Sub
        w = PictureBox1.Width
        h = PictureBox1.Height
        ' The bitmap never goes below 300 by 200 pixels, even when the picture box is smaller.
        If h < 200 Then h = 200
        If w < 300 Then w = 300

        ' The old drawing objects are disposed before GraphInitBmp binds g and rect to the new
        ' bitmap.
        If Not g Is Nothing Then g.Dispose()
        If Not Bmp Is Nothing Then Bmp.Dispose()
        Bmp = New Bitmap(w, h)
        GraphInitBmp(UG, False, Bmp, g, rect)

        DisplayGraph()
    End Sub

    ''' <summary>
    ''' Switches one trace: it updates the series, its channel menu item and its DisplayMap bit.
    ''' When the current channel is hidden, it moves EditCH to another visible channel.
    ''' </summary>
    Public Sub SetTraceOnOff(ByVal Chan As Byte, ByVal OnOff As Boolean)
        Dim i As Integer

        UG.trace.Series(Chan).onoff = OnOff
        ContextMenu1.MenuItems(Chan).Visible = OnOff
        If OnOff Then
            DisplayMap = DisplayMap Or 2 ^ Chan
        Else
            DisplayMap = DisplayMap And Not (2 ^ Chan)
        End If

        ' The search goes up from Chan to 16, then down to 0, and Chan's own item is already
        ' hidden so it is skipped. Hiding 5 with 6 hidden and 7 shown selects 7; with nothing
        ' visible above, it falls back to 4 or lower.
        If EditCH = Chan AndAlso Not OnOff Then
            For i = Chan To 16
                If ContextMenu1.MenuItems(i).Visible Then
                    EditCH = i
                    Exit For
                End If
            Next
            If EditCH = Chan Then
                For i = Chan To 0 Step -1
                    If ContextMenu1.MenuItems(i).Visible Then
                        EditCH = i
                        Exit For
                    End If
                Next
            End If
            ' EditCH still equal to Chan means no visible channel was found, so the channel button
            ' is hidden.
            If EditCH = Chan Then
                TB_Chan.Visible = False
            Else
                TB_Chan.Visible = True
            End If
        End If
        ' Showing a trace while no channel is selectable makes that trace the current channel.
        If OnOff AndAlso Not TB_Chan.Visible Then
            TB_Chan.Visible = True
            EditCH = Chan
        End If
        TB_Chan.Text = ContextMenu1.MenuItems(EditCH).Text

        ' No redraw is requested before setup has finished.
        If FormIsLoaded Then _
                Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Sets the Y scale, then draws the background, the traces of each pushed partition, the key
    ''' and the cursor into Bmp, and refreshes the picture box.
    ''' </summary>
    Private Sub DisplayGraph()
        Dim skip As Boolean

        If WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub

        ' Fixed limits from Scale_PSD are used when autoscale is off, and also whenever the
        ' analysis is not complete.
        If (Not Scale_PSD.AutoScale) Or (Status <> SaverXDataReader.AnalysisStatus.ANALYSIS_COMPLETE) Then
            GS.Ymin = Scale_PSD.Min
            GS.Ymax = Scale_PSD.Max
        Else
            Dim Max As Single = Single.NegativeInfinity
            Dim Min As Single = Single.PositiveInfinity
            Dim ConstSq As Single
            Dim i As Integer

            ' Limits are gathered only from groups that will be drawn: pushed partitions and their
            ' pushed UE, LE and Avg groups.
            For i = 0 To 2
                If Not (UDpsd(i) Is Nothing) Then

                    skip = False
                    Select Case i
                        Case 0
                            If TB_Signal.Pushed Then
                                skip = True
                            End If
                        Case 1
                            If TB_Timer.Pushed Then
                                skip = True
                            End If
                        Case 2
                            If TB_Combined.Pushed Then
                                skip = True
                            End If
                    End Select
                    If skip Then
                        If TB_UE.Pushed Then Group_MaxMin(UDpsd(i).Group(1), Max, Min, False)
                        If TB_LE.Pushed Then Group_MaxMin(UDpsd(i).Group(2), Max, Min, False)
                        If TB_Avg.Pushed Then Group_MaxMin(UDpsd(i).Group(0), Max, Min, False)
                    End If

                End If
            Next
            ' If nothing was selected, the limits default to 1 and 0.0000001.
            If Max = Single.NegativeInfinity Then Max = 1
            If Min = Single.PositiveInfinity Then Min = 0.0000001

            ' PSD values scale with the square of the unit constant; a constant of 2 multiplies
            ' both limits by 4.
            ConstSq = U.Units(0).Constant ^ 2
            Max *= ConstSq
            Min *= ConstSq

            UG.ScaleLimit = 1E-13
            GS.Ymax = UG.AutoScaleNumber(Max, 3)
            GS.Ymin = UG.AutoScaleNumber(Min, 2)
        End If

        ' The background grid is drawn from group 1 of Signal, or else of Timer; with neither
        ' present, no background is drawn.
        If Not UDpsd(0) Is Nothing Then
            GraphFFTBackground(UG, UDpsd(0).Group(1), False, True, PictureBox1.BackColor, g, rect, GS, False, False)
        ElseIf Not UDpsd(1) Is Nothing Then
            GraphFFTBackground(UG, UDpsd(1).Group(1), False, True, PictureBox1.BackColor, g, rect, GS, False, False)
        End If

        ' Traces are drawn only for a complete analysis, using the same partition and group
        ' selection as the autoscale.
        If Status = SaverXDataReader.AnalysisStatus.ANALYSIS_COMPLETE Then
            Dim i As Integer
            For i = 0 To 2
                If Not (UDpsd(i) Is Nothing) Then
                    skip = False
                    Select Case i
                        Case 0
                            If TB_Signal.Pushed Then skip = True
                        Case 1
                            If TB_Timer.Pushed Then skip = True
                        Case 2
                            If TB_Combined.Pushed Then skip = True
                    End Select
                    If skip Then

                        If TB_UE.Pushed Then GraphFFTTraces(UG, UDpsd(i).Group(1), False, False, PictureBox1.BackColor, g, rect, GS, False, False, 1)
                        If TB_LE.Pushed Then GraphFFTTraces(UG, UDpsd(i).Group(2), False, False, PictureBox1.BackColor, g, rect, GS, False, False, 1)
                        If TB_Avg.Pushed Then GraphFFTTraces(UG, UDpsd(i).Group(0), False, False, PictureBox1.BackColor, g, rect, GS, False, False, 1)

                    End If
                End If

            Next
        End If

        GraphKey(UG, g, rect, False)

        UG.cursorReset()
        ' After cursorReset, the cursor is redrawn on the Avg group of the selected partition.
        If UG.CursorOnOff = 1 AndAlso (Not UDpsd(PartitionSel) Is Nothing) Then UG.PlotCursor(Bmp, rect, UDpsd(PartitionSel).Group(0), GS, EditCH)
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Resets the X and Y cursor readouts in panels 0 and 1 to "--" and shows the analysis status
    ''' in panel 4.
    ''' </summary>
    Public Sub DisplayChanResults(ByVal Ch As Integer)
        Dim txt As String

        StatusBar1.Panels(0).Text = "--"
        StatusBar1.Panels(1).Text = "--"

        Select Case Status
            Case SaverXDataReader.AnalysisStatus.ANALYSIS_COMPLETE
                txt = "Analysis Complete"
            Case SaverXDataReader.AnalysisStatus.ANALYSIS_INPROGRESS
                txt = "Analysis In Progress..."
            Case SaverXDataReader.AnalysisStatus.ANALYSIS_CANCELED
                txt = "Analysis Canceled"
            Case SaverXDataReader.AnalysisStatus.ANALYSIS_NOTSTARTED
                txt = "Analysis not yet started"
            Case SaverXDataReader.AnalysisStatus.ANALYSIS_ERROR
                txt = "Analysis error"
            Case Else
                txt = ""
        End Select
        StatusBar1.Panels(4).Text = txt
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Procedure: DisplayGrid
    ' Description: Display data in grid on screen
    ' Parameters: NA
    ' Returns: NA

    Public Sub DisplayGrid()
        ' Rebuilds the table on each call: one row per pushed, present partition and per channel
        ' from 1 whose trace is on, holding the RMS of the Avg, UE and LE groups.
        Dim TypeName As String = ""
        Dim Partition As Boolean
        Dim Ch As Integer, p As Integer

        DT = New DataTable("PSDsummary")
        DT.Columns.Add(New DataColumn("CH", GetType(Integer)))
        DT.Columns.Add(New DataColumn("Partition", GetType(String)))
        DT.Columns.Add(New DataColumn("RMSAvg", GetType(String)))
        DT.Columns.Add(New DataColumn("RMSue", GetType(String)))
        DT.Columns.Add(New DataColumn("RMSle", GetType(String)))

        Dim rmsl As Single
        Dim rmsA As Single
        Dim rmsu As Single

        Dim prefix As String = ""

        ' Each value cell is its number to three decimals followed by the unit label and "RMS";
        ' 0.1234 shows as 0.123 with that suffix.
        prefix = " " & U.Units(0).Label & " " & "RMS"
        For p = 0 To 2
            Partition = False
            Select Case p
                Case 0
                    If TB_Signal.Pushed Then Partition = True
                    TypeName = "Signal"
                Case 1
                    If TB_Timer.Pushed Then Partition = True
                    TypeName = "Timer"
                Case 2
                    If TB_Combined.Pushed Then Partition = True
                    TypeName = "Combined"
            End Select

            If Not (UDpsd(p) Is Nothing) And Partition Then

                ' Channel 0 gets no row, and channels beyond the trace series count are not
                ' examined.
                For Ch = 1 To UG.trace.SeriesCnt - 1
                    If UG.trace.Series(Ch).onoff Then
                        ' RMS comes from Analysis_PSDrms on each spectrum and its bin spacing, and
                        ' is scaled by the unit constant once rather than squared as on the PSD
                        ' plot.
                        rmsu = Analysis_PSDrms(UDpsd(p).Group(1).CH(Ch).Y, UDpsd(p).Group(1).XSpacing) * U.Units(0).Constant
                        rmsA = Analysis_PSDrms(UDpsd(p).Group(0).CH(Ch).Y, UDpsd(p).Group(0).XSpacing) * U.Units(0).Constant
                        rmsl = Analysis_PSDrms(UDpsd(p).Group(2).CH(Ch).Y, UDpsd(p).Group(2).XSpacing) * U.Units(0).Constant
                        DT.Rows.Add(Ch, TypeName, rmsA.ToString("f3") & prefix, rmsu.ToString("f3") & prefix, rmsl.ToString("f3") & prefix)
                    End If
                Next

            End If
        Next p

        ' Bound with an empty data member, so the grid shows DT itself.
        GridEX1.SetDataBinding(DT, "")
    End Sub
    ''' <summary>
    ''' Converts cursor index NDX into X and Y readouts for channel EditCh of the selected
    ''' partition's Avg group, with X equal to NDX times XSpacing.
    ''' </summary>
    Public Sub DisplayCursorText(ByVal EditCh As Integer, ByVal NDX As Integer)
        If VerifyPartitionMap() Then
            Dim Lx, Ly As Single
            Dim XUnits As String = ""
            Dim YUnits As String
            Dim Prefix As String = ""
            Dim Format As String = ""

            YUnits = ""
            ' NDX 100 with XSpacing 0.0005 gives 0.05, shown as 50 msec for time data.
            Lx = NDX * UDpsd(PartitionSel).Group(0).XSpacing
            Ly = UDpsd(PartitionSel).Group(0).CH(EditCh).Y(NDX)
            Select Case UDpsd(PartitionSel).Group(0).YDomain
                Case UDataClass.UData.Domain.TIME
                    Lx = Lx * 1000
                    Ly *= U.Units(0).Constant
                    XUnits = " msec"
                    Prefix = " " & U.Units(0).Label
                    Format = "f2"
                ' PSD values use the square of the unit constant and are shown with nine decimals
                ' and a squared-units-per-Hz label.
                Case UDataClass.UData.Domain.PSD
                    Ly *= U.Units(0).Constant * U.Units(0).Constant
                    XUnits = " Hz"
                    Prefix = " (" & U.Units(0).Label & ")" & ChrW(&HB2) & "/hz"
                    Format = "f9"
            End Select
            StatusBar1.Panels(0).Text = Lx.ToString("f2") & XUnits
            StatusBar1.Panels(1).Text = Ly.ToString(Format) & Prefix
        Else
            StatusBar1.Panels(0).Text = ""
            StatusBar1.Panels(1).Text = ""
        End If
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Dim buttonIndex As Integer
        buttonIndex = ToolBar1.Buttons.IndexOf(e.Button)
        ' Enabled first so that any button press ends with a redraw.
        Timer1.Enabled = True
        Dim Btn As System.Windows.Forms.ToolBarButton = e.Button
        If Btn Is TB_Scale Then
            Dim sp As New frmScaleProperties
            ' Under autoscale, the current limits are copied into Scale_PSD so the dialog opens
            ' with them.
            If Scale_PSD.AutoScale Then
                Scale_PSD.Min = GS.Ymin
                Scale_PSD.Max = GS.Ymax
            End If
            sp.SelectedTab = 2
            sp.ShowDialog()
            sp.Dispose()
            Timer1.Enabled = True
        End If
        If Btn Is TB_TProp Then
            Dim tp As New frmTraceProperties
            tp.SelectedTab = 2
            tp.ShowDialog()
            tp.Dispose()
            Timer1.Enabled = True
        End If
        If Btn Is TB_Zoom Then
            ' Pushing zoom turns on a white cursor at index 1 and shows the readout for index 0.
            If Btn.Pushed Then
                UG.cursor.Color = Color.White
                UG.cursor.Type = 0
                UG.CursorOnOff = 1
                UG.cursor.HLength = 10
                UG.cursorIndex = 1
                UG.PlotCursor(Bmp, rect, UDpsd(PartitionSel).Group(0), GS, EditCH)
                PictureBox1.Refresh()
                DisplayCursorText(EditCH, 0)
            Else
                ' Releasing zoom hides the cursor but keeps GS's current X range.
                UG.CursorOnOff = 0
                DisplayChanResults(EditCH)
                Timer1.Enabled = True
            End If
        End If
        If Btn Is TB_Export Then
            Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog()
            Dim CompleteFileName As String
            Dim DBNameX As String = DBName

            SaveFileDialog1.RestoreDirectory = True
            SaveFileDialog1.InitialDirectory = PathDataStore
            SaveFileDialog1.ValidateNames = True
            SaveFileDialog1.OverwritePrompt = True
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.DefaultExt = "csv"
            SaveFileDialog1.Filter = "Export to CSV files (*.csv)|*.csv"

            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then

                CompleteFileName = SaveFileDialog1.FileName()
                ' Writes the data set at PartitionSel, together with DisplayMap, to the chosen CSV
                ' file.
                ExportPSDSummary(DisplayMap, UDpsd(PartitionSel), CompleteFileName, DBNameX)
            End If
        End If
        ' Each partition button rebuilds the map and reloads the channels.
        If Btn Is TB_Signal Then
            UpdatePartitionMap()
        End If
        If Btn Is TB_Timer Then
            UpdatePartitionMap()
        End If
        If Btn Is TB_Combined Then
            UpdatePartitionMap()
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Dim CursorNDX As Integer

        ' The cursor moves only with a single partition selected and the cursor on; a negative
        ' index means the pointer is off the trace.
        If VerifyPartitionMap() AndAlso UG.CursorOnOff = 1 Then
            CursorNDX = UG.CoordToIndex(rect, UDpsd(PartitionSel).Group(0), GS, e.X, e.Y, 1, EditCH)
            If CursorNDX >= 0 Then
                Dim i As Integer
                i = UG.PlotCursor(Bmp, rect, UDpsd(PartitionSel).Group(0), GS, EditCH)
                PictureBox1.Refresh()
                DisplayCursorText(EditCH, CursorNDX)
            End If
        End If
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Dim CursorNDX As Integer

        If VerifyPartitionMap() AndAlso UG.CursorOnOff = 1 Then
            Dim PE As New frmSXdProcessEvents
            CursorNDX = UG.CoordToIndex(rect, UDpsd(PartitionSel).Group(0), GS, e.X, e.Y, 1, EditCH)
            If CursorNDX < 0 Then Exit Sub

            ' While zoom is pushed, the release point ends the X range begun in MouseDown, in msec
            ' for time data and Hz for PSD data.
            If TB_Zoom.Pushed Then
                Select Case UDpsd(PartitionSel).Group(0).YDomain
                    Case UDataClass.UData.Domain.TIME
                        Zoom(1).XMax = CursorNDX * UDpsd(PartitionSel).Group(0).XSpacing * 1000
                    Case UDataClass.UData.Domain.PSD
                        Zoom(1).XMax = CursorNDX * UDpsd(PartitionSel).Group(0).XSpacing
                End Select

                SortValuesI(Zoom(1).XMin, Zoom(1).XMax)

                ' A press at index 40 and release at 10 with XSpacing 0.5 give 20 and 5, which
                ' pass through SortValuesI before use. A click without a drag gives equal ends and
                ' restores the full range.
                If Zoom(1).XMax = Zoom(1).XMin Then
                    GS.Xmin = Zoom(0).XMin
                    GS.Xmax = Zoom(0).XMax
                Else
                    GS.Xmin = Zoom(1).XMin
                    GS.Xmax = Zoom(1).XMax
                End If
                Timer1.Enabled = True
            End If
        End If

    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim CursorNDX As Integer

        If VerifyPartitionMap() AndAlso UG.CursorOnOff = 1 Then
            CursorNDX = UG.CoordToIndex(rect, UDpsd(PartitionSel).Group(0), GS, e.X, e.Y, 1, EditCH)
            If CursorNDX < 0 Then Exit Sub

            ' Records the zoom start, which MouseUp completes.
            If TB_Zoom.Pushed Then
                Select Case UDpsd(PartitionSel).Group(0).YDomain
                    Case UDataClass.UData.Domain.TIME
                        Zoom(1).XMin = CursorNDX * UDpsd(PartitionSel).Group(0).XSpacing * 1000
                    Case UDataClass.UData.Domain.PSD
                        Zoom(1).XMin = CursorNDX * UDpsd(PartitionSel).Group(0).XSpacing
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the chosen channel's text to toolbar button 2 and requests a redraw;
    ''' ChanMenuItem_Click handles the same clicks and also sets EditCH.
    ''' </summary>
    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chan0.Click, Chan1.Click, Chan2.Click, Chan3.Click, Chan4.Click, Chan5.Click, Chan6.Click, Chan7.Click, Chan8.Click, Chan9.Click, Chan10.Click, Chan11.Click, Chan12.Click, Chan13.Click, Chan14.Click, Chan15.Click, Chan16.Click
        ToolBar1.Buttons(2).Text = CType(sender, System.Windows.Forms.MenuItem).Text
        DisplayChanResults(EditCH)
        Timer1.Enabled = True
    End Sub

    Private Sub ChanMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chan0.Click, Chan1.Click, Chan2.Click, Chan3.Click, Chan4.Click, Chan5.Click, Chan6.Click, Chan7.Click, Chan8.Click, Chan9.Click, Chan10.Click, Chan11.Click, Chan12.Click, Chan13.Click, Chan14.Click, Chan15.Click, Chan16.Click
        Dim MenuItem As System.Windows.Forms.MenuItem = CType(sender, System.Windows.Forms.MenuItem)

        TB_Chan.Text = MenuItem.Text

        ' Menu items map one to one onto channels 0 through 16.
        If MenuItem Is Chan0 Then
            EditCH = 0
        ElseIf MenuItem Is Chan1 Then
            EditCH = 1
        ElseIf MenuItem Is Chan2 Then
            EditCH = 2
        ElseIf MenuItem Is Chan3 Then
            EditCH = 3
        ElseIf MenuItem Is Chan4 Then
            EditCH = 4
        ElseIf MenuItem Is Chan5 Then
            EditCH = 5
        ElseIf MenuItem Is Chan6 Then
            EditCH = 6
        ElseIf MenuItem Is Chan7 Then
            EditCH = 7
        ElseIf MenuItem Is Chan8 Then
            EditCH = 8
        ElseIf MenuItem Is Chan9 Then
            EditCH = 9
        ElseIf MenuItem Is Chan10 Then
            EditCH = 10
        ElseIf MenuItem Is Chan11 Then
            EditCH = 11
        ElseIf MenuItem Is Chan12 Then
            EditCH = 12
        ElseIf MenuItem Is Chan13 Then
            EditCH = 13
        ElseIf MenuItem Is Chan14 Then
            EditCH = 14
        ElseIf MenuItem Is Chan15 Then
            EditCH = 15
        ElseIf MenuItem Is Chan16 Then
            EditCH = 16
        End If

        DisplayChanResults(EditCH)

        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Makes visible each channel from 1 up to the data set's channel count that is both recorded
    ''' (DataCHMap) and switched on (DisplayMap), and makes the first one the current channel.
    ''' </summary>
    Private Sub LoadChannels(ByVal MemPartition As Integer)
        Dim FirstInvisibleChannel As Boolean
        Dim Ch As Integer

        FirstInvisibleChannel = True
        ' EditCH stays 0 if no channel qualifies or the slot is empty.
        EditCH = 0

        If Not (UDpsd(MemPartition) Is Nothing) Then
            'now load the channels to display
            For Ch = 1 To UDpsd(MemPartition).Group(0).DataCHCnt - 1
                ' DataCHMap 6 with DisplayMap 4 shows only channel 2, which becomes EditCH;
                ' channel 0's menu item is never changed here.
                If ((UDpsd(MemPartition).Group(0).DataCHMap And 2 ^ Ch) > 0) And (DisplayMap And 2 ^ Ch) Then
                    If FirstInvisibleChannel Then
                        TB_Chan.Text = ContextMenu1.MenuItems(Ch).Text
                        EditCH = Ch
                        FirstInvisibleChannel = False
                    End If
                    ContextMenu1.MenuItems(Ch).Visible = True
                Else
                    ContextMenu1.MenuItems(Ch).Visible = False
                End If
            Next Ch
        End If
    End Sub

End Class
