' Writes the events of one event master from a DataSet to a comma-separated text file that starts
' with a single version byte. Each of the three exports follows the same path: it opens the file,
' writes the byte through a BinaryWriter and the text through a StreamWriter on the same
' FileStream, and writes a header row. It then filters the Events table by master ID and the
' caller's options, and writes one line per remaining event. A line joins the event's own columns
' with its first EventsGPS child row and, for trigger method 1, the first matching
' EventsSensorDataQH row. The TempRH export keeps only temperature and RH, while the PerChannel
' export writes one column group per EventsDetail child row. Failures are shown in a message box
' and are not passed to the caller.
Imports System.IO
Imports System.Globalization
Partial Module SaverX_Module2
    ''' <summary>
    ''' Writes one line per filtered event with a fixed set of columns. ShowLocalTime converts both
    ''' the event time and the GPS fix time, and UnitsAsDisplayed changes both the header labels and
    ''' the scaled values.
    ''' </summary>
    Public Sub ExportEventTable_TopLevel(ByVal DS As DataSet, ByVal EventMasterID As Integer, ByVal FName As String, _
                                         ByVal Head1 As String, ByVal Events_SummaryOnly As Boolean, _
                                         ByVal Events_AnalysisTypeOnly As Boolean, _
                                         ByVal AnalysisType As Integer, _
                                         ByVal ShowLocalTime As Boolean, _
                                         ByVal UnitsAsDisplayed As Boolean)

        ' In every data row, "E" is used for the four shock levels, "f2" for pressure and "f0" for
        ' altitude.
        Dim FormatE As String = "E"
        Dim Format2 As String = "f2"
        Dim Format0 As String = "f0"
        ' Declared outside the Try so that the Catch can close the file if it was opened before
        ' the failure.
        Dim fs1 As FileStream = Nothing

        Try


            Dim sw1 As StreamWriter
            Dim bw As BinaryWriter

            ' FileMode.Create replaces any existing file of that name. A bad path or a locked file
            ' throws here, before anything is written, and ends in the Catch.
            fs1 = New FileStream(FName, FileMode.Create)
            'open the stream writer
            sw1 = New StreamWriter(fs1)
            ' Both writers share fs1. The BinaryWriter hands its byte straight to the stream,
            ' while the StreamWriter buffers its text, so the version byte ends up ahead of the
            ' first text line.
            bw = New BinaryWriter(fs1)


            'this file is not readable with v3 or earlier so we start with a new style of export files
            Dim Events As DataView
            Dim EventRow As DataRowView

            ' units and Data use the same slots: 0 acceleration, 1 DeltaV, 2 Grms, 3 drop height,
            ' 4 temperature, 5 RH, 6 pressure, 7 altitude, 8 speed.
            Dim units(8) As String
            Dim _Constant As Double
            Dim Data(8) As Single


            ' _Constant is shared by all nine calls and is never read later in this sub. Only the
            ' strings left in units reach the header.
            U.UnitMode_Decode(0, 0, _Constant, units(0))  'Accel
            U.UnitMode_Decode(1, 0, _Constant, units(1))  'DV
            U.UnitMode_Decode(0, 0, _Constant, units(2))  'Grms
            U.UnitMode_Decode(2, 0, _Constant, units(3))  'ZPV
            U.UnitMode_Decode(6, 0, _Constant, units(4))  'Temperature
            U.UnitMode_Decode(7, 0, _Constant, units(5))  'RH
            U.UnitMode_Decode(9, 0, _Constant, units(6))  'Pressure
            U.UnitMode_Decode(10, 0, _Constant, units(7)) 'Altitude
            U.UnitMode_Decode(8, 0, _Constant, units(8))  'Speed

            ' Each slot takes its label from the same U.Units index that the scaling block below
            ' uses for its constant. Grms therefore shares index 0 with acceleration, and drop
            ' height uses index 2. Keep the two blocks in step when changing either one.
            If UnitsAsDisplayed Then
                '  scaling for FRMs
                units(0) = U.Units(0).Label
                units(1) = U.Units(1).Label
                units(2) = U.Units(0).Label
                units(3) = U.Units(2).Label

                units(4) = U.Units(6).Label
                units(5) = U.Units(7).Label
                units(6) = U.Units(9).Label
                units(7) = U.Units(10).Label
                units(8) = U.Units(8).Label 'speed

            End If

            'version
            Dim Header As Byte = 200
            ' The byte 200 is also what the PerChannel export writes, while the TempRH export
            ' writes 201.
            bw.Write(Header)
            sw1.Write("SolmeTor Summary Table Export File" & vbCrLf)
            sw1.Write("Generated From: " & Head1 & vbCrLf)

            'Write the Events table header first
            sw1.Write("TriggerMethod,")
            ' Some header names differ from the columns they hold: EventNumber is filled from
            ' TriggerNumber, Order from SubSecondOrder and EventType from EventClassificationID.
            ' Every header entry up to Heading ends with its own comma.
            sw1.Write("EventNumber,")
            sw1.Write("EventTime,")
            sw1.Write("Order,")
            sw1.Write("EventType,")
            sw1.Write("Acceleration" & " (" & units(0) & "),")
            sw1.Write("DeltaV" & " (" & units(1) & "),")
            sw1.Write("Grms" & " (" & units(2) & "),")
            sw1.Write("DropHeight" & " (" & units(3) & "),")
            sw1.Write("DropType,")
            sw1.Write("Impact Orientation,")

            sw1.Write("Temperature" & " (" & units(4) & "),")
            sw1.Write("RH" & " (" & units(5) & "),")
            sw1.Write("Pressure" & " (" & units(6) & "),")
            sw1.Write("Est. Altitude" & " (" & units(7) & "),")

            sw1.Write("GPSStatus,")
            sw1.Write("GPSFixTime,")
            sw1.Write("Lattitude,")
            sw1.Write("Longitude,")
            sw1.Write("Speed" & " (" & units(8) & "),")
            ' Heading has no trailing comma. Each of the five headers after it starts with a comma
            ' instead, matching how OutputX is built for every row.
            sw1.Write("Heading")


            sw1.Write(",StaticOrientationX")
            sw1.Write(",StaticOrientationY")
            sw1.Write(",StaticOrientationZ")
            sw1.Write(",StaticOrientation")
            sw1.Write(",Light")

            sw1.Write(vbCrLf)

            Events = New DataView
            Events.Table = DS.Tables("Events")
            Dim Filter As String
            ' Example: master 5 with summary-only on and AnalysisType 2 gives "EventMasterID = 5
            ' AND Summary = TRUE  AND EventClassificationID = 3".
            Filter = "EventMasterID = " & EventMasterID
            If Events_SummaryOnly Then
                Filter = Filter & " AND Summary = TRUE "
            End If
            If Events_AnalysisTypeOnly Then
                ' AnalysisType counts from zero, while EventClassificationID counts from one,
                ' hence the +1.
                Filter = Filter & " AND EventClassificationID = " & (AnalysisType + 1)
            End If
            ' No Sort is set, so the loop below visits the matching rows in the view's default
            ' order.
            Events.RowFilter = Filter

            'newly added to break out GPS data
            Dim EventGPS As DataView = New DataView
            EventGPS.Table = DS.Tables("EventsGPS")
            Dim GPSRows(0) As DataRow


            Dim OutputX As String

            Dim LightStr As String

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'new structure for export:  All data in a single row that corresponds to the main Events table
            Dim myDateTime As Date
            Dim eventTimeStr As String = ""
            ' The invariant culture keeps the decimal point a dot and the event-time separators
            ' slashes, whatever the machine's regional settings are.
            Dim cult As CultureInfo = CultureInfo.InvariantCulture
            For Each EventRow In Events

                sw1.Write(EventRow("TriggerMethodID") & ",")
                sw1.Write(EventRow("TriggerNumber") & ",")
                ' A DBNull in EventTime, or in any column cast with CType below, throws. That ends
                ' the whole export through the Catch, leaving the file cut off at that row.
                myDateTime = CType(EventRow("EventTime"), Date)

                ' ToLocalTime treats a value whose Kind is Unspecified as UTC. The event time uses
                ' a 24-hour clock, for example 03/07/2021 14:05:09.
                If ShowLocalTime = True Then
                    eventTimeStr = myDateTime.ToLocalTime.ToString("MM/dd/yyyy HH:mm:ss", cult) & ","
                Else
                    eventTimeStr = myDateTime.ToString("MM/dd/yyyy HH:mm:ss", cult) & ","
                End If


                sw1.Write(eventTimeStr)
                ' The four shock levels come from the QHLevel columns as Single, so any Double
                ' precision beyond Single is lost before formatting.
                Data(0) = CType(EventRow("QHLevel_A"), Single)
                Data(1) = CType(EventRow("QHLevel_V"), Single)
                Data(2) = CType(EventRow("QHLevel_RMS"), Single)
                Data(3) = CType(EventRow("QHLevel_DH"), Single)

                Data(4) = CType(EventRow("Temperature"), Single)
                Data(5) = CType(EventRow("RH"), Single)
                Data(6) = CType(EventRow("Pressure"), Single)
                Data(7) = CType(EventRow("Altitude"), Single)

                ' Values are multiplied by the same U.Units constants whose labels were chosen
                ' above. Temperature is the exception: it goes through TempConv_Out instead of a
                ' multiplication.
                If UnitsAsDisplayed Then
                    Data(0) = Data(0) * U.Units(0).Constant
                    Data(1) = Data(1) * U.Units(1).Constant
                    Data(2) = Data(2) * U.Units(0).Constant
                    Data(3) = Data(3) * U.Units(2).Constant

                    Data(4) = U.TempConv_Out(Data(4))
                    Data(5) = Data(5) * U.Units(7).Constant
                    Data(6) = Data(6) * U.Units(9).Constant
                    Data(7) = Data(7) * U.Units(10).Constant
                End If

                ' This write order has to match the header: Order, then EventType, then the four
                ' E-formatted levels.
                sw1.Write(EventRow("SubSecondOrder") & ",")
                sw1.Write(EventRow("EventClassificationID") & ",")

                ' "E" gives scientific notation, e.g. 12.5 as 1.250000E+001. These numbers are
                ' written with cult.
                sw1.Write(Data(0).ToString(FormatE, cult) & ",")
                sw1.Write(Data(1).ToString(FormatE, cult) & ",")
                sw1.Write(Data(2).ToString(FormatE, cult) & ",")
                sw1.Write(Data(3).ToString(FormatE, cult) & ",")


                sw1.Write(EventRow("DropTypeID") & ",")
                sw1.Write(EventRow("ImpactDir") & ",")

                ' Temperature and RH use the general format, so their number of decimals varies.
                ' Pressure is rounded to two decimals (1013.256 becomes 1013.26) and altitude to a
                ' whole number (152.6 becomes 153).
                sw1.Write(Data(4).ToString(cult) & ",")
                sw1.Write(Data(5).ToString(cult) & ",")

                sw1.Write(Data(6).ToString(Format2, cult) & ",")
                sw1.Write(Data(7).ToString(Format0, cult) & ",")

                ''''''''''''''''''''''''''''''''''
                ' GPS Details

                GPSRows = EventRow.Row.GetChildRows("EventsGPS")

                ' GetChildRows needs a relation named EventsGPS in the DataSet, or it throws. Only
                ' the first child row is exported, even when an event has several.
                If GPSRows.Length >= 1 Then
                    With GPSRows(0)
                        sw1.Write(.Item("FixStatus") & ",")
                        myDateTime = CType(.Item("FixTime"), Date)

                        If ShowLocalTime = True Then
                            ' Format is called without cult, so the fix time uses a 12-hour clock
                            ' with an AM/PM marker, and its separators follow the current culture.
                            ' This differs from the 24-hour invariant event time.
                            eventTimeStr = Format(myDateTime.ToLocalTime, "MM/dd/yyyy hh:mm:ss tt") & ","
                        Else
                            eventTimeStr = Format(myDateTime, "MM/dd/yyyy hh:mm:ss tt") & ","
                        End If

                        sw1.Write(eventTimeStr)
                        ' Latitude and longitude are written with the invariant culture, so a
                        ' comma decimal separator can never split one field into two.
                        sw1.Write(Convert.ToString(.Item("Lat"), cult) & ",")
                        sw1.Write(Convert.ToString(.Item("Lon"), cult) & ",")
                        Data(8) = CType(.Item("Speed"), Single)
                        If UnitsAsDisplayed Then
                            Data(8) = Data(8) * U.Units(8).Constant
                        End If
                        sw1.Write(Data(8).ToString(cult) & ",")
                        ' Heading ends the GPS block without a comma, which keeps it at six
                        ' fields.
                        sw1.Write(Convert.ToString(.Item("Heading"), cult))
                    End With
                Else
                    ' Five commas give the same six fields as a present GPS row, only empty, so
                    ' the later columns stay aligned.
                    sw1.Write(",,,,,")
                End If
                ''''''''''''''''''''''''

                OutputX = ",,,,,"


                ' A new view over EventsSensorDataQH is built for every event, including events
                ' whose trigger method never uses it.
                Dim Events_QH As New DataView

                Events_QH.Table = DS.Tables("EventsSensorDataQH")
                Dim EventID As String

                ' Only trigger method 1 looks up orientation and light. Other events keep the
                ' ",,,,," placeholder, which is five empty fields.
                Select Case EventRow("TriggerMethodID")
                    Case 1
                        EventID = EventRow("EventID")
                        ' The EventID value is joined straight into the filter text, for example
                        ' "EventID = 42".
                        Events_QH.RowFilter = "EventID = " & EventID
                        If Events_QH.Count > 0 Then
                            ' Only the first matching sensor row supplies the tilt, static
                            ' direction and light values.
                            OutputX = "," & Convert.ToString(Events_QH.Item(0)("Tilt_X"), cult)
                            OutputX = OutputX & "," & Convert.ToString(Events_QH.Item(0)("Tilt_Y"), cult)
                            OutputX = OutputX & "," & Convert.ToString(Events_QH.Item(0)("Tilt_Z"), cult)
                            OutputX = OutputX & "," & Events_QH.Item(0)("StaticDir")

                            ' A Light reading below -28000 is written as dark. Anything else,
                            ' including exactly -28000, is written as light.
                            If Events_QH.Item(0)("Light") < -28000 Then
                                LightStr = ",dark"
                            Else
                                LightStr = ",light"
                            End If
                            OutputX = OutputX & LightStr
                        End If
                End Select

                ' Either the five looked-up fields or the five empty ones close the row, so every
                ' line has as many fields as the header.
                sw1.Write(OutputX)
                sw1.Write(vbCrLf)

            Next

            ' Closing sw1 flushes its buffered text and closes fs1. bw holds no data of its own,
            ' because its byte already went into the stream.
            sw1.Close()
            sw1 = Nothing
            bw = Nothing
            fs1 = Nothing

        Catch
            ' Only fs1 is closed here. The error text is shown to the user and not rethrown, so
            ' the caller returns normally and a partly written file stays on disk.
            If fs1 IsNot Nothing Then fs1.Close()
            MsgBox(Err.Description)
        End Try


    End Sub

    ''' <summary>
    ''' Same filtering, time handling and file setup as ExportEventTable_TopLevel, but each line
    ''' carries only the trigger method, event number, time, order, temperature and RH.
    ''' </summary>
    Public Sub ExportEventTable_TopLevel_TempRH(ByVal DS As DataSet, ByVal EventMasterID As Integer, ByVal FName As String, _
                            ByVal Head1 As String, ByVal Events_SummaryOnly As Boolean, _
                            ByVal Events_AnalysisTypeOnly As Boolean, _
                            ByVal AnalysisType As Integer, _
                            ByVal ShowLocalTime As Boolean, _
                            ByVal UnitsAsDisplayed As Boolean)

        Dim FormatE As String = "E"
        Dim Format2 As String = "f2"
        Dim Format0 As String = "f0"
        Dim fs1 As FileStream = Nothing

        Try


            Dim sw1 As StreamWriter
            Dim bw As BinaryWriter

            fs1 = New FileStream(FName, FileMode.Create)
            'open the stream writer
            sw1 = New StreamWriter(fs1)
            bw = New BinaryWriter(fs1)


            'this file is not readable with v3 or earlier so we start with a new style of export files
            Dim Events As DataView
            Dim EventRow As DataRowView

            ' Slot 0 holds temperature and slot 1 holds RH, for both the labels and the values.
            Dim units(1) As String
            Dim _Constant As Double
            Dim Data(1) As Single


            ' The same unit indices as in the full export: 6 for temperature and 7 for RH.
            U.UnitMode_Decode(6, 0, _Constant, units(0))
            U.UnitMode_Decode(7, 0, _Constant, units(1))

            If UnitsAsDisplayed Then
                units(0) = U.Units(6).Label
                units(1) = U.Units(7).Label
            End If

            'version
            Dim Header As Byte = 201
            ' 201 marks this shorter column layout, as opposed to the 200 used by the other two
            ' exports.
            bw.Write(Header)
            sw1.Write("SolmeTor Summary Table Export File" & vbCrLf)
            sw1.Write("Generated From: " & Head1 & vbCrLf)

            'Write the Events table header first
            sw1.Write("TriggerMethod,")
            sw1.Write("EventNumber,")
            sw1.Write("EventTime,")
            sw1.Write("Order,")

            ' RH is the last column and ends without a comma, matching the last value written in
            ' each row.
            sw1.Write("Temperature (" & units(0) & "),")
            sw1.Write("RH" & " (" & units(1) & ")")

            sw1.Write(vbCrLf)

            Events = New DataView
            Events.Table = DS.Tables("Events")
            Dim Filter As String
            Filter = "EventMasterID = " & EventMasterID
            If Events_SummaryOnly Then
                Filter = Filter & " AND Summary = TRUE "
            End If
            If Events_AnalysisTypeOnly Then
                Filter = Filter & " AND EventClassificationID = " & (AnalysisType + 1)
            End If
            Events.RowFilter = Filter

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'new structure for export:  All data in a single row that corresponds to the main Events table
            Dim myDateTime As Date
            Dim eventTimeStr As String = ""
            Dim cult As CultureInfo = CultureInfo.InvariantCulture
            For Each EventRow In Events

                sw1.Write(EventRow("TriggerMethodID") & ",")
                sw1.Write(EventRow("TriggerNumber") & ",")

                myDateTime = CType(EventRow("EventTime"), Date)

                If ShowLocalTime = True Then
                    eventTimeStr = myDateTime.ToLocalTime.ToString("MM/dd/yyyy HH:mm:ss", cult) & ","
                Else
                    eventTimeStr = myDateTime.ToString("MM/dd/yyyy HH:mm:ss", cult) & ","
                End If


                sw1.Write(eventTimeStr)

                ' A DBNull in either column makes CType throw, which ends the export through the
                ' Catch.
                Data(0) = CType(EventRow("Temperature"), Single)
                Data(1) = CType(EventRow("RH"), Single)

                ' Temperature goes through TempConv_Out, while RH is multiplied by the constant at
                ' index 7, the same index whose label was used in the header.
                If UnitsAsDisplayed Then
                    Data(0) = U.TempConv_Out(Data(0))
                    Data(1) = Data(1) * U.Units(7).Constant
                End If

                sw1.Write(EventRow("SubSecondOrder") & ",")

                sw1.Write(Data(0).ToString(cult) & ",")
                ' RH is written in the general format with no trailing comma, just before the line
                ' break.
                sw1.Write(Data(1).ToString(cult))


                sw1.Write(vbCrLf)

            Next

            ' Closing the StreamWriter writes out the buffered text and also closes fs1.
            sw1.Close()
            sw1 = Nothing
            bw = Nothing
            fs1 = Nothing

        Catch
            ' The file is closed if it was opened, and the error is shown and swallowed.
            If fs1 IsNot Nothing Then fs1.Close()
            MsgBox(Err.Description)
        End Try


    End Sub

    ''' <summary>
    ''' Writes one line per event like the full export. It replaces the fixed shock columns with one
    ''' four-field group per EventsDetail child row, and repeats the header group once for each
    ''' channel of the event master.
    ''' </summary>
    Public Sub ExportEventTable_PerChannel(ByVal DS As DataSet, ByVal EventMasterID As Integer, ByVal FName As String, _
                            ByVal Head1 As String, ByVal Events_SummaryOnly As Boolean, _
                            ByVal Events_AnalysisTypeOnly As Boolean, _
                            ByVal AnalysisType As Integer, _
                            ByVal ShowLocalTime As Boolean, _
                            ByVal UnitsAsDisplayed As Boolean)
        Dim fs1 As FileStream = Nothing
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '  export events table one line per channel, EventMaster level fields are repeated for each channel
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim FormatE As String = "E"
        Dim Format2 As String = "f2"
        Dim Format0 As String = "f0"

        Try


            Dim sw1 As StreamWriter
            Dim bw As BinaryWriter

            fs1 = New FileStream(FName, FileMode.Create)
            'open the stream writer
            sw1 = New StreamWriter(fs1)
            bw = New BinaryWriter(fs1)


            'this file is not readable with v3 or earlier so we start with a new style of export files
            Dim Events As DataView
            Dim EventRow As DataRowView

            ' The slots are 0 acceleration, 1 duration, 2 DeltaV, 4 temperature, 5 RH, 6 pressure,
            ' 7 altitude and 8 speed. Slot 3 appears in no header.
            Dim units(8) As String  'note index starts at 0
            Dim _Constant As Double
            Dim Data(8) As Single


            U.UnitMode_Decode(0, 0, _Constant, units(0)) 'accel
            U.UnitMode_Decode(11, 0, _Constant, units(1)) ' duration
            U.UnitMode_Decode(1, 0, _Constant, units(2)) ' DeltaV
            ' Slot 3 is skipped, so the temperature label goes into slot 4 to keep the same layout
            ' as the full export.
            U.UnitMode_Decode(6, 0, _Constant, units(4))

            U.UnitMode_Decode(7, 0, _Constant, units(5))
            U.UnitMode_Decode(9, 0, _Constant, units(6))
            U.UnitMode_Decode(10, 0, _Constant, units(7))

            U.UnitMode_Decode(8, 0, _Constant, units(8))

            If UnitsAsDisplayed Then
                '  scaling for FRMs
                units(0) = U.Units(0).Label
                units(1) = U.Units(11).Label
                units(2) = U.Units(1).Label
                ' Slot 3 is cleared only in this branch. No header reads it.
                units(3) = ""

                units(4) = U.Units(6).Label
                units(5) = U.Units(7).Label
                units(6) = U.Units(9).Label
                units(7) = U.Units(10).Label
                units(8) = U.Units(8).Label 'speed

            End If

            'version
            Dim Header As Byte = 200
            ' The same version byte 200 as the full export, even though the column layout differs.
            bw.Write(Header)
            sw1.Write("SolmeTor Summary Table Export File" & vbCrLf)
            sw1.Write("Generated From: " & Head1 & vbCrLf)

            Events = New DataView
            Events.Table = DS.Tables("Events")
            Dim Filter As String
            Filter = "EventMasterID = " & EventMasterID
            If Events_SummaryOnly Then
                Filter = Filter & " AND Summary = TRUE "
            End If
            If Events_AnalysisTypeOnly Then
                Filter = Filter & " AND EventClassificationID = " & (AnalysisType + 1)
            End If
            Events.RowFilter = Filter


            Dim EventsDetail As New DataView
            EventsDetail.Table = DS.Tables("EventsDetail")
            Dim detailLookupRows(0) As DataRow

            'newly added to break out GPS data
            Dim EventGPS As DataView = New DataView
            EventGPS.Table = DS.Tables("EventsGPS")
            Dim GPSRows(0) As DataRow

            'newly added to access triggerMask table
            Dim TriggerMaskTable As DataView = New DataView
            ' The number of EventsMasterChannels rows for this master decides how many channel
            ' groups the header and the empty-row filler contain.
            TriggerMaskTable.Table = DS.Tables("EventsMasterChannels")
            TriggerMaskTable.RowFilter = "EventMasterID = " & EventMasterID

            Dim Channel As Integer

            Dim eventTimeStr As String = ""
            Dim OutputX As String

            Dim LightStr As String


            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            sw1.Write("TriggerMethod,")
            sw1.Write("EventNumber,")
            sw1.Write("EventTime,")
            sw1.Write("Order,")
            sw1.Write("EventType,")

            ' Each channel adds four header fields: Channel, Acceleration, Duration and DeltaV,
            ' each ending with a comma.
            For Each EventChannelRow As DataRowView In TriggerMaskTable
                sw1.Write("Channel ,")
                sw1.Write("Acceleration" & " (" & units(0) & "),")
                sw1.Write("Duration" & " (" & units(1) & "),")
                sw1.Write("DeltaV" & " (" & units(2) & "),")
            Next

            sw1.Write("Temperature" & " (" & units(4) & "),")
            sw1.Write("RH" & " (" & units(5) & "),")
            sw1.Write("Pressure" & " (" & units(6) & "),")
            sw1.Write("Est. Altitude" & " (" & units(7) & "),")

            sw1.Write("GPSStatus,")
            sw1.Write("GPSFixTime,")
            sw1.Write("Lattitude,")
            sw1.Write("Longitude,")
            sw1.Write("Speed" & " (" & units(8) & "),")
            sw1.Write("Heading")

            sw1.Write(",StaticOrientationX")
            sw1.Write(",StaticOrientationY")
            sw1.Write(",StaticOrientationZ")
            sw1.Write(",StaticOrientation")
            sw1.Write(",Light")

            sw1.Write(vbCrLf)

            Dim eventSavFileString As String
            Dim EmptyString As String = ""

            ' Each channel adds four commas, one per group field. With 3 channels, EmptyString
            ' becomes 12 commas.
            For Channel = 1 To TriggerMaskTable.Count
                EmptyString = EmptyString & ",,,,"
            Next Channel

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim cult As CultureInfo = CultureInfo.InvariantCulture
            Dim myDateTime As Date

            ' Channel is reused inside this loop to hold each detail row's channel number, since
            ' the loop above that counted channels is already finished.
            For Each EventRow In Events

                sw1.Write(EventRow("TriggerMethodID") & ",")
                sw1.Write(EventRow("TriggerNumber") & ",")

                myDateTime = CType(EventRow("EventTime"), Date)

                If ShowLocalTime = True Then
                    eventTimeStr = myDateTime.ToLocalTime.ToString("MM/dd/yyyy HH:mm:ss", cult) & ","
                Else
                    eventTimeStr = myDateTime.ToString("MM/dd/yyyy HH:mm:ss", cult) & ","
                End If


                sw1.Write(eventTimeStr) 'uses local variables set above.

                sw1.Write(EventRow("SubSecondOrder") & ",")
                sw1.Write(EventRow("EventClassificationID") & ",")
                ' One group is written per EventsDetail child row, in the order the rows are
                ' returned. The columns line up with the header only when the number of child rows
                ' equals the number of channel rows, or is zero.
                detailLookupRows = EventRow.Row.GetChildRows("EventsDetail")

                For Each EDRow As DataRow In detailLookupRows
                    Data(0) = EDRow("Accel")
                    ' Duration is multiplied by 1000 before any unit constant. For example, a
                    ' stored 0.0125 becomes 12.5 and is written as 1.250000E+001.
                    Data(1) = (EDRow("Duration") * 1000)
                    Data(2) = EDRow("DeltaV")
                    If UnitsAsDisplayed Then
                        Data(0) = Data(0) * U.Units(0).Constant
                        Data(1) = Data(1) * U.Units(11).Constant
                        Data(2) = Data(2) * U.Units(1).Constant
                    End If

                    Channel = EDRow("Channel")

                    ' A positive channel number is written as itself. Zero or a negative value is
                    ' written as Resultant.
                    Select Case Channel
                        Case Is > 0
                            eventSavFileString = Channel.ToString
                        Case Else
                            eventSavFileString = "Resultant"
                    End Select

                    sw1.Write(eventSavFileString & ",")
                    sw1.Write(Data(0).ToString(FormatE, cult) & ",")
                    sw1.Write(Data(1).ToString(FormatE, cult) & ",")
                    sw1.Write(Data(2).ToString(FormatE, cult) & ",")

                Next
                ' When an event has no detail rows, one empty four-field group per channel is
                ' written so the later columns stay in place.
                If detailLookupRows.Count = 0 Then
                    sw1.Write(EmptyString)
                End If


                ' These are assigned from Object without CType, relying on late-bound conversion
                ' to Single. A DBNull still throws and ends the export through the Catch.
                Data(4) = EventRow("Temperature")
                Data(5) = EventRow("RH")
                Data(6) = EventRow("Pressure")
                Data(7) = EventRow("Altitude")

                If UnitsAsDisplayed Then
                    Data(4) = U.TempConv_Out(Data(4))
                    Data(5) = Data(5) * U.Units(7).Constant
                    Data(6) = Data(6) * U.Units(9).Constant
                    Data(7) = Data(7) * U.Units(10).Constant
                End If

                sw1.Write(Data(4).ToString(cult) & ",")
                sw1.Write(Data(5).ToString(cult) & ",")

                ' Pressure keeps two decimals and altitude none, as in the full export.
                sw1.Write(Data(6).ToString(Format2, cult) & ",")
                sw1.Write(Data(7).ToString(Format0, cult) & ",")

                ''''''''''''''''''''''''''''''''''
                ' GPS Details

                GPSRows = EventRow.Row.GetChildRows("EventsGPS")

                ' Only the first GPS child row is used. Missing GPS data becomes five commas,
                ' giving six empty fields.
                If GPSRows.Length >= 1 Then
                    With GPSRows(0)
                        sw1.Write(.Item("FixStatus") & ",")
                        myDateTime = CType(.Item("FixTime"), Date)

                        If ShowLocalTime = True Then
                            ' The fix time again uses the current culture and a 12-hour clock with
                            ' AM/PM, unlike the invariant 24-hour event time.
                            eventTimeStr = Format(myDateTime.ToLocalTime, "MM/dd/yyyy hh:mm:ss tt") & ","
                        Else
                            eventTimeStr = Format(myDateTime, "MM/dd/yyyy hh:mm:ss tt") & ","
                        End If

                        sw1.Write(eventTimeStr)
                        sw1.Write(Convert.ToString(.Item("Lat"), cult) & ",")
                        sw1.Write(Convert.ToString(.Item("Lon"), cult) & ",")
                        Data(8) = CType(.Item("Speed"), Single)
                        If UnitsAsDisplayed Then
                            Data(8) = Data(8) * U.Units(8).Constant
                        End If

                        sw1.Write(Data(8).ToString(cult) & ",")
                        sw1.Write(Convert.ToString(.Item("Heading"), cult))
                    End With
                Else
                    ' These five commas keep the field count equal to that of a present GPS row.
                    sw1.Write(",,,,,")
                End If
                ''''''''''''''''''''''''

                OutputX = ",,,,,"


                Dim Events_QH As New DataView

                Events_QH.Table = DS.Tables("EventsSensorDataQH")
                Dim EventID As String

                ' Only trigger method 1 fills the orientation and light fields. Every other
                ' trigger method keeps the five empty fields set just above.
                Select Case EventRow("TriggerMethodID")
                    Case 1
                        EventID = EventRow("EventID")
                        Events_QH.RowFilter = "EventID = " & EventID
                        If Events_QH.Count > 0 Then
                            OutputX = "," & Convert.ToString(Events_QH.Item(0)("Tilt_X"), cult)
                            OutputX = OutputX & "," & Convert.ToString(Events_QH.Item(0)("Tilt_Y"), cult)
                            OutputX = OutputX & "," & Convert.ToString(Events_QH.Item(0)("Tilt_Z"), cult)
                            OutputX = OutputX & "," & Events_QH.Item(0)("StaticDir")

                            ' The same threshold as the full export: a reading below -28000 is
                            ' dark, and any other reading is light.
                            If Events_QH.Item(0)("Light") < -28000 Then
                                LightStr = ",dark"
                            Else
                                LightStr = ",light"
                            End If
                            OutputX = OutputX & LightStr
                        End If
                End Select

                sw1.Write(OutputX)
                sw1.Write(vbCrLf)

            Next

            ' Closing sw1 flushes the text and closes fs1 together with it.
            sw1.Close()
            sw1 = Nothing
            bw = Nothing
            fs1 = Nothing

        Catch
            ' The error is shown and not rethrown, and whatever rows were already written stay in
            ' the file.
            If fs1 IsNot Nothing Then fs1.Close()
            MsgBox(Err.Description)
        End Try


    End Sub

End Module
