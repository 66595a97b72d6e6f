''' <summary>
''' DirectView: lists the events of a data file (FType 0 = .SXd, 1 = .ATd) and draws the time
''' history of the selected one, without an event database. The file is decoded as Process Events
''' decodes it, so its setup becomes the current one.
''' </summary>
Public Class frmSXdATdDirectView

    ''' <summary>
    ''' Any value other than 1 takes the .SXd path, which reads through FS. A value of 1 takes the
    ''' .ATd path, which reads through ATReader and SDD.
    ''' </summary>
    Public FType As Integer
    Public FName As String

    ''' <summary>
    ''' Reader and FS serve only the .SXd path, and ATReader and SDD serve only the .ATd path. FS
    ''' stays open while the form is open because every selection reads the file again.
    ''' </summary>
    Dim Reader As SaverXDataReaderClass
    Dim ATReader As ATdataReaderClass
    Dim FS As FileStream
    Dim SDD As SaverAPI.SaverATSaverAMDeviceData
    ' Memory type and index of each listed event.
    Dim EventList As New List(Of Integer())

    ''' <summary>
    ''' UG, GS, Bmp, G and Rect form one drawing surface, which NewBitmap rebuilds. UD holds the
    ''' selected event's converted data and stays Nothing until the first selection.
    ''' </summary>
    Dim UG As New JaldeTro.UGraph
    Dim GS As JaldeTro.GraphScale
    Dim Bmp As Bitmap
    Dim G As Graphics
    Dim Rect As RectangleF
    Dim UD As UDataClass.UData

    Private Sub frmSXdATdDirectView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim UnitDetails As New Instrument_Details
        ' Counts(0) takes the signal-event count and Counts(1) the timer-event count from the
        ' decode.
        Dim Counts(1) As Integer
        Dim ISet(0), Img1(0), Img2(0) As Byte

        If FType = 1 Then
            DecodeATD(FName, UnitDetails, Counts(0), Counts(1), ISet, Img1, Img2)
            Dim T As New SaverAPI.SaverATSaverAM
            ' On the .ATd path, events are later read from the device data loaded from
            ' FNameDefaultData_AT, not from FName.
            SDD = T.ReadEventDataFromFile(FNameDefaultData_AT)
            ATReader = New ATdataReaderClass
        Else
            FS = New FileStream(FName, FileMode.Open, FileAccess.Read)
            Reader = New SaverXDataReaderClass
            Reader.File_Directory(FS)
            DecodeSXD(FS, UnitDetails, Counts(0), Counts(1), ISet, Img1, Img2)
        End If

        Dim PCPL_Threshold As Single
        Dim InstrumentType As String = ""
        Dim InstrumentInterfaceType As Integer
        S.InstrumentTypeDetails(UnitDetails.UnitType, PCPL_Threshold, InstrumentType, InstrumentInterfaceType)
        Me.Text = "DirectView - " & Path.GetFileName(FName)
        Label1.Text = InstrumentType & "   ID: " & UnitDetails.UnitID & "   Signal events: " & Counts(0) & "   Timer events: " & Counts(1)

        ' Signal events are listed before timer events, and EventList keeps the same order as
        ' ListBox1. For example, 2 signal events and 1 timer event give the entries {0,0}, {0,1}
        ' and {1,0}.
        For M As Integer = 0 To 1
            For i As Integer = 0 To Counts(M) - 1
                ListBox1.Items.Add(IIf(M = Mem.Signal, "Signal ", "Timer ") & (i + 1))
                EventList.Add(New Integer() {M, i})
            Next
        Next

        ' The bitmap must exist before the first selection, because setting SelectedIndex raises
        ' SelectedIndexChanged, which draws at once.
        NewBitmap()
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, so there is no event to read.
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        Dim M As Integer = EventList(ListBox1.SelectedIndex)(0)
        Dim i As Integer = EventList(ListBox1.SelectedIndex)(1)
        Dim ED As Event_Details

        If FType = 1 Then
            ED = ATReader.ReadEvent(SDD, M, i)
            convertEDtoUD_AT(ED, UD)
        Else
            ED = Reader.ReadEvent(FS, M, i)
            convertEDtoUD(ED, UD)
        End If
        ' The title shows the event time converted to local time.
        Me.Text = "DirectView - " & Path.GetFileName(FName) & " - " & ListBox1.Text & " - " & ED.EventTime.ToLocalTime
        DrawGraph()
    End Sub

    Private Sub DrawGraph()
        ' This guard covers an empty file or a resize before any event has been selected.
        If UD Is Nothing OrElse UD.Group(0).DataCHCnt = 0 Then Exit Sub
        ' Each channel from 1 up shows or hides as IsChOn reports for group 0. Series 0 is always
        ' switched off.
        For Ch As Integer = 1 To UD.Group(0).DataCHCnt - 1
            UG.trace.Series(Ch).OnOff = IIf(UD.IsChOn(0, Ch) <> 0, 1, 0)
        Next
        UG.trace.Series(0).OnOff = 0
        ' Background, traces and key are drawn in that order, so each layer paints over the one
        ' before it.
        GraphTimeBackground(UG, UD.Group(0), False, True, PictureBox1.BackColor, G, Rect, GS, True, True)
        GraphTimeTraces(UG, UD.Group(0), False, True, PictureBox1.BackColor, G, Rect, GS, True, True)
        GraphKey(UG, G, Rect, False)
        ' The invalidate makes Paint copy the redrawn bitmap to the screen.
        PictureBox1.Invalidate()
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If Bmp IsNot Nothing Then e.Graphics.DrawImageUnscaled(Bmp, 0, 0)
    End Sub

    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        ' Bmp is Nothing until Load has run. A minimized window is skipped, so no bitmap is built
        ' at that size.
        If Bmp Is Nothing Or Me.WindowState = FormWindowState.Minimized Then Exit Sub
        NewBitmap()
    End Sub

    Private Sub NewBitmap()
        ' The bitmap is never smaller than 300 x 200. Any part larger than the box is clipped when
        ' Paint draws it unscaled.
        Bmp = New Bitmap(Math.Max(PictureBox1.Width, 300), Math.Max(PictureBox1.Height, 200))
        GraphInitBmp(UG, False, Bmp, G, Rect)
        DrawGraph()
    End Sub

    Private Sub frmSXdATdDirectView_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' FS is Nothing for .ATd files.
        If FS IsNot Nothing Then FS.Close()
    End Sub

End Class
