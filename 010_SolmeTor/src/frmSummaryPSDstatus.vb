' Shows the progress of a power spectral density computation that an Analysis_PSD object runs for
' one EventMasterID on a background thread, in three picture boxes: the current event's spectrum
' and two running averages. Load builds a bitmap and Graphics for each box and arms TimerLoad,
' whose single tick starts the worker through ComputePSDsum. Each PSDupdate event from the worker
' is marshalled onto the UI thread by P_PSDupdate. There P_PSDupdate_Worker copies the results,
' redraws into the bitmaps and re-raises them through PSDSummaryUpdate. Paint only copies the
' bitmaps to the screen, and closing cancels the worker and detaches from the owning
' frmEventTable.
Option Explicit On

Imports Janus.Windows
Imports JaldeTro
Imports UDataClass
Imports System.Threading
Imports System.Windows.Forms

Partial Public Class frmSummaryPSDstatus

    ''' <summary>
    ''' Raised while the computation is in progress and once more at its end, with the current
    ''' Status, the averaged PSD structures and the matching Y scale factors.
    ''' </summary>
    Event PSDSummaryUpdate(ByVal EventMasterID As Integer, ByVal Status As Integer, ByVal UDp() As UData, ByVal PSDysf() As Single)
    ''' <summary>
    ''' Guards Graph_Paint so it draws nothing before Load has built the bitmaps or after FormClosed
    ''' has disposed them.
    ''' </summary>
    Dim FormIsLoaded As Boolean

    ''' <summary>
    ''' Mirrors P.Status on each update: 0 means nothing to show, 2 in process, and -1 or 3 ends
    ''' processing (-1 aborted).
    ''' </summary>
    Public Status As Integer
    Public EventMasterID As Integer
    Public DBName As String
    Public ShowStatus As Boolean

    ''' <summary>
    ''' All the 0..2 arrays are indexed by graph. Slot 0 is PictureBox1 (current event), slot 1 is
    ''' PictureBox2 (UDp(0) average) and slot 2 is PictureBox3 (UDp(1) average).
    ''' </summary>
    Private UDp(2) As UDataClass.UData      'Data structure for storing Power Spec Density
    Private UDe As UDataClass.UData         'Data structure within event
    Private PSDysf(2) As Single             'Average Y scalefactor (PSD shown in picture box)

    Private Bmp(2) As Bitmap             'Bmp object on which graph is drawn
    Private UG(2) As UGraph              'Primary graphics object
    Private G(2) As Graphics             'Graphics object
    Private Rect(2) As RectangleF        'Bounding rectangle for graph
    Private GS(2) As GraphScale          'Graph scale factors

    ''' <summary>
    ''' Declared WithEvents so P_PSDupdate handles its PSDupdate, and reassigning P in ComputePSDsum
    ''' moves the handler to the new instance.
    ''' </summary>
    Private WithEvents P As Analysis_PSD
    Private T As Thread

    ''' <summary>
    ''' Count-over-index ratio used to scale the averaged trace; for example, EventCount 40 with
    ''' EventNdx 10 gives 4.
    ''' </summary>
    Private AvgYSF As Single
    ''' <summary>
    ''' Index of the last event drawn, used to skip repeated updates for the same event; set to -1
    ''' when processing ends.
    ''' </summary>
    Private EventNdx As Integer
    Private EventCount As Integer

    ''' <summary>
    ''' 0 routes the average to PictureBox2 and ProgressBar1, and 1 routes it to PictureBox3 and
    ''' ProgressBar2.
    ''' </summary>
    Private TriggerMethodID As Byte     'Set if averaging by event number or trigger number
    Private BColor As Color

    Delegate Sub P_PSDupdate_Delegate()

    'Initialize background

    Private Sub frmSummaryPSDstatus_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load

        'Initialize Ymax scale factor to values appropriate for this form (rather than class module values)

        GS(0).Ymax = 10
        ' Sets the Y limits of all three graphs before anything is drawn with them.
        GS(0).Ymin = .00000001
        GS(1).Ymax = 10
        GS(1).Ymin = .00000001
        GS(2).Ymax = 10
        GS(2).Ymin = .00000001

        'Create default UGraph objects and Bitmap objects

        UG(0) = New UGraph
        UG(1) = New UGraph
        UG(2) = New UGraph
        ' Each bitmap takes its picture box's size at load time, and later drawing always goes to
        ' this fixed-size bitmap.
        Bmp(0) = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Bmp(1) = New Bitmap(PictureBox2.Width, PictureBox2.Height)
        Bmp(2) = New Bitmap(PictureBox3.Width, PictureBox3.Height)
        ' G(i) and Rect(i) are not assigned anywhere else in this form, so every later draw and
        ' Clear relies on this call having filled them.
        GraphInitBmp(UG(0), True, Bmp(0), G(0), Rect(0))
        GraphInitBmp(UG(1), True, Bmp(1), G(1), Rect(1))
        GraphInitBmp(UG(2), True, Bmp(2), G(2), Rect(2))

        ' Saved for TimerUpdate_Tick, which clears all three graphs to this color.
        BColor = PictureBox1.BackColor

        'Start processing
        '----------------

        TimerLoad.Enabled = True

        ' Set only after the bitmaps exist, so a Paint can never reach an empty Bmp slot.
        FormIsLoaded = True

        ' With ShowStatus off the form runs invisibly: transparent, absent from the taskbar, and
        ' hidden on the first timer tick.
        If ShowStatus = False Then
            Me.Opacity = 0
            Me.ShowInTaskbar = False
        Else
            Me.Opacity = 100
            Me.ShowInTaskbar = True
        End If

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Analysis/EventTable/Menu/OptionsPSDAveragerStatus.htm")

    End Sub

    Private Sub Graph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
            Handles PictureBox1.Paint, PictureBox2.Paint, PictureBox3.Paint

        Dim G As Integer

        If FormIsLoaded = True Then
            ' A sender that matches none of the boxes keeps the default 0 and shows the first
            ' bitmap.
            If sender Is PictureBox1 Then G = 0
            If sender Is PictureBox2 Then G = 1
            If sender Is PictureBox3 Then G = 2
            e.Graphics.DrawImageUnscaled(Bmp(G), 0, 0)
        End If

    End Sub

    Private Sub TimerLoad_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles TimerLoad.Tick

        If ShowStatus = False Then Me.Hide()
        ' Disabled at once so the tick starts the computation only once.
        TimerLoad.Enabled = False
        ComputePSDsum()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles Button1.Click

        ' Cancelling before Close means the worker is already stopped when the closing handler
        ' calls CancelPSD again.
        CancelPSD()
        Me.Close()
    End Sub

    '---------------------------------------------------------------
    'Public functions
    '---------------------------------------------------------------

    'Tell UGraph object to plot or not plot a channel

    Sub SetTraceOnOff(ByVal Chan As Byte, ByVal OnOff As Boolean)

        ' Chan selects the same series in all three graphs, and the change shows on the next
        ' redraw.
        UG(0).trace.Series(Chan).OnOff = OnOff
        UG(1).trace.Series(Chan).OnOff = OnOff
        UG(2).trace.Series(Chan).OnOff = OnOff

    End Sub

    ''' <summary>
    ''' If a worker thread exists, waits 250 ms and asks the existing P to restart; otherwise it
    ''' starts a new computation. In both cases, TimerUpdate's next tick clears the graphs, results
    ''' and progress bars.
    ''' </summary>
    Sub ReStart()

        Dim ColorSaver As Color
        Dim ThreadReset As Boolean = False

        ColorSaver = PictureBox2.BackColor

        If Not (T Is Nothing) Then
            ThreadReset = True
            Thread.Sleep(250)
        End If

        TimerUpdate.Enabled = True
        If ThreadReset = True Then
            P.ComputeReStart()
        Else
            ComputePSDsum()
        End If

    End Sub

    ''' <summary>
    ''' Averages the trip's summary PSDs on thread T; P_PSDupdate reports each event and the end.
    ''' </summary>
    Sub ComputePSDsum()

        P = New Analysis_PSD
        P.EventMasterID = EventMasterID
        P.DBName = DBName
        T = New Thread(AddressOf P.Compute)
        ' A background thread does not keep the process alive once the UI threads have ended.
        T.IsBackground = True
        T.Start()

    End Sub

    Sub CancelPSD()

        ' Sets the worker's cancel flag first, then aborts the thread if one was started.
        If Not (P Is Nothing) Then P.CancelMe = True

        If Not (T Is Nothing) Then
            T.abort()
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Invoke, so it can touch controls and the Graphics objects.
    ''' </summary>
    Private Sub P_PSDupdate_Worker()

        Dim [Continue] As Boolean

        'Exit if monitor is null

        If P Is Nothing Then Exit Sub

        ' Takes references to the worker's current results and settings.
        UDe = P.UDe
        UDp(0) = P.UDpsd(0)
        UDp(1) = P.UDpsd(1)
        UDp(2) = P.UDpsd(2)
        TriggerMethodID = P.TriggerMethodID

        ' Reset on each update, so only the slot of the active trigger method carries AvgYSF and
        ' the others stay at 1.
        PSDysf(0) = 1
        PSDysf(1) = 1
        PSDysf(2) = 1

        Status = P.Status
        Select Case Status

            ' Clears only the two average graphs and leaves the event graph as it is.
            Case 0      'nothing to show
                G(1).Clear(PictureBox1.BackColor)
                G(2).Clear(PictureBox1.BackColor)
                PictureBox2.Invalidate()
                PictureBox3.Invalidate()
                Exit Sub

            Case 2      'In process

                'Update event table

                If P.EventNdx = EventNdx Then
                    Exit Sub
                Else
                    EventNdx = P.EventNdx
                    EventCount = P.EventCount
                End If

                Label1.Text = P.StatusMsg

                'Display event PSD curves
                'Attempt to display event specs.  If fails abort display

                [Continue] = True

                Dim ThreadNotIdle As Boolean = True
                ' When the form is hidden or minimized, drawing is skipped, but progress, AvgYSF
                ' and the PSDSummaryUpdate event still update.
                If Me.Visible = False Or Me.WindowState = FormWindowState.Minimized Then ThreadNotIdle = False

                ' Draws Group(3) only if Group(0) exists and has data channels.
                If Not (UDe Is Nothing) Then
                    If Not (UDe.Group(0) Is Nothing) Then
                        If UDe.Group(0).DataCHCnt > 0 Then
                            If ThreadNotIdle = True Then
                                GraphFFTBackground(UG(0), UDe.Group(3), True, True, PictureBox1.BackColor, G(0), Rect(0), GS(0), True, False)
                                GraphFFTTraces(UG(0), UDe.Group(3), True, True, PictureBox1.BackColor, G(0), Rect(0), GS(0), True, False, 1)
                                PictureBox1.Invalidate()
                                [Continue] = False
                            End If
                        End If
                    End If
                End If
                ' The event graph is blanked whenever nothing was drawn, including while the form
                ' is idle.
                If [Continue] = True Then G(0).Clear(PictureBox1.BackColor)

                'Display PSD average for channel 1
                If (UDp Is Nothing) = False Then
                    If TriggerMethodID = 0 Then
                        [Continue] = True
                        If (UDp(0) Is Nothing) = False Then
                            If (UDp(0).Group(0) Is Nothing) = False Then
                                ProgressBar1.Value = P.PercentComplete
                                If EventNdx > 0 Then
                                    ' Guards against dividing by zero; an EventNdx of 0 gives a
                                    ' factor of 1.
                                    AvgYSF = EventCount / EventNdx
                                Else
                                    AvgYSF = 1
                                End If
                                PSDysf(0) = AvgYSF
                                If ThreadNotIdle = True Then
                                    GraphFFTBackground(UG(1), UDp(0).Group(0), False, True, PictureBox1.BackColor, G(1), Rect(1), GS(1), True, False)
                                    GraphFFTTraces(UG(1), UDp(0).Group(0), False, False, PictureBox1.BackColor, G(1), Rect(1), GS(1), True, False, AvgYSF)
                                    PictureBox2.Invalidate()
                                End If
                                ' Raised even when drawing was skipped, so listeners get each new
                                ' average.
                                RaiseEvent PSDSummaryUpdate(EventMasterID, Status, UDp, PSDysf)
                                [Continue] = False
                            End If
                        End If
                        If [Continue] = True Then G(1).Clear(PictureBox1.BackColor)
                    End If
                    If TriggerMethodID = 1 Then
                        [Continue] = True
                        If (UDp(1) Is Nothing) = False Then
                            If (UDp(1).Group(0) Is Nothing) = False Then
                                ProgressBar2.Value = P.PercentComplete
                                If EventNdx > 0 Then
                                    AvgYSF = EventCount / EventNdx
                                Else
                                    AvgYSF = 1
                                End If
                                PSDysf(1) = AvgYSF
                                If ThreadNotIdle = True Then
                                    GraphFFTBackground(UG(2), UDp(1).Group(0), False, True, PictureBox1.BackColor, G(2), Rect(2), GS(2), True, False)
                                    GraphFFTTraces(UG(2), UDp(1).Group(0), False, False, PictureBox1.BackColor, G(2), Rect(2), GS(2), True, False, AvgYSF)
                                    PictureBox3.Invalidate()
                                End If
                                RaiseEvent PSDSummaryUpdate(EventMasterID, Status, UDp, PSDysf)
                                [Continue] = False
                            End If
                        End If
                        If [Continue] = True Then G(2).Clear(PictureBox1.BackColor)
                    End If
                End If

            Case -1, 3     'Processing terminated normally or abortively
                ' Processing is over, so the thread is aborted and the final state is published.
                If Not (T Is Nothing) Then T.abort()
                If P.Status = -1 Then   'aborts
                    G(1).Clear(PictureBox1.BackColor)
                    G(2).Clear(PictureBox1.BackColor)
                End If

                ' -1 cannot equal a new run's first index of 0 or more, so that update will not be
                ' skipped as a duplicate.
                EventNdx = -1
                ProgressBar1.Value = P.PercentComplete
                ProgressBar2.Value = P.PercentComplete
                Label1.Text = P.StatusMsg
                RaiseEvent PSDSummaryUpdate(EventMasterID, Status, UDp, PSDysf)
                ' Cleared so a later ReStart starts a fresh computation instead of calling
                ' ComputeReStart.
                T = Nothing
                ' Closing runs frmSummaryPSDstatus_Closing, which cancels and detaches the form
                ' from its owner.
                Me.Close()
        End Select
    End Sub

    'Eventhandler function

    Private Sub P_PSDupdate() Handles P.PSDupdate

        Dim P_PSDupdateDeleg As P_PSDupdate_Delegate
        Dim excep As Exception

        P_PSDupdateDeleg = New P_PSDupdate_Delegate(AddressOf P_PSDupdate_Worker)

        Try
            ' Invoke is synchronous, so the worker thread waits until P_PSDupdate_Worker has
            ' finished reading its results.
            Me.Invoke(P_PSDupdateDeleg)
        Catch excep
            ' If the form cannot be invoked, the calling worker thread aborts itself.
            Thread.CurrentThread.Abort()
        End Try

    End Sub

    Private Sub TimerUpdate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerUpdate.Tick

        'Clear all screens

        TimerUpdate.Enabled = False
        G(0).Clear(BColor)
        G(1).Clear(BColor)
        G(2).Clear(BColor)
        PictureBox1.Invalidate()
        PictureBox2.Invalidate()
        PictureBox3.Invalidate()
        Label1.Text = ""

        ' Drops the previous run's averages so they are not shown again.
        UDp(0) = Nothing
        UDp(1) = Nothing
        UDp(2) = Nothing

        ProgressBar1.Value = 0
        ProgressBar2.Value = 0
    End Sub

    '===================================================================
    'Dialog Closing
    '===================================================================

    Private Sub frmSummaryPSDstatus_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing

        Dim F As frmEventTable

        CancelPSD()
        If (T Is Nothing) = False Then T = Nothing
        If (P Is Nothing) = False Then
            P = Nothing
        End If
        ' Assumes the form was shown with a frmEventTable owner, which must remove this form's
        ' PSDSummaryUpdate handler.
        F = Me.Owner
        F.RemovePSDSumHandler(Me)
    End Sub

    Private Sub frmSummaryPSDstatus_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim i As Integer

        ' Cleared first so a Paint during disposal does not use the released bitmaps.
        FormIsLoaded = False
        For i = 0 To 2
            ' Each Graphics is disposed before the bitmap it draws on.
            If Not (G(i) Is Nothing) Then G(i).Dispose()
            If Not (Bmp(i) Is Nothing) Then Bmp(i).Dispose()
            G(i) = Nothing
            Bmp(i) = Nothing
        Next
    End Sub

End Class
