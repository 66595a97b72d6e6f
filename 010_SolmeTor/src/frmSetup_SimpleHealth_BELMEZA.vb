''' <summary>
''' Edits the safety levels of each segment type in a grid bound to the SHM_SegmentTypes table of a
''' working dataset. The dataset starts as a copy of SHM_BELMEZA when the form loads. The four level
''' columns are edited through one shared up-down control: each edit clamps the cell value into that
''' column's range, and the value is returned to the grid when the edit ends. OK copies the working
''' set back to SHM_BELMEZA, Cancel discards it, and Defaults swaps in the default levels.
''' </summary>
Public Class frmSetup_SimpleHealth_BELMEZA

#Region "Global Variables"
    ''' <summary>
    ''' Working dataset the grid shows; it reaches SHM_BELMEZA only through OK.
    ''' </summary>
    Dim DS As New DataSet
#End Region

#Region "Form Set-up Procedure"
    Private Sub frmSetup_SimpleHealthLevels_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DS = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels
        ' Edits go to a copy so Cancel leaves SHM_BELMEZA untouched; only OK writes it back.
        DS = SHM_BELMEZA.Copy()
        GridEX1.DataMember = "SHM_SegmentTypes"
        GridEX1.DataSource = DS
    End Sub
#End Region

#Region "GridEX Events"
    Private Sub GridEX1_InitCustomEdit(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.InitCustomEditEventArgs) Handles GridEX1.InitCustomEdit
        Dim tempval As Single = CSng(e.Value)

        Select Case e.Column.Key
            Case "Eng_Pos", "Stat_Pos"
                ' Positive columns allow 0 to 1000, so a stored 1500 opens as 1000.
                EditUpDown.Maximum = 1000
                EditUpDown.Minimum = 0
                If tempval > EditUpDown.Maximum Then
                    tempval = EditUpDown.Maximum
                End If
                If tempval < EditUpDown.Minimum Then
                    tempval = EditUpDown.Minimum
                End If
                EditUpDown.Value = tempval
                ' Only these columns get the custom editor; other columns keep the grid's own
                ' editing.
                e.EditControl = Me.EditUpDown

            Case "Eng_Neg", "Stat_Neg"
                ' Negative columns allow -1000 to 0, so a stored 5 opens as 0 and -1200 opens as
                ' -1000.
                EditUpDown.Maximum = 0
                EditUpDown.Minimum = -1000
                If tempval > EditUpDown.Maximum Then
                    tempval = EditUpDown.Maximum
                End If
                If tempval < EditUpDown.Minimum Then
                    tempval = EditUpDown.Minimum
                End If
                EditUpDown.Value = tempval
                e.EditControl = Me.EditUpDown

        End Select

    End Sub

    Private Sub GridEX1_EndCustomEdit(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EndCustomEditEventArgs) Handles GridEX1.EndCustomEdit
        Select Case e.Column.Key
            Case "Eng_Pos", "Stat_Pos", "Eng_Neg", "Stat_Neg"
                ' The cell is flagged as changed only when the value really differs.
                If e.Value <> EditUpDown.Value Then
                    e.Value = EditUpDown.Value
                    e.DataChanged = True
                End If
        End Select
    End Sub

#End Region

#Region "Button Clicks"
    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        ' A fresh copy keeps SHM_BELMEZA apart from the dataset the grid was bound to.
        SHM_BELMEZA = DS.Copy
        Me.Close()
    End Sub

    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        Me.Close()
    End Sub

    Private Sub Btn_Defaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Defaults.Click
        DS = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels
        ' Rebinding shows the defaults; the DataMember set at load still applies.
        GridEX1.DataSource = DS
    End Sub


#End Region

End Class
