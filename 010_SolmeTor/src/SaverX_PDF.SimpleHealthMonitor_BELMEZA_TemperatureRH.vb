' Builds two summary tables for a PDF report, one for temperature and one for relative humidity,
' from the "Events" table of a DataSet. Each function narrows the events with the caller's filter
' plus TriggerMethodID = 1 and sorts them so the first and last rows give the extremes. It then
' counts rows in a set of value bands by rewriting the DataView's RowFilter. Each count becomes
' seconds by multiplying by the device's timer wakeup interval. The results go into a four-column
' Table2 whose height is fixed to its content before it is returned.
Option Strict Off
Option Explicit On
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports System.Drawing.Printing
Partial Module SaverX_PDF

    Public Function Report_SimpleHealthMonitor_BELMEZA_Temperature(ByVal myPDF As Document,
                                                              ByVal PageWidth As Single, ByVal PageHeight As Single,
                                                              ByVal DS As DataSet,
                                                              ByVal FilterIn As String,
                                                              ByVal SegmentType As String,
                                                              ByVal SetupIn As SaverXHardware.SaverXCom) As ceTe.DynamicPDF.PageElements.Table2
        Dim PageBreakInterval As Integer
        Dim EvTimeDM As DataView
        Dim EvTemperature As Long
        Dim EvContainer As Long
        Dim Filter0 As String
        Dim TempMax As Single
        Dim TempMaxS As String
        Dim TempMin As Single
        Dim TempMinS As String
        Dim FP(6) As Integer
        Dim Row1 As Row2
        Dim Table1 As Table2
        Dim ColorCellBG As Color = RgbColor.White
        Dim TotalTime As Single
        Dim UnitHoldTemp As Integer

        ' Each timed event stands for one wakeup interval of seconds, so every duration below is a
        ' row count times this value, e.g. 120 events at a 60 s interval give 7200 s.
        PageBreakInterval = SetupIn.SetupGen.TimerModeWakeupInterval

        'Sort Data
        EvTimeDM = New DataView(DS.Tables("Events"))
        ' FilterIn is joined to the trigger clause with AND, so it must itself be a complete
        ' filter expression.
        EvTimeDM.RowFilter = FilterIn & " AND TriggerMethodID = 1"
        ' With a descending sort, row 0 holds the highest reading and the last row the lowest.
        EvTimeDM.Sort = "Temperature DESC"
        TempMaxS = "---"
        TempMinS = "---"

        ' When nothing matches, TempMax and TempMin stay 0, TotalTime stays 0 and both display
        ' strings stay "---".
        If EvTimeDM.Count > 0 Then
            TempMax = EvTimeDM.Item(0).Item("Temperature")
            TempMin = EvTimeDM.Item(EvTimeDM.Count - 1).Item("Temperature")
            TotalTime = EvTimeDM.Count * PageBreakInterval
            ' These strings are formatted before unit 6 is switched, so they use the unit the user
            ' has selected.
            TempMaxS = Format(U.TempConv_Out(TempMax), "f2") & " " & U.Units(6).Label
            TempMinS = Format(U.TempConv_Out(TempMin), "f2") & " " & U.Units(6).Label
        End If

        ' Every filter threshold, the red check on the high reading and the band labels are built
        ' while unit 6 is in mode 0. The saved mode is restored near the end; an exception raised
        ' in between would leave mode 0 in place.
        UnitHoldTemp = U.Units(6).UnitMode 'Set Lists to C for Calculations
        U.SetUnit(6, 0)

        Filter0 = EvTimeDM.RowFilter
        ' InvariantCulture keeps a period as the decimal separator in the filter expression
        ' whatever the machine's locale.
        EvTimeDM.RowFilter = Filter0 & " AND Temperature > " & U.TempConv_In(+105).ToString(System.Globalization.CultureInfo.InvariantCulture)
        FP(0) = EvTimeDM.Count
        EvTimeDM.RowFilter = Filter0 & " AND (Temperature >= " & U.TempConv_In(+40).ToString(System.Globalization.CultureInfo.InvariantCulture) & " AND Temperature <= " & U.TempConv_In(+105).ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
        FP(1) = EvTimeDM.Count
        ' From here on the bands are cumulative rather than disjoint: a reading of 8 is counted in
        ' FP(2), FP(3), FP(4) and FP(5). For that reason the observed times in the lower rows are
        ' not meant to add up to the total time.
        EvTimeDM.RowFilter = Filter0 & " AND Temperature < " & U.TempConv_In(+40).ToString(System.Globalization.CultureInfo.InvariantCulture)
        FP(2) = EvTimeDM.Count
        EvTimeDM.RowFilter = Filter0 & " AND Temperature < " & U.TempConv_In(+30).ToString(System.Globalization.CultureInfo.InvariantCulture)
        FP(3) = EvTimeDM.Count
        EvTimeDM.RowFilter = Filter0 & " AND Temperature < " & U.TempConv_In(+20).ToString(System.Globalization.CultureInfo.InvariantCulture)
        FP(4) = EvTimeDM.Count
        EvTimeDM.RowFilter = Filter0 & " AND Temperature < " & U.TempConv_In(+10).ToString(System.Globalization.CultureInfo.InvariantCulture)
        FP(5) = EvTimeDM.Count
        EvTimeDM.RowFilter = Filter0 & " AND Temperature < " & U.TempConv_In(5).ToString(System.Globalization.CultureInfo.InvariantCulture)
        FP(6) = EvTimeDM.Count


        ' The height starts at 1 and is replaced by the required height once all rows have been
        ' added.
        Table1 = New Table2(0, 0, PageWidth, 1)
        Table1.Border.LineStyle = LineStyle.None
        Table1.CellDefault.Border.Width = 0.25
        Table1.CellDefault.Border.Color = RgbColor.Silver
        ' The first row, the navy title row, is repeated if the table breaks across pages.
        Table1.RepeatColumnHeaderCount = 1

        Table1.Columns.Add(InToPT(2))
        Table1.Columns.Add(InToPT(2))
        Table1.Columns.Add(InToPT(2))
        ' The last column takes whatever width is left after the three 2-inch columns.
        Table1.Columns.Add(PageWidth - InToPT(6))

        Row1 = Table_AddRow(Table1, RgbColor.Navy)
        Row1.CellDefault.TextColor = RgbColor.White
        Row1.Cells.Add("Temperature Report")
        Row1.Cells(0).Align = TextAlign.Center
        Row1.Cells.Add("")
        Row1.Cells(1).ColumnSpan = 7

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("High Temperature")
        Row1.Cells.Add(TempMaxS)
        Row1.Cells(1).ColumnSpan = 2
        ' TempMax is still in stored units, and the threshold is converted in mode 0, so both
        ' sides of this comparison use the same scale.
        If TempMax > U.TempConv_In(+105) Then Row1.Cells(1).BackgroundColor = RgbColor.Red

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("Low Temperature")
        Row1.Cells.Add(TempMinS)
        Row1.Cells(1).ColumnSpan = 2

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("Total Time Recorded")
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(TotalTime))
        Row1.Cells(1).ColumnSpan = 2

        Row1 = Table_AddRow(Table1, RgbColor.Navy)
        Row1.CellDefault.TextColor = RgbColor.White
        Row1.Cells.Add("Temperature Range")
        Row1.Cells.Add("Max Allowed" & vbCrLf & "Time at Temperature")
        Row1.Cells(1).Align = TextAlign.Right
        Row1.Cells.Add("Observed" & vbCrLf & "Time at Temperature")
        Row1.Cells(2).Align = TextAlign.Right

        Row1 = Table_AddRow(Table1, ColorCellBG)
        ' The label text uses unit 6's label in mode 0, not the user's display unit.
        Row1.Cells.Add("> 105 " & U.Units(6).Label & " (DR Condition)")
        ' An allowed time of 0 means any recorded time in this band is out of range; that is why
        ' the check uses the raw count.
        EvTemperature = 0
        EvContainer = FP(0) * PageBreakInterval
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvTemperature))
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvContainer))
        If FP(0) > 0 Then Row1.Cells(2).BackgroundColor = RgbColor.Red

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add(">= 40 " & U.Units(6).Label & " AND <= 105 " & U.Units(6).Label)
        Row1.Cells.Add("unlimited")
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(FP(1) * PageBreakInterval))

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("< 40 " & U.Units(6).Label)
        ' 12 h × 45 gives 1,944,000 s of allowed time; the observed cell turns red only when the
        ' recorded time is strictly greater.
        EvTemperature = (12 * 60 * 60) * 45
        EvContainer = FP(2) * PageBreakInterval
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvTemperature))
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvContainer))
        If EvContainer > EvTemperature Then Row1.Cells(2).BackgroundColor = RgbColor.Red

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("< 30 " & U.Units(6).Label)
        ' 6 h × 85 gives 1,836,000 s.
        EvTemperature = (6 * 60 * 60) * 85
        EvContainer = FP(3) * PageBreakInterval
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvTemperature))
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvContainer))
        If EvContainer > EvTemperature Then Row1.Cells(2).BackgroundColor = RgbColor.Red

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("< 20 " & U.Units(6).Label)
        ' 50 h × 7 gives 1,260,000 s.
        EvTemperature = (50 * 60 * 60) * 7
        EvContainer = FP(4) * PageBreakInterval
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvTemperature))
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvContainer))
        If EvContainer > EvTemperature Then Row1.Cells(2).BackgroundColor = RgbColor.Red

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("< 10 " & U.Units(6).Label)
        ' 35 h gives 126,000 s.
        EvTemperature = (35 * 60 * 60)
        EvContainer = FP(5) * PageBreakInterval
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvTemperature))
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvContainer))
        If EvContainer > EvTemperature Then Row1.Cells(2).BackgroundColor = RgbColor.Red


        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("< 5 " & U.Units(6).Label)
        ' With 0 allowed, any event below the lowest threshold colours the observed cell red.
        EvTemperature = 0
        EvContainer = FP(6) * PageBreakInterval
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvTemperature))
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvContainer))
        If EvContainer > EvTemperature Then Row1.Cells(2).BackgroundColor = RgbColor.Red

        Row1 = Table_AddRow(Table1, RgbColor.Navy)
        Row1.Cells.Add("")
        Row1.Cells(0).ColumnSpan = 8


        ' This must run after every threshold and label above has been built, so that later
        ' reports see the user's unit again.
        U.SetUnit(6, UnitHoldTemp) 'Return Units as needed

        'Get Height of Table
        Table1.Height = Table1.GetRequiredHeight

        Return Table1


    End Function

    ''' <summary>
    ''' Produces the humidity counterpart of the temperature table, with a fixed band at 20 and at
    ''' 0.
    ''' </summary>
    Public Function Report_SimpleHealthMonitor_BELMEZA_RH(ByVal myPDF As Document,
                                                      ByVal PageWidth As Single, ByVal PageHeight As Single,
                                                      ByVal DS As DataSet,
                                                      ByVal FilterIn As String,
                                                      ByVal SegmentType As String,
                                                      ByVal SetupIn As SaverXHardware.SaverXCom) As ceTe.DynamicPDF.PageElements.Table2

        Dim PageBreakInterval As Integer
        Dim EvTimeDM As DataView
        Dim EvTemperature As Long
        Dim EvContainer As Long
        Dim Filter0 As String
        Dim RHMax As Single
        Dim RHMaxS As String
        Dim RHMin As Single
        Dim RHMinS As String
        Dim FP(6) As Integer
        Dim Row1 As Row2
        Dim Table1 As Table2
        Dim ColorCellBG As Color = RgbColor.White
        Dim TotalTime As Single

        PageBreakInterval = SetupIn.SetupGen.TimerModeWakeupInterval

        'Sort Data
        EvTimeDM = New DataView(DS.Tables("Events"))
        EvTimeDM.RowFilter = FilterIn & " AND TriggerMethodID = 1"
        ' As in the temperature table, row 0 is the maximum RH and the last row is the minimum.
        EvTimeDM.Sort = "RH DESC"
        RHMaxS = "---"
        RHMinS = "---"


        If EvTimeDM.Count > 0 Then
            RHMax = EvTimeDM.Item(0).Item("RH")
            RHMin = EvTimeDM.Item(EvTimeDM.Count - 1).Item("RH")
            TotalTime = EvTimeDM.Count * PageBreakInterval
            ' Only the displayed strings are scaled by unit 7's constant; the band filters and the
            ' red check below use the stored RH values.
            RHMaxS = Format(RHMax * U.Units(7).Constant, "f2") & " " & U.Units(7).Label
            RHMinS = Format(RHMin * U.Units(7).Constant, "f2") & " " & U.Units(7).Label
        End If


        Filter0 = EvTimeDM.RowFilter
        ' Integer literals concatenate without a decimal separator, so no culture setting is
        ' needed here. The three bands are disjoint: above 20, 0 to 20 inclusive, and below 0.
        EvTimeDM.RowFilter = Filter0 & " AND RH > " & 20
        FP(0) = EvTimeDM.Count
        EvTimeDM.RowFilter = Filter0 & " AND (RH >= " & 0 & " AND RH <= " & 20 & ")"
        FP(1) = EvTimeDM.Count
        EvTimeDM.RowFilter = Filter0 & " AND RH < " & 0
        FP(2) = EvTimeDM.Count


        Table1 = New Table2(0, 0, PageWidth, 1)
        Table1.Border.LineStyle = LineStyle.None
        Table1.CellDefault.Border.Width = 0.25
        Table1.CellDefault.Border.Color = RgbColor.Silver
        Table1.RepeatColumnHeaderCount = 1

        Table1.Columns.Add(InToPT(2))
        Table1.Columns.Add(InToPT(2))
        Table1.Columns.Add(InToPT(2))
        Table1.Columns.Add(PageWidth - InToPT(6))

        Row1 = Table_AddRow(Table1, RgbColor.Navy)
        Row1.CellDefault.TextColor = RgbColor.White
        Row1.Cells.Add("Humidity Report")
        Row1.Cells(0).Align = TextAlign.Center
        Row1.Cells.Add("")
        Row1.Cells(1).ColumnSpan = 7

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("High Relative Humidity")
        Row1.Cells.Add(RHMaxS)
        Row1.Cells(1).ColumnSpan = 2
        ' This compares the unscaled maximum with 20, matching the first band's filter.
        If RHMax > 20 Then Row1.Cells(1).BackgroundColor = RgbColor.Red

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("Low Relative Humidity")
        Row1.Cells.Add(RHMinS)
        Row1.Cells(1).ColumnSpan = 2

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("Total Time Recorded")
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(TotalTime))
        Row1.Cells(1).ColumnSpan = 2

        Row1 = Table_AddRow(Table1, RgbColor.Navy)
        Row1.CellDefault.TextColor = RgbColor.White
        Row1.Cells.Add("Relative Humidity Range")
        Row1.Cells.Add("Max Allowed" & vbCrLf & "Time at RH")
        Row1.Cells(1).Align = TextAlign.Right
        Row1.Cells.Add("Observed" & vbCrLf & "Time at RH")
        Row1.Cells(2).Align = TextAlign.Right

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("> 20 " & U.Units(7).Label)
        EvTemperature = 0
        ' Observed time is the count above 20 multiplied by the interval, e.g. 5 events at 300 s
        ' give 1500 s, and any count above zero colours the cell red.
        EvContainer = FP(0) * PageBreakInterval
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvTemperature))
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvContainer))
        If FP(0) > 0 Then Row1.Cells(2).BackgroundColor = RgbColor.Red

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add(">= 0 " & U.Units(7).Label & " AND <= 20 " & U.Units(7).Label)
        Row1.Cells.Add("unlimited")
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(FP(1) * PageBreakInterval))

        Row1 = Table_AddRow(Table1, ColorCellBG)
        Row1.Cells.Add("< 0 " & U.Units(7).Label)
        ' With 0 allowed, any reading below 0 turns the observed cell red.
        EvTemperature = 0
        EvContainer = FP(2) * PageBreakInterval
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvTemperature))
        Row1.Cells.Add(SaverX_Module2.TimeSecToDHMS(EvContainer))
        If EvContainer > EvTemperature Then Row1.Cells(2).BackgroundColor = RgbColor.Red

        Row1 = Table_AddRow(Table1, RgbColor.Navy)
        Row1.Cells.Add("")
        Row1.Cells(0).ColumnSpan = 8

        'Get Height of Table
        Table1.Height = Table1.GetRequiredHeight

        Return Table1
    End Function

End Module
