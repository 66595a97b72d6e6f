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

    ' Graph trace properties: Defaults shows the default colours, and Cancel then leaves the
    ' settings as they were.
    <Fact>
    Public Sub CancelAfterDefaultsKeepsTheTraceProperties()
        Dim T As Array = G("TraceProperties")
        Dim P As ValueType = T.GetValue(6)
        P.GetType.GetField("TColor").SetValue(P, Color.Orange.ToArgb)
        T.SetValue(P, 6)
        Dim F As New frmTraceProperties
        F.Show()
        Find(Of Button)(F, "Button3").PerformClick()
        Dim DT As DataTable = Member(F, "DT")
        Assert.Equal(Color.Red.ToArgb, CInt(DT.Select("ItemID = 6")(0)("TColor")))
        Find(Of Button)(F, "Button2").PerformClick()
        Assert.Equal(Color.Orange.ToArgb, CInt(T.GetValue(6).TColor))
    End Sub

End Class
