''' <summary>
''' Lets the user pick a folder of .jpg photos and an event master entry, then attaches photos to
''' stored events by matching times. On OK, ImportPhotos has ImportPhotoIndex build an in-memory
''' index of file paths and UTC file times. It then takes one of two directions: for every photo it
''' asks db for the nearest event, or for each summary event in the DS "Events" table it picks the
''' closest photo within five minutes. Every match is stored through PhotoSave. The caller must set
''' db, and DS for the event-to-photo direction, before the form loads or OK is pressed;
''' EventMasterID preselects the list entry. EportPhotoData, ExportPhotoData_2 and
''' ExportTimeLapseFromNDX render an index view into numbered PNG or JPEG frames and are not called
''' from anywhere in this class.
''' </summary>
Public Class frmPhotoImport
    Public db As SaverXDataReader.SaverXEventReaderClass
    ''' <summary>
    ''' Read in Load to preselect the list entry, then overwritten from the list selection when OK
    ''' is pressed.
    ''' </summary>
    Public EventMasterID As Integer
    ''' <summary>
    ''' Must hold an "Events" table with EventMasterID, Summary, EventTime and EventID columns
    ''' before event-to-photo mode runs; the Load handler fills only a local of the same name, not
    ''' this field.
    ''' </summary>
    Public DS As DataSet

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmPhotoImport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' This local hides the DS field, so the list binds to its own dataset and the field stays
        ' as the caller set it.
        Dim DS As New DataSet
        DS = db.dbEventMaster_ReadList
        Me.ListBox1.DataSource = DS.Tables(0)
        Me.ListBox1.DisplayMember = "Description"
        Me.ListBox1.ValueMember = "EventMasterID"
        If ListBox1.Items.Count > 0 Then
            ' Data binding selects the first item by default; clearing first leaves the caller's
            ' EventMasterID as the selected entry.
            ListBox1.ClearSelected()
            ListBox1.SelectedValue = EventMasterID
        End If
    End Sub
    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim InPath, OutPath As String
        Dim Photo_To_Event As Boolean    '(TRUE = Photo_to_Event, FALSE -> Event_to_Photo
        ' The form stays disabled for the whole import. ImportPhotos pumps messages with
        ' Application.DoEvents so the labels and progress bar repaint, and the disabled form keeps
        ' those pumped clicks from re-entering this handler or the other buttons.
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        InPath = ""
        OutPath = ""
        ' An empty folder box skips the import, but the form still closes below.
        If TextBox1.Text <> "" Then
            InPath = TextBox1.Text
            Label3.Visible = True
            Label4.Visible = True
            ProgressBar1.Visible = True
            ' SelectedValue comes back as Object and is converted implicitly; with no list
            ' selection it is Nothing, which converts to 0.
            EventMasterID = ListBox1.SelectedValue
            ' A checked RadioButton1 means photos drive the search; otherwise events drive it.
            Photo_To_Event = RadioButton1.Checked
            ImportPhotos(InPath, EventMasterID, Photo_To_Event)
        End If
        Me.Cursor = Cursors.Default
        Me.Enabled = True
        Me.Close()
    End Sub
    Private Sub ButtonCancel_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Private Sub ButtonPhotoBrowse_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim FB As New FolderBrowserDialog
        Dim FName As String
        FB.Description = "Select Image Folder to Import"
        FB.ShowNewFolderButton = False
        FName = ""
        If FB.ShowDialog = Windows.Forms.DialogResult.OK Then
            FName = FB.SelectedPath
            ' The trailing backslash lets ImportPhotoIndex join folder and file names by plain
            ' concatenation; a drive root such as C:\ already ends with one.
            If Not FName.EndsWith("\") Then FName &= "\"
            TextBox1.Text = FName
        End If
    End Sub
    ''' <summary>
    ''' Runs in two steps: index every .jpg in Pname with its UTC file time, then match in one of
    ''' two directions. Both directions shift times by the NumericUpDown1 offset in seconds so the
    ''' camera clock and the event clock line up.
    ''' </summary>
    Private Sub ImportPhotos(Pname As String, ByVal EventMasterID As Integer, ByVal Photo_To_Event As Boolean)
        'Pname should always end in "\" so concatonations with filenames will work
        Dim FName, FPath As String
        Dim IndexCount As Integer
        Dim DTndx As DataTable
        Dim DVndx, DVe As DataView
        Dim TimeVal1 As Date         'file time stamp from directory
        Dim TimeVal2 As Date         'event time
        Dim ERow As DataRow
        Dim EventID, EventIDlast, EventIndex As Integer
        Dim TSpan As TimeSpan
        Dim NumEvents As Integer
        Dim DRowView As DataRowView
        FName = ""
        FPath = ""
        '--------------- Loads Photo Index from directory -----------------------------------
        DTndx = New DataTable("PhotoIndex")
        ' FixTime is filled with UTC times by ImportPhotoIndex.
        DTndx.Columns.Add(New DataColumn("FileName", GetType(String)))
        DTndx.Columns.Add(New DataColumn("FixTime", GetType(Date)))
        Label4.Text = "Loading Photo Index Table..."
        Application.DoEvents()
        ' False picks the file system timestamp rather than parsing the time out of the file name.
        ImportPhotoIndex(Pname, DTndx, False)
        '------------- For each entry in index, load photo into events database -------------
        IndexCount = 0
        If Photo_To_Event Then      'iterate through photos, find closest event and attach to event
            ' Photos are visited in the order Dir listed them, and each is looked up on its own,
            ' so several photos may land on the same event.
            For Each ERow In DTndx.Rows
                IndexCount = IndexCount + 1
                FName = ERow.Item("FileName")
                TimeVal1 = ERow.Item("FixTime")
                If NumericUpDown1.Value <> 0 Then
                    ' The offset shifts the photo time back before the search, as the other mode
                    ' adds it to the event time. A photo at 10:00:00 with an offset of -30 is matched
                    ' as 10:00:30.
                    TimeVal1 = CType(TimeVal1, Date).AddSeconds(-NumericUpDown1.Value)
                End If
                ' Only a positive returned ID counts as a match; a photo without one is skipped
                ' and the loop goes on.
                EventID = db.dbEvent_FindNearest(EventMasterID, TimeVal1)
                If EventID > 0 Then
                    PhotoSave(FName, EventID)
                    ' FixTime is stored as UTC, so it is turned into local time only for display;
                    ' the shown value already includes the offset shift.
                    Label4.Text = "Event Match Found: " & TimeVal1.ToLocalTime
                End If
                ' Progress is the 1-based photo count over the row total, e.g. the 3rd of 12
                ' photos gives 25; an empty folder never enters the loop, so the division by a
                ' zero count is never reached.
                ProgressBar1.Value = CInt((CType(IndexCount, Double) / CType(DTndx.Rows.Count, Double)) * CType(100, Double))
                Application.DoEvents()
            Next

        ElseIf Photo_To_Event = False Then   'iterate through events, find photos and attach to event
            ' DVndx views the whole photo index; its RowFilter is replaced for each event.
            DVndx = New DataView
            DVndx.Table = DTndx
            ' TimeDiff is added to the index table only in this mode, so the DVndx rows can be
            ' scored and sorted per event.
            DTndx.Columns.Add("TimeDiff", GetType(Integer))
            DVe = New DataView
            DVe.Table = DS.Tables("Events")
            ' Only summary events of the chosen master are matched, walked in ascending time order
            ' through DVe.
            DVe.RowFilter = "EventMasterID=" & EventMasterID & " AND Summary=TRUE "
            DVe.Sort = "EventTime ASC"
            ' Half-width of the search window: a photo must fall strictly within five minutes on
            ' either side of the shifted event time.
            TSpan = TimeSpan.FromMinutes(5)
            EventIDlast = 0
            NumEvents = 0
            For EventIndex = 0 To (DVe.Count - 1)
                NumEvents = NumEvents + 1
                TimeVal2 = DVe.Item(EventIndex)("EventTime")
                EventID = DVe.Item(EventIndex)("EventID")
                If NumericUpDown1.Value <> 0 Then
                    ' The offset is added to the event time here, the mirror of subtracting it
                    ' from the photo time in the other mode.
                    TimeVal2 = CType(TimeVal2, Date).AddSeconds(NumericUpDown1.Value)
                End If
                ' DataView filter date literals between # signs are read in month/day order, so
                ' the bounds are written with invariant culture whatever the machine locale.
                ' Example: an event at 12:00:00 gives the open interval 11:55:00 to 12:05:00, so a
                ' photo at exactly 12:05:00 is excluded.
                DVndx.RowFilter = "FixTime > #" & CType(TimeVal2, Date).Subtract(TSpan).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# AND FixTime < #" & CType(TimeVal2, Date).Add(TSpan).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"

                If DVndx.Count > 0 Then    'found filename for Event
                    For Each DRowView In DVndx
                        ' Absolute seconds between event and photo, so earlier and later photos
                        ' compete equally. Example: for an event at 12:00:00, photos at 11:57:10
                        ' and 12:01:00 score 170 and 60, and the 12:01:00 photo wins.
                        DRowView("TimeDiff") = Math.Abs(DateDiff("s", TimeVal2, DRowView("FixTime"), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                    Next
                    ' Sorting after scoring puts the closest photo at index 0. Only that one photo
                    ' is saved per event, and nothing stops the same photo from being chosen for
                    ' several events.
                    DVndx.Sort = "TimeDiff ASC"
                    FName = DVndx.Item(0)("FileName")
                    PhotoSave(FName, EventID)
                    Label4.Text = "Event Match Found: " & CType(DVndx.Item(0)("FixTime"), Date).ToLocalTime
                Else
                    ' The unmatched event time is shown as stored plus the offset.
                    Label4.Text = "No Match Found: Event " & TimeVal2
                End If
                ' This uses the 0-based event index, so the value for the last of N events is
                ' (N-1)/N of 100, e.g. 75 for the fourth of four events.
                ProgressBar1.Value = CInt((CType(EventIndex, Double) / CType(DVe.Count, Double)) * CType(100, Double))
                Application.DoEvents()
            Next

        End If

    End Sub
    ''' <summary>
    ''' Appends one row to DT for each .jpg in PathIn, holding the full path and a UTC time. The
    ''' first Dir call with a pattern starts the listing, and each Dir() without arguments returns
    ''' the next name until it returns an empty string.
    ''' </summary>
    Sub ImportPhotoIndex(ByVal PathIn As String, ByRef DT As DataTable, ByVal DateInFileName As Boolean)
        Dim FName As String
        Dim ScrubLetters As String
        Dim ScrubChars() As Char
        Dim strArray() As String
        Dim DateString As String
        Dim DateFormat As String
        Dim AssignedTime As DateTime
        Dim FileNameWithPath As String
        FName = ""
        ScrubLetters = "_-."
        ScrubChars = ScrubLetters.ToCharArray
        ReDim strArray(0)
        DateFormat = "M-d-yyyy H:m:s.fff"
        ' Any failure, such as an unreadable file or a name with too few fields, stops the whole
        ' listing and shows the exception; rows added before it stay in DT.
        Try
            FName = Dir(PathIn & "*.jpg", FileAttribute.Normal)
            Do Until FName = ""
                If DateInFileName Then
                    strArray = FName.Split(ScrubChars)
                End If
                FileNameWithPath = PathIn & FName

                If DateInFileName Then      'extract date/time from filename (Sharing program)
                    ' After splitting on underscore, hyphen and dot, field 1 is taken as year, 2
                    ' as month, 3 as day, 4 to 6 as hour, minute and second, and 7 as
                    ' milliseconds, so a name needs at least eight fields.
                    DateString = strArray(2) & "-" & strArray(3) & "-" & strArray(1) & " " & strArray(4) & ":" & strArray(5) & ":" & strArray(6) & "." & strArray(7)
                    ' ParseExact with a Nothing provider uses the current culture. The
                    ' single-letter M, d, H, m and s accept one- or two-digit fields, but fff
                    ' needs exactly three millisecond digits.
                    AssignedTime = DateTime.ParseExact(DateString, DateFormat, Nothing)
                    AssignedTime = AssignedTime.ToUniversalTime
                Else                       'extract date/time from file system date/time (camera storage card)
                    Dim DT1 As Date
                    DT1 = FileDateTime(FileNameWithPath)
                    AssignedTime = DT1
                    ' ToUniversalTime treats the file time (Kind Unspecified) as local and
                    ' converts it to UTC. That way every FixTime is in UTC, and ImportPhotos
                    ' converts back with ToLocalTime only for display.
                    AssignedTime = AssignedTime.ToUniversalTime
                End If
                ' The value order must match the FileName and FixTime columns created in
                ' ImportPhotos.
                DT.Rows.Add(New Object() {FileNameWithPath, AssignedTime})
                FName = Dir()
            Loop
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Reads the whole file into a byte array and hands it to db.dbEventPhoto_Update with 0 as the
    ''' first argument and the target event ID.
    ''' </summary>
    Sub PhotoSave(ByVal FName As String, ByVal ToEventID As Integer)

        Dim FImageBlob() As Byte
        ReDim FImageBlob(0)
        FileToBytes(FName, FImageBlob)
        db.dbEventPhoto_Update(0, ToEventID, FImageBlob)
    End Sub
    ''' <summary>
    ''' Composes one 1920x1080 layout for the first event in DVe: a photo area, a label/value panel
    ''' with a G level bar, a logo, and time and PSD graphs of that event's data. It then writes one
    ''' PNG per photo in DVndx, changing only the photo area. DVndx's table needs a TimeDiff column,
    ''' DVe at least one row, and db.ReadEventGPS at least one row for the event.
    ''' </summary>
    Sub EportPhotoData(ByVal DVndx As DataView, ByVal DVe As DataView, ByVal FPathOut As String)
        Dim BitmapLogo As New Bitmap("C:\Marketing_Materials\Home\NewWeb\Logos\VALSARIX-NoBar-Mini.png")
        Dim BitmapLogo1 As New Bitmap("C:\SaverX\SolmeTor\Bitmaps\LFTL-Logo-Large2.png")
        Dim BmpTime, BmpPSD As Bitmap
        Dim BmpFrame1 As Bitmap
        Dim GB, G1, Imd As Graphics
        Dim GraphRect, BPSDRect As RectangleF
        Dim LayoutSize, TextSize As SizeF
        Dim DRowView As DataRowView
        Dim i, j, FrameNumber, EventID As Integer
        Dim Timestamp As Date
        Dim Bkfont As Font
        Dim Ut As New UDataClass.UData
        Dim GU, GS As New JaldeTro.UGraph
        Dim TraceRec As JaldeTro.GraphScale
        Dim TraceRec1 As JaldeTro.GraphScale
        Dim GraphColor As Color
        Dim theBitmapResizeD As System.Drawing.Bitmap
        Dim Dt As DataTable
        Dim EventIDText, SpeedText, HeadingText, GrmsText, PhotoFileName As String
        PhotoFileName = ""

        '----------- Draw Background Graphic (size of visible larger image into decades image -------------
        Bkfont = New Font("Arial", 36, FontStyle.Bold, GraphicsUnit.Pixel)
        '---- Initialize graphs to trace to mirror trace shown on screen (shows trace background color on bitmap -----
        GU.trace.Series(1).OnOff = 0 : GU.trace.Series(2).OnOff = 0 : GU.trace.Series(3).OnOff = 1
        GU.trace.Series(3).Color = Drawing.Color.Red : GU.trace.Series(3).LineWidth = 3.0
        GU.Properties.GraphColor = Drawing.Color.Gainsboro : GU.Properties.Grid.Width = 2
        GS.trace.Series(1).OnOff = 0 : GS.trace.Series(2).OnOff = 0 : GS.trace.Series(3).OnOff = 1
        GS.trace.Series(3).Color = Drawing.Color.Red : GS.trace.Series(3).LineWidth = 3.0
        GS.Properties.GraphColor = Drawing.Color.Gainsboro : GS.Properties.Grid.Width = 2
        ' TraceProperties is not declared in this class, so these assignments change state outside
        ' this method.
        TraceProperties(3).TWidth = 2
        TraceProperties(8).TColor = Drawing.Color.Red.ToArgb
        TraceProperties(8).TWidth = 3
        TraceRec = New JaldeTro.GraphScale : TraceRec1 = New JaldeTro.GraphScale
        TraceRec.Ymax = 1 : TraceRec.Ymin = -1
        j = 5
        ' With Ymax 1 and five divisions per side, each grid division is 0.2, and the full -1 to 1
        ' span has ten divisions.
        GU.Properties.GridYperDiv = TraceRec.Ymax / j : GU.Properties.GridPDiv = j : GU.Properties.GridYDiv = j * 2
        GU.trace.Series(0).OnOff = 0
        TraceRec1.Ymax = 10 : TraceRec1.Ymin = 0.00000001
        '--------- Create bitmaps used: time, psd, to combine everthing -----------------
        BmpFrame1 = New Bitmap(1920, 1080)
        BmpTime = New Bitmap(328, 130)
        BmpPSD = New Bitmap(238, 190)
        '--- create graphics object that is associated with bitmap ---------------
        GB = Graphics.FromImage(BmpFrame1)
        G1 = Graphics.FromImage(BmpTime)
        Imd = Graphics.FromImage(BmpPSD)
        '--- initialize bitmap for axis scaling and background setting (this does not actially draw bitmap)
        SaverX_Module2.GraphInitBmp(GU, True, BmpTime, G1, GraphRect)
        SaverX_Module2.GraphInitBmp(GS, True, BmpPSD, Imd, BPSDRect)
        ' Graph areas start at x 41, just right of the 40-pixel navy label strip drawn later at x
        ' 0.
        GraphRect.X = 41 : BPSDRect.X = 41
        ' Only the first DVe row supplies the event whose data, GPS values and labels are drawn.
        EventID = DVe.Item(0)("EventID") : Timestamp = DVe.Item(0)("EventTime")

        '------------ Loads Photo data/load into DVndx-----------
        For Each DRowView In DVndx
            ' Signed seconds from the event time, negative for photos taken before it; the frames
            ' below are ordered by FixTime, not by this value.
            DRowView("TimeDiff") = DateDiff("s", Timestamp, DRowView("FixTime"), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        Next

        DVndx.Sort = "FixTime ASC"

        '--------- Load SenData.GUS.GS Arrays for the current EventID; Reload per Event Change  -----------
        SaverX_Module2.LoadEventData(EventID, Ut, False, db)
        '---------- clear graphics bitmaps to background color --------------
        GB.Clear(Drawing.Color.Gainsboro) : G1.Clear(Drawing.Color.Gainsboro) : Imd.Clear(Drawing.Color.Gainsboro)
        With GB       'Print Rectangles in Bkgnd
            .FillRectangle(Brushes.Navy, 1064, 20, 190, 40) : .FillRectangle(Brushes.Navy, 1064, 64, 190, 40) : .FillRectangle(Brushes.Navy, 1064, 108, 190, 40)
            .FillRectangle(Brushes.Navy, 1064, 152, 190, 40)
            .DrawString("Event ID", Bkfont, Brushes.White, 1066, 20)
            .DrawString("Speed", Bkfont, Brushes.White, 1066, 64)
            .DrawString("Heading", Bkfont, Brushes.White, 1066, 108)
            .DrawString("G rms", Bkfont, Brushes.White, 1066, 152)
        End With
        i = 0   'point to event index in data table (same row as FileName)

        If DVe.Item(i)("TriggerMethodID") = 0 Then
            EventIDText = "Signal - "
        Else
            EventIDText = "Timer - "
        End If
        EventIDText &= DVe.Item(i)("TriggerNumber")
        Dt = db.ReadEventGPS(EventID)
        ' Format with "f1" and "f0" gives one and zero decimals, e.g. a speed of 42.37 becomes
        ' 42.4 mph and a heading of 187.6 becomes 188 degrees.
        SpeedText = Format(Dt.Rows(0).Item("Speed"), "f1") & " mph" : HeadingText = Format(Dt.Rows(0).Item("Heading"), "f0") & " degrees" : GrmsText = Format(DVe.Item(i)("QHLevel_RMS"), "f3") & " G rms"
        With GB       'Print Values in Bkgnd
            .DrawString(EventIDText, Bkfont, Brushes.Black, 1264, 20)
            .DrawString(SpeedText, Bkfont, Brushes.Black, 1264, 64)
            .DrawString(HeadingText, Bkfont, Brushes.Black, 1264, 108)
            .DrawString(GrmsText, Bkfont, Brushes.Black, 1264, 152)
            .FillRectangle(Brushes.Black, 1264, 200, 636, 40)   'Draw Background Rectangle for G level
            ' Bar length scales with the RMS level, 636 pixels at 1.0, so 0.25 draws 159 pixels;
            ' levels above 1 run past the black box.
            .FillRectangle(Brushes.Red, 1265, 201, 636 * DVe.Item(i)("QHLevel_RMS"), 38) 'Draw Red Rectangle for G level (Fill Rectangle D1 * explode value)

        End With      'print Rectangles in Bkgnd
        GB.DrawImage(BitmapLogo1, 1064, 340)      'draw image on AVIFrameBitmap at location
        GraphColor = Drawing.Color.Gainsboro
        SaverX_Module2.GraphTimeBackground(GU, Ut.Group(1), True, True, GraphColor, G1, GraphRect, TraceRec, True, False)
        SaverX_Module2.GraphTimeTraces(GU, Ut.Group(1), True, True, GraphColor, G1, GraphRect, TraceRec, True, False)
        SaverX_Module2.GraphFFTBackground(GS, Ut.Group(3), True, True, GraphColor, Imd, BPSDRect, TraceRec1, True, False)
        SaverX_Module2.GraphFFTTraces(GS, Ut.Group(3), True, True, GraphColor, Imd, BPSDRect, TraceRec1, True, False, 1.0)
        G1.FillRectangle(Brushes.Navy, 0, 0, 40, BmpTime.Height)
        Imd.FillRectangle(Brushes.Navy, 0, 0, 40, BmpPSD.Height)
        LayoutSize = New SizeF(160, 120)
        TextSize = G1.MeasureString("Time", Bkfont, LayoutSize)
        ' Translating down by the text width before rotating 270 degrees makes the label read
        ' bottom-to-top starting inside the bitmap, rather than above its top edge.
        G1.TranslateTransform(0, TextSize.Width) : G1.RotateTransform(270)
        G1.DrawString("Time", Bkfont, Brushes.White, 0, 0)
        TextSize = G1.MeasureString("PSD", Bkfont, LayoutSize)
        Imd.TranslateTransform(0, TextSize.Width) : Imd.RotateTransform(270)
        Imd.DrawString("PSD", Bkfont, Brushes.White, 0, 0)
        G1.ResetTransform() : Imd.ResetTransform()
        ' The graph bitmaps are copied into the frame once; the loop below redraws only the
        ' 1024x768 photo area, which covers the previous photo each time.
        GB.DrawImage(BmpTime, 20, 808)    'draw image on AVIFrameBitmap at location
        GB.DrawImage(BmpPSD, 1064, 464)      'draw image on AVIFrameBitmap at location

        j = 0
        For Each DRowView In DVndx
            PhotoFileName = DRowView("FileName")
            Timestamp = DRowView("FixTime")
            theBitmapResizeD = New Bitmap(PhotoFileName)
            GB.DrawImage(theBitmapResizeD, 20, 20, 1024, 768)  'draw image on AVIFrameBitmap at location
            ' Disposing right after drawing releases the image and its source file before the next
            ' photo opens.
            theBitmapResizeD.Dispose()
            ' The folder name depends only on EventID padded to four digits, so every frame of a
            ' call lands in one folder.
            FPathOut = "G:\PNG_Frames_1_" & Format(EventID, "0000") & "\"
            If Not IO.Directory.Exists(FPathOut) Then IO.Directory.CreateDirectory(FPathOut)
            ' FrameNumber starts at 0, so frames are numbered from Frame_00000000.png upward in
            ' FixTime order.
            BmpFrame1.Save(FPathOut & "Frame_" & Format(FrameNumber, "00000000") & ".png", System.Drawing.Imaging.ImageFormat.Png)
            j = j + 1 : FrameNumber += 1
        Next
        ' Two more copies of the last frame follow the loop; if DVndx is empty, they go to the
        ' FPathOut passed in and show only the panel and graphs.
        BmpFrame1.Save(FPathOut & "Frame_" & Format(FrameNumber, "00000000") & ".png", System.Drawing.Imaging.ImageFormat.Png)
        FrameNumber += 1
        BmpFrame1.Save(FPathOut & "Frame_" & Format(FrameNumber, "00000000") & ".png", System.Drawing.Imaging.ImageFormat.Png)
        FrameNumber += 1
    End Sub
    ''' <summary>
    ''' Same frame sequence as EportPhotoData, on a 720x480 layout. The output folder is named from
    ''' the trigger text of the first DVe row.
    ''' </summary>
    Sub ExportPhotoData_2(ByVal DVndx As DataView, ByVal DVe As DataView, ByVal FPathOut As String)
        Dim BitmapLogo As New Bitmap("C:\Marketing_Materials\Home\NewWeb\Logos\VALSARIX-NoBar-Mini.png")
        Dim BitmapLogo1 As New Bitmap("C:\SaverX\SolmeTor\Bitmaps\LFTL-Logo-Large2.png")
        Dim BmpTime, BmpPSD As Bitmap
        Dim BmpFrame1, BmpFrame2 As Bitmap
        Dim GB, GV, G1, Imd As Graphics
        Dim GraphRect, BPSDRect As RectangleF
        Dim LayoutSize, TextSize As SizeF
        Dim DRowView As DataRowView
        Dim i, j, FrameNumber, EventID As Integer
        Dim Timestamp As Date
        Dim Bkfont As Font
        Dim Ut As New UDataClass.UData
        Dim GU, GS As New JaldeTro.UGraph
        Dim TraceRec As JaldeTro.GraphScale
        Dim TraceRec1 As JaldeTro.GraphScale
        Dim GraphColor As Color
        Dim theBitmapResizeD As System.Drawing.Bitmap
        Dim Dt As DataTable
        Dim EventIDText, SpeedText, HeadingText, GrmsText, PhotoFileName As String
        PhotoFileName = ""

        '----------- Draw Background Graphic (size of visible larger image into decades image -------------
        Bkfont = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
        '---- Initialize graphs to trace to mirror trace shown on screen (shows trace background color on bitmap -----
        GU.trace.Series(1).OnOff = 0 : GU.trace.Series(2).OnOff = 0 : GU.trace.Series(3).OnOff = 1
        GU.trace.Series(3).Color = Drawing.Color.Red : GU.trace.Series(3).LineWidth = 3.0
        GU.Properties.GraphColor = Drawing.Color.Gainsboro : GU.Properties.Grid.Width = 2
        GS.trace.Series(1).OnOff = 0 : GS.trace.Series(2).OnOff = 0 : GS.trace.Series(3).OnOff = 1
        GS.trace.Series(3).Color = Drawing.Color.Red : GS.trace.Series(3).LineWidth = 3.0
        GS.Properties.GraphColor = Drawing.Color.Gainsboro : GS.Properties.Grid.Width = 2
        TraceProperties(3).TWidth = 2
        TraceProperties(8).TColor = Drawing.Color.Red.ToArgb
        TraceProperties(8).TWidth = 3
        TraceRec = New JaldeTro.GraphScale : TraceRec1 = New JaldeTro.GraphScale
        TraceRec.Ymax = 1 : TraceRec.Ymin = -1
        j = 5
        GU.Properties.GridYperDiv = TraceRec.Ymax / j : GU.Properties.GridPDiv = j : GU.Properties.GridYDiv = j * 2
        GU.trace.Series(0).OnOff = 0
        TraceRec1.Ymax = 10 : TraceRec1.Ymin = 0.00000001
        '--------- Create bitmaps used: time, psd, to combine everthing -----------------
        BmpFrame1 = New Bitmap(720, 480)
        BmpTime = New Bitmap(328, 130)
        BmpPSD = New Bitmap(238, 190)
        BmpFrame2 = New Bitmap(640, 480)
        '--- create graphics object that is associated with bitmap ---------------
        GV = Graphics.FromImage(BmpFrame1)
        GB = Graphics.FromImage(BmpTime)
        G1 = Graphics.FromImage(BmpPSD)
        Imd = Graphics.FromImage(BmpFrame2)
        '--- initialize bitmap for axis scaling and background setting (this does not actially draw bitmap)
        SaverX_Module2.GraphInitBmp(GU, True, BmpTime, GB, GraphRect)
        SaverX_Module2.GraphInitBmp(GS, True, BmpPSD, G1, BPSDRect)
        GraphRect.X = 41 : BPSDRect.X = 41
        EventID = DVe.Item(0)("EventID") : Timestamp = DVe.Item(0)("EventTime")

        '------------ Loads Photo data/load into DVndx-----------
        For Each DRowView In DVndx
            DRowView("TimeDiff") = DateDiff("s", Timestamp, DRowView("FixTime"), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        Next

        DVndx.Sort = "FixTime ASC"

        '--------- Load SenData.GUS.GS Arrays for the current EventID; Reload per Event Change  -----------
        SaverX_Module2.LoadEventData(EventID, Ut, False, db)
        '---------- clear graphics bitmaps to background color --------------
        GV.Clear(Drawing.Color.Gainsboro) : GB.Clear(Drawing.Color.Gainsboro) : G1.Clear(Drawing.Color.Gainsboro)
        With GV       'Print Rectangles in Bkgnd
            .FillRectangle(Brushes.Navy, 405, 50, 100, 14) : .FillRectangle(Brushes.Navy, 405, 66, 100, 14) : .FillRectangle(Brushes.Navy, 405, 82, 100, 14)
            .FillRectangle(Brushes.Navy, 405, 98, 100, 14)
            .DrawString("Event ID", Bkfont, Brushes.White, 407, 50)
            .DrawString("Speed", Bkfont, Brushes.White, 407, 66)
            .DrawString("Heading", Bkfont, Brushes.White, 407, 82)
            .DrawString("G rms", Bkfont, Brushes.White, 407, 98)
        End With
        i = 0   'point to event index in data table (same row as FileName)

        If DVe.Item(i)("TriggerMethodID") = 0 Then
            EventIDText = "Signal - "
        Else
            EventIDText = "Timer - "
        End If
        EventIDText &= DVe.Item(i)("TriggerNumber")
        Dt = db.ReadEventGPS(EventID)
        SpeedText = Format(Dt.Rows(0).Item("Speed"), "f1") & " mph" : HeadingText = Format(Dt.Rows(0).Item("Heading"), "f0") & " degrees" : GrmsText = Format(DVe.Item(i)("QHLevel_RMS"), "f3") & " G rms"
        With GV       'Print Values in Bkgnd
            .DrawString(EventIDText, Bkfont, Brushes.Black, 510, 50)
            .DrawString(SpeedText, Bkfont, Brushes.Black, 510, 66)
            .DrawString(HeadingText, Bkfont, Brushes.Black, 510, 82)
            .DrawString(GrmsText, Bkfont, Brushes.Black, 510, 98)
            .FillRectangle(Brushes.Black, 510, 114, 138, 16)   'Draw Background Rectangle for G level
            ' The bar is 137 pixels at RMS 1.0, e.g. 0.5 gives 68.5, inside the 138-pixel black
            ' box that starts one pixel to the left.
            .FillRectangle(Brushes.Red, 511, 115, 137 * DVe.Item(i)("QHLevel_RMS"), 14) 'Draw Red Rectangle for G level (Fill Rectangle D1 * explode value)
        End With      'print Rectangles in Bkgnd
        ' The logo is scaled to 240x73 at x 405, the same column as the label panel.
        GV.DrawImage(BitmapLogo1, 405, 160, 240, 73)      'draw image on AVIFrameBitmap at location
        GraphColor = Drawing.Color.Gainsboro
        SaverX_Module2.GraphTimeBackground(GU, Ut.Group(1), True, True, GraphColor, GB, GraphRect, TraceRec, True, False)
        SaverX_Module2.GraphTimeTraces(GU, Ut.Group(1), True, True, GraphColor, GB, GraphRect, TraceRec, True, False)
        SaverX_Module2.GraphFFTBackground(GS, Ut.Group(3), True, True, GraphColor, G1, BPSDRect, TraceRec1, True, False)
        SaverX_Module2.GraphFFTTraces(GS, Ut.Group(3), True, True, GraphColor, G1, BPSDRect, TraceRec1, True, False, 1.0)
        GB.FillRectangle(Brushes.Navy, 0, 0, 16, BmpTime.Height)
        G1.FillRectangle(Brushes.Navy, 0, 0, 16, BmpPSD.Height)
        LayoutSize = New SizeF(160, 120)
        TextSize = GB.MeasureString("Time", Bkfont, LayoutSize)
        GB.TranslateTransform(0, TextSize.Width) : GB.RotateTransform(270)
        GB.DrawString("Time", Bkfont, Brushes.White, 0, 0)
        TextSize = GB.MeasureString("PSD", Bkfont, LayoutSize)
        G1.TranslateTransform(0, TextSize.Width) : G1.RotateTransform(270)
        G1.DrawString("PSD", Bkfont, Brushes.White, 0, 0)
        GB.ResetTransform() : G1.ResetTransform()
        ' The time graph at y 300 sits directly under the photo area, which spans y 50 to 300.
        GV.DrawImage(BmpTime, 72, 300)    'draw image on AVIFrameBitmap at location
        GV.DrawImage(BmpPSD, 405, 240)      'draw image on AVIFrameBitmap at location

        j = 0
        For Each DRowView In DVndx
            PhotoFileName = DRowView("FileName")
            Timestamp = DRowView("FixTime")
            theBitmapResizeD = New Bitmap(PhotoFileName)
            GV.DrawImage(theBitmapResizeD, 72, 50, 328, 250)  'draw image on AVIFrameBitmap at location
            theBitmapResizeD.Dispose()
            FPathOut = "G:\SD_Frames\PNG_Frames_1_Events_" & EventIDText & "\"
            If Not IO.Directory.Exists(FPathOut) Then IO.Directory.CreateDirectory(FPathOut)
            BmpFrame1.Save(FPathOut & "Frame_" & Format(FrameNumber, "00000000") & ".png", System.Drawing.Imaging.ImageFormat.Png)
            j = j + 1 : FrameNumber += 1
        Next
        BmpFrame1.Save(FPathOut & "Frame_" & Format(FrameNumber, "00000000") & ".png", System.Drawing.Imaging.ImageFormat.Png)
        FrameNumber += 1
        BmpFrame1.Save(FPathOut & "Frame_" & Format(FrameNumber, "00000000") & ".png", System.Drawing.Imaging.ImageFormat.Png)
        FrameNumber += 1
    End Sub
    ''' <summary>
    ''' Writes two JPEG sets from DVndx in FixTime order: a copy scaled to 640 pixels wide with one
    ''' logo at the top left, and a full-size copy with the other logo. Both files of a photo share
    ''' the counter value, but their names are padded to ten and eight digits.
    ''' </summary>
    Public Sub ExportTimeLapseFromNDX(ByVal DVndx As DataView, ByVal FPathOut1 As String, ByVal FPathOut2 As String)
        Dim Bmp1 As Bitmap
        Dim BitmapLogo As New Bitmap("C:\Marketing_Materials\Home\NewWeb\Logos\VALSARIX-NoBar-Mini.png")
        Dim BitmapLogo1 As New Bitmap("C:\SaverX\SolmeTor\Bitmaps\LFTL-Logo-Large2.png")
        Dim BmpFrame1, BmpFrame2 As Bitmap
        Dim GV, GB As Graphics
        Dim DRowView As DataRowView
        Dim Count As Integer
        ' Starting number of the shared file counter, which grows by one per photo.
        Count = 268789
        DVndx.Sort = "FixTime ASC" : Dim FileName As String : Dim ScaleFactor As Single
        Dim callBack As System.Drawing.Image.GetThumbnailImageAbort
        For Each DRowView In DVndx
            FileName = DRowView("FileName")
            Bmp1 = New Bitmap(FileName)
            ' Scaling both sides by the same factor keeps the aspect ratio: a 4000x3000 photo
            ' gives 0.16 and a 640x480 thumbnail.
            ScaleFactor = 640 / Bmp1.Width
            Using Thumb As System.Drawing.Image = Bmp1.GetThumbnailImage((Bmp1.Width * ScaleFactor), (Bmp1.Height * ScaleFactor), callBack, IntPtr.Zero)
                ' The copy is made inside Using so it outlives the thumbnail, which is disposed at
                ' End Using.
                BmpFrame1 = New Bitmap(Thumb)
            End Using
            GV = Graphics.FromImage(BmpFrame1)
            GV.DrawImage(BitmapLogo, 0, 0)
            BmpFrame1.Save(FPathOut1 & Format(Count, "0000000000") & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            BmpFrame2 = New Bitmap(Bmp1)
            GB = Graphics.FromImage(BmpFrame2)
            GB.DrawImage(BitmapLogo1, 0, 0)
            BmpFrame2.Save(FPathOut2 & Format(Count, "00000000") & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            Count += 1
            ' Disposing the graphics and bitmaps on every pass releases each source file and keeps
            ' memory from growing with the number of photos.
            GV.Dispose() : GB.Dispose() : Bmp1.Dispose() : BmpFrame1.Dispose() : BmpFrame2.Dispose()
            Bmp1 = Nothing : BmpFrame1 = Nothing : BmpFrame2 = Nothing

        Next
    End Sub
End Class
