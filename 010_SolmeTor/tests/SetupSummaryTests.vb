' The M30 setup form and the summary selectors by PSD profile and by vibration orientation.
Partial Public Class SolmeTorTests

    ' Setup Details of a 3M30+ XD: a stored alarm threshold above the box's 100, a flash size given
    ' in bytes, and a 5 s wakeup shorter than the 10.24 s record (1024 samples at 100/s), so time to
    ' fill counts the record time per event.
    <Fact>
    Public Sub ShowsTheM30SetupWithAStoredHighThresholdAndShortWakeup()
        Dim S As SaverXHardware.SaverXCom = G("S")
        S.SetupChans.Item(0).AlarmHighThreshold = 150
        S.SetupGen.SigSampleRate = 100
        S.SetupGen.SigSamplePreCount = 511
        S.SetupGen.SigSamplePostCount = 512
        S.SetupGen.TimerModeWakeupInterval = 5
        Dim St As SaverXHardware.SaverXCom.SaverX_Type_Status = G("IStatus")
        St.FlashMem_Size = 200000
        SetG("IStatus", St)

        Dim F As New frmSetup3M With {.TargetInstrument = 9, .Target_Is_XD = True}
        F.Show()
        Assert.False(F.IsDisposed, "the form failed to load")
        Assert.Equal(100D, Find(Of NumericUpDown)(F, "NumericUpDown1ALM").Value)
        Dim Span As Long = CInt(S.SetupGen.TimerMaxEventCnt) * CSng(1024 / 100)
        Assert.Equal(F.GetType.GetMethod("FormatTimeSecToSMHD", AnyMember).Invoke(F, {Span}), Find(Of TextBox)(F, "TBT5").Text)
        F.Close()
        SetG("IStatus", New SaverXHardware.SaverXCom.SaverX_Type_Status)
    End Sub

    ' Summary Selector by PSD on a trip's events: a cleared profile turns Run off; in Entire Region
    ' mode an event is taken only when every channel on lies above the profile; with no trigger type
    ' ticked, Select All here and in the orientation selector changes nothing.
    <Fact>
    Public Sub SelectsTheSummaryEventsByPSDProfile()
        Dim DS As DataSet = Process("vib.ATd")
        Dim DB = OpenDB(), M As Integer = Trip(DS, "vib.ATd")
        Dim F As New frmSummarySelectByPSD With {.db = DB, .DS = DS, .EventMasterID = M}
        F.Show()
        Dim DT As DataTable = Member(F, "DT")
        Dim Add = Sub(Hz As Single, Level As Single)
                      DT.Rows.Add(Nothing, Hz, Level)
                      F.GetType.GetMethod("UD_Create", AnyMember).Invoke(F, Nothing)
                  End Sub
        Add(10, 0.01)
        Add(20, 0.02)
        Assert.True(Find(Of Button)(F, "btnRunSQL").Enabled)
        Find(Of Button)(F, "Button3").PerformClick()
        Assert.False(Find(Of Button)(F, "btnRunSQL").Enabled)

        ' A flat profile at the lowest level of channel B over the spectrum: B lies on or above it
        ' everywhere, channel A (tested first) drops below it.
        Dim A() As Object = {Events(DS, M)(0)("EventID"), Nothing, True, DB}
        Run("LoadEventData", A)
        Dim U As UDataClass.UData = A(1), P = U.Group(3)
        Dim Low = Function(Ch As Integer) Enumerable.Range(1, P.DataLength - 1).Min(Function(Z) P.CH(Ch).Y(Z))
        Dim ChA As Integer = 1, ChB As Integer = If(Low(2) > Low(1), 2, 3)
        If Low(ChB) <= Low(1) Then ChA = 2 : ChB = 3
        Assert.True(Low(ChB) > Low(ChA))
        Add(P.XSpacing, Low(ChB))
        Add(P.XSpacing * (P.DataLength - 1), Low(ChB))
        For Ch = 0 To 16
            F.SetTraceOnOff(Ch, Ch = ChA Or Ch = ChB)
        Next
        Assert.True(F.PSD_TargetCheck(U, True, True))
        Assert.False(F.PSD_TargetCheck(U, True, False))
        F.SetTraceOnOff(ChA, False)
        Assert.True(F.PSD_TargetCheck(U, True, False))

        Dim Summary = Function() String.Join(" ", Events(DB.ReadEventTable(False), M).Select(Function(R) R("Summary")))
        Dim Before = Summary()
        Using Answer As Timer = AnswerMessages()
            Find(Of CheckBox)(F, "CheckBox1").Checked = False
            Find(Of CheckBox)(F, "CheckBox2").Checked = False
            Find(Of Button)(F, "Button1").PerformClick()
            F.Close()
            Dim V As New frmSummarySelectByVibOrient With {.db = DB, .DS = DB.ReadEventTable(False), .EventMasterID = M}
            V.Show()
            Find(Of CheckBox)(V, "CheckBox1").Checked = False
            Find(Of CheckBox)(V, "CheckBox2").Checked = False
            Find(Of Button)(V, "btn_SelectAll").PerformClick()
            V.Close()
        End Using
        Assert.Equal(Before, Summary())
    End Sub

    ' Summary Selector: an impact type Add with nothing ticked adds nothing, and an event time span
    ' from before 11:15 to after noon, added under a regional setting with '.' between the date
    ' parts, or with no AM/PM and another calendar, runs on that span.
    <Fact>
    Public Sub SelectsTheSummaryEventsByTimeAfterAnEmptyImpactTypeInAnyCulture()
        Dim DS As DataSet = Process("vib.ATd")
        Dim DB = OpenDB(), M As Integer = Trip(DS, "vib.ATd")
        Dim Second As Date = CDate(Events(DS, M)(1)("EventTime")).ToLocalTime
        Dim Summary = Function() String.Join(" ", Events(DB.ReadEventTable(False), M).Select(Function(R) R("Summary")))
        Dim Pick = Sub(Impact As Boolean)
                       Dim F As New frmSummarySelect With {.db = DB, .EventMasterID = M, .XTimeStart = Second.AddMinutes(-1), .XTimeEnd = Second.AddHours(2)}
                       F.Show()
                       Find(Of Button)(F, "Button2").PerformClick()
                       Dim Tabs = Find(Of TabControl)(F, "TabControl1")
                       Tabs.SelectedTab = Find(Of TabPage)(F, "TabPage2")
                       If Impact Then Find(Of Button)(F, "Btn_Add_ImpactType").PerformClick()
                       Tabs.SelectedTab = Find(Of TabPage)(F, "TabPage3")
                       Find(Of Button)(F, "Btn_Add_Time").PerformClick()
                       Find(Of Button)(F, "btnRunSQL").PerformClick()
                       F.Close()
                   End Sub
        Using Answer As Timer = AnswerMessages()
            Pick(True)
            Assert.Equal("False True", Summary())
            For Each Name In {"de-DE", "th-TH"}
                InCulture(Name, Sub() Pick(False))
                Assert.Equal("False True", Summary())
            Next
        End Using
    End Sub

    ' Setup Details of a 3X90: a new signal sample rate, counted into the events possible, is
    ' dropped by Cancel and kept by OK.
    <Fact>
    Public Sub CancelDropsTheChangedSetupDetails()
        Dim S As SaverXHardware.SaverXCom = G("S")
        Dim Was As Single = -1
        For Each Btn In {"Btn_Cancel", "Btn_OK"}
            Dim F As New frmSetup With {.TargetInstrument = 4}
            F.Show()
            If Was < 0 Then Was = S.SetupGen.SigSampleRate
            Find(Of ComboBox)(F, "ComboBox1S").Text = If(Was = 1000, "500", "1000")
            Dim Recount As Timer = Member(F, "UpdateEventsPossible")
            Pump(Function() Not Recount.Enabled)
            Find(Of Button)(F, Btn).PerformClick()
            Assert.Equal(If(Btn = "Btn_OK", If(Was = 1000, 500, 1000), Was), S.SetupGen.SigSampleRate)
        Next
    End Sub

End Class
