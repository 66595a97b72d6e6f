''' <summary>
''' Edits the analysis settings in Defaults that Analysis_ProcessEvents applies to each imported
''' event (saved with Defaults.xml at exit).
''' </summary>
Public Class frmAnalysisDefaults

    Private Sub frmAnalysisDefaults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' List positions are the stored values: AutoZero 0-2, SoftFilterType 0-1, SRStype 1-3.
        CB_AutoZero.Items.AddRange(New String() {"Off", "PreTrigger", "Mean Removal"})
        CB_FilterType.Items.AddRange(New String() {"Single Pole RC", "Double Pole RC"})
        CB_SRStype.Items.AddRange(New String() {"Primary", "Residual", "Maximax"})

        CB_AutoZero.SelectedIndex = Defaults.AutoZero
        CB_FilterType.SelectedIndex = Defaults.SoftFilterType
        ' A stored frequency above the control's maximum is shown as that maximum, and pressing OK
        ' then saves the clamped value.
        NUD_FilterFreq.Value = Math.Min(Defaults.SoftFilterFreq, NUD_FilterFreq.Maximum)
        CB_VibMeanRemoval.Checked = Defaults.VibMeanRemoval
        ' SRStype is stored from 1, so a stored 3 (Maximax) selects list index 2.
        CB_SRStype.SelectedIndex = Defaults.SRStype - 1
        ' Damping is clamped at both ends, so any stored value fits the control's range.
        NUD_Damping.Value = Math.Max(Math.Min(CDec(Defaults.SRSDamping), NUD_Damping.Maximum), NUD_Damping.Minimum)

        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        ' Pressing F1 opens this topic from HelpFile.
        Help1.SetHelpKeyword(Me, "/Analysis/Analysis_ProcessDefaults.htm")
    End Sub

    ''' <summary>
    ''' Defaults are changed only here; closing the form another way leaves them as they were.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Defaults.AutoZero = CB_AutoZero.SelectedIndex
        Defaults.SoftFilterType = CB_FilterType.SelectedIndex
        Defaults.SoftFilterFreq = NUD_FilterFreq.Value
        Defaults.VibMeanRemoval = CB_VibMeanRemoval.Checked
        ' Adds 1 back, undoing the load-time shift, so index 0 is stored as 1.
        Defaults.SRStype = CB_SRStype.SelectedIndex + 1
        Defaults.SRSDamping = NUD_Damping.Value
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
