' Draws the axes of a distribution graph and writes time-domain, PSD, PSD-summary,
' probability-spectrum and SRS data to comma- or tab-separated text files. The background routine
' sets grid spacing from GS(0) and the X-axis label, then plots the background and both grids on a
' UGraph. The scale routine then draws stacked Y labels for the bottom and top of the axis. Each
' export opens a FileStream and picks channels by one test: channel Ch is used only when bit Ch is
' set both in the group's DataCHMap and in ChanMap. Four of the seven exports put one code byte,
' different per export kind, ahead of the text header. All exports show errors in a message box
' rather than raising them.
Option Strict Off
Option Explicit On
Imports System.IO
Imports UGLClass.UGLEnum
Imports UGLClass.UGLDefinedTypes
Imports UGLClass.UGLEvent
Imports UDataClass
Imports JaldeTro

Partial Module SaverX_Module2

#Region "Graphing Functions"

    ''' <summary>
    ''' Builds Y-axis min and max labels for up to two scales and draws them at the ends of the
    ''' axis. KeyMap bit 1 selects the percentage scale GS(1) and bit 0 the event-count scale GS(0).
    ''' </summary>
    Public Sub GraphDistributionScale(ByVal UG As UGraph, ByVal Preview As Boolean,
                     ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics,
                     ByVal Rect As RectangleF, ByRef GS() As GraphScale, ByVal KeyMap As Integer)
        Const TOTALEVENTS As Integer = 0  'Total Events
        Const PERCENTAGE As Integer = 1
        Dim G1 As Integer
        Dim G2 As Integer
        Dim UStr As String = ""
        Dim YMaxStr As String = ""
        Dim YMinStr As String = ""
        Dim Cnt As Integer
        Dim Delim As String
        Dim FSize As SizeF

        Cnt = 0
        ' Counting down puts the percentage entry before the events entry when both bits are set;
        ' e.g. KeyMap 3, GS(1).Ymax 50 and GS(0).Ymax 200 give "50 %", a line break, then "200
        ' Events" in YMaxStr.
        For G1 = 1 To 0 Step -1
            If (KeyMap And (2 ^ G1)) <> 0 Then
                Select Case G1
                    Case TOTALEVENTS
                        UStr = "Events"
                    Case PERCENTAGE
                        UStr = "%"
                End Select

                Cnt = Cnt + 1
                ' Only the second and later entries get a line break in front, so a single entry
                ' has no leading blank line.
                If Cnt > 1 Then
                    Delim = vbCrLf
                Else
                    Delim = ""
                End If
                YMaxStr = YMaxStr & Delim & GS(G1).Ymax & " " & UStr
                YMinStr = YMinStr & Delim & GS(G1).Ymin & " " & UStr
            End If
        Next
        G2 = 1
        FSize = G.MeasureString("X", UG.Properties.TextFont)

        ' With KeyMap 0 both strings stay empty and both labels are drawn empty. PlotYLabel gets
        ' the min text with an empty max, then the reverse, so each end is drawn in its own call.
        UG.Properties.ylblUpshift = 0
        UG.PlotYLabel(G2, G, Rect, YMinStr, "")
        UG.Properties.ylblUpshift = 0
        UG.PlotYLabel(G2, G, Rect, "", YMaxStr)

    End Sub


    ''' <summary>
    ''' Sets up the grid from scale GS(0), labels the X axis by measured quantity, and draws the
    ''' background and both grids.
    ''' </summary>
    Public Sub GraphDistributionBackground(ByVal UG As UGraph, ByVal Preview As Boolean,
                     ByVal WithClear As Boolean, ByVal BackColor As Color, ByVal G As Graphics,
                     ByVal Rect As RectangleF, ByRef GS() As GraphScale, ByVal UnitMode As Integer)
        Dim G1 As Integer
        Dim S As String
        Dim Cnt As Integer

        Cnt = 0

        ' Each axis gets ten divisions of a tenth of the scale's range; e.g. Xmin 0 and Xmax 50
        ' give 5 per division. A zero range gives zero per division.
        UG.Properties.GridXStart = GS(0).Xmin
        UG.Properties.GridXperDiv = (GS(0).Xmax - GS(0).Xmin) / 10
        UG.Properties.GridYperDiv = (GS(0).Ymax - GS(0).Ymin) / 10
        UG.Properties.GridYDiv = 10
        UG.Properties.GridPDiv = 10
        UG.Properties.YKey = ""
        S = ""
        ' UnitMode picks both the quantity name and the Units entry of the same index for the unit
        ' label. Values other than 0, 1, 2, 6, 7 and 8 leave XKey empty.
        Select Case UnitMode
            Case 0
                S = "Acceleration (" & U.Units(0).Label & ")"
            Case 1
                S = "Velocity Change (" & U.Units(1).Label & ")"
            Case 6
                S = "Temperature (" & U.Units(6).Label & ")"
            Case 7
                S = "%RH (" & U.Units(7).Label & ")"
            Case 2
                S = "Drop Height (" & U.Units(2).Label & ")"
            Case 8
                S = "Speed (" & U.Units(8).Label & ")"
        End Select
        UG.Properties.XKey = S
        Call Graph_SetColor(UG, WithClear)

        G1 = 1
        ' Clearing happens only when WithClear is true, and always before the background and grids
        ' are plotted.
        If WithClear Then
            UG.ClearGraph()
            UG.ClearMarginBackground(G, Rect, BackColor)
        End If

        UG.PlotBackGround(G1, G, Rect, 0)
        ' Both grids use GS(0), the same scale the grid spacing above was taken from.
        UG.PlotGridX(G1, G, Rect, GS(0), 1)
        UG.PlotGridY(G1, G, Rect, GS(0), 0)
    End Sub


#Region "Graph Export"
    ''' <summary>
    ''' Writes a time-domain CSV. The file holds a code byte, four header lines, the optional Head3
    ''' text and a column header. One row per sample follows, with time in seconds and then each
    ''' selected channel's value.
    ''' </summary>
    Public Sub ExportTIME(ByVal ChanMap As Integer, ByVal UDin As DataGroup, ByVal FName As String, ByVal FMode As FileMode, ByVal Head1 As String, ByVal Head2 As String, ByVal Head3 As String)
        Dim FStream As FileStream
        Dim SWrite As StreamWriter
        Dim BinaryWrite As BinaryWriter
        Dim ChanNo As Short
        Dim Cnt As Integer
        Dim Ch As Integer
        Dim FSpec As String
        Dim BCode As Byte
        ' The code byte is 233 instead of 232 when Head3 is not empty.
        Const GRAPHEXPORT = 232
        Const GRAPHEXPORT100 = 233

        FSpec = "E"
        ' Any exception is shown with MsgBox(Err.Description) and not rethrown, so the caller gets
        ' no failure signal.
        Try
            FStream = New FileStream(FName, FMode)
            SWrite = New StreamWriter(FStream)
            ' The BinaryWriter and StreamWriter share one FileStream; the code byte is written
            ' before any text, so it is the file's first byte.
            BinaryWrite = New BinaryWriter(FStream)
            ' Integer division drops bit 0 of ChanMap, so ChanMap 6 (channels 1 and 2) is recorded
            ' as 3.
            ChanNo = ChanMap \ 2
            BCode = GRAPHEXPORT
            If Head3 <> "" Then BCode = GRAPHEXPORT100
            BinaryWrite.Write(BCode)
            SWrite.Write("SolmeTor Time Domain Export File" & vbCrLf)
            SWrite.Write("Generated From: " & Head1 & vbCrLf)
            SWrite.Write("Event: " & Head2 & vbCrLf)
            SWrite.Write("Active Channel Code: " & ChanNo.ToString & vbCrLf)
            ' Head3 is written as given with no line break added, so it must end with its own
            ' vbCrLf for "Time (sec)" to start a new line.
            If Head3 <> "" Then SWrite.Write(Head3)
            SWrite.Write("Time (sec)")
            ' Example: DataCHMap 14, ChanMap 6 and DataCHCnt 4 give columns CH1 and CH2 but not
            ' CH3, whose bit is missing from ChanMap.
            For Ch = 1 To UDin.DataCHCnt - 1
                If (CLng(2 ^ Ch) And UDin.DataCHMap) <> 0 Then
                    If (CLng(2 ^ Ch) And ChanMap) <> 0 Then
                        Select Case Ch
                            Case 0
                                SWrite.Write(", Triaxial Resultant  Acc (G's)")
                            Case Else
                                SWrite.Write(", CH" & Ch.ToString & " Acc (G's)")
                        End Select

                    End If

                End If
            Next
            SWrite.Write(vbCrLf)
            ' Time is the sample index times XSpacing, formatted with "E" through Format, so the
            ' decimal separator follows the current culture; with XSpacing 0.001 the fourth row
            ' starts 3.000000E-003.
            For Cnt = 0 To UDin.DataLength - 1
                SWrite.Write(Format(Cnt * UDin.XSpacing, FSpec))
                ' These two bit tests must match the header loop so each data column lines up with
                ' its title.
                For Ch = 1 To UDin.DataCHCnt - 1
                    If (CLng(2 ^ Ch) And UDin.DataCHMap) <> 0 Then
                        If (CLng(2 ^ Ch) And ChanMap) <> 0 Then
                            SWrite.Write(", " & Format(UDin.CH(Ch).Y(Cnt), FSpec))
                        End If

                    End If
                Next
                SWrite.Write(vbCrLf)
            Next
            ' Closing the StreamWriter flushes its buffered text and closes the shared FileStream.
            SWrite.Close()
            SWrite = Nothing
            BinaryWrite = Nothing
            FStream = Nothing
        Catch
            MsgBox(Err.Description)
        End Try

    End Sub
    ''' <summary>
    ''' Writes samples only, with no code byte or header. Each row has the time as index times
    ''' XSpacing times 1000, then a tab and a space before each selected channel's value.
    ''' </summary>
    Public Sub ExportTIME_TAB(ByVal ChanMap As Integer, ByVal UDin As DataGroup, ByVal FName As String, ByVal FMode As FileMode, ByVal Head1 As String, ByVal Head2 As String)
        Dim FStream As FileStream
        Dim SWrite As StreamWriter
        Dim BinaryWrite As BinaryWriter
        Dim ChanNo As Short
        Dim Cnt As Integer
        Dim Ch As Integer
        Dim FSpec As String

        FSpec = "E"
        Try
            FStream = New FileStream(FName, FMode)
            SWrite = New StreamWriter(FStream)
            BinaryWrite = New BinaryWriter(FStream)
            ChanNo = ChanMap \ 2
            For Cnt = 0 To UDin.DataLength - 1
                ' Example: XSpacing 0.0005 and Cnt 4 give 2, written as 2.000000E+000.
                SWrite.Write(Format(Cnt * UDin.XSpacing * 1000, FSpec))
                For Ch = 1 To UDin.DataCHCnt - 1
                    If (CLng(2 ^ Ch) And UDin.DataCHMap) <> 0 Then
                        If (CLng(2 ^ Ch) And ChanMap) <> 0 Then
                            SWrite.Write(Chr(9) & " " & Format(UDin.CH(Ch).Y(Cnt), FSpec))
                        End If

                    End If
                Next
                SWrite.Write(vbCrLf)
            Next
            SWrite.Close()
            SWrite = Nothing
            BinaryWrite = Nothing
            FStream = Nothing
        Catch
            MsgBox(Err.Description)
        End Try

    End Sub
    ''' <summary>
    ''' Uses the same tab-separated layout for a block that starts at sample TimeNdx of a longer
    ''' record. The time column is offset by TimeNdx, while values are still read from index Cnt of
    ''' UDin.
    ''' </summary>
    Public Sub ExportTIME_TAB(ByVal ChanMap As Integer, ByVal UDin As DataGroup, ByVal TimeNdx As Long, ByVal FName As String, ByVal FMode As FileMode, ByVal Head1 As String, ByVal Head2 As String)
        Dim FStream As FileStream
        Dim SWrite As StreamWriter
        Dim BinaryWrite As BinaryWriter
        Dim ChanNo As Short
        Dim Cnt As Integer
        Dim Ch As Integer
        Dim FSpec As String

        FSpec = "E"
        Try
            FStream = New FileStream(FName, FMode)
            SWrite = New StreamWriter(FStream)
            BinaryWrite = New BinaryWriter(FStream)
            ChanNo = ChanMap \ 2
            For Cnt = 0 To UDin.DataLength - 1
                ' Time is not scaled by 1000 here and has three fixed decimals; TimeNdx 1000, Cnt
                ' 2 and XSpacing 0.001 give 1.002.
                SWrite.Write(Format((TimeNdx + Cnt) * UDin.XSpacing, "f3"))
                For Ch = 1 To UDin.DataCHCnt - 1
                    If (CLng(2 ^ Ch) And UDin.DataCHMap) <> 0 Then
                        If (CLng(2 ^ Ch) And ChanMap) <> 0 Then
                            SWrite.Write(Chr(9) & " " & Format(UDin.CH(Ch).Y(Cnt), FSpec))
                        End If

                    End If
                Next
                SWrite.Write(vbCrLf)
            Next
            SWrite.Close()
            SWrite = Nothing
            BinaryWrite = Nothing
            FStream = Nothing
        Catch
            MsgBox(Err.Description)
        End Try

    End Sub


    ''' <summary>
    ''' Writes a PSD CSV with code byte 244 and header lines. One row per frequency bin follows,
    ''' starting at bin 1, so there are DataLength - 1 rows and bin 0 is not written.
    ''' </summary>
    Public Sub ExportPSD(ByVal ChanMap As Integer, ByVal UDin As DataGroup, ByVal FName As String, ByVal FMode As FileMode, ByVal Head1 As String, ByVal Head2 As String)
        Dim FStream As FileStream
        Dim SWrite As StreamWriter
        Dim BinaryWrite As BinaryWriter
        Dim ChanNo As Short
        Dim Cnt As Integer
        Dim Ch As Integer
        Dim FSpec As String
        Dim BCode As Byte
        Const GRAPHEXPORT = 244

        FSpec = "E"
        Try
            FStream = New FileStream(FName, FMode)
            SWrite = New StreamWriter(FStream)
            BinaryWrite = New BinaryWriter(FStream)
            ChanNo = ChanMap \ 2
            BCode = GRAPHEXPORT
            BinaryWrite.Write(BCode)
            SWrite.Write("SolmeTor Event PSD Export File" & vbCrLf)
            SWrite.Write("Generated From: " & Head1 & vbCrLf)
            SWrite.Write("Event: " & Head2 & vbCrLf)
            SWrite.Write("Active Channel Code: " & ChanNo.ToString & vbCrLf)
            SWrite.Write("Freq (Hz)")
            For Ch = 1 To UDin.DataCHCnt - 1
                If (CLng(2 ^ Ch) And UDin.DataCHMap) <> 0 Then
                    If (CLng(2 ^ Ch) And ChanMap) <> 0 Then

                        SWrite.Write(", CH" & Ch.ToString & " PSD (G^2/Hz)")
                    End If

                End If
            Next
            SWrite.Write(vbCrLf)
            For Cnt = 1 To UDin.DataLength - 1
                ' Frequency is the bin index times XSpacing; with 2 Hz spacing the first row is at
                ' 2 Hz.
                SWrite.Write(Format(Cnt * UDin.XSpacing, FSpec))
                For Ch = 1 To UDin.DataCHCnt - 1
                    If (CLng(2 ^ Ch) And UDin.DataCHMap) <> 0 Then
                        If (CLng(2 ^ Ch) And ChanMap) <> 0 Then

                            SWrite.Write(", " & Format(UDin.CH(Ch).Y(Cnt), FSpec))
                        End If

                    End If
                Next
                SWrite.Write(vbCrLf)
            Next
            SWrite.Close()
            SWrite = Nothing
            BinaryWrite = Nothing
            FStream = Nothing
        Catch
            MsgBox(Err.Description)
        End Try

    End Sub
    ''' <summary>
    ''' Writes five PSD curves per selected channel. Group(0) supplies the channel count, channel
    ''' map, length and spacing, so Groups 1 to 4 must hold at least as many channels and bins.
    ''' FileMode.Create always starts a new file, replacing any existing one.
    ''' </summary>
    Public Sub ExportPSDSummary(ByVal ChanMap As Integer, ByVal UDin As UData, ByVal FName As String, ByVal Head1 As String)
        Dim FStream As FileStream = Nothing
        Dim SWrite As StreamWriter
        Dim BinaryWrite As BinaryWriter
        Dim ChanNo As Short
        Dim Cnt As Integer
        Dim Ch As Integer
        Dim FSpec As String
        Dim BCode As Byte
        Const GRAPHEXPORT = 254

        FSpec = "E"
        Try
            FStream = New FileStream(FName, FileMode.Create)
            SWrite = New StreamWriter(FStream)
            BinaryWrite = New BinaryWriter(FStream)
            ChanNo = ChanMap \ 2
            BCode = GRAPHEXPORT
            BinaryWrite.Write(BCode)
            SWrite.Write("SolmeTor PSD Summary Export File" & vbCrLf)
            SWrite.Write("Generated From: " & Head1 & vbCrLf)
            SWrite.Write("Active Channel Code: " & ChanNo.ToString & vbCrLf)
            SWrite.Write("Freq (Hz)")
            For Ch = 1 To UDin.Group(0).DataCHCnt - 1
                If (CLng(2 ^ Ch) And UDin.Group(0).DataCHMap) <> 0 Then
                    If (CLng(2 ^ Ch) And ChanMap) <> 0 Then
                        SWrite.Write(", CH" & Ch.ToString & " Upper Envelope (G^2/Hz)")
                        SWrite.Write(", CH" & Ch.ToString & " Single Event with Max Rms (G^2/Hz)")
                        SWrite.Write(", CH" & Ch.ToString & " SummaryEvents Average (G^2/Hz)")
                        SWrite.Write(", CH" & Ch.ToString & " Single Event with Min Rms (G^2/Hz)")
                        SWrite.Write(", CH" & Ch.ToString & " Lower Envelope (G^2/Hz)")
                    End If

                End If
            Next
            SWrite.Write(vbCrLf)
            For Cnt = 1 To UDin.Group(0).DataLength - 1
                SWrite.Write(Format(Cnt * UDin.Group(0).XSpacing, FSpec))
                For Ch = 1 To UDin.Group(0).DataCHCnt - 1
                    If (CLng(2 ^ Ch) And UDin.Group(0).DataCHMap) <> 0 Then
                        If (CLng(2 ^ Ch) And ChanMap) <> 0 Then

                            ' Values per channel come from Group 1, 3, 0, 4, 2 in that order,
                            ' matching the header's upper envelope, max-RMS event, average,
                            ' min-RMS event and lower envelope. Changing either list means
                            ' changing both.
                            SWrite.Write(", " & Format(UDin.Group(1).CH(Ch).Y(Cnt), FSpec))
                            SWrite.Write(", " & Format(UDin.Group(3).CH(Ch).Y(Cnt), FSpec))
                            SWrite.Write(", " & Format(UDin.Group(0).CH(Ch).Y(Cnt), FSpec))
                            SWrite.Write(", " & Format(UDin.Group(4).CH(Ch).Y(Cnt), FSpec))
                            SWrite.Write(", " & Format(UDin.Group(2).CH(Ch).Y(Cnt), FSpec))
                        End If

                    End If
                Next
                SWrite.Write(vbCrLf)
            Next
            SWrite.Close()
            SWrite = Nothing
            BinaryWrite = Nothing
            FStream = Nothing
        Catch
            MsgBox(Err.Description)
            ' On failure the stream is disposed so the file handle is released.
            If FStream IsNot Nothing Then FStream.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Writes a matrix of event counts: columns are frequency bins 1 to DataLength - 1, rows are
    ''' the PSD levels from PSDBins, and each cell is ECnt(level, bin). ChanMap and DataCHMap only
    ''' choose which channel names appear in the header, since the matrix has no channel index.
    ''' </summary>
    Public Sub ExportProbabilitySpectra(ByVal ChanMap As Integer, ByVal UDin As DataGroup, ByVal PSDBins() As Single, ByVal ECnt(,) As Integer, ByVal FName As String, ByVal FMode As FileMode, ByVal Head1 As String, ByVal Head2 As String)
        Dim FStream As FileStream = Nothing
        Dim SWrite As StreamWriter
        Dim ChanNo As Short
        Dim Cnt As Integer
        Dim Spec As Integer
        Dim Ch As Integer
        Dim FSpec As String

        FSpec = "E"
        Try
            FStream = New FileStream(FName, FMode)
            SWrite = New StreamWriter(FStream)
            ChanNo = ChanMap \ 2
            SWrite.Write("SolmeTor Probability Spectra" & vbCrLf)
            SWrite.Write("Generated From: " & Head1 & vbCrLf)
            SWrite.Write("Event: " & Head2 & vbCrLf)
            SWrite.Write("Active Channel Code: " & ChanNo.ToString & vbCrLf)
            ' The channel list line starts with a comma, e.g. ", CH1, CH2".
            For Ch = 1 To UDin.DataCHCnt - 1
                If (CLng(2 ^ Ch) And UDin.DataCHMap) <> 0 Then
                    If (CLng(2 ^ Ch) And ChanMap) <> 0 Then
                        SWrite.Write(", CH" & Ch.ToString)
                    End If

                End If
            Next
            SWrite.Write(vbCrLf)
            SWrite.Write("Freq (Hz)/ PSD (G^2/Hz)")
            For Cnt = 1 To UDin.DataLength - 1
                SWrite.Write(",")
                ' Numbers here use the invariant culture, so the decimal point is always a period,
                ' unlike the Format calls in the other exports.
                SWrite.Write((Cnt * UDin.XSpacing).ToString(FSpec, System.Globalization.CultureInfo.InvariantCulture))
            Next
            SWrite.Write(vbCrLf)
            ' PSDBins needs indices up to 130, and ECnt needs at least 130 by DataLength - 1;
            ' level index 0 and bin 0 are not written. Counts use the "E" format, so 5 becomes
            ' 5.000000E+000.
            For Spec = 1 To 130

                SWrite.Write(PSDBins(Spec).ToString(System.Globalization.CultureInfo.InvariantCulture))
                For Cnt = 1 To UDin.DataLength - 1
                    SWrite.Write(",")
                    SWrite.Write(ECnt(Spec, Cnt).ToString(FSpec, System.Globalization.CultureInfo.InvariantCulture))
                Next
                SWrite.Write(vbCrLf)
            Next
            SWrite.Close()
            SWrite = Nothing
            FStream = Nothing
        Catch
            MsgBox(Err.Description)
            If FStream IsNot Nothing Then FStream.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Writes an SRS CSV with code byte 241. Frequencies are read from the X array of UDin rather
    ''' than computed from spacing, so they are written as stored, and rows start at index 0.
    ''' </summary>
    Public Sub ExportSRS(ByVal ChanMap As Integer, ByVal UDin As DataGroup, ByVal FName As String, ByVal FMode As FileMode, ByVal Head1 As String, ByVal Head2 As String)
        Dim FStream As FileStream = Nothing
        Dim SWrite As StreamWriter
        Dim BinaryWrite As BinaryWriter
        Dim ChanNo As Short
        Dim Cnt As Integer
        Dim Ch As Integer
        Dim FSpec As String
        Dim BCode As Byte
        Const GRAPHEXPORT = 241

        FSpec = "E"
        Try
            FStream = New FileStream(FName, FMode)
            SWrite = New StreamWriter(FStream)
            BinaryWrite = New BinaryWriter(FStream)
            ChanNo = ChanMap \ 2
            BCode = GRAPHEXPORT
            BinaryWrite.Write(BCode)
            SWrite.Write("SolmeTor Event SRS Export File" & vbCrLf)
            SWrite.Write("Generated From: " & Head1 & vbCrLf)
            SWrite.Write("Event: " & Head2 & vbCrLf)
            SWrite.Write("Active Channel Code: " & ChanNo.ToString & vbCrLf)
            SWrite.Write("Freq (Hz)")
            For Ch = 1 To UDin.DataCHCnt - 1
                If (CLng(2 ^ Ch) And UDin.DataCHMap) <> 0 Then
                    If (CLng(2 ^ Ch) And ChanMap) <> 0 Then

                        SWrite.Write(", CH" & Ch.ToString & " SRS (G's)")
                    End If

                End If
            Next
            SWrite.Write(vbCrLf)
            For Cnt = 0 To UDin.DataLength - 1
                SWrite.Write(Format(UDin.X(Cnt), FSpec))
                For Ch = 1 To UDin.DataCHCnt - 1
                    If (CLng(2 ^ Ch) And UDin.DataCHMap) <> 0 Then
                        If (CLng(2 ^ Ch) And ChanMap) <> 0 Then

                            SWrite.Write(", " & Format(UDin.CH(Ch).Y(Cnt), FSpec))
                        End If

                    End If
                Next
                SWrite.Write(vbCrLf)
            Next
            SWrite.Close()
            SWrite = Nothing
            BinaryWrite = Nothing
            FStream = Nothing
        Catch
            MsgBox(Err.Description)
            If FStream IsNot Nothing Then FStream.Dispose()
        End Try

    End Sub
#End Region

#End Region
End Module
