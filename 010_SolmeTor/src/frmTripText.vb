''' <summary>
''' Edits S.TripText, the trip description sent with the setup.
''' </summary>
Public Class frmTripText

    ''' <summary>
    ''' Each S.TripText field is copied into its text box. Edits reach S.TripText only through
    ''' Button1, so closing any other way leaves it unchanged.
    ''' </summary>
    Private Sub frmTripText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With S.TripText
            TB_ShipTo.Text = .ShipTo
            TB_ShipFrom.Text = .ShipFrom
            TB_ShipVia.Text = .ShipVia
            TB_ProjectID.Text = .ProjectID
            TB_TripID.Text = .TripID
            TB_Country.Text = .Country
            TB_Region.Text = .Region
            TB_TransportType.Text = .TransportType
            TB_LoadingType.Text = .LoadingType
            TB_CargoDescription.Text = .CargoDescription
            TB_Notes.Text = .Notes
            TB_Message.Text = .Message
        End With

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Setup/Setup_TripText.htm")
    End Sub

    ''' <summary>
    ''' All twelve boxes are copied back, including any left empty, before the form closes with OK.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        With S.TripText
            .ShipTo = TB_ShipTo.Text
            .ShipFrom = TB_ShipFrom.Text
            .ShipVia = TB_ShipVia.Text
            .ProjectID = TB_ProjectID.Text
            .TripID = TB_TripID.Text
            .Country = TB_Country.Text
            .Region = TB_Region.Text
            .TransportType = TB_TransportType.Text
            .LoadingType = TB_LoadingType.Text
            .CargoDescription = TB_CargoDescription.Text
            .Notes = TB_Notes.Text
            .Message = TB_Message.Text
        End With
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only text boxes placed directly on the form are cleared, since ones inside a container are
    ''' not in Me.Controls. The cleared values are kept only if Button1 is clicked afterwards.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        For Each C As Control In Me.Controls
            If TypeOf C Is TextBox Then C.Text = ""
        Next
    End Sub

End Class
