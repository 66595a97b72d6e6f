' Builds per-trigger-method spectrum statistics from a database of events. Compute reads the event
' summary table, and Setup_DataGroups sizes result sets from the first manual-trigger and
' auto-trigger events. Compute_PartitionAvg then folds each matching event into a per-point
' maximum, minimum and mean, and PSD_Combine merges the two results into a count-weighted combined
' set. Progress is published through public fields (Status, StatusMsg, PercentComplete, EventNdx)
' and the PSDupdate event, which callers read while the work runs. Callers stop work by setting
' CancelMe or calling ComputeReStart; the event loop checks both before each event, and Compute
' then either exits or starts over.
Option Explicit On

Imports System
Imports System.Math
Imports SaverXDataReader

Public Class Analysis_PSD
    ''' <summary>
    ''' Read and cleared by the event loop before each event; setting it makes Compute stop with
    ''' Status Canceled rather than start over.
    ''' </summary>
    Public CancelMe As Boolean 'Asynchronous collections request Cancel
    ''' <summary>
    ''' Set by ComputeReStart and cleared at the top of Compute; while set, the event loop returns
    ''' False and Compute rebuilds everything from a fresh database read.
    ''' </summary>
    Private ReStartMe As Boolean
    Public Completed As Boolean = False
    Public Enum StatusValues
        NotStarted = 0
        RetrevingEvent = 1
        AnalysingData = 2
        Completed = 3
        Canceled = -1
        AnalysisError = -999
    End Enum

    ''' <summary>
    ''' Holds a StatusValues value as an Integer; a later Compute call returns at once while this is
    ''' still Canceled.
    ''' </summary>
    Public Status As Integer = StatusValues.NotStarted 'Class Operating Status
    Public StatusMsg As String = ""
    Public PercentComplete As Integer = 0
    Public EventNdx As Integer
    Public EventCount As Integer
    Public TriggerMethodID As Integer
    Public SummaryEventsOnly As Boolean = True
    Public VibEventsOnly As Boolean = True
    Public EventMasterID As Integer
    Public UDe As UDataClass.UData
    Public UDpsd(2) As UDataClass.UData ' 0-Manual Trigger ; 1-Auto Trigger : 2-Manual-Auto Combined
    Private DS As DataSet
    Private DV As DataView
    ''' <summary>
    ''' Indexed by trigger method (0 or 1); filled by Compute_PartitionAvg and used as weights in
    ''' PSD_Combine.
    ''' </summary>
    Private TriggerMethodEventCounts(1) As Integer 'Event Counts by Trigger Method
    Private myDB As SaverXEventReaderClass 'New instance of DB Reader
    Public DBName As String
    ''' <summary>
    ''' Raised after each event, after setup, on cancel, at the end of each partition and on
    ''' completion, so listeners can refresh progress.
    ''' </summary>
    Public Event PSDupdate()

    Public Sub Compute()
        ' Partition Summary Dataset By TrigerType
        '
StartCompute:
        ' Lets queued UI messages, such as a cancel click, run before each start or restart; a
        ' pass that ended in cancellation has set Status to Canceled, so this exits instead of
        ' looping.
        Application.DoEvents()
        If Status = StatusValues.Canceled Then Exit Sub 'Cancel the Query
        ReStartMe = False
        Status = StatusValues.NotStarted
        ' On a restart the existing reader is reused, and its connection is closed so dbCon_Open
        ' below starts fresh.
        If myDB Is Nothing Then
            myDB = New SaverXEventReaderClass
            myDB.OpenDatabase(DBName)
        Else
            myDB.dbCon_Close()
        End If
        Status = StatusValues.AnalysingData
        StatusMsg = "Read Summary Dataset..."
        myDB.dbCon_Open()
        DS = New DataSet
        DS = myDB.dbEvent_ReadSummary(EventMasterID, SummaryEventsOnly)
        ' The view is shared by every step, and each step only changes its RowFilter.
        DV = New DataView(DS.Tables("Summary"))
        Setup_DataGroups()

        '********************************
        'Process Manual Trigger Vibration Events
        '*********************************
        TriggerMethodID = 0
        ' False means a cancel or restart request; jumping back re-reads the summary and
        ' reallocates the result sets, discarding partial sums.
        If Not Compute_PartitionAvg(UDpsd(0), TriggerMethodID, TriggerMethodEventCounts(TriggerMethodID)) Then
            GoTo StartCompute
        End If

        '********************************************************************************************************
        'Process Auto Trigger Vibration Events
        '********************************************************************************************************
        TriggerMethodID = 1
        If Not Compute_PartitionAvg(UDpsd(1), TriggerMethodID, TriggerMethodEventCounts(TriggerMethodID)) Then
            GoTo StartCompute
        End If

        '**************************************************************************
        '  Create the Combined Data Set
        Call PSD_Combine(UDpsd, TriggerMethodEventCounts)

        'Clean up
        myDB.dbCon_Close()
        ' Dropping the reader makes the next Compute open the database again.
        myDB = Nothing
        Status = StatusValues.Completed
        RaiseEvent PSDupdate()

    End Sub
    ''' <summary>
    ''' Folds each summary event with the given trigger method (and classification 2 when
    ''' VibEventsOnly) into UDp: groups 1 and 3 track the per-point maximum, groups 2 and 4 the
    ''' per-point minimum, and group 0 the mean. Returns False only on a cancel or restart request;
    ''' an empty filter, or a first event with at most one channel, returns True.
    ''' </summary>
    Private Function Compute_PartitionAvg(ByRef UDp As UDataClass.UData, ByVal TriggerMethodID As Integer, ByRef TMEventCount As Integer) As Boolean
        Dim sFind As String = ""

        If VibEventsOnly Then sFind &= "(EventClassificationID=2) AND "
        ' With VibEventsOnly and trigger 1 the filter reads (EventClassificationID=2) AND
        ' ((TriggerMethodID=1)).
        DV.RowFilter = sFind & "((TriggerMethodID=" & TriggerMethodID & "))"
        If DV.Count > 0 Then
            UDe = New UDataClass.UData
            Dim EventID As Integer
            Dim DRV As DataRowView
            Dim EventMin As Single = Single.PositiveInfinity, EventMax As Single = Single.NegativeInfinity

            ' The divisor counts every filtered event, including ones later skipped for a layout
            ' mismatch: with 4 events each worth 8 at a point, each adds 2 to the mean, and a
            ' skipped event leaves its 2 out.
            Dim DivCount As Integer = DV.Count
            EventCount = DivCount
            TMEventCount = DivCount
            Dim x As Integer = 0 'x is the index of the current record
            'Loop through all the Summary Events
            For Each DRV In DV
                ' Cancel is checked before restart: the flag is cleared, progress is reset and the
                ' connection is closed before returning, so Compute then exits at its Status
                ' check.
                If CancelMe Then
                    CancelMe = False
                    Status = StatusValues.Canceled
                    StatusMsg = "Cancel"
                    PercentComplete = 0
                    EventNdx = 0
                    myDB.dbCon_Close()
                    RaiseEvent PSDupdate()
                    Return False

                End If
                If ReStartMe Then Return False

                StatusMsg = "Event " & x + 1 & " of " & DivCount
                ' For the third of 8 events, (3/8)*100 = 37.5, which is stored in the Integer as
                ' 38.
                PercentComplete = ((x + 1) / DivCount) * 100
                EventNdx = x + 1
                Status = StatusValues.RetrevingEvent
                EventID = DirectCast(DRV("EventID"), Integer)
                'Load the Event Data
                LoadEventData(EventID, UDe, True, myDB)

                '****************************************
                'Make sure there is data to process
                'Make sure that Domain Struction matches base if not skip this
                '****************************************
                If x = 0 Then
                    ' Only the first event is checked; with one channel or none, the whole
                    ' partition is skipped and reported as success.
                    If UDe.Group(0).DataCHCnt <= 1 Then
                        GoTo EndCompute
                    End If
                End If

                Status = StatusValues.AnalysingData
                ' An event is added only if its group 3 channel map, length and spacing match the
                ' allocated result; otherwise it is counted but not accumulated.
                If UDe.Group(3).DataCHMap = UDp.Group(0).DataCHMap Then
                    If UDe.Group(3).DataLength = UDp.Group(0).DataLength Then
                        If UDe.Group(3).XSpacing = UDp.Group(0).XSpacing Then
                            '*****************************

                            Dim CH As Integer
                            Dim Z As Integer
                            ' Channel 0 is never accumulated. The bit test selects mapped
                            ' channels: a map of 6 (binary 110) picks channels 1 and 2.
                            For CH = 1 To UDe.Group(3).DataCHCnt - 1
                                If (UDe.Group(3).DataCHMap And 2 ^ CH) Then
                                    For Z = 0 To UDe.Group(3).DataLength - 1
                                        'Z-axis - Maximum
                                        If UDe.Group(3).CH(CH).Y(Z) > UDp.Group(1).CH(CH).Y(Z) Then
                                            ' The running maximum is written to both group 1 and
                                            ' group 3, and PSD_Combine reads group 3 for the
                                            ' channel map and length.
                                            UDp.Group(1).CH(CH).Y(Z) = UDe.Group(3).CH(CH).Y(Z)
                                            UDp.Group(3).CH(CH).Y(Z) = UDe.Group(3).CH(CH).Y(Z)
                                        End If
                                        'Z-axis - Minimum
                                        If UDe.Group(3).CH(CH).Y(Z) < UDp.Group(2).CH(CH).Y(Z) Then
                                            UDp.Group(2).CH(CH).Y(Z) = UDe.Group(3).CH(CH).Y(Z)
                                            UDp.Group(4).CH(CH).Y(Z) = UDe.Group(3).CH(CH).Y(Z)
                                        End If
                                        'Z-axis Mean
                                        UDp.Group(0).CH(CH).Y(Z) += UDe.Group(3).CH(CH).Y(Z) / DivCount

                                    Next

                                End If
                            Next

                        End If
                    End If
                End If

                x += 1
                EventNdx = x
                RaiseEvent PSDupdate()
                ' Sleep(0) every 20 events gives up the rest of the time slice so other threads
                ' can run.
                If x Mod 20 = 0 Then Threading.Thread.Sleep(0)

            Next DRV
        End If
EndCompute:
        ' An EventNdx of -1 tells listeners that the partition has finished.
        EventNdx = -1
        RaiseEvent PSDupdate()
        Return True
    End Function
    ''' <summary>
    ''' Asks a running Compute to start over; it takes effect at the next event checked in
    ''' Compute_PartitionAvg.
    ''' </summary>
    Public Sub ComputeReStart()
        ReStartMe = True
    End Sub
    ''' <summary>
    ''' Sizes UDpsd(0) and UDpsd(1) from the first matching event of each trigger method, setting an
    ''' entry to Nothing when it has no events or no channels. It allocates the combined UDpsd(2)
    ''' only when both exist with equal spacing, length and channel map.
    ''' </summary>
    Private Sub Setup_DataGroups()
        'Find and load the first event containing PSD data 
        ' - assume all events were setup the same
        Dim sFind As String = ""
        Dim EventID As Integer
        Dim ReadyToProcess As Boolean
        Dim UDt As New UDataClass.UData

        If VibEventsOnly Then sFind &= "(EventClassificationID=2) AND "
        Status = StatusValues.RetrevingEvent
        StatusMsg = "Set aside storage space..."
        '*********************************************
        'MANUAL TRIG 
        '******************************************
        DV.RowFilter = sFind & " TriggerMethodID=0"
        If DV.Count <> 0 Then
            EventID = DV(0)("EventID")
            'Load the Event Data
            LoadEventData(EventID, UDt, True, myDB)
            Call DataGroup_Allocate(UDpsd(0), UDt)
            ' Allocation happens before the channel check, so an event with no channels is
            ' allocated first and then dropped.
            If UDt.Group(0).DataCHCnt = 0 Then UDpsd(0) = Nothing
        Else
            UDpsd(0) = Nothing
        End If

        '*********************************************
        'AUTO TRIG 
        '******************************************
        DV.RowFilter = sFind & "TriggerMethodID=1"
        ' UDt is reused, so the auto-trigger event overwrites the manual one loaded above.
        If DV.Count <> 0 Then
            EventID = DV(0)("EventID")
            'Load the Event Data
            LoadEventData(EventID, UDt, True, myDB)
            Call DataGroup_Allocate(UDpsd(1), UDt)
            If UDt.Group(0).DataCHCnt = 0 Then UDpsd(1) = Nothing
        Else
            UDpsd(1) = Nothing
        End If

        '*********************************************************************
        'Check Class Data to see if the data is configured to support the data structure transfer
        '*********************************************************************
        If UDpsd(0) IsNot Nothing AndAlso UDpsd(1) IsNot Nothing Then
            If UDpsd(0).Group(0) IsNot Nothing AndAlso UDpsd(1).Group(0) IsNot Nothing Then
                ReadyToProcess = True
                If UDpsd(0).Group(0).XSpacing <> UDpsd(1).Group(0).XSpacing Then ReadyToProcess = False
                If UDpsd(0).Group(0).DataLength <> UDpsd(1).Group(0).DataLength Then ReadyToProcess = False
                If UDpsd(0).Group(0).DataCHMap <> UDpsd(1).Group(0).DataCHMap Then ReadyToProcess = False
            End If
        End If

        '********************************************************************************************************
        '  Create the Combined Data Set 
        '********************************************************************************************************
        If ReadyToProcess Then
            ' The combined set takes its layout from the manual-trigger result, which the checks
            ' above show equals the auto-trigger layout.
            DataGroup_Allocate(UDpsd(2), UDpsd(0))
        Else
            UDpsd(2) = Nothing
        End If

        RaiseEvent PSDupdate()
    End Sub
    ''' <summary>
    ''' Replaces UDp with a new structure whose header copies the layout of UDbase group 3, then
    ''' sizes the groups through dimData(0, 4, False). For each mapped channel it seeds group 2 with
    ''' +infinity and group 1 with -infinity, so the first compared value always replaces them.
    ''' </summary>
    Private Sub DataGroup_Allocate(ByRef UDp As UDataClass.UData, ByVal UDbase As UDataClass.UData)

        Dim CH As Integer
        Dim Z As Integer
        UDp = New UDataClass.UData
        With UDp
            .header.DataCHCnt = UDbase.Group(3).DataCHCnt
            .header.DataCHMap = UDbase.Group(3).DataCHMap
            .header.DataLength = UDbase.Group(3).DataLength
            .header.DataType = UDbase.Group(3).DataType
            .header.XDomain = UDbase.Group(3).XDomain
            .header.YDomain = UDbase.Group(3).YDomain
            .header.Xref = UDbase.Group(3).Xref
            .header.XSpacing = UDbase.Group(3).XSpacing
            .header.XSpacingLogLin = UDbase.Group(3).XSpacingLogLin
            .header.XType = UDbase.Group(3).XType
            .header.YType = UDbase.Group(3).YType
            .dimData(0, 4, False)
            'Initialize Peak, Min and mean 
            'Peak holder - Z-axis Maximum
            'Peak Min holder - Z-axis Minimum
            For CH = 0 To .Group(2).DataCHCnt - 1
                If (.Group(2).DataCHMap And 2 ^ CH) Then
                    For Z = 0 To .Group(2).DataLength - 1
                        'Z-axis - Minimum
                        .Group(2).CH(CH).Y(Z) = Single.PositiveInfinity
                        'Z-axis Maximum
                        .Group(1).CH(CH).Y(Z) = Single.NegativeInfinity
                    Next

                End If
            Next
        End With

    End Sub
    ''' <summary>
    ''' Merges the manual and auto results into UDin(2) when it was allocated, taking the per-point
    ''' maximum and minimum across both and weighting the mean by each method's share of events.
    ''' Example: a manual mean of 10 from 3 events and an auto mean of 2 from 1 event add 10*3/4 +
    ''' 2*1/4 = 8.
    ''' </summary>
    Private Sub PSD_Combine(ByRef UDin() As UDataClass.UData, ByRef EventCounts() As Integer)
        Dim DataExists As Boolean = False

        If UDin(2) IsNot Nothing Then DataExists = True

        If DataExists Then
            Dim CH As Integer, Z As Integer
            Dim EventC As Integer = EventCounts(0) + EventCounts(1)
            For TM As Integer = 0 To 1
                'Process Z-Axis
                For CH = 1 To UDin(TM).Group(3).DataCHCnt - 1
                    ' The loops use each input's own group 3 layout; Setup_DataGroups allocates
                    ' UDin(2) only when both layouts match.
                    If (UDin(TM).Group(3).DataCHMap And 2 ^ CH) Then
                        For Z = 0 To UDin(TM).Group(3).DataLength - 1
                            'Z-axis - Maximum
                            If UDin(TM).Group(1).CH(CH).Y(Z) > UDin(2).Group(1).CH(CH).Y(Z) Then
                                UDin(2).Group(1).CH(CH).Y(Z) = UDin(TM).Group(1).CH(CH).Y(Z)
                                UDin(2).Group(3).CH(CH).Y(Z) = UDin(TM).Group(1).CH(CH).Y(Z)
                            End If
                            'Z-axis - Minimum
                            If UDin(TM).Group(2).CH(CH).Y(Z) < UDin(2).Group(2).CH(CH).Y(Z) Then
                                UDin(2).Group(2).CH(CH).Y(Z) = UDin(TM).Group(2).CH(CH).Y(Z)
                                UDin(2).Group(4).CH(CH).Y(Z) = UDin(TM).Group(2).CH(CH).Y(Z)
                            End If
                            'Z-axis Mean
                            UDin(2).Group(0).CH(CH).Y(Z) += UDin(TM).Group(0).CH(CH).Y(Z) * (EventCounts(TM) / EventC)

                        Next

                    End If
                Next
            Next
        End If

    End Sub
End Class
