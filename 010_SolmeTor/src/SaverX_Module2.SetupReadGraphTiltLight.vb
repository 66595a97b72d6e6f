' Decodes an instrument's setup record from a raw storage buffer and draws the tilt/light
' quick-history graph. The decoder checks a ten-byte signature and an Int32 length, saves the
' setup bytes to a file and parses them through the stream overload of FileSetupReadXML; any
' failed check calls DefaultSetup instead. LoadQuickHistoryUDSingle_TiltLight builds a UData whose
' group 0 holds light and three tilt channels, and whose groups 2 and 1 hold the sample times
' below and at or above a light threshold. GraphQHBackground_TiltLight sets the time grid and a
' fixed ±130 Y range. GraphQHTraces_TiltLight then plots a group and sets KeyMap bits, which
' GraphKeyQH_TiltLight reads to draw the legend.
Option Strict Off
Option Explicit On
Imports System.IO
Imports UDataClass
Imports JaldeTro
Imports SaverXHardware


Partial Module SaverX_Module2

    Private SavedTime As DateTime


    ''' <summary>
    ''' TiltLight has the value 5, the same index the loader reads from DVqh.
    ''' </summary>
    Enum QHGraphIndex
        Shock
        Vib
        Drop
        General
        TRHPA
        TiltLight
    End Enum


    ''' <summary>
    ''' Values 0 to 2 select the branch taken in GraphQHTraces_TiltLight.
    ''' </summary>
    Enum QHTraceType_TiltLight
        Tilt
        Light
        Dark
    End Enum


    Enum QHTraceType
        Accel
        DeltaV
        RMS
        DropHt
        Tempr
        RH
        Pressure
        Altitude
    End Enum

    ''' <summary>
    ''' Layout expected in Buf: bytes 0 to 9 hold the values 0 to 9, an Int32 length follows at
    ''' offset 10, and the setup payload starts at offset 14. Returns True only when every check
    ''' passes and the payload is parsed; otherwise defaults are restored and False is returned.
    ''' Example: a 114-byte buffer with length 100 passes, but a length of 101 fails because 101
    ''' &gt; 114 - 14.
    ''' </summary>
    Function AttachmentDecode_DirectRead_JustSetup(ByRef Buf As Byte(), ByRef Sin As SaverXCom, ByRef SHM_BELMEZA_in As DataSet, ByRef SHM_Gen_in As DataSet, ByRef SHM_Gen_TRHPressure_in As SHM_TRHPressure) As Boolean

        Dim ms As New MemoryStream
        Dim br As System.IO.BinaryReader = New System.IO.BinaryReader(ms)

        Dim I As Integer
        Dim StartPosition As Integer
        Dim lenRec As Integer
        Dim Q As Boolean

        Q = True

        If Buf Is Nothing Then
            MsgBox("The Flash Storage Area in the Instrument does not appear to be in the correct format for a SolmeTor storage object..." & vbCrLf _
            & "Restoring default setup information...", vbInformation, "Decode Instrument Storage Attachment...")
            Sin.DefaultSetup()
            Q = False
            Return Q
        End If

        ' Fewer than ten bytes cannot hold the signature.
        If Buf.Length < 10 Then
            MsgBox("No setup info from the SolmeTor storage object..." & vbCrLf _
            & "Restoring default setup information...", vbInformation, "Decode Instrument Storage Attachment...")
            Sin.DefaultSetup()
            Q = False
            Return Q
        End If

        If Q Then
            ms.Seek(0, SeekOrigin.Begin)
            ' The buffer is copied into the memory stream so the BinaryReader can read the length
            ' field.
            ms.Write(Buf, 0, Buf.Length)

            ms.Seek(0, SeekOrigin.Begin)

            ' Each of the first ten bytes must equal its own index; the first mismatch stops the
            ' loop.
            For I = 0 To 9
                If Buf(I) <> I Then
                    MsgBox("The Flash Storage Area in the Instrument does not appear to be in the correct format for a SolmeTor storage object..." & vbCrLf _
                    & "Restoring default setup information...", vbInformation, "Decode Instrument Storage Attachment...")
                    Sin.DefaultSetup()
                    Q = False
                    Exit For
                End If
            Next
        End If

        If Q Then

            ms.Seek(10, SeekOrigin.Begin)
            'Read the number of parms.
            If Buf.Length >= 14 Then
                ' BinaryReader reads the four bytes at offsets 10 to 13 as little-endian; buffers
                ' of 10 to 13 bytes get -1 and fail the next check.
                lenRec = br.ReadInt32()
            Else
                lenRec = -1
            End If

            ' The payload must fit entirely after the 14-byte header.
            If lenRec < 0 OrElse lenRec > Buf.Length - 14 Then
                MsgBox("The Flash Storage Area in the Instrument does not appear to be in the correct format for a SolmeTor storage object..." & vbCrLf _
                & "Restoring default setup information...", vbInformation, "Decode Instrument Storage Attachment...")
                Sin.DefaultSetup()
                Q = False
            End If
        End If

        If Q Then

            ' A length of 0 gives a zero-length array, so nothing is read and an empty setup is
            ' passed on.
            Dim SetupBytes(lenRec - 1) As Byte

            'Get the setup.  This special record has a fixed length, avoid looping through various sized records.'
            StartPosition = 4
            ' The stream sits at offset 14 after ReadInt32, so this copies exactly the payload.
            ms.Read(SetupBytes, 0, SetupBytes.Length)
            ' The raw setup is written to FNameDefaultSetup before it is parsed.
            BytesToFile(FNameDefaultSetup, SetupBytes)

            StartPosition = StartPosition + SetupBytes.Length
            FileSetupReadXML(SetupBytes, Sin, SHM_BELMEZA_in, SHM_Gen_in, SHM_Gen_TRHPressure_in)
        End If

        br.Close()
        ms.Close()
        br = Nothing
        ms = Nothing

        Return Q

    End Function

    ''' <summary>
    ''' Returns silently when the file is missing; Finally closes the file even if parsing throws.
    ''' </summary>
    Sub FileSetupReadXML(ByVal FName As String, ByRef SetupIn As SaverXCom, ByRef SHM_BELMEZA_DS As DataSet, ByRef SHM_Gen_DS As DataSet, ByRef SHM_Gen_TRHP As SHM_TRHPressure)
        Dim fs As FileStream
        If IO.File.Exists(FName) = False Then Exit Sub

        fs = New FileStream(FName, FileMode.Open)
        Try
            FileSetupReadXML(fs, SetupIn, SHM_BELMEZA_DS, SHM_Gen_DS, SHM_Gen_TRHP)
        Finally
            fs.Close()
        End Try
        fs = Nothing

    End Sub

    ''' <summary>
    ''' Wraps the bytes in a memory stream so the same stream parser serves both files and buffers.
    ''' </summary>
    Sub FileSetupReadXML(ByVal SetupBytes As Byte(), ByRef SetupIn As SaverXCom, ByRef SHM_BELMEZA_DS As DataSet, ByRef SHM_Gen_DS As DataSet, ByRef SHM_Gen_TRHP As SHM_TRHPressure)
        Dim fs As MemoryStream
        fs = New MemoryStream(SetupBytes)
        FileSetupReadXML(fs, SetupIn, SHM_BELMEZA_DS, SHM_Gen_DS, SHM_Gen_TRHP)
        fs.Close()
        fs = Nothing
    End Sub

    ''' <summary>
    ''' Ignores both arguments and always returns 90.
    ''' </summary>
    Public Function AutoScale_TiltLight(ByVal Divisions As Single, ByVal InVal As Single) As Single
        Dim Aout As Double

        Aout = 90
        Return Aout

    End Function

    Sub GraphQHBackground_TiltLight(ByVal UG As JaldeTro.UGraph, ByVal Preview As Boolean, ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As System.Drawing.Graphics, ByVal Rect As RectangleF, ByRef GS As GraphScale, ByVal XTimeStart As DateTime, ByVal XTimeEnd As DateTime)

        Dim SLim As JaldeTro.GraphScale = GS
        Dim I As Integer
        Dim T0 As String
        Dim T1 As String
        Dim hr As Integer
        Dim G_XperDiv As Single
        Dim XKey As String = ""
        Dim Range As Single
        Dim XVmax As Single
        Dim YVmin As Single


        Graph_SetColor(UG, WithClear)

#Region "Setup basic graph properties"

        ' Range is in seconds, and the first matching branch wins, so exactly 60 gives seconds and
        ' exactly 3600 gives minutes. Example: 7200 s falls in the hours branch with 3600 s per
        ' division. The limits 518400, 7257600 and 15552000 are 6, 84 and 180 days.
        Range = GS.Xmax - GS.Xmin
        If Range <= 60 Then
            G_XperDiv = 1
            XKey = "(Seconds)"
        ElseIf Range >= 60 And Range <= 3600 Then
            G_XperDiv = 60
            XKey = "(Minutes)"
        ElseIf Range >= 3600 And Range <= 86400 Then
            G_XperDiv = 3600
            XKey = "(Hours)"
        ElseIf Range >= 86400 And Range <= 518400 Then
            G_XperDiv = 6 * 3600
            XKey = "(6 Hours)"
        ElseIf Range >= 518400 And Range <= 7257600 Then
            G_XperDiv = 24 * 3600
            XKey = "(Days)"
        ElseIf Range >= 7257600 And Range <= 15552000 Then
            G_XperDiv = 7 * 24 * 3600
            XKey = "(Weeks)"
        ElseIf Range > 15552000 Then
            G_XperDiv = 30 * 24 * 3600
            XKey = "(30 Days)"
        End If

        With UG.Properties
            .GridXperDiv = G_XperDiv
            .XKey = "Trip Time " & XKey
        End With

        ' Seconds since midnight of the start time, reduced modulo the grid spacing, give the
        ' offset into the current division. Example: start 10:15:30 with hourly grid gives 36930
        ' Mod 3600 = 930, so GridXStart is 2670 and the first line falls at 11:00.
        hr = (XTimeStart.Hour * 3600) + (XTimeStart.Minute * 60) + (XTimeStart.Second)
        hr = hr Mod G_XperDiv

        UG.Properties.GridXStart = G_XperDiv - hr

        ' The Y limits are fixed and do not depend on the data.
        YVmin = -130
        XVmax = 130

        With SLim
            .Ymax = XVmax
            .Ymin = YVmin
        End With

        UG.Properties.GridYDiv = 14
        UG.Properties.GridPDiv = 7
        UG.Properties.GridYperDiv = 20

        With UG.Properties
            .YKey = " "
        End With

#End Region

        I = 1

        'begin plotting call
        If WithClear Then

            UG.ClearGraph()
            UG.ClearMarginBackground(G, Rect, BackColor)

        End If

        UG.PlotBackGround(I, G, Rect, 0)

        ' The start and end times become label strings through implicit conversion under Option
        ' Strict Off.
        T1 = XTimeStart.AddSeconds(GS.Xmin)
        T0 = XTimeStart.AddSeconds(GS.Xmax)

        UG.PlotGridX(I, G, Rect, SLim, 0)

        ' A preview draws only the background and the X grid, with no Y grid or time labels.
        If Preview = False Then
            UG.PlotGridY(I, G, Rect, SLim, 0)
            UG.PlotXLabel(I, G, Rect, T1, T0)
        End If

    End Sub

    ''' <summary>
    ''' An empty sixth view sets UDqh to Nothing, so callers must check for it before graphing.
    ''' </summary>
    Sub LoadQuickHistoryUDSingle_TiltLight(ByVal DVqh() As DataView, ByRef UDqh As UDataClass.UData, ByVal XTimeStart As DateTime, ByVal XTimeEnd As DateTime)


        If (DVqh(5).Count = 0) Then
            UDqh = Nothing
            Exit Sub
        End If

        UDqh = New UDataClass.UData
        ' Group 0 holds every sample, group 2 the times below the light threshold, and group 1 the
        ' rest.
        UDqh.DataGroupCnt = 3
        With UDqh
            .header.DataCHCnt = 4
            ' 15 sets the low four bits to match the four channels; the subgroups later use 1 with
            ' a single channel.
            .header.DataCHMap = 15
            .header.DataLength = DVqh(5).Count
            .header.DataType = 2
            .header.XSpacingLogLin = 0
            .header.XDomain = 1
            .header.XType = 6 'Quick History Temp/Press
            .header.YDomain = 10
            .header.YType = 1
        End With

        Dim Q As Integer
        Dim CntLight As Integer
        Dim aTime As DateTime
        Dim iCH As Integer
        Dim iA As Integer
        Dim Cntr As Integer
        Dim iDR As DataRowView
        Dim cCh As DataCH

        ' Each dimData call follows a header rewrite that gives that group's channel count and
        ' length.
        iCH = UDqh.dimData(0, 0, False)

        CntLight = 0
        Cntr = 0
        iA = 0

        For Each iDR In DVqh(5)

            aTime = iDR("EventTime")
            ' X is whole seconds from XTimeStart to the event converted to local time, so
            ' XTimeStart is taken as local.
            UDqh.Group(0).X(iA) = DateDiff(DateInterval.Second, XTimeStart, aTime.ToLocalTime)
            ' Rows are read by index iA, which counts along with the For Each, so they are the
            ' same row as iDR.
            UDqh.Group(0).CH(0).Y(iA) = DVqh(5)(iA)("Light")
            UDqh.Group(0).CH(1).Y(iA) = DVqh(5)(iA)("Tilt_X")
            UDqh.Group(0).CH(2).Y(iA) = DVqh(5)(iA)("Tilt_Y")
            UDqh.Group(0).CH(3).Y(iA) = DVqh(5)(iA)("Tilt_Z")


            ' A light reading below -28000 counts toward group 2; Example: -30000 increments
            ' CntLight, while -28000 itself increments Cntr.
            If DVqh(5)(iA)("Light") < -28000 Then
                CntLight = CntLight + 1
            Else
                Cntr = Cntr + 1
            End If

            iA = iA + 1
        Next

        If DVqh(5).Count = 0 Then Exit Sub

#Region "Create light subgroup in Subgroup index 2."
        Q = 0
        With UDqh
            .header.DataCHCnt = 1
            .header.DataCHMap = 1
            .header.DataLength = CntLight
            .header.DataType = 2
            .header.XSpacingLogLin = 0
            .header.XDomain = 1
            .header.XType = 6 'Quick History Temp/Press
            .header.YDomain = 10
            .header.YType = 1
        End With

        ' Group 2 is sized to CntLight; each Y is 0, so only the sample time positions the marker.
        iCH = UDqh.dimData(2, 2, False)
        cCh = UDqh.Group(0).CH(0)

        For iA = 0 To cCh.Y.Length - 1
            If cCh.Y(iA) < -28000 Then
                UDqh.Group(2).X(Q) = UDqh.Group(0).X(iA)
                UDqh.Group(2).CH(0).Y(Q) = 0
                Q = Q + 1
            End If
        Next

        cCh = Nothing

#End Region

        With UDqh
            .header.DataCHCnt = 1
            .header.DataCHMap = 1
            .header.DataLength = Cntr
            .header.DataType = 2
            .header.XSpacingLogLin = 0
            .header.XDomain = 1
            .header.XType = 6 'Quick History Temp/Press
            .header.YDomain = 10
            .header.YType = 1
        End With

        ' This uses the complement of the group 2 test, so every sample lands in exactly one of
        ' groups 1 and 2.
        iCH = UDqh.dimData(1, 1, False)
        Q = 0

        cCh = UDqh.Group(0).CH(0)
        For iA = 0 To cCh.Y.Length - 1
            If cCh.Y(iA) >= -28000 Then
                UDqh.Group(1).X(Q) = UDqh.Group(0).X(iA)
                UDqh.Group(1).CH(0).Y(Q) = 0
                Q = Q + 1
            End If
        Next

        cCh = Nothing

    End Sub

    'GraphQHScale

    Sub GraphQHScale_TiltLight(ByVal UG As JaldeTro.UGraph, ByVal G As System.Drawing.Graphics, ByVal Rect As RectangleF)


        Dim I As Integer
        Dim LHG As SizeF
        Dim aStr As String = ""
        Dim aStr1 As String = ""
        Dim aStr2 As String = ""

        ' These labels match the ±130 limits set in GraphQHBackground_TiltLight.
        aStr1 = "Tilt 130°"
        aStr2 = "Tilt -130°"

        I = 1
        LHG = G.MeasureString("X", UG.Properties.TextFont)

        ' The lower label is drawn first and the upper one second, each call filling one of the
        ' two label positions.
        UG.Properties.ylblUpshift = 0
        UG.PlotYLabel(I, G, Rect, aStr2, "")
        UG.Properties.ylblUpshift = 0
        UG.PlotYLabel(I, G, Rect, "", aStr1)


    End Sub

    ''' <summary>
    ''' Draws the Dark and Light swatches first, then one line per tilt axis whose KeyMap bit is
    ''' set.
    ''' </summary>
    Sub GraphKeyQH_TiltLight(ByVal UG As JaldeTro.UGraph, ByVal G As System.Drawing.Graphics, ByVal Rect As RectangleF, ByVal KeyMap As Integer)

        Dim X As Integer
        Dim Y As Integer
        Dim iCnt As Integer
        Dim iupshift As Integer
        ' Index 0 is reused for the two swatches; indices 1 to 3 hold the tilt-axis pens.
        Dim aPen(UG.trace.SeriesCnt) As Pen
        Dim aStr As String = ""
        Dim aFont As Font

        X = Rect.Left + 5
        ' The key starts at the vertical middle of the plot area and is then raised 24 pixels.
        Y = Rect.Top + UG.Margin.Top + ((Rect.Height - UG.Margin.Top - UG.Margin.Bottom) / 2)
        aFont = New Font("Arial", 7, FontStyle.Regular)

        Y = Y - 24

        aPen(0) = New Pen(Color.DarkSlateBlue, 5)
        G.DrawLine(aPen(0), X, Y + iupshift, X, Y + iupshift + 8)
        aStr = "Dark"
        G.DrawString(aStr, aFont, Brushes.Black, X + 5, Y + iupshift)
        X = X + TextRenderer.MeasureText(aStr, aFont).Width + 5

        aPen(0).Dispose()
        aPen(0) = New Pen(Color.LightGoldenrodYellow, 5)
        G.DrawLine(aPen(0), X, Y + iupshift, X, Y + iupshift + 8)
        aStr = "Light"
        G.DrawString(aStr, aFont, Brushes.Black, X + 5, Y + iupshift)

        ' Two 12-pixel steps leave a blank row between the swatches and the axis lines.
        iupshift = iupshift + 12
        iupshift = iupshift + 12

        X = Rect.Left + 5
        iCnt = 1


        Do Until iCnt >= 4

            ' Bits 1 to 3 are set by GraphQHTraces_TiltLight for each tilt series plotted;
            ' Example: KeyMap 14 draws all three axis lines.
            If (KeyMap And (Math.Pow(2, iCnt))) <> 0 Then
                aPen(iCnt) = New Pen(UG.trace.Series(iCnt).Color)
                G.DrawLine(aPen(iCnt), X, Y + iupshift, X, Y + iupshift + 8)

                Select Case iCnt
                    Case 1
                        aStr = "X (Left - Right)"
                    Case 2
                        aStr = "Y (Front - Back)"
                    Case 3
                        aStr = "Z (Bottom - Top)"

                End Select

                G.DrawString(aStr, aFont, Brushes.Black, X + 5, Y + iupshift)

                iupshift = iupshift + 12
            End If

            iCnt = iCnt + 1
        Loop

        aFont.Dispose()
        ' Every pen created above is disposed; unset entries are skipped.
        For iCnt = 0 To aPen.Length - 1
            If aPen(iCnt) IsNot Nothing Then aPen(iCnt).Dispose()
        Next


    End Sub

    ''' <summary>
    ''' KeyMap is ByRef and only ORed into, so bits accumulate across calls until the caller resets
    ''' them.
    ''' </summary>
    Sub GraphQHTraces_TiltLight(ByVal TraceType As Integer, ByVal UG As JaldeTro.UGraph, ByVal UDg As UDataClass.DataGroup, ByVal G As System.Drawing.Graphics, ByVal Rect As RectangleF, ByRef GS As GraphScale, ByRef KeyMap As Integer)


        Dim iPen As Integer
        Dim iw As Integer
        Dim iPt As Integer = 1
        Dim iret As Integer

        'Index to graph.
        UG.trace.Bndx = 0
        ' Plots the whole group; a DataLength of 0 gives an end index of -1.
        UG.trace.Endx = UDg.DataLength - 1

        'Set trace type.
        Select Case TraceType
            Case QHTraceType_TiltLight.Tilt
                UG.trace.SeriesCnt = 4
            Case QHTraceType_TiltLight.Light
                UG.trace.SeriesCnt = 1
            Case QHTraceType_TiltLight.Dark
                UG.trace.SeriesCnt = 1
        End Select

        'Initialize
        For iw = 0 To UG.trace.SeriesCnt - 1
            ' Every series in use is first switched off, so only the branch below turns series on.
            UG.trace.Series(iw).OnOff = 0
            UG.trace.Series(iw).LineWidth = 0
            UG.trace.Series(iw).YConst = 1
        Next

        Select Case TraceType

            Case QHTraceType_TiltLight.Tilt

                ' Starts at 1 so the light channel in series 0 is not drawn; series 1 to 3 take
                ' colors from TraceProperties 6 to 8 and set KeyMap bits 2, 4 and 8.
                For iPen = 1 To UG.trace.SeriesCnt - 1
                    KeyMap = KeyMap Or (Math.Pow(2, iPen))
                    UG.trace.Series(iPen).OnOff = 1
                    UG.trace.Series(iPen).Color = System.Drawing.Color.FromArgb(TraceProperties(iPen + 5).TColor)
                    UG.trace.Series(iPen).SymbolStyle = 1
                    UG.trace.SymbolWidth = 3
                    UG.trace.Series(iPen).YConst = 1
                    iret = UG.PlotXY(iPt, G, Rect, UDg, GS, iPen)
                Next

            Case QHTraceType_TiltLight.Light
                ' Light and Dark each plot one channel with larger symbols, in the same colors as
                ' the key swatches.
                UG.trace.Type = 1
                UG.trace.Series(0).SymbolStyle = 1
                UG.trace.Series(0).OnOff = 1
                UG.trace.Series(0).Color = Color.LightGoldenrodYellow
                UG.trace.SymbolWidth = 6
                iret = UG.PlotXY(iPt, G, Rect, UDg, GS, 0)


            Case QHTraceType_TiltLight.Dark
                UG.trace.Type = 1
                UG.trace.Series(0).SymbolStyle = 1
                UG.trace.Series(0).OnOff = 1
                UG.trace.Series(0).Color = Color.DarkSlateBlue
                UG.trace.SymbolWidth = 6
                iret = UG.PlotXY(iPt, G, Rect, UDg, GS, 0)

        End Select


    End Sub

End Module
