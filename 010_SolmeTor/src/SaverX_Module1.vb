Module SaverX_Module1


    'local globals
    '------------------------------------------------------------
    Public frmMain As frmTalkToInstrument
    Public S As SaverXHardware.SaverXCom
    Public U As SaverXUnitConverstions.UnitConversions
    Public IStatus As SaverXHardware.SaverXCom.SaverX_Type_Status
    Public PathDefaultStore As String                               ' global, or passed Default Store location for files
    Public PathDataStore As String                                  'local folder to store data
    Public PathGPSmap As String                                     'map folder
    Public FNameDefaultSetup As String                              ' "SaverXSetup.SXs"
    Public FNameDefaultData As String                               ' "SaverXData.SXd"
    Public FNameMasterSetup As String
    Public FNameEventDatabase As String
    Public FNameDefaultsXML As String
    Public FNameDefaultsSimpleHealth As String
    Public FNameDefaultData_AT As String                            ' "SaverXData.ATd"
    Public Tx_Topics As DataTable
    Public MUnitIDs As DataTable
    Public ReservedBinSize As Integer
    Public IsMini As Boolean = False
    Public IsETC As Boolean = False
    Public IsBELMEZA As Integer = 0
    Public Defaults As SaverXDataReader.DefaultsValues
    Public Structure GraphScaleDetails
        Public AutoScale As Boolean                                'Autoscale or Manual(fixed)  T= Auto  F= fixed/manual
        Public Max As Single                                       'Maximum value of scale line
        Public Min As Single                                       'Minimum value of scale line (start of scale line)
        Public EUperDiv As Single
        Public PDiv As Integer                                      'integer number of divisions positive
        Public NDiv As Integer
    End Structure

    Public Structure TracePropertyDetails
        Public ItemID As Integer
        Public ItemName As String
        Public ColorName As String
        Public Page As Integer
        Public TColor As Integer
        Public TWidth As Integer
        Public PColor As Integer
        Public PWidth As Integer
    End Structure
    Public Structure TransmitTopics
        Public Topic As String
        Public Subscribed As Boolean
    End Structure
    Public Structure MoritoredUnitIDs
        Public UnitID As String
        Public Monitoreded As Boolean
    End Structure
    ''' <summary>
    ''' A VB upper bound of 64 gives 65 entries, indices 0 to 64.
    ''' </summary>
    Public TraceProperties(64) As TracePropertyDetails
    Public Structure SHM_TRHPressure

        Public AlarmTemperature As Byte
        Public TemperatureHigh As Single
        Public TemperatureLow As Single
        Public TDurationHigh As Single
        Public TDurationLow As Single
        Public MaxTemperatureRate As Single

        Public AlarmHumidity As Byte
        Public HumidityHigh As Single
        Public HumidityLow As Single
        Public RHDurationHigh As Single
        Public RHDurationLow As Single

        Public AlarmPressure As Byte
        Public PressureHigh As Single
        Public PressureLow As Single
        Public PDurationHigh As Single
        Public PDurationLow As Single
    End Structure
    Public HelpFile As String                                 'help file location

    Public Scale_Time As GraphScaleDetails
    Public Scale_PSD As GraphScaleDetails
    Public Scale_SRS As GraphScaleDetails
    ''' <summary>
    ''' Eight scale entries, indices 0 to 7.
    ''' </summary>
    Public Scale_QH(7) As GraphScaleDetails
    Public GCnt As Integer = 6                               '0=default grpahs 4 acc, 2=vel
    ''' <summary>
    ''' Two entries, indices 0 and 1.
    ''' </summary>
    Public Scale_QH_TiltLight(1) As GraphScaleDetails

    Public SHM_BELMEZA As System.Data.DataSet
    Public SHM_Gen As System.Data.DataSet

    Public SHM_Gen_TRHPressure As SHM_TRHPressure

    Sub Main()
        Application.EnableVisualStyles()
        ceTe.DynamicPDF.Document.AddLicense("YOUR-DYNAMICPDF-LICENSE-KEY")

        'defaults/global values
        Defaults.AutoZero = 0                   '0= no autorepeat
        Defaults.SoftFilterType = 0             '0= no filter
        Defaults.SoftFilterFreq = 0
        Defaults.VibMeanRemoval = True
        Defaults.SRSDamping = 0.1F
        Defaults.SRStype = 3                    'PRS(intial condtions=0),Base Drive Primary(BDP) ,Base Drive Secondary(BDS)
        'defualts for GPS (Belmeza SV500)
        Defaults.GPS_TiltAngle = 65.0F              'This gives a "Scan/Total angle of 130
        Defaults.GPS_SideAngle = 30.0F
        Defaults.GPS_FollowRange = 1500.0F          'Zoom Level
        Defaults.GPS_VGain_Vib = 1000.0F            'Rel vibration
        Defaults.GPS_VGain_Shock = 50.0F            'Prop to vel for drop and shock
        Defaults.GPS_VGain_Drop = 20.0F              'ALl set to linear
        Defaults.GPS_TopTen = True          'Has max limit of 10 beams. If false has 20
        Defaults.GPS_Events_Shock = True    'Shock
        Defaults.GPS_Events_Vib = True      'Vibration
        Defaults.GPS_Events_Drop = False     'Drop

        DefaultTraceProperties()
        DefaultScaleProperties()
        ' if file not found generated from code, then default ACT file on start
        S = New SaverXHardware.SaverXCom
        U = New SaverXUnitConverstions.UnitConversions
        ' 4194304 = 4 * 1024 * 1024, i.e. 4 MiB.
        ReservedBinSize = 4194304
        'generate the path to the common folder
        Dim tpath As String = Application.StartupPath
        ' Names below are appended straight onto tpath, so it must end in a backslash: a "bin"
        ' folder (any case) gives its parent, e.g. "C:\Tool\bin" becomes "C:\Tool\"; any other
        ' folder gets the backslash added (under Mono, MONO_IOMAP then reads it as "/").
        tpath = If(tpath.ToUpper.EndsWith("\BIN"), tpath.Remove(tpath.Length - 3), tpath & "\")
        ' DLLpath is set before SaverX_DLL is called.
        S.SetupGen.DLLpath = tpath
        S.SaverX_DLL(1, 0)
        PathDefaultStore = tpath & "DefaultStore\"
        FNameDefaultSetup = PathDefaultStore & "SaverXSetup.SXs"
        FNameDefaultData = PathDefaultStore & "SaverXData.SXd"
        FNameDefaultData_AT = PathDefaultStore & "SaverXData.ATd"
        FNameMasterSetup = PathDefaultStore & "SaverXMasterSetup.SXs"
        FNameDefaultsXML = PathDefaultStore & "Defaults.xml"
        FNameDefaultsSimpleHealth = PathDefaultStore & "SimpleHealthMonitoring.xml"
        PathDataStore = tpath & "DataStore\"
        FNameEventDatabase = PathDataStore & "EventDatabase.SXe"
        PathGPSmap = tpath & "Maps\"


        HelpFile = tpath + "HELP\SolmeTor.chm"

        ' The safety-limit sets must exist before FileSetupReadXML, which receives them, and they
        ' are passed again when saving on exit.
        SHM_BELMEZA = BELMEZA_DefaultSafetyLevels()
        SHM_Gen = Gen_DefaultSafetyLevels()
        SHM_Gen_TRHPressure = Gen_DefaultSafetyLevels_TRHPressure()


        FileSetupReadXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)

        FileAppDefaultsReadXML(FNameDefaultsXML)

        ' finally open if provided in the input
        If My.Application.CommandLineArgs.Count > 0 Then
            ' Only arguments starting with "db=", in any case, are used. If several are given, the
            ' last one wins, and a bare "db=" leaves an empty path.
            For Each p As String In My.Application.CommandLineArgs
                If p.ToLower.StartsWith("db=") Then
                    ' Strips the three-character prefix, e.g. "DB=D:\Trip.SXe" gives
                    ' "D:\Trip.SXe".
                    FNameEventDatabase = p.Remove(0, 3)
                End If
            Next
        End If
        ' Checks whichever database path was finally chosen, before the main window opens.
        dbVerifyExists(FNameEventDatabase)

        frmMain = New frmTalkToInstrument
        ' Application.Run blocks until the main window closes, so the saves below run only after it
        ' returns normally. Under Mono a ShowDialog here would take all input from the windows the
        ' main window opens with Show, such as the Event Table.
        Application.Run(frmMain)

        ' Writes back to the same default files that were read at startup.
        FileSetupSaveXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)
        FileAppDefaultsWriteXML(FNameDefaultsXML)


        ' Disposed last, because the setup save above still passes S.
        S.Dispose()

    End Sub

End Module
