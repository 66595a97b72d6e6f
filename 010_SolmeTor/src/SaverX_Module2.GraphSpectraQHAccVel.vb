' Draws the graphs of a data viewer onto a supplied Graphics surface through JaldeTro.UGraph. The
' graph types are FFT/PSD and SRS spectra on log-log axes, a time-based trip plot drawn one
' channel at a time, an acceleration versus delta-V scatter, and a two-layer distribution plot.
' Most graph types use an AutoScale or MaxMin routine to fill the GraphScale, a Background routine
' for colours, axis keys and grid, and a Traces routine that sets per-series constants and plots.
' Callers run these in that order on the same UGraph and GraphScale, because later steps read the
' grid and trace state that earlier ones leave behind.
Option Strict Off
Option Explicit On

Imports UGLClass.UGraphClass
Imports System.Drawing
Imports UDataClass

Partial Module SaverX_Module2

    ''' <summary>
    ''' Overlays vertical markers on a plot that has already been drawn, and draws nothing in
    ''' preview. Feature1 to Feature4 are thin goldenrod lines, drawn only when positive so that a
    ''' zero or negative value means absent. The two DH limits (yellow) and the two DH markers
    ''' (sandy brown) are drawn every time, at width 2.
    ''' </summary>
    Sub GraphDropMarkers(ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal DropResults As SaverXDataReader.SaverXEventDropHtResults, ByVal Preview As Boolean, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale)
        Dim i As Integer

        If Preview = True Then Exit Sub

        i = 1
        UG.marker.Type = JaldeTro.UGraph.MarkerType.VERTI
        UG.marker.Width = 1
        UG.marker.Color = System.Drawing.Color.Goldenrod

        If DropResults.Feature1 > 0 Then
            UG.PlotMarker(i, G, Rect, UDg, DropResults.Feature1, GS, 0)
        End If
        If DropResults.Feature2 > 0 Then
            UG.PlotMarker(i, G, Rect, UDg, DropResults.Feature2, GS, 0)
        End If
        If DropResults.Feature3 > 0 Then
            UG.PlotMarker(i, G, Rect, UDg, DropResults.Feature3, GS, 0)
        End If
        If DropResults.Feature4 > 0 Then
            UG.PlotMarker(i, G, Rect, UDg, DropResults.Feature4, GS, 0)
        End If

        UG.marker.Type = JaldeTro.UGraph.MarkerType.VERTI
        UG.marker.Width = 2
        UG.marker.Color = System.Drawing.Color.Yellow
        UG.PlotMarker(i, G, Rect, UDg, DropResults.MarkerDHLimit1, GS, 0)
        UG.PlotMarker(i, G, Rect, UDg, DropResults.MarkerDHLimit2, GS, 0)

        UG.marker.Width = 2
        UG.marker.Color = System.Drawing.Color.SandyBrown
        UG.PlotMarker(i, G, Rect, UDg, DropResults.MarkerDH1, GS, 0)
        UG.PlotMarker(i, G, Rect, UDg, DropResults.MarkerDH2, GS, 0)

    End Sub

    ''' <summary>
    ''' Widens eMax/eMin to cover every displayed data channel. Channel 0 is skipped, and channel i
    ''' counts only when bit 2^i of DataCHMap is set; for example, a map of 10 selects channels 1
    ''' and 3. With WithReset False, the values the caller passes in act as the starting bounds.
    ''' </summary>
    Public Sub Group_MaxMin(ByVal UDg As UDataClass.DataGroup, ByRef eMax As Single, ByRef eMin As Single, ByVal WithReset As Boolean)
        Dim i As Integer
        Dim vMax, vMin As Single
        Dim xMax, xMin As Integer

        If WithReset = True Then
            eMax = Single.NegativeInfinity
            eMin = Single.PositiveInfinity
        End If

        'Now gather the peak and minimum of the displayed channels.
        For i = 1 To UDg.DataCHCnt - 1
            ' The map is tested against a Long mask, so the If relies on Option Strict Off to
            ' treat a nonzero And result as True.
            If (UDg.DataCHMap And CType(2 ^ i, Long)) Then
                Analysis_MaxMin(UDg.CH(i).Y, 0, UDg.DataLength - 1, vMax, xMax, vMin, xMin)
                If vMax > eMax Then eMax = vMax
                If vMin < eMin Then eMin = vMin
            End If
        Next
    End Sub

    ''' <summary>
    ''' Prepares a log-log frequency graph. It sets the X range from the bin spacing, sets the Y
    ''' range from the displayed channels scaled into output units, chooses the Y key for an
    ''' amplitude or PSD spectrum, then clears the graph if asked and draws the background and
    ''' grids.
    ''' </summary>
    Sub GraphFFTBackground(ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale, ByVal AutoScaleX As Boolean, ByVal AutoScaleY As Boolean)
        Dim i As Integer
        Dim Psd As Integer
        Dim vMax, vMin, eMax, eMin As Single
        Dim xMax As Integer
        Dim xMin As Integer

        UG.LogXOn = 1
        UG.LogYOn = 1


        Graph_SetColor(UG, WithClear)

        If AutoScaleX = True Then
            If Not (UDg Is Nothing) Then
                ' The range starts at the first bin rather than zero, which a log axis cannot
                ' show. For example, XSpacing 0.5 and 2048 points give 0.5 to 1024 Hz.
                GS.Xmin = UDg.XSpacing
                GS.Xmax = UDg.XSpacing * UDg.DataLength
            Else
                GS.Xmin = 1
                GS.Xmax = 100
            End If
            UG.AutoScaleGridX(GS.Xmax, GS.Xmin)
        End If

        If AutoScaleY = True Then
            eMax = Single.NegativeInfinity
            eMin = Single.PositiveInfinity

            If Not (UDg Is Nothing) Then
                ' Passes False because eMax/eMin were just set to the infinities above.
                Group_MaxMin(UDg, eMax, eMin, False)
            Else
                eMax = 1
                eMin = 0.000001
            End If

            ' If no channel was displayed, the infinities survive; falling back to 1 and 1e-6
            ' keeps the log scale finite.
            If eMax = Single.NegativeInfinity Then eMax = 1.0
            If eMin = Single.PositiveInfinity Then eMin = 0.000001

            If Not UDg Is Nothing Then
                Psd = UDg.YDomain
            Else
                Psd = UData.Domain.PSD
            End If
            Dim CC As Single
            If Psd = UData.Domain.FREQ Then
                CC = U.Units(0).Constant
            End If
            ' PSD values are in units squared per Hz, so the unit constant is squared; an
            ' amplitude spectrum takes it once.
            If Psd = UData.Domain.PSD Then
                CC = U.Units(0).Constant ^ 2
            End If


            eMax = eMax * CC
            eMin = eMin * CC

            ' ScaleLimit is set before both AutoScaleNumber calls, which round the scaled extremes
            ' into the axis limits.
            UG.ScaleLimit = 0.0000000000001
            GS.Ymax = UG.AutoScaleNumber(eMax, 3)
            GS.Ymin = UG.AutoScaleNumber(eMin, 2)

        End If


        UG.Properties.XKey = "Frequency (Hz)"
        If Psd = UData.Domain.FREQ Then
            UG.Properties.YKey = "Acceleration " & vbCrLf & U.Units(0).Label
        Else
            UG.Properties.YKey = "PSD " & vbCrLf & "(" & U.Units(0).Label & ")²/hz"
        End If

        i = 1
        If WithClear = True Then
            UG.ClearGraph()
            UG.ClearMarginBackground(G, Rect, BackColor)
        End If

        UG.PlotBackGround(i, G, Rect, 0)

        UG.PlotGridX(i, G, Rect, GS, 1)

        UG.PlotGridY(i, G, Rect, GS, 1)

    End Sub

    ''' <summary>
    ''' Plots the spectrum channels on log-log axes. Each enabled series, except the time column 0,
    ''' gets a Y constant made from the unit factor (squared for PSD) times YScaleFactor.
    ''' </summary>
    Sub GraphFFTTraces(ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale, ByVal AutoScaleX As Boolean, ByVal AutoScaleY As Boolean, ByVal YScaleFactor As Single)
        Dim i, j As Integer
        Dim Psd As Integer
        Dim CC As Single
        Dim vMax, vMin As Single
        Dim xMax As Integer
        Dim xMin As Integer

        UG.LogXOn = 1
        UG.LogYOn = 1

        j = 1

        ' The series count follows the channel count, so series i draws channel i.
        UG.trace.SeriesCnt = UDg.DataCHCnt
        If UDg.YDomain = UData.Domain.FREQ Then
            CC = U.Units(0).Constant
        End If
        If UDg.YDomain = UData.Domain.PSD Then
            CC = U.Units(0).Constant ^ 2
        End If

        For i = 1 To UG.trace.SeriesCnt - 1
            If UG.trace.Series(i).OnOff Then
                UG.trace.Series(i).XConst = 1
                UG.trace.Series(i).YConst = CC * YScaleFactor
            End If
        Next i

        'Do not plot the time axis at all.
        UG.trace.Series(0).OnOff = 0

        UG.trace.Bndx = 1
        UG.trace.Endx = 1
        ' Plots in chunks of 512 points, and each chunk starts where the last one ended so the
        ' line stays joined. With DataLength 1200, the chunks are 1–513, 513–1025 and 1025–1200;
        ' the third chunk is clamped to DataLength and stops the loop.
        Do
            UG.trace.Bndx = UG.trace.Endx
            UG.trace.Endx = UG.trace.Endx + 512
            If UG.trace.Endx > UDg.DataLength - 1 Then UG.trace.Endx = UDg.DataLength
            UG.PlotTraces(j, G, Rect, UDg, GS)
        Loop While UG.trace.Endx < UDg.DataLength - 1

        ' Restores the full index range for later users of the trace settings.
        UG.trace.Bndx = 1
        UG.trace.Endx = UDg.DataLength - 1
    End Sub
    ''' <summary>
    ''' Prepares a log-log SRS graph. The X axis spans from the first X value to the last positive
    ''' one, and the Y axis spans the displayed channels scaled by U.Units(0).Constant once, not
    ''' squared as for PSD.
    ''' </summary>
    Sub GraphSRSBackground(ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale, ByVal AutoScaleX As Boolean, ByVal AutoScaleY As Boolean)
        Dim j, i, l As Integer
        Dim CC, eMax, eMin As Single
        Dim vMax, vMin As Single
        Dim xMax As Integer
        Dim xMin As Integer
        UG.LogXOn = 1
        UG.LogYOn = 1

        Graph_SetColor(UG, WithClear)

        If AutoScaleX = True Then
            GS.Xmin = UDg.X(0)
            ' Scans backwards past trailing zero or negative X entries. For example, X ending {…,
            ' 2000, 0, 0} gives Xmax 2000.
            For i = UDg.DataLength - 1 To 0 Step -1
                GS.Xmax = UDg.X(i)
                If GS.Xmax > 0 Then Exit For
            Next
            UG.AutoScaleGridX(GS.Xmax, GS.Xmin)
        End If

        'Find the max of all the channels
        If AutoScaleY = True Then
            eMax = Single.NegativeInfinity
            eMin = Single.PositiveInfinity
            For i = 1 To UDg.DataCHCnt - 1
                If UDg.DataCHMap And CType(2 ^ i, Long) Then
                    Analysis_MaxMin(UDg.CH(i).Y, 0, UDg.DataLength - 1, vMax, xMax, vMin, xMin)
                    If vMax > eMax Then eMax = vMax
                    If vMin < eMin Then eMin = vMin
                End If
            Next i
            eMax = CType(eMax * U.Units(0).Constant, Single)
            eMin = CType(eMin * U.Units(0).Constant, Single)

            UG.ScaleLimit = 0.0000000000001
            GS.Ymax = UG.AutoScaleNumber(eMax, 3)
            GS.Ymin = UG.AutoScaleNumber(eMin, 2)

        End If

        UG.Properties.XKey = "Frequency (Hz)"
        ' The Y key is replaced only when the group is in the SRS domain; otherwise the previous
        ' key stays.
        If UDg.YDomain = UData.Domain.SRS Then UG.Properties.YKey = "Acceleration " & vbCrLf & U.Units(0).Label

        j = 1
        If WithClear = True Then
            UG.ClearGraph()
            UG.ClearMarginBackground(G, Rect, BackColor)
        End If

        UG.PlotBackGround(j, G, Rect, 0)

        UG.PlotGridX(j, G, Rect, GS, 1)

        UG.PlotGridY(j, G, Rect, GS, 1)

    End Sub
    ''' <summary>
    ''' Plots SRS channels in 512-point chunks, as GraphFFTTraces does. Every series from 1 up gets
    ''' width 1 and the Y constant, whether or not it is currently on.
    ''' </summary>
    Sub GraphSRSTraces(ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale, ByVal AutoScaleX As Boolean, ByVal AutoScaleY As Boolean, ByVal YScaleFactor As Single)
        Dim i, j As Integer
        Dim CC As Single
        Dim vMax, vMin, eMax, eMin As Single
        Dim xMax As Integer
        Dim xMin As Integer

        UG.LogXOn = 1
        UG.LogYOn = 1

        Graph_SetColor(UG, WithClear)


        j = 1

        UG.trace.Bndx = 1
        UG.trace.Endx = UDg.DataLength - 1

        UG.trace.SeriesCnt = UDg.DataCHCnt

        For i = 1 To UG.trace.SeriesCnt - 1
            UG.trace.Series(i).XConst = 1
            UG.trace.Series(i).LineWidth = 1
            UG.trace.Series(i).YConst = CType(U.Units(0).Constant * YScaleFactor, Single)
        Next

        'Do not plot the time axis at all.
        UG.trace.Series(0).OnOff = 0


        UG.trace.Bndx = 1
        UG.trace.Endx = 1
        Do
            UG.trace.Bndx = UG.trace.Endx
            UG.trace.Endx = UG.trace.Endx + 512
            If UG.trace.Endx > UDg.DataLength - 1 Then UG.trace.Endx = UDg.DataLength
            UG.PlotTraces(j, G, Rect, UDg, GS)
        Loop While UG.trace.Endx < UDg.DataLength - 1

        UG.trace.Bndx = 1
        UG.trace.Endx = UDg.DataLength - 1
    End Sub
    ''' <summary>
    ''' Lays out the trip-time axis. The grid step is picked from the X span in seconds, the first
    ''' grid line is aligned to a whole step of the clock time, and the Y grid is fixed at 0–10 in
    ''' 10 divisions. In preview, only the X grid is drawn, with no Y grid and no start/end labels.
    ''' </summary>
    Sub GraphQHBackground(ByVal UG As JaldeTro.UGraph, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale, ByVal XTimeStart As DateTime, ByVal XTimeEnd As DateTime)
        Dim i As Integer
        Dim Strt As String
        Dim XRange, StartOffset As Single
        Dim xEnd As String
        Dim XUnits As String = ""
        Dim XGridStep As Single
        Dim LS As JaldeTro.GraphScale = GS
        Dim XString As String
        Dim StartSeconds As Integer

        Graph_SetColor(UG, WithClear)

        'Set the X time scale to a predertimed size depending firstly on the TripLength
        XRange = GS.Xmax - GS.Xmin
        ' The branches are tested in order, so a span exactly on a boundary takes the finer step.
        ' For example, 60 s gives seconds and 3600 s gives minutes. Spans up to 518400 s (6 days)
        ' use 6-hour steps, up to 7257600 s (84 days) use days, up to 15552000 s (180 days) use
        ' weeks, and longer spans use 30-day steps.
        If XRange <= 60 Then
            XGridStep = 1
            XUnits = "(Seconds)"
        ElseIf XRange >= 60 And XRange <= 3600 Then
            XGridStep = 60
            XUnits = "(Minutes)"
        ElseIf XRange >= 3600 And XRange <= 86400 Then
            XGridStep = 3600
            XUnits = "(Hours)"
        ElseIf XRange >= 86400 And XRange <= 518400 Then
            XGridStep = 6 * 3600
            XUnits = "(6 Hours)"
        ElseIf XRange >= 518400 And XRange <= 7257600 Then
            XGridStep = 24 * 3600
            XUnits = "(Days)"
        ElseIf XRange >= 7257600 And XRange <= 15552000 Then
            XGridStep = 24 * 3600 * 7
            XUnits = "(Weeks)"
        ElseIf XRange > 15552000 Then
            XGridStep = 24 * 3600 * 30
            XUnits = "(30 Days)"
        End If
        UG.Properties.GridXperDiv = XGridStep
        UG.Properties.XKey = "Trip Time " & XUnits

        ' Only the time of day enters. For example, a start at 10:15:30 is 36930 s; with a 3600 s
        ' step the offset is 930, so GridXStart is 2670 and the first line lands on 11:00.
        StartSeconds = CInt(XTimeStart.Hour) * 3600 + XTimeStart.Minute * 60 + XTimeStart.Second
        StartOffset = StartSeconds Mod XGridStep

        UG.Properties.GridXStart = XGridStep - StartOffset

        Dim Ymin, eMax, eMin As Single
        Ymin = 0
        eMax = 10
        eMin = 0

        LS.Ymax = eMax
        LS.Ymin = Ymin
        UG.Properties.GridYDiv = 10
        UG.Properties.GridPDiv = 10
        UG.Properties.GridYperDiv = (eMax - eMin) / 10
        UG.Properties.YKey = " "

        i = 1

        If WithClear = True Then
            UG.ClearGraph()
            UG.ClearMarginBackground(G, Rect, BackColor)
        End If

        UG.PlotBackGround(i, G, Rect, 0)
        ' The DateTime results convert implicitly to strings in the current culture, which Option
        ' Strict Off allows.
        Strt = XTimeStart.AddSeconds(GS.Xmin)
        xEnd = XTimeStart.AddSeconds(GS.Xmax)

        UG.PlotGridX(i, G, Rect, LS, 0)
        If Preview = False Then
            UG.PlotGridY(i, G, Rect, LS, 0)
            UG.PlotXLabel(i, G, Rect, Strt, xEnd)
        End If

    End Sub
    ''' <summary>
    ''' Sets a channel's Y scale from 0 up to its peak converted into display units, rounded by
    ''' AutoScale125. Channels 0 and 2 share U.Units(0), channel 4 goes through TempConv_Out, and
    ''' channel 5 is left unconverted. A missing channel gets 0–1; an index outside 0–7 leaves vUnit
    ''' at 0.
    ''' </summary>
    Sub GraphQHAutoScale(ByVal UDg As UDataClass.DataGroup, ByRef GS As JaldeTro.GraphScale, ByVal CHndx As Integer)
        Dim i = CHndx
        Dim vMax, vMin As Single
        Dim vUnit As Single
        Dim xMax As Integer
        Dim xMin As Integer

        If Not (UDg.CH(i) Is Nothing) Then
            Analysis_MaxMin(UDg.CH(i).Y, 0, UDg.DataLength - 1, vMax, xMax, vMin, xMin)
            Select Case i
                Case 0, 2
                    vUnit = CType(vMax * U.Units(0).Constant, Single)
                Case 1
                    vUnit = CType(vMax * U.Units(1).Constant, Single)
                Case 3
                    vUnit = CType(vMax * U.Units(2).Constant, Single)
                Case 4
                    vUnit = U.TempConv_Out(vMax)
                Case 5
                    vUnit = vMax
                Case 6
                    vUnit = CType(vMax * U.Units(9).Constant, Single)
                Case 7
                    vUnit = CType(vMax * U.Units(10).Constant, Single)

            End Select
            GS.Ymin = 0
            GS.Ymax = AutoScale125(10, vUnit)
        Else
            GS.Ymin = 0
            GS.Ymax = 1
        End If
    End Sub


    ''' <summary>
    ''' Builds the left-hand scale text for every channel whose bit in KeyMap is set. There is one
    ''' line per channel: the Ymin values go at the bottom and the Ymax values at the top, each
    ''' followed by that channel's unit label. For example, KeyMap 5 (bits 0 and 2) gives two-line
    ''' labels for channel 0 and for channel 2 with " RMS".
    ''' </summary>
    Sub GraphQHScale(ByVal UG As JaldeTro.UGraph, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS() As JaldeTro.GraphScale, ByVal KeyMap As Integer)
        Dim i As Integer
        Dim XUnits As String = ""
        Dim k As Integer
        Dim Strt As String
        Dim xEnd As String
        Dim Label As String = ""
        Dim LabelLine As String = ""
        Dim yMid As String
        Dim yKey As String = ""

        yMid = ""
        k = 0
        For i = 0 To 9
            If KeyMap And CType(2 ^ i, Long) Then
                Select Case i
                    Case 0
                        XUnits = U.Units(0).Label
                    Case 1
                        XUnits = U.Units(1).Label
                    Case 2
                        XUnits = U.Units(0).Label & " RMS"
                    Case 3
                        XUnits = U.Units(2).Label
                    Case 4
                        XUnits = U.Units(6).Label
                    Case 5
                        XUnits = U.Units(7).Label
                    Case 6
                        XUnits = U.Units(9).Label
                    Case 7
                        XUnits = U.Units(10).Label

                End Select
                ' k counts the emitted lines, so a vbCrLf separator goes before every line but the
                ' first.
                k = k + 1
                If k > 1 Then
                    LabelLine = vbCrLf
                Else
                    LabelLine = ""
                End If
                Label = Label & LabelLine & GS(i).Ymax & " " & XUnits
                yKey = yKey & LabelLine & GS(i).Ymin & " " & XUnits
                yMid = yMid & LabelLine & ((GS(i).Ymax - GS(i).Ymin) / 2 + GS(i).Ymin) & " " & XUnits
            End If
        Next

        Dim j As Integer = 1

        Dim Height As SizeF
        Height = G.MeasureString("X", UG.Properties.TextFont)
        ' The bottom label block has k lines, so it is lifted by k−1 text heights to keep its last
        ' line at the axis foot. The shift is reset before the top block is drawn.
        UG.Properties.ylblUpshift = CType(Height.Height * (k - 1), Long)

        UG.PlotYLabel(j, G, Rect, yKey, "")
        UG.Properties.ylblUpshift = 0

        UG.PlotYLabel(j, G, Rect, "", Label)
    End Sub

    ''' <summary>
    ''' Plots a single trip channel, CHndx, as symbols. All eight series are switched off and given
    ''' per-channel colours and unit constants, and then only the chosen series is turned on.
    ''' Channels 0–3 switch the trace type from 1 to 2.
    ''' </summary>
    Sub GraphQHTraces(ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale, ByVal CHndx As Integer)
        Dim j, i As Integer
        Dim XTC As Single
        Dim SampleTime As Single
        Dim YUnits() As Single

        Dim k As Integer


        j = 1
        UG.trace.Bndx = 0
        UG.trace.Endx = UDg.DataLength - 1
        UG.trace.SeriesCnt = 8

        For i = 0 To UG.trace.SeriesCnt - 1
            UG.trace.Series(i).OnOff = 0
            UG.trace.Series(i).LineWidth = 0
            UG.trace.Series(i).SymbolStyle = 1
            UG.trace.Type = 1
        Next

        'Plot a single channel at a time.
        If CHndx = 0 Or CHndx = 1 Or CHndx = 2 Or CHndx = 3 Then
            UG.trace.Type = 2
        End If

        UG.Properties.GridYDiv = 10
        UG.Properties.GridPDiv = 10
        UG.Properties.GridYperDiv = (GS.Ymax - GS.Ymin) / 10

        UG.trace.Series(0).Color = Color.FromArgb(TraceProperties(30).TColor)
        UG.trace.Series(1).Color = Color.FromArgb(TraceProperties(31).TColor)
        UG.trace.Series(2).Color = Color.FromArgb(TraceProperties(32).TColor)
        UG.trace.Series(3).Color = Color.FromArgb(TraceProperties(33).TColor)
        UG.trace.Series(4).Color = Color.FromArgb(TraceProperties(34).TColor)
        UG.trace.Series(5).Color = Color.FromArgb(TraceProperties(35).TColor)
        ' Series 6 and 7 reuse the colours of entries 32 and 30.
        UG.trace.Series(6).Color = Color.FromArgb(TraceProperties(32).TColor)
        UG.trace.Series(7).Color = Color.FromArgb(TraceProperties(30).TColor)


        UG.trace.Series(0).YConst = CType(U.Units(0).Constant, Single) 'm/s²
        UG.trace.Series(1).YConst = CType(U.Units(1).Constant, Single) 'm/s
        UG.trace.Series(2).YConst = CType(U.Units(0).Constant, Single)
        UG.trace.Series(3).YConst = CType(U.Units(2).Constant, Single)
        UG.trace.Series(4).YConst = 1
        UG.trace.Series(5).YConst = 1
        UG.trace.Series(6).YConst = CType(U.Units(9).Constant, Single)
        UG.trace.Series(7).YConst = CType(U.Units(10).Constant, Single)

        ' -1 is the VB value of True, which turns the series on.
        UG.trace.Series(CHndx).OnOff = -1

        ' Temperature is converted point by point into a new array, because TempConv_Out is
        ' applied per value rather than as a multiplier. This is why series 4 keeps a YConst of 1.
        If CHndx = 4 Then
            Dim YUnit() As Single
            'special conversion because tempature which is usually defaulted to C.
            ReDim YUnit(0 To UDg.DataLength - 1)
            For i = 0 To UDg.DataLength - 1
                YUnit(i) = U.TempConv_Out(UDg.CH(CHndx).Y(i))
            Next i
            k = UG.PlotXY(j, G, Rect, UDg.X, YUnit, GS, 4)
        Else
            k = UG.PlotXY(j, G, Rect, UDg, GS, CHndx)
        End If

    End Sub

    ''' <summary>
    ''' Draws the background of the acceleration versus delta-V graph. The grid has 10 divisions
    ''' taken from a GraphScale already filled, normally by GraphAccVelAutoScale. It also leaves
    ''' trace.Type at 1 for the traces call that follows.
    ''' </summary>
    Sub GraphAccVel_Background(ByRef UG As JaldeTro.UGraph, ByVal UD() As UDataClass.UData, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale, ByVal CHndx As Integer)
        Dim i, j As Integer

        Dim Yunit, Xunit, eMax, eMin As Single
        Graph_SetColor(UG, WithClear)

        UG.Properties.GridXStart = GS.Xmin
        UG.Properties.GridXperDiv = (GS.Xmax - GS.Xmin) / 10
        UG.Properties.GridYperDiv = (GS.Ymax - GS.Ymin) / 10
        UG.Properties.GridYDiv = 10
        UG.Properties.GridPDiv = 10
        UG.Properties.YKey = "Acceleration" & vbCrLf & U.Units(0).Label
        UG.Properties.XKey = "Delta V (" & U.Units(1).Label & ")"

        i = 1
        If WithClear = True Then
            UG.ClearGraph()
            UG.ClearMarginBackground(G, Rect, BackColor)
        End If

        'Now do some fancy stuff
        UG.PlotBackGround(i, G, Rect, 0)
        UG.PlotGridX(i, G, Rect, GS, 1)
        UG.PlotGridY(i, G, Rect, GS, 1)
        UG.trace.Type = 1

    End Sub
    ''' <summary>
    ''' Scatters each enabled channel of UD(0) and UD(1), using Group(1) values as X (delta V) and
    ''' Group(0) values as Y (acceleration). A channel is plotted only if the data marks it on and
    ''' its trace series is already on. Group(1) is expected to carry the same channel indices as
    ''' Group(0).
    ''' </summary>
    Sub GraphAccVel_Traces(ByRef UG As JaldeTro.UGraph, ByVal UD() As UDataClass.UData, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale, ByVal CHndx As Integer)
        Dim i, j As Integer

        If UD Is Nothing Then Exit Sub

        j = 1
        UG.trace.Series(0).OnOff = 0

        For i = 0 To 1
            If Not UD(i).Group(0) Is Nothing Then
                If UD(i).Group(0).DataLength > 0 Then
                    ' The CHndx parameter is reused as the loop counter, so the value passed in is
                    ' ignored.
                    For CHndx = 0 To UD(i).Group(0).DataCHCnt - 1

                        If UD(i).IsChOn(0, CHndx) <> 0 Then
                            If UG.trace.Series(CHndx).OnOff Then
                                UG.trace.Series(CHndx).SymbolStyle = 1
                                UG.trace.Series(CHndx).YConst = CType(U.Units(0).Constant, Single)  'm/s²
                                UG.trace.Series(CHndx).XConst = CType(U.Units(1).Constant, Single) 'm/s
                                UG.trace.Bndx = 0
                                ' The plot range comes from the Group(1) array length, so both
                                ' groups' arrays are expected to be equally long.
                                UG.trace.Endx = UD(i).Group(1).CH(CHndx).Y.Length - 1
                                UG.PlotXY(j, G, Rect, UD(i).Group(1).CH(CHndx).Y, UD(i).Group(0).CH(CHndx).Y, GS, CHndx)
                            End If

                        End If
                    Next CHndx
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Finds the largest acceleration (Group(0)) and largest delta V (Group(1)) across both data
    ''' sets, over channels that exist, are on, and are selected by bit 2^j of ChanMap. Both axes
    ''' then start at 0, with tops rounded by AutoScale125.
    ''' </summary>
    Sub GraphAccVelAutoScale(ByVal UD() As UDataClass.UData, ByRef GS As JaldeTro.GraphScale, ByVal ChanMap As Integer)
        Dim i, j As Integer
        Dim yMax, XMax, vMin, vMinY As Single
        Dim xChan As Integer
        Dim xMin As Integer

        For i = 0 To 1
            For j = 0 To UD(i).Group(0).CH.Length - 1
                If Not (UD(i).Group(0).CH(j) Is Nothing) AndAlso UD(i).IsChOn(0, j) Then
                    If ChanMap And CType(2 ^ j, Long) Then
                        Analysis_MaxMin(UD(i).Group(0).CH(j).Y, 0, UD(i).Group(0).DataLength - 1, vMinY, xChan, vMin, xMin)
                        ' vMinY receives the value from the max position of Analysis_MaxMin. yMax
                        ' and XMax start at 0, so an all-negative or empty selection leaves a 0
                        ' peak.
                        If yMax < vMinY Then yMax = vMinY
                        Analysis_MaxMin(UD(i).Group(1).CH(j).Y, 0, UD(i).Group(1).DataLength - 1, vMinY, xChan, vMin, xMin)
                        If XMax < vMinY Then XMax = vMinY
                    End If
                End If
            Next
        Next
        ' The peaks are converted into display units before rounding, so the axis limits are in
        ' the units shown on the keys.
        yMax = CType(yMax * U.Units(0).Constant, Single)
        XMax = CType(XMax * U.Units(1).Constant, Single)
        GS.Ymin = 0
        GS.Ymax = AutoScale125(10, yMax)

        GS.Xmin = 0
        GS.Xmax = AutoScale125(10, XMax)

    End Sub

    ''' <summary>
    ''' Draws two layers on one graph: Group(0) as a width-2 line (type 2) against GS(0), then
    ''' Group(1) as type 0 against GS(1). Only series 0 is used. It exits when Group(0) has at most
    ''' one X value, and skips the second layer when Group(1) channel 0 has at most one value.
    ''' </summary>
    Sub GraphDistribution(ByVal UG As JaldeTro.UGraph, ByVal UD As UDataClass.UData, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS() As JaldeTro.GraphScale, ByVal UnitMode As Integer)
        Dim i, j, RawMap As Integer
        Dim KeyMap As Integer
        Dim XUnits As String = ""

        If UD Is Nothing Then Exit Sub
        If UD.Group(0).X.Length <= 1 Then Exit Sub
        i = 0
        j = 0
        RawMap = 1

        ' The Y grid spacing is recomputed before each layer because each group has its own
        ' GraphScale.
        UG.Properties.GridYperDiv = (GS(0).Ymax - GS(0).Ymin) / 10
        UG.Properties.GridYDiv = 10
        UG.Properties.GridPDiv = 10


        ' The X constant set here still applies in the second pass.
        UG.trace.Series(0).XConst = CType(U.Units(UnitMode).Constant, Single)
        UG.trace.Type = 2
        UG.trace.Series(0).OnOff = -1
        UG.trace.Series(0).Color = Color.FromArgb(TraceProperties(32).TColor)
        UG.trace.Series(0).LineWidth = 2
        UG.PlotTraces(RawMap, G, Rect, UD.Group(0), GS(0))

        UG.Properties.GridYperDiv = (GS(1).Ymax - GS(1).Ymin) / 10
        UG.Properties.GridYDiv = 10
        UG.Properties.GridPDiv = 10


        UG.trace.Type = 0
        UG.trace.Series(0).OnOff = -1
        UG.trace.Series(0).Color = Color.FromArgb(TraceProperties(33).TColor)
        UG.trace.Series(0).LineWidth = 2
        If UD.Group(1).CH(0).Y.Length > 1 Then UG.PlotTraces(RawMap, G, Rect, UD.Group(1), GS(1))


    End Sub
    ''' <summary>
    ''' Sets a distribution Y scale from 0 to the channel's peak, with a floor of 10 so that small
    ''' or empty counts still give a usable axis. Indices other than 0 and 1 leave vUnit at 0, which
    ''' the floor raises to 10. A missing channel gets 0–10.
    ''' </summary>
    Sub GraphDistributionAutoScale(ByVal UDg As UDataClass.DataGroup, ByRef GS As JaldeTro.GraphScale, ByVal ChNdx As Integer)
        Dim i = ChNdx
        Dim vMax, vMin As Single
        Dim vUnit As Single
        Dim xMax As Integer
        Dim xMin As Integer

        If Not (UDg.CH(i) Is Nothing) Then
            Analysis_MaxMin(UDg.CH(i).Y, 0, UDg.DataLength - 1, vMax, xMax, vMin, xMin)
            Select Case i
                Case 0
                    vUnit = vMax
                Case 1
                    vUnit = vMax
            End Select
            If vUnit < 10 Then vUnit = 10
            GS.Ymin = 0
            GS.Ymax = AutoScale125(10, vUnit)
        Else
            GS.Ymin = 0
            GS.Ymax = 10
        End If
    End Sub


End Module
