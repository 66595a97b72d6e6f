''' <summary>
''' Shows a dialog for the shock recorder's sensitivity range, sample interval and trip length, and
''' reads its starting values from S.Gateways when it loads. The caller sets TargetInstrument before
''' the dialog is shown, because Load uses it to trim and lock the lists. OK writes the selections
''' back, turning list positions into the numbering that Load expects next time. Cancel leaves
''' S.Gateways unchanged.
''' </summary>
Public Class frmGatewayShock
    ''' <summary>
    ''' Values 6, 8, 9, 50 and 51 change which choices are offered and how they are saved.
    ''' </summary>
    Public TargetInstrument As Integer


    Private Sub frmGatewayShock_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Temporary As Single


        'ComboBox1 = recorder sensitivity range (5G, 10G, etc) 
        'ComboBox2 = recorder sample interval

        '******************************
        'ComboBox1  = sensitivity range
        '******************************
        Temporary = (5 * U.Units(0).Constant)
        ComboBox1.Items.Add((Temporary.ToString("f1") & " " & U.Units(0).Label))

        Temporary = (10 * U.Units(0).Constant)
        ComboBox1.Items.Add((Temporary.ToString("f1") & " " & U.Units(0).Label))

        Temporary = (20 * U.Units(0).Constant)
        ComboBox1.Items.Add((Temporary.ToString("f1") & " " & U.Units(0).Label))

        Temporary = (50 * U.Units(0).Constant)
        ComboBox1.Items.Add((Temporary.ToString("f1") & " " & U.Units(0).Label))

        ' For instrument 6 only four ranges are listed, so a stored range of 5 or 6 has no
        ' matching entry.
        If (TargetInstrument <> 6) Then
            Temporary = (100 * U.Units(0).Constant)
            ComboBox1.Items.Add((Temporary.ToString("f1") & " " & U.Units(0).Label))

            Temporary = (200 * U.Units(0).Constant)
            ComboBox1.Items.Add((Temporary.ToString("f1") & " " & U.Units(0).Label))
        End If


        '******************************
        'ComboBox2  = sample interval
        '******************************
        ComboBox2.Items.Add("100 msec")
        ComboBox2.Items.Add("200 msec")
        ComboBox2.Items.Add("500 msec")
        ComboBox2.Items.Add("1000 msec")
        ComboBox2.Items.Add("2000 msec")
        ComboBox2.Items.Add("5000 msec")

        'Combobox and trip length 
        If S.Gateways.ShockRng <= ComboBox1.Items.Count Then
            ' ShockRng is 1-based, so 3 selects index 2. With four items, a stored 6 falls to the
            ' else branch and selects index 3.
            ComboBox1.SelectedIndex = S.Gateways.ShockRng - 1
        Else
            ComboBox1.SelectedIndex = ComboBox1.Items.Count - 1
        End If
        ' ShockRecordTime is a 0-based index into the six intervals.
        ComboBox2.SelectedIndex = S.Gateways.ShockRecordTime
        NumericUpDown1.Value = S.Gateways.TripLength

        'Adjust as necessary
        Select Case (TargetInstrument)
            Case 8, 9
                ' Index 4 is the 100× entry, and OK saves it as ShockRng 5.
                ComboBox1.SelectedIndex = 4
                ComboBox1.Enabled = False
                NumericUpDown1.Value = 30
                NumericUpDown1.Enabled = False
                ' Items are removed from the highest index down so earlier positions stay valid,
                ' leaving 200, 500 and 1000 msec. If the selected item was removed, SelectedIndex
                ' becomes -1, which is reset to 0 below.
                ComboBox2.Items.RemoveAt(5)
                ComboBox2.Items.RemoveAt(4)
                ComboBox2.Items.RemoveAt(0)
                If ComboBox2.SelectedIndex < 0 Then
                    ComboBox2.SelectedIndex = 0
                End If
            Case 50, 51
                ComboBox1.Items.RemoveAt(0)
                ComboBox1.Items.RemoveAt(0)
                ComboBox1.Items.RemoveAt(0)
                ComboBox1.Items.RemoveAt(0)
                ' Only the 100× and 200× entries remain, and ShockRng 6 is the 200× one.
                If S.Gateways.ShockRng = 6 Then
                    ComboBox1.SelectedIndex = 1
                Else
                    ComboBox1.SelectedIndex = 0
                End If
                ComboBox2.Items.RemoveAt(5)
                ComboBox2.Items.RemoveAt(4)
                ComboBox2.Items.RemoveAt(0)
                If ComboBox2.SelectedIndex < 0 Then
                    ComboBox2.SelectedIndex = 0
                End If
                NumericUpDown1.Value = 30
                NumericUpDown1.Enabled = False
        End Select

        'Set up help file stuff
        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Setup/Gateways/Setup_Gateway_Shock.htm")


    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        S.Gateways.GatewayInUse = 2
        S.Gateways.ShockRng = ComboBox1.SelectedIndex + 1
        S.Gateways.ShockRecordTime = ComboBox2.SelectedIndex
        S.Gateways.TripLength = NumericUpDown1.Value

        Select Case (TargetInstrument)
            Case 8, 9
                ' Adding 1 restores the full-list index. For example, 500 msec at trimmed index 1
                ' saves as 2.
                S.Gateways.ShockRecordTime = ComboBox2.SelectedIndex + 1
            Case 50, 51
                ' Adding 5 maps back to full-list numbering, so 100× saves as 5 and 200× as 6,
                ' which matches Load's test for 6.
                S.Gateways.ShockRng = ComboBox1.SelectedIndex + 5
                S.Gateways.ShockRecordTime = ComboBox2.SelectedIndex + 1
        End Select

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()


    End Sub

    ''' <summary>
    ''' The dialog closes without writing anything to S.Gateways.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
