''' <summary>
''' Edits the axis scaling of the time, PSD, SRS and eight quick-history graphs, which are held in
''' the shared Scale_Time, Scale_PSD, Scale_SRS and Scale_QH objects. Load copies each scale into a
''' check box, a per-division drop-down and track bars, with FormHasLoaded held False so that change
''' events raised while the controls are filled do not redraw the preview labels; the labels are
''' then drawn once at the end. While the form is open, the change handlers only recompute the
''' Max/Min preview labels. The scale objects are written only by Button1_Click, which then asks
''' frmMain to redraw all graphs.
''' </summary>
Public Class frmScaleProperties

    ''' <summary>
    ''' Tab to show on opening, read once in Load; anything outside 0 to 3 falls back to 0.
    ''' </summary>
    Public SelectedTab As Integer

    ''' <summary>
    ''' False while Load fills the controls, and each Display...MaxMin routine exits early until it
    ''' is True, because setting track bar values and selections raises the change events that call
    ''' them.
    ''' </summary>
    Private FormHasLoaded As Boolean

    Private Sub frmTraceProperties_Load(ByVal sender As System.Object,
                                        ByVal e As System.EventArgs) _
    Handles MyBase.Load

        FormHasLoaded = False

        ' Ticking auto-scale disables the manual group box through the CheckedChanged handler, but
        ' only if this assignment actually changes Checked.
        Time_CheckBox.Checked = Scale_Time.AutoScale

        ' The list must be filled before Select_DDL_EUDivItem searches it.
        Add_DDL_EUDivItems(Time_DDL_YperDiv)
        Time_TrackBar1.Value = Scale_Time.PDiv
        ' The negative-division bar is stored inverted as 10 minus NDiv, so NDiv 3 puts the bar at
        ' 7; Button1_Click and DisplayTimeScaleMaxMin undo this with 10 minus the value.
        Time_TrackBar2.Value = (10 - Scale_Time.NDiv)

        Select_DDL_EUDivItem(Time_DDL_YperDiv, Scale_Time.EUperDiv)

        PSD_CheckBox.Checked = Scale_PSD.AutoScale
        ' PSD and SRS bars hold whole decades: Max 1000 gives Log10 = 3, and the Double is rounded
        ' to the integer Value, so a Max of 500 (log about 2.7) lands on 3 and saving writes back
        ' 1000.
        PSD_TrackBar1.Value = Math.Log10(Scale_PSD.Max)
        PSD_TrackBar2.Value = Math.Log10(Scale_PSD.Min)

        SRS_CheckBox.Checked = Scale_SRS.AutoScale
        SRS_TrackBar1.Value = Math.Log10(Scale_SRS.Max)
        SRS_TrackBar2.Value = Math.Log10(Scale_SRS.Min)

        QH0_CheckBox.Checked = Scale_QH(0).AutoScale
        Add_DDL_EUDivItems(QH0_DDL)
        Select_DDL_EUDivItem(QH0_DDL, Scale_QH(0).EUperDiv)
        ' A quick-history bar counts the divisions above zero: Max 35 at 5 per Div gives 7,
        ' leaving 3 below zero because the span is always 10 divisions.
        QH0_TrackBar.Value = (Scale_QH(0).Max / Scale_QH(0).EUperDiv)

        QH1_CheckBox.Checked = Scale_QH(1).AutoScale
        Add_DDL_EUDivItems(QH1_DDL)
        Select_DDL_EUDivItem(QH1_DDL, Scale_QH(1).EUperDiv)
        QH1_TrackBar.Value = (Scale_QH(1).Max / Scale_QH(1).EUperDiv)

        QH2_CheckBox.Checked = Scale_QH(2).AutoScale
        Add_DDL_EUDivItems(QH2_DDL)
        Select_DDL_EUDivItem(QH2_DDL, Scale_QH(2).EUperDiv)
        QH2_TrackBar.Value = (Scale_QH(2).Max / Scale_QH(2).EUperDiv)

        QH3_CheckBox.Checked = Scale_QH(3).AutoScale
        Add_DDL_EUDivItems(QH3_DDL)
        Select_DDL_EUDivItem(QH3_DDL, Scale_QH(3).EUperDiv)
        QH3_TrackBar.Value = (Scale_QH(3).Max / Scale_QH(3).EUperDiv)

        QH4_CheckBox.Checked = Scale_QH(4).AutoScale
        Add_DDL_EUDivItems(QH4_DDL)
        Select_DDL_EUDivItem(QH4_DDL, Scale_QH(4).EUperDiv)
        QH4_TrackBar.Value = (Scale_QH(4).Max / Scale_QH(4).EUperDiv)

        QH5_CheckBox.Checked = Scale_QH(5).AutoScale
        Add_DDL_EUDivItems(QH5_DDL)
        Select_DDL_EUDivItem(QH5_DDL, Scale_QH(5).EUperDiv)
        QH5_TrackBar.Value = (Scale_QH(5).Max / Scale_QH(5).EUperDiv)

        QH6_CheckBox.Checked = Scale_QH(6).AutoScale
        Add_DDL_EUDivItems(QH6_DDL)
        Select_DDL_EUDivItem(QH6_DDL, Scale_QH(6).EUperDiv)
        QH6_TrackBar.Value = (Scale_QH(6).Max / Scale_QH(6).EUperDiv)

        QH7_CheckBox.Checked = Scale_QH(7).AutoScale
        Add_DDL_EUDivItems(QH7_DDL)
        Select_DDL_EUDivItem(QH7_DDL, Scale_QH(7).EUperDiv)
        QH7_TrackBar.Value = (Scale_QH(7).Max / Scale_QH(7).EUperDiv)

        If (SelectedTab < 0 Or SelectedTab > 3) Then SelectedTab = 0
        TabControl1.SelectedIndex = SelectedTab

        ' Set only after every control holds its value; each preview is then drawn explicitly,
        ' since the suppressed events drew nothing.
        FormHasLoaded = True

        DisplayTimeScaleMaxMin()
        DisplayPSDScaleMaxMin()
        DisplaySRSScaleMaxMin()

        ' Unit label per quick-history channel: QH0 and QH2 share Units(0), and the others use
        ' Units 1, 2, 6, 7, 9 and 10; the same pairing is repeated in both QH change handlers and
        ' must be kept in step.
        DisplayQHScaleMaxMin(QH0_DDL, QH0_TrackBar, QH0_lbl_MAX, QH0_lbl_MIN, QH0_lbl_EU, U.Units(0).Label)
        DisplayQHScaleMaxMin(QH1_DDL, QH1_TrackBar, QH1_lbl_MAX, QH1_lbl_MIN, QH1_lbl_EU, U.Units(1).Label)
        DisplayQHScaleMaxMin(QH2_DDL, QH2_TrackBar, QH2_lbl_MAX, QH2_lbl_MIN, QH2_lbl_EU, U.Units(0).Label)
        DisplayQHScaleMaxMin(QH3_DDL, QH3_TrackBar, QH3_lbl_MAX, Qh3_lbl_MIN, QH3_lbl_EU, U.Units(2).Label)
        DisplayQHScaleMaxMin(QH4_DDL, QH4_TrackBar, QH4_lbl_MAX, QH4_lbl_MIN, QH4_lbl_EU, U.Units(6).Label)
        DisplayQHScaleMaxMin(QH5_DDL, QH5_TrackBar, QH5_lbl_MAX, QH5_lbl_MIN, QH5_lbl_EU, U.Units(7).Label)
        DisplayQHScaleMaxMin(QH6_DDL, QH6_TrackBar, QH6_lbl_MAX, QH6_lbl_MIN, QH6_lbl_EU, U.Units(9).Label)
        DisplayQHScaleMaxMin(QH7_DDL, QH7_TrackBar, QH7_lbl_MAX, QH7_lbl_MIN, QH7_lbl_EU, U.Units(10).Label)

    End Sub

    ''' <summary>
    ''' Fills a drop-down with 20 fixed steps in a 1, 2, 2.5, 5 pattern per decade, from 0.1 to
    ''' 10000. Each text starts with its number so Val can read it back, and the format must match
    ''' the text Select_DDL_EUDivItem builds. Items are appended, not replaced.
    ''' </summary>
    Private Sub Add_DDL_EUDivItems(ByVal DDL As ComboBox)
        With DDL
            .Items.Add("0.1 per Div")
            .Items.Add("0.2 per Div")
            .Items.Add("0.25 per Div")
            .Items.Add("0.5 per Div")
            .Items.Add("1 per Div")
            .Items.Add("2 per Div")
            .Items.Add("5 per Div")
            .Items.Add("10 per Div")
            .Items.Add("20 per Div")
            .Items.Add("25 per Div")
            .Items.Add("50 per Div")
            .Items.Add("100 per Div")
            .Items.Add("200 per Div")
            .Items.Add("250 per Div")
            .Items.Add("500 per Div")
            .Items.Add("1000 per Div")
            .Items.Add("2000 per Div")
            .Items.Add("2500 per Div")
            .Items.Add("5000 per Div")
            .Items.Add("10000 per Div")
        End With
    End Sub

    ''' <summary>
    ''' Selects the item whose text equals the value converted to a string plus " per Div", so 0.25
    ''' matches "0.25 per Div"; if no item matches, the selection is left as it was.
    ''' </summary>
    Private Sub Select_DDL_EUDivItem(ByVal DDL As ComboBox, ByVal CurVal As Single)
        Dim i As Integer
        With DDL
            For i = 0 To .Items.Count - 1
                If (.Items(i) = CurVal & " per Div") Then
                    .SelectedIndex = i
                    Exit For
                End If
            Next i
        End With
    End Sub


    ''' <summary>
    ''' Handles both Button1 and Button3. Each copies every control back into the scale objects and
    ''' redraws all graphs through frmMain, but only Button1 then closes the form, so Button3
    ''' applies the changes while keeping the form open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object,
                              ByVal e As System.EventArgs) _
    Handles Button1.Click, Button3.Click

        'Time 
        Scale_Time.AutoScale = Time_CheckBox.Checked
        ' Val reads the leading number of the item text and stops at the letters, so "0.25 per
        ' Div" gives 0.25.
        Scale_Time.EUperDiv = Val(Time_DDL_YperDiv.SelectedItem)
        Scale_Time.PDiv = Time_TrackBar1.Value
        Scale_Time.NDiv = (10 - Time_TrackBar2.Value)
        ' Example: 2 per Div, PDiv 6 and the second bar at 4 (NDiv 6) give Max 12 and Min -12.
        Scale_Time.Max = Scale_Time.EUperDiv * Scale_Time.PDiv
        Scale_Time.Min = Scale_Time.EUperDiv * (0 - Scale_Time.NDiv)

        'PSD
        Scale_PSD.AutoScale = PSD_CheckBox.Checked
        ' Decade bars are turned back into values, so bar 1 gives 10 and bar 3 gives 1000.
        Scale_PSD.Max = 10 ^ PSD_TrackBar1.Value
        Scale_PSD.Min = 10 ^ PSD_TrackBar2.Value

        'SRS
        Scale_SRS.AutoScale = SRS_CheckBox.Checked
        Scale_SRS.Max = 10 ^ SRS_TrackBar1.Value
        Scale_SRS.Min = 10 ^ SRS_TrackBar2.Value

        'Quick History
        Scale_QH(0).AutoScale = QH0_CheckBox.Checked
        Scale_QH(0).EUperDiv = Val(QH0_DDL.SelectedItem)
        ' Quick-history scales always get PDiv 10 and NDiv 0 here, and the split around zero is
        ' carried only by Max and Min: bar 7 at 5 per Div gives Max 35 and Min -15.
        Scale_QH(0).PDiv = 10
        Scale_QH(0).NDiv = 0
        Scale_QH(0).Max = QH0_TrackBar.Value * Scale_QH(0).EUperDiv
        Scale_QH(0).Min = (QH0_TrackBar.Value - 10) * Scale_QH(0).EUperDiv

        Scale_QH(1).AutoScale = QH1_CheckBox.Checked
        Scale_QH(1).EUperDiv = Val(QH1_DDL.SelectedItem)
        Scale_QH(1).PDiv = 10
        Scale_QH(1).NDiv = 0
        Scale_QH(1).Max = QH1_TrackBar.Value * Scale_QH(1).EUperDiv
        Scale_QH(1).Min = (QH1_TrackBar.Value - 10) * Scale_QH(1).EUperDiv

        Scale_QH(2).AutoScale = QH2_CheckBox.Checked
        Scale_QH(2).EUperDiv = Val(QH2_DDL.SelectedItem)
        Scale_QH(2).PDiv = 10
        Scale_QH(2).NDiv = 0
        Scale_QH(2).Max = QH2_TrackBar.Value * Scale_QH(2).EUperDiv
        Scale_QH(2).Min = (QH2_TrackBar.Value - 10) * Scale_QH(2).EUperDiv

        Scale_QH(3).AutoScale = QH3_CheckBox.Checked
        Scale_QH(3).EUperDiv = Val(QH3_DDL.SelectedItem)
        Scale_QH(3).PDiv = 10
        Scale_QH(3).NDiv = 0
        Scale_QH(3).Max = QH3_TrackBar.Value * Scale_QH(3).EUperDiv
        Scale_QH(3).Min = (QH3_TrackBar.Value - 10) * Scale_QH(3).EUperDiv

        Scale_QH(4).AutoScale = QH4_CheckBox.Checked
        Scale_QH(4).EUperDiv = Val(QH4_DDL.SelectedItem)
        Scale_QH(4).PDiv = 10
        Scale_QH(4).NDiv = 0
        Scale_QH(4).Max = QH4_TrackBar.Value * Scale_QH(4).EUperDiv
        Scale_QH(4).Min = (QH4_TrackBar.Value - 10) * Scale_QH(4).EUperDiv

        Scale_QH(5).AutoScale = QH5_CheckBox.Checked
        Scale_QH(5).EUperDiv = Val(QH5_DDL.SelectedItem)
        Scale_QH(5).PDiv = 10
        Scale_QH(5).NDiv = 0
        Scale_QH(5).Max = QH5_TrackBar.Value * Scale_QH(5).EUperDiv
        Scale_QH(5).Min = (QH5_TrackBar.Value - 10) * Scale_QH(5).EUperDiv

        Scale_QH(6).AutoScale = QH6_CheckBox.Checked
        Scale_QH(6).EUperDiv = Val(QH6_DDL.SelectedItem)
        Scale_QH(6).PDiv = 10
        Scale_QH(6).NDiv = 0
        Scale_QH(6).Max = QH6_TrackBar.Value * Scale_QH(6).EUperDiv
        Scale_QH(6).Min = (QH6_TrackBar.Value - 10) * Scale_QH(6).EUperDiv

        Scale_QH(7).AutoScale = QH7_CheckBox.Checked
        Scale_QH(7).EUperDiv = Val(QH7_DDL.SelectedItem)
        Scale_QH(7).PDiv = 10
        Scale_QH(7).NDiv = 0
        Scale_QH(7).Max = QH7_TrackBar.Value * Scale_QH(7).EUperDiv
        Scale_QH(7).Min = (QH7_TrackBar.Value - 10) * Scale_QH(7).EUperDiv

        ' Runs after every scale is written, so the redraw sees the whole new set.
        frmMain.GraphRefreshAll()

        If (sender Is Button1) Then Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without copying anything; edits exist only in the controls, so they are dropped.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object,
                              ByVal e As System.EventArgs) _
    Handles Button2.Click

        Me.Close()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object,
                              ByVal e As System.EventArgs) _
    Handles Button4.Click


        ' Opens the display-units dialog modally; this form's unit captions are re-read from
        ' U.Units only when a preview is next redrawn.
        Dim i As New frmDisplayUnits
        i.ShowDialog()


    End Sub


    ''' <summary>
    ''' Does nothing, and this form never writes the user's tab back to SelectedTab.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object,
                                                 ByVal e As System.EventArgs) _
    Handles TabControl1.SelectedIndexChanged

    End Sub


    ''' <summary>
    ''' Previews the time scale from the controls without touching Scale_Time, using the same
    ''' formulas as Button1_Click; both labels carry the Units(0) label.
    ''' </summary>
    Private Sub DisplayTimeScaleMaxMin()
        If (Not FormHasLoaded) Then Exit Sub

        Dim PDiv As Integer
        Dim NDiv As Integer
        Dim EUperDiv As Single

        EUperDiv = Val(Time_DDL_YperDiv.SelectedItem)
        PDiv = Time_TrackBar1.Value
        NDiv = (10 - Time_TrackBar2.Value)
        Time_lbl_Max.Text = EUperDiv * PDiv & " " & U.Units(0).Label
        Time_lbl_Min.Text = EUperDiv * (0 - NDiv) & " " & U.Units(0).Label

    End Sub

    Private Sub DDL_GperDiv_SelectedValueChanged(ByVal sender As Object,
                                                 ByVal e As System.EventArgs) _
    Handles Time_DDL_YperDiv.SelectedValueChanged

        ' Recomputes the time preview when the per-division step changes.
        DisplayTimeScaleMaxMin()

    End Sub

    ''' <summary>
    ''' Stops both time bars from reaching zero together. With no positive divisions, the negative
    ''' bar's maximum drops to 9, so NDiv is at least 1. With the negative bar at 10 (NDiv 0), PDiv
    ''' must be at least 1. This keeps Max above Min.
    ''' </summary>
    Private Sub Time_TrackBar_ValueChanged(ByVal sender As Object,
                                           ByVal e As System.EventArgs) _
    Handles Time_TrackBar1.ValueChanged, Time_TrackBar2.ValueChanged

        Dim tb As TrackBar = sender

        If (tb Is Time_TrackBar1) Then
            If (tb.Value = 0) Then
                Time_TrackBar2.Maximum = 9
            Else
                Time_TrackBar2.Maximum = 10
            End If
        End If

        If (tb Is Time_TrackBar2) Then
            If (tb.Value = 10) Then
                Time_TrackBar1.Minimum = 1
            Else
                Time_TrackBar1.Minimum = 0
            End If
        End If

        DisplayTimeScaleMaxMin()

    End Sub

    Private Sub Time_CheckBox_CheckedChanged(ByVal sender As System.Object,
                                             ByVal e As System.EventArgs) _
    Handles Time_CheckBox.CheckedChanged

        Dim onOff As Boolean = True

        ' Checked Xor True is Not Checked, so the manual controls are enabled only while
        ' auto-scale is off.
        Time_GroupBox.Enabled = Time_CheckBox.Checked Xor onOff

    End Sub

    ''' <summary>
    ''' Shows the decade bars as plain values with no unit, so bar 2 shows 100.
    ''' </summary>
    Private Sub DisplayPSDScaleMaxMin()
        If (Not FormHasLoaded) Then Exit Sub

        PSD_lbl_Max.Text = 10 ^ PSD_TrackBar1.Value
        PSD_lbl_Min.Text = 10 ^ PSD_TrackBar2.Value

    End Sub

    Private Sub PSD_TrackBar_ValueChanged(ByVal sender As Object,
                                      ByVal e As System.EventArgs) _
    Handles PSD_TrackBar1.ValueChanged, PSD_TrackBar2.ValueChanged

        Dim tb As TrackBar = sender

        If (tb Is PSD_TrackBar1) Then
            ' Keeps the minimum at least one decade under the maximum: a max bar at 3 allows the
            ' min bar up to 2 at most.
            PSD_TrackBar2.Maximum = tb.Value - 1
        End If

        DisplayPSDScaleMaxMin()
    End Sub

    Private Sub PSD_CheckBox_CheckedChanged(ByVal sender As System.Object,
                                            ByVal e As System.EventArgs) _
    Handles PSD_CheckBox.CheckedChanged

        Dim onOff As Boolean = True
        PSD_GroupBox.Enabled = PSD_CheckBox.Checked Xor onOff

    End Sub

    Private Sub DisplaySRSScaleMaxMin()
        If (Not FormHasLoaded) Then Exit Sub

        SRS_lbl_Max.Text = 10 ^ SRS_TrackBar1.Value
        SRS_lbl_Min.Text = 10 ^ SRS_TrackBar2.Value

    End Sub

    Private Sub SRS_TrackBar_ValueChanged(ByVal sender As Object,
                                      ByVal e As System.EventArgs) _
    Handles SRS_TrackBar1.ValueChanged, SRS_TrackBar2.ValueChanged

        Dim tb As TrackBar = sender

        If (tb Is SRS_TrackBar1) Then
            ' Same one-decade gap rule as the PSD bars.
            SRS_TrackBar2.Maximum = tb.Value - 1
        End If

        DisplaySRSScaleMaxMin()
    End Sub

    Private Sub SRS_CheckBox_CheckedChanged(ByVal sender As System.Object,
                                            ByVal e As System.EventArgs) _
    Handles SRS_CheckBox.CheckedChanged

        Dim onOff As Boolean = True
        SRS_GroupBox.Enabled = SRS_CheckBox.Checked Xor onOff

    End Sub

    ''' <summary>
    ''' Previews one quick-history channel from its drop-down and bar. ValB is the number of
    ''' divisions below zero, 10 minus the bar, so bar 7 at 5 per Div shows 35 and -15, matching
    ''' what Button1_Click stores. The unit caption is refreshed on each call.
    ''' </summary>
    Private Sub DisplayQHScaleMaxMin(ByVal DDL As ComboBox, ByVal trackBar As TrackBar,
                                     ByRef lbl_MAX As Label, ByRef lbl_MIN As Label,
                                     ByRef lbl_EUdiv As Label, ByVal EUunit As String)
        If (Not FormHasLoaded) Then Exit Sub

        Dim ValA As Integer, ValB As Integer
        Dim EUperDiv As Single

        lbl_EUdiv.Text = EUunit & " per Div"


        EUperDiv = Val(DDL.SelectedItem)
        ValA = trackBar.Value
        ValB = -(ValA - 10)
        lbl_MAX.Text = EUperDiv * ValA & " " & EUunit
        lbl_MIN.Text = EUperDiv * (0 - ValB) & " " & EUunit

    End Sub

    Private Sub QHAcc_DDL_GperDiv_SelectedValueChanged(ByVal sender As Object,
                                                       ByVal e As System.EventArgs) _
    Handles QH0_DDL.SelectedValueChanged, QH1_DDL.SelectedValueChanged, QH2_DDL.SelectedValueChanged,
            QH3_DDL.SelectedValueChanged, QH4_DDL.SelectedValueChanged, QH5_DDL.SelectedValueChanged,
            QH6_DDL.SelectedValueChanged, QH7_DDL.SelectedValueChanged

        ' Redraws only the channel whose drop-down raised the event, using the same unit index per
        ' channel as Load.
        Dim cbox As ComboBox = sender
        If (cbox Is QH0_DDL) Then DisplayQHScaleMaxMin(QH0_DDL, QH0_TrackBar, QH0_lbl_MAX, QH0_lbl_MIN, QH0_lbl_EU, U.Units(0).Label)
        If (cbox Is QH1_DDL) Then DisplayQHScaleMaxMin(QH1_DDL, QH1_TrackBar, QH1_lbl_MAX, QH1_lbl_MIN, QH1_lbl_EU, U.Units(1).Label)
        If (cbox Is QH2_DDL) Then DisplayQHScaleMaxMin(QH2_DDL, QH2_TrackBar, QH2_lbl_MAX, QH2_lbl_MIN, QH2_lbl_EU, U.Units(0).Label)
        If (cbox Is QH3_DDL) Then DisplayQHScaleMaxMin(QH3_DDL, QH3_TrackBar, QH3_lbl_MAX, Qh3_lbl_MIN, QH3_lbl_EU, U.Units(2).Label)
        If (cbox Is QH4_DDL) Then DisplayQHScaleMaxMin(QH4_DDL, QH4_TrackBar, QH4_lbl_MAX, QH4_lbl_MIN, QH4_lbl_EU, U.Units(6).Label)
        If (cbox Is QH5_DDL) Then DisplayQHScaleMaxMin(QH5_DDL, QH5_TrackBar, QH5_lbl_MAX, QH5_lbl_MIN, QH5_lbl_EU, U.Units(7).Label)
        If (cbox Is QH6_DDL) Then DisplayQHScaleMaxMin(QH6_DDL, QH6_TrackBar, QH6_lbl_MAX, QH6_lbl_MIN, QH6_lbl_EU, U.Units(9).Label)
        If (cbox Is QH7_DDL) Then DisplayQHScaleMaxMin(QH7_DDL, QH7_TrackBar, QH7_lbl_MAX, QH7_lbl_MIN, QH7_lbl_EU, U.Units(10).Label)

    End Sub

    Private Sub QHAcc_TrackBar_ValueChanged(ByVal sender As Object,
                                            ByVal e As System.EventArgs) _
    Handles QH0_TrackBar.ValueChanged, QH1_TrackBar.ValueChanged, QH2_TrackBar.ValueChanged,
            QH3_TrackBar.ValueChanged, QH4_TrackBar.ValueChanged, QH5_TrackBar.ValueChanged,
            QH6_TrackBar.ValueChanged, QH7_TrackBar.ValueChanged

        ' Redraws only the channel whose bar moved, using the same unit pairing as Load and the
        ' drop-down handler.
        Dim tBar As TrackBar = sender

        If (tBar Is QH0_TrackBar) Then DisplayQHScaleMaxMin(QH0_DDL, QH0_TrackBar, QH0_lbl_MAX, QH0_lbl_MIN, QH0_lbl_EU, U.Units(0).Label)
        If (tBar Is QH1_TrackBar) Then DisplayQHScaleMaxMin(QH1_DDL, QH1_TrackBar, QH1_lbl_MAX, QH1_lbl_MIN, QH1_lbl_EU, U.Units(1).Label)
        If (tBar Is QH2_TrackBar) Then DisplayQHScaleMaxMin(QH2_DDL, QH2_TrackBar, QH2_lbl_MAX, QH2_lbl_MIN, QH2_lbl_EU, U.Units(0).Label)
        If (tBar Is QH3_TrackBar) Then DisplayQHScaleMaxMin(QH3_DDL, QH3_TrackBar, QH3_lbl_MAX, Qh3_lbl_MIN, QH3_lbl_EU, U.Units(2).Label)
        If (tBar Is QH4_TrackBar) Then DisplayQHScaleMaxMin(QH4_DDL, QH4_TrackBar, QH4_lbl_MAX, QH4_lbl_MIN, QH4_lbl_EU, U.Units(6).Label)
        If (tBar Is QH5_TrackBar) Then DisplayQHScaleMaxMin(QH5_DDL, QH5_TrackBar, QH5_lbl_MAX, QH5_lbl_MIN, QH5_lbl_EU, U.Units(7).Label)
        If (tBar Is QH6_TrackBar) Then DisplayQHScaleMaxMin(QH6_DDL, QH6_TrackBar, QH6_lbl_MAX, QH6_lbl_MIN, QH6_lbl_EU, U.Units(9).Label)
        If (tBar Is QH7_TrackBar) Then DisplayQHScaleMaxMin(QH7_DDL, QH7_TrackBar, QH7_lbl_MAX, QH7_lbl_MIN, QH7_lbl_EU, U.Units(10).Label)
    End Sub

    Private Sub QH_CheckBox_CheckedChanged(ByVal sender As System.Object,
                                       ByVal e As System.EventArgs) _
    Handles QH0_CheckBox.CheckedChanged, QH1_CheckBox.CheckedChanged, QH2_CheckBox.CheckedChanged,
            QH3_CheckBox.CheckedChanged, QH4_CheckBox.CheckedChanged, QH5_CheckBox.CheckedChanged,
            QH6_CheckBox.CheckedChanged, QH7_CheckBox.CheckedChanged

        ' Same inverse rule as the time check box: each channel's group box is enabled only while
        ' its auto-scale box is clear.
        Dim onOff As Boolean = True
        Dim chkBox As CheckBox = sender
        If (chkBox Is QH0_CheckBox) Then QH0_GroupBox.Enabled = QH0_CheckBox.Checked Xor onOff
        If (chkBox Is QH1_CheckBox) Then QH1_GroupBox.Enabled = QH1_CheckBox.Checked Xor onOff
        If (chkBox Is QH2_CheckBox) Then QH2_GroupBox.Enabled = QH2_CheckBox.Checked Xor onOff
        If (chkBox Is QH3_CheckBox) Then QH3_GroupBox.Enabled = QH3_CheckBox.Checked Xor onOff
        If (chkBox Is QH4_CheckBox) Then QH4_GroupBox.Enabled = QH4_CheckBox.Checked Xor onOff
        If (chkBox Is QH5_CheckBox) Then QH5_GroupBox.Enabled = QH5_CheckBox.Checked Xor onOff
        If (chkBox Is QH6_CheckBox) Then QH6_GroupBox.Enabled = QH6_CheckBox.Checked Xor onOff
        If (chkBox Is QH7_CheckBox) Then QH7_GroupBox.Enabled = QH7_CheckBox.Checked Xor onOff

    End Sub

End Class
