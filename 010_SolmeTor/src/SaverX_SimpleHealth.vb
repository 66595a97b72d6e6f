''' <summary>
''' Builds the default threshold sets for simple health monitoring as in-memory DataSets, and saves
''' or loads such DataSets as XML files. BELMEZA_DefaultSafetyLevels makes a two-table set: segment
''' types, and three channel rows per segment linked to them. Gen_DefaultSafetyLevels makes one flat
''' table of channel warn and alarm limits. DataSet_Read fills a DataSet that the caller passes in,
''' so that DataSet should already have the tables and keys one of the builders creates. A last
''' builder fills a temperature, humidity and pressure limit record with fixed defaults.
''' </summary>
Module SaverX_SimpleHealth


''' <summary>
''' Returns a new DataSet with 11 segment types (IDs 0 to 10) and 33 channel rows, three per
''' segment, each holding positive and negative engineering and static limits.
''' </summary>
Public Function BELMEZA_DefaultSafetyLevels() As DataSet
    '------------------------------------------------
    'Create Dataset
    '------------------------------------------------
    Dim atrxDS As New DataSet
    With atrxDS
        .Namespace = "SimpleHealthMonitoring"
        .Tables.Add(New DataTable("SHM_SegmentTypes"))
        .Tables.Add(New DataTable("SHM_CHDetails"))
        With .Tables("SHM_SegmentTypes")
            .Columns.Add(New DataColumn("SegmentTypeID", GetType(System.Int32)))
            .Columns.Add(New DataColumn("SegmentType", GetType(System.String)))
        End With
        With .Tables("SHM_CHDetails")
            .Columns.Add(New DataColumn("CHDetailID", GetType(System.Int32)))
            With .Columns("CHDetailID")
                .AutoIncrement = True
                .AutoIncrementSeed = 1
                .AutoIncrementStep = 1
            End With
            .Columns.Add(New DataColumn("SegmentTypeID", GetType(System.Int32)))
            .Columns.Add(New DataColumn("CH", GetType(System.Int32)))
            .Columns.Add(New DataColumn("Orientation", GetType(System.String)))
            .Columns.Add(New DataColumn("Eng_Pos", GetType(System.Single)))
            .Columns.Add(New DataColumn("Eng_Neg", GetType(System.Single)))
            .Columns.Add(New DataColumn("Stat_Pos", GetType(System.Single)))
            .Columns.Add(New DataColumn("Stat_Neg", GetType(System.Single)))
        End With
        'SHM_SegmentTypes CHDetailID
        .Tables("SHM_SegmentTypes").PrimaryKey = New DataColumn() {.Tables("SHM_SegmentTypes").Columns("SegmentTypeID")}
        .Tables("SHM_CHDetails").PrimaryKey = New DataColumn() {.Tables("SHM_CHDetails").Columns("CHDetailID")}
        ' The relation adds a foreign-key constraint from SHM_CHDetails.SegmentTypeID to
        ' SHM_SegmentTypes. That is why the segment rows are added before any channel row: a
        ' channel row whose segment ID is not yet present would be rejected.
        .Relations.Add("SHM_CHDetails", .Tables("SHM_SegmentTypes").Columns("SegmentTypeID"), .Tables("SHM_CHDetails").Columns("SegmentTypeID"))

        'Add some segmentTypeInfo
        .Tables("SHM_SegmentTypes").Rows.Add(New Object() {0, "F (Forward)"})
        .Tables("SHM_SegmentTypes").Rows.Add(New Object() {1, "CF (Center Forward)"})
        .Tables("SHM_SegmentTypes").Rows.Add(New Object() {2, "CC (Center Center)"})
        .Tables("SHM_SegmentTypes").Rows.Add(New Object() {3, "CA (Center Aft)"})
        .Tables("SHM_SegmentTypes").Rows.Add(New Object() {4, "A (Aft)"})
        .Tables("SHM_SegmentTypes").Rows.Add(New Object() {5, "AEC (Aft Exit Cone)"})
        .Tables("SHM_SegmentTypes").Rows.Add(New Object() {6, "BTM"})
        .Tables("SHM_SegmentTypes").Rows.Add(New Object() {7, "BDM"})
        .Tables("SHM_SegmentTypes").Rows.Add(New Object() {8, "Frustrum"})
        .Tables("SHM_SegmentTypes").Rows.Add(New Object() {9, "Aeroshell"})
        .Tables("SHM_SegmentTypes").Rows.Add(New Object() {10, "Other"})


        'add some defaults
        Dim i As Integer
        ' CHDetailID values are set explicitly as i * 3 + 1 to i * 3 + 3, so segment 0 gets IDs 1
        ' to 3 and segment 4 gets 13 to 15. Segments 0 to 4 share the same vertical, longitudinal
        ' and lateral limits.
        For i = 0 To 4
            .Tables("SHM_CHDetails").Rows.Add(New Object() {i * 3 + 1, i, 1, "Vertical", 1, -2, 0.8, -0.8})
            .Tables("SHM_CHDetails").Rows.Add(New Object() {i * 3 + 2, i, 2, "Longitudinal", 3, -3, 1.5, -1.5})
            .Tables("SHM_CHDetails").Rows.Add(New Object() {i * 3 + 3, i, 3, "Lateral", 1.5, -1.5, 0.7, -0.7})
        Next
        ' After the loop, i is 5, one past its upper bound, so these rows get IDs 16, 17 and 18
        ' and do not clash with the loop's last ID of 15. Segment 5 has its own orientation order
        ' and limits.
        .Tables("SHM_CHDetails").Rows.Add(New Object() {i * 3 + 1, 5, 1, "Longitudinal", 4, -4, 4, -4})
        .Tables("SHM_CHDetails").Rows.Add(New Object() {i * 3 + 2, 5, 2, "Lateral", 6, -6, 1.62, -1.44})
        .Tables("SHM_CHDetails").Rows.Add(New Object() {i * 3 + 3, 5, 3, "Vertical", 6, -6, 2.64, -2.53})
        ' Segments 6 to 10 get unlabelled channels with equal limits. For example, i = 10 gives
        ' IDs 31 to 33, which ends the 33-row sequence without gaps.
        For i = 6 To 10
            .Tables("SHM_CHDetails").Rows.Add(New Object() {i * 3 + 1, i, 1, "---", 5, -5, 2, -2})
            .Tables("SHM_CHDetails").Rows.Add(New Object() {i * 3 + 2, i, 2, "---", 5, -5, 2, -2})
            .Tables("SHM_CHDetails").Rows.Add(New Object() {i * 3 + 3, i, 3, "---", 5, -5, 2, -2})
        Next


    End With
    '------------------------------------------------
    Return atrxDS
End Function

''' <summary>
''' Returns a one-table DataSet of nine channels (CH 1 to 9, IDs 1 to 9) with warn limits of ±2 and
''' alarm limits of ±5. It has no segment table and no relation.
''' </summary>
Public Function Gen_DefaultSafetyLevels() As DataSet
    '------------------------------------------------
    'Create Dataset
    '------------------------------------------------
    Dim atrxDS As New DataSet
    With atrxDS
        .Namespace = "SimpleHealthMonitoring"
        .Tables.Add(New DataTable("SHM_Gen_CHDetails"))
        With .Tables("SHM_Gen_CHDetails")
            .Columns.Add(New DataColumn("CHDetailID", GetType(System.Int32)))
            With .Columns("CHDetailID")
                .AutoIncrement = True
                .AutoIncrementSeed = 1
                .AutoIncrementStep = 1
            End With
            .Columns.Add(New DataColumn("CH", GetType(System.Int32)))
            .Columns.Add(New DataColumn("Orientation", GetType(System.String)))
            .Columns.Add(New DataColumn("Warn_Pos", GetType(System.Single)))
            .Columns.Add(New DataColumn("Warn_Neg", GetType(System.Single)))
            .Columns.Add(New DataColumn("Alarm_Pos", GetType(System.Single)))
            .Columns.Add(New DataColumn("Alarm_Neg", GetType(System.Single)))
        End With

        .Tables("SHM_Gen_CHDetails").PrimaryKey = New DataColumn() {.Tables("SHM_Gen_CHDetails").Columns("CHDetailID")}


        'add some defaults
        .Tables("SHM_Gen_CHDetails").Rows.Add(New Object() {1, 1, "Lateral", 2, -2, 5, -5})
        .Tables("SHM_Gen_CHDetails").Rows.Add(New Object() {2, 2, "Longitudinal", 2, -2, 5, -5})
        .Tables("SHM_Gen_CHDetails").Rows.Add(New Object() {3, 3, "Vertical", 2, -2, 5, -5})
        .Tables("SHM_Gen_CHDetails").Rows.Add(New Object() {4, 4, "---", 2, -2, 5, -5})
        .Tables("SHM_Gen_CHDetails").Rows.Add(New Object() {5, 5, "---", 2, -2, 5, -5})
        .Tables("SHM_Gen_CHDetails").Rows.Add(New Object() {6, 6, "---", 2, -2, 5, -5})
        .Tables("SHM_Gen_CHDetails").Rows.Add(New Object() {7, 7, "---", 2, -2, 5, -5})
        .Tables("SHM_Gen_CHDetails").Rows.Add(New Object() {8, 8, "---", 2, -2, 5, -5})
        .Tables("SHM_Gen_CHDetails").Rows.Add(New Object() {9, 9, "---", 2, -2, 5, -5})

    End With
    '------------------------------------------------
    Return atrxDS
End Function
''' <summary>
''' WriteXml with no mode argument writes the rows only, without an inline schema, so the column
''' types must come from the DataSet that reads the file back.
''' </summary>
Public Sub DataSet_Save(ByVal FName As String, ByVal DS As DataSet)
    DS.WriteXml(FName)
End Sub
''' <summary>
''' Clear runs before the file is opened, so if the open or the parse fails, DS is left empty or
''' partly filled rather than holding its old rows.
''' </summary>
Public Sub DataSet_Read(ByVal FName As String, ByVal DS As DataSet)
    DS.Clear()
    Dim settings As New System.Xml.XmlReaderSettings
    ' A file that contains a DTD raises an exception instead of being parsed. With no resolver, no
    ' external resources are fetched.
    settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
    settings.XmlResolver = Nothing
    Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(FName, settings)
        DS.ReadXml(reader)
    End Using
End Sub

''' <summary>
''' Returns a limit record for temperature, humidity and pressure. All three alarm options are 0,
''' and each high/low pair is set with high above low.
''' </summary>
Public Function Gen_DefaultSafetyLevels_TRHPressure() As SaverX_Module1.SHM_TRHPressure
    'AlarmTemperature & TemperatureLow/TemperatureHigh
    'TemperatureRate
    'AlarmHumidity & HumidityHigh/HumidityLow
    'AlarmPressure & PressureHigh/PressureLow

    Dim trhp As SaverX_Module1.SHM_TRHPressure
    With trhp
        .AlarmTemperature = 0    'sets default options
        .TemperatureHigh = 25
        .TemperatureLow = 10
        .MaxTemperatureRate = 5
        .TDurationHigh = 60 's
        .TDurationLow = 60 's
        .AlarmHumidity = 0    'sets default options
        .HumidityHigh = 60
        .HumidityLow = 40
        .RHDurationHigh = 60 's
        .RHDurationLow = 60 's
        .AlarmPressure = 0  'sets default options
        .PressureHigh = 1000 'mbar
        .PressureLow = 900 'mbar
    End With
    Return trhp
End Function

End Module
