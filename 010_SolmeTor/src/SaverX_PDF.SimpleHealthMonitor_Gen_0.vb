Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports SaverXDataReader
Imports System.Math
Imports System.IO

Partial Module SaverX_PDF

    ''' <summary>
    ''' Adds two tables to myPDF for the events matched by EventMaster_Filter. The first holds
    ''' acceleration peaks and limit counts per channel; the second is a temperature summary built
    ''' from timer events only. PNumber is ByRef and handed on to PDF_TableToPage, so changes made
    ''' there reach the caller. The same filter text is applied to Events and EventsMaster, so it
    ''' may use only columns both tables have.
    ''' </summary>
    Public Sub Report_SimpleHealthMonitor_Gen_0(ByVal myPDF As Document, _
                                                    ByVal LogoImage As ceTe.DynamicPDF.PageElements.Image, _
                                                    ByRef PNumber As Integer, _
                                                    ByVal EventMaster_Filter As String, _
                                                    ByVal db As SaverXEventReaderClass, _
                                                    ByVal DS As DataSet)


        ' Determine number of events to process -----------------------------------------------------
        Dim EventView As New DataView(DS.Tables("Events"))
        EventView.RowFilter = EventMaster_Filter
        ' Nothing is added to the document when the filter selects no events.
        If EventView.Count = 0 Then
            MsgBox("There is no data available for the report.")
            Exit Sub
        End If


        ' Add Header info ---------------------------------------------------------------------------
        Dim BColor As Color
        Dim LastPos As Single = 0
        Dim RowHeight As Single = 0

        ' Get serial number and event master info for selected dataset
        Dim EventMasterView As DataView
        EventMasterView = New DataView(DS.Tables("EventsMaster"))
        EventMasterView.RowFilter = EventMaster_Filter

        ' decode attachment for selected event master
        Dim attachmentData As Byte() = New Byte(0) {}
        ' Only the first matching EventsMaster row is used; its ID and shipment fields feed the
        ' whole report.
        Dim EventMaster_ID As Integer = EventMasterView(0)("EventMasterID")
        attachmentData = db.ReadEventMasterSetup(EventMaster_ID)


        ' SX_Timer supplies the per-channel dynamic group flags and the timer wakeup interval used
        ' later.
        Dim SX_Timer As SaverXHardware.SaverXCom = New SaverXHardware.SaverXCom()

        Dim BELMEZA_SafetyLevels As DataSet = SaverX_SimpleHealth.BELMEZA_DefaultSafetyLevels
        Dim SHM_SafetyLevels As DataSet = SaverX_SimpleHealth.Gen_DefaultSafetyLevels
        Dim SHM_SafetyLevels_TRHPressure As SHM_TRHPressure = SaverX_SimpleHealth.Gen_DefaultSafetyLevels_TRHPressure

        AttachmentDecode_DirectRead_JustSetup(attachmentData, _
                                                  SX_Timer, _
                                                  BELMEZA_SafetyLevels, _
                                                  SHM_SafetyLevels, _
                                                  SHM_SafetyLevels_TRHPressure)

        ' get safety levels for acceleration
        Dim SHM_ChannelView As New DataView(SHM_SafetyLevels.Tables("SHM_Gen_CHDetails"))
        ' Rebuilding from Gen_DefaultSafetyLevels() replaces whatever SHM_SafetyLevels held, so
        ' all channels then use default limits.
        If SHM_ChannelView.Count = 0 Then
            ' Use defaults - if set can't find them
            MsgBox("Simple Health Channel Details not found - using defaults.")
            SHM_SafetyLevels = SaverX_SimpleHealth.Gen_DefaultSafetyLevels()
            SHM_ChannelView = New DataView(SHM_SafetyLevels.Tables("SHM_Gen_CHDetails"))
        End If
        ' Sorting on CH is required. Find(ch) below searches the sort key, and rows ch - 1 are
        ' read by position, so channels 1 to 9 must each appear once. Fewer than nine rows makes
        ' the CHName reads below fail.
        SHM_ChannelView.Sort = "CH"

        ' Index 0 is left unused so CHName(ch) matches channel number ch.
        Dim CHName(9) As String
        CHName(1) = SHM_ChannelView(0)("Orientation")     ' X Axis
        CHName(2) = SHM_ChannelView(1)("Orientation")     ' Y Axis
        CHName(3) = SHM_ChannelView(2)("Orientation")     ' Z Axis
        CHName(4) = SHM_ChannelView(3)("Orientation")
        CHName(5) = SHM_ChannelView(4)("Orientation")
        CHName(6) = SHM_ChannelView(5)("Orientation")
        CHName(7) = SHM_ChannelView(6)("Orientation")
        CHName(8) = SHM_ChannelView(7)("Orientation")
        CHName(9) = SHM_ChannelView(8)("Orientation")


        ' Get page size
        Dim PageWidth As Single
        Dim PageHeight As Single
        PDF_GetPageSize(PageWidth, PageHeight)

        Dim SHM_Table As Table2
        SHM_Table = New Table2(0, 0, PageWidth, 1)
        SHM_Table.Columns.Add(PageWidth)                            ' blank to neutralize left
        SHM_Table.Border.LineStyle = LineStyle.None
        SHM_Table.CellDefault.Border.LineStyle = LineStyle.None

        ' Add report information heading rows 
        BColor = RgbColor.WhiteSmoke

        ' Add data table ________________________________________________________
        Dim DataTable As Table2
        DataTable = New Table2(0, 0, PageWidth, 1)
        DataTable.Border.LineStyle = LineStyle.None
        DataTable.CellDefault.Border.Width = 0.25
        DataTable.CellDefault.Border.Color = RgbColor.Silver

        ' The first row repeats at the top of each page if the table breaks across pages.
        DataTable.RepeatColumnHeaderCount = 1               ' repeat first row

        ' Add columns
        DataTable.Columns.Add(InToPT(1.25))                 ' Parameter
        DataTable.Columns.Add(InToPT(0.75))                 ' Channel 1
        DataTable.Columns.Add(InToPT(0.75))                 ' Channel 2
        DataTable.Columns.Add(InToPT(0.75))                 ' Channel 3
        DataTable.Columns.Add(InToPT(0.75))                 ' Channel 4
        DataTable.Columns.Add(InToPT(0.75))                 ' Channel 5
        DataTable.Columns.Add(InToPT(0.75))                 ' Channel 6
        DataTable.Columns.Add(InToPT(0.75))                 ' Channel 7
        DataTable.Columns.Add(InToPT(0.75))                 ' Channel 8
        DataTable.Columns.Add(InToPT(0.75))                 ' Channel 9
        DataTable.Columns.Add(PageWidth - InToPT(8))      ' need to neutralize width

        ' Add table headings
        BColor = RgbColor.Navy
        Dim aRow As Row2

        ' Data Source                
        aRow = Table_AddRow(DataTable, BColor)
        aRow.CellDefault.TextColor = RgbColor.White
        aRow.CellDefault.Align = TextAlign.Left

        aRow.Cells.Add("Data Source")
        aRow.Cells.Add("")
        ' The value spans the nine channel columns; the last column is only width padding.
        aRow.Cells(1).ColumnSpan = 9
        RowHeight = aRow.ActualRowHeight

        BColor = RgbColor.White
        ' Project ID    
        aRow = Table_AddRow(DataTable, BColor)
        aRow.Cells.Add("Project ID")
        aRow.Cells.Add(EventMasterView(0)("ProjectID"))
        aRow.Cells(1).Align = TextAlign.Left
        aRow.Cells(1).ColumnSpan = 9
        RowHeight = aRow.ActualRowHeight
        ' Loading Type                        
        aRow = Table_AddRow(DataTable, BColor)
        aRow.Cells.Add("Loading Type")
        aRow.Cells.Add(EventMasterView(0)("LoadingType"))
        aRow.Cells(1).Align = TextAlign.Left
        aRow.Cells(1).ColumnSpan = 9
        RowHeight = aRow.ActualRowHeight
        ' Cargo Description                        
        aRow = Table_AddRow(DataTable, BColor)
        aRow.Cells.Add("Cargo Description")
        aRow.Cells.Add(EventMasterView(0)("CargoDescription"))
        aRow.Cells(1).Align = TextAlign.Left
        aRow.Cells(1).ColumnSpan = 9
        RowHeight = aRow.ActualRowHeight

        ' Ship To  
        aRow = Table_AddRow(DataTable, BColor)
        aRow.Cells.Add("Ship To")
        aRow.Cells.Add(EventMasterView(0)("ShipTo"))
        aRow.Cells(1).Align = TextAlign.Left
        aRow.Cells(1).ColumnSpan = 9
        RowHeight = aRow.ActualRowHeight
        ' Ship From 
        aRow = Table_AddRow(DataTable, BColor)
        aRow.Cells.Add("Ship From")
        aRow.Cells.Add(EventMasterView(0)("ShipFrom"))
        aRow.Cells(1).Align = TextAlign.Left
        aRow.Cells(1).ColumnSpan = 9
        RowHeight = aRow.ActualRowHeight
        ' Ship Via 
        aRow = Table_AddRow(DataTable, BColor)
        aRow.Cells.Add("Ship Via")
        aRow.Cells.Add(EventMasterView(0)("ShipVia"))
        aRow.Cells(1).Align = TextAlign.Left
        aRow.Cells(1).ColumnSpan = 9
        RowHeight = aRow.ActualRowHeight
        ' Original source file                
        aRow = Table_AddRow(DataTable, BColor)
        aRow.Cells.Add("Source File")
        aRow.Cells.Add(EventMasterView(0)("OriginalFilename"))
        aRow.Cells(1).Align = TextAlign.Left
        aRow.Cells(1).ColumnSpan = 9
        RowHeight = aRow.ActualRowHeight

        ' Count the number of events based on trigger type and EventMaster_Filter
        EventView.RowFilter = EventMaster_Filter & " AND TriggerMethodID=0"
        Dim SignalEvents As Integer = EventView.Count
        EventView.RowFilter = EventMaster_Filter & " AND TriggerMethodID=1"
        Dim TimerEvents As Integer = EventView.Count
        ' The filter goes back to all selected events because the loop below walks EventView.
        ' Leaving the timer-only filter in place would drop every signal event from the
        ' acceleration summary.
        EventView.RowFilter = EventMaster_Filter
        Dim TotalEvents As Integer = EventView.Count


        ' Add Simple Health Monitor block header and channel title heading info
        BColor = RgbColor.Navy
        aRow = Table_AddRow(DataTable, BColor)
        aRow.CellDefault.TextColor = RgbColor.White
        aRow.CellDefault.Align = TextAlign.Center
        aRow.Cells.Add("Simple Health Monitor")
        aRow.Cells.Add("X" & vbCrLf & "Channel 1" & vbCrLf & CHName(1))
        aRow.Cells.Add("Y" & vbCrLf & "Channel 2" & vbCrLf & CHName(2))
        aRow.Cells.Add("Z" & vbCrLf & "Channel 3" & vbCrLf & CHName(3))
        aRow.Cells.Add("" & vbCrLf & "Channel 4" & vbCrLf & CHName(4))
        aRow.Cells.Add("" & vbCrLf & "Channel 5" & vbCrLf & CHName(5))
        aRow.Cells.Add("" & vbCrLf & "Channel 6" & vbCrLf & CHName(6))
        aRow.Cells.Add("" & vbCrLf & "Channel 7" & vbCrLf & CHName(7))
        aRow.Cells.Add("" & vbCrLf & "Channel 8" & vbCrLf & CHName(8))
        aRow.Cells.Add("" & vbCrLf & "Channel 9" & vbCrLf & CHName(9))

        aRow.Cells(0).Align = TextAlign.Left


        BColor = RgbColor.White
        ' go through all selected events and get the max/min accel for each axis in each event 
        '  
        '  Create summary datatable definition to hold the values summary accel data for all events
        '  create the strorage data table to hold the min/max accelerations for all events
        Dim TmpSumData As DataTable
        TmpSumData = New DataTable()
        Dim ch As Integer

        ' setup and order summary table structure
        TmpSumData.Namespace = "TmpSummary"
        ' Rows.Add below fills columns by position. This order must match the argument list there:
        ' EventID, EventTrig, then Acc, Max and Min for channels 1 to 9, then CHMax0.
        TmpSumData.Columns.Add(New DataColumn("EventID", GetType(Integer)))
        TmpSumData.Columns.Add(New DataColumn("EventTrig", GetType(String)))
        For ch = 1 To 9                         ' First for the 9 channels
            TmpSumData.Columns.Add(New DataColumn("CHAcc" & CStr(ch), GetType(Single)))
            TmpSumData.Columns.Add(New DataColumn("CHMax" & CStr(ch), GetType(Single)))
            TmpSumData.Columns.Add(New DataColumn("CHMin" & CStr(ch), GetType(Single)))
        Next
        TmpSumData.Columns.Add(New DataColumn("CHMax0", GetType(Single)))

        ' initialize temporary arrays to hold data from each event before being copied to the summary table
        Dim aAccel(9) As Single
        Dim aMax(9) As Single
        Dim aMin(9) As Single
        Dim aEventTrig(9) As String
        Dim aMinEventTrig(9) As String

        ' now loop through the event table to extract the data into the summary table
        For Each aRowView As DataRowView In EventView
            ' for each event selected, get details and simple health monitor attachment
            Dim tmpEventsRow As DataRow
            tmpEventsRow = DS.Tables("Events").Rows.Find(aRowView("EventID"))
            Dim tmpEventsDetailRow() As DataRow
            tmpEventsDetailRow = tmpEventsRow.GetChildRows("EventsDetail")
            Dim chtmp As Integer = 0

            ' Initialize temporary arrays to hold the accelerations of the current event 
            For ch = 0 To 9
                aAccel(ch) = 0
                aMax(ch) = 0
                aMin(ch) = 0
            Next

            ' Extract simple health monitor data section from each record and add to the temporary arrays
            For Each aDetailRow As DataRow In tmpEventsDetailRow
                chtmp = aDetailRow("Channel")
                ' Channels outside 0 to 9 are ignored. If an event has two detail rows for one
                ' channel, the later one wins.
                Select Case chtmp
                    Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9      ' 0 = normal at rest value, 1 to 9 = channels
                        aMax(chtmp) = aDetailRow("chMax")
                        aMin(chtmp) = aDetailRow("chMin")
                        aAccel(chtmp) = aDetailRow("Accel")

                End Select
            Next

            ' create the EventTrig column
            Dim SigTim As Integer = aRowView("TriggerMethodID")
            Dim EventTrig As String
            ' Any TriggerMethodID other than 0 is labelled Timer. The trigger number is appended,
            ' e.g. "Signal 3".
            If SigTim = 0 Then
                EventTrig = "Signal "
            Else
                EventTrig = "Timer "
            End If
            EventTrig = EventTrig & aRowView("TriggerNumber")

            ' copy all data for event into the summary table
            With TmpSumData
                .Rows.Add(aRowView("EventID"), EventTrig, aAccel(1), aMax(1), aMin(1), _
                                                               aAccel(2), aMax(2), aMin(2), _
                                                               aAccel(3), aMax(3), aMin(3), _
                                                               aAccel(4), aMax(4), aMin(4), _
                                                               aAccel(5), aMax(5), aMin(5), _
                                                               aAccel(6), aMax(6), aMin(6), _
                                                               aAccel(7), aMax(7), aMin(7), _
                                                               aAccel(8), aMax(8), aMin(8), _
                                                               aAccel(9), aMax(9), aMin(9), _
                                                               aMax(0))
            End With
        Next       ' next event

        ' sort data by the maximum postive value (ie highest absolute value) and CHMax0 (temp) with the highest value first
        Dim tmpView As DataView
        tmpView = New DataView(TmpSumData)
        ' tmpView(0) needs at least one row. The count check at the top guarantees one summary row
        ' per selected event. Sorting descending and taking the first row gives the largest value
        ' across all events. On ties, whichever row the view puts first supplies the event name.
        tmpView.Sort = "CHMax0 Desc"
        ' start arrag that holds the max accel as CHMax0 and the corresponding event trigger
        aMax(0) = tmpView(0)("CHMax0")
        aEventTrig(0) = tmpView(0)("EventTrig")
        For ch = 1 To 9             ' loop through CHMax1 to CHMax9            
            tmpView.Sort = "CHMax" & CStr(ch) & " Desc"
            ' get the max accel for channel(c) and its corresponding event trigger
            aMax(ch) = tmpView(0)("CHMax" & CStr(ch))
            aEventTrig(ch) = tmpView(0)("EventTrig")
            ' Ascending on CHMin puts the most negative reading first, so aMin(ch) is the deepest
            ' negative peak and aMinEventTrig names the event it came from. That event can differ
            ' from the one holding the positive peak.
            tmpView.Sort = "CHMin" & CStr(ch) & " Asc"
            ' get the min accel for channel(c) and its corrsponding event trigger
            aMin(ch) = tmpView(0)("CHMin" & CStr(ch))
            aMinEventTrig(ch) = tmpView(0)("EventTrig")
        Next


        ' go through dataview and count which (if any events exceed the alarm or warning levels
        ' using the max and min acceleration and safety alarm levels
        Dim ExceedLevels(2, 9, 1) As Integer    ' 0 = within ok limits    
        ' 1 = exceed warn limit      
        ' 2 = exceed alarm limit
        ' pos 0 = positive counts up to Chmax
        ' 9 = index for the channels
        ' pos 1 = negative counts up to Chmin

        Dim aChannel As DataRowView
        Dim Pk_pos_Str1, Pk_pos_Str2, Event_Pk_Str, Pk_Neg_Str As String
        Dim Pk_Str As String
        Dim aRowIndex As Integer

        Pk_pos_Str1 = "" : Pk_pos_Str2 = "" : Event_Pk_Str = "" : Pk_Neg_Str = ""
        Pk_Str = ""

        ' go through each of the 9 channels and count how many events excede the postive and negative warning
        ' and alarm settins
        For ch = 1 To 9


            ' get the safety limit settings for selected channel (ch)
            aRowIndex = SHM_ChannelView.Find(ch)

            ' The three positive counts split the events with no overlap. A peak up to and
            ' including Warn_Pos is acceptable, above Warn_Pos up to and including Alarm_Pos is a
            ' warning, and above Alarm_Pos is an alarm. The negative side mirrors this with
            ' Warn_Neg and Alarm_Neg. With Warn_Pos 2 and Alarm_Pos 5, peaks of 1.5, 2, 3, 5 and 6
            ' give 2 acceptable, 2 warning and 1 alarm. Each side sums to the number of selected
            ' events.
            aChannel = SHM_ChannelView(aRowIndex)

            ' find the number of events that exceed the (ch) channel postive warning (xl) 
            tmpView.RowFilter = "(CHMax" & CStr(ch) & " > " & aChannel("Alarm_Pos") & ")"
            ExceedLevels(2, ch, 0) = tmpView.Count

            ' find the number of events that are equal to or greater than the (ch) channel postive warning (xl) 
            ' but less than or equal to the postive alarm level 
            tmpView.RowFilter = "(CHMax" & CStr(ch) & " > " & aChannel("Warn_Pos") & ") and (CHMax" &
                                        ch & " <= " & aChannel("Alarm_Pos") & ")"
            ExceedLevels(1, ch, 0) = tmpView.Count

            ' find the number of events that are less than the alarm postive warning
            tmpView.RowFilter = "(CHMax" & CStr(ch) & " <= " & aChannel("Warn_Pos") & ")"
            ExceedLevels(0, ch, 0) = tmpView.Count

            ' find the number of events that equal or greater than negative warning
            tmpView.RowFilter = "(CHMin" & CStr(ch) & " >= " & aChannel("Warn_Neg") & ")"
            ExceedLevels(0, ch, 1) = tmpView.Count

            ' find the number of events that are less than the negative warning but equal to or greater than negative alarm
            tmpView.RowFilter = "(CHMin" & CStr(ch) & " < " & aChannel("Warn_Neg") & ") and (CHMin" &
                                        ch & " >= " & aChannel("Alarm_Neg") & ")"
            ExceedLevels(1, ch, 1) = tmpView.Count

            ' find the number of events that are less than the negative alarm level
            tmpView.RowFilter = "(CHMin" & CStr(ch) & " < " & aChannel("Alarm_Neg") & ")"
            ExceedLevels(2, ch, 1) = tmpView.Count


        Next

        ' Peak acceleration 
        aRow = Table_AddRow(DataTable, BColor)
        aRow.Cells.Add("Peak Acceleration")
        aRow.Cells(0).Font = Font.HelveticaBold
        ' go through all channels and add the max and min accels
        For ch = 1 To 9
            Pk_Str = "---"
            ' SetupChans is zero-based while ch runs 1 to 9, hence ch - 1. A channel in neither
            ' dynamic group shows "---", but its counts are still computed above.
            If (SX_Timer.SetupChans(ch - 1).IncludeInSignalModeDynamicGroup Or _
                            SX_Timer.SetupChans(ch - 1).IncludeInTimerModeDynamicGroup) Then
                ' The stored value is multiplied by the unit constant and shown with two decimals.
                ' With a constant of 1, 2.5 prints as "2.50" followed by the unit label.
                Pk_pos_Str1 = Format(aMax(ch) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                Pk_pos_Str2 = aEventTrig(ch)
                Event_Pk_Str = Format(aMin(ch) * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                Pk_Neg_Str = aMinEventTrig(ch)
                Pk_Str = Pk_pos_Str1 & vbCrLf & Pk_pos_Str2 & vbCrLf & Event_Pk_Str & vbCrLf & Pk_Neg_Str
            End If
            aRow.Cells.Add(Pk_Str)
        Next
        RowHeight = aRow.ActualRowHeight

        ' Number of events in selection                
        aRow = Table_AddRow(DataTable, BColor)
        aRow.CellDefault.BackgroundColor = RgbColor.Navy
        aRow.CellDefault.TextColor = RgbColor.White
        aRow.Cells.Add("Number of Events")
        aRow.Cells.Add(CStr(TotalEvents) & " Events (" & "Signal:" & CStr(SignalEvents) & "  " & "Timer:" & CStr(TimerEvents) & ")" & " selected for Summary in this Recording Session")
        aRow.Cells(1).ColumnSpan = 9
        aRow.Cells(1).Align = TextAlign.Center
        ' After a nine-column span, this empty cell fills the last, padding column.
        aRow.Cells.Add("")

        ' add positive header
        aRow = Table_AddRow(DataTable, BColor)
        aRow.CellDefault.BackgroundColor = RgbColor.Gainsboro
        aRow.CellDefault.TextColor = RgbColor.DarkGray
        aRow.CellDefault.FontSize = 16

        aRow.Cells.Add("")                              ' Empty first cell
        aRow.Cells.Add("Positive (+)")
        aRow.Cells(0).BackgroundColor = RgbColor.White
        aRow.Cells(1).ColumnSpan = 9
        aRow.Cells(1).Align = TextAlign.Center
        RowHeight = aRow.ActualRowHeight

        ' positive Alarm row  
        aRow = Table_AddRow(DataTable, BColor)
        aRow.CellDefault.Align = TextAlign.Center
        aRow.Cells.Add("Alarm")
        aRow.Cells(0).Font = Font.HelveticaBold
        aRow.Cells(0).Align = TextAlign.Right
        For ch = 1 To 9
            Pk_Str = "---"
            If (SX_Timer.SetupChans(ch - 1).IncludeInSignalModeDynamicGroup Or _
                            SX_Timer.SetupChans(ch - 1).IncludeInTimerModeDynamicGroup) Then
                Pk_pos_Str1 = Format(ExceedLevels(2, ch, 0), "f0")
                Pk_pos_Str2 = "Exceeded"
                ' SHM_ChannelView(ch - 1) reads the limit by position. It matches channel ch only
                ' because the view is sorted on CH with channels 1 to 9 present.
                Event_Pk_Str = Format(SHM_ChannelView(ch - 1)("Alarm_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                Pk_Str = Pk_pos_Str1 & vbCrLf & Pk_pos_Str2 & vbCrLf & Event_Pk_Str
            End If
            aRow.Cells.Add(Pk_Str)
            If ExceedLevels(2, ch, 0) > 0 Then
                aRow.Cells(ch).BackgroundColor = RgbColor.Red
            End If
        Next
        RowHeight = aRow.ActualRowHeight


        ' positive Warning row       
        aRow = Table_AddRow(DataTable, BColor)
        aRow.CellDefault.Align = TextAlign.Center
        aRow.Cells.Add("Warning")
        aRow.Cells(0).Font = Font.HelveticaBold
        aRow.Cells(0).Align = TextAlign.Right
        For ch = 1 To 9
            Pk_Str = "---"
            If (SX_Timer.SetupChans(ch - 1).IncludeInSignalModeDynamicGroup Or _
                            SX_Timer.SetupChans(ch - 1).IncludeInTimerModeDynamicGroup) Then
                Pk_pos_Str1 = Format(ExceedLevels(1, ch, 0), "f0")
                Pk_pos_Str2 = "Exceeded"
                Event_Pk_Str = Format(SHM_ChannelView(ch - 1)("Warn_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                Pk_Str = Pk_pos_Str1 & vbCrLf & Pk_pos_Str2 & vbCrLf & Event_Pk_Str
            End If
            aRow.Cells.Add(Pk_Str)
            If ExceedLevels(1, ch, 0) > 0 Then
                aRow.Cells(ch).BackgroundColor = RgbColor.Yellow
            End If
        Next
        RowHeight = aRow.ActualRowHeight

        ' positive acceptable events
        aRow = Table_AddRow(DataTable, BColor)
        aRow.CellDefault.Align = TextAlign.Center
        aRow.Cells.Add("Acceptable")
        aRow.Cells(0).Font = Font.HelveticaBold
        aRow.Cells(0).Align = TextAlign.Right
        For ch = 1 To 9
            Pk_Str = "---"
            If (SX_Timer.SetupChans(ch - 1).IncludeInSignalModeDynamicGroup Or _
                            SX_Timer.SetupChans(ch - 1).IncludeInTimerModeDynamicGroup) Then
                Pk_pos_Str1 = Format(ExceedLevels(0, ch, 0), "f0")
                Pk_pos_Str2 = "Under"
                Event_Pk_Str = Format(SHM_ChannelView(ch - 1)("Warn_Pos") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                Pk_Str = Pk_pos_Str1 & vbCrLf & Pk_pos_Str2 & vbCrLf & Event_Pk_Str
            End If
            aRow.Cells.Add(Pk_Str)
            ' Green means no warning and no alarm on the positive side; a nonzero acceptable count
            ' alone doesn't decide it.
            If ExceedLevels(1, ch, 0) = 0 And ExceedLevels(2, ch, 0) = 0 Then
                aRow.Cells(ch).BackgroundColor = RgbColor.Green
            End If
        Next
        RowHeight = aRow.ActualRowHeight

        ' add zero threshold header
        aRow = Table_AddRow(DataTable, RgbColor.Gainsboro)
        aRow.CellDefault.Align = TextAlign.Center
        aRow.CellDefault.TextColor = RgbColor.DarkGray
        aRow.CellDefault.FontSize = 16

        aRow.Cells.Add("")                              ' Empty first cell
        aRow.Cells.Add("Zero")
        aRow.Cells(0).BackgroundColor = RgbColor.White
        aRow.Cells(1).ColumnSpan = 9


        ' negative acceptable events
        aRow = Table_AddRow(DataTable, BColor)
        aRow.CellDefault.Align = TextAlign.Center
        aRow.Cells.Add("Acceptable")
        aRow.Cells(0).Font = Font.HelveticaBold
        aRow.Cells(0).Align = TextAlign.Right
        For ch = 1 To 9
            Pk_Str = "---"
            If (SX_Timer.SetupChans(ch - 1).IncludeInSignalModeDynamicGroup Or _
                            SX_Timer.SetupChans(ch - 1).IncludeInTimerModeDynamicGroup) Then
                Pk_pos_Str1 = Format(ExceedLevels(0, ch, 1), "f0")
                Pk_pos_Str2 = "Under"
                Event_Pk_Str = Format(SHM_ChannelView(ch - 1)("Warn_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                Pk_Str = Pk_pos_Str1 & vbCrLf & Pk_pos_Str2 & vbCrLf & Event_Pk_Str
            End If
            aRow.Cells.Add(Pk_Str)
            ' Green means no warning and no alarm on the negative side, independent of the
            ' positive side's colouring.
            If ExceedLevels(1, ch, 1) = 0 And ExceedLevels(2, ch, 1) = 0 Then
                aRow.Cells(ch).BackgroundColor = RgbColor.Green
            End If
        Next
        RowHeight = aRow.ActualRowHeight

        ' negative warning row   
        aRow = Table_AddRow(DataTable, BColor)
        aRow.CellDefault.Align = TextAlign.Center
        aRow.Cells.Add("Warning")
        aRow.Cells(0).Font = Font.HelveticaBold
        aRow.Cells(0).Align = TextAlign.Right
        For ch = 1 To 9
            Pk_Str = "---"
            If (SX_Timer.SetupChans(ch - 1).IncludeInSignalModeDynamicGroup Or _
                            SX_Timer.SetupChans(ch - 1).IncludeInTimerModeDynamicGroup) Then
                Pk_pos_Str1 = Format(ExceedLevels(1, ch, 1), "f0")
                Pk_pos_Str2 = "Exceeded"
                Event_Pk_Str = Format(SHM_ChannelView(ch - 1)("Warn_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                Pk_Str = Pk_pos_Str1 & vbCrLf & Pk_pos_Str2 & vbCrLf & Event_Pk_Str
            End If
            aRow.Cells.Add(Pk_Str)
            If ExceedLevels(1, ch, 1) > 0 Then
                aRow.Cells(ch).BackgroundColor = RgbColor.Yellow
            End If
        Next
        RowHeight = aRow.ActualRowHeight

        ' negative Alarm row       
        aRow = Table_AddRow(DataTable, BColor)
        aRow.CellDefault.Align = TextAlign.Center
        aRow.Cells.Add("Alarm")
        aRow.Cells(0).Font = Font.HelveticaBold
        aRow.Cells(0).Align = TextAlign.Right
        For ch = 1 To 9
            Pk_Str = "---"
            If (SX_Timer.SetupChans(ch - 1).IncludeInSignalModeDynamicGroup Or _
                            SX_Timer.SetupChans(ch - 1).IncludeInTimerModeDynamicGroup) Then
                Pk_pos_Str1 = Format(ExceedLevels(2, ch, 1), "f0")
                Pk_pos_Str2 = "Exceeded"
                Event_Pk_Str = Format(SHM_ChannelView(ch - 1)("Alarm_Neg") * U.Units(0).Constant, "f2") & " " & U.Units(0).Label
                Pk_Str = Pk_pos_Str1 & vbCrLf & Pk_pos_Str2 & vbCrLf & Event_Pk_Str
            End If
            aRow.Cells.Add(Pk_Str)
            If ExceedLevels(2, ch, 1) > 0 Then
                aRow.Cells(ch).BackgroundColor = RgbColor.Red
            End If
        Next
        RowHeight = aRow.ActualRowHeight

        ' add negative header
        aRow = Table_AddRow(DataTable, RgbColor.Gainsboro)
        aRow.CellDefault.Align = TextAlign.Center
        aRow.CellDefault.TextColor = RgbColor.DarkGray
        aRow.CellDefault.FontSize = 16

        aRow.Cells.Add("")                              ' Empty first cell
        aRow.Cells.Add("Negative (-)")
        aRow.Cells(0).BackgroundColor = RgbColor.White
        aRow.Cells(1).ColumnSpan = 9

        ' Add end row --------------------------------------------------------------------
        aRow = Table_AddRow(DataTable, RgbColor.Navy)
        aRow.Cells.Add("")
        ' A span of 10 covers the parameter column and the nine channel columns.
        aRow.Cells(0).ColumnSpan = 10

        ' Prepare table
        DataTable.Height = DataTable.GetRequiredHeight()

        ' Add table -----------------------------------------------------------------------
        PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, LastPos, DataTable)

        ' Add temperature summary to the report -----------------------------------------
        '
        Dim Ntemp(12) As Integer                                'array size needs to be change if the number of ranges are changed
        Dim aRecord As Long
        ' Each timer event stands for one wakeup interval, so recorded time is count times
        ' interval, passed to TimeSecToDHMS as seconds. For example, 48 events at 1800 s give
        ' 86400 s, one day.
        Dim sintrval As Integer = SX_Timer.SetupGen.TimerModeWakeupInterval
        EventView = New DataView(DS.Tables("Events"))
        EventView.RowFilter = EventMaster_Filter & " AND TriggerMethodID = 1"           ' only timer modes are recording temperature
        ' Sorted highest first, so row 0 gives the high and the last row gives the low.
        EventView.Sort = "Temperature DESC"
        Dim maxtemp As Single
        Dim mintemp As Single
        Dim recordtime As Single

        Dim HT_Str As String = "---"
        Dim LT_Str As String = "---"
        ' With no timer events, the strings stay "---" and maxtemp, mintemp and recordtime stay 0.
        If EventView.Count > 0 Then
            maxtemp = EventView(0)("Temperature")
            mintemp = EventView(EventView.Count - 1)("Temperature")
            recordtime = (EventView.Count * sintrval)
            HT_Str = Format(U.TempConv_Out(maxtemp), "f2") & " " & U.Units(6).Label
            LT_Str = Format(U.TempConv_Out(mintemp), "f2") & " " & U.Units(6).Label
        End If

        ' count how many events are within the following temperature ranges
        Dim savTemp As Integer = U.Units(6).UnitMode
        ' The band limits and labels below are meant in unit mode 0 (°C by the note here), so the
        ' unit is switched before any TempConv_In call and set back to savTemp after the table is
        ' built. HT_Str and LT_Str were formatted before this line, so the high and low values
        ' still show in the user's own unit.
        U.SetUnit(6, 0)     ' set temp to degC for the ranges - no deg added for table

        ' count how many events are within the following temperature ranges
        Dim sAllFilter As String = EventView.RowFilter
        ' Bands are half-open, with the lower limit included and the upper excluded. The ends
        ' above 110 and below 0 are open, so each timer event lands in exactly one of the 13
        ' counters and they sum to the timer event count. A reading of exactly 100 counts in the
        ' 100 to 110 band, not 90 to 100. Ntemp must keep one slot per band.
        EventView.RowFilter = sAllFilter & " AND Temperature >= " & U.TempConv_In(110)
        Ntemp(0) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND " & "(Temperature >= " & U.TempConv_In(100) & " AND Temperature < " & U.TempConv_In(110) & ")"
        Ntemp(1) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND " & "(Temperature >= " & U.TempConv_In(90) & " AND Temperature < " & U.TempConv_In(100) & ")"
        Ntemp(2) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND " & "(Temperature >= " & U.TempConv_In(80) & " AND Temperature < " & U.TempConv_In(90) & ")"
        Ntemp(3) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND " & "(Temperature >= " & U.TempConv_In(70) & " AND Temperature < " & U.TempConv_In(80) & ")"
        Ntemp(4) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND " & "(Temperature >= " & U.TempConv_In(60) & " AND Temperature < " & U.TempConv_In(70) & ")"
        Ntemp(5) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND " & "(Temperature >= " & U.TempConv_In(50) & " AND Temperature < " & U.TempConv_In(60) & ")"
        Ntemp(6) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND " & "(Temperature >= " & U.TempConv_In(40) & " AND Temperature < " & U.TempConv_In(50) & ")"
        Ntemp(7) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND " & "(Temperature >= " & U.TempConv_In(30) & " AND Temperature < " & U.TempConv_In(40) & ")"
        Ntemp(8) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND " & "(Temperature >= " & U.TempConv_In(20) & " AND Temperature < " & U.TempConv_In(30) & ")"
        Ntemp(9) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND " & "(Temperature >= " & U.TempConv_In(10) & " AND Temperature < " & U.TempConv_In(20) & ")"
        Ntemp(10) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND " & "(Temperature >= " & U.TempConv_In(0) & " AND Temperature < " & U.TempConv_In(10) & ")"
        Ntemp(11) = EventView.Count
        EventView.RowFilter = sAllFilter & " AND Temperature < " & U.TempConv_In(0)
        Ntemp(12) = EventView.Count

        ' add the temperature range summary table
        SHM_Table = New Table2(0, 0, PageWidth, 1)
        SHM_Table.Border.LineStyle = LineStyle.None
        SHM_Table.CellDefault.Border.Width = 0.25
        SHM_Table.CellDefault.Border.Color = RgbColor.Silver

        SHM_Table.RepeatColumnHeaderCount = 1               ' repeat first row

        ' Add columns
        SHM_Table.Columns.Add(InToPT(2))                ' range
        SHM_Table.Columns.Add(InToPT(2))                ' time
        SHM_Table.Columns.Add(InToPT(2))                ' blank
        SHM_Table.Columns.Add(PageWidth - InToPT(6))      ' need to neutralize width

        ' Add table headings
        aRow = Table_AddRow(SHM_Table, RgbColor.Navy)
        aRow.CellDefault.TextColor = RgbColor.White
        aRow.Cells.Add("Temperature Report")          ' Parameter
        aRow.Cells(0).Align = TextAlign.Left

        aRow.Cells.Add("")            ' blank
        aRow.Cells(1).ColumnSpan = 3


        ' add high/low temperatures
        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add("High Temperature")
        aRow.Cells.Add(HT_Str)
        aRow.Cells(1).ColumnSpan = 3
        ' maxtemp is in stored units, so the 105 limit is converted the same way before comparing;
        ' the conversion runs while mode 0 is set.
        If maxtemp > U.TempConv_In(105) Then
            aRow.Cells(1).BackgroundColor = RgbColor.Red
        End If

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add("Low Temperature")
        aRow.Cells.Add(LT_Str)
        aRow.Cells(1).ColumnSpan = 3

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add("Total Time Recorded")
        aRow.Cells.Add(TimeSecToDHMS(recordtime))
        aRow.Cells(1).ColumnSpan = 3

        ' add the title for the time/temp table
        aRow = Table_AddRow(SHM_Table, RgbColor.Navy)
        aRow.CellDefault.TextColor = RgbColor.White
        aRow.Cells.Add("Temperature Range")     '  heading
        aRow.Cells.Add("Observed" & vbCrLf & "Time at Temperature")
        aRow.Cells(1).Align = TextAlign.Center


        aRow = Table_AddRow(SHM_Table, BColor)
        ' U.Units(6).Label is read while mode 0 is set, so the label matches the band numbers.
        aRow.Cells.Add(">= 110 " & U.Units(6).Label)
        aRecord = Ntemp(0) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(aRecord))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add(">= 100 " & U.Units(6).Label & " AND < 110 " & U.Units(6).Label)
        aRow.Cells.Add(TimeSecToDHMS(Ntemp(1) * sintrval))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add(">= 90 " & U.Units(6).Label & " AND < 100 " & U.Units(6).Label)
        aRecord = Ntemp(2) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(CInt(aRecord)))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add(">= 80 " & U.Units(6).Label & " AND < 90 " & U.Units(6).Label)
        aRecord = Ntemp(3) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(CInt(aRecord)))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add(">= 70 " & U.Units(6).Label & " AND < 80 " & U.Units(6).Label)
        aRecord = Ntemp(4) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(CInt(aRecord)))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add(">= 60 " & U.Units(6).Label & " AND < 70 " & U.Units(6).Label)
        aRecord = Ntemp(5) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(CInt(aRecord)))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add(">= 50 " & U.Units(6).Label & " AND < 60 " & U.Units(6).Label)
        aRecord = Ntemp(6) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(CInt(aRecord)))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add(">= 40 " & U.Units(6).Label & " AND < 50 " & U.Units(6).Label)
        aRecord = Ntemp(7) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(CInt(aRecord)))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add(">= 30 " & U.Units(6).Label & " AND < 40 " & U.Units(6).Label)
        aRecord = Ntemp(8) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(CInt(aRecord)))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add(">= 20 " & U.Units(6).Label & " AND < 30 " & U.Units(6).Label)
        aRecord = Ntemp(9) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(CInt(aRecord)))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add(">= 10 " & U.Units(6).Label & " AND < 20 " & U.Units(6).Label)
        aRecord = Ntemp(10) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(CInt(aRecord)))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add(">= 0 " & U.Units(6).Label & " AND < 10 " & U.Units(6).Label)
        aRecord = Ntemp(11) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(CInt(aRecord)))

        aRow = Table_AddRow(SHM_Table, BColor)
        aRow.Cells.Add("< 0 " & U.Units(6).Label)
        aRecord = Ntemp(12) * sintrval
        aRow.Cells.Add(TimeSecToDHMS(CInt(aRecord)))

        ' add blank line to termnate table
        aRow = Table_AddRow(SHM_Table, RgbColor.Navy)
        aRow.Cells.Add("")
        aRow.Cells(0).ColumnSpan = 4

        ' reset the temperature units to what was before we started
        U.SetUnit(6, savTemp)


        ' Prepare table
        SHM_Table.Height = SHM_Table.GetRequiredHeight()

        ' Add table -----------------------------------------------------------------------
        PDF_TableToPage(myPDF, LogoImage, "Report - Simple Health Monitor", PNumber, LastPos, SHM_Table)
    End Sub

End Module
