' Sets up graph defaults and draws graphs and their keys. DefaultTraceProperties and
' DefaultScaleProperties fill the shared TraceProperties table and the Scale_* objects.
' Graph_SetColor and the key routines then read colours from that table. A time plot is drawn onto
' one Graphics in three passes that share one GraphScale: GraphTimeBackground sets colours, scales
' the axes when asked and draws the grid; GraphTimeTraces plots the series inside that scale; and
' GraphTimeMarkers adds the edit channel's markers. LoadQHDropDistUD builds a separate two-group
' distribution dataset from an array of drop values.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Module SaverX_Module2
    ''' <summary>
    ''' Builds a new two-group UData from DropY, replacing whatever UDdhDist referred to. The point
    ''' count comes from the largest drop value, after it is converted with unit constant 2 and
    ''' passed through AutoScale125.
    ''' </summary>
    Public Sub LoadQHDropDistUD(ByRef UDdhDist As UDataClass.UData, ByVal DropY() As Single)
        Dim minValue As Single
        Dim MinLine As Single
        Dim MinIndex As Integer
        Dim MaxLine As Single
        Dim MaxIndex As Integer

        UDdhDist = New UDataClass.UData()
        UDdhDist.DataGroupCnt = 2
        UDdhDist.header.YDomain = 10

        UDdhDist.header.DataCHMap = 1
        UDdhDist.header.DataCHCnt = 1

        UDdhDist.header.DataType = 2
        UDdhDist.header.XType = 1
        ' Analysis_MaxMin returns the maximum in its fourth argument and the minimum in its sixth.
        ' Only the maximum is used afterwards.
        Analysis_MaxMin(DropY, 0, DropY.Length - 1, MaxLine, MaxIndex, MinLine, MinIndex)
        minValue = AutoScale125(10, MaxLine * U.Units(2).Constant)
        ' Option Strict is off, so the Single converts implicitly to Integer and is rounded to the
        ' nearest whole number. For example, 12.6 becomes 13.
        Dim DataArrayLength As Integer = minValue
        UDdhDist.header.YType = 1
        UDdhDist.header.DataLength = DataArrayLength
        UDdhDist.dimData(0, 0, False)

        ' These repeat the header values set just above, so the second group is dimensioned with
        ' the same length as the first.
        UDdhDist.header.YType = 1
        UDdhDist.header.DataLength = DataArrayLength
        UDdhDist.dimData(1, 1, False)

        ' Fills the channel 0 X and Y arrays of both groups from DropY. It passes arrays of groups
        ' that the two dimData calls set up, so it must follow them.
        Analysis_DataDistribution(1, DropY, UDdhDist.Group(0).CH(0).X, UDdhDist.Group(0).CH(0).Y, UDdhDist.Group(1).CH(0).X, UDdhDist.Group(1).CH(0).Y)


    End Sub

    ''' <summary>
    ''' Fills the shared TraceProperties table. Index 1 is the background, 2 text, 3 grid, 4 zero
    ''' line, 5 the resultant, 6 to 21 channels 1 to 16, and 30 to 35 the quantities of the second
    ''' page. Other indices get only an ItemID.
    ''' </summary>
    Public Sub DefaultTraceProperties()
        Dim Ch As Integer
        TraceProperties(1).ItemName = "Graph Background"
        TraceProperties(2).ItemName = "Graph Text"
        TraceProperties(3).ItemName = "Graph GridLines"
        TraceProperties(4).ItemName = "Graph ZeroLine"
        TraceProperties(5).ItemName = "Resultant"
        TraceProperties(6).ItemName = "Channel 1"
        TraceProperties(7).ItemName = "Channel 2"
        TraceProperties(8).ItemName = "Channel 3"
        TraceProperties(9).ItemName = "Channel 4"
        TraceProperties(10).ItemName = "Channel 5"
        TraceProperties(11).ItemName = "Channel 6"
        TraceProperties(12).ItemName = "Channel 7"
        TraceProperties(13).ItemName = "Channel 8"
        TraceProperties(14).ItemName = "Channel 9"
        TraceProperties(15).ItemName = "Channel 10"
        TraceProperties(16).ItemName = "Channel 11"
        TraceProperties(17).ItemName = "Channel 12"
        TraceProperties(18).ItemName = "Channel 13"
        TraceProperties(19).ItemName = "Channel 14"
        TraceProperties(20).ItemName = "Channel 15"
        TraceProperties(21).ItemName = "Channel 16"

        TraceProperties(30).ItemName = "Acceleration"
        TraceProperties(31).ItemName = "Velocity Change"
        TraceProperties(32).ItemName = "RMS"
        TraceProperties(33).ItemName = "Drop Height"
        TraceProperties(34).ItemName = "Temperature"
        TraceProperties(35).ItemName = "Relative Humidity"

        ' TColor holds the on-screen colour. Graph_SetColor reads it when IsDisplay is true.
        TraceProperties(1).TColor = System.Drawing.Color.Black.ToArgb
        TraceProperties(2).TColor = System.Drawing.Color.Black.ToArgb
        TraceProperties(3).TColor = System.Drawing.Color.Green.ToArgb
        TraceProperties(4).TColor = System.Drawing.Color.White.ToArgb
        TraceProperties(5).TColor = System.Drawing.Color.Gainsboro.ToArgb
        TraceProperties(6).TColor = System.Drawing.Color.Red.ToArgb
        TraceProperties(7).TColor = System.Drawing.Color.LimeGreen.ToArgb
        TraceProperties(8).TColor = System.Drawing.Color.Yellow.ToArgb
        TraceProperties(9).TColor = System.Drawing.Color.Khaki.ToArgb
        TraceProperties(10).TColor = System.Drawing.Color.Goldenrod.ToArgb
        TraceProperties(11).TColor = System.Drawing.Color.DarkMagenta.ToArgb
        TraceProperties(12).TColor = System.Drawing.Color.DarkCyan.ToArgb
        TraceProperties(13).TColor = System.Drawing.Color.Tomato.ToArgb
        TraceProperties(14).TColor = System.Drawing.Color.RosyBrown.ToArgb
        TraceProperties(15).TColor = System.Drawing.Color.DarkSalmon.ToArgb
        TraceProperties(16).TColor = System.Drawing.Color.DodgerBlue.ToArgb
        TraceProperties(17).TColor = System.Drawing.Color.SlateBlue.ToArgb
        TraceProperties(18).TColor = System.Drawing.Color.SteelBlue.ToArgb
        TraceProperties(19).TColor = System.Drawing.Color.LightSteelBlue.ToArgb
        TraceProperties(20).TColor = System.Drawing.Color.LightCoral.ToArgb
        TraceProperties(21).TColor = System.Drawing.Color.MediumPurple.ToArgb

        TraceProperties(30).TColor = System.Drawing.Color.Blue.ToArgb
        TraceProperties(31).TColor = System.Drawing.Color.LightBlue.ToArgb
        TraceProperties(32).TColor = System.Drawing.Color.Red.ToArgb
        TraceProperties(33).TColor = System.Drawing.Color.SandyBrown.ToArgb
        TraceProperties(34).TColor = System.Drawing.Color.Yellow.ToArgb
        TraceProperties(35).TColor = System.Drawing.Color.Aqua.ToArgb


        ' PColor holds the colour used when IsDisplay is false. It differs from TColor only for
        ' the background, the zero line and the resultant, so those items stay visible against a
        ' white background.
        TraceProperties(1).PColor = System.Drawing.Color.White.ToArgb
        TraceProperties(2).PColor = System.Drawing.Color.Black.ToArgb
        TraceProperties(3).PColor = System.Drawing.Color.Green.ToArgb
        TraceProperties(4).PColor = System.Drawing.Color.Black.ToArgb
        TraceProperties(5).PColor = System.Drawing.Color.Black.ToArgb
        TraceProperties(6).PColor = System.Drawing.Color.Red.ToArgb
        TraceProperties(7).PColor = System.Drawing.Color.LimeGreen.ToArgb
        TraceProperties(8).PColor = System.Drawing.Color.Yellow.ToArgb
        TraceProperties(9).PColor = System.Drawing.Color.Khaki.ToArgb
        TraceProperties(10).PColor = System.Drawing.Color.Goldenrod.ToArgb
        TraceProperties(11).PColor = System.Drawing.Color.DarkMagenta.ToArgb
        TraceProperties(12).PColor = System.Drawing.Color.DarkCyan.ToArgb
        TraceProperties(13).PColor = System.Drawing.Color.Tomato.ToArgb
        TraceProperties(14).PColor = System.Drawing.Color.RosyBrown.ToArgb
        TraceProperties(15).PColor = System.Drawing.Color.DarkSalmon.ToArgb
        TraceProperties(16).PColor = System.Drawing.Color.DodgerBlue.ToArgb
        TraceProperties(17).PColor = System.Drawing.Color.SlateBlue.ToArgb
        TraceProperties(18).PColor = System.Drawing.Color.SteelBlue.ToArgb
        TraceProperties(19).PColor = System.Drawing.Color.LightSteelBlue.ToArgb
        TraceProperties(20).PColor = System.Drawing.Color.LightCoral.ToArgb
        TraceProperties(21).PColor = System.Drawing.Color.MediumPurple.ToArgb

        TraceProperties(30).PColor = System.Drawing.Color.Blue.ToArgb
        TraceProperties(31).PColor = System.Drawing.Color.LightBlue.ToArgb
        TraceProperties(32).PColor = System.Drawing.Color.Red.ToArgb
        TraceProperties(33).PColor = System.Drawing.Color.SandyBrown.ToArgb
        TraceProperties(34).PColor = System.Drawing.Color.Yellow.ToArgb
        TraceProperties(35).PColor = System.Drawing.Color.Aqua.ToArgb
        'assigns other ax to page 0 which is xy graph

        TraceProperties(1).Page = 0
        TraceProperties(2).Page = 0
        TraceProperties(3).Page = 0
        TraceProperties(4).Page = 0
        TraceProperties(5).Page = 2
        TraceProperties(6).Page = 2
        TraceProperties(7).Page = 2
        TraceProperties(8).Page = 2
        TraceProperties(9).Page = 2
        TraceProperties(10).Page = 2
        TraceProperties(11).Page = 2
        TraceProperties(12).Page = 2
        TraceProperties(13).Page = 2
        TraceProperties(14).Page = 2
        TraceProperties(15).Page = 2
        TraceProperties(16).Page = 2
        TraceProperties(17).Page = 2
        TraceProperties(18).Page = 2
        TraceProperties(19).Page = 2
        TraceProperties(20).Page = 2
        TraceProperties(21).Page = 2
        TraceProperties(30).Page = 1
        TraceProperties(31).Page = 1
        TraceProperties(32).Page = 1
        TraceProperties(33).Page = 1
        TraceProperties(34).Page = 1
        TraceProperties(35).Page = 1
        ' Every element gets its own index as ItemID, including the indices left unnamed above.
        For Ch = 0 To TraceProperties.Length - 1
            TraceProperties(Ch).ItemID = Ch
        Next Ch
    End Sub

    ''' <summary>
    ''' Sets the initial axis scales. For the time and QH scales, the division counts times EUperDiv
    ''' match the limits: 6 divisions of 10 reach +/-60, and 10 divisions of 10 reach 100 with no
    ''' negative side.
    ''' </summary>
    Public Sub DefaultScaleProperties()
        Scale_Time.AutoScale = True
        Scale_Time.EUperDiv = 10
        Scale_Time.PDiv = 6
        Scale_Time.NDiv = 6
        Scale_Time.Max = 60
        Scale_Time.Min = -60

        ' The PSD and SRS scales have no division counts and strictly positive minimums of 1e-8
        ' and 0.01.
        Scale_PSD.AutoScale = True
        Scale_PSD.EUperDiv = 0
        Scale_PSD.PDiv = 0
        Scale_PSD.NDiv = 0
        Scale_PSD.Max = 1
        Scale_PSD.Min = 0.00000001

        Scale_SRS.AutoScale = True
        Scale_SRS.EUperDiv = 0
        Scale_SRS.PDiv = 0
        Scale_SRS.NDiv = 0
        Scale_SRS.Max = 100
        Scale_SRS.Min = 0.01

        ' Eight QH scales, indices 0 to 7, all start at 0 to 100 with autoscale on.
        For i As Integer = 0 To 7
            Scale_QH(i).AutoScale = True
            Scale_QH(i).EUperDiv = 10
            Scale_QH(i).PDiv = 10
            Scale_QH(i).NDiv = 0
            Scale_QH(i).Max = 100
            Scale_QH(i).Min = 0
        Next i
        ' The two tilt scales use 20 per division over 7 divisions each way, with limits of
        ' +/-130.
        For i As Integer = 0 To 1
            Scale_QH_TiltLight(i).AutoScale = True
            Scale_QH_TiltLight(i).EUperDiv = 20
            Scale_QH_TiltLight(i).PDiv = 7
            Scale_QH_TiltLight(i).NDiv = 7
            Scale_QH_TiltLight(i).Max = 130
            Scale_QH_TiltLight(i).Min = -130
        Next i
    End Sub

    ''' <summary>
    ''' Draws on Bmp: G paints into it and Rect is the whole bitmap (UGraph keeps its margins inside
    ''' Rect). Preview graphs are small, so they get the small font and narrow margins of printed graphs.
    ''' </summary>
    Public Sub GraphInitBmp(ByVal UG As JaldeTro.UGraph, ByVal Preview As Boolean, ByVal Bmp As Bitmap, ByRef G As Graphics, ByRef Rect As RectangleF)
        ' The caller receives the new Graphics object and is responsible for disposing it.
        G = Graphics.FromImage(Bmp)
        Rect = New RectangleF(0, 0, Bmp.Width, Bmp.Height)
        ' The preview font and margins are written onto UG itself, so they remain in effect for
        ' later drawing with the same UGraph. The left margin is left unchanged.
        If Preview Then
            UG.Properties.TextFont = New System.Drawing.Font("Arial", 6)
            UG.Margin.Bottom = 30
            UG.Margin.Top = 5
            UG.Margin.Right = 5
        End If
    End Sub

    ''' <summary>
    ''' Applies colours and widths from TraceProperties to UG. True selects the display set
    ''' (TColor/TWidth) and False the print set (PColor/PWidth). Series n reads entry n + 5, so
    ''' series 0 takes the resultant entry and series 1 takes Channel 1 at index 6.
    ''' </summary>
    Public Sub Graph_SetColor(ByVal UG As JaldeTro.UGraph, ByVal IsDisplay As Boolean)
        Dim Iseries As Integer

        If IsDisplay Then
            UG.Properties.GraphColor = System.Drawing.Color.FromArgb(TraceProperties(1).TColor)
            UG.Properties.TextColor = System.Drawing.Color.FromArgb(TraceProperties(2).TColor)
            UG.Properties.Grid.Color = System.Drawing.Color.FromArgb(TraceProperties(3).TColor)
            UG.Properties.Zero.Color = System.Drawing.Color.FromArgb(TraceProperties(4).TColor)

            ' Widths are copied as they are. DefaultTraceProperties sets no widths, so they come
            ' from wherever TWidth and PWidth are filled.
            UG.Properties.Grid.Width = TraceProperties(3).TWidth
            UG.Properties.Zero.Width = TraceProperties(4).TWidth

            For Iseries = 0 To UG.trace.SeriesCnt - 1
                UG.trace.Series(Iseries).Color = System.Drawing.Color.FromArgb(TraceProperties(Iseries + 5).TColor)
                UG.trace.Series(Iseries).LineWidth = TraceProperties(Iseries + 5).TWidth
            Next Iseries
        Else
            UG.Properties.GraphColor = System.Drawing.Color.FromArgb(TraceProperties(1).PColor)
            UG.Properties.TextColor = System.Drawing.Color.FromArgb(TraceProperties(2).PColor)
            UG.Properties.Grid.Color = System.Drawing.Color.FromArgb(TraceProperties(3).PColor)
            UG.Properties.Zero.Color = System.Drawing.Color.FromArgb(TraceProperties(4).PColor)
            UG.Properties.Grid.Width = TraceProperties(3).PWidth
            UG.Properties.Zero.Width = TraceProperties(4).PWidth

            For Iseries = 0 To UG.trace.SeriesCnt - 1
                UG.trace.Series(Iseries).Color = System.Drawing.Color.FromArgb(TraceProperties(Iseries + 5).PColor)
                UG.trace.Series(Iseries).LineWidth = TraceProperties(Iseries + 5).PWidth
            Next Iseries
        End If
    End Sub


    ''' <summary>
    ''' Draws a vertical list of series keys from the top-left of Rect: a short coloured tick, then
    ''' the label, 12 pixels apart. Only series switched on get a row. When ShowResultant is true,
    ''' it also draws a small three-axis symbol in the left margin.
    ''' </summary>
    Public Sub GraphKey(ByVal UG As JaldeTro.UGraph, ByVal G As Graphics, ByVal Rect As RectangleF, ByVal ShowResultant As Boolean)
        Dim Ch As Integer
        Dim yoff As Integer
        ' The array has SeriesCnt + 1 slots, but pens are created only for indices 0 to SeriesCnt
        ' - 1.
        Dim Pen(UG.trace.SeriesCnt) As Pen
        Dim xoff As Integer
        Dim TraceID As Integer
        Dim MyFont As Font
        Dim orient As Integer
        Dim ChKey As String


        For Ch = 0 To UG.trace.SeriesCnt - 1
            Pen(Ch) = New System.Drawing.Pen(UG.trace.Series(Ch).Color, 2)
        Next Ch
        yoff = Rect.Top
        xoff = Rect.Left
        ' Series 0 is the resultant, so starting at 1 leaves it out of the key. The remaining
        ' labels follow the series index, so series 3 is listed as CH3.
        If ShowResultant Then
            TraceID = 0
        Else
            TraceID = 1
        End If
        MyFont = New Font("Arial", 6, FontStyle.Regular)

        For Ch = TraceID To UG.trace.SeriesCnt - 1
            If UG.trace.Series(Ch).OnOff Then

                ' The variable orient starts at 0 and grows by 12 for each row drawn. With series
                ' 0 off and series 1 and 2 on, the ticks are drawn at yoff and yoff + 12.
                G.DrawLine(Pen(Ch), xoff + 2, yoff + orient, xoff + 2, yoff + orient + 8)
                If Ch = 0 Then
                    ChKey = "Resultant"
                Else
                    ChKey = "CH" & Ch.ToString
                End If
                G.DrawString(ChKey, MyFont, Brushes.Black, xoff + 5, yoff + orient)
                orient = orient + 12
            End If
        Next Ch



        If ShowResultant Then
            xoff = 2
            orient = 0
            ' Places the symbol 35 pixels below the vertical centre of the plot area. Its x
            ' position is 20 pixels left of the middle of the left margin; for example, a left
            ' margin of 80 gives Rect.Left + 20.
            yoff = Rect.Top + ((Rect.Height - UG.Margin.Bottom - UG.Margin.Top) / 2) + UG.Margin.Top + 35
            xoff = Rect.Left + (UG.Margin.Left / 2 - 20)
            ' The three lines meet at (xoff + 5, yoff + 10): a horizontal line in series 1's
            ' colour, a vertical line in series 3's colour and a diagonal in series 2's colour.
            ' Pens 1 to 3 must exist, so this needs a SeriesCnt of at least 4.
            G.DrawLine(Pen(1), xoff + 5, yoff + orient + 10, xoff + 15, yoff + orient + 10)
            G.DrawLine(Pen(3), xoff + 5, yoff + orient + 0, xoff + 5, yoff + orient + 10)
            G.DrawLine(Pen(2), xoff + 0, yoff + orient + 15, xoff + 5, yoff + orient + 10)
        End If
        ' Pens and the font are created on every call and disposed here. The caller's Graphics
        ' object is not touched.
        For Ch = 0 To UG.trace.SeriesCnt - 1
            Pen(Ch).Dispose()
        Next Ch
        MyFont.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a key for the QH graph, starting at the vertical centre of the plot area. Bit n of
    ''' KeyMap, for n from 0 to 7, adds a row for series n with that quantity's label. Each bit that
    ''' is set needs a pen, so SeriesCnt must exceed the highest bit used.
    ''' </summary>
    Public Sub GraphKeyQH(ByVal UG As JaldeTro.UGraph, ByVal G As Graphics, ByVal Rect As RectangleF, ByVal KeyMap As Integer)
        Dim Ch As Integer
        Dim yoff As Integer
        Dim Pen(UG.trace.SeriesCnt) As Pen
        Dim xoff As Integer
        Dim MyFont As Font
        Dim orient As Integer
        Dim ChKey As String

        For Ch = 0 To UG.trace.SeriesCnt - 1
            Pen(Ch) = New System.Drawing.Pen(UG.trace.Series(Ch).Color)
        Next Ch
        xoff = Rect.Left + 5
        yoff = Rect.Top + UG.Margin.Top + ((Rect.Height - UG.Margin.Top - UG.Margin.Bottom) / 2)
        ChKey = ""
        MyFont = New Font("Arial", 7, FontStyle.Regular)
        For Ch = 0 To 7
            ' Option Strict is off, so the Double power of two is combined with KeyMap as an
            ' integer mask, and any non-zero result counts as True. For example, KeyMap = 5
            ' selects bits 0 and 2 and draws Acceleration, then RMS 12 pixels lower.
            If KeyMap And 2 ^ Ch Then
                G.DrawLine(Pen(Ch), xoff, yoff + orient, xoff, yoff + orient + 8)
                Select Case Ch
                    Case 0
                        ChKey = "Acceleration"
                    Case 1
                        ChKey = "Delta V"
                    Case 2
                        ChKey = "RMS"
                    Case 3
                        ChKey = "Drop Height"
                    Case 4
                        ChKey = "Temperature"
                    Case 5
                        ChKey = "%RH"
                    Case 6
                        ChKey = "Pressure"
                    Case 7
                        ChKey = "Altitude"
                End Select
                G.DrawString(ChKey, MyFont, Brushes.Black, xoff + 5, yoff + orient)
                orient = orient + 12
            End If
        Next Ch
        For Ch = 0 To UG.trace.SeriesCnt - 1
            Pen(Ch).Dispose()
        Next Ch
        MyFont.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the key for the distribution graph at the left edge, starting at the vertical middle
    ''' between the margins. The two pens take their display colours from the Drop Height entry (33)
    ''' and the RMS entry (32), whichever colour set is in use elsewhere.
    ''' </summary>
    Public Sub GraphKeyDistribution(ByVal UG As JaldeTro.UGraph, ByVal G As Graphics, ByVal Rect As RectangleF, ByVal KeyMap As Integer)
        Dim Ch As Integer
        Dim yoff As Integer
        Dim Pen(1) As Pen
        Dim xoff As Integer
        Dim MyFont As Font
        Dim orient As Integer
        Dim ChKey As String

        Pen(0) = New System.Drawing.Pen(System.Drawing.Color.FromArgb(TraceProperties(33).TColor))
        Pen(1) = New System.Drawing.Pen(System.Drawing.Color.FromArgb(TraceProperties(32).TColor))

        yoff = 2
        xoff = UG.Margin.Left
        yoff = (Rect.Bottom - UG.Margin.Top - UG.Margin.Bottom) / 2 + UG.Margin.Top
        ChKey = ""
        MyFont = New Font("Arial", 6, FontStyle.Regular)
        ' Pen holds only indices 0 and 1, so only bits 0 and 1 of KeyMap may be set. Bit 0 gives
        ' "Percent at or Below" and bit 1 gives "Event Count".
        For Ch = 0 To 5
            If KeyMap And 2 ^ Ch Then
                G.DrawLine(Pen(Ch), 2, yoff + orient, 2, yoff + orient + 8)
                Select Case Ch
                    Case 0
                        ChKey = "Percent at or Below"
                    Case 1
                        ChKey = "Event Count"
                End Select
                G.DrawString(ChKey, MyFont, Brushes.Black, 5, yoff + orient)
                orient = orient + 12
            End If
        Next Ch
        Pen(0).Dispose()
        Pen(1).Dispose()
        MyFont.Dispose()
    End Sub

    ''' <summary>
    ''' Prepares the time graph: it applies the display colours when WithClear is true and the print
    ''' colours otherwise, optionally computes the X and Y limits into GS, sets the axis captions,
    ''' then draws the background, X labels and both grids. GraphTimeTraces reads the same GS
    ''' afterwards.
    ''' </summary>
    Public Sub GraphTimeBackground(ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As System.Drawing.Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale, ByVal AutoScaleX As Boolean, ByVal AutoScaleY As Boolean)

        Dim MaxY As Single
        Dim MinY As Single
        Dim MinValue As Single
        Dim MaxValue As Single
        Dim MaxIndex As Integer
        Dim MinIndex As Integer
        Dim Rndx As Integer
        Dim Ch As Integer
        Dim GDiv As Integer


        Call Graph_SetColor(UG, WithClear)

        ' Time is shown in milliseconds: the full record length in seconds, multiplied by 1000.
        ' For example, a spacing of 0.0001 over 5000 points gives an Xmax of 500.
        If AutoScaleX = True Then
            GS.Xmin = 0
            GS.Xmax = UDg.XSpacing * UDg.DataLength * 1000
            UG.AutoScaleGridX(GS.Xmax, GS.Xmin)
        End If
        If AutoScaleY = True Then

            ' Both limits start at 0, so the resulting range always includes zero.
            MinY = 0
            MaxY = 0
            MinValue = 0
            MaxValue = 0
            MinIndex = 0
            MinIndex = 0
            For Ch = 0 To UDg.DataCHCnt - 1
                If (2 ^ Ch And UDg.DataCHMap) Then

                    ' This call puts each channel's maximum into MinValue and its minimum into
                    ' MaxValue, the opposite of the names. As a result, MinY collects the largest
                    ' maximum and MaxY the smallest minimum across the mapped channels.
                    Call Analysis_MaxMin(UDg.CH(Ch).Y, 0, UDg.DataLength - 1, MinValue, MinIndex, MaxValue, MaxIndex)
                End If
                ' These values are not reset for each channel. A channel left out of DataCHMap
                ' compares the previous channel's results again, which leaves MinY and MaxY
                ' unchanged.
                If (MinValue > MinY) Then
                    MinY = MinValue
                End If
                If (MaxValue < MaxY) Then
                    MaxY = MaxValue
                End If
            Next Ch
            ' Channels with maxima of 3.2 and 5.1 and minima of -2 and -4 give MinY = 5.1 and MaxY
            ' = -4 here, before both are scaled by unit constant 0. AutoScaleGridY may then adjust
            ' them through its ByRef parameters.
            MinY = MinY * U.Units(0).Constant
            MaxY = MaxY * U.Units(0).Constant
            GDiv = UG.AutoScaleGridY(MinY, MaxY, MinY, MaxY)
            ' The swap restores the correct roles: the largest value becomes Ymax and the smallest
            ' becomes Ymin.
            GS.Ymax = MinY
            GS.Ymin = MaxY
        End If
        ' The X caption reads GridXperDiv after the X autoscale step, so it reflects any new grid.
        UG.Properties.XKey = "Time (" & UG.Properties.GridXperDiv & " msec/div)"
        UG.Properties.YKey = "Acceleration " & Chr(13) & Chr(10) & U.Units(0).Label

        Rndx = 1


        ' Only a display redraw clears the graph and repaints the margins in BackColor before the
        ' background is drawn.
        If WithClear Then
            UG.ClearGraph()
            UG.ClearMarginBackground(G, Rect, BackColor)
        End If
        Call UG.PlotBackGround(Rndx, G, Rect, 0)
        Call UG.PlotXLabel(Rndx, G, Rect, GS.Xmin, GS.Xmax)
        Call UG.PlotGridX(Rndx, G, Rect, GS, 0)
        Call UG.PlotGridY(Rndx, G, Rect, GS, 1)

    End Sub

    ''' <summary>
    ''' Plots every switched-on series over the whole data group, from index 0 to DataLength - 1,
    ''' within the GS limits left by GraphTimeBackground.
    ''' </summary>
    Public Sub GraphTimeTraces(ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As System.Drawing.Color, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale, ByVal AutoScaleX As Boolean, ByVal AutoScaleY As Boolean)
        Dim Rndx As Integer
        Dim Ch, iError As Integer
        Rndx = 1

        For Ch = 0 To UG.trace.SeriesCnt - 1
            If UG.trace.Series(Ch).OnOff Then
                ' An X factor of 1000 converts the sample times to milliseconds, to match the time
                ' axis of GraphTimeBackground.
                UG.trace.Series(Ch).XConst = 1000
                ' A negative YConst marks an inverted trace and is replaced by the negated
                ' unit constant. Any other value is replaced by the plain constant.
                If UG.trace.Series(Ch).YConst < 0 Then
                    UG.trace.Series(Ch).YConst = U.Units(0).Constant * -1
                Else
                    UG.trace.Series(Ch).YConst = U.Units(0).Constant
                End If
            End If
        Next Ch

        UG.trace.Bndx = 0
        UG.trace.Endx = UDg.DataLength - 1
        iError = UG.PlotTraces(Rndx, G, Rect, UDg, GS)

    End Sub

    ''' <summary>
    ''' Draws the markers of the channel being edited, on full graphs only. D1 and D2 are drawn 1
    ''' pixel wide, V1 and V2 2 pixels wide, and A1 as a type 1 line only when it is positive. All
    ''' markers use that channel's trace colour, and chanResults must have an entry at EditCh.
    ''' </summary>
    Public Sub GraphTimeMarkers(ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal chanResults() As SaverXDataReader.SaverXEventDetailChanResults, ByVal EditCh As Integer, ByVal Preview As Boolean, ByVal G As Graphics, ByVal Rect As RectangleF, ByRef GS As JaldeTro.GraphScale)
        Dim Rndx As Integer


        Rndx = 1

        If Preview = False Then
            UG.marker.Color = UG.trace.Series(EditCh).Color
            UG.marker.Type = 2
            UG.marker.Width = 1

            UG.PlotMarker(Rndx, G, Rect, UDg, chanResults(EditCh).MarkerD1, GS, EditCh)

            UG.PlotMarker(Rndx, G, Rect, UDg, chanResults(EditCh).MarkerD2, GS, EditCh)
            ' The type, width and colour set here stay on UG.marker after the call returns, so
            ' later marker drawing starts from the last values set.
            UG.marker.Width = 2

            UG.PlotMarker(Rndx, G, Rect, UDg, chanResults(EditCh).MarkerV1, GS, EditCh)

            UG.PlotMarker(Rndx, G, Rect, UDg, chanResults(EditCh).MarkerV2, GS, EditCh)
            If chanResults(EditCh).MarkerA1 > 0 Then
                UG.marker.Width = 1
                UG.marker.Type = 1
                UG.PlotMarker(Rndx, G, Rect, UDg, chanResults(EditCh).MarkerA1, GS, EditCh)
            End If
        End If
    End Sub

End Module
