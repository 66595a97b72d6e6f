''' <summary>
''' Asks for the percentage (0 to 100) that the Vibration Intensity report uses as its "% at or
''' below" level. The caller sets CPS_Search before showing and reads it back on OK.
''' </summary>
Public Class frm_VibIntenisty

    Public CPS_Search As Single

    Private Sub frm_VibIntenisty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NUD_CPS.Value = CDec(CPS_Search)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CPS_Search = NUD_CPS.Value
    End Sub

End Class
