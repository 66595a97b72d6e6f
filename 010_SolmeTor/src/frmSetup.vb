' Edits an instrument's recording setup. On load it copies S.SetupGen and each S.SetupChans entry
' into check boxes, combo boxes, scroll bars and a local DataTable DT, which is bound to the
' GridEX channel grid; on OK, SaveSetupSettings gathers the controls and DT back into S. Between
' those points the grid handlers keep each DT row consistent: coupling against the active flags,
' full scale against sensitivity, trigger level capped by full scale, and filter choices limited
' by sample rate. The Display routines recompute record time, pre-trigger, wake-up interval,
' events possible and time to fill. FormHasLoaded must be True before SaveSetupSettings or
' DisplayEventsPossible do any work.
Imports SaverXHardware
Imports SaverXUnitConverstions

Public Class frmSetup
    ''' <summary>
    ''' The caller must set this before the form loads. Load passes it to S.Setup_Validate and
    ''' S.InstrumentTypeDetails, and the code compares it with 3, 6 and 10 to choose sample rates,
    ''' trigger options, filter lists and full-scale choices.
    ''' </summary>
    Public TargetInstrument As Integer
    ''' <summary>
    ''' These three values come from different Display routines and are cached here so
    ''' DisplayTimetoFill can combine them. The wake-up interval is in seconds.
    ''' </summary>
    Dim tmpTimerWakeupInterval As Long
    Dim tmpTimerRecordTime As Single
    Dim tmpTimerEventsPossible As Integer
    ''' <summary>
    ''' Checked by DisplayEventsPossible, SaveSetupSettings and GridEX1_CellValueChanged, so they do
    ''' nothing while DisplaySetup is still filling controls and raising their change events.
    ''' </summary>
    Dim FormHasLoaded As Boolean = False
    ''' <summary>
    ''' Holds a reference to a row of DT, not a snapshot, so a paste copies that row's values as
    ''' they are at paste time.
    ''' </summary>
    Dim CopyRow As DataRow
    ''' <summary>
    ''' The table the grid is bound to. Row i holds channel i+1 in its CH column, and handlers find
    ''' a channel's row by filtering a DataView on CH.
    ''' </summary>
    Dim DT As New DataTable

    ''' <summary>
    ''' Number of channel rows built into DT and saved back to S. It is read while Load runs
    ''' S.InstrumentTypeDetails.
    ''' </summary>
    Dim MaxChan As Integer
    Dim TargetName As String

    Dim tmpBatFull As Single
    ''' <summary>
    ''' Declared WithEvents so pd_PrintPage handles its PrintPage event; it is created in Load.
    ''' </summary>
    Private WithEvents pd As Printing.PrintDocument
    ''' <summary>
    ''' Bitmap captured by GetFormImage and drawn by pd_PrintPage. Any earlier bitmap is disposed
    ''' before a new capture.
    ''' </summary>
    Private formImage As Bitmap

    ''' <summary>
    ''' GDI block transfer, used by GetFormImage to copy the form's pixels into formImage.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As _
            Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, _
            ByVal nYSrc As Integer, ByVal dwRop As Integer) As Long


    Private Sub frmSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The instrument type is validated before its details are read. TargetName and MaxChan,
        ' used below for the title and the grid rows, are the values present after the second
        ' call.
        Call S.Setup_Validate(TargetInstrument)
        Call S.InstrumentTypeDetails(TargetInstrument, tmpBatFull, TargetName, MaxChan)
        Me.Text = Me.Text & " - " & TargetName


        'Load up the Drop down lists

        ComboBox1S.Items.Add("50")
        ComboBox1S.Items.Add("100")
        ComboBox1S.Items.Add("200")
        ComboBox1S.Items.Add("250")
        ComboBox1S.Items.Add("500")
        ComboBox1S.Items.Add("1000")
        ComboBox1S.Items.Add("2500")
        ComboBox1S.Items.Add("5000")
        ' Only instrument type 3 offers a 10000 sample rate. FilterEditList narrows that type's
        ' filter choices once either rate reaches 10000.
        If TargetInstrument = 3 Then
            ComboBox1S.Items.Add("10000")
        End If

        ComboBox1T.Items.Add("50")
        ComboBox1T.Items.Add("100")
        ComboBox1T.Items.Add("200")
        ComboBox1T.Items.Add("250")
        ComboBox1T.Items.Add("500")
        ComboBox1T.Items.Add("1000")
        ComboBox1T.Items.Add("2500")
        ComboBox1T.Items.Add("5000")
        If TargetInstrument = 3 Then
            ComboBox1T.Items.Add("10000")
        End If

        ' The list index plus one is the stored memory protection code: DisplaySetup subtracts 1
        ' and SaveSetupSettings adds 1.
        ComboBox2S.Items.Add("Fill / Stop")
        ComboBox2S.Items.Add("Wrap / Overwrite")
        ComboBox2S.Items.Add("Max Overwrite")

        ComboBox2T.Items.Add("Fill / Stop")
        ComboBox2T.Items.Add("Wrap / Overwrite")
        ComboBox2T.Items.Add("Max Overwrite")

        ' Indexes 0, 1 and 2 give scales of 1, 60 and 3600 seconds in ReadWakeUpInterval.
        ComboBox3T.Items.Add("Seconds")
        ComboBox3T.Items.Add("Minutes")
        ComboBox3T.Items.Add("Hours")

        ' A WinForms scroll bar can only be moved to Maximum - LargeChange + 1, so these lines let
        ' the bars reach 100, 59 and 100. For example, LargeChange 10 gives Maximum 109 and a
        ' reachable value of 100.
        HScrollBar1.Maximum = 100 + HScrollBar1.LargeChange - 1
        HScrollBar2.Maximum = 59 + HScrollBar2.LargeChange - 1
        HScrollBar3.Maximum = 100 + HScrollBar3.LargeChange - 1


        'Unit Conversion for Temperature alarm settings
        lblTempUnit1.Text = U.Units(6).Label
        lblTempUnit2.Text = U.Units(6).Label

        ' The selected index is stored as Gen.ExternalTrigger. Only instrument type 3 has entries
        ' beyond index 0.
        ComboBox3S.Items.Add("OFF - Disable")
        If TargetInstrument = 3 Then
            ComboBox3S.Items.Add("Accept Signal In")
            ComboBox3S.Items.Add("Generate Signal Out")
            ComboBox3S.Items.Add("Accept and Generate Signal")
        End If


        Call DisplaySetup()

        ' DisplaySetup already sets both boxes True. CheckBox1T also sets GroupBoxAlarmTH.Enabled
        ' through its CheckedChanged handler.
        CheckBox1S.Checked = True
        CheckBox1T.Checked = True

        'Setup for the Printing
        pd = New System.Drawing.Printing.PrintDocument()


        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Setup/Setup_Details.htm")

        ' When IsBELMEZA is 1 the form only shows the setup. OK is hidden, so nothing reaches
        ' SaveSetupSettings, and the grid, copy and paste, and option groups are disabled.
        If IsBELMEZA = 1 Then
            Btn_OK.Visible = False
            MSP_Sig.Enabled = False
            MSP_Time.Enabled = False
            MSP_Pcnt.Enabled = False
            GridEX1.Enabled = False
            Btn_CH_Copy.Enabled = False
            Btn_CH_Paste.Enabled = False
            CheckBoxHeartbeat.Enabled = False
            CheckBoxPB1.Enabled = False

            GroupBoxAlarmTH.Enabled = False
            GroupBoxAlarmAcc.Enabled = False
            GroupBoxSMS.Enabled = False
            GroupBoxGPS.Enabled = False
        End If


        ' DisplaySetup has already set this flag; it stays True for the life of the form.
        FormHasLoaded = True

    End Sub


    ''' <summary>
    ''' Copies S into the controls, then builds DT, binds the grid and attaches the value lists.
    ''' After that it sets FormHasLoaded and runs the four Display routines. Writing to controls
    ''' fires their change handlers, and many of these either check FormHasLoaded or only enable the
    ''' UpdateEventsPossible timer.
    ''' </summary>
    Private Sub DisplaySetup()

        Dim Gen As SaverXHardware.Setup_General = S.SetupGen
        CheckBoxPB1.Checked = FixBoolean(Gen.PushButton <> 0)
        ComboBox1S.Text = CStr(Gen.SigSampleRate)
        ' The control shows the total sample count, pre + post + 1. For example, pre 250 and post
        ' 749 give 1000, and the bar then gets CInt(250 / 1000 * 100) = 25. SaveSetupSettings
        ' reverses this split.
        NumericUpDown1S.Value = Gen.SigSamplePreCount + Gen.SigSamplePostCount + 1
        HScrollBar1.Value = CInt((Gen.SigSamplePreCount / CSng(NumericUpDown1S.Value)) * 100)
        CheckBox1S.Checked = True
        ComboBox2S.SelectedIndex = CInt(Gen.SigMemoryProtection - 1)
        ComboBox1T.Text = CStr(Gen.TimerSampleRate)
        NumericUpDown1T.Value = CDec(Gen.TimerSampleCount)
        CheckBox1T.Checked = True
        ComboBox2T.SelectedIndex = CInt(Gen.TimerMemoryProtection - 1)
        ' Timer record time in seconds, for example 1000 samples / 500 = 2. DisplayTimetoFill
        ' compares it with the wake-up interval.
        tmpTimerRecordTime = (Gen.TimerSampleCount / Gen.TimerSampleRate)

        tmpTimerWakeupInterval = CLng(Gen.TimerModeWakeupInterval)

        Dim tmpWakeUpVar As Single
        Dim tmpWakeUpScale As Integer

        Dim tmpWakeUpVal As Single = Gen.TimerModeWakeupInterval

        ' Picks the largest unit the stored seconds reach. For example, 90 s falls in 60..3599, so
        ' Minutes is chosen and the bar gets CInt(1.5) = 2, since VB rounds half to even.
        ' ReadWakeUpInterval later reads that back as 120 s, so seconds that are not whole
        ' multiples of the scale are rounded.
        If tmpWakeUpVal >= 0 And tmpWakeUpVal <= 59 Then
            tmpWakeUpScale = 1
            ComboBox3T.SelectedIndex = 0
        ElseIf tmpWakeUpVal >= 60 And tmpWakeUpVal <= (3600 - 1) Then
            tmpWakeUpScale = 60
            ComboBox3T.SelectedIndex = 1
        ElseIf tmpWakeUpVal >= 3600 Then
            tmpWakeUpScale = 3600
            ComboBox3T.SelectedIndex = 2
        End If

        tmpWakeUpVar = Gen.TimerModeWakeupInterval / tmpWakeUpScale

        HScrollBar2.Value = CInt(tmpWakeUpVar)

        CheckBox2T.Checked = Gen.TimerTempAlarm <> 0
        ' The limits are the U.TempConv_Out results for 50 and -40. The stored alarm values are
        ' converted the same way and clamped into these limits, because setting a NumericUpDown
        ' Value outside its range throws ArgumentOutOfRangeException.
        NumericUpDown2T.Maximum = CDec(U.TempConv_Out(50))
        NumericUpDown2T.Minimum = CDec(U.TempConv_Out(-40))
        NumericUpDown3T.Maximum = CDec(U.TempConv_Out(50))
        NumericUpDown3T.Minimum = CDec(U.TempConv_Out(-40))

        'Unit Conversion - handle the conversion and error handling of the Numeric Up Down steping in the correct units
        Dim tmpVal As Single = U.TempConv_Out(Gen.TimerTempAlarmHi) 'unit conversion

        If tmpVal > CSng(NumericUpDown2T.Maximum) Then tmpVal = CSng(NumericUpDown2T.Maximum)
        If tmpVal < CSng(NumericUpDown2T.Minimum) Then tmpVal = CSng(NumericUpDown2T.Minimum)

        NumericUpDown2T.Value = CDec(tmpVal)

        tmpVal = U.TempConv_Out(Gen.TimerTempAlarmLo)  'unit conversion

        If tmpVal > CSng(NumericUpDown3T.Maximum) Then tmpVal = CSng(NumericUpDown3T.Maximum)
        If tmpVal < CSng(NumericUpDown3T.Minimum) Then tmpVal = CSng(NumericUpDown3T.Minimum)
        NumericUpDown3T.Value = CDec(tmpVal)
        lblTempUnit1.Text = U.Units(6).Label
        lblTempUnit2.Text = U.Units(6).Label
        CheckBox3T.Checked = Gen.TimerRHAlarm <> 0
        NumericUpDown4T.Value = CDec(Gen.TimerRHAlarmHi)
        NumericUpDown5T.Value = CDec(Gen.TimerRHAlarmLo)
        Dim tmpChan As SaverXHardware.Setup_ChannelDetail = New SaverXHardware.Setup_ChannelDetail
        ' The alarm inclusion flag and threshold are read from channel 0 only. SaveSetupSettings
        ' writes them to every channel.
        tmpChan = S.SetupChans("0")
        CheckBox1ALM.Checked = tmpChan.IncludeInAlarmGroup <> 0
        NumericUpDown1ALM.Value = CDec(tmpChan.AlarmHighThreshold)
        tmpChan = Nothing
        ' The bar shows the timer share of memory. For example, SigMemoryPrecentage 70 gives bar
        ' 30, which DisplayEventsPossible shows as 70 % signal and 30 % timer.
        HScrollBar3.Value = CInt(100 - Gen.SigMemoryPrecentage)
        ' Bit 1 of AuxDevices drives CheckBox1GPS and bit 2 drives CheckBox2GPS. Btn_OK treats bit
        ' 2 as the SMS alert flag.
        CheckBox1GPS.Checked = ((CLng(Gen.AuxDevices) And 1) <> 0)
        CheckBox2GPS.Checked = ((CLng(Gen.AuxDevices) And 2) <> 0)
        TB_SMSnumber.Text = Gen.SMSPhoneNumber
        CheckBoxHeartbeat.Checked = Gen.LED_HeartBeat <> 0

        ComboBox3S.SelectedIndex = CInt(Gen.ExternalTrigger)

        Gen = Nothing

        'Configure the GridEX use a local data table
        '------------------------------------------------
        DT = New DataTable("ChannelDetail")
        DT.Columns.Add(New DataColumn("CH", GetType(Integer)))
        DT.Columns.Add(New DataColumn("ActiveSig", GetType(Boolean)))
        DT.Columns.Add(New DataColumn("ActiveTimer", GetType(Boolean)))
        DT.Columns.Add(New DataColumn("ChannelID", GetType(String)))
        DT.Columns.Add(New DataColumn("FullScale", GetType(Single)))
        DT.Columns.Add(New DataColumn("Trigger", GetType(Boolean)))
        DT.Columns.Add(New DataColumn("TriggerLevel", GetType(Single)))
        DT.Columns.Add(New DataColumn("FilterID", GetType(Integer)))
        DT.Columns.Add(New DataColumn("InputSensitivity", GetType(Single)))
        DT.Columns.Add(New DataColumn("InputCoupling", GetType(Integer)))
        DT.Columns.Add(New DataColumn("UnitsID", GetType(Integer)))

        ' One row per channel, in channel order, so DT row index i matches SetupChans index i.
        ' SaveSetupSettings relies on this.
        For i As Integer = 0 To MaxChan - 1

            Dim tmpCH As SaverXHardware.Setup_ChannelDetail = New SaverXHardware.Setup_ChannelDetail
            tmpCH = S.SetupChans(i.ToString)
            With tmpCH
                DT.Rows.Add(New Object() {i + 1, _
                                          .IncludeInSignalModeDynamicGroup, _
                                          .IncludeInTimerModeDynamicGroup, _
                                          .Description, _
                                          .FullScaleRange, _
                                          .IncludeInSignalModeTriggerGroup, _
                                          .SignalModeTriggerHigh, _
                                          .FilterFreq_FourPole, _
                                          .InputSensitivity, _
                                          .InputCoupling, _
                                          .UnitsID})
            End With

            tmpCH = Nothing

        Next

        GridEX1.SetDataBinding(DT, "")

        '---update the Filter, Full Scale and Input Coupling Drop down lists for each channel---
        Dim dc As Janus.Windows.GridEX.GridEXColumn
        Dim vl As Janus.Windows.GridEX.GridEXValueListItemCollection

        ' The FullScale edit lists come from Channel_Validate, which also corrects each row's
        ' sensitivity, full scale and trigger level. The vl fetched here is not filled for this
        ' column.
        dc = GridEX1.RootTable.Columns("FullScale")
        dc.HasValueList = True
        vl = dc.ValueList
        For i As Integer = 0 To MaxChan - 1
            Call Channel_Validate(i + 1)
        Next

        dc = GridEX1.RootTable.Columns("FilterID")
        dc.HasValueList = True
        vl = dc.ValueList
        ' The display list holds all twelve filter IDs so any stored ID shows as text. The
        ' narrower list the user may pick from is set per channel by FilterEditList.
        For i As Integer = 0 To 11
            vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(i, FilterToText(i, TargetInstrument)))
        Next

        dc = GridEX1.RootTable.Columns("InputCoupling")
        dc.HasValueList = True
        vl = dc.ValueList
        ' The display list holds all four couplings. GridEX1_EditingCell offers the two voltage
        ' ones for editing only when CH is above 3.
        vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(0, "Channel Off"))
        vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(1, "Charge Amp"))
        vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(2, "Voltage 5V AC"))
        vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(3, "Voltage 5V DC"))

        ' Must be True before DisplayEventsPossible runs, because that routine exits otherwise.
        FormHasLoaded = True
        Call DisplayPreTrigger()
        Call DisplayWakeUpInterval()
        Call DisplayEventsPossible()
        Call DisplayRecordTime()


    End Sub

    ''' <summary>
    ''' Builds the filter IDs a user may pick for one channel from the instrument type, the CH value
    ''' and both sample rates. It installs the list as the FilterID column's EditValueList, which
    ''' every row shares, so it is rebuilt whenever a FilterID cell starts editing. For example,
    ''' type 3 with CH 5 and a signal rate of 10000 allows IDs 0, 8, 9, 10 and 11.
    ''' </summary>
    Private Sub FilterEditList(ByVal CH As Integer)
        Dim vl As New Janus.Windows.GridEX.GridEXValueListItemCollection

        'Filter the filter drop down list options by the instrument capability

        Select Case TargetInstrument
            ' Type 6 gets IDs 1 to 8, with no unfiltered choice.
            Case 6
                For j As Integer = 1 To 8
                    vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(j, FilterToText(j, TargetInstrument)))

                Next

            Case 3
                If CH <= 3 Then
                    'front 4 channels - 50 HZ - low pass filter
                    If Val(ComboBox1S.Text) < 10000 And Val(ComboBox1T.Text) < 10000 Then
                        For j As Integer = 0 To 8
                            vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(j, FilterToText(j, TargetInstrument)))
                        Next
                    Else
                        vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(0, FilterToText(0, TargetInstrument)))
                        vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(8, FilterToText(8, TargetInstrument)))
                    End If
                Else
                    If Val(ComboBox1S.Text) < 10000 And Val(ComboBox1T.Text) < 10000 Then
                        For j As Integer = 0 To 11
                            vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(j, FilterToText(j, TargetInstrument)))
                        Next
                    Else
                        vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(0, FilterToText(0, TargetInstrument)))
                        vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(8, FilterToText(8, TargetInstrument)))
                        vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(9, FilterToText(9, TargetInstrument)))
                        vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(10, FilterToText(10, TargetInstrument)))
                        vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(11, FilterToText(11, TargetInstrument)))
                    End If
                End If

            Case Else
                For j As Integer = 0 To 8
                    vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(j, FilterToText(j, TargetInstrument)))
                Next
        End Select

        GridEX1.RootTable.Columns("FilterID").EditValueList = vl

    End Sub

    ''' <summary>
    ''' Maps a filter ID to its label; IDs outside 0..11 give an empty string. ID 8 depends on the
    ''' instrument, so the same stored ID reads "1500 HZ" on type 10 and "500 Hz" elsewhere.
    ''' </summary>
    Private Function FilterToText(ByVal FilterID As Integer, ByVal InstrumentType As Integer) As String
        Dim tmp As String = ""

        Select Case FilterID
            Case 0
                'Un Filtered
                tmp = "UnFiltered"
            Case 1
                '10 Hz
                tmp = "10 Hz"
            Case 2
                '20 Hz
                tmp = "20 Hz"
            Case 3
                '25 Hz
                tmp = "25 Hz"
            Case 4
                '50 Hz
                tmp = "50 Hz"
            Case 5
                '100 Hz
                tmp = "100 Hz"
            Case 6
                '200 Hz
                tmp = "200 Hz"
            Case 7
                '250 Hz
                tmp = "250 Hz"
            Case 8
                '500 HZ

                tmp = "500 Hz"

                If InstrumentType = 10 Then      'instrument type 10 uses a 1500 hz filter
                    tmp = "1500 HZ"
                End If

            Case 9
                '1000 Hz
                tmp = "1000 Hz"
            Case 10
                '2000 Hz
                tmp = "2000 Hz"
            Case 11
                '2500 Hz
                tmp = "2500 Hz"
        End Select
        FilterToText = tmp

    End Function

    ' Selects the drop down item whose text matches the given value.
    Private Sub ComboBoxSelect(ByVal CB As ComboBox, ByVal SelectedValue As String)
        ' Every item is compared, so the last matching index wins. With no match the selection is
        ' left unchanged.
        For i As Integer = 0 To CB.Items.Count - 1
            If CB.Items.Item(i) = SelectedValue Then
                CB.SelectedIndex = i
            End If

        Next i
    End Sub

    ''' <summary>
    ''' Record time is samples / rate for each mode. For example, 1000 / 500 = 2 gives "2 sec" and
    ''' 50 / 100 = 0.5 gives "500 msec". The timer result is cached for DisplayTimetoFill, and the
    ''' update timer is enabled because sample count and rate change memory use.
    ''' </summary>
    Private Sub DisplayRecordTime()
        'Display the Record Time

        '*** SIGNAL ****************************************************************************

        Dim tmpSamples As Integer = CInt(NumericUpDown1S.Value)
        Dim tmpSampleRate As Integer = CInt(Val(ComboBox1S.Text))
        Dim tmp As Single = (tmpSamples / tmpSampleRate)

        TBS1.Text = FormatRecordTime(tmp)

        '*** TIMER *****************************************************************************

        tmpSamples = CInt(NumericUpDown1T.Value)
        tmpSampleRate = CInt(Val(ComboBox1T.Text))
        tmp = (tmpSamples / tmpSampleRate)

        TBT1.Text = FormatRecordTime(tmp)

        tmpTimerRecordTime = tmp
        UpdateEventsPossible.Enabled = True

    End Sub


    ''' <summary>
    ''' Times below one second are shown in milliseconds, for example 0.25 gives "250 msec".
    ''' </summary>
    Private Function FormatRecordTime(ByVal RecordTime As Single) As String
        Dim tmp As String
        If RecordTime < 1 Then
            tmp = (RecordTime * 1000).ToString & " msec"
        Else
            tmp = (RecordTime).ToString & " sec"

        End If
        FormatRecordTime = tmp
    End Function

    Private Sub DisplayPreTrigger()
        'Display the Pre-Trigger
        TBS2.Text = (HScrollBar1.Value).ToString & " %"
    End Sub

    ''' <summary>
    ''' A bar value of 0 means no wake-up calls. The interval in seconds is cached, and time to fill
    ''' is refreshed from it.
    ''' </summary>
    Private Sub DisplayWakeUpInterval()
        'Display the Wake up Interval

        If HScrollBar2.Value > 0 Then
            TBT2.Text = (HScrollBar2.Value).ToString
        Else
            TBT2.Text = "No Wakeup Calls..."
        End If


        tmpTimerWakeupInterval = CLng(ReadWakeUpInterval())

        Call DisplayTimetoFill()

    End Sub

    ''' <summary>
    ''' Multiplies the bar value by the selected unit, for example bar 2 with Hours gives 7200. With
    ''' no unit selected the scale stays 0 and the result is 0.
    ''' </summary>
    Private Function ReadWakeUpInterval() As Single
        'Returns the wake up interval in seconds

        Dim SWA_Scale As Integer

        Select Case ComboBox3T.SelectedIndex
            Case 0      'Seconds
                SWA_Scale = 1
            Case 1      'Minutes
                SWA_Scale = 60
            Case 2      'Hours
                SWA_Scale = 3600

        End Select

        'Scale Select
        ReadWakeUpInterval = CSng(HScrollBar2.Value * SWA_Scale)

    End Function

    ''' <summary>
    ''' Runs S.SaverX_EventsPossible against the form's unsaved settings by swapping S for a while.
    ''' It shows the two counts, stores them in the restored S and then refreshes time to fill.
    ''' Callers usually reach it through the UpdateEventsPossible timer rather than directly.
    ''' </summary>
    Private Sub DisplayEventsPossible()
        'Display the Events Possible
        If Not FormHasLoaded Then Exit Sub

        Dim Instr As Integer = TargetInstrument
        Dim ResBinSize As Integer = ReservedBinSize

        TBS4.Text = (100 - HScrollBar3.Value).ToString & " %"
        TBT4.Text = HScrollBar3.Value.ToString & " %"
        Dim EventsPossible(0 To 1) As Single

        ' The signal share of memory in percent, for example bar 30 gives 70.
        Dim ActualFlashSpace As Single = (100 - HScrollBar3.Value)
        Dim tmpFlashMemSize As Integer

        Dim tmpSaverX As SaverXHardware.SaverXCom
        tmpSaverX = S

        ' S must hold the form's current, unsaved settings while SaverX_EventsPossible runs. They
        ' go into copies of the setup, so Cancel leaves tmpSaverX as it was, and S is set back to
        ' tmpSaverX straight after the call.
        S = New SaverXHardware.SaverXCom
        DeepCopy(tmpSaverX.SetupGen, S.SetupGen)
        DeepCopy(tmpSaverX.SetupChans, S.SetupChans)
        S = SaveSetupSettings()

        ' The flash size from IStatus is passed on multiplied by 16384 / 1024, which is 16; for
        ' example 64 becomes 1024. The single value &H1400000 is replaced by 0 before that.
        tmpFlashMemSize = IStatus.FlashMem_Size
        If tmpFlashMemSize = &H1400000 Then
            tmpFlashMemSize = 0
        End If

        With S

            ' EventsPossible(0) and EventsPossible(1) are used below as the signal mode and timer
            ' mode counts.
            Call .SaverX_EventsPossible(ActualFlashSpace, 262144, ResBinSize, EventsPossible(0), EventsPossible(1), Instr, CInt(CDbl(tmpFlashMemSize) * 16384 / 1024))
        End With
        ' S must be restored before anything else reads it; otherwise the temporary object holding
        ' the unsaved settings would stay active.
        S = tmpSaverX

        tmpSaverX = Nothing



        ' The counts are written into the restored S, so they stay there even if the form is then
        ' cancelled.
        S.SetupGen.SigMaxEventCnt = EventsPossible(0)
        S.SetupGen.TimerMaxEventCnt = EventsPossible(1)
        TBS3.Text = CStr(EventsPossible(0)) & " events"
        TBT3.Text = CStr(EventsPossible(1)) & " events"

        tmpTimerEventsPossible = CInt(EventsPossible(1))

        Call DisplayTimetoFill()
    End Sub

    ''' <summary>
    ''' Time to fill is the timer events possible times the longer of the wake-up interval and the
    ''' timer record time. For example, 500 events with a 120 s wake-up and a 2 s record time give
    ''' 60000 s, shown as "16.7 hours". A wake-up of 0 gives 0, shown as "---".
    ''' </summary>
    Private Sub DisplayTimetoFill()
        'Display Time to Fill (tbt5)
        Dim tmpTimeToFill As Long

        If tmpTimerWakeupInterval > 0 Then
            If tmpTimerWakeupInterval >= tmpTimerRecordTime Then
                tmpTimeToFill = tmpTimerEventsPossible * tmpTimerWakeupInterval
            Else
                tmpTimeToFill = CLng(tmpTimerEventsPossible * tmpTimerRecordTime)
            End If
        Else
            tmpTimeToFill = 0
        End If

        TBT5.Text = FormatTimeSecToSMHD(tmpTimeToFill)


    End Sub

    Private Function FormatTimeSecToSMHD(ByVal TimeSec As Long) As String
        'Semantic Format of a time value in Seconds
        'Returns the Time as Seconds, Minutes, Hours or Days dependant upon the size of the input variable (Seconds)
        'Precision beyond a tenth is not provided
        '

        Dim tmp As String = ""

        ' Bounds that overlap go to the first matching Case, so 0 and 1 give "---", 60 shows in
        ' seconds, 3600 in minutes and 86400 in hours.
        Select Case TimeSec
            Case 0 To 1
                tmp = "---"
            Case 1 To 60
                tmp = Format(TimeSec, "#.#") & " seconds"
            Case 60 To (60 * 60)
                tmp = Format(TimeSec / 60, "#.#") & " minutes"
            Case (60 * 60) To (60 * 60 * 24)
                tmp = Format(TimeSec / (60 * 60), "#.#") & " hours"
            Case Is >= (60 * 60 * 24)
                tmp = Format(TimeSec / (60 * 60 * 24), "#.#") & " days"
        End Select

        FormatTimeSecToSMHD = tmp

    End Function

    ''' <summary>
    ''' delSaverX is S itself, because the new object created on its line is replaced at once. Gen
    ''' is read from its SetupGen, the controls are written into Gen, and S is returned; callers
    ''' assign the result to S. Before load finishes it returns S without reading any control.
    ''' </summary>
    Private Function SaveSetupSettings() As SaverXHardware.SaverXCom
        'Collects the Setup Settings from the form into the active SaverXCom


        Dim delSaverX As SaverXHardware.SaverXCom = New SaverXHardware.SaverXCom
        delSaverX = S
        If FormHasLoaded = False Then Return delSaverX
        Dim CH As Integer


        Dim Gen As SaverXHardware.Setup_General
        Gen = delSaverX.SetupGen
        Gen.PushButton = FixBoolean(CheckBoxPB1.Checked)
        Gen.SigSampleRate = CSng(Val(ComboBox1S.Text))
        ' Splits the total around the trigger sample, with Int truncating. For example, total 1000
        ' and bar 25 give pre 250 and post 749; total 100 and bar 33 give pre 33 and post 66.
        Gen.SigSamplePreCount = Int(NumericUpDown1S.Value * (HScrollBar1.Value / 100))

        Gen.SigSamplePostCount = NumericUpDown1S.Value - 1 - Gen.SigSamplePreCount
        Gen.SigTempRH = 2

        Gen.SigMemoryProtection = ComboBox2S.SelectedIndex + 1
        Gen.SigMemoryPrecentage = 100 - HScrollBar3.Value
        Gen.TimerSampleRate = CSng(Val(ComboBox1T.Text))
        Gen.TimerSampleCount = CSng(NumericUpDown1T.Value)
        Gen.TimerTempRH = 2
        Gen.TimerMemoryProtection = ComboBox2T.SelectedIndex + 1
        ' The wake-up interval is stored in seconds, not in the unit shown on the form.
        Gen.TimerModeWakeupInterval = ReadWakeUpInterval()
        Gen.TimerTempAlarm = FixBoolean(CheckBox2T.Checked)
        'Unit Conversions - For modifiying settings with TempConv Functions
        Gen.TimerTempAlarmHi = U.TempConv_In(NumericUpDown2T.Value)
        Gen.TimerTempAlarmLo = U.TempConv_In(NumericUpDown3T.Value)
        Gen.TimerRHAlarm = FixBoolean(CheckBox3T.Checked)
        Gen.TimerRHAlarmHi = NumericUpDown4T.Value
        Gen.TimerRHAlarmLo = NumericUpDown5T.Value

        ' The bits are rebuilt from zero, so an unchecked box clears its bit.
        Gen.AuxDevices = 0
        If CheckBox1GPS.Checked = True Then Gen.AuxDevices = (CLng(Gen.AuxDevices) Or 1)
        If CheckBox2GPS.Checked = True Then Gen.AuxDevices = (CLng(Gen.AuxDevices) Or 2)

        Gen.SMSPhoneNumber = TB_SMSnumber.Text
        Gen.LED_HeartBeat = FixBoolean(CheckBoxHeartbeat.Checked)

        Gen.ExternalTrigger = ComboBox3S.SelectedIndex
        Gen = Nothing


        '***The following code saves the data from the DTG where the Local datatable has been updated
        '   to the active SaverXCom.
        For CH = 0 To (MaxChan - 1)

            Dim C1 As SaverXHardware.Setup_ChannelDetail = New SaverXHardware.Setup_ChannelDetail
            With C1
                .Description = CStr(DT.Rows(CH).Item("ChannelID"))
                .IncludeInSignalModeDynamicGroup = SaverX_Module2.FixBoolean(CBool(DT.Rows(CH).Item("ActiveSig")))
                .IncludeInTimerModeDynamicGroup = SaverX_Module2.FixBoolean(CBool(DT.Rows(CH).Item("ActiveTimer")))
                .IncludeInSignalModeTriggerGroup = SaverX_Module2.FixBoolean(CBool(DT.Rows(CH).Item("Trigger")))
                .SignalModeTriggerHigh = DT.Rows(CH).Item("TriggerLevel")
                ' The low trigger is the negated high, for example 2.5 gives -2.5; the alarm
                ' thresholds below follow the same rule.
                .SignalModeTriggerLow = DT.Rows(CH).Item("TriggerLevel") * -1
                .InputCoupling = DT.Rows(CH).Item("InputCoupling")
                .FilterFreq_FourPole = DT.Rows(CH).Item("FilterID")
                .FullScaleRange = DT.Rows(CH).Item("FullScale")
                ' UnitsID is saved as 0 whatever the DT column holds, and the alarm settings are
                ' the same for every channel.
                .UnitsID = 0
                .IncludeInAlarmGroup = SaverX_Module2.FixBoolean(CheckBox1ALM.Checked)
                .AlarmHighThreshold = NumericUpDown1ALM.Value
                .AlarmLowThreshold = NumericUpDown1ALM.Value * -1
                .InputSensitivity = DT.Rows(CH).Item("InputSensitivity")
            End With

            ' The old entry at CH is removed and C1 is inserted at the same position, so the
            ' channel order is kept.
            With delSaverX.SetupChans
                .Remove(CH)
                .Insert(CH, C1)
            End With
        Next

        Return delSaverX

    End Function

    ''' <summary>
    ''' Either rate change refreshes the record time, rebuilds the filter list for the current grid
    ''' row (CH 1 if there is none), and then revalidates every channel's filter.
    ''' </summary>
    Private Sub SampleRate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1S.SelectedIndexChanged, ComboBox1T.SelectedIndexChanged

        DisplayRecordTime()

        'Determine the lowest filter cut off based upon the Signal Sample Rate
        'and the Timer Sample Rate to properly configure the channels.

        Dim CH As Integer
        Dim vrow As Janus.Windows.GridEX.GridEXRow
        vrow = GridEX1.GetRow()

        If Not vrow Is Nothing Then
            CH = CInt(vrow.Cells.Item("CH").Value())
        Else
            CH = 1
        End If

        Call FilterEditList(CH)


        '*********************************************************************************************************
        '*** Filter Adjustment ***********************************************************************************



        Dim MaxSampleRate As Single

        ' Uses the larger of the two rates, for example 5000 and 10000 give 10000. Each FilterID
        ' is passed to S.Setup_Validate_Filter with it, and the value afterwards is written back
        ' into DT.
        MaxSampleRate = Val(ComboBox1S.Text)
        If Val(ComboBox1T.Text) > MaxSampleRate Then MaxSampleRate = Val(ComboBox1T.Text)

        For i As Integer = 0 To MaxChan - 1

            Dim Filter As Integer

            ' The row-count check lets this run while DT holds fewer than MaxChan rows, as happens
            ' when DisplaySetup sets the rate boxes before it builds the table.
            If DT.Rows.Count >= i + 1 Then
                Filter = DT.Rows.Item(i).Item("FilterID")
                Call S.Setup_Validate_Filter(TargetInstrument, MaxSampleRate, Filter)
                DT.Rows.Item(i).Item("FilterID") = Filter
            End If


        Next

    End Sub

    ''' <summary>
    ''' Any change to a sample count updates the record time, which also schedules an
    ''' events-possible update.
    ''' </summary>
    Private Sub SampleSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1S.ValueChanged, NumericUpDown1S.Validated, NumericUpDown1T.Validated
        DisplayRecordTime()
    End Sub

    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        DisplayPreTrigger()
    End Sub

    Private Sub HScrollBar2_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar2.Scroll
        DisplayWakeUpInterval()
    End Sub

    Private Sub ComboBox3T_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3T.SelectedIndexChanged
        DisplayWakeUpInterval()

    End Sub

    ''' <summary>
    ''' Moving the memory split only schedules the events-possible recalculation through the timer.
    ''' </summary>
    Private Sub HScrollBar3_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar3.Scroll
        UpdateEventsPossible.Enabled = True
    End Sub

    Private Sub CheckBox1T_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1T.CheckedChanged
        GroupBoxAlarmTH.Enabled = CheckBox1T.Checked
    End Sub

    Private Sub CheckBox2T_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2T.CheckedChanged
        NumericUpDown2T.Enabled = CheckBox2T.Checked
        NumericUpDown3T.Enabled = CheckBox2T.Checked
    End Sub

    Private Sub CheckBox3T_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3T.CheckedChanged
        NumericUpDown4T.Enabled = CheckBox3T.Checked
        NumericUpDown5T.Enabled = CheckBox3T.Checked
    End Sub

    Private Sub CheckBox1ALM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1ALM.CheckedChanged
        NumericUpDown1ALM.Enabled = CheckBox1ALM.Checked

    End Sub

    ''' <summary>
    ''' S is replaced before the check, so S keeps the new settings even when the SMS check keeps
    ''' the form open.
    ''' </summary>
    Private Sub Btn_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_OK.Click

        Dim ValidSettings As Boolean = True

        'save and validate
        S = SaveSetupSettings()

        'is SMS enabled 
        If (S.SetupGen.AuxDevices And 2) And S.SetupGen.SMSPhoneNumber = "" Then
            MsgBox("To enable the SMS Alarm Alerts you must specify a target cell phone number.")
            ValidSettings = False
        End If


        If ValidSettings Then Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without SaveSetupSettings. The max event counts that DisplayEventsPossible has
    ''' written stay in S.
    ''' </summary>
    Private Sub Btn_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Both recording check boxes only schedule a recalculation.
    ''' </summary>
    Private Sub RecordTempRH(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1S.CheckedChanged, CheckBox1T.CheckedChanged
        UpdateEventsPossible.Enabled = True
    End Sub

    ''' <summary>
    ''' The tick turns the timer off first, so edits that enable it again before it fires lead to a
    ''' single recalculation.
    ''' </summary>
    Private Sub UdateEventsPossible_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateEventsPossible.Tick
        UpdateEventsPossible.Enabled = False
        Call DisplayEventsPossible()
    End Sub

    ''' <summary>
    ''' GridEX1.Row is used directly as the DT row index, so the grid is expected to show rows in
    ''' table order.
    ''' </summary>
    Private Sub Btn_CH_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_CH_Copy.Click
        Dim i As Integer = GridEX1.Row
        CopyRow = DT.Rows(i)
        Btn_CH_Paste.Enabled = True
    End Sub

    Private Sub Btn_CH_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_CH_Paste.Click
        Dim i As Integer = GridEX1.Row          'get the current rows Index 
        ' Indexes 1 to 7 except 3 copy ActiveSig, ActiveTimer, FullScale, Trigger, TriggerLevel
        ' and FilterID. CH, ChannelID, InputSensitivity, InputCoupling and UnitsID are left
        ' unchanged.
        For j As Integer = 1 To 7

            If Not j = 3 Then DT.Rows(i).Item(j) = CopyRow(j)
        Next
    End Sub

    ''' <summary>
    ''' The form is captured before the dialog opens, so the print shows the form as it was at the
    ''' click.
    ''' </summary>
    Private Sub Btn_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Print.Click

        Call GetFormImage()

        Dim printDlg As PrintDialog = New PrintDialog()

        printDlg.AllowSelection = False
        printDlg.AllowSomePages = False
        printDlg.ShowHelp = False
        printDlg.Document = pd

        If printDlg.ShowDialog() = DialogResult.OK Then
            pd.Print()
        End If

    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd.PrintPage
        ' Draws the captured bitmap with an offset of 50, 50 from the page origin; its resolution,
        ' set in GetFormImage, fixes its printed size.
        e.Graphics.DrawImage(formImage, 50, 50)

    End Sub

    ''' <summary>
    ''' Copies the whole window, including border and title bar, into formImage at a resolution that
    ''' fits the page width.
    ''' </summary>
    Private Sub GetFormImage()

        Dim hDestDC As IntPtr
        Dim hSrcDC As IntPtr

        Dim currGraphics As Graphics = CreateGraphics()

        If formImage IsNot Nothing Then formImage.Dispose()

        formImage = New Bitmap(Size.Width, Size.Height, currGraphics)

        'Scale the image resolution to fit the printed page width
        formImage.SetResolution(CSng(Size.Width / (pd.DefaultPageSettings.PaperSize.Width / 100 - 1.25)), CSng(Size.Width / (pd.DefaultPageSettings.PaperSize.Width / 100 - 1.25)))

        Dim g2 As Graphics = Graphics.FromImage(formImage)

        hDestDC = currGraphics.GetHdc()
        hSrcDC = g2.GetHdc()

        ' The border width is split evenly on both sides, and y is the remaining height above the
        ' client area. For example, a width difference of 16 and a height difference of 39 give x
        ' 8 and y 31.
        Dim nBorderWidth As Integer = Width - ClientRectangle.Width
        Dim nTitlebarHeight As Integer = Height - ClientRectangle.Height

        Dim x As Integer = nBorderWidth \ 2
        Dim y As Integer = nTitlebarHeight - x


        ' &HCC0020 is the GDI SRCCOPY raster operation. hSrcDC, the bitmap's DC, receives pixels
        ' read from hDestDC, the form's DC, starting at -x, -y so the window frame is included.
        BitBlt(hSrcDC, 0, 0, ClientRectangle.Width + nBorderWidth, ClientRectangle.Height + nTitlebarHeight, hDestDC, -x, -y, &HCC0020)

        ' Both DCs are released before their Graphics objects are disposed.
        currGraphics.ReleaseHdc(hDestDC)
        g2.ReleaseHdc(hSrcDC)
        currGraphics.Dispose()
        g2.Dispose()

    End Sub

    ''' <summary>
    ''' Sets up the custom editors for TriggerLevel and InputSensitivity cells; other columns keep
    ''' the grid's own editors.
    ''' </summary>
    Private Sub gridEX1_InitCustomEdit(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.InitCustomEditEventArgs) Handles GridEX1.InitCustomEdit

        Dim tmp As Single = e.Value
        Dim FSLimit As Single
        Dim step1 As Single


        Select Case e.Column.Key
            Case "TriggerLevel"
                ' With voltage coupling the limit is 5000 / sensitivity, for example 100 mV/g
                ' gives 50.
                Select Case DirectCast(e.Row.Cells("InputCoupling").Value, Integer)
                    Case SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff, SaverXCom.SaverX_Setup_Chan_InputCouplng.ChargeAmp
                        FSLimit = e.Row.Cells("FullScale").Value
                    Case SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_AC, SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_DC
                        'set the effective Trigger histeris to the FS value when using voltage input
                        FSLimit = 5000 / e.Row.Cells("InputSensitivity").Value
                End Select

                If tmp > FSLimit Then tmp = FSLimit

                step1 = 0.5
                ' The editor works in display units: maximum and value are multiplied by
                ' U.Units(0).Constant, and gridEX1_EndCustomEdit divides back. The step is 0.5, or
                ' 5 when UnitMode is 1.
                If U.Units(0).UnitMode = 1 Then step1 = step1 * 10
                TriggerUpDn.Maximum = FSLimit * U.Units(0).Constant
                TriggerUpDn.Increment = step1
                TriggerUpDn.Value = tmp * U.Units(0).Constant

                e.EditControl = TriggerUpDn
            Case "InputSensitivity"
                ' Only channels with CH above 3 get the sensitivity editor.
                If e.Row.Cells("CH").Value > 3 Then
                    Select Case DirectCast(e.Row.Cells("InputCoupling").Value, Integer)
                        Case SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff, SaverXCom.SaverX_Setup_Chan_InputCouplng.ChargeAmp
                            SensUpDown.Maximum = 30
                        Case SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_AC, SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_DC
                            SensUpDown.Maximum = 5000
                    End Select

                    ' Clamped because setting Value outside Minimum..Maximum throws.
                    If tmp > SensUpDown.Maximum Then tmp = CSng(SensUpDown.Maximum)
                    If tmp < SensUpDown.Minimum Then tmp = CSng(SensUpDown.Minimum)

                    SensUpDown.Value = tmp

                    e.EditControl = SensUpDown
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Writes the edited value into DT through a DataView filtered on CH, then sets DataChanged
    ''' False so the grid does not also store its own value.
    ''' </summary>
    Private Sub gridEX1_EndCustomEdit(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EndCustomEditEventArgs) Handles GridEX1.EndCustomEdit


        Dim tmpCH As Integer = e.Row.Cells("CH").Value
        Dim vd As New DataView(DT)
        vd.RowFilter = "CH=" & CStr(tmpCH)

        Select Case e.Column.Key
            Case "TriggerLevel"
                If TriggerUpDn.Value / U.Units(0).Constant <> e.Value Then
                    vd(0).Item("TriggerLevel") = TriggerUpDn.Value / U.Units(0).Constant
                    e.DataChanged = False
                End If
            Case "InputSensitivity"
                'validate the input sensitivity when channels 4 through 8 are sampled
                If tmpCH > 3 Then
                    vd(0).Item("InputSensitivity") = SensUpDown.Value
                    e.DataChanged = False
                    Dim tmpFSVal As Single = e.Row.Cells("FullScale").Value
                    Dim tmpInputCoupling As Integer = e.Row.Cells("InputCoupling").Value
                    ' If S.Setup_Validate_FullScale_Sens returns False, the row takes tmpFSVal as
                    ' it stands after the call.
                    If Not S.Setup_Validate_FullScale_Sens(TargetInstrument, tmpFSVal, SensUpDown.Value, tmpInputCoupling) Then
                        vd(0).Item("FullScale") = tmpFSVal
                    End If
                Else
                    ' Channels with CH 3 or below always get sensitivity 0, which the grid shows
                    ' as "---".
                    vd(0).Item("InputSensitivity") = 0
                    e.DataChanged = False
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Runs before a cell editor opens and adjusts what that cell allows, based on the channel's
    ''' current DT row.
    ''' </summary>
    Private Sub GridEX1_EditingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EditingCellEventArgs) Handles GridEX1.EditingCell
        Dim tmpCH As Integer
        Dim vrow As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow()
        tmpCH = CInt(vrow.Cells.Item(0).Value())

        Dim vd As New DataView(DT)
        vd.RowFilter = "CH=" & CStr(tmpCH)


        '*** This code handles a list drop down condition depndant upon the current value(s) in the CH recordset
        Select Case e.Column.Key
            Case "FullScale"
                Select Case DirectCast(vd(0).Item("InputCoupling"), Integer)
                    Case SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff, SaverXCom.SaverX_Setup_Chan_InputCouplng.ChargeAmp

                    Case SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_AC, SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_DC
                        ' With voltage coupling the full scale follows from sensitivity, so
                        ' editing it is refused.
                        e.Cancel = True
                End Select

            Case "InputCoupling"
                Dim vl As New Janus.Windows.GridEX.GridEXValueListItemCollection
                vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(0, "Channel Off"))
                vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(1, "Charge Amp"))

                If tmpCH > 3 Then
                    vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(2, "Voltage 5V AC"))
                    vl.Add(New Janus.Windows.GridEX.GridEXValueListItem(3, "Voltage 5V DC"))
                End If

                e.Column.EditValueList = vl
            Case "FilterID"
                ' Rebuilds the shared filter list for this channel before its editor opens.
                FilterEditList(tmpCH)
        End Select
    End Sub

    ''' <summary>
    ''' UpdateData pushes the edit into DT before Channel_Validate reads the row.
    ''' </summary>
    Private Sub GridEX1_CellEdited(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.CellEdited
        Dim tmpCH As Integer
        Dim vrow As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow()
        tmpCH = CInt(vrow.Cells.Item(0).Value())

        GridEX1.UpdateData()

        Call Channel_Validate(tmpCH)


    End Sub

    ''' <summary>
    ''' Keeps coupling and the two active flags consistent, and schedules an events-possible update
    ''' because these flags change memory use.
    ''' </summary>
    Private Sub GridEX1_CellValueChanged(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.CellValueChanged

        If Not FormHasLoaded Then Exit Sub
        Dim tmpCH As Integer
        Dim vrow As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow()
        tmpCH = CInt(vrow.Cells.Item(0).Value())

        Dim vd As New DataView(DT)
        vd.RowFilter = "CH=" & CStr(tmpCH)
        Select Case e.Column.Key
            Case "ActiveSig", "ActiveTimer"


                GridEX1.UpdateData()

                UpdateEventsPossible.Enabled = True

                With vd(0)
                    'A channel recorded in neither mode is switched off
                    If .Item("ActiveSig") = False And .Item("ActiveTimer") = False Then
                        If .Item("InputCoupling") <> SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff Then
                            .Item("InputCoupling") = SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff
                            .Item("Trigger") = False
                        End If
                    Else
                        If .Item("InputCoupling") = SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff Then
                            .Item("InputCoupling") = SaverXCom.SaverX_Setup_Chan_InputCouplng.ChargeAmp
                        End If
                    End If
                End With

            Case "InputCoupling"


                GridEX1.UpdateData()
                With vd(0)
                    ' The reverse direction: coupling Off clears both active flags, and any other
                    ' coupling with both flags clear sets both.
                    If .Item("InputCoupling") = SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff Then
                        .Item("ActiveSig") = False
                        .Item("ActiveTimer") = False
                    End If

                    If (.Item("InputCoupling") <> SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff) AndAlso _
                       ((.Item("ActiveSig") = False) And (.Item("ActiveTimer") = False)) Then
                        .Item("ActiveSig") = True
                        .Item("ActiveTimer") = True

                    End If
                End With


                UpdateEventsPossible.Enabled = True

        End Select

    End Sub

    ''' <summary>
    ''' After a FullScale pick, caps the trigger level at the new full scale, or at 5000 /
    ''' sensitivity for voltage coupling.
    ''' </summary>
    Private Sub GridEX1_DropDownHide(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.DropDownHideEventArgs) Handles GridEX1.DropDownHide
        Dim tmpCH As Integer
        Dim vrow As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow()
        tmpCH = CInt(vrow.Cells.Item(0).Value())

        Dim vd As New DataView(DT)
        vd.RowFilter = "CH=" & CStr(tmpCH)


        '*** This code is intended to readjust the trigger level after an adjustment is made to the Full Scale value by the user
        '*** code is not necessary when FS is adjusted within the Validate routine
        Select Case e.Column.Key
            Case "FullScale"

                If e.ValueSelected Then
                    With vd(0)
                        Dim tmpTriggerVal As Single = .Item("TriggerLevel")
                        Dim tmpFS As Single

                        Select Case DirectCast(.Item("InputCoupling"), Integer)
                            Case SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff, SaverXCom.SaverX_Setup_Chan_InputCouplng.ChargeAmp
                                ' Reads the picked value from the grid rather than from the DT
                                ' row.
                                tmpFS = CSng(GridEX1.GetValue("FullScale"))
                            Case SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_AC, SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_DC
                                'Set the Trigger histeris in voltage field to the FS for the corresponding Sensitivity setting
                                tmpFS = 5000 / .Item("InputSensitivity")

                        End Select

                        If tmpTriggerVal > tmpFS Then .Item("TriggerLevel") = tmpFS
                    End With
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Draws TriggerLevel, InputSensitivity and FullScale cell text in converted units for grid
    ''' areas 0 and 1.
    ''' </summary>
    Private Sub GridEX1_DrawGridArea(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.DrawGridAreaEventArgs) Handles GridEX1.DrawGridArea
        'Populate EditValueList and DataDropDownList execute here (when defined) after computing the valid filtering
        Dim tmpCH As Integer
        Dim vrow As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow()
        tmpCH = CInt(e.Row.Cells.Item(0).Value())

        Dim vd As New DataView(DT)
        vd.RowFilter = "CH=" & CStr(tmpCH)

        Dim tmpFS As Single

        Dim tmpStr As String
        Select Case e.GridArea
            Case 0, 1
                'Paint the background - Suppress the text handling
                e.PaintBackground()

                Select Case e.Column.Key

                    Case "TriggerLevel"
                        'Force the Unit type into the correct Unit Type
                        tmpFS = e.Row.Cells.Item(e.Column).Value * U.Units(0).Constant
                        tmpStr = tmpFS.ToString("f2") & " " & U.Units(0).Label

                        e.Graphics.DrawString(tmpStr, e.Font, e.ForeBrush, e.Bounds.X + 1, e.Bounds.Y + 1)


                    Case "InputSensitivity"
                        tmpFS = e.Row.Cells.Item(e.Column).Value
                        ' A sensitivity of 0, which channels 3 and below always have, shows as
                        ' "---".
                        If tmpFS > 0 Then
                            tmpStr = tmpFS.ToString("f3") & " "
                            Select Case CInt(e.Row.Cells.Item("InputCoupling").Value)
                                Case SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff, SaverXCom.SaverX_Setup_Chan_InputCouplng.ChargeAmp
                                    tmpStr = tmpStr & "pc/g"
                                Case SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_AC, SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_DC

                                    tmpStr = tmpStr & "mv/g"
                            End Select
                        Else
                            tmpStr = "---"
                        End If

                        e.Graphics.DrawString(tmpStr, e.Font, e.ForeBrush, e.Bounds.X + 1, e.Bounds.Y + 1)

                    Case "FullScale"

                        Dim vdRow As DataRowView = vd(0)
                        Select Case CInt(vdRow.Item("InputCoupling"))
                            Case SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff, SaverXCom.SaverX_Setup_Chan_InputCouplng.ChargeAmp
                                tmpFS = vdRow.Item("FullScale")
                            Case SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_AC, SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_DC
                                Try
                                    ' Voltage full scale is 5 * 1000 / sensitivity, for example
                                    ' 100 mV/g gives 50. Any error in the division leaves 0.
                                    tmpFS = 5 * (1000 / vdRow.Item("InputSensitivity"))
                                Catch
                                    tmpFS = 0
                                End Try
                        End Select
                        vdRow = Nothing


                        tmpStr = (tmpFS * U.Units(0).Constant).ToString("f1") & " " & U.Units(0).Label

                        e.Graphics.DrawString(tmpStr, e.Font, e.ForeBrush, e.Bounds.X + 1, e.Bounds.Y + 1)
                End Select

                e.Handled = True

        End Select
    End Sub

    ''' <summary>
    ''' Revalidates the selected channel so the shared FullScale edit list matches that row.
    ''' </summary>
    Private Sub GridEX1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.SelectionChanged
        Dim tmpCH As Integer
        Dim vrow As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow()
        tmpCH = CInt(vrow.Cells.Item(0).Value())

        Call Channel_Validate(tmpCH)

    End Sub

    ''' <summary>
    ''' Adds tmpIn, with its label in converted units, only when LimitLo &lt;= tmpIn &lt;= LimitHi.
    ''' The item's value stays in base units.
    ''' </summary>
    Private Sub Channel_FS_BuildValueList(ByRef VL As Janus.Windows.GridEX.GridEXValueListItemCollection, ByVal LimitHi As Single, ByVal LimitLo As Single, ByVal tmpIn As Single)
        Dim tmpString As String
        If tmpIn >= LimitLo And tmpIn <= LimitHi Then
            tmpString = (tmpIn * U.Units(0).Constant).ToString("f1") & " " & U.Units(0).Label
            VL.Add(New Janus.Windows.GridEX.GridEXValueListItem(tmpIn, tmpString))
        End If
    End Sub

    ''' <summary>
    ''' Makes one channel's row consistent. It clamps sensitivity and builds the FullScale list the
    ''' user may pick from, moves the full scale to an allowed value or sets it for voltage
    ''' coupling, and caps the trigger level at the full scale.
    ''' </summary>
    Private Sub Channel_Validate(ByVal Chan As Integer)
        '
        'Select * from tmpCH
        'Where CH = Chan
        '
        Dim vd As New DataView(DT)
        vd.RowFilter = "CH=" & CStr(Chan)


        Dim vl As New Janus.Windows.GridEX.GridEXValueListItemCollection
        Dim tmpSelectVal As Boolean = False
        With vd(0)
            Dim tmpFS As Single
            Dim tmpHi As Single
            Dim tmpLow As Single
            Dim tmpSens As Single
            Dim tmpIn As Single
            Select Case CInt(.Item("InputCoupling"))
                Case SaverXCom.SaverX_Setup_Chan_InputCouplng.ChannelOff, SaverXCom.SaverX_Setup_Chan_InputCouplng.ChargeAmp


                    ' Channels with CH above 3 keep a sensitivity clamped to 0.3..30, for example
                    ' 45 becomes 30. Lower channels are set to 0, and tmpSens stays 0 for them.
                    If .Item("CH") > 3 Then
                        'set the edit sensitivity to the nearest maximum
                        tmpSens = CSng(.Item("InputSensitivity"))
                        If tmpSens > 30 Then tmpSens = 30
                        If tmpSens < 0.3 Then tmpSens = 0.3
                        .Item("InputSensitivity") = tmpSens
                    Else
                        .Item("InputSensitivity") = 0
                    End If

                    'Needs to validate that the FS settings is a valid choice

                    tmpFS = .Item("FullScale")
                    ' tmpHi and tmpLow, as left by this call, decide which candidates below are
                    ' added.
                    S.Setup_FS_Sens_Limits(TargetInstrument, tmpSens, tmpHi, tmpLow)


                    ' The full-scale candidates are 5, 10, 20, 50 for type 6; 50, 100, 200, 500
                    ' for type 10; and 5 to 200 for the others.
                    Select Case TargetInstrument
                        Case 6

                            tmpIn = 5
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True


                            tmpIn = 10
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True

                            tmpIn = 20
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True

                            tmpIn = 50
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True

                        Case 10
                            tmpIn = 50
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True

                            tmpIn = 100
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True

                            tmpIn = 200
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True


                            tmpIn = 500
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True

                        Case Else

                            tmpIn = 5
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True

                            tmpIn = 10
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True

                            tmpIn = 20
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True

                            tmpIn = 50
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True

                            tmpIn = 100
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True

                            tmpIn = 200
                            Call Channel_FS_BuildValueList(vl, tmpLow, tmpHi, tmpIn)
                            If tmpFS = tmpIn Then tmpSelectVal = True
                    End Select
                    GridEX1.RootTable.Columns("FullScale").EditValueList = vl

                    ' If the stored value is not a candidate, the nearest one is picked, with the
                    ' first kept on ties. For example, 35 against 5, 10, 20, 50 has deltas 30, 25,
                    ' 15 and 15, so it becomes 20. With an empty list tmpIn stays the last
                    ' candidate tried.
                    If Not tmpSelectVal Then

                        Dim lvl As New Janus.Windows.GridEX.GridEXValueListItem
                        Dim Delta As Single = 999
                        Dim NearestDel As Single = 999
                        For Each lvl In vl
                            Delta = Math.Abs(tmpFS - lvl.Value)
                            If Delta < NearestDel Then
                                NearestDel = Delta
                                tmpIn = lvl.Value
                            End If
                        Next
                        tmpFS = tmpIn
                    End If
                    .Item("FullScale") = tmpFS

                ' Voltage coupling clamps sensitivity to 0.3..5000 and leaves the FullScale edit
                ' list empty. The stored FullScale becomes 0, while tmpFS gets the derived limit,
                ' for example 100 mV/g gives 50.
                Case SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_AC, SaverXCom.SaverX_Setup_Chan_InputCouplng.Voltage_5V_DC
                    ' figure out what we're going to limit the FS value to based upon sensitivity

                    'disable the FS drop down
                    If .Item("InputSensitivity") < 0.3 Then .Item("InputSensitivity") = 0.3
                    If .Item("InputSensitivity") > 5000 Then .Item("InputSensitivity") = 5000
                    GridEX1.RootTable.Columns("FullScale").EditValueList = vl

                    'set the effective Trigger histeris to the FS value when using voltage input
                    tmpFS = 5 * (1000 / .Item("InputSensitivity"))
                    .Item("FullScale") = 0
            End Select

            ' The trigger level never exceeds the full scale, for example 60 with a full scale of
            ' 50 becomes 50.
            If .Item("TriggerLevel") > tmpFS Then .Item("TriggerLevel") = tmpFS
        End With
    End Sub


End Class
