''' <summary>
''' Edits the recording setup for one instrument. It loads S.SetupGen and the first entry of
''' S.SetupChans into the controls, keeps the derived readouts current while the user edits, and
''' writes the controls back when OK is pressed. The derived readouts are record time, pre-trigger
''' percent, wake-up interval and time to fill memory. Load must run first: it validates the setup
''' for TargetInstrument, forces or hides timer options by instrument type, fills the sample-rate
''' list and then calls DisplaySetup, which chains into the display helpers. The wake-up interval
''' and record time live in private fields shared by those helpers and by SaveSetupSettings. Print
''' captures the form as a bitmap and draws it on the page.
''' </summary>
Public Class frmSetup3M
    ''' <summary>
    ''' Read by Load, Compute_EventsPossible and SaveSetupSettings, so the caller must set it before
    ''' the form is shown; 8 and 9 select special handling.
    ''' </summary>
    Public TargetInstrument As Integer
    ''' <summary>
    ''' Only consulted when TargetInstrument is 9: True shows the wake-up quick-pick buttons, False
    ''' forces a fixed 600 second interval.
    ''' </summary>
    Public Target_Is_XD As Boolean = False


    '//Timer Only...
    Private tmpTimerWakeupInterval As Long
    ''' <summary>
    ''' Seconds covered by one signal record, that is sample count divided by sample rate, set by
    ''' DisplayRecordTime.
    ''' </summary>
    Private tmpTimerRecordTime As Single
    ''' <summary>
    ''' Timer-mode event count from the last Compute_EventsPossible run, multiplied into the
    ''' time-to-fill span.
    ''' </summary>
    Private tmpTimerEventsPossible As Integer

    ''' <summary>
    ''' Compute_EventsPossible and SaveSetupSettings do nothing while this is False.
    ''' </summary>
    Private FormHasLoaded As Boolean = False

    Private CopyRow As DataRow
    Private DT As New DataTable  'Setup_Temp
    ''' <summary>
    ''' As left by InstrumentTypeDetails during Load, it bounds the channel loop in
    ''' SaveSetupSettings.
    ''' </summary>
    Private MaxChan As Integer
    Private TargetName As String
    Private tmpBatFull As Single 'Type: 01/2400A 02/3250 03/3950 04/5000 05/800 06/801B 07/803B 08/805 09/UN 10/3200 11/3100
    ''' <summary>
    ''' Declared WithEvents so pd_PrintPage is wired to its PrintPage event.
    ''' </summary>
    Private WithEvents pd As Printing.PrintDocument
    ''' <summary>
    ''' Rebuilt on every print; GetFormImage disposes the previous bitmap first.
    ''' </summary>
    Private formImage As Bitmap
#If Config <> "SaverX_Com" Then
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Long
#End If

    Private Sub frmSetup3M_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Validation runs before anything reads S.SetupGen, so DisplaySetup sees the setup as
        ' adjusted for this instrument.
        S.Setup_Validate(TargetInstrument)
        S.InstrumentTypeDetails(TargetInstrument, tmpBatFull, TargetName, MaxChan)
        Me.Text = Me.Text & " - " & TargetName

        '//Show / Hide buttons...
        If TargetInstrument = 9 Then
            If Target_Is_XD Then
                btn_WakeUp_5.Visible = True
                btn_WakeUp_10.Visible = True
                btn_WakeUp_20.Visible = True
                btn_WakeUp_30.Visible = True
                btn_WakeUp_60.Visible = True
                btn_WakeUp_120.Visible = True
            Else
                ' Both the stored setup and the working copy get 600 seconds, so the display and
                ' the later save agree.
                S.SetupGen.TimerModeWakeupInterval = 10 * 60
                tmpTimerWakeupInterval = 10 * 60
            End If
        End If
        If TargetInstrument = 8 Then
            ' Type 8 hides the timer group and also gets the fixed 600 second interval.
            GroupBox_Timer.Visible = False
            S.SetupGen.TimerModeWakeupInterval = 10 * 60
            tmpTimerWakeupInterval = 10 * 60
        End If


        '//Load Combo Boxes...
        ComboBox1S.Items.Add("100")
        ' The rates are added before DisplaySetup so its assignment of the stored rate to the
        ' combo text can match an entry.
        ComboBox1S.Items.Add("200")
        ComboBox1S.Items.Add("500")
        ComboBox1S.Items.Add("1000")
        ComboBox1S.Items.Add("2500")

        lblTempUnit1.Text = U.Units(6).Label
        lblTempUnit2.Text = U.Units(6).Label

        '//Show SaverX Setup Details...
        DisplaySetup()

        If TargetInstrument = 8 Then  '//Timer only...
            ' Runs after DisplaySetup, so it overrides whatever alarm flags were loaded;
            ' SaveSetupSettings zeroes them again for type 8.
            GroupBoxAlarmTH.Enabled = False
            CheckBox2T.Checked = False
            CheckBox3T.Checked = False
            CheckBox4T.Checked = False
        End If

        ' Created here, so printing is only possible after Load.
        pd = New Printing.PrintDocument

        '//HELP Provider...
        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Setup/Setup_Details.htm")

        '// Form has loaded
        FormHasLoaded = True

    End Sub

    Private Sub DisplaySetup()
        '//Instrument Settings...
        With S.SetupGen
            ' Any nonzero stored flag shows as checked; the same pattern is used for the alarm and
            ' heartbeat flags.
            CheckBoxPB1.Checked = FixBoolean(Not (.PushButton = 0))
            Dim TotalAvailable As Integer

            ComboBox1S.Text = .SigSampleRate

            ' A total above 1024 samples is scaled down keeping the pre-trigger share: pre 600 and
            ' post 900 give a total of 1501, share 600/1500 = 0.4, pre Fix(409.6) = 409, post 1024
            ' - 409 - 1 = 614, total 1024.
            TotalAvailable = .SigSamplePreCount + .SigSamplePostCount + 1
            If TotalAvailable > 1024 Then
                Dim Slope 'Not actually a slope.
                Slope = .SigSamplePreCount / (TotalAvailable - 1)

                .SigSamplePreCount = Fix(1024 * Slope)
                .SigSamplePostCount = 1024 - .SigSamplePreCount - 1
            End If

            NumericUpDown1S.Value = .SigSamplePreCount + .SigSamplePostCount + 1
            ' Pre-trigger percent of the total, for example 250 of 1000 samples sets the bar to
            ' 25.
            HScrollBar1.Value = CInt((.SigSamplePreCount / CSng(NumericUpDown1S.Value)) * 100)

            tmpTimerWakeupInterval = .TimerModeWakeupInterval

            CheckBox2T.Checked = FixBoolean(Not (.TimerTempAlarm = 0))
            ' The limits are set in display units before the values, because a NumericUpDown
            ' throws when Value falls outside Minimum and Maximum.
            NumericUpDown2T.Maximum = U.TempConv_Out(50)
            NumericUpDown2T.Minimum = U.TempConv_Out(-40)
            NumericUpDown3T.Maximum = U.TempConv_Out(50)
            NumericUpDown3T.Minimum = U.TempConv_Out(-40)
            NumericUpDown2T.Value = U.TempConv_Out(.TimerTempAlarmHi)
            NumericUpDown3T.Value = U.TempConv_Out(.TimerTempAlarmLo)
            lblTempUnit1.Text = U.Units(6).Label
            lblTempUnit2.Text = U.Units(6).Label

            CheckBox3T.Checked = FixBoolean(Not (.TimerRHAlarm = 0))
            NumericUpDown4T.Value = .TimerRHAlarmHi
            NumericUpDown5T.Value = .TimerRHAlarmLo

            CheckBox4T.Checked = FixBoolean(Not (.TimerPressureAlarm = 0))
            NumericUpDown6T.Value = .TimerPressureAlarmHi
            NumericUpDown7T.Value = .TimerPressureAlarmLo
        End With

        Dim grafChanInfo As New SaverXHardware.Setup_ChannelDetail
        ' Only the first channel is read back, since SaveSetupSettings writes the same trigger and
        ' alarm values to every channel.
        grafChanInfo = S.SetupChans.Item(0)
        With grafChanInfo
            CheckBox1ALM.Checked = (Not .IncludeInAlarmGroup = 0)
            ' Clamped to the control's own range so the assignment cannot throw.
            NumericUpDown1ALM.Value = Math.Max(NumericUpDown1ALM.Minimum, Math.Min(NumericUpDown1ALM.Maximum, CDec(.AlarmHighThreshold)))
        End With
        grafChanInfo = Nothing

        CheckBoxHeartbeat.Checked = FixBoolean(Not (S.SetupGen.LED_HeartBeat = 0))

        Dim tmpTrigger1 As Single
        tmpTrigger1 = S.SetupChans.Item(0).SignalModeTriggerHigh
        ' The trigger is clamped to 0.5 to 100 before it reaches the control for the same reason.
        If tmpTrigger1 < 0.5 Then tmpTrigger1 = 0.5
        If tmpTrigger1 > 100 Then tmpTrigger1 = 100
        TriggerUpDn.Value = tmpTrigger1

        ' This overrides the threshold set above with one inside 0.5 to 100.
        tmpTrigger1 = S.SetupChans.Item(0).AlarmHighThreshold
        If tmpTrigger1 < 0.5 Then tmpTrigger1 = 0.5
        If tmpTrigger1 > 100 Then tmpTrigger1 = 100
        NumericUpDown1ALM.Value = tmpTrigger1

        ' Set before the display helpers so Compute_EventsPossible runs during the first display
        ' instead of returning early.
        FormHasLoaded = True
        DisplayPreTrigger()
        DisplayWakeUpInterval()
        DisplayRecordTime()

    End Sub

    Private Sub DisplayRecordTime()
        Dim tmpValue As Integer
        Dim tmpRate As Integer
        ' For example 1000 samples at a rate of 500 gives 2 seconds; 200 samples at 1000 gives 0.2
        ' seconds.
        tmpValue = CInt(NumericUpDown1S.Value)
        tmpRate = CInt(Val(ComboBox1S.Text))
        tmpTimerRecordTime = (tmpValue / tmpRate)
        TBS1.Text = FormatRecordTime(tmpTimerRecordTime)
    End Sub

    Private Function FormatRecordTime(ByVal RecordTime As Single) As String
        ' 0.2 seconds is shown as 200 msec; values from 1 second up keep seconds.
        If RecordTime < 1 Then  'Less than 1 second Display as msec.
            FormatRecordTime = (RecordTime * 1000).ToString & " msec"
        Else
            FormatRecordTime = RecordTime.ToString & " sec"
        End If
    End Function

    Private Sub DisplayPreTrigger()
        TBS2.Text = HScrollBar1.Value.ToString & " %"
    End Sub

    Private Sub DisplayWakeUpInterval()
        ' The wake-up text is refreshed first, then the time to fill, which depends on the same
        ' interval.
        If tmpTimerWakeupInterval > 0 Then
            TBT2.Text = FormatTimeSecToSMHD(tmpTimerWakeupInterval)
        Else
            TBT2.Text = "No Wakeup Calls..."
        End If

        DisplayTimetoFill()

    End Sub

    Private Sub DisplayTimetoFill()
        Dim tmpSpan As Long

        If tmpTimerWakeupInterval > 0 Then
            Compute_EventsPossible()
            ' Each event takes the longer of the wake-up interval and the record time: 100 events
            ' with a 600 second interval and 2 second records give 60000 seconds, shown in hours.
            If tmpTimerWakeupInterval >= tmpTimerRecordTime Then
                tmpSpan = tmpTimerEventsPossible * tmpTimerWakeupInterval
            Else
                tmpSpan = tmpTimerEventsPossible * tmpTimerRecordTime
            End If
        Else
            tmpSpan = 0
        End If

        TBT5.Text = FormatTimeSecToSMHD(tmpSpan)
    End Sub

    Private Sub Compute_EventsPossible()

        ' Before the form has loaded the event counts are left as they were.
        If FormHasLoaded = False Then Exit Sub
        Dim Method As Integer
        Dim Used As Integer
        Dim AEvents_Created(1) As Single
        Dim FlashMem As Integer
        Dim BufferResults As Integer
        Dim tempFullScale As Single

        FlashMem = 262144
        tempFullScale = S.SetupGen.SigMemoryPrecentage
        Method = TargetInstrument

        Used = SaverX_Module1.IStatus.FlashMem_Size
        ' A reported size of exactly 20*1024*1024 is treated as nothing used.
        If Used = 20 * 1024 * 1024 Then Used = 0
        ' The used figure is passed as Used × 16 (1024*16/1024); the signal and timer counts come
        ' back in the two array slots.
        BufferResults = S.SaverX_EventsPossible(tempFullScale, FlashMem, ReservedBinSize, AEvents_Created(0), AEvents_Created(1), Method, CDbl(Used) * 1024 * 16 / 1024)

        ' Both counts are written into S.SetupGen, so merely refreshing the display updates the
        ' stored maximum event counts.
        S.SetupGen.SigMaxEventCnt = AEvents_Created(0)
        S.SetupGen.TimerMaxEventCnt = AEvents_Created(1)
        tmpTimerEventsPossible = AEvents_Created(1)


    End Sub

    Private Function FormatTimeSecToSMHD(ByVal TimeSec As Long) As String
        Dim Txt As String
        Txt = ""
        ' Select Case takes the first matching case, so 1 gives "---", 60 gives seconds and 3600
        ' gives minutes; negative values match nothing and return an empty string.
        Select Case TimeSec
            Case 0 To 1 'One second or less. No survey.
                Txt = "---"
            Case 1 To 60 'Up to 1 min. display in seconds.
                Txt = Format$(TimeSec, "#.#") & " seconds"
            Case 60 To 60 * 60 'Up to one hour.
                Txt = Format$(TimeSec / 60, "#.#") & " minutes" 'Display in Minutes
            Case 60 * 60 To 60 * 60 * 24 'Up to one day. 
                Txt = Format$(TimeSec / (60 * 60), "#.#") & " hours" 'Display in Hours
            Case Is >= 60 * 60 * 24 'One or more days.
                Txt = Format$(TimeSec / (60 * 60 * 24), "#.#") & " days" 'Display in days
        End Select

        FormatTimeSecToSMHD = Txt

    End Function

    Private Sub CheckBox2T_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox2T.CheckedChanged
        ' The high and low limits are editable only while their alarm is checked; the next three
        ' handlers follow the same rule.
        NumericUpDown2T.Enabled = CheckBox2T.Checked
        NumericUpDown3T.Enabled = CheckBox2T.Checked
    End Sub

    Private Sub CheckBox3T_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox3T.CheckedChanged
        NumericUpDown4T.Enabled = CheckBox3T.Checked
        NumericUpDown5T.Enabled = CheckBox3T.Checked
    End Sub

    Private Sub CheckBox4T_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox4T.CheckedChanged
        NumericUpDown6T.Enabled = CheckBox4T.Checked
        NumericUpDown7T.Enabled = CheckBox4T.Checked
    End Sub

    Private Sub CheckBox1ALM_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox1ALM.CheckedChanged
        NumericUpDown1ALM.Enabled = CheckBox1ALM.Checked
    End Sub

    Private Sub SampleRate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBox1S.SelectedIndexChanged
        ' Changing rate or sample count alters the record time, which is refreshed here.
        DisplayRecordTime()
    End Sub

    Private Sub SampleSize_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NumericUpDown1S.ValueChanged, NumericUpDown1S.Validated
        DisplayRecordTime()
    End Sub

    Private Sub HScrollBar1_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        DisplayPreTrigger()
    End Sub

    Private Sub btn_WakeUp_QuickPick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_WakeUp_20.Click, btn_WakeUp_120.Click, btn_WakeUp_10.Click, btn_WakeUp_5.Click, btn_WakeUp_60.Click, btn_WakeUp_30.Click
        ' The button Tag holds minutes, converted to seconds: a Tag of 30 sets 1800.
        If TypeOf sender Is Button Then
            Dim tmpButton As New Button
            tmpButton = DirectCast(sender, Button)
            tmpTimerWakeupInterval = (Val(tmpButton.Tag) * 60)
            DisplayWakeUpInterval()
        End If

    End Sub


    Private Sub Btn_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn_OK.Click
        Dim OKtoSave As Boolean
        OKtoSave = True

        '//Ensure mutillple requirmenets are met to save data and allow acquisition to begin...
        S = SaveSetupSettings()

        '// Check if SMS alarm is enabled, but no number specified
        If (CLng(S.SetupGen.AuxDevices) And &H2) And (S.SetupGen.SMSPhoneNumber = "") Then
            MsgBox("To enable the SMS Alarm Alerts you must specify a target cell phone number.")
            OKtoSave = False
        End If

        If OKtoSave = True Then
            ' The form closes only when every check passed.
            Me.Close()
        End If
    End Sub

    Private Sub Btn_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn_Cancel.Click
        Me.Close()
    End Sub

    Private Sub Btn_Print_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn_Print.Click
        ' The form is captured before the print dialog opens.
        GetFormImage()

        Dim PDia As New PrintDialog 'the print attributes
        PDia.AllowSelection = False
        PDia.AllowSomePages = False
        PDia.ShowHelp = False
        PDia.Document = pd

        If PDia.ShowDialog = DialogResult.OK Then
            ' Print raises PrintPage, which draws the captured bitmap.
            pd.Print()  'tell the PrintDocument object to print
        End If


    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd.PrintPage

        ' The bitmap is drawn at offset 50,50 in the page's units.
        e.Graphics.DrawImage(formImage, 50, 50) 'Adjust these numbers to get different margins on your form image

    End Sub

    Private Sub GetFormImage() ' I make use of a graphics object to store the screen shot of our form in
#If Config <> "SaverX_Com" Then

        Dim myGraphics As Graphics = Me.CreateGraphics()
        Dim frmSize As Size = Me.Size

        If formImage IsNot Nothing Then formImage.Dispose()
        formImage = New Bitmap(frmSize.Width, frmSize.Height, myGraphics)
        ' PaperSize.Width is in hundredths of an inch, so this sets dots per inch that make the
        ' image print 1.25 inches narrower than the paper: 850 wide paper gives 7.25 inches, and a
        ' 725 pixel form gets 100 dpi.
        Dim w As Single = frmSize.Width / (pd.DefaultPageSettings.PaperSize.Width / 100 - 1.25)

        formImage.SetResolution(w, w)
        Dim memoryImage As Graphics = Graphics.FromImage(formImage)
        Dim dc1 As IntPtr = myGraphics.GetHdc()
        Dim dc2 As IntPtr = memoryImage.GetHdc()
        Dim tmpWidths As Integer = (Me.Width - Me.ClientRectangle.Width)
        Dim tmpHeights As Integer = (Me.Height - Me.ClientRectangle.Height)
        ' The border is half the width difference and the caption is the remaining height: a width
        ' difference of 16 and a height difference of 39 give 8 and 31.
        Dim MarginBorder As Integer = tmpWidths \ 2
        Dim MarginCaption As Integer = tmpHeights - MarginBorder
        ' Copying from negative source offsets includes the border and title bar in the bitmap,
        ' not only the client area.
        BitBlt(dc2, 0, 0, Me.ClientRectangle.Width + tmpWidths, Me.ClientRectangle.Height + tmpHeights, dc1, -MarginBorder, -MarginCaption, 13369376) 'copy form image to graphic and represent it as an object
        ' Both device contexts are released before their Graphics objects are disposed.
        myGraphics.ReleaseHdc(dc1)
        memoryImage.ReleaseHdc(dc2)
        memoryImage.Dispose()
        myGraphics.Dispose()
#End If

    End Sub

    Private Function SaveSetupSettings() As SaverXHardware.SaverXCom
        Dim SampleRateLimit As Integer

        SaveSetupSettings = New SaverXHardware.SaverXCom
        ' The result is S itself; when the form never loaded it is returned untouched.
        SaveSetupSettings = S


        '/////Exit Now If Form has netver been loaded....
        If FormHasLoaded = False Then
            Exit Function
        End If

        With SaveSetupSettings
            With .SetupGen
                .PushButton = FixBoolean(CheckBoxPB1.Checked)
                .SigSampleRate = Val(ComboBox1S.Text)
                ' Pre and post counts are rebuilt from the total and the bar: 1000 samples at 25
                ' percent give pre 250 and post 749, which DisplaySetup turns back into 1000 and
                ' 25.
                .SigSamplePreCount = Int(NumericUpDown1S.Value * (HScrollBar1.Value / 100))
                .SigSamplePostCount = NumericUpDown1S.Value - 1 - .SigSamplePreCount

                ' These mode settings are fixed values, not read from any control.
                .SigTempRH = 2
                .SigMemoryProtection = 3
                .SigMemoryPrecentage = 50

                .TimerSampleRate = 100
                .TimerSampleCount = 1024
                .TimerTempRH = 2
                .TimerMemoryProtection = 1
                .TimerModeWakeupInterval = tmpTimerWakeupInterval

                .TimerTempAlarm = FixBoolean(CheckBox2T.Checked)
                .TimerTempAlarmHi = U.TempConv_In(CSng(NumericUpDown2T.Value))
                .TimerTempAlarmLo = U.TempConv_In(CSng(NumericUpDown3T.Value))
                .TimerRHAlarm = FixBoolean(CheckBox3T.Checked)
                .TimerRHAlarmHi = CSng(NumericUpDown4T.Value)
                .TimerRHAlarmLo = CSng(NumericUpDown5T.Value)
                .TimerPressureAlarm = FixBoolean(CheckBox4T.Checked)
                .TimerPressureAlarmHi = CSng(NumericUpDown6T.Value)
                .TimerPressureAlarmLo = CSng(NumericUpDown7T.Value)

                .TimerTempAlarmCnt = 1
                .TimerRHAlarmCnt = 1
                .TimerPressureAlarmCnt = 1


                .AuxDevices = 0 'AUX mask
                .SMSPhoneNumber = "" 'Not supported yet.
                .LED_HeartBeat = FixBoolean(CheckBoxHeartbeat.Checked)
                .ExternalTrigger = 0

                ' Type 8 gets all timer alarms and memory protection switched off whatever the
                ' controls show.
                If (TargetInstrument = 8) Then '//Timer Only...
                    .TimerTempAlarm = 0
                    .TimerRHAlarm = 0
                    .TimerPressureAlarm = 0
                    .TimerMemoryProtection = 0
                End If

            End With

            .TripText.ImageFile1 = ""
            .TripText.ImageFile2 = ""

            '//Convert...  1 = 100-in-200-out 2 = 200-in-400-out 3 = Low Pass 4=500-in-1000-out 5=1000-in-2000-out 6=Low Pass 7=2500-in-5000-out        

            Select Case SaveSetupSettings.SetupGen.SigSampleRate
                ' A rate not in this list, such as one typed into the combo, leaves the filter
                ' setting at 0.
                Case 100
                    SampleRateLimit = 1
                Case 200
                    SampleRateLimit = 2 ' Unknown
                Case 500
                    SampleRateLimit = 4
                Case 1000
                    SampleRateLimit = 5
                Case 2500
                    SampleRateLimit = 7
            End Select

            Dim i As Integer
            Dim tmpDT As SaverXHardware.Setup_ChannelDetail
            ' Every channel from 0 to MaxChan - 1 gets a fresh detail with identical values.
            For i = 0 To MaxChan - 1

                tmpDT = New SaverXHardware.Setup_ChannelDetail
                With tmpDT

                    .Description = "Channel " & (i + 1)
                    .IncludeInSignalModeDynamicGroup = FixBoolean(True)
                    .IncludeInTimerModeDynamicGroup = FixBoolean(False)

                    .IncludeInSignalModeTriggerGroup = FixBoolean(True)
                    ' The trigger and alarm limits are symmetric about zero: a value of 5 gives +5
                    ' and -5.
                    .SignalModeTriggerHigh = CSng(TriggerUpDn.Value)
                    .SignalModeTriggerLow = CSng(-(TriggerUpDn.Value))
                    .InputCoupling = 1
                    .FilterFreq_FourPole = SampleRateLimit
                    .FullScaleRange = 100
                    .UnitsID = 0

                    '// Alarm groups...
                    .IncludeInAlarmGroup = FixBoolean(CheckBox1ALM.Checked)
                    .AlarmHighThreshold = CSng(NumericUpDown1ALM.Value)
                    .AlarmLowThreshold = CSng(-(NumericUpDown1ALM.Value))
                    .InputSensitivity = 0
                End With
                ' The new detail is inserted at position i, keeping the list in channel order.
                .SetupChans.Remove(i)
                .SetupChans.Insert(i, tmpDT)
            Next
        End With

    End Function

    Private Sub TBT5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBT5.TextChanged

    End Sub

    Private Sub TBT2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBT2.TextChanged

    End Sub

    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click

    End Sub

    Private Sub Label15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label15.Click

    End Sub
End Class
