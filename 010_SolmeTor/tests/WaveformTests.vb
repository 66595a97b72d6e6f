Partial Public Class SolmeTorTests

    ' File > Print with event graphs, all events, on sample.SXd: its timer event has no channel in
    ' the timer's dynamic group, so its waveforms are stored as an empty group and read back as one.
    <Fact>
    Public Sub PrintsATripWithAnEventWithoutSamples()
        Dim DS As DataSet = Process("sample.SXd")
        Dim DB = OpenDB()
        Dim F As New frmPrintDialog With {.db = DB, .DS = DS, .EventMasterID = Trip(DS, "sample.SXd"), .SortOrder = "", .AnalysisType = 1}
        F.Show()
        For Each N In {"PrintSel_EventTable", "PrintSel_EventDetail", "PrintSel_EventGraph"}
            Find(Of CheckBox)(F, N).Checked = True
        Next
        Find(Of CheckBox)(F, "EventSelect2").Checked = False
        Assert.NotEmpty(Preview(F, "PrintDoc"))
        F.Close()
    End Sub

End Class
