''' <summary>
''' Edits general safety-health settings: a grid of warning and alarm levels, plus temperature and
''' humidity alarm thresholds and durations. On load, the grid is bound to a copy of SHM_Gen, and
''' the checkboxes, combo boxes and scrollbars are filled from SHM_Gen_TRHPressure; the temperature
''' loader also rounds the stored high and low temperatures to the list steps and writes them back.
''' Each high/low combo pair is kept so that the low index is never above the high index. On OK, the
''' controls are written to SHM_Gen_TRHPressure first; then the grid rows are checked, and SHM_Gen
''' is replaced by the edited copy only if every warning level stays within its alarm level. Cancel
''' just closes the form, and SHM_Gen is not written.
''' </summary>
Public Class frmSetup_SimpleHealth_Gen
    ''' <summary>
    ''' Working copy bound to the grid. It is replaced on load and by Defaults, and copied into
    ''' SHM_Gen only when OK passes validation.
    ''' </summary>
    Dim DS As New DataSet

    Private Sub frmSetup_SimpleHealth_Gen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DS = SaverX_SimpleHealth.Gen_DefaultSafetyLevels()
        ' The grid edits a copy, so changes made here reach the global table only through
        ' Btn_OK_Click.
        DS = SHM_Gen.Copy
        ' DataMember picks the child table inside the DataSet that the grid shows. Defaults
        ' rebinds only DataSource, so this setting carries over.
        GridEX1.DataMember = "SHM_Gen_CHDetails"
        GridEX1.DataSource = DS

        loadAlarmTemperature()
        loadAlarmHumidity()
    End Sub

    Private Sub GridEX1_InitCustomEdit(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.InitCustomEditEventArgs) Handles GridEX1.InitCustomEdit
        ' Set limits for the warning and alarm level numeric spin control
        Dim V As Single = e.Value
        ' NumericUpDown rejects a Value outside Minimum..Maximum, so each cell value is clamped
        ' into the column's range before loading. For example, a Warn_Neg cell holding 5 opens as
        ' 0, and a Warn_Pos cell holding 1200 opens as 1000.
        Select Case e.Column.Key
            ' Positive-side levels are edited within 0..1000.
            Case "Warn_Pos", "Alarm_Pos"
                EditUpDown.Maximum = 1000
                EditUpDown.Minimum = 0
                If V > Convert.ToSingle(EditUpDown.Maximum) Then V = Convert.ToSingle(EditUpDown.Maximum)
                If V < Convert.ToSingle(EditUpDown.Minimum) Then V = Convert.ToSingle(EditUpDown.Minimum)
                EditUpDown.Value = V                        ' Load control with the cell's value
                e.EditControl = Me.EditUpDown               ' Define edit control 
            ' Negative-side levels are edited within -1000..0, so the same spin control serves
            ' both sides by swapping its limits.
            Case "Warn_Neg", "Alarm_Neg"
                EditUpDown.Maximum = 0
                EditUpDown.Minimum = -1000
                If V > Convert.ToSingle(EditUpDown.Maximum) Then V = Convert.ToSingle(EditUpDown.Maximum)
                If V < Convert.ToSingle(EditUpDown.Minimum) Then V = Convert.ToSingle(EditUpDown.Minimum)
                EditUpDown.Value = V
                e.EditControl = Me.EditUpDown
        End Select
    End Sub
    Private Sub GridEX1_EndCustomEdit(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EndCustomEditEventArgs) Handles GridEX1.EndCustomEdit
        ' Writes the spin control's value back to the cell only when it differs. Setting
        ' DataChanged marks the cell as modified so the grid commits it to the bound row.
        Select Case e.Column.Key
            Case "Warn_Pos", "Warn_Neg", "Alarm_Pos", "Alarm_Neg"
                If e.Value <> EditUpDown.Value Then
                    e.Value = EditUpDown.Value              ' Update value in cell
                    e.DataChanged = True
                End If
        End Select
    End Sub
    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        ' Blank combo text is replaced before parsing so ConverttoV has a number to read. These
        ' texts match the entries at the default indexes 3 and 5 of the ut = 1 lists.
        If ComboBoxT1.Text.Trim = "" Then
            ComboBoxT1.Text = ">= 25"
        End If
        If ComboBoxT2.Text.Trim = "" Then
            ComboBoxT2.Text = "< 10"
        End If

        ' The temperature and humidity settings are written before the grid is validated. A failed
        ' validation therefore still leaves SHM_Gen_TRHPressure updated, while SHM_Gen is left
        ' unchanged.
        setTRHPressure_Gen()

        Dim exceedLevel As Boolean = False
        ' Only the first table is checked. A row fails when Warn_Pos is above Alarm_Pos, or
        ' Warn_Neg is below Alarm_Neg. For example, Warn_Pos 80 with Alarm_Pos 60 fails, and
        ' Warn_Neg -90 with Alarm_Neg -50 fails.
        For Each row As DataRow In DS.Tables(0).Rows
            If row.Item("Warn_Pos") > row.Item("Alarm_Pos") Then exceedLevel = True
            If row.Item("Warn_Neg") < row.Item("Alarm_Neg") Then exceedLevel = True
        Next
        If exceedLevel Then
            Dim msg = MsgBox("Warning Levels must not exceed the Alarm Levels.")
            ' Clearing DialogResult keeps the form open if the button carries a dialog result, so
            ' the user can correct the rows.
            Me.DialogResult = Windows.Forms.DialogResult.None
        Else
            ' Assign modified data back to global table
            SHM_Gen = DS.Copy
            Me.Close()
        End If
    End Sub
    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        Me.Close()      ' Exit form without making changes
    End Sub
    Private Sub Btn_Defaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Defaults.Click
        ' Reloads the default levels into the grid only. SHM_Gen stays untouched until OK
        ' succeeds.
        DS = SaverX_SimpleHealth.Gen_DefaultSafetyLevels()
        GridEX1.DataSource = DS
    End Sub
    Private Function Duration(ByVal ndx As Integer, ByVal hsbValue As Integer) As Single
        ' converts duration based on units to duration in seconds
        Dim mult As Integer
        ' Index 0 multiplies by 1 and index 1 by 60. Any other index leaves mult at 0 and gives 0.
        ' For example, Hours with the scrollbar at 3 gives 180, and Minutes at 45 gives 45.
        Select Case ndx
            Case 0
                ' selected minutes
                mult = 1
            Case 1
                ' selected hours
                mult = 60
        End Select
        Duration = hsbValue * mult
    End Function
    Private Function ConverttoV(ByVal trhStr As String) As Single
        Dim str As String = trhStr
        ' Strips the comparison signs and spaces from a combo entry, leaving the signed number.
        ' For example, ">= -5" becomes "-5", which parses to -5.
        str = str.Replace(">", "")
        str = str.Replace(" ", "")
        str = str.Replace("=", "")
        str = str.Replace("<", "")
        ConverttoV = Convert.ToSingle(str)
    End Function
#Region "Load Temperature"
    Private Sub loadAlarmTemperature()
        Dim dt, df As Integer, ut As Integer
        ' The selected unit mode decides which threshold lists are built. Mode 1 gets 5-degree
        ' steps; any other mode gets 10-degree steps.
        ut = U.Units(6).UnitMode
        lbl_T1.Text = U.Units(6).Label
        lbl_T2.Text = U.Units(6).Label
        lbl_TRate.Text = U.Units(6).Label & "/hour"

        ' In each pair, the entry at a given index in the low list is one step below the entry at
        ' the same index in the high list. For example, in mode 1, index 3 is ">= 25" and "< 20".
        ' This lets the index coupling below keep the low below the high.
        Select Case ut
            Case 1
                ComboBoxT1.Items.Add(">= 40")
                ComboBoxT1.Items.Add(">= 35")
                ComboBoxT1.Items.Add(">= 30")
                ComboBoxT1.Items.Add(">= 25")
                ComboBoxT1.Items.Add(">= 20")
                ComboBoxT1.Items.Add(">= 15")
                ComboBoxT1.Items.Add(">= 10")
                ComboBoxT1.Items.Add(">= 5")
                ComboBoxT1.Items.Add(">= 0")
                ComboBoxT1.Items.Add(">= -5")
                ComboBoxT1.Items.Add(">= -10")
                ComboBoxT1.Items.Add(">= -15")

                ComboBoxT2.Items.Add("< 35")
                ComboBoxT2.Items.Add("< 30")
                ComboBoxT2.Items.Add("< 25")
                ComboBoxT2.Items.Add("< 20")
                ComboBoxT2.Items.Add("< 15")
                ComboBoxT2.Items.Add("< 10")
                ComboBoxT2.Items.Add("< 5")
                ComboBoxT2.Items.Add("< 0")
                ComboBoxT2.Items.Add("< -5")
                ComboBoxT2.Items.Add("< -10")
                ComboBoxT2.Items.Add("< -15")
                ComboBoxT2.Items.Add("< -20")

            Case Else
                ComboBoxT1.Items.Add(">= 110")
                ComboBoxT1.Items.Add(">= 100")
                ComboBoxT1.Items.Add(">= 90")
                ComboBoxT1.Items.Add(">= 80")
                ComboBoxT1.Items.Add(">= 70")
                ComboBoxT1.Items.Add(">= 60")
                ComboBoxT1.Items.Add(">= 50")
                ComboBoxT1.Items.Add(">= 40")
                ComboBoxT1.Items.Add(">= 30")
                ComboBoxT1.Items.Add(">= 20")
                ComboBoxT1.Items.Add(">= 10")

                ComboBoxT2.Items.Add("< 100")
                ComboBoxT2.Items.Add("< 90")
                ComboBoxT2.Items.Add("< 80")
                ComboBoxT2.Items.Add("< 70")
                ComboBoxT2.Items.Add("< 60")
                ComboBoxT2.Items.Add("< 50")
                ComboBoxT2.Items.Add("< 40")
                ComboBoxT2.Items.Add("< 30")
                ComboBoxT2.Items.Add("< 20")
                ComboBoxT2.Items.Add("< 10")
                ComboBoxT2.Items.Add("< 0")

        End Select
        cb_unit1.Items.Add("Minutes")
        cb_unit1.Items.Add("Hours")

        cb_unit2.Items.Add("Minutes")
        cb_unit2.Items.Add("Hours")

        ' A scrollbar can only be dragged up to Maximum - LargeChange + 1, so adding LargeChange -
        ' 1 makes 300 the largest value the user can reach.
        HScrollBar1.Maximum = 300 + HScrollBar1.LargeChange - 1
        HScrollBar2.Maximum = 300 + HScrollBar2.LargeChange - 1


        If SHM_Gen_TRHPressure.AlarmTemperature Then
            cb_TempAlarm.Checked = True
            GroupBoxT.Enabled = True
        Else
            cb_TempAlarm.Checked = False
            GroupBoxT.Enabled = False
        End If

        ' The rate is passed through U.TempIncreamentConv_Out before display, and
        ' setTRHPressure_Gen applies U.TempIncreamentConv_In on save.
        TrateUpDown.Value = U.TempIncreamentConv_Out(SHM_Gen_TRHPressure.MaxTemperatureRate)

        ' Fallback selections used when the stored value matches no list entry, since the setIndex
        ' routines ignore unmatched values.
        ComboBoxT1.SelectedIndex = 3
        ComboBoxT2.SelectedIndex = 5

        Select Case ut
            Case 1  ' Celsius
                ' Assigning the Double quotient to an Integer rounds it to the nearest step, with
                ' halves going to the even step. For example, 27 gives 5.4, which becomes 5 and
                ' then 25; 27.5 gives 5.5, which becomes 6 and then 30.
                dt = U.TempConv_Out(SHM_Gen_TRHPressure.TemperatureHigh) / 5
                df = U.TempConv_Out(SHM_Gen_TRHPressure.TemperatureLow) / 5

                dt *= 5
                df *= 5

                setIndex_T1_C(dt)
                setIndex_T2_C(df)

                ' The rounded values are written back through U.TempConv_In. The stored thresholds
                ' therefore match the combo entries even if the user cancels.
                SHM_Gen_TRHPressure.TemperatureHigh = U.TempConv_In(dt)
                SHM_Gen_TRHPressure.TemperatureLow = U.TempConv_In(df)

            Case Else
                dt = U.TempConv_Out(SHM_Gen_TRHPressure.TemperatureHigh) / 10
                df = U.TempConv_Out(SHM_Gen_TRHPressure.TemperatureLow) / 10
                dt *= 10
                df *= 10

                setIndex_T1(dt)
                setIndex_T2(df)

                SHM_Gen_TRHPressure.TemperatureHigh = U.TempConv_In(dt)
                SHM_Gen_TRHPressure.TemperatureLow = U.TempConv_In(df)

        End Select
        ' temperature duration load, loads seconds

        Dim tdh As Integer = SHM_Gen_TRHPressure.TDurationHigh
        Dim tdl As Integer = SHM_Gen_TRHPressure.TDurationLow

        cb_unit1.SelectedIndex = 0
        cb_unit2.SelectedIndex = 0

        ' A duration that divides evenly by 60 is shown in Hours, and anything else in Minutes.
        ' For example, 120 shows as Hours 2, 90 shows as Minutes 90, and 0 shows as Hours 0. The
        ' shown value must stay within 0..300 for the scrollbar to accept it.
        If (tdh Mod 60) = 0 Then
            cb_unit1.SelectedIndex = 1
            HScrollBar1.Value = tdh \ 60
        Else
            cb_unit1.SelectedIndex = 0
            HScrollBar1.Value = tdh
        End If
        If (tdl Mod 60) = 0 Then
            cb_unit2.SelectedIndex = 1
            HScrollBar2.Value = tdl \ 60
        Else
            cb_unit2.SelectedIndex = 0
            HScrollBar2.Value = tdl
        End If
        ' The text boxes only mirror the scrollbars. Saving reads the scrollbar values, not this
        ' text.
        TBT1.Text = HScrollBar1.Value
        TBT2.Text = HScrollBar2.Value

    End Sub

    Private Sub cb_TempAlarm_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_TempAlarm.CheckStateChanged
        ' Disabling the group box locks every temperature control while the alarm is off. Load
        ' sets the same state explicitly as well.
        If cb_TempAlarm.CheckState = CheckState.Checked Then
            GroupBoxT.Enabled = True
        Else
            GroupBoxT.Enabled = False
        End If

    End Sub
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        ' Keeps the number box in step with the scrollbar while it is dragged.
        If e.NewValue >= 0 Then TBT1.Text = e.NewValue.ToString
    End Sub
    Private Sub HScrollBar2_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar2.Scroll
        If e.NewValue >= 0 Then TBT2.Text = e.NewValue.ToString
    End Sub

    Private Sub ComboBoxT1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxT1.SelectedIndexChanged

        ' Pushes the low selection down to the same index when the high one moves past it. For
        ' example, in mode 1, choosing ">= 10" (index 6) while "< 10" (index 5) is selected moves
        ' the low selection to "< 5".
        If ComboBoxT1.SelectedIndex > ComboBoxT2.SelectedIndex Then
            ComboBoxT2.SelectedIndex = ComboBoxT1.SelectedIndex
        End If
    End Sub

    Private Sub ComboBoxT2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxT2.SelectedIndexChanged
        ' The reverse coupling: raising the low selection above the high one pulls the high
        ' selection up to the same index.
        If ComboBoxT1.SelectedIndex > ComboBoxT2.SelectedIndex Then
            ComboBoxT1.SelectedIndex = ComboBoxT2.SelectedIndex
        End If
    End Sub
    Private Sub setIndex_T1(ByVal Val As Integer)
        ' Maps a rounded value to its position in the high list. A value not in the list, such as
        ' 120, leaves the earlier default selection in place.
        Select Case Val
            Case 110
                ComboBoxT1.SelectedIndex = 0
            Case 100
                ComboBoxT1.SelectedIndex = 1
            Case 90
                ComboBoxT1.SelectedIndex = 2
            Case 80
                ComboBoxT1.SelectedIndex = 3
            Case 70
                ComboBoxT1.SelectedIndex = 4
            Case 60
                ComboBoxT1.SelectedIndex = 5
            Case 50
                ComboBoxT1.SelectedIndex = 6
            Case 40
                ComboBoxT1.SelectedIndex = 7
            Case 30
                ComboBoxT1.SelectedIndex = 8
            Case 20
                ComboBoxT1.SelectedIndex = 9
            Case 10
                ComboBoxT1.SelectedIndex = 10
        End Select
    End Sub
    Private Sub setIndex_T2(ByVal Val As Integer)
        ' The low list has the same spacing shifted one step down, so 0 is its last entry and 110
        ' is absent.
        Select Case Val
            Case 100
                ComboBoxT2.SelectedIndex = 0
            Case 90
                ComboBoxT2.SelectedIndex = 1
            Case 80
                ComboBoxT2.SelectedIndex = 2
            Case 70
                ComboBoxT2.SelectedIndex = 3
            Case 60
                ComboBoxT2.SelectedIndex = 4
            Case 50
                ComboBoxT2.SelectedIndex = 5
            Case 40
                ComboBoxT2.SelectedIndex = 6
            Case 30
                ComboBoxT2.SelectedIndex = 7
            Case 20
                ComboBoxT2.SelectedIndex = 8
            Case 10
                ComboBoxT2.SelectedIndex = 9
            Case 0
                ComboBoxT2.SelectedIndex = 10
        End Select

    End Sub

    Private Sub setIndex_T1_C(ByVal Val As Integer)
        ' Mode 1 mapping for the 5-degree high list, which runs from 40 down to -15.
        Select Case Val
            Case 40
                ComboBoxT1.SelectedIndex = 0
            Case 35
                ComboBoxT1.SelectedIndex = 1
            Case 30
                ComboBoxT1.SelectedIndex = 2
            Case 25
                ComboBoxT1.SelectedIndex = 3
            Case 20
                ComboBoxT1.SelectedIndex = 4
            Case 15
                ComboBoxT1.SelectedIndex = 5
            Case 10
                ComboBoxT1.SelectedIndex = 6
            Case 5
                ComboBoxT1.SelectedIndex = 7
            Case 0
                ComboBoxT1.SelectedIndex = 8
            Case -5
                ComboBoxT1.SelectedIndex = 9
            Case -10
                ComboBoxT1.SelectedIndex = 10
            Case -15
                ComboBoxT1.SelectedIndex = 11
        End Select
    End Sub
    Private Sub setIndex_T2_C(ByVal Val As Integer)
        ' Mode 1 mapping for the 5-degree low list, which runs from 35 down to -20.
        Select Case Val
            Case 35
                ComboBoxT2.SelectedIndex = 0
            Case 30
                ComboBoxT2.SelectedIndex = 1
            Case 25
                ComboBoxT2.SelectedIndex = 2
            Case 20
                ComboBoxT2.SelectedIndex = 3
            Case 15
                ComboBoxT2.SelectedIndex = 4
            Case 10
                ComboBoxT2.SelectedIndex = 5
            Case 5
                ComboBoxT2.SelectedIndex = 6
            Case 0
                ComboBoxT2.SelectedIndex = 7
            Case -5
                ComboBoxT2.SelectedIndex = 8
            Case -10
                ComboBoxT2.SelectedIndex = 9
            Case -15
                ComboBoxT2.SelectedIndex = 10
            Case -20
                ComboBoxT2.SelectedIndex = 11
        End Select
    End Sub
#End Region
#Region "Load Humidity"
    Private Sub loadAlarmHumidity()

        ' The humidity lists use the same one-step offset between high and low as the temperature
        ' lists. Unlike temperatures, they are not unit-dependent and are not rounded on load.
        ComboBoxRH1.Items.Add(">= 90")
        ComboBoxRH1.Items.Add(">= 80")
        ComboBoxRH1.Items.Add(">= 70")
        ComboBoxRH1.Items.Add(">= 60")
        ComboBoxRH1.Items.Add(">= 50")
        ComboBoxRH1.Items.Add(">= 40")
        ComboBoxRH1.Items.Add(">= 30")
        ComboBoxRH1.Items.Add(">= 20")

        ComboBoxRH2.Items.Add("< 80")
        ComboBoxRH2.Items.Add("< 70")
        ComboBoxRH2.Items.Add("< 60")
        ComboBoxRH2.Items.Add("< 50")
        ComboBoxRH2.Items.Add("< 40")
        ComboBoxRH2.Items.Add("< 30")
        ComboBoxRH2.Items.Add("< 20")
        ComboBoxRH2.Items.Add("< 10")

        cb_unit1_RH.Items.Add("Minutes")
        cb_unit1_RH.Items.Add("Hours")

        cb_unit2_RH.Items.Add("Minutes")
        cb_unit2_RH.Items.Add("Hours")

        ' The same reachable maximum of 300 as the temperature duration scrollbars.
        HScrollBar3.Maximum = 300 + HScrollBar3.LargeChange - 1
        HScrollBar4.Maximum = 300 + HScrollBar4.LargeChange - 1

        If SHM_Gen_TRHPressure.AlarmHumidity Then
            cb_HumidityAlarm.Checked = True
            GroupBoxRH.Enabled = True
        Else
            cb_HumidityAlarm.Checked = False
            GroupBoxRH.Enabled = False
        End If
        ' Defaults are ">= 60" and "< 40". They stay selected if the stored humidity is not an
        ' exact list entry, such as 65.
        ComboBoxRH1.SelectedIndex = 3
        ComboBoxRH2.SelectedIndex = 4

        setIndex_RH1(SHM_Gen_TRHPressure.HumidityHigh)
        setIndex_RH2(SHM_Gen_TRHPressure.HumidityLow)
        Dim rdh As Integer = SHM_Gen_TRHPressure.RHDurationHigh
        Dim rdl As Integer = SHM_Gen_TRHPressure.RHDurationLow

        cb_unit1_RH.SelectedIndex = 0
        cb_unit2_RH.SelectedIndex = 0

        ' Durations use the same split as temperature: a multiple of 60 is shown as Hours, and
        ' anything else as Minutes.
        If (rdh Mod 60) = 0 Then
            cb_unit1_RH.SelectedIndex = 1
            HScrollBar3.Value = rdh \ 60
        Else
            cb_unit1_RH.SelectedIndex = 0
            HScrollBar3.Value = rdh
        End If
        If (rdl Mod 60) = 0 Then
            cb_unit2_RH.SelectedIndex = 1
            HScrollBar4.Value = rdl \ 60
        Else
            cb_unit2_RH.SelectedIndex = 0
            HScrollBar4.Value = rdl
        End If
        TBT1_RH.Text = HScrollBar3.Value
        TBT2_RH.Text = HScrollBar4.Value

    End Sub

    Private Sub cb_HumidityAlarm_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_HumidityAlarm.CheckStateChanged
        ' Enables the humidity controls only while the humidity alarm is checked.
        If cb_HumidityAlarm.CheckState = CheckState.Checked Then
            GroupBoxRH.Enabled = True
        Else
            GroupBoxRH.Enabled = False
        End If
    End Sub

    Private Sub HScrollBar3_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar3.Scroll
        If e.NewValue >= 0 Then TBT1_RH.Text = e.NewValue.ToString
    End Sub

    Private Sub HScrollBar4_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar4.Scroll
        If e.NewValue >= 0 Then TBT2_RH.Text = e.NewValue.ToString
    End Sub

    Private Sub ComboBoxRH1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxRH1.SelectedIndexChanged
        ' Keeps the low humidity index at or below the high one, which keeps the low threshold at
        ' least 10 below the high.
        If ComboBoxRH1.SelectedIndex > ComboBoxRH2.SelectedIndex Then
            ComboBoxRH2.SelectedIndex = ComboBoxRH1.SelectedIndex
        End If
    End Sub

    Private Sub ComboBoxRH2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxRH2.SelectedIndexChanged
        ' Pulls the high humidity selection up when the low one is moved past it.
        If ComboBoxRH1.SelectedIndex > ComboBoxRH2.SelectedIndex Then
            ComboBoxRH1.SelectedIndex = ComboBoxRH2.SelectedIndex
        End If
    End Sub
    Private Sub setIndex_RH1(ByVal Val As Integer)
        ' Exact matches only; any other stored value leaves the default index.
        Select Case Val
            Case 90
                ComboBoxRH1.SelectedIndex = 0
            Case 80
                ComboBoxRH1.SelectedIndex = 1
            Case 70
                ComboBoxRH1.SelectedIndex = 2
            Case 60
                ComboBoxRH1.SelectedIndex = 3
            Case 50
                ComboBoxRH1.SelectedIndex = 4
            Case 40
                ComboBoxRH1.SelectedIndex = 5
            Case 30
                ComboBoxRH1.SelectedIndex = 6
            Case 20
                ComboBoxRH1.SelectedIndex = 7
        End Select
    End Sub
    Private Sub setIndex_RH2(ByVal Val As Integer)
        ' Exact matches only, for the low humidity list.
        Select Case Val
            Case 80
                ComboBoxRH2.SelectedIndex = 0
            Case 70
                ComboBoxRH2.SelectedIndex = 1
            Case 60
                ComboBoxRH2.SelectedIndex = 2
            Case 50
                ComboBoxRH2.SelectedIndex = 3
            Case 40
                ComboBoxRH2.SelectedIndex = 4
            Case 30
                ComboBoxRH2.SelectedIndex = 5
            Case 20
                ComboBoxRH2.SelectedIndex = 6
            Case 10
                ComboBoxRH2.SelectedIndex = 7
        End Select
    End Sub
#End Region
    Private Sub setTRHPressure_Gen()
        ' CheckState converts to 0 when unchecked. Any non-zero state is then replaced by 2, so
        ' the temperature flag is stored as 0 or 2.
        SHM_Gen_TRHPressure.AlarmTemperature = cb_TempAlarm.CheckState
        If cb_TempAlarm.CheckState Then SHM_Gen_TRHPressure.AlarmTemperature = 2 'set it to 2

        ' The parsed combo numbers go through U.TempConv_In before storage, so the unit mode
        ' chosen at load governs how they are read.
        SHM_Gen_TRHPressure.TemperatureHigh = U.TempConv_In(ConverttoV(ComboBoxT1.Text))
        SHM_Gen_TRHPressure.TemperatureLow = U.TempConv_In(ConverttoV(ComboBoxT2.Text))
        SHM_Gen_TRHPressure.MaxTemperatureRate = U.TempIncreamentConv_In(Convert.ToSingle(TrateUpDown.Value))
        ' Durations come from the Hours/Minutes selection through Duration, which load later
        ' reverses by testing divisibility by 60.
        SHM_Gen_TRHPressure.TDurationHigh = Duration(cb_unit1.SelectedIndex, HScrollBar1.Value)
        SHM_Gen_TRHPressure.TDurationLow = Duration(cb_unit2.SelectedIndex, HScrollBar2.Value)

        ' Unlike the temperature flag, the humidity flag stores the raw CheckState, and humidity
        ' values are stored as parsed, without conversion.
        SHM_Gen_TRHPressure.AlarmHumidity = cb_HumidityAlarm.CheckState
        SHM_Gen_TRHPressure.HumidityHigh = ConverttoV(ComboBoxRH1.Text)
        SHM_Gen_TRHPressure.HumidityLow = ConverttoV(ComboBoxRH2.Text)
        SHM_Gen_TRHPressure.RHDurationHigh = Duration(cb_unit1_RH.SelectedIndex, HScrollBar3.Value)
        SHM_Gen_TRHPressure.RHDurationLow = Duration(cb_unit2_RH.SelectedIndex, HScrollBar4.Value)
    End Sub

End Class
