' The outputs share 010's module state with SolmeTorTests, so no two test classes run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Partial Public Class SolmeTorTests

    ' One event database for the output tests: sample.SXd (its signal event set to Shock and its timer
    ' event to Drop, as Tools > Event Type does) and vib.ATd (two vibration events with GPS).
    Public Class Trips
        Implements IDisposable
        Public ReadOnly Start As New SolmeTorTests
        Public ReadOnly DB As SaverXEventReaderClass
        Public ReadOnly DS As DataSet
        Public ReadOnly Dir As String = Start.Work
        Public ReadOnly Shock, Vib As Integer

        Public Sub New()
            DS = Process("sample.SXd", "vib.ATd")
            DB = OpenDB()
            Shock = Trip(DS, "sample.SXd")
            Vib = Trip(DS, "vib.ATd")
            DB.dbEvent_UpdateEventClassification(Events(DS, Shock)(0)("EventID"), 1)
            DB.dbEvent_UpdateEventClassification(Events(DS, Shock)(1)("EventID"), 3)
            DS = DB.ReadEventTable(False)
        End Sub

        Public Function Filter(ParamArray Trips() As Integer) As String
            Return "(" & String.Join(" OR ", Trips.Select(Function(M) "EventMasterID=" & M & " ")) & ")"
        End Function

        ' A report of SaverX_PDF into a new Document with the resource logo, as the report forms
        ' make it; returns the text of its pages.
        Public Function PDF(Report As String, ParamArray Args() As Object) As String
            Dim Doc As New ceTe.DynamicPDF.Document
            Dim Logo As New ceTe.DynamicPDF.PageElements.Image(New Bitmap(App.GetManifestResourceStream("SolmeTor.ALTEMEX-LOGO-LARGE2.png")), 0, 0, 0.42)
            Run(Report, {Doc, Logo, 1}.Concat(Args).ToArray)
            Dim FName = Dir & Report & ".pdf"
            Doc.Draw(FName)
            Dim P = Diagnostics.Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & FName & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Text = P.StandardOutput.ReadToEnd
            P.WaitForExit()
            Return Text
        End Function

        Public Function Rows(M As Integer, Optional Where As String = "") As DataRow()
            Return DS.Tables("Events").Select("EventMasterID=" & M & Where, "EventTime")
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Start.Dispose()
        End Sub
    End Class

    Public Class Outputs
        Implements IClassFixture(Of Trips)
        Private ReadOnly T As Trips

        Public Sub New(T As Trips)
            Me.T = T
        End Sub

        Private Shared Function F2(V As Object) As String
            Return Format(CSng(V), "f2")
        End Function

        ' Dark pixels in a band of the page, as a share of the band.
        Private Shared Function Ink(B As Bitmap, Y0 As Integer, Y1 As Integer) As Double
            Dim N As Integer
            For Y = Y0 To Y1 - 1 Step 2
                For X = 0 To B.Width - 1 Step 2
                    If B.GetPixel(X, Y).GetBrightness < 0.6 Then N += 1
                Next
            Next
            Return N / ((Y1 - Y0) * B.Width / 4)
        End Function

        ' Reports > Report Builder: each section over both trips, as frmReportBuilder calls them.
        <Fact>
        Public Sub ReportBuilderSections()
            Dim Both = T.Filter(T.Shock, T.Vib)
            Dim Sh = T.Rows(T.Shock)(0), Dr = T.Rows(T.Shock)(1)
            Dim S As String = T.PDF("Report_QuickReport", Both, T.DB, T.DS)
            Assert.Matches("Acceleration Max\s+" & F2(Sh("QHLevel_A")) & " G\s+Signal\s+" & Sh("TriggerNumber"), S)
            S = T.PDF("Report_Shock", Both, T.DB, T.DS)
            Assert.Matches("2 Events[\s\S]*Max\s+" & F2(Sh("QHLevel_A")) & " G", S) ' the shock and the drop
            S = T.PDF("Report_ImpactDir", Both, T.DB, T.DS)
            Assert.Matches("Impact Orientation Overview .* 2 Events", S)
            S = T.PDF("Report_VibDir", Both, T.DB, T.DS)
            Assert.Matches("2 Events[\s\S]*Max .*" & Format(T.Rows(T.Vib).Max(Function(R) CSng(R("QHLevel_RMS"))), "f3") & " G RMS", S)
            S = T.PDF("Report_VibIntensity", Both, T.DB, T.DS, T.Dir, 50.0F)
            Assert.Matches("Number of Events\s+2", S)
            ' Its first page, at 36 dpi, shows the distribution graph beside the statistics.
            Diagnostics.Process.Start(New ProcessStartInfo("pdftoppm", "-r 36 -l 1 -png -singlefile """ & T.Dir & "Report_VibIntensity.pdf"" """ & T.Dir & "VI""") With {.UseShellExecute = False}).WaitForExit()
            Assert.True(Ink(New Bitmap(T.Dir & "VI.png"), 55, 90) > 0.1)
            S = T.PDF("Report_DropDir", Both, T.DB, T.DS)
            Assert.Matches("1 Events[\s\S]*Max .*" & F2(Dr("QHLevel_DH")) & " in", S)
            S = T.PDF("Report_SourceData", Both, T.DB, T.DS)
            Assert.Matches("sample.SXd[\s\S]*vib.ATd", S)
        End Sub

        ' Reports > Simple Health Monitor: the PDF, the CSV (cb_CSV ticked) and the summary CSV.
        <Fact>
        Public Sub SimpleHealthMonitor()
            Dim Sh = T.Rows(T.Shock)(0)
            Dim S = T.PDF("Report_SimpleHealthMonitor_Gen", T.Filter(T.Shock), T.DB, T.DS)
            Assert.Matches("Peak Acceleration\s+" & F2(Sh("QHLevel_A")) & " G", S)
            Run("Report_SimpleHealthMonitor_Gen_CSV", T.Dir & "R.CSV", T.Filter(T.Shock), T.DB, T.DS)
            Assert.Contains(F2(Sh("QHLevel_A")), File.ReadAllText(T.Dir & "R.CSV"))
            Run("Report_SimpleHealthMonitor_Summary_CSV", T.Dir & "S.CSV", T.Filter(T.Shock), T.DB, T.DS)
            ' One line per trip: the source file, then the times of its first and last events.
            Dim E = T.Rows(T.Shock).Select(Function(R) CDate(R("EventTime")).ToString("MM/dd/yyyy HH:mm:ss"))
            Assert.Contains(",sample.SXd,", File.ReadAllText(T.Dir & "S.CSV"))
            Assert.Contains("," & E.First & "," & E.Last & ",", File.ReadAllText(T.Dir & "S.CSV"))
        End Sub

        ' File > Export > Event Table (top level, per channel) and Event Table - Temperature/RH.
        <Fact>
        Public Sub ExportsTheEventTable()
            For Each Name In {"ExportEventTable_TopLevel", "ExportEventTable_PerChannel", "ExportEventTable_TopLevel_TempRH"}
                Dim FName = T.Dir & Name & ".csv"
                Run(Name, T.DS, T.Vib, FName, T.DB.DBName, False, False, 1, False, True)
                Dim Text = File.ReadAllText(FName)
                For Each R In T.Rows(T.Vib)
                    Assert.Contains(CDate(R("EventTime")).ToString("MM/dd/yyyy HH:mm:ss"), Text)
                Next
            Next
        End Sub

        ' File > Export > Events: time data, the PSD (vibration tab, analysis type 1), then the SRS
        ' (shock tab, type 0) of each event of the trip, one file each.
        <Fact>
        Public Sub ExportsEventWaveforms()
            For Each E In {({-1, "Time Domain"}), ({1, "Event PSD"}), ({0, "Event SRS"})}
                Dim F As New frmExportEvent With {.EventMasterID = T.Vib, .db = T.DB, .DSin = T.DS, .AnalysisType = Math.Max(E(0), 0)}
                F.Show()
                Find(Of Label)(F, "FNameLabel").Text = T.Dir & E(0) & ".csv"
                Find(Of CheckBox)(F, "EventSelect2").Checked = False
                Find(Of CheckBox)(F, "SingleFile").Checked = False
                Find(Of RadioButton)(F, "DataSel_Analysis").Checked = E(0) >= 0
                Find(Of Button)(F, "Button1").PerformClick()
                For Each R In T.Rows(T.Vib)
                    Dim Text = File.ReadAllText(T.Dir & E(0) & "_Signal " & R("TriggerNumber") & ".csv")
                    Assert.Contains("SolmeTor " & E(1) & " Export File", Text)
                    Assert.Contains("Event: Signal " & R("TriggerNumber"), Text)
                Next
            Next
        End Sub

        ' File > Print > Preview: overview, summary, QuickHistory multi view and the event table
        ' with details and graphs, for the vibration trip.
        <Fact>
        Public Sub PrintsTheEventReport()
            Dim F As New frmPrintDialog With {.db = T.DB, .DS = T.DS, .EventMasterID = T.Vib, .SortOrder = "", .AnalysisType = 1}
            F.Show()
            For Each N In {"PrintSel_Overview", "PrintSel_Summary", "PrintSel_QHMulti", "PrintSel_EventTable", "PrintSel_EventDetail", "PrintSel_EventGraph"}
                Find(Of CheckBox)(F, N).Checked = True
            Next
            Find(Of CheckBox)(F, "EventSelect2").Checked = False
            Dim Pages = Preview(F, "PrintDoc")
            ' Overview, the summary's three pages (QuickHistory, PSD summary, QuickHistory multi view),
            ' then both events with their details and graphs on one page.
            Assert.Equal(5, Pages.Length)
            Assert.All(Pages, Sub(P) Assert.True(Ink(P, 100, 400) > 0.005))
            F.Close()
        End Sub

        ' Event Table, the trip's Vibration summary graph > Export: the CSV names the event database,
        ' then the averaged PSDs of the trip's summary vibration events with their envelopes.
        <Fact>
        Public Sub ExportsThePSDSummary()
            Dim Table As New frmEventTable With {.DBName = T.DB.DBName}
            Table.Show()
            Pump(Function() Table.FormIsLoaded)
            Dim Grid = Find(Of Janus.Windows.GridEX.GridEX)(Table, "GridEX1")
            Grid.Row = Enumerable.Range(0, Grid.RowCount).First(Function(I) Grid.GetRow(I).Cells("EventMasterID").Value = T.Vib)
            Pump(Function() Member(Table, "PSDstatus") = 3)
            Table.GetType.GetMethod("Graph_VibSum_MouseClick", AnyMember).
                Invoke(Table, {Nothing, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            Dim F As frmSummaryPSD = Table.OwnedForms.OfType(Of frmSummaryPSD).Single
            Pump(Function() Member(F, "FormIsLoaded"))
            Using Answer As New Timer With {.Interval = 50, .Enabled = True}
                ' The Save dialog: the file's name, then Save.
                AddHandler Answer.Tick, Sub()
                                            For Each D In Application.OpenForms.Cast(Of Form).Where(Function(X) X.GetType.Name = "DialogForm").ToList
                                                D.Controls.OfType(Of ComboBox).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = T.Dir & "psd.csv"
                                                D.Controls.OfType(Of Button).First(Function(B) B.Text = "Save").PerformClick()
                                            Next
                                        End Sub
                ClickTool(F, "TB_Export")
            End Using
            Table.Close()
            Assert.Equal("Generated From: " & T.DB.DBName, File.ReadAllLines(T.Dir & "psd.csv")(1))

            ' The line of the first frequency bin: per channel the upper envelope, ..., the lower envelope.
            Dim PSD = T.Rows(T.Vib).Select(Function(R)
                                               Dim A() As Object = {R("EventID"), Nothing, True, T.DB}
                                               Run("LoadEventData", A)
                                               Return DirectCast(A(1), UDataClass.UData).Group(3)
                                           End Function).ToArray
            Dim Line = File.ReadAllLines(T.Dir & "psd.csv")(4).Split(","c)
            For Ch = 1 To 3
                Dim P = PSD.Select(Function(G) G.CH(Ch).Y(1))
                Assert.Equal(Format(P.Max, "E"), Line(1 + 5 * (Ch - 1)).Trim)
                Assert.Equal(Format(P.Min, "E"), Line(5 + 5 * (Ch - 1)).Trim)
            Next
        End Sub

        ' Event Table > Tools > Photo Overlays: a time and PSD pad for each summary event of the
        ' trip, in the PNG folder of the working directory.
        <Fact>
        Public Sub DrawsPhotoOverlays()
            Dim Here = Environment.CurrentDirectory
            Directory.CreateDirectory(T.Dir & "PNG/JPG")
            Environment.CurrentDirectory = T.Dir
            Dim F As New frmEventTable With {.DBName = T.DB.DBName}
            F.Show()
            Try
                Pump(Function() Member(F, "FormIsLoaded"))
                F.GetType.GetMethod("LoadTopLevel", AnyMember).Invoke(F, {T.Vib})
                DirectCast(Member(F, "Mnu_Tool_PhotoOverlay"), MenuItem).PerformClick()
            Finally
                Environment.CurrentDirectory = Here
                F.Close()
            End Try
            For Each R In T.Rows(T.Vib)
                Dim Pad As New Bitmap(T.Dir & "PNG/EventID_" & Format(R("EventID"), "0000000") & ".png")
                Assert.Equal(New Size(177, 300), Pad.Size)
                Assert.True(Ink(Pad, 50, 300) > 0.01)
            Next
        End Sub

        ' Setup > Detail > Print: each setup form prints its own picture.
        <Fact>
        Public Sub PrintsTheSetupForms()
            For Each F As Form In {New frmSetup With {.TargetInstrument = 4}, New frmSetup3M With {.TargetInstrument = 8}, New frmSetup_AT With {.TargetInstrument = 50}}
                F.Show()
                Dim Shown = Stopwatch.StartNew
                Pump(Function() Shown.ElapsedMilliseconds > 500) ' painted on the screen it is copied from
                F.GetType.GetMethod("GetFormImage", AnyMember).Invoke(F, Nothing)
                Dim Pages = Preview(F, "pd")
                Assert.Single(Pages)
                Assert.InRange(Ink(Pages(0), 100, 300), 0.01, 0.5) ' the form's text on its light face
                F.Close()
            Next
        End Sub

        ' Report Builder sections on a filter that matches no event: zero counts, no NaN shares.
        <Fact>
        Public Sub ReportsWithNoEvents()
            For Each Report In {"Report_Shock", "Report_ImpactDir", "Report_DropDir"}
                Dim S As String = T.PDF(Report, "(EventMasterID=-1 )", T.DB, T.DS)
                Assert.Contains("0 Events", S)
                Assert.DoesNotContain("NaN", S)
            Next
        End Sub

        ' Quick Ranges with acceleration shown in m/s² and an event that has no temperature or RH.
        <Fact>
        Public Sub QuickRangesInDisplayUnits()
            Dim DS As DataSet = T.DS.Copy
            Dim Both = T.Filter(T.Shock, T.Vib)
            Dim Ev = DS.Tables("Events").Select(Both & " AND Summary=True")
            Ev(0)("Temperature") = DBNull.Value
            Ev(0)("RH") = DBNull.Value
            Dim Known = Ev.Skip(1).Where(Function(R) Not IsDBNull(R("Temperature")))
            Dim U As SaverXUnitConverstions.UnitConversions = G("U")
            U.SetUnit(0, SaverXUnitConverstions.UnitConversions.UnitAccel.MpS2)
            Try
                Dim S As String = T.PDF("Report_QuickReport", Both, T.DB, DS)
                Assert.Matches("Acceleration Max\s+" & Format(Ev.Max(Function(R) CSng(R("QHLevel_A"))) * 9.80665, "f2") & " m/s²", S)
                Assert.Matches("PSD RMS Max\s+" & Format(Ev.Max(Function(R) CSng(R("QHLevel_RMS"))) * 9.80665, "f2") & " m/s²", S)
                Assert.Matches("Temperature Min\s+" & Format(U.TempConv_Out(Known.Min(Function(R) CSng(R("Temperature")))), "f1"), S)
            Finally
                U.SetUnit(0, SaverXUnitConverstions.UnitConversions.UnitAccel.G)
            End Try
        End Sub

        ' Simple Health Monitor CSVs of a trip shipped from an address with a comma.
        <Fact>
        Public Sub HealthCSVsQuoteAddresses()
            Dim DS As DataSet = T.DS.Copy
            DS.Tables("EventsMaster").Select("EventMasterID=" & T.Shock)(0)("ShipFrom") = "Dock 4, Austin"
            Run("Report_SimpleHealthMonitor_Summary_CSV", T.Dir & "Q.CSV", T.Filter(T.Shock), T.DB, DS)
            Assert.Contains(",""Dock 4, Austin"",", File.ReadAllText(T.Dir & "Q.CSV"))
            Run("Report_SimpleHealthMonitor_Gen_CSV", T.Dir & "Q.CSV", T.Filter(T.Shock), T.DB, DS)
            Assert.Contains("Ship From,""Dock 4, Austin""" & vbCrLf, File.ReadAllText(T.Dir & "Q.CSV"))
        End Sub
    End Class

    ' File > Print, both Static Orientation / Light boxes ticked > Preview, on an .ATd trip whose
    ' timer event has sensor readings: overview, the summary's three pages and its tilt/light page,
    ' the event table, then the tilt/light table.
    <Fact>
    Public Sub PrintsTheStaticOrientationPages()
        Dim DS As DataSet = Process("timer.ATd")
        Dim F As New frmPrintDialog With {.db = OpenDB(), .DS = DS, .EventMasterID = Trip(DS, "timer.ATd"), .SortOrder = "", .AnalysisType = 1}
        F.Show()
        For Each N In {"PrintSel_Summary", "PrintSel_TiltLight_QHView", "PrintSel_TiltLight_Table"}
            Find(Of CheckBox)(F, N).Checked = True
        Next
        Dim Pages = Preview(F, "PrintDoc")
        Assert.Equal(7, Pages.Length)
        F.Close()
    End Sub


    ' Reports > Simple Health Monitor with a decimal comma (de-DE): the fractional limits (0.8 G,
    ' 1.5 G, ...) and temperature bounds still make valid band filters, so the report is made.
    <Fact>
    Public Sub SimpleHealthMonitorWithDecimalComma()
        Dim DS As DataSet = Process("sample.SXd")
        Dim Doc As New ceTe.DynamicPDF.Document
        Dim Logo As New ceTe.DynamicPDF.PageElements.Image(New Bitmap(App.GetManifestResourceStream("SolmeTor.ALTEMEX-LOGO-LARGE2.png")), 0, 0, 0.42)
        InCulture("de-DE", Sub()
                               Using AnswerMessages()
                                   Run("Report_SimpleHealthMonitor_BELMEZA", Doc, Logo, 1, "(EventMasterID=" & Trip(DS, "sample.SXd") & ")", OpenDB(), DS)
                               End Using
                           End Sub)
        Assert.NotEmpty(Doc.Pages)
    End Sub

    ' File > Print, event table with details and graphs, on a 6 x 4 in landscape card: an event
    ' taller than the page still takes a page of its own instead of the same page coming again.
    <Fact>
    Public Sub PrintsAnEventTallerThanThePage()
        Dim DS As DataSet = Process("vib.ATd")
        Dim Args() As Object = {Graphics.FromImage(New Bitmap(600, 400)), New RectangleF(0, 0, 500, 275), DS, OpenDB(), Trip(DS, "vib.ATd"), "", False, False, True, True, 1, 0, 0}
        Run("Print_EventTable", Args)
        Assert.Equal(1, CInt(Args(12)))
    End Sub

End Class

Partial Public Class SolmeTorTests
    Partial Public Class Outputs

        ' File > Export > Event Table on a machine whose culture writes a decimal comma: numbers
        ' keep '.', and each event line has as many fields as the header line, also for events
        ' without GPS or orientation data.
        <Fact>
        Public Sub ExportsTheEventTableInColumns()
            ' (Per channel on the vibration trip, whose events all have a block for each channel.)
            For Each E In {({"ExportEventTable_TopLevel", T.Shock}), ({"ExportEventTable_TopLevel", T.Vib}),
                           ({"ExportEventTable_TopLevel_TempRH", T.Shock}), ({"ExportEventTable_PerChannel", T.Vib})}
                Dim FName = T.Dir & E(0) & E(1) & ".csv"
                InCulture("de-DE", Sub() Run(E(0), T.DS, E(1), FName, T.DB.DBName, False, False, 1, False, True))
                Dim Lines = File.ReadAllLines(FName).Skip(2).ToArray
                Assert.Equal(T.Rows(E(1)).Length + 1, Lines.Length)
                Assert.All(Lines, Sub(L) Assert.Equal(Lines(0).Split(","c).Length, L.Split(","c).Length))
            Next
        End Sub

        ' Simple Health Monitor (Gen 2) in °C on a trip whose setup has timer memory protection and
        ' the temperature alarm on (its 5 °C/hour rate limit): timer readings of 20 and 26 °C show a
        ' rate of 6 °C/hour, labelled in °C and shown red.
        <Fact>
        Public Sub HealthTemperatureRateInTheUsersUnit()
            Dim S As New SaverXHardware.SaverXCom
            S.DefaultSetup()
            S.SetupGen.TimerMemoryProtection = 1
            S.SetupGen.TimerModeWakeupInterval = 600
            Dim TRHP As ValueType = Run("Gen_DefaultSafetyLevels_TRHPressure")
            TRHP.GetType.GetField("AlarmTemperature").SetValue(TRHP, CByte(1))
            Run("FileSetupSaveXML", T.Dir & "A.SXs", S, G("SHM_BELMEZA"), G("SHM_Gen"), TRHP)
            Dim X = File.ReadAllBytes(T.Dir & "A.SXs")
            Dim Attach = Enumerable.Range(0, 10).Select(Function(I) CByte(I)).Concat(BitConverter.GetBytes(X.Length)).Concat(X).ToArray
            Dim DS As DataSet = T.DS.Copy
            Dim M = DS.Tables("EventsMaster").Select("EventMasterID=" & T.Shock)(0)
            Dim N As Integer = T.DB.dbEventMaster_Update(0, M("InstrumentID"), S, Nothing, Nothing, Attach, "rate.SXd", Now, Now)
            Dim R = DS.Tables("EventsMaster").NewRow
            R.ItemArray = M.ItemArray
            R("EventMasterID") = N
            DS.Tables("EventsMaster").Rows.Add(R)
            Dim Ev = DS.Tables("Events").Select("EventMasterID=" & T.Shock, "EventTime")
            For Each E In Ev
                E("EventMasterID") = N : E("TriggerMethodID") = 1
            Next
            Ev(0)("Temperature") = 20 : Ev(1)("Temperature") = 26
            Dim U As SaverXUnitConverstions.UnitConversions = G("U"), Was = U.Units(6).UnitMode
            U.SetUnit(6, SaverXUnitConverstions.UnitConversions.UnitTemp.Deg_C)
            Try
                Dim Text = T.PDF("Report_SimpleHealthMonitor_Gen_2", T.Filter(N), T.DB, DS)
                Assert.Matches("Maximum Temperature Change Rate\s+6.00 °C/hour", Text)
                ' Its page (the second) at 36 dpi: the rate's cell is the only red one.
                Diagnostics.Process.Start(New ProcessStartInfo("pdftoppm", "-r 36 -f 2 -l 2 -png -singlefile """ & T.Dir & "Report_SimpleHealthMonitor_Gen_2.pdf"" """ & T.Dir & "T2""") With {.UseShellExecute = False}).WaitForExit()
                Dim B As New Bitmap(T.Dir & "T2.png")
                Assert.True(Enumerable.Range(0, B.Width * B.Height).Any(Function(I) B.GetPixel(I Mod B.Width, I \ B.Width).ToArgb = Color.Red.ToArgb))
            Finally
                U.SetUnit(6, Was)
            End Try
        End Sub
    End Class
End Class
