''' <summary>
''' Lets the user edit trip text values held in S.TripText. Loading copies each value into a combo
''' box or text box, OK copies them back and closes with DialogResult.OK, and Cancel closes without
''' writing. Clearing only empties the controls, so it reaches S.TripText only if OK follows.
''' </summary>
Public Class frmTripText_BELMEZA

    Private Sub frmTripText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' ComboBox1 and ComboBox2 get the same list because they hold ShipFrom and ShipTo
        ' respectively.
        ComboBox1.Items.Add("Test")
        ComboBox1.Items.Add("Corinne")
        ComboBox1.Items.Add("JJ")
        ComboBox1.Items.Add("RPSF")
        ComboBox1.Items.Add("TA")
        ComboBox1.Items.Add("LMCP")
        ComboBox1.Items.Add("Other")

        ComboBox2.Items.Add("Test")
        ComboBox2.Items.Add("Corinne")
        ComboBox2.Items.Add("JJ")
        ComboBox2.Items.Add("RPSF")
        ComboBox2.Items.Add("TA")
        ComboBox2.Items.Add("LMCP")
        ComboBox2.Items.Add("Other")

        ComboBox3.Items.Add("A (Left)")
        ComboBox3.Items.Add("B (Right)")
        ComboBox3.Items.Add("---")

        ComboBox4.Items.Add("F (Forward)")
        ComboBox4.Items.Add("CF (Center Forward)")
        ComboBox4.Items.Add("CC (Center Center)")
        ComboBox4.Items.Add("CA (Center Aft)")
        ComboBox4.Items.Add("A (Aft)")
        ComboBox4.Items.Add("AEC (Aft Exit Cone)")
        ComboBox4.Items.Add("BTM")
        ComboBox4.Items.Add("BTD")
        ComboBox4.Items.Add("Frustrum")
        ComboBox4.Items.Add("Aeroshell")
        ComboBox4.Items.Add("Other")

        ComboBox2.Text = S.TripText.ShipTo
        ComboBox1.Text = S.TripText.ShipFrom
        ' Controls pair with TripText fields by this mapping, not by their names: TB_FromDate
        ' holds ShipVia, TB_UserName Country, TB_Badge Region, TB_Flight ProjectID; Button1_Click
        ' must keep the same pairing.
        TB_FromDate.Text = S.TripText.ShipVia
        TB_UserName.Text = S.TripText.Country
        TB_Badge.Text = S.TripText.Region
        TB_Notes.Text = S.TripText.Notes
        TB_OpMessage.Text = S.TripText.Message
        TB_Flight.Text = S.TripText.ProjectID
        ComboBox3.Text = S.TripText.LoadingType
        ComboBox4.Text = S.TripText.CargoDescription

        ' Pressing F1 on the form opens this dialog's setup topic in the help file named by
        ' HelpFile.
        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Setup/Setup_TripText.htm")

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        S.TripText.ShipTo = ComboBox2.Text
        S.TripText.ShipFrom = ComboBox1.Text
        S.TripText.ShipVia = TB_FromDate.Text
        S.TripText.Country = TB_UserName.Text
        S.TripText.Region = TB_Badge.Text
        S.TripText.Notes = TB_Notes.Text
        S.TripText.Message = TB_OpMessage.Text
        S.TripText.ProjectID = TB_Flight.Text
        S.TripText.LoadingType = ComboBox3.Text
        S.TripText.CargoDescription = ComboBox4.Text

        ' These two fields have no control on this form, so saving always overwrites them with
        ' "---" whatever they held before.
        S.TripText.TripID = "---"
        S.TripText.TransportType = "---"

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Cancel leaves S.TripText untouched, discarding any edits and any clearing done by
        ' Button3.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' Only the controls are emptied; if Button1 is clicked afterwards, empty strings are
        ' saved.
        Dim x As String = ""

        TB_FromDate.Text = x
        TB_Flight.Text = x
        TB_UserName.Text = x
        TB_Badge.Text = x
        TB_Notes.Text = x
        TB_OpMessage.Text = x
        ComboBox1.Text = x
        ComboBox2.Text = x
        ComboBox3.Text = x
        ComboBox4.Text = x

    End Sub

End Class
