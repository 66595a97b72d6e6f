' Lets the user view and edit the setup of one instrument, identified by TargetInstrument. Load
' fills the fixed choice lists, and DisplaySetup then copies S.SetupGen and channel "0" into the
' controls, clamping values that would not fit. Control events keep derived readouts current:
' record time, pre-trigger percent, events possible and time to fill. The tmpTimer* fields carry
' values between those routines, and the UpdateEventsPossible timer batches the event-count
' recalculation. OK runs SaveSetupSettings, which writes the controls back into the general setup
' and into every channel up to MaxChan. Print captures the window into a bitmap and draws it on
' the page.
Option Explicit On

Public Class frmSetup_AT
#Region "Private variables"
    ''' <summary>
    ''' Set by the caller before the form is shown. Load uses it to validate the setup, to look up
    ''' the name and channel count, and to hide the network and pressure options for eSaverAM.
    ''' </summary>
    Public TargetInstrument As Integer

    ''' <summary>
    ''' Wakeup interval in seconds, taken from ComboBox3T. A value of 0 makes the time-to-fill
    ''' readout show "---".
    ''' </summary>
    Private tmpTimerWakeupInterval As Long
    ''' <summary>
    ''' Record time in seconds. DisplaySetup seeds it from the timer sample count and rate, then
    ''' DisplayRecordTime replaces it with points / signal sample rate.
    ''' </summary>
    Private tmpTimerRecordTime As Single
    Private tmpTimerEventsPossible As Integer

    ''' <summary>
    ''' Stays False until the controls hold the loaded setup. Until then SaveSetupSettings returns S
    ''' without reading any control.
    ''' </summary>
    Private FormHasLoaded As Boolean = False
    Private CopyRow As DataRow
    Private DT As New DataTable
    ''' <summary>
    ''' Number of channels that SaveSetupSettings rewrites, filled in by S.InstrumentTypeDetails.
    ''' </summary>
    Private MaxChan As Integer
#End Region
    Private TargetName As String
    Private tmpBatFull As Single


#Region "Private functions"
    '----------------------------------------------------------------------------
    Private WithEvents pd As Printing.PrintDocument
    ''' <summary>
    ''' The list items must be added before DisplaySetup runs, because it selects entries by index
    ''' and by text.
    ''' </summary>
    Private Sub frmSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        S.Setup_Validate(TargetInstrument)
        S.InstrumentTypeDetails(TargetInstrument, tmpBatFull, TargetName, MaxChan)
        Me.Text = Me.Text & " - " & TargetName

        ComboBox1S.Items.Add("500")
        ComboBox1S.Items.Add("1000")
        ComboBox1S.Items.Add("2500")
        ComboBox1S.Items.Add("3000")

        ComboBox2S.Items.Add("Fill / Stop")
        ComboBox2S.Items.Add("Wrap / Overwrite")
        ComboBox2S.Items.Add("Max Overwrite")

        ComboBox2T.Items.Add("Fill / Stop")
        ComboBox2T.Items.Add("Wrap / Overwrite")

        ComboBox3T.Items.Add("1 min")
        ComboBox3T.Items.Add("2 min")
        ComboBox3T.Items.Add("5 min")
        ComboBox3T.Items.Add("10 min")
        ComboBox3T.Items.Add("30 min")
        ComboBox3T.Items.Add("60 min")

        ' A scroll bar can only be dragged up to Maximum - LargeChange + 1. Raising Maximum this
        ' way lets Value reach exactly 100 percent.
        HScrollBar1.Maximum = 100 + HScrollBar1.LargeChange - 1

        ComboBoxFS.Items.Add("100 G")
        ComboBoxFS.Items.Add("200 G")

        ComboBoxFilter.Items.Add("50 Hz")
        ComboBoxFilter.Items.Add("100 Hz")
        ComboBoxFilter.Items.Add("250 Hz")
        ComboBoxFilter.Items.Add("300 Hz")
        ComboBoxFilter.Items.Add("Auto")

        lblTempUnit1.Text = U.Units(Units.Temp).Label
        lblTempUnit2.Text = U.Units(Units.Temp).Label

        ' An eSaverAM has no network indicator or pressure alarm. The pressure alarm is also
        ' unchecked here, so SaveSetupSettings stores it as off.
        If TargetInstrument = SaverXHardware.SaverXCom.SaverX_InstrumentType.eSaverAM Then
            CheckBoxNetwork.Visible = False
            GroupBoxAlarmPressure.Visible = False

            CheckBoxPres.Checked = False

        End If

        DisplaySetup()

        pd = New Printing.PrintDocument

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Setup/Setup_Details.htm")

        ' When IsBELMEZA is 1, the form is view-only: OK is hidden and the listed groups are
        ' disabled, so the setup can be looked at and printed but not saved.
        If IsBELMEZA = 1 Then
            Btn_OK.Visible = False

            MSP_Sig.Enabled = False
            MSP_Time.Enabled = False
            CheckBoxHeartbeat.Enabled = False
            CheckBoxPB1.Enabled = False

            GroupBoxAlarmTH.Enabled = False
            GroupBoxIndicator.Enabled = False


        End If

        ' Also set at the end of DisplaySetup. It is set again here in case a step above changes
        ' the flag.
        FormHasLoaded = True

    End Sub
    Private Sub DisplaySetup()
        Dim setupchan As SaverXHardware.Setup_ChannelDetail
        Dim TotalPtsI As Integer
        Dim tmppretrig As Object
        Dim tmpTotal As Single

        ' Some fields of S.SetupGen are corrected in place while they are displayed: the sample
        ' split, timer memory protection and tilt threshold.
        With S.SetupGen
            CheckBoxPB1.Checked = FixBoolean(.PushButton <> 0)
            ComboBox1S.Text = .SigSampleRate
            TotalPtsI = CInt(.SigSamplePreCount + .SigSamplePostCount)
            ' Caps the signal record at 3000 points and keeps the pre/post ratio. Example: pre
            ' 1000 and post 3000 give a total of 4000 and a ratio of 0.25, which becomes pre 750
            ' and post 2250.
            If TotalPtsI > 3000 Then
                tmppretrig = .SigSamplePreCount / TotalPtsI
                .SigSamplePreCount = Fix(3000 * tmppretrig)
                .SigSamplePostCount = 3000 - .SigSamplePreCount
            End If
            NumericUpDown1S.Value = .SigSamplePreCount + .SigSamplePostCount


            ' Converts the pre-trigger count to a percent of the total for the scroll bar.
            ' Example: 750 of 3000 gives 25.
            HScrollBar1.Value = CInt(.SigSamplePreCount / Convert.ToSingle(NumericUpDown1S.Value) * 100)

            '2 combo boxes in signal mode
            ComboBox2S.SelectedIndex = CInt(.SigMemoryProtection - 1)

            ' ComboBox2T has only two entries, so any stored value above 2 is shown as "Wrap /
            ' Overwrite".
            If .TimerMemoryProtection > 2 Then .TimerMemoryProtection = 2
            ' Stored protection values start at 1 and list indexes start at 0. Example: 2 maps to
            ' index 1.
            ComboBox2T.SelectedIndex = CInt(.TimerMemoryProtection - 1)


            tmpTimerRecordTime = .TimerSampleCount / .TimerSampleRate   'tmp record time is used in the DisplayTimetoFill function...

            tmpTimerWakeupInterval = CLng(.TimerModeWakeupInterval)  'tmp wakeup interval is used in the DisplayTimetoFill function...

            'combo box 3T in timer mode
            ComboBox3T.SelectedIndex = S.GetIntervalIndex_AT(CInt(tmpTimerWakeupInterval))

            'checkboxes in timer mode
            CheckBox2T.Checked = (.TimerTempAlarm <> 0)
            ' The -40 to 50 limits pass through U.TempConv_Out, so the spinners and the units
            ' label use the same unit.
            NumericUpDown2T.Maximum = U.TempConv_Out(50)
            NumericUpDown2T.Minimum = U.TempConv_Out(-40)
            NumericUpDown3T.Maximum = U.TempConv_Out(50)
            NumericUpDown3T.Minimum = U.TempConv_Out(-40)

            ' A stored alarm outside the spinner range is clamped first, because a NumericUpDown
            ' throws when its Value is set outside Minimum..Maximum.
            tmpTotal = U.TempConv_Out(.TimerTempAlarmHi)
            If tmpTotal > NumericUpDown2T.Maximum Then tmpTotal = NumericUpDown2T.Maximum
            If tmpTotal < NumericUpDown2T.Minimum Then tmpTotal = NumericUpDown2T.Minimum
            NumericUpDown2T.Value = tmpTotal


            tmpTotal = U.TempConv_Out(.TimerTempAlarmLo)
            If tmpTotal > NumericUpDown3T.Maximum Then tmpTotal = NumericUpDown3T.Maximum
            If tmpTotal < NumericUpDown3T.Minimum Then tmpTotal = NumericUpDown3T.Minimum
            NumericUpDown3T.Value = tmpTotal

            lblTempUnit1.Text = U.Units(Units.Temp).Label
            lblTempUnit2.Text = U.Units(Units.Temp).Label

            CheckBox3T.Checked = (.TimerRHAlarm <> 0)
            NumericUpDown4T.Value = .TimerRHAlarmHi
            NumericUpDown5T.Value = .TimerRHAlarmLo


            '---------------------------------- New -----------------------------------
            Dim iSelect As Integer
            setupchan = New SaverXHardware.Setup_ChannelDetail
            ' Only channel "0" is shown. On save, these same values are written to every channel.
            setupchan = S.SetupChans("0")

            'setup signal mode triggers
            NumericUpDown1Trig.Value = setupchan.SignalModeTriggerHigh

            'setup alarm settings
            CheckBox1ALM.Checked = (setupchan.IncludeInAlarmGroup <> 0)
            NumericUpDown1ALM.Value = setupchan.AlarmHighThreshold


            ' A range that is not in the list falls back to index 0 ("100 G").
            iSelect = S.GetFSIndex_AT(setupchan.FullScaleRange)
            If iSelect = -1 Then iSelect = 0
            ComboBoxFS.SelectedIndex = iSelect

            ' At 200 G the trigger may not go below 1; at 100 G it may go down to 0.5.
            ' ComboBoxFS_SelectedIndexChanged applies the same rule when the user changes the
            ' range.
            If iSelect > 0 Then
                If NumericUpDown1Trig.Value < 1 Then NumericUpDown1Trig.Value = 1
                NumericUpDown1Trig.Minimum = 1
            Else
                NumericUpDown1Trig.Minimum = 0.5
            End If


            iSelect = S.GetFilterIndex_AT(setupchan.FilterFreq_FourPole)
            ComboBoxFilter.SelectedIndex = iSelect


            setupchan = Nothing


            'MP_AT
            'AlarmOptions_AT
            CheckBoxHeartbeat.Checked = (.LED_HeartBeat <> 0)

            'TimerModeOptions_AT
            CheckBoxPres.Checked = (.TimerPressureAlarm <> 0)
            NumericUpDown1Pres.Value = .TimerPressureAlarmHi
            NumericUpDown2Pres.Value = .TimerPressureAlarmLo
            CheckBoxTilt.Checked = (.TimerTiltAlarm <> 0)
            ' Tilt thresholds below 45 are replaced with 60. Example: 30 becomes 60, while 45 is
            ' kept.
            If .TimerTiltAlarmHi < 45 Then .TimerTiltAlarmHi = 60
            NumericUpDown1Tilt.Value = .TimerTiltAlarmHi


            CheckBoxLowBattery.Checked = .LED_LowBattery
            CheckBoxNetwork.Checked = .LED_Network
            CheckBoxSignal.Checked = .LED_SignalEvent
            CheckBoxTimer.Checked = .LED_TimerEvent
            '------------------------------------------------------------------------------------------
        End With

        FormHasLoaded = True

        ' Order matters: DisplayRecordTime runs last and refreshes tmpTimerRecordTime. It also
        ' arms the timer that recomputes event counts with the new values.
        DisplayPreTrigger()
        DisplayWakeUpInterval()
        DisplayEventsPossible()
        DisplayRecordTime()

    End Sub
    ''' <summary>
    ''' Scans every item and does not stop at the first hit, so the last matching item wins. If
    ''' nothing matches, the selection is left as it was.
    ''' </summary>
    Private Sub ComboBoxSelect(ByVal CB As ComboBox, ByVal SelectedValue As String)
        Dim I As Integer
        For I = 0 To CB.Items.Count - 1
            If CB.Items(I) = SelectedValue Then
                CB.SelectedIndex = I
            End If
        Next I
    End Sub
    ''' <summary>
    ''' Example: 3000 points at 1000 samples per second gives 3, shown as "3 sec". 500 points at
    ''' 1000 gives 0.5, shown as "500 msec".
    ''' </summary>
    Private Sub DisplayRecordTime()
        Dim Time As Single
        Dim Pts As Integer = CInt(NumericUpDown1S.Value)
        Dim SampleRate As Integer = CInt(Val(ComboBox1S.Text))
        Time = Pts / SampleRate           'sec
        TBS1.Text = FormatRecordTime(Time)
        tmpTimerRecordTime = Time
        ' Only arms the timer. The event estimate runs on its next tick, so several quick changes
        ' cause a single recalculation.
        UpdateEventsPossible.Enabled = True 'recalculates the timer events possible
    End Sub
    Private Function FormatRecordTime(ByVal RecordTime As Single) As String
        Dim StrOut As String
        If RecordTime < 1 Then
            StrOut = (RecordTime * 1000).ToString & " msec"
        Else
            StrOut = RecordTime.ToString & " sec"
        End If
        Return StrOut
    End Function
    Private Sub DisplayPreTrigger()
        TBS2.Text = HScrollBar1.Value.ToString & " %"
    End Sub
    Private Sub DisplayWakeUpInterval()
        tmpTimerWakeupInterval = CLng(ReadWakeUpInterval())  'tmp wakeup interval is used in the DisplayTimetoFill function...
        DisplayTimetoFill()
    End Sub
    ''' <summary>
    ''' Example: "5 min" becomes "5 " after Replace, CSng reads 5, and the result is 300 seconds.
    ''' Text ending in neither "sec" nor "min" returns 0.
    ''' </summary>
    Private Function ReadWakeUpInterval() As Single
        Dim sReturn As Single
        If ComboBox3T.Text.EndsWith("sec") Then
            sReturn = CSng(ComboBox3T.Text.Replace("sec", ""))
        ElseIf ComboBox3T.Text.EndsWith("min") Then
            sReturn = CSng(ComboBox3T.Text.Replace("min", ""))
            sReturn *= 60
        Else
            sReturn = 0
        End If
        Return sReturn
    End Function
    Private Sub DisplayEventsPossible()
        Dim counter(1) As Single
        Dim result As Integer
        ' counter(0) and counter(1) are read back after the call as the signal and timer event
        ' counts. Both are also stored in S.SetupGen.
        result = S.EstimateEventCounts_AT(counter(0), counter(1), IStatus.FlashMem_Size)
        S.SetupGen.SigMaxEventCnt = counter(0)
        S.SetupGen.TimerMaxEventCnt = counter(1)

        TBS3.Text = counter(0) & " events"
        TBT3.Text = counter(1) & " events"
        tmpTimerEventsPossible = counter(1)
        DisplayTimetoFill()
    End Sub
    ''' <summary>
    ''' Fill time is the event count multiplied by the longer of the wakeup interval and the record
    ''' time. Example: 100 events, 300 s wakeup and 3 s record give 30000 s, shown as about 8.3
    ''' hours.
    ''' </summary>
    Private Sub DisplayTimetoFill()
        Dim FillOut As Long
        If tmpTimerWakeupInterval > 0 Then
            If tmpTimerWakeupInterval >= tmpTimerRecordTime Then
                FillOut = tmpTimerEventsPossible * tmpTimerWakeupInterval
            Else
                FillOut = tmpTimerEventsPossible * tmpTimerRecordTime
            End If
        Else
            FillOut = 0
        End If
        TBT5.Text = FormatTimeSecToSMHD(FillOut)
    End Sub
    Private Function FormatTimeSecToSMHD(ByVal TimeSec As Long) As String
        Dim StrOut As String
        StrOut = ""
        ' Ranges overlap at their edges, and Select Case takes the first matching Case. Example: 1
        ' gives "---", 60 gives seconds, and 3600 gives minutes.
        Select Case TimeSec
            Case 0 To 1
                StrOut = "---"
            Case 1 To 60
                StrOut = Format(TimeSec, "#.#") & " seconds"
            Case 60 To 3600
                StrOut = Format(TimeSec / 60, "#.#") & " minutes"
            Case 3600 To 86400
                StrOut = Format(TimeSec / 3600, "#.#") & " hours"
            Case 86400 To System.Int64.MaxValue
                StrOut = Format(TimeSec / 86400, "#.#") & " days"
        End Select
        FormatTimeSecToSMHD = StrOut
    End Function
    ''' <summary>
    ''' Starts from S, so any setting this form does not touch keeps its current value. The form's
    ''' values are then written over it.
    ''' </summary>
    Private Function SaveSetupSettings() As SaverXHardware.SaverXCom

        Dim ctlSetup As New SaverXHardware.SaverXCom
        Dim setupchan As SaverXHardware.Setup_ChannelDetail
        Dim I As Integer

        ctlSetup = S
        If Not FormHasLoaded Then Return ctlSetup
        With ctlSetup.SetupGen

            'MP_Aux
            .PushButton = FixBoolean(CheckBoxPB1.Checked)

            'MSP_Sig

            'MemorySetupData_DetailsPanel_Sig
            .SigSampleRate = Val(ComboBox1S.Text)
            ' The percent is applied to the total and truncated, and post gets the remainder, so
            ' pre + post always equals the total. Example: 3000 at 25 gives pre 750 and post 2250.
            .SigSamplePreCount = Int(CDbl(NumericUpDown1S.Value) * (HScrollBar1.Value / 100))
            .SigSamplePostCount = CSng(NumericUpDown1S.Value) - .SigSamplePreCount
            .SigTempRH = 2
            .SigMemoryProtection = ComboBox2S.SelectedIndex + 1

            'MSP_Time
            'MemorySetupData_DetailsPanel_Time
            .TimerTempRH = 2
            .TimerMemoryProtection = ComboBox2T.SelectedIndex + 1
            ' Stored in seconds, read from the same combo text that ReadWakeUpInterval parses for
            ' the display.
            .TimerModeWakeupInterval = ReadWakeUpInterval()

            .TimerTempAlarm = FixBoolean(CheckBox2T.Checked)
            ' Converted back with U.TempConv_In, the counterpart of the TempConv_Out used when
            ' displaying.
            .TimerTempAlarmHi = U.TempConv_In(CSng(NumericUpDown2T.Value))
            .TimerTempAlarmLo = U.TempConv_In(CSng(NumericUpDown3T.Value))

            .TimerRHAlarm = FixBoolean(CheckBox3T.Checked)
            .TimerRHAlarmHi = CSng(NumericUpDown4T.Value)
            .TimerRHAlarmLo = CSng(NumericUpDown5T.Value)

            .TimerPressureAlarm = FixBoolean(CheckBoxPres.Checked)
            .TimerPressureAlarmHi = CSng(NumericUpDown1Pres.Value)
            .TimerPressureAlarmLo = CSng(NumericUpDown2Pres.Value)

            .TimerTiltAlarm = FixBoolean(CheckBoxTilt.Checked)
            .TimerTiltAlarmHi = CSng(NumericUpDown1Tilt.Value)
            .TimerTiltAlarmLo = CSng(NumericUpDown1Tilt.Value)


            ' These LED fields are Boolean, so the 0/non-0 result of FixBoolean is turned back
            ' into True/False.
            .LED_LowBattery = (FixBoolean(CheckBoxLowBattery.Checked) <> 0)
            .LED_Network = (FixBoolean(CheckBoxNetwork.Checked) <> 0)
            .LED_SignalEvent = (FixBoolean(CheckBoxSignal.Checked) <> 0)
            .LED_TimerEvent = (FixBoolean(CheckBoxTimer.Checked) <> 0)

            .AuxDevices = 0

            .LED_HeartBeat = FixBoolean(CheckBoxHeartbeat.Checked)


        End With
        'setup channels

        For I = 0 To MaxChan - 1
            setupchan = New SaverXHardware.Setup_ChannelDetail
            With setupchan
                .Description = "Channel " & (I + 1)

                'SignalMode_ButtonsTriggerPanel
                .SignalModeTriggerHigh = CSng(NumericUpDown1Trig.Value)
                ' The low trigger mirrors the high one. Example: 2 gives -2. The alarm low
                ' threshold below follows the same rule.
                .SignalModeTriggerLow = CSng(NumericUpDown1Trig.Value * -1)
                'FullScalePanel_Grp  ('AccelConfig sub function)
                .FullScaleRange = CSng((ComboBoxFS.Text.Replace("G", "")))
                .FilterFreq_FourPole = CSng(ComboBoxFilter.SelectedIndex)

                'AlarmSettingsPanel
                .IncludeInAlarmGroup = CInt(CheckBox1ALM.Checked)
                .AlarmHighThreshold = CSng(NumericUpDown1ALM.Value)
                .AlarmLowThreshold = CSng(NumericUpDown1ALM.Value * -1)

                'SignalTimerAssignmentPanel
                .IncludeInSignalModeDynamicGroup = -1
                .IncludeInTimerModeDynamicGroup = 0

            End With

            ' Remove then Insert at the same index replaces each channel in place and keeps the
            ' list order.
            With ctlSetup.SetupChans
                .Remove(I)
                .Insert(I, setupchan)
            End With
        Next

        Return ctlSetup


    End Function
#End Region
#Region "Control event functions"

    '----------------------------------------------------------------------------
    Private Sub SampleSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1S.ValueChanged, NumericUpDown1S.Validated
        DisplayRecordTime()
    End Sub
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        DisplayPreTrigger()
    End Sub
    Private Sub HScrollBar2_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        DisplayWakeUpInterval() 'updates the tmpTimerWakeupInterval variable and timetofill value
    End Sub
    Private Sub ComboBox3T_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3T.SelectedIndexChanged
        DisplayWakeUpInterval() 'updates the tmpTimerWakeupInterval variable and timetofill value
    End Sub


    Private Sub HScrollBar3_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        UpdateEventsPossible.Enabled = True
    End Sub
    '----------------------------------------------------------------------------
    '----------------------------------------------------------------------------
    Private Sub CheckBox2T_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2T.CheckedChanged
        NumericUpDown2T.Enabled = CheckBox2T.Checked
        NumericUpDown3T.Enabled = CheckBox2T.Checked
    End Sub
    Private Sub CheckBox3T_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3T.CheckedChanged
        NumericUpDown4T.Enabled = CheckBox3T.Checked
        NumericUpDown5T.Enabled = CheckBox3T.Checked
    End Sub
    Private Sub CheckBox1ALM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1ALM.CheckedChanged
        NumericUpDown1ALM.Enabled = CheckBox1ALM.Checked
    End Sub
    '---------------------------------------------------------------------------
    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        Dim sVal As Boolean = True

        ' The settings are saved into S before the check, so they stay saved even when the form is
        ' kept open.
        S = SaveSetupSettings()

        ' When bit 2 of AuxDevices is set and no SMS phone number is given, a message is shown and
        ' the form stays open.
        If S.SetupGen.AuxDevices And 2 _
                And (S.SetupGen.SMSPhoneNumber = "") Then
            MsgBox("To enable the SMS Alarm Alerts you must specify a target cell phone number.")
            sVal = False
        End If

        If sVal Then Me.Close()


    End Sub
    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        Me.Close()
    End Sub

    '--------------------------------------------------------------------------
    Private Sub RecordTempRH(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEventsPossible.Enabled = True
    End Sub
    ''' <summary>
    ''' The timer turns itself off first, so each arming produces exactly one recalculation.
    ''' </summary>
    Private Sub UdateEventsPossible_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateEventsPossible.Tick
        UpdateEventsPossible.Enabled = False
        DisplayEventsPossible()
    End Sub
    Private Sub Btn_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Print.Click
        ' The window is captured before the print dialog opens, so the dialog is not part of the
        ' picture.
        GetFormImage()
        Dim pdlg As PrintDialog = New PrintDialog
        pdlg.AllowSelection = False
        pdlg.AllowSomePages = False
        pdlg.ShowHelp = False
        pdlg.Document = pd
        If pdlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            pd.Print()
        End If
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd.PrintPage
        ' Draws the same captured image, offset by 50 units, on each page that is printed.
        e.Graphics.DrawImage(formImage, 50, 50)
    End Sub
    Private formImage As Bitmap
    Private Declare Function BitBlt Lib "gdi32.dll" _
                          (ByVal hdcDest As IntPtr, ByVal nXDest As Int32, ByVal nYDest As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, _
                           ByVal hdcSrc As IntPtr, ByVal nXSrc As Int32, ByVal nYSrc As Int32, ByVal dwRop As Int32) As Long

    Private Sub GetFormImage()
        Dim g As Graphics = Me.CreateGraphics()
        If formImage IsNot Nothing Then formImage.Dispose()
        formImage = New Bitmap(Me.Size.Width, Me.Size.Height, g)

        ' Scales the bitmap so the form's width fits the paper. PaperSize.Width is in hundredths
        ' of an inch, and 1.25 inches are taken off for margins. Example: 850 gives 7.25 inches,
        ' so a 725-pixel form gets 100 dpi.
        Dim resX As Single = Me.Size.Width / (pd.DefaultPageSettings.PaperSize.Width / 100 - 1.25)
        formImage.SetResolution(resX, resX)

        Dim Img As Graphics = Graphics.FromImage(formImage)
        Dim dc1 As IntPtr = g.GetHdc()
        Dim dc2 As IntPtr = Img.GetHdc()

        ' The differences between the window size and the client size are used to widen the copy
        ' and to shift its source origin up and left. The aim is to cover the frame around the
        ' client area as well as the client area.
        Dim FrameSizeX As Integer = Me.Width - Me.ClientRectangle.Width
        Dim FrameSizeY As Integer = Me.Height - Me.ClientRectangle.Height

        Dim titlebarHeight As Integer = FrameSizeX \ 2
        Dim negFrameY As Integer = FrameSizeY - titlebarHeight

        Call BitBlt(dc2, -1 * (0), -1 * (0), Me.ClientRectangle.Width + FrameSizeX, Me.ClientRectangle.Height + FrameSizeY, dc1, 0 - (titlebarHeight), 0 - (negFrameY), 13369376)
        ' Both device contexts are released before their Graphics objects are disposed.
        g.ReleaseHdc(dc1)
        Img.ReleaseHdc(dc2)
        Img.Dispose()
        g.Dispose()
    End Sub
#End Region

#Region "Old DevExpress Grid Code"
    ''' <summary>
    ''' Each number is converted to text and compared with val. Example: "200" returns 1. No match
    ''' returns -1.
    ''' </summary>
    Private Function GetIntervalIndex(ByVal val As String) As Integer
        Dim i As Integer = 0
        Dim sN() As Single = {100, 200}

        For Each dbl As String In sN
            If dbl = val Then
                Return (i)
            End If
            i = i + 1
        Next
        Return (-1)

    End Function
    Private Function GetFSIndex(ByVal val As Single) As Integer
        Dim i As Integer = 0
        Dim sN() As Single = {100, 200}

        For Each dbl As String In sN
            If CDbl(dbl) = val Then
                Return (i)
            End If
            i = i + 1
        Next
        Return (-1)

    End Function
    ''' <summary>
    ''' Returns the index of the first entry that matches val ignoring case, or -1 if none matches.
    ''' </summary>
    Private Function GetArrayIndex(ByVal array As String(), ByVal val As String) As Integer
        Dim i As Integer = 0
        For Each txt As String In array
            If String.Compare(txt, val, True) = 0 Then
                Return (i)
            End If
            i = i + 1
        Next
        Return (-1)
    End Function
    ''' <summary>
    ''' Each element passes through String and then Double before the comparison. The first equal
    ''' element gives the index; otherwise the result is -1.
    ''' </summary>
    Private Function GetArrayIndex(ByVal array As Single(), ByVal val As Single) As Integer
        Dim i As Integer = 0
        For Each sng As String In array
            If CDbl(sng) = val Then
                Return (i)
            End If
            i = i + 1
        Next
        Return (-1)
    End Function
    Private Function GetArrayIndex(ByVal array As Integer(), ByVal val As Integer) As Integer
        Dim i As Integer = 0
        For Each sng As String In array
            If CDbl(sng) = val Then
                Return (i)
            End If
            i = i + 1
        Next
        Return (-1)
    End Function
#End Region

#Region "New Code"

    Private Sub CheckBoxPres_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxPres.CheckedChanged
        NumericUpDown1Pres.Enabled = CheckBoxPres.Checked
        NumericUpDown2Pres.Enabled = CheckBoxPres.Checked
    End Sub

    Private Sub CheckBoxTilt_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxTilt.CheckedChanged
        NumericUpDown1Tilt.Enabled = CheckBoxTilt.Checked
    End Sub

    Private Sub ComboBox1S_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1S.SelectedIndexChanged
        DisplayRecordTime()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs)
        If S.cSaver Is Nothing Then Exit Sub
        Dim cfg As SaverAPI.SaverCellConfiguration = S.cSaver.GetCellConfiguration
    End Sub

    ''' <summary>
    ''' Keeps the trigger spinner's lower limit in step with the chosen range, using the same rule
    ''' that DisplaySetup applies on load.
    ''' </summary>
    Private Sub ComboBoxFS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxFS.SelectedIndexChanged
        If ComboBoxFS.SelectedIndex > 0 Then
            If NumericUpDown1Trig.Value < 1 Then NumericUpDown1Trig.Value = 1
            NumericUpDown1Trig.Minimum = 1
        Else
            NumericUpDown1Trig.Minimum = 0.5
        End If

    End Sub


#End Region

End Class
