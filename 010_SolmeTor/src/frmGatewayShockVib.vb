''' <summary>
''' Lets the user set shock range, shock record time, vibration frequency range, vibration line
''' count and trip length, reading and writing them in S.Gateways. The caller must set
''' TargetInstrument before the form loads, because it decides which choices appear. For instruments
''' 50 and 51 some entries are removed from the lists, so Load and Button1_Click shift the stored
''' indexes in opposite directions so that each value still points to the same choice. OK saves the
''' values and closes with DialogResult.OK; Cancel closes without saving.
''' </summary>
Public Class frmGatewayShockVib
    Public TargetInstrument As Integer
    Private Sub frmGatewayShockVib_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TempValue As Single

        ' The range choices are 5 to 200 multiplied by the unit constant, so the text shows the
        ' active unit, for example 20 × Constant with the unit label.
        TempValue = 5 * U.Units(0).Constant
        ComboBox1.Items.Add(TempValue.ToString("f1") & " " & U.Units(0).Label)
        TempValue = 10 * U.Units(0).Constant
        ComboBox1.Items.Add(TempValue.ToString("f1") & " " & U.Units(0).Label)
        TempValue = 20 * U.Units(0).Constant
        ComboBox1.Items.Add(TempValue.ToString("f1") & " " & U.Units(0).Label)
        TempValue = 50 * U.Units(0).Constant
        ComboBox1.Items.Add(TempValue.ToString("f1") & " " & U.Units(0).Label)
        ' When TargetInstrument is 6, the list stops at 50, so a stored range of 5 or 6 is clamped
        ' to the last entry further down.
        If Not TargetInstrument = 6 Then
            TempValue = 100 * U.Units(0).Constant
            ComboBox1.Items.Add(TempValue.ToString("f1") & " " & U.Units(0).Label)
            TempValue = 200 * U.Units(0).Constant
            ComboBox1.Items.Add(TempValue.ToString("f1") & " " & U.Units(0).Label)
        End If


        ComboBox2.Items.Add("100 msec")
        ComboBox2.Items.Add("200 msec")
        ComboBox2.Items.Add("500 msec")
        ComboBox2.Items.Add("1000 msec")
        ComboBox2.Items.Add("2000 msec")
        ComboBox2.Items.Add("5000 msec")

        Select Case TargetInstrument
            Case 50, 51
                ' Removing index 0 four times drops 5, 10, 20 and 50, leaving only the 100 and 200
                ' entries.
                ComboBox1.Items.RemoveAt(0)
                ComboBox1.Items.RemoveAt(0)
                ComboBox1.Items.RemoveAt(0)
                ComboBox1.Items.RemoveAt(0)

                ComboBox1.SelectedIndex = 0
        End Select

        ComboBox3.Items.Add("50 Hz")
        ComboBox3.Items.Add("100 Hz")
        ComboBox3.Items.Add("250 Hz")
        ComboBox3.Items.Add("500 Hz")

        ComboBox4.Items.Add("100 Lines")
        ComboBox4.Items.Add("200 Lines")
        ComboBox4.Items.Add("400 Lines")
        ComboBox4.Items.Add("800 Lines")

        Dim RngIx As Integer = S.Gateways.ShockRng
        ' ShockRng is 1-based across the full six-entry list, so subtracting 4 maps it onto the
        ' shortened list: a stored 6 (200) becomes 2, which is index 1. Math.Max keeps it at least
        ' 1.
        If TargetInstrument = 50 Or TargetInstrument = 51 Then RngIx = Math.Max(RngIx - 4, 1)
        If RngIx <= ComboBox1.Items.Count Then
            ComboBox1.SelectedIndex = RngIx - 1
        Else
            ComboBox1.SelectedIndex = ComboBox1.Items.Count - 1
        End If


        ' The index is applied before the instrument-specific removals below.
        ComboBox2.SelectedIndex = S.Gateways.ShockRecordTime
        ComboBox3.SelectedIndex = S.Gateways.VibFreqRng
        ComboBox4.SelectedIndex = S.Gateways.VibFreqLines
        NumericUpDown1.Value = S.Gateways.TripLength

        Select Case TargetInstrument
            Case 50, 51
                ' Items are removed from the end first, so the earlier indexes stay valid. This
                ' leaves 200, 500 and 1000 msec, and if no selection remains, the first one is
                ' used.
                ComboBox2.Items.RemoveAt(5)
                ComboBox2.Items.RemoveAt(4)
                ComboBox2.Items.RemoveAt(0)
                If ComboBox2.SelectedIndex < 0 Then ComboBox2.SelectedIndex = 0
                Dim myTempIx As Integer
                ' The index is saved before 50 Hz and 100 Hz are removed. For example, a stored 3
                ' (500 Hz) becomes 1, which is 500 Hz in the two-entry list.
                myTempIx = ComboBox3.SelectedIndex
                ComboBox3.Items.RemoveAt(0)
                ComboBox3.Items.RemoveAt(0)
                If myTempIx > 1 Then
                    ComboBox3.SelectedIndex = myTempIx - 2
                Else
                    ComboBox3.SelectedIndex = 0
                End If
                ' These instruments always use a trip length of 30 that cannot be changed.
                NumericUpDown1.Value = 30
                NumericUpDown1.Enabled = False
        End Select

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Setup/Gateways/Setup_Gateway_ShockVib.htm")


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        S.Gateways.GatewayInUse = 5
        S.Gateways.ShockRng = ComboBox1.SelectedIndex + 1
        S.Gateways.ShockRecordTime = ComboBox2.SelectedIndex
        S.Gateways.VibFreqRng = ComboBox3.SelectedIndex
        S.Gateways.VibFreqLines = ComboBox4.SelectedIndex
        S.Gateways.TripLength = NumericUpDown1.Value

        Select Case TargetInstrument
            Case 50, 51
                ' These offsets undo the shifts made in Load: index 0 (100) is saved as 5, and the
                ' record time and frequency indexes go back to their full-list positions.
                S.Gateways.ShockRng = ComboBox1.SelectedIndex + 5
                S.Gateways.ShockRecordTime = ComboBox2.SelectedIndex + 1
                S.Gateways.VibFreqRng = ComboBox3.SelectedIndex + 2
        End Select

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Nothing is written to S.Gateways, so the earlier settings stay unchanged.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


End Class
