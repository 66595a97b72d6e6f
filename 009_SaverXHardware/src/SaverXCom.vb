''' <summary>
''' Drives two families of recording instruments from one object: older units through the
''' SAVERII.dll entry points declared here, and AT/AM units through the managed SaverAPI driver in
''' Sdll and the device in cSaver. Settings live in shared objects (SetupGen, SetupChans, Gateways
''' and the cell, GPS, network and topic holders): New fills them through DefaultSetup,
''' DecodeGateway turns a gateway profile into concrete values and calls DecodeWakeUp to size the
''' timer interval against event memory, and Setup_Validate clamps them for one unit type. The send
''' methods then serialize them, Setup_ClassToArray into a flat byte image for the DLL and
''' Setup_ClassToArray_AT into a SaverConfiguration. Managed calls need SaverX_Unit_Connect to have
''' set cSaver, and SaverX_DLL mode 1 starts the drivers that the count and connect methods query.
''' Wrappers that store the DLL's Boolean in an Integer return -1 for success and 0 for failure, and
''' several _AT methods mirror that convention.
''' </summary>
<Serializable()>
Public Class SaverXCom

#Region "instrument structures"
    ''' <summary>
    ''' Describes the setup block as a run of Single words: 31 named header values, a 17-word spare
    ''' area and nine 16-word channel blocks, in the same order Setup_ClassToArray writes them. The
    ''' MarshalAs attributes fix both arrays inline at 17 and 9 elements when the structure is
    ''' marshalled, so the unmanaged size does not depend on what the arrays hold.
    ''' </summary>
    <Serializable()>
    Private Structure SaverX_Type_Setup                                 '1+16+1+1+16+4=39 Words         
        Dim DataFormat As Single                                    '1   0=Raw, 1=Processed
        Dim StartMethod As Single                                   '16  0=Immed, 1=Push Button, 2=Delayed
        Dim PushButton As Single                                    '1   0=Shutdown, 1=Disable Shutdown
        Dim SigMemoryProtection As Single                           '1 0=OFF, 1=Fill and Stop, 2=Wrap, 3=Max and Overwrite
        Dim SigSampleRate As Single                                 '4
        Dim SigMaxEventCnt As Single                                '1
        Dim SigSamplePreCount As Single                             '2
        Dim SigSamplePostCount As Single                            '2
        Dim Spare1 As Single                                        '1
        Dim Spare2 As Single                                        '1
        Dim TimerMemoryProtection As Single                         '1 0=OFF, 1=Fill and Stop, 2=Wrap, 3=Max and Overwrite
        Dim TimerSampleRate As Single                               '4
        Dim TimerMaxEventCnt As Single                              '1
        Dim TimerModeWakeupInterval As Single                       '1
        Dim TimerSampleCount As Single                              '2
        Dim SigTrigSamplCnt As Single                               '16
        Dim SigTempRH As Single                                     '1   0=Off, 1=T, 2=R.H., 3=Both
        Dim TimerTempRH As Single                                   '4
        Dim TimerTempAlarm As Single                                '1
        Dim TimerTempAlarmHi As Single                              '1
        Dim TimerTempAlarmLo As Single                              '1
        Dim TimerTempAlarmCnt As Single                             '1
        Dim TimerRHAlarm As Single                                  '17
        Dim TimerRHAlarmHi As Single                                '1
        Dim TimerRHAlarmLo As Single                                '1
        Dim TimerRHAlarmCnt As Single                               '1
        Dim AuxDevices As Single                                    '1     
        Dim ExternalTrigger As Single                               '1
        Dim TestInput As Single                                     '1
        Dim SettlingTime As Single                                  '1
        Dim LED_Heartbeat As Single
        ''' <summary>
        ''' ByValArray with SizeConst makes the marshaller lay out 17 Singles inline instead of a
        ''' pointer; in Setup_ClassToArray these slots carry the four pressure-alarm values followed
        ''' by 13 zero spares.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=17)> Dim Spare3() As Single   '17
        ''' <summary>
        ''' Nine channel blocks inline, one per channel index 0 to 8, matching the nine channels
        ''' DefaultSetup creates and the padding to nine blocks in Setup_ClassToArray.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> Dim ChanSetup() As SaverX_Type_ChannelSetup


        ''' <summary>
        ''' Array fields of a structure start as Nothing, so Initialize must run before either array
        ''' is read, written or marshalled; ReDim ChanSetup(8) gives indices 0 through 8.
        ''' </summary>
        Public Sub Initialize()
            ReDim Spare3(17)
            ReDim ChanSetup(8)
        End Sub
    End Structure

    ''' <summary>
    ''' One channel's 16 words, in the order Setup_ClassToArray writes a channel block: coupling,
    ''' full scale, filter position, sensitivity, three signal-mode group flags, the two trigger
    ''' levels, two timer-mode group flags, the alarm flag and its two levels, then two reserved
    ''' words.
    ''' </summary>
    <Serializable()>
    Private Structure SaverX_Type_ChannelSetup       '16 Words
        Dim InputCoupling As Single                     '1
        Dim FullScaleRange As Single                    '1
        Dim FilterFreq_FourPole As Single               '1
        Dim InputSensitivity As Single                  '1
        Dim IncludeInSignalModeDynamicGroup As Single   '1
        Dim IncludeInSignalModeStaticGroup As Single    '1
        Dim IncludeInSignalModeTriggerGroup As Single   '1
        Dim SignalModeTriggerHigh As Single             '1
        Dim SignalModeTriggerLow As Single              '1
        Dim IncludeInTimerModeDynamicGroup As Single    '1
        Dim IncludeInTimerModeStaticGroup As Single     '1
        Dim IncludeInAlarmGroup As Single               '1
        Dim AlarmHighThreshold As Single                '1
        Dim AlarmLowThreshold As Single                 '1
        Dim Reserved1 As Single                         '1
        Dim Reserved2 As Single                         '1
    End Structure

    ''' <summary>
    ''' Status snapshot filled either by SaverX_Com_GetStatus from StatusAndID or by
    ''' SaverX_Com_GetStatus_AT from SaverAPI. The AT path leaves Connected, BatteryDate and
    ''' StatusFlushSRAM at whatever the caller's copy held, and sets InstrumentType only when the
    ''' model name is recognised.
    ''' </summary>
    <Serializable()>
    Structure SaverX_Type_Status
        Dim Connected As Boolean
        Dim InstrumentID As String   ' 16 characters
        Dim RevHardware As String     ' 16 characters
        Dim RevFirmware As String    ' 16 characters
        Dim RevBootCode As String    ' 16 characters
        Dim InstrumentTime As Date
        Dim BatteryDate As Date
        Dim InstrumentType As Integer
        Dim RunDataStatus As Integer
        Dim StatusFlushSRAM As Integer
        Dim StatusBatteryHwd As Integer
        Dim BatteryLevel As Integer
        Dim Event_SigMode_Max As Integer
        Dim Event_SigMode_Cur As Integer
        Dim Event_TimerMode_Max As Integer
        Dim Event_TimerMode_Cur As Integer
        Dim FlashMem_Size As Integer
    End Structure
#End Region

#Region "SaverII Enum"
    ''' <summary>
    ''' Reset codes for ResetControl; SaverX_Com_PulseReset sends RESET_APPLY, waits 250 ms and then
    ''' sends RESET_RELEASE, so the two are used as a pair in that order.
    ''' </summary>
    Public Const RESET_APPLY As Byte = 240
    Public Const RESET_RELEASE As Byte = 15
    ''' <summary>
    ''' Function codes for FlashMemoryAccess used by SaverX_Com_FlashWrite8000: the write code loads
    ''' the caller's bytes into the flash buffer first, and the copy code is issued afterwards with
    ''' a zero count and the target address.
    ''' </summary>
    Public Const FLASH_BUFFER_WRITE As Byte = &H33
    Public Const FLASH_BUFFER_COPY As Byte = &H44
    ''' <summary>
    ''' Port_Open makes SaverX_Communications call InitiateComm; every other value is handed
    ''' unchanged to EndSession as its UnitControl code, while SaverX_Communications_AT maps the
    ''' same values to Sleep, Start, Resume or no command before disconnecting. The later names are
    ''' aliases with the same numbers, so comparisons by value treat them as one.
    ''' </summary>
    Public Enum SaverX_Com_StartMode
        Port_Open = -1
        Port_Close_Sleep = 0
        Port_Close_RunWithClear = 1
        Port_Close_RunNoClear = 2
        Port_Close_NoAction = 3
        eSaverXCom_Start_ShipMode = Port_Close_Sleep
        eSaverXCom_Start_ParkStore = Port_Close_RunWithClear
        eSaverXCom_Start_BulkMode = Port_Close_RunNoClear
        eSaverXCom_Start_NoModeChange = Port_Close_NoAction
        ' frmBatteryUtil parks the unit before its batteries come out and restarts it, events kept.
        SaverX_Com_Starup = Port_Close_Sleep
        SaverX_Com_ByUser = Port_Close_RunNoClear
    End Enum

    ''' <summary>
    ''' SaverX_Com_Run_StartStop turns these into the StartStop flag pair: RunStop gives (False,
    ''' False), RunStart (True, True), which also clears events, and RunContinue (True, False).
    ''' eSaverX_Run_Stop_Comm shares RunStop's value.
    ''' </summary>
    Public Enum SaverX_Run
        RunStop = 0
        RunStart = 1
        RunContinue = 2
        eSaverX_Run_Stop_Comm = RunStop
    End Enum

    ''' <summary>
    ''' Unit type codes as reported in the first status word of StatusAndID and as assigned by
    ''' SaverX_Com_GetStatus_AT (50 and 51 from the model name). The codes are not contiguous, and
    ''' the e-prefixed names are aliases with the same values, so a Select Case on the number
    ''' matches either name.
    ''' </summary>
    Public Enum SaverX_InstrumentType            '** 24 Values used for INX Unit Type
        Three_X365 = 2
        Three_X90 = 4
        Three_D15 = 6
        Three_X90_500 = 10
        Nine_X30 = 3
        Three_M30 = 8
        Three_M30plus = 9
        TP3_USB = 20
        TP4_IP = 40
        Three_AT = 50
        Three_AM = 51
        eSaverXUnit3X90 = Three_X90
        eSaverXUnit9X30 = Nine_X30
        eSaverXUnit3D15 = Three_D15
        eSaverXUnit_3X90_ExtendedRange = Three_X90_500
        eSaverXMedUnit = Three_M30
        eSaverXMedUnitPlus = Three_M30plus
        eSaverAT = Three_AT
        eSaverAM = Three_AM
    End Enum
    ''' <summary>
    ''' The units frmBatteryUtil serves: the four types frmTalkToInstrument offers it for.
    ''' </summary>
    Public Enum SaverX_Com_InstrumentTypes
        SaverX_Com_Type_9X30 = SaverX_InstrumentType.Nine_X30
        SaverX_Com_Type_3X90 = SaverX_InstrumentType.Three_X90
        SaverX_Com_Type_3XD15 = SaverX_InstrumentType.Three_D15
        SaverX_Com_Type_9X90 = SaverX_InstrumentType.Three_X90_500
    End Enum

    Public Enum SaverX_Setup_DataFormat
        Raw = 0
        Processed = 1
    End Enum
    Public Enum SaverX_Setup_DataRetentionModeFormat
        OFF = 0
        FillStop = 1                'Stop collecting when memory buffer is full
        Wrap = 2                    'Wrap buffer when full and keep collecting
        MaxOverwrite = 3            'The wrap-around pointer will always point at the oldest data and will also protect SaverII Setup Information
    End Enum
    Public Enum SaverX_Setup_StartMethod
        Immediate = 0
        PushButton = 1
        Delayed = 2
    End Enum
    Public Enum SaverX_Setup_PushButton
        EnableShutdownViaButton = 0
        DisableShutdownViaButton = 1
    End Enum
    ''' <summary>
    ''' Couplings 0 and 1 keep trigger levels as entered in Setup_ClassToArray, while 2 and 3 (the
    ''' voltage couplings) scale them by sensitivity / 1000. Setup_Validate sets a channel to 0 when
    ''' it belongs to neither dynamic group and raises 0 to 1 when it belongs to one.
    ''' </summary>
    Public Enum SaverX_Setup_Chan_InputCouplng
        OFF = 0
        ChargeAmp = 1
        AC = 2
        DC = 3
        ChannelOff = OFF
        Voltage_5V_AC = AC
        Voltage_5V_DC = DC
    End Enum
    ''' <summary>
    ''' Values are list positions, not frequencies: Hz_500 is 8. Setup_Validate_Filter and several
    ''' Setup_Validate branches cap the position at 8, and DecodeGateway writes these positions
    ''' directly as the plain numbers 4, 5, 7 and 8.
    ''' </summary>
    Public Enum SaverX_Setup_Chan_FilterFreq
        NONE = 0
        Hz_10 = 1                   'Used for data capture to the accumulator memory
        Hz_20 = 2                   'Used for data capture to the accumulator memory
        Hz_25 = 3                   'Used for data capture to the accumulator memory
        Hz_50 = 4
        Hz_100 = 5
        Hz_200 = 6
        Hz_250 = 7
        Hz_500 = 8                  'Will be automatically selected if the sample rates above 1000 Samples/Second
        Hz_1000 = 9                 'Will be automatically selected if the sample rates above 1000 Samples/Second
        Hz_2000 = 10                'Will be automatically selected if the sample rates above 2000 Samples/Second
        Hz_2500 = 11                'Will be automatically selected if the sample rates above 2500 Samples/Second
    End Enum
    ''' <summary>
    ''' Values equal the full-scale range in g except Volts_5, which is 0. Setup_Validate and
    ''' Setup_FS_Sens_Limits compare FullScaleRange against plain numbers such as 50, 100 and 200,
    ''' so these members must stay numerically equal to the ranges they name.
    ''' </summary>
    Public Enum SaverX_Setup_Chan_FullScale
        Volts_5 = 0                 'Will be automatically selected if Sensitivity (Page 0) = 0 Volts/EU
        G_5 = 5                     'Not available if Sensitivity Page 0 is not equal to 0 Volts/Eu
        G_10 = 10                   'Not available if Sensitivity Page 0 is not equal to 0 Volts/Eu
        G_20 = 20                   'Not available if Sensitivity Page 0 is not equal to 0 Volts/Eu
        G_50 = 50                   'Available for all Sensitivity selections for 200 Samples/Second and less
        G_100 = 100
        G_200 = 200
        G_500 = 500                 'This full scale will force the sample rate up to 1000 Samples/Second (Minimum)
    End Enum
    Public Enum SaverX_Setup_ExternalTrigger
        OFF = 0
        TrigIn = 1
        TrigOut = 2
        TrigInAndOut = 3
    End Enum
    Public Enum SaverX_Setup_AuxInterface
        OFF = 0
        GPS = 1
        CellPhone = 2
        GPSandCellPhone = 3
    End Enum
    Public Enum SaverX_Setup_InputTest
        Disable = 0
        Enable = 1
    End Enum
#End Region

#Region "SaverAT Enum"
    Public Enum SaverCellModeEnum
        Continuous = 1
        ConstantInterval = 2
        IncreasingInterval = 3
        ExponentialInterval = 4
    End Enum

    ''' <summary>
    ''' Five positions 0 to 4 with no explicit values; GetFilterIndex_AT maps 0 to 4 onto themselves
    ''' and anything else to 4, and Setup_Validate caps channel 0's filter at 4 for AT and AM units
    ''' before copying it to channels 1 and 2.
    ''' </summary>
    Public Enum SaverAT_Setup_FilterFreq
        Hz_50
        Hz_100
        Hz_250
        Hz_300
        AutoFilter
    End Enum

#End Region

    ''' <summary>
    ''' Shared setup state written by DefaultSetup, DecodeGateway, DecodeWakeUp and Setup_Validate
    ''' and read by the serializers. SetupChans is indexed 0 to 8 throughout, so it must hold at
    ''' least nine channels before any of those run; DefaultSetup provides exactly nine.
    ''' </summary>
    Public SetupGen As New Setup_General
    Public SetupChans As New Setup_Channels
    Public TripText As New Setup_TripText
    Public Gateways As New Setup_Gateways
    ''' <summary>
    ''' Set by SaverX_DLL mode 1 from DriverInfo: the revision with commas turned into dots, a dash,
    ''' then the driver date.
    ''' </summary>
    Public DriverRev As String
    ''' <summary>
    ''' Managed driver instance, started and stopped together with the native DLL in SaverX_DLL and
    ''' also used to list attached AT/AM units and to run the network and topic calls.
    ''' </summary>
    Public Sdll As New SaverAPI.SaverDLL     ' Happens to be setup for 3AT
    ''' <summary>
    ''' Device every _AT method works on; only SaverX_Unit_Connect assigns it, so those methods
    ''' throw NullReferenceException until a managed unit has been connected.
    ''' </summary>
    Public cSaver As SaverAPI.GalletroDevice

    ''' <summary>
    ''' Last list returned by Sdll.GetAttachedSavers; cSaver is the element picked from it by the
    ''' offset computed in SaverX_Unit_Connect.
    ''' </summary>
    Private devObjs() As SaverAPI.GalletroDevice

    ''' <summary>
    ''' Copied into SaverAPI cell, GPS and network configurations by the *_ClassToArray_AT helpers;
    ''' SetupTopics is kept in step with the topics registered on Sdll by SaverX_addTopic and the
    ''' two remove methods.
    ''' </summary>
    Public SetupCell As New Setup_General_Cell
    Public SetupTopics As New Setup_TransmitTopics
    Public SetupGPS As New Setup_General_GPS
    Public SetupNetwork As New SaverAPI.SaverNetworkConfiguration
    Public SetupMonitoredUnits As New Setup_MonitoredUnitsList

    ''' <summary>
    ''' Each Declare binds to the exported name given in Alias and returns a Boolean success flag;
    ''' callers here store it in an Integer, so True arrives as -1 and False as 0.
    ''' </summary>
    Public Declare Function StartSaverDll Lib "SAVERII.dll" Alias "_StartSaverDLL" (ByVal sAppPath As String) As Boolean
    Public Declare Function StopSaverDll Lib "SAVERII.dll" Alias "_StopSaverDLL" () As Boolean
    ''' <summary>
    ''' The wrappers call this twice: first with 0 to get the attached count and the id list in
    ''' pInstrumentsAttached, then with one of those ids to select that unit. Every caller sizes the
    ''' id array to 16 entries.
    ''' </summary>
    Public Declare Function SelectUSBInstrument Lib "SAVERII.dll" Alias "_SelectInstrument" (ByVal InstrumentSelect As Integer, ByRef NumberAttached As Integer,
                                    ByVal pInstrumentsAttached() As Integer) As Boolean
    Public Declare Function AbortAndResync Lib "SAVERII.dll" Alias "_AbortAndResync" () As Boolean
    Public Declare Function ResetControl Lib "SAVERII.dll" Alias "_ResetControl" (ByVal ResetCode As Byte) As Boolean
    Public Declare Function I2CAccess Lib "SAVERII.dll" Alias "_I2CAccess" (ByVal I2CControl As Byte, ByVal ByteCount As Byte,
                                                    ByVal ProtocolLSB As Byte, ByVal ProtocolMSB As Byte,
                                                    ByRef pI2CData As Byte, ByRef pReturnCount As Integer) As Boolean
    Public Declare Function SRAMAccess Lib "SAVERII.dll" Alias "_SRAMAccess" (ByVal FunctionCode As Byte, ByVal ByteCount As Integer,
                                                    ByVal AddressLoc As Integer, ByRef pSRAMData As Byte,
                                                    ByRef pReturnCount As Integer) As Boolean
    Public Declare Function BootMemoryAccess Lib "SAVERII.dll" Alias "_BootMemoryAccess" (ByVal FunctionCode As Byte, ByVal ByteCount As Integer,
                                                        ByVal AddressLoc As Integer, ByRef pBootData As Byte,
                                                        ByRef pReturnCount As Integer) As Boolean
    Public Declare Function RTCAccess Lib "SAVERII.dll" Alias "_RTCAccess" (ByVal FunctionCode As Byte, ByRef pDataAndTime As Byte) As Boolean
    ''' <summary>
    ''' SaverX_Com_FlashWrite8000 passes byFlashData(0) here by reference, with TransferCount equal
    ''' to the whole array length for the buffer write and 0 for the copy.
    ''' </summary>
    Public Declare Function FlashMemoryAccess Lib "SAVERII.dll" Alias "_FlashMemoryAccess" (ByVal FunctionCode As Byte, ByVal TransferCount As Integer,
                                                            ByVal AddressLoc As Integer, ByRef pFlashData As Byte,
                                                            ByRef pReturnCount As Integer) As Boolean
    Public Declare Function SystemControl Lib "SAVERII.dll" Alias "_SystemControl" (ByVal FunctionCode As Byte, ByVal Count As Integer,
                                                    ByVal AddressLoc As Integer, ByRef pDataIn As Byte,
                                                    ByRef pReturnCount As Integer) As Boolean
    Public Declare Function THAccess Lib "SAVERII.dll" Alias "_THAccess" (ByRef pTemperature As Single, ByRef pHumidity As Single) As Boolean
    ''' <summary>
    ''' Called by SaverX_Communications for Port_Open, after a unit has been chosen with
    ''' SelectUSBInstrument.
    ''' </summary>
    Public Declare Function InitiateComm Lib "SAVERII.dll" Alias "_InitiateComm" () As Boolean
    ''' <summary>
    ''' String outputs are marshalled as BSTRs; callers pre-size the buffers with spaces. Dates
    ''' returned ByRef pass as OLE Automation doubles (Date.ToOADate/FromOADate at the callers).
    ''' </summary>
    Public Declare Function StatusAndID Lib "SAVERII.dll" Alias "_StatusAndID" (ByRef pStillConnected As Boolean,
                                                    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)>
                                                    ByRef pInstrumentID As String,
                                                    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)>
                                                    ByRef pHardwareRev As String,
                                                    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)>
                                                    ByRef pFirmwareRev As String,
                                                    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)>
                                                    ByRef pBootCodeRev As String, ByRef pSaverTime As Double,
                                                    ByRef pBatteryDate As Double, ByVal pVBArray() As Integer) As Boolean
    ''' <summary>
    ''' SaverX_Com_GetCalInfo passes element 0 of a 248-entry array here, and the calibration date
    ''' arrives as an OLE Automation double.
    ''' </summary>
    Public Declare Function CalibrationInformation Lib "SAVERII.dll" Alias "_CalibrationInformation" (ByRef pCalDate As Double, ByRef pVBArray As Integer) As Boolean
    Public Declare Function EventMemoryPartition Lib "SAVERII.dll" Alias "_EventMemoryPartition" (ByVal SignalAllocation As Single, ByVal SizeOfAttachment As Integer,
                                                            ByVal pConfigData() As Byte, ByRef pMaxSignalEvents As Single,
                                                            ByRef pMaxTimerEvents As Single) As Boolean
    Public Declare Function PopupErrorControl Lib "SAVERII.dll" Alias "_PopupErrorControl" (ByVal PopUpMessageEnable As Integer) As Boolean
    ''' <summary>
    ''' Unlike UnitClock, the two times here are passed as Date values rather than OA doubles;
    ''' SaverX_Com_SetupSend hands in the first byte of the setup image and of the attachment, with
    ''' the attachment length.
    ''' </summary>
    Public Declare Function DataCollectionSetup Lib "SAVERII.dll" Alias "_DataCollectionSetup" (ByRef pConfigData As Byte, ByVal DelayedStarttime As Date,
                                                            ByVal SetSaverClock As Boolean, ByVal NewSaverTime As Date,
                                                            ByVal SizeOfAttachment As Integer,
                                                            ByRef pUserAttachment As Byte) As Boolean
    ''' <summary>
    ''' Receives the SaverX_Com_StartMode value from SaverX_Communications, selecting what the unit
    ''' does once the session ends.
    ''' </summary>
    Public Declare Function EndSession Lib "SAVERII.dll" Alias "_EndSession" (ByVal UnitControl As Integer) As Boolean
    Public Declare Function MemoryImage Lib "SAVERII.dll" Alias "_MemoryImage" (ByVal sFileName As String, ByVal ShowProgress As Boolean,
                                                    ByRef pUserCancelled As Boolean) As Boolean
    Public Declare Function EventData Lib "SAVERII.dll" Alias "_EventData" (ByVal sFileName As String, ByVal ShowProgress As Boolean,
                                                    ByRef pLostEvents As Integer, ByRef pUserCancelled As Boolean) As Boolean
    Public Declare Function FourierTransform Lib "SAVERII.dll" Alias "_FourierTransform" (ByVal WindowType As Integer, ByVal DataSize As Integer,
                                                        ByVal ComplexData As Boolean, ByRef pRealData As Single,
                                                        ByRef pImagData As Single) As Boolean
    ''' <summary>
    ''' SaverX_Com_ClockSet passes WriteClock True with the new time and SaverX_Com_ClockRead passes
    ''' False and reads the time back; both convert with ToOADate and FromOADate.
    ''' </summary>
    Public Declare Function UnitClock Lib "SAVERII.dll" Alias "_UnitClock" (ByVal WriteClock As Boolean, ByRef DateAndTime As Double) As Boolean
    ''' <summary>
    ''' The flag pair is chosen in SaverX_Com_Run_StartStop from the SaverX_Run value.
    ''' </summary>
    Public Declare Function StartStop Lib "SAVERII.dll" Alias "_StartStop" (ByVal StartDataCollection As Boolean, ByVal ClearEvents As Boolean) As Boolean
    Public Declare Function RetrieveUserAttachment Lib "SAVERII.dll" Alias "_RetrieveUserAttachment" (ByVal GetSize As Boolean, ByRef pSizeOfAttachment As Integer,
                                                                ByRef pBytesReturned As Integer,
                                                                ByVal pUserAttachment() As Byte) As Boolean
    Public Declare Function TestEccUpdateBlock Lib "SAVERII.dll" Alias "_TestEccUpdateBlock" (ByVal lAddress As Integer) As Boolean
    Public Declare Sub AnythingButMain Lib "SAVERII.dll" Alias "_AnythingButMain" (ByVal lParameter As Integer, ByVal BootFileName As String, ByVal FlashFileName As String)
    ''' <summary>
    ''' Used by SaverX_EventsPossible with the serialized setup image, the signal memory percentage,
    ''' the unit type and the memory size; the two estimated counts come back in the ByRef Singles.
    ''' </summary>
    Public Declare Function EstimateEventCounts Lib "SAVERII.dll" Alias "_EstimateEventCounts" (ByVal SignalAllocation As Single, ByVal SizeOfAttachment As Integer,
                                                            ByVal pConfigData() As Byte, ByRef pMaxSignalEvents As Single,
                                                            ByRef pMaxTimerEvents As Single, ByVal UnitType As Integer,
                                                            ByVal KBytesOfMemory As Integer) As Boolean
    ''' <summary>
    ''' The revision comes back as a BSTR into a pre-sized string and the date as an OA double,
    ''' which SaverX_DLL converts with FromOADate.
    ''' </summary>
    Public Declare Function DriverInfo Lib "SAVERII.dll" Alias "_DriverInfo" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)>
                                                    ByRef pDriverRev As String, ByRef pDriverDate As Double) As Boolean
    ''' <summary>
    ''' Both setup paths call it with ChangeSize True and the attachment bin size before estimating
    ''' or sending, and ignore CurrentSize.
    ''' </summary>
    Public Declare Function AllocationForUserUpdates Lib "SAVERII.dll" Alias "_AllocationForUserUpdates" (ByVal ChangeSize As Boolean, ByVal NewSize As Integer,
                                                                ByRef CurrentSize As Integer) As Boolean
    Public Declare Function ChangeUserAttachment Lib "SAVERII.dll" Alias "_ChangeUserAttachment" (ByVal SizeOfAttachment As Integer,
                                                            ByVal pUserAttachment() As Byte, ByRef pErrorCode As Integer) As Boolean
    ''' <summary>
    ''' The wrappers pass -1 (True as Short) to write sNewNumber and 0 to only read; psCurrentNumber
    ''' is a BSTR output that the wrappers pre-fill with 20 spaces.
    ''' </summary>
    Public Declare Function AssignCellPhoneNumber Lib "SAVERII.dll" Alias "_AssignCellPhoneNumber" (ByVal ChangeNumber As Short, ByVal sNewNumber As String,
                                                                <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)>
                                                                ByRef psCurrentNumber As String) As Boolean
    Public Declare Function OptionalHardware Lib "SAVERII.dll" Alias "_OptionalHardware" (ByRef pOptionsPresent As Integer) As Boolean
    Public Declare Function FormatFlashMemory Lib "SAVERII.dll" Alias "_FormatFlashMemory" (ByVal BadBlockSelect As Integer, ByVal UnitType As Integer,
                                                                ByVal BootFileName As String, ByVal FlashFileName As String) As Boolean
    Public Declare Function InstallFirmware Lib "SAVERII.dll" Alias "_InstallFirmware" (ByVal BootFileName As String, ByVal FlashFileName As String,
                                                            ByVal ChangeUnitID As Boolean, ByVal NewUnitID As String,
                                                            ByVal ChangeHardwareRev As Boolean, ByVal NewHardwareRev As String,
                                                            ByVal ChangeUnitType As Boolean, ByVal NewUnitType As Integer,
                                                            ByVal SetUnitClock As Boolean) As Boolean
    ''' <summary>
    ''' SaverX_Com_ReplaceBattery calls this with ChangeCalInfo False, so there only the battery
    ''' arguments carry real data; the current battery values return through the last three
    ''' parameters.
    ''' </summary>
    Public Declare Function InstallCalOrBatt Lib "SAVERII.dll" Alias "_InstallCalOrBatt" (ByVal ChangeCalInfo As Boolean, ByVal pNewCalInfo() As Integer,
                                                            ByVal NewCalDate As Date, ByVal ChangeBatteryInfo As Boolean,
                                                            ByVal NewBatteryID As String, ByVal NewBatteryDate As Date,
                                                            ByVal NewBatteryCapacity As Integer, ByRef CurrentBattDate As Double,
                                                            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)>
                                                            ByRef CurrentBattID As String, ByRef CurrentBattCapacity As Integer) As Boolean
    Public Declare Function UpdateFirmware Lib "SAVERII.dll" Alias "_UpdateFirmware" (ByVal ChangeFirmware As Boolean, ByVal FirmwareFileName As String,
                                                            ByRef pResultCode As Integer, ByRef pFileDate As Double,
                                                            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)>
                                                            ByRef pFileTitle As String,
                                                            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)>
                                                            ByRef pFirmwareRev As String,
                                                            <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.BStr)>
                                                            ByRef pBootCodeRev As String) As Boolean

    ''' <summary>
    ''' Maps a unit type code to its display name, battery full figure and channel count, all
    ''' returned ByRef. An unrecognised code shows a message box and falls back to the 3X90 figures,
    ''' so callers always receive usable numbers; for example code 3 yields "SAVER 9X30", 30 and 9
    ''' channels.
    ''' </summary>
    Public Sub InstrumentTypeDetails(ByVal ID As Integer, ByRef BatFull As Single, ByRef IName As String, ByRef MaxChan As Integer)
        Select Case ID
            Case SaverX_InstrumentType.Three_X365
                IName = "SAVER 3X365"
                BatFull = 365
                MaxChan = 3
            Case SaverX_InstrumentType.Nine_X30
                IName = "SAVER 9X30"
                BatFull = 30
                MaxChan = 9
                ' ------------------------------------------------------------------ 
            Case SaverX_InstrumentType.Three_X90
                IName = "SAVER 3X90"
                BatFull = 90
                MaxChan = 3
                ' ------------------------------------------------------------------ 
            Case SaverX_InstrumentType.Three_D15
                IName = "SAVER 3D15"
                BatFull = 15
                MaxChan = 3
                ' ------------------------------------------------------------------ 
            Case SaverX_InstrumentType.Three_X90_500
                IName = "SAVER 3X90 - 500G"
                BatFull = 90
                MaxChan = 3
                ' ------------------------------------------------------------------ 
            Case SaverX_InstrumentType.Three_M30
                IName = "SAVER 3M 30"
                BatFull = 30
                MaxChan = 3
                ' ------------------------------------------------------------------ 
            Case SaverX_InstrumentType.Three_M30plus
                IName = "SAVER 3M 30 plus"
                BatFull = 30
                MaxChan = 3
            ' TP3-USB is the only type here reporting 16 channels; every other listed type reports
            ' 3 or 9.
            Case SaverX_InstrumentType.TP3_USB
                IName = "TP3-USB"
                BatFull = 30
                MaxChan = 16
            Case SaverX_InstrumentType.Three_AT
                IName = "SAVER AT"
                BatFull = 30
                MaxChan = 3
            Case SaverX_InstrumentType.Three_AM
                IName = "SAVER AM"
                BatFull = 30
                MaxChan = 3
            ' The fallback keeps callers going with 3X90 figures after telling the user the code
            ' was not recognised.
            Case Else
                MsgBox("Unknow Instrument Type: " & ID, vbInformation)
                IName = "SAVER 3X90"
                BatFull = 90
                MaxChan = 3
        End Select
    End Sub

    ''' <summary>
    ''' Starts or stops both drivers together. Mode 1 starts the native DLL and Sdll from
    ''' SetupGen.DLLpath, optionally switches the DLL's error popups on, and fills DriverRev; mode 0
    ''' stops both. The return value is the last native call made, so in mode 1 it reports
    ''' DriverInfo rather than StartSaverDll, and any other Mode does nothing and returns 0.
    ''' </summary>
    Public Function SaverX_DLL(ByVal Mode As Integer, ByVal PopUps As Integer) As Integer
        Dim Results As Integer
        Dim sw As SaverAPI.ErrorInformation
        ' DriverInfo returns a BSTR through this string, which is pre-filled with 12 spaces like
        ' the other string outputs of the DLL in this class.
        Dim sDriverRev As String = Space(12)
        Dim dDriverDate As Double
        Dim PopupResults As Integer

        Select Case Mode
            Case 1    'Start Saver DLL and set Popup
                Results = StartSaverDll(SetupGen.DLLpath)           'Start Saver Control
                ' The SaverAPI status in sw is not checked, so a failed managed start does not
                ' change the value this method returns.
                sw = Sdll.Start(SetupGen.DLLpath, True, False, Nothing) ' ;; This is used for the DLL of GATE use only
                ' PopUps is tested as a Boolean, so any nonzero value enables popups; the call's
                ' result lands in PopupResults and is not used further.
                If PopUps Then PopupResults = PopupErrorControl(1)      'Turn Error popups to YES 
                Results = DriverInfo(sDriverRev, dDriverDate)
                ' Example: a revision such as "2,05" becomes "2.05 - " followed by the driver date
                ' in the current culture's short date format.
                DriverRev = sDriverRev.Replace(",", ".") & " - " & Date.FromOADate(dDriverDate).ToShortDateString
            Case 0    'Stop Saver DLL
                Results = StopSaverDll()
                ' Any exception from the managed stop is swallowed so the native stop result is
                ' still returned.
                Try
                    sw = Sdll.Stop()
                Catch ex As Exception

                End Try
        End Select
        SaverX_DLL = Results
    End Function

    ''' <summary>
    ''' Counts attached native units: the count arrives in ICount and the ids go into a local
    ''' 16-slot array that is then discarded. An exception, such as the DLL not being found, is
    ''' shown in a message box and the method returns 0.
    ''' </summary>
    Public Function SaverX_Unit_GetCount(ByRef ICount As Integer) As Integer
        Dim Results As Integer
        Dim RESULTS_SILENT As Integer = 0
        Dim InstrumentArray() As Integer              'Array to store the Instruments attached

        ReDim InstrumentArray(15)
        Try
            Results = SelectUSBInstrument(RESULTS_SILENT, ICount, InstrumentArray)
        Catch
            MsgBox(Err.Description)
        End Try
        SaverX_Unit_GetCount = Results
    End Function

    ''' <summary>
    ''' Re-reads the id list, then selects the unit at position UnitNdx with its id. UnitNdx must be
    ''' below the returned count; there is no Try here, so an index past 15 raises
    ''' IndexOutOfRangeException to the caller. The result is that of the selecting call.
    ''' </summary>
    Public Function SaverX_Unit_Select(ByVal UnitNdx As Integer) As Integer
        Dim ICount As Integer
        Dim Results As Integer
        Dim RESULTS_SILENT As Integer = 0
        Dim InstrumentArray() As Integer              'Array to store the Instruments attached

        ReDim InstrumentArray(15)
        Results = SelectUSBInstrument(RESULTS_SILENT, ICount, InstrumentArray)
        Results = SelectUSBInstrument(InstrumentArray(UnitNdx), ICount, InstrumentArray) 'Rev 1.72
        SaverX_Unit_Select = Results
    End Function


    ''' <summary>
    ''' Port_Open (-1) opens communication with InitiateComm; any other value, including the close
    ''' modes 0 to 3, ends the session with EndSession(Mode).
    ''' </summary>
    Public Function SaverX_Communications(ByVal Mode As Integer) As Integer
        Dim Results As Integer

        Select Case Mode
            Case SaverX_Com_StartMode.Port_Open
                Results = InitiateComm()
            Case Else
                Results = EndSession(Mode)
        End Select
        SaverX_Communications = Results
    End Function

    ''' <summary>
    ''' ByRef IDate is not changed: ToOADate yields a temporary, so the DLL receives a copy of the
    ''' date as an OA double.
    ''' </summary>
    Public Function SaverX_Com_ClockSet(ByRef IDate As Date) As Integer
        Dim Results As Integer

        Results = UnitClock(True, IDate.ToOADate)
        SaverX_Com_ClockSet = Results
    End Function
    ''' <summary>
    ''' Reads the unit clock as an OA double and converts it to Date; if the read fails D stays 0,
    ''' which FromOADate turns into the OA epoch.
    ''' </summary>
    Public Function SaverX_Com_ClockRead(ByRef IDate As Date) As Integer
        Dim Results As Integer

        Dim D As Double
        Results = UnitClock(False, D)
        IDate = Date.FromOADate(D)
        SaverX_Com_ClockRead = Results
    End Function
    ''' <summary>
    ''' Appends a NUL so the DLL gets a terminated number; -1 selects writing. sCurrNum is a
    ''' 20-space buffer for the number the unit reports back, which this method discards.
    ''' </summary>
    Public Function SaverX_Com_CellPhoneSet(ByVal CellNumber As String) As Integer
        Dim Results As Integer
        Dim Ncell As String = CellNumber & ChrW(0)
        Dim sCurrNum As String = Space(20)

        Results = AssignCellPhoneNumber(-1, Ncell, sCurrNum)
        SaverX_Com_CellPhoneSet = Results
    End Function
    ''' <summary>
    ''' Reads only: ChangeNumber 0 leaves the unit's number unchanged and Ncell is a NUL-terminated
    ''' placeholder. CellNumber receives the returned buffer as it stands, with no trimming.
    ''' </summary>
    Public Function SaverX_Com_CellPhoneRead(ByRef CellNumber As String) As Integer
        Dim Results As Integer
        Dim Ncell As String = Space(40) & ChrW(0)  'Following Press Release
        Dim sCurrNum As String = Space(20)

        Results = AssignCellPhoneNumber(0, Ncell, sCurrNum)
        CellNumber = sCurrNum
        SaverX_Com_CellPhoneRead = Results
    End Function

    ''' <summary>
    ''' HardwareList must have at least one element; the DLL writes the option flags starting at
    ''' HardwareList(0).
    ''' </summary>
    Public Function SaverX_Com_OptionalHardware(ByRef HardwareList() As Integer) As Integer
        Dim Results As Integer

        Results = OptionalHardware(HardwareList(0))
        SaverX_Com_OptionalHardware = Results
    End Function

    ''' <summary>
    ''' Only the first option word is tested, and any nonzero value means a pressure option is
    ''' present. The call's result is ignored, so a failed call leaves ListHW(0) at 0 and the answer
    ''' False.
    ''' </summary>
    Public Function SaverX_Com_HasPressure() As Boolean
        Dim Results As Boolean
        Dim ListHW(8) As Integer

        SaverX_Com_OptionalHardware(ListHW)
        If ListHW(0) Then Results = True Else Results = False
        SaverX_Com_HasPressure = Results
    End Function

    ''' <summary>
    ''' Serializes the current setup, fills in defaults, sets the attachment bin size, then asks the
    ''' DLL how many signal and timer events fit when MemPctSig percent of memory goes to signal
    ''' mode. EventsS and EventsT receive the estimates, and the return value is that of the
    ''' estimate call alone.
    ''' </summary>
    Public Function SaverX_EventsPossible(ByVal MemPctSig As Single, ByVal SizeOfAttachment As Integer, ByVal AttachBinSize As Integer, ByRef EventsS As Single,
                                            ByRef EventsT As Single, ByRef InstrumentType As Integer, ByRef MemK As Integer) As Integer
        Dim Results As Integer
        Dim ConfigData(0) As Byte
        Dim AttachSize As Integer

        ' ConfigData starts as a one-byte array; Setup_ClassToArray redimensions it to the full
        ' setup image.
        Setup_ClassToArray(ConfigData)
        ' Zero means unknown: memory size defaults to &H20000 and unit type to 3X90, and both
        ' defaults are written back to the caller through ByRef.
        If MemK = 0 Then MemK = &H20000
        If InstrumentType = 0 Then InstrumentType = SaverX_InstrumentType.Three_X90
        ' The allocation result is overwritten by the next call, so only the estimate decides the
        ' returned value.
        Results = AllocationForUserUpdates(True, AttachBinSize, AttachSize)
        Results = EstimateEventCounts(MemPctSig, SizeOfAttachment, ConfigData, EventsS, EventsT, InstrumentType, MemK)
        SaverX_EventsPossible = Results
    End Function

    ''' <summary>
    ''' Loads a firmware file into the unit and returns the DLL's result code rather than its
    ''' Boolean. The three 20-space strings are pre-sized BSTR outputs whose contents are discarded,
    ''' as is the file date.
    ''' </summary>
    Public Function SaverX_UpdateFirmware(ByVal Fname As String) As Integer   'Open Issue 
        Dim Results As Integer
        Dim iCode As Integer = 0
        Dim sFwRev As String = Space(20)
        Dim sBootRev As String = Space(20)
        Dim sTitle As String = Space(20)
        Dim dDate As Double

        Results = UpdateFirmware(True, Fname, iCode, dDate, sFwRev, sBootRev, sTitle)
        SaverX_UpdateFirmware = iCode
    End Function

    ''' <summary>
    ''' Writes the current setup to the selected native unit: serialize, set the attachment bin
    ''' size, then DataCollectionSetup with the delayed start time, the attachment bytes and their
    ''' length. The return value is DataCollectionSetup's result; the allocation result is
    ''' overwritten.
    ''' </summary>
    Public Function SaverX_Com_SetupSend(ByVal StartDate As Date, ByRef Attachment As Byte, ByVal AttachmentLen As Integer, ByVal AttachBinSize As Integer) As Integer      '
        Dim Results As Integer
        Dim ConfigData(0) As Byte
        Dim StartSaver As Date
        Dim AttachSize As Integer

        Setup_ClassToArray(ConfigData)
        Results = AllocationForUserUpdates(True, AttachBinSize, AttachSize)
        ' The current UTC time goes in as NewSaverTime, while SetSaverClock is passed as False.
        StartSaver = Date.UtcNow 'Set Saver Time to Windows Time, Defect UA-4788
        ' ConfigData(0) and Attachment are passed ByRef, giving the DLL the first byte of each
        ' buffer; AttachmentLen is passed as SizeOfAttachment.
        Results = DataCollectionSetup(ConfigData(0), StartDate, False, StartSaver, AttachmentLen, Attachment) 'Attachment input must be XML bytes from Gateway Engine     
        SaverX_Com_SetupSend = Results
    End Function

    ''' <summary>
    ''' Returns 0 when RetrieveUserAttachment throws, since the exception is swallowed and Results
    ''' keeps its initial value. ByteBin is passed as the caller allocated it; this method does not
    ''' size it.
    ''' </summary>
    Public Function SaverX_Com_GetAttachment(ByVal GetSizeMode As Boolean, ByRef bytesLen As Integer, ByRef bytesReturned As Integer, ByRef ByteBin() As Byte) As Integer
        Dim Results As Integer
        Try
            Results = RetrieveUserAttachment(GetSizeMode, bytesLen, bytesReturned, ByteBin)
        Catch ex As Exception

        End Try
        SaverX_Com_GetAttachment = Results
    End Function

    ''' <summary>
    ''' Replaces the attachment on the unit. A nonzero ErrCode produces a message, code 1 meaning
    ''' the data is larger than the storage bin, and the DLL's Boolean is returned either way.
    ''' </summary>
    Public Function SaverX_Com_UpdateAttachment(ByRef bytesLen As Integer, ByRef Bytes() As Byte) As Integer
        Dim Results As Integer
        Dim ErrCode As Integer
        Dim Msg As String
        Results = ChangeUserAttachment(bytesLen, Bytes, ErrCode)
        If Not ErrCode = 0 Then
            Select Case ErrCode
                Case 1
                    Msg = "Unable to update Attachment: Larger than Storage Bin"
                Case Else
                    Msg = "Unable to update Attachment: Undetermined Instrument Error " & ErrCode
            End Select
            MsgBox(Msg, vbInformation)
        End If
        SaverX_Com_UpdateAttachment = Results
    End Function

    ''' <summary>
    ''' Downloads event data into FName with a progress display. Returns whether the user cancelled,
    ''' not whether the download succeeded; the DLL result and the lost event count are discarded.
    ''' </summary>
    Public Function SaverX_Com_GetData(ByVal FName As String) As Boolean
        Dim LostEvents(1) As Integer
        Dim UserCanceled As Boolean
        Dim Results As Integer

        Results = EventData(FName, True, LostEvents(0), UserCanceled)
        SaverX_Com_GetData = UserCanceled
    End Function

    ''' <summary>
    ''' RunOpts(0) is the start flag and RunOpts(1) the clear flag. A RunCmd outside the three
    ''' members leaves both False, which is the same call as RunStop.
    ''' </summary>
    Public Function SaverX_Com_Run_StartStop(ByVal RunCmd As SaverX_Run) As Integer
        Dim Results As Integer
        Dim RunOpts(1) As Boolean

        Select Case RunCmd
            Case SaverX_Run.RunStop
                RunOpts(0) = False
                RunOpts(1) = False
            Case SaverX_Run.RunStart
                RunOpts(0) = True
                RunOpts(1) = True
            Case SaverX_Run.RunContinue
                RunOpts(0) = True
                RunOpts(1) = False
        End Select
        Results = StartStop(RunOpts(0), RunOpts(1))
        SaverX_Com_Run_StartStop = Results
    End Function

    ''' <summary>
    ''' Passes straight through to MemoryImage; Cancled reports back whether the user cancelled the
    ''' image transfer.
    ''' </summary>
    Public Function SaverX_Com_GetMemoryImage(ByVal FName As String, ByVal ShowProgress As Boolean, ByRef Cancled As Boolean) As Integer
        Dim Results As Integer

        Results = MemoryImage(FName, ShowProgress, Cancled)
        SaverX_Com_GetMemoryImage = Results
    End Function
    ''' <summary>
    ''' CalInfo is reallocated to 248 entries (0 to 247) before the call, discarding whatever the
    ''' caller passed; the DLL fills it from CalInfo(0) and the date arrives as an OA double.
    ''' </summary>
    Public Function SaverX_Com_GetCalInfo(ByRef CalDate As Date, ByRef CalInfo() As Integer) As Integer
        Dim Results As Integer

        ReDim CalInfo(247)
        Dim D As Double
        Results = CalibrationInformation(D, CalInfo(0))
        CalDate = Date.FromOADate(D)
        SaverX_Com_GetCalInfo = Results
    End Function
    ''' <summary>
    ''' Records a battery change without touching calibration (bNewCal False), so BlankN and dCal
    ''' only fill the parameter slots. NewBatLevel 100 names the battery "Hi Capacity" and anything
    ''' else "Alkaline", and the same number is sent as the capacity; the current battery values the
    ''' DLL returns are discarded.
    ''' </summary>
    Public Function SaverX_Com_ReplaceBattery(ByVal NewBatLevel As Integer) As Integer
        Dim Results As Integer
        Dim BlankN() As Integer

        Dim bNewCal As Boolean = False
        Dim dCal As Date = Date.UtcNow    'Arbitrary
        ReDim BlankN(247)
        Dim bNewBat As Boolean = True
        Dim dBat As Date = Date.UtcNow
        Dim sName As String
        If NewBatLevel = 100 Then sName = "Hi Capacity" Else sName = "Alkaline"
        ' Pads the name to 16 characters: "Alkaline" (8 characters) gets 8 spaces and "Hi
        ' Capacity" (11) gets 5.
        sName = sName & Space(16 - sName.Length)
        Dim NewBatCap As Integer = NewBatLevel  ' Alkaline = 30, Lithium = 50(Not Exist), 3rd Party = 100
        Dim CBattDate As Double = Date.UtcNow.ToOADate
        Dim CBatID As String = Space(16)
        Dim CBattLevel As Integer = 0

        Results = InstallCalOrBatt(bNewCal, BlankN, dCal, bNewBat, sName, dBat, NewBatCap, CBattDate, CBatID, CBattLevel)
        SaverX_Com_ReplaceBattery = Results
    End Function

    ''' <summary>
    ''' Passes the first element of each caller buffer by reference together with DataLength, the
    ''' window type and the complex flag; the result is the DLL's Boolean.
    ''' </summary>
    Public Function SaverX_FFT(ByVal WindowType As Integer, ByVal DataLength As Integer, ByVal Complex As Boolean, ByRef Real As Single, ByRef Imag As Single) As Integer
        Dim Results As Integer

        Results = FourierTransform(WindowType, DataLength, Complex, Real, Imag)
        SaverX_FFT = Results
    End Function
    ''' <summary>
    ''' Serializes SetupGen and SetupChans into the byte image SAVERII.dll receives: 31 header
    ''' values in SaverX_Type_Setup order, 17 values for the spare area, then one 16-value block per
    ''' channel, padded with zero blocks up to nine channels. BinaryWriter writes each value at the
    ''' size of its declared type in little-endian order, and ConfigData is reallocated to exactly
    ''' the number of bytes written.
    ''' </summary>
    Private Sub Setup_ClassToArray(ByRef ConfigData() As Byte)
        Dim ThisChan As Setup_ChannelDetail
        Dim ms As New System.IO.MemoryStream()
        Dim Cnt, Cnt2, bytei As Integer
        Dim HiRange, LoRange, Spare, SpareChanSS As Single
        Dim ItimerMem As Single

        Dim bw As New System.IO.BinaryWriter(ms)
        Spare = 0
        ms.Seek(0, System.IO.SeekOrigin.Begin)
        bw.Write(SetupGen.DataFormat)           '1 = Processed
        bw.Write(SetupGen.StartMethod)          '0=Immediate
        bw.Write(SetupGen.PushButton)           '0=Enable Shutdown via PushButton
        '          Signal Mode Specific    --- Memory Protection
        bw.Write(SetupGen.SigMemoryProtection)      '3=Max and Overwrite
        bw.Write(SetupGen.SigSampleRate)
        bw.Write(SetupGen.SigMaxEventCnt)
        bw.Write(SetupGen.SigSamplePreCount)
        bw.Write(SetupGen.SigSamplePostCount)
        ' Two zero spares occupy the Spare1 and Spare2 positions so the following fields keep
        ' their offsets.
        bw.Write(Spare)
        bw.Write(Spare)
        ' When the wakeup interval is 0 the timer memory protection written is 0 (off) whatever
        ' SetupGen holds; the stored setting itself is left unchanged.
        If SetupGen.TimerModeWakeupInterval = 0 Then ItimerMem = 0 Else ItimerMem = SetupGen.TimerMemoryProtection
        bw.Write(ItimerMem)
        bw.Write(SetupGen.TimerSampleRate)
        bw.Write(SetupGen.TimerMaxEventCnt)
        bw.Write(SetupGen.TimerModeWakeupInterval)
        bw.Write(SetupGen.TimerSampleCount)
        '          SignalModeTrigger
        bw.Write(SetupGen.SigTrigSamplCnt)
        bw.Write(SetupGen.SigTempRH)
        '          TimerModeGeneral
        bw.Write(SetupGen.TimerTempRH)
        bw.Write(SetupGen.TimerTempAlarm)
        bw.Write(SetupGen.TimerTempAlarmHi)
        bw.Write(SetupGen.TimerTempAlarmLo)
        bw.Write(SetupGen.TimerTempAlarmCnt)
        bw.Write(SetupGen.TimerRHAlarm)
        bw.Write(SetupGen.TimerRHAlarmHi)
        bw.Write(SetupGen.TimerRHAlarmLo)
        bw.Write(SetupGen.TimerRHAlarmCnt)
        '         SystemControl
        bw.Write(SetupGen.AuxDevices)
        bw.Write(SetupGen.ExternalTrigger)
        bw.Write(SetupGen.TestInput)
        bw.Write(SetupGen.SettlingTime)
        bw.Write(SetupGen.LED_HeartBeat)
        'Pressure
        bw.Write(SetupGen.TimerPressureAlarm)
        ' The four pressure-alarm values (flag, high, low, count) take the first four of the 17
        ' slots that SaverX_Type_Setup declares as Spare3, and the 13 spares after them fill the
        ' rest, keeping the channel blocks at the same offset.
        bw.Write(SetupGen.TimerPressureAlarmHi)
        bw.Write(SetupGen.TimerPressureAlarmLo)
        bw.Write(SetupGen.TimerPressureAlarmCnt)
        'End Pressure
        'Unused
        For Cnt = 0 To 12
            bw.Write(Spare)
        Next
        'MAXChan setup
        For Cnt = 0 To SetupChans.Count - 1
            ' One 16-value block per channel in SaverX_Type_ChannelSetup order; the count comes
            ' from the collection, so more than nine channels would produce more than nine blocks.
            ThisChan = New Setup_ChannelDetail
            ThisChan = SetupChans.Item(CInt(Cnt))

            bw.Write(ThisChan.InputCoupling)
            SpareChanSS = ThisChan.FullScaleRange
            ' Full scale is capped at 205 in the image only, and the channel object keeps its
            ' value; for example 500 is written as 205.
            If SpareChanSS > 205 Then SpareChanSS = 205
            bw.Write(SpareChanSS)           '0-5
            bw.Write(ThisChan.FilterFreq_FourPole)
            bw.Write(ThisChan.InputSensitivity)
            bw.Write(ThisChan.IncludeInSignalModeDynamicGroup)
            bw.Write(ThisChan.IncludeInSignalModeStaticGroup)
            bw.Write(ThisChan.IncludeInSignalModeTriggerGroup)
            '           This underwent a change
            Select Case ThisChan.InputCoupling
                ' Couplings 0 and 1 write the trigger levels unchanged, while voltage couplings 2
                ' and 3 convert them with sensitivity / 1000; for example a trigger of 500 with
                ' sensitivity 10 is written as 5.
                Case 0, 1
                    HiRange = ThisChan.SignalModeTriggerHigh
                    LoRange = ThisChan.SignalModeTriggerLow
                Case 2, 3
                    HiRange = ThisChan.SignalModeTriggerHigh * ThisChan.InputSensitivity / 1000
                    LoRange = ThisChan.SignalModeTriggerLow * ThisChan.InputSensitivity / 1000
            End Select

            bw.Write(HiRange)
            bw.Write(LoRange)
            '
            bw.Write(ThisChan.IncludeInTimerModeDynamicGroup)
            bw.Write(ThisChan.IncludeInTimerModeStaticGroup)
            bw.Write(ThisChan.IncludeInAlarmGroup)
            bw.Write(ThisChan.AlarmHighThreshold)
            bw.Write(ThisChan.AlarmLowThreshold)
            bw.Write(ThisChan.Reserved1)
            bw.Write(ThisChan.Reserved2)
        Next
        ThisChan = Nothing
        ' Pads missing channels with 16 zero values each, so a collection of three channels still
        ' yields nine blocks; with nine or more channels this loop does not run.
        For Cnt = SetupChans.Count To 8
            For Cnt2 = 0 To 15
                bw.Write(Spare)
            Next
        Next
        ' The stream length is narrowed to Integer, the array is sized to exactly that many bytes,
        ' and it is filled by reading back from the start of the stream.
        bytei = ms.Length
        ReDim ConfigData(bytei - 1)
        ms.Seek(0, System.IO.SeekOrigin.Begin)
        ms.Read(ConfigData, 0, bytei)
        ms.Close()
    End Sub

    ''' <summary>
    ''' Chooses SetupGen.TimerModeWakeupInterval, and for older units may adjust
    ''' SigMemoryPrecentage, so that the timer events the unit can hold span Gateways.TripLength
    ''' days. 3M units get fixed values; AT/AM units divide the trip length by the device's maximum
    ''' timer events; other units use the DLL estimate, then widen the signal memory share when the
    ''' chosen interval overshoots the trip by more than 10 percent. MemK and TargetInstrument may
    ''' be rewritten by SaverX_EventsPossible when they are 0.
    ''' </summary>
    Public Sub DecodeWakeUp(ByRef TargetInstrument As Integer, ByRef MemK As Integer, ByVal AttachBinSize As Integer)     'Run the process to find wakeup interval
        Dim EventPossibles() As Single
        Dim Results, NewWakeUpInt, I0 As Integer
        Dim IntSeconds As Long
        Dim EventSeconds As Int64

        Select Case TargetInstrument
            Case SaverX_InstrumentType.Three_M30plus, SaverX_InstrumentType.Three_M30
                ' 3M units take a fixed 600-second interval and 99 percent signal memory with no
                ' memory estimate.
                SetupGen.TimerModeWakeupInterval = 10 * 60
                SetupGen.SigMemoryPrecentage = 99
            Case SaverX_InstrumentType.Three_AT, SaverX_InstrumentType.Three_AM
                SetupGen.TimerModeWakeupInterval = 10 * 60
                SetupGen.SigMemoryPrecentage = 100
                ReDim EventPossibles(1)
                ' Reads the maximum signal and timer event counts from cSaver, so an AT/AM unit
                ' must be connected; the Single elements go to Integer ByRef parameters and are
                ' copied back after the call. The 600 set just above is always replaced by the
                ' computed interval.
                Results = SaverX_EventsPossible_AT(EventPossibles(0), EventPossibles(1))
                '   *********** METHODOLOGY: Seconds of Recording appropriate timerSample Interval.
                'Desired Seconds of recording to allow given Saver AT event storage
                IntSeconds = Gateways.TripLength * 3600 * 24    'Rev 1.72 
                Try '   *********** Calc a wakeup time for the interval available for the memory.
                    ' The trip length in days times 86400 gives seconds, so a 30-day trip is
                    ' 2,592,000 s, and dividing by the timer event count gives seconds per event.
                    ' If the device reports 0 timer events the division yields infinity and the
                    ' conversion to Int64 throws, which the Catch turns into the 300-second floor;
                    ' smaller results are raised to 300 as well.
                    EventSeconds = System.Math.Round((IntSeconds / EventPossibles(1)), 0)
                    If EventSeconds < (5 * 60) Then
                        EventSeconds = 5 * 60 'Once further along, Put in code to account for low/med gates
                    End If
                Catch
                    EventSeconds = (5 * 60)
                End Try
                ' Rounds up to a whole minute below one hour and to a whole hour above, since
                ' adding 0.49 before rounding lifts any fraction above about a hundredth to the
                ' next unit. Example: 648 s is 10.8 min, 10.8 + 0.49 rounds to 11, giving 660 s;
                ' 4000 s is 1.11 h, giving 7200 s.
                Select Case EventSeconds
                    Case 0 To 59
                        SetupGen.TimerModeWakeupInterval = EventSeconds
                    Case 60 To 3599
                        SetupGen.TimerModeWakeupInterval = System.Math.Round((EventSeconds / 60) + 0.49, 0) * 60
                    Case Is >= 3600
                        SetupGen.TimerModeWakeupInterval = System.Math.Round((EventSeconds / 3600) + 0.49, 0) * 3600
                End Select
            Case Else
                ReDim EventPossibles(1)
                ' Older units: the DLL estimate uses the current signal memory percentage and a
                ' fixed &H40000 attachment size, updating MemK and TargetInstrument when they were
                ' 0.
                Results = SaverX_EventsPossible(SetupGen.SigMemoryPrecentage, &H40000, AttachBinSize, EventPossibles(0), EventPossibles(1), TargetInstrument, MemK)
                ' Trip seconds as in the AT branch: days times 86400, so a 10-day trip is 864,000
                ' s.
                IntSeconds = Gateways.TripLength * 3600 * 24 'Desired Seconds of recording to allow given Saver X event storage
                Try
                    EventSeconds = System.Math.Round((IntSeconds / EventPossibles(1)), 0)
                    If EventSeconds < (5 * 60) Then EventSeconds = 5 * 60 'Once further along, Put in code to account for low/med gates
                Catch
                    EventSeconds = (5 * 60)
                End Try
                Select Case EventSeconds
                    Case 0 To 59
                        SetupGen.TimerModeWakeupInterval = EventSeconds
                    Case 60 To 3599
                        SetupGen.TimerModeWakeupInterval = System.Math.Round((EventSeconds / 60) + 0.49, 0) * 60
                    Case Is >= 3600
                        SetupGen.TimerModeWakeupInterval = System.Math.Round((EventSeconds / 3600) + 0.49, 0) * 3600
                End Select
                '************* Check and make certain that data can actually be collected.
                IntSeconds = IntSeconds * 1.1
                ' The trip seconds are first raised by 10 percent as slack (864,000 s becomes
                ' 950,400 s), then compared with the seconds the timer memory would cover.
                ' Example: 600 s times 2000 events is 1,200,000 s, above 950,400, so the loop
                ' below runs.
                NewWakeUpInt = SetupGen.TimerModeWakeupInterval * EventPossibles(1)
                If NewWakeUpInt > IntSeconds Then
                    ' Steps the signal memory percentage from its current rounded value up to 100,
                    ' re-estimating the timer event count each time; the first step whose coverage
                    ' falls below the limit stores I0 - 1 and stops. If no step qualifies the
                    ' percentage stays as it was.
                    For I0 = System.Math.Round(SetupGen.SigMemoryPrecentage, 0) To 100
                        Results = SaverX_EventsPossible(I0, &H40000, AttachBinSize, EventPossibles(0), EventPossibles(1), TargetInstrument, MemK)
                        NewWakeUpInt = SetupGen.TimerModeWakeupInterval * EventPossibles(1)
                        If NewWakeUpInt < IntSeconds Then
                            SetupGen.SigMemoryPrecentage = I0 - 1
                            Exit For
                        End If
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Turns the profile in Gateways.GatewayInUse into concrete setup values: 1 drop, 2 shock, 3
    ''' vibration, 4 drop with vibration timer captures, 5 shock with vibration timer captures. Each
    ''' profile sets sample rates, capture lengths and all nine channels, then calls DecodeWakeUp;
    ''' any other profile keeps only the common defaults and skips the wake-up calculation. AT/AM
    ''' units finally get one extra post-trigger sample.
    ''' </summary>
    Public Sub DecodeGateway(ByRef TargetInstrument As Integer, ByRef MemK As Integer, ByVal AttachBinSize As Integer)      'Take the Entered values, default all other values 
        ' Part One - Set Normal Values for Certain Settings
        'Default Setup for TimerModeAlarms All zero (off), counts=1
        SetupGen.PushButton = 0             '0=Enable Shutdown via PushButton
        ' Common defaults for every profile: memory protection 3 in both modes and temperature/RH
        ' mode 2; some profiles below override these for particular units.
        SetupGen.SigMemoryProtection = 3      '3=Max and Overwrite
        SetupGen.SigTempRH = 2
        SetupGen.TimerMemoryProtection = 3    '3=Max and Overwrite
        SetupGen.TimerTempRH = 2
        Select Case Gateways.GatewayInUse
            Case 1            'Drop/Pallet including multi puck drop to floor
                ' TFS is fixed at 100 for this profile; the drop height only chooses the
                ' pre-trigger time.
                Dim TFS As Integer = 100 'Comes From the dropheight set in Gateways.DropHTRng
                Dim SPreTrig As Single
                '
                '-6 Steps for Dual Pallet Conditions
                Dim I0, Grav, SampleRate As Integer
                ' Pre-trigger time in seconds by drop height index; an index outside 0 to 2 leaves
                ' SPreTrig at 0 and therefore no pre-trigger samples.
                Select Case Gateways.DropHtRng
                    Case 0
                        SPreTrig = 0.79
                    Case 1
                        SPreTrig = 1.11
                    Case 2
                        SPreTrig = 1.3
                End Select
                SetupGen.SigMemoryPrecentage = 99
                SetupGen.SigSampleRate = 2500         '
                SetupGen.SigSamplePostCount = 250
                ' Pre-trigger samples are SPreTrig times 2500; index 1 gives 1.11 × 2500 = 2775
                ' samples ahead of the 250 post-trigger samples.
                SetupGen.SigSamplePreCount = SPreTrig * SetupGen.SigSampleRate
                SetupGen.TimerSampleRate = 2500
                SetupGen.TimerSampleCount = 50          'Minimum of 50
                SetupGen.TimerTempAlarm = 0
                SetupGen.TimerRHAlarm = 0
                ' Writes all nine channel objects, so SetupChans must hold at least nine; channels
                ' 0 to 2 (Grav 1) trigger and record in signal mode, and channels 3 to 8 are left
                ' out of every group.
                For I0 = 0 To 8
                    SetupChans.Item(I0).FullScaleRange = TFS
                    SetupChans.Item(I0).FilterFreq_FourPole = 8     '500Hz and 1000 Hz have the same results, but 1000 has more antialias filtering
                    SetupChans.Item(I0).SignalModeTriggerHigh = 5
                    SetupChans.Item(I0).SignalModeTriggerLow = -5
                    SetupChans.Item(I0).AlarmHighThreshold = 100
                    SetupChans.Item(I0).AlarmLowThreshold = -100
                    If I0 <= 2 Then Grav = 1 Else Grav = 0
                    SetupChans.Item(I0).IncludeInSignalModeTriggerGroup = Grav
                    SetupChans.Item(I0).IncludeInSignalModeDynamicGroup = Grav
                    SetupChans.Item(I0).IncludeInSignalModeStaticGroup = 0
                    SetupChans.Item(I0).IncludeInTimerModeDynamicGroup = 0     'Changed from 2.0 g of 1.1 to all draped or delivered to MOP 6/21/13
                    SetupChans.Item(I0).IncludeInTimerModeStaticGroup = 0
                Next
                DecodeWakeUp(TargetInstrument, MemK, AttachBinSize)
            Case 2            ''Shock
                'ONLY IF A 3M30 or 3M30+ are used does this shift to 3 10*G memory control
                Select Case TargetInstrument
                    ' 3M units force the range index to 5 (100 g) and clamp the record time index
                    ' to 1 to 4, so 0 becomes 1 and anything above 3 becomes 4. Timer memory
                    ' switches to fill-and-stop, and the plain 3M30 also has temperature/RH and
                    ' timer memory switched off.
                    Case SaverX_InstrumentType.Three_M30plus, SaverX_InstrumentType.Three_M30
                        Gateways.ShockRng = 5
                        If Gateways.ShockRecordTime = 0 Then Gateways.ShockRecordTime = 1
                        If Gateways.ShockRecordTime > 3 Then Gateways.ShockRecordTime = 4
                        SetupGen.TimerMemoryProtection = 1        '1=Fill and Stop
                        If TargetInstrument = SaverX_InstrumentType.Three_M30 Then
                            SetupGen.SigTempRH = 0                'Off
                            SetupGen.TimerMemoryProtection = 0    '0=Off
                            SetupGen.TimerTempRH = 0              '0=Off
                        End If
                    ' AT/AM units apply the same record time clamp and fill-and-stop timer memory
                    ' but keep the chosen range.
                    Case SaverX_InstrumentType.Three_AT, SaverX_InstrumentType.Three_AM
                        If Gateways.ShockRecordTime = 0 Then Gateways.ShockRecordTime = 1
                        If Gateways.ShockRecordTime > 3 Then Gateways.ShockRecordTime = 4
                        SetupGen.TimerMemoryProtection = 1
                End Select

                Dim TFS As Integer  'Comes From the shock range set in Gateways.ShockRng
                Dim IFilter, ISampleRate As Integer
                Dim SPreTrig As Single
                ' Range index 1 to 6 maps to 5, 10, 20, 50, 100 or 200 g; an index outside that
                ' leaves TFS at 0, so every level derived from it below becomes 0.
                Select Case Gateways.ShockRng
                    Case 1
                        TFS = 5
                    Case 2
                        TFS = 10
                    Case 3
                        TFS = 20
                    Case 4
                        TFS = 50
                    Case 5
                        TFS = 100
                    Case 6
                        TFS = 200
                End Select
                ' The record time index picks the signal sample rate and filter position, from
                ' 5000 samples/s with filter 8 at index 0 down to 100 samples/s with filter 4 at
                ' index 5; the capture length itself stays at 100 pre- and 399 post-trigger
                ' samples.
                Select Case Gateways.ShockRecordTime
                    Case 0
                        SPreTrig = 100
                        ISampleRate = 5000
                        IFilter = 8
                    Case 1
                        SPreTrig = 200
                        ISampleRate = 2500
                        IFilter = 8
                    Case 2
                        SPreTrig = 500
                        ISampleRate = 1000
                        IFilter = 8
                    Case 3
                        SPreTrig = 1000
                        ISampleRate = 500
                        IFilter = 7
                    Case 4
                        SPreTrig = 2000
                        ISampleRate = 250
                        IFilter = 5
                    Case 5
                        SPreTrig = 5000
                        ISampleRate = 100
                        IFilter = 4
                End Select

                SetupGen.SigMemoryPrecentage = 99
                SetupGen.SigSampleRate = ISampleRate         '
                SetupGen.SigSamplePostCount = 399
                SetupGen.SigSamplePreCount = 100
                SetupGen.TimerSampleRate = 500
                SetupGen.TimerSampleCount = 50          'Minimum of 50
                SetupGen.TimerTempAlarm = 0
                SetupGen.TimerRHAlarm = 0
                SetupGen.TimerPressureAlarm = 0
                Dim I0 As Integer
                For I0 = 0 To 8
                    Dim Grav As Integer
                    SetupChans.Item(I0).FullScaleRange = TFS
                    SetupChans.Item(I0).FilterFreq_FourPole = IFilter     '500Hz and 1000 Hz have the same results, but 1000 has more antialias filtering
                    ' Trigger at ±5 percent and alarm at ±50 percent of full scale; with TFS 20
                    ' that is ±1 g and ±10 g.
                    SetupChans.Item(I0).SignalModeTriggerHigh = TFS * 0.05  '5% of Full Scale
                    SetupChans.Item(I0).SignalModeTriggerLow = TFS * -0.05
                    SetupChans.Item(I0).AlarmHighThreshold = TFS * 0.5      '50% of Full Scale
                    SetupChans.Item(I0).AlarmLowThreshold = TFS * -0.5
                    If I0 <= 2 Then Grav = 1 Else Grav = 0
                    SetupChans.Item(I0).IncludeInSignalModeTriggerGroup = Grav
                    SetupChans.Item(I0).IncludeInSignalModeDynamicGroup = Grav
                    SetupChans.Item(I0).IncludeInSignalModeStaticGroup = 0
                    SetupChans.Item(I0).IncludeInTimerModeDynamicGroup = 0
                    SetupChans.Item(I0).IncludeInTimerModeStaticGroup = 0
                Next
                DecodeWakeUp(TargetInstrument, MemK, AttachBinSize)
            Case 3           'Vibration 
                Dim TFS As Integer = 20
                Dim IFilter, ISampleRate, ITimeLines As Integer
                ' 3M, AT and AM units use a 100 g range instead of 20. 3M units also cap the line
                ' index at 2 (1024 lines), matching the 1024-sample limit Setup_Validate keeps for
                ' them, and switch timer memory to fill-and-stop, the plain 3M30 turning timer
                ' memory and temperature/RH off.
                Select Case TargetInstrument
                    Case SaverX_InstrumentType.Three_M30plus, SaverX_InstrumentType.Three_M30
                        TFS = 100
                        If Gateways.VibFreqLines > 2 Then Gateways.VibFreqLines = 2
                        SetupGen.TimerMemoryProtection = 1        '1=Fill and Stop
                        If TargetInstrument = SaverX_InstrumentType.Three_M30 Then
                            SetupGen.SigTempRH = 0                'Off
                            SetupGen.TimerMemoryProtection = 0    '0=Off
                            SetupGen.TimerTempRH = 0              '0=Off
                        End If
                    Case SaverX_InstrumentType.Three_AT, SaverX_InstrumentType.Three_AM
                        TFS = 100
                        SetupGen.TimerMemoryProtection = 1    '1=Fill and Stop
                End Select
                ' The frequency range index picks the sample rate and filter position together; an
                ' index outside 0 to 3 leaves both at 0.
                Select Case Gateways.VibFreqRng
                    Case 0
                        ISampleRate = 100
                        IFilter = 4
                    Case 1
                        ISampleRate = 200
                        IFilter = 5
                    Case 2
                        ISampleRate = 500
                        IFilter = 7
                    Case 3
                        ISampleRate = 1000
                        IFilter = 8
                End Select

                ' Line index 0 to 3 gives 256, 512, 1024 or 2048 samples per capture.
                Select Case Gateways.VibFreqLines
                    Case 0
                        ITimeLines = 256
                    Case 1
                        ITimeLines = 512
                    Case 2
                        ITimeLines = 1024
                    Case 3
                        ITimeLines = 2048
                End Select
                SetupGen.SigMemoryPrecentage = 50           'Used to be 99
                SetupGen.SigSampleRate = ISampleRate          '
                ' The capture is split around the trigger with pre = lines / 2 and post = lines /
                ' 2 - 1, so 1024 lines give 512 and 511, one sample short of the line count, while
                ' timer captures take the full line count.
                SetupGen.SigSamplePostCount = ITimeLines * 0.5 - 1
                SetupGen.SigSamplePreCount = ITimeLines * 0.5
                SetupGen.TimerSampleRate = ISampleRate
                SetupGen.TimerSampleCount = ITimeLines          'Minimum of 50
                SetupGen.TimerTempAlarm = 0
                SetupGen.TimerRHAlarm = 0
                SetupGen.TimerPressureAlarm = 0
                Dim I0 As Integer
                For I0 = 0 To 8
                    SetupChans.Item(I0).FullScaleRange = TFS
                    SetupChans.Item(I0).FilterFreq_FourPole = IFilter     '500Hz and 1000 Hz have the same results, but 1000 has more antialias filtering
                    SetupChans.Item(I0).SignalModeTriggerHigh = 0.5
                    SetupChans.Item(I0).SignalModeTriggerLow = -0.5
                    SetupChans.Item(I0).AlarmHighThreshold = 5
                    SetupChans.Item(I0).AlarmLowThreshold = -5
                    Dim Grav As Integer
                    Dim Timer As Integer
                    If I0 <= 2 Then
                        Grav = 1 : Timer = 1
                    Else
                        Grav = 0 : Timer = 0
                    End If
                    ' 3M units keep every channel out of the timer dynamic group, channels 0 to 2
                    ' included.
                    If TargetInstrument = SaverX_InstrumentType.Three_M30plus Or TargetInstrument = SaverX_InstrumentType.Three_M30 Then Timer = 0
                    SetupChans.Item(I0).IncludeInSignalModeTriggerGroup = Grav
                    SetupChans.Item(I0).IncludeInSignalModeDynamicGroup = Grav
                    SetupChans.Item(I0).IncludeInSignalModeStaticGroup = 0
                    SetupChans.Item(I0).IncludeInTimerModeDynamicGroup = Timer
                    SetupChans.Item(I0).IncludeInTimerModeStaticGroup = 0
                Next
                DecodeWakeUp(TargetInstrument, MemK, AttachBinSize)
            ' Signal mode is set up as in the drop profile at 2500 samples/s with a fixed 100 g
            ' range, while timer captures use the vibration rate, filter and line count, with
            ' channels 0 to 2 in both dynamic groups.
            Case 4           'Drop/Pallet including multi puck drop to floor
                Dim TFS, SampleRate, TimeLines As Integer
                Dim IFilter, ITimeLines As Integer
                Dim SPreTrig As Single
                ' Starts at 1, so an unlisted drop height index still gives 1 × 2500 = 2500
                ' pre-trigger samples, unlike profile 1 where it gives 0.
                SPreTrig = 1            'Comes From the dropheight set in Gateways.DropHTRng
                Select Case Gateways.DropHtRng
                    Case 0
                        SPreTrig = 0.79
                    Case 1
                        SPreTrig = 1.11
                    Case 2
                        SPreTrig = 1.3
                End Select
                TFS = 100
                Select Case Gateways.VibFreqRng     'Comes from Vibration Rng
                    Case 0
                        SampleRate = 100
                        IFilter = 4
                    Case 1
                        SampleRate = 200
                        IFilter = 5
                    Case 2
                        SampleRate = 500
                        IFilter = 7
                    Case 3
                        SampleRate = 1000
                        IFilter = 8
                End Select
                Select Case Gateways.VibFreqLines   'Comes from Vibration Lines
                    Case 0
                        TimeLines = 256
                    Case 1
                        TimeLines = 512
                    Case 2
                        TimeLines = 1024
                    Case 3
                        TimeLines = 2048
                End Select
                SetupGen.SigMemoryPrecentage = 50
                SetupGen.SigSampleRate = 2500           '
                SetupGen.SigSamplePostCount = 250     'SigSampleRate
                SetupGen.SigSamplePreCount = SPreTrig * SetupGen.SigSampleRate
                SetupGen.TimerSampleRate = SampleRate
                SetupGen.TimerSampleCount = TimeLines   'Minimum of 50
                SetupGen.TimerTempAlarm = 0
                SetupGen.TimerRHAlarm = 0
                Dim I0 As Integer
                For I0 = 0 To 8
                    SetupChans.Item(I0).FullScaleRange = TFS
                    SetupChans.Item(I0).FilterFreq_FourPole = IFilter     '500Hz and 1000 Hz have the same results, but 1000 has more antialias filtering
                    SetupChans.Item(I0).SignalModeTriggerHigh = 5
                    SetupChans.Item(I0).SignalModeTriggerLow = -5
                    SetupChans.Item(I0).AlarmHighThreshold = 100
                    SetupChans.Item(I0).AlarmLowThreshold = -100
                    Dim Grav As Integer
                    If I0 <= 2 Then Grav = 1 Else Grav = 0
                    SetupChans.Item(I0).IncludeInSignalModeTriggerGroup = Grav
                    SetupChans.Item(I0).IncludeInSignalModeDynamicGroup = Grav
                    SetupChans.Item(I0).IncludeInSignalModeStaticGroup = 0
                    SetupChans.Item(I0).IncludeInTimerModeDynamicGroup = Grav
                    SetupChans.Item(I0).IncludeInTimerModeStaticGroup = 0
                Next
                DecodeWakeUp(TargetInstrument, MemK, AttachBinSize)
            ' Signal mode records shock at the record-time sample rate with 100 pre- and 399
            ' post-trigger samples, while timer captures follow the vibration rate and line count.
            ' The channel filter comes from the vibration frequency range, and trigger and alarm
            ' levels are fixed at ±5 and ±100 whatever range is chosen.
            Case 5            'Shock
                Dim TFS, ITimeLines, IFilter, TimeLines, MSample As Integer
                Dim ISampleRate As Integer

                Select Case Gateways.ShockRng
                    Case 1
                        TFS = 5
                    Case 2
                        TFS = 10
                    Case 3
                        TFS = 20
                    Case 4
                        TFS = 50
                    Case 5
                        TFS = 100
                    Case 6
                        TFS = 200
                End Select
                Select Case Gateways.ShockRecordTime
                    Case 0
                        MSample = 5000
                    Case 1
                        MSample = 2500
                    Case 2
                        MSample = 1000
                    Case 3
                        MSample = 500
                    Case 4
                        MSample = 250
                    Case 5
                        MSample = 100
                End Select
                Select Case Gateways.VibFreqRng     'Comes from Vibration Rng
                    Case 0
                        ISampleRate = 100
                        IFilter = 4
                    Case 1
                        ISampleRate = 200
                        IFilter = 5
                    Case 2
                        ISampleRate = 500
                        IFilter = 7
                    Case 3
                        ISampleRate = 1000
                        IFilter = 8
                End Select
                Select Case Gateways.VibFreqLines   'Comes from Vibration Lines
                    Case 0
                        TimeLines = 256
                    Case 1
                        TimeLines = 512
                    Case 2
                        TimeLines = 1024
                    Case 3
                        TimeLines = 2048
                End Select
                SetupGen.SigMemoryPrecentage = 50
                SetupGen.SigSampleRate = MSample
                SetupGen.SigSamplePostCount = 399
                SetupGen.SigSamplePreCount = 100
                SetupGen.TimerSampleRate = ISampleRate
                SetupGen.TimerSampleCount = TimeLines
                SetupGen.TimerTempAlarm = 0
                SetupGen.TimerRHAlarm = 0
                Dim I0 As Integer
                For I0 = 0 To 8
                    SetupChans.Item(I0).FullScaleRange = TFS
                    SetupChans.Item(I0).FilterFreq_FourPole = IFilter
                    SetupChans.Item(I0).SignalModeTriggerHigh = 5
                    SetupChans.Item(I0).SignalModeTriggerLow = -5
                    SetupChans.Item(I0).AlarmHighThreshold = 100
                    SetupChans.Item(I0).AlarmLowThreshold = -100
                    Dim Grav As Integer
                    If I0 <= 2 Then Grav = 1 Else Grav = 0
                    SetupChans.Item(I0).IncludeInSignalModeTriggerGroup = Grav
                    SetupChans.Item(I0).IncludeInSignalModeDynamicGroup = Grav
                    SetupChans.Item(I0).IncludeInSignalModeStaticGroup = 0
                    SetupChans.Item(I0).IncludeInTimerModeDynamicGroup = Grav
                    SetupChans.Item(I0).IncludeInTimerModeStaticGroup = 0
                Next
                DecodeWakeUp(TargetInstrument, MemK, AttachBinSize)
            Case Else
        End Select
        ' AT/AM units store one post-trigger sample more than the profile set, so the shock
        ' profile's 399 becomes 400.
        Select Case TargetInstrument
            Case SaverX_InstrumentType.Three_AM, SaverX_InstrumentType.Three_AT
                SetupGen.SigSamplePostCount += 1
        End Select
    End Sub
    Private Sub DecodeGateway_3M(ByRef InstrumentType As Integer, ByRef MemK As Integer, ByVal AttachBinSize As Integer)     'Special for any 3M30 or 3M30+, 9X30 will be factored later to make all the same

    End Sub

#Region "Setup Object"
    ''' <summary>
    ''' Restores the baseline setup: every SetupGen field this class serializes gets a starting
    ''' value, SetupChans is rebuilt with nine channels, and the trip text and gateway objects reset
    ''' themselves. Called from New, so every instance starts with a complete nine-channel setup.
    ''' </summary>
    Public Sub DefaultSetup()
        SetupGen.DataFormat = 1
        SetupGen.StartMethod = 0
        SetupGen.PushButton = 0
        SetupGen.AuxDevices = 0
        SetupGen.ExternalTrigger = 0
        SetupGen.TestInput = 0
        SetupGen.SettlingTime = 60
        SetupGen.SigMemoryProtection = 3
        SetupGen.SigSampleRate = 500
        SetupGen.SigSamplePostCount = 511
        SetupGen.SigSamplePreCount = 512
        SetupGen.SigTrigSamplCnt = 2
        SetupGen.SigTempRH = 2
        SetupGen.SigMemoryPrecentage = 80
        SetupGen.TimerMemoryProtection = 3
        SetupGen.TimerSampleRate = 500
        SetupGen.TimerSampleCount = 1024
        SetupGen.TimerModeWakeupInterval = 600
        SetupGen.TimerTempRH = 2
        SetupGen.TimerTempAlarm = 0
        SetupGen.TimerTempAlarmCnt = 1
        SetupGen.TimerTempAlarmHi = 37.78
        SetupGen.TimerTempAlarmLo = 0
        SetupGen.TimerRHAlarm = 0
        SetupGen.TimerRHAlarmCnt = 1
        SetupGen.TimerRHAlarmHi = 97
        SetupGen.TimerRHAlarmLo = 10
        'Pressure
        SetupGen.TimerPressureAlarm = 0
        SetupGen.TimerPressureAlarmCnt = 1
        SetupGen.TimerPressureAlarmHi = 390
        SetupGen.TimerPressureAlarmLo = 100
        'Tilt 'Simply a copy for now.
        SetupGen.TimerTiltAlarm = 0
        SetupGen.TimerTiltAlarmCnt = 1
        SetupGen.TimerTiltAlarmHi = 0
        SetupGen.TimerTiltAlarmLo = 0
        'Gateway 
        SetupGen.TX_Events = False
        SetupGen.TX_IncludeData = False

        ' -1 is nonzero, so Setup_ClassToArray_AT enables the heartbeat LED; the DLL image
        ' receives the value as written.
        SetupGen.LED_HeartBeat = -1
        SetupGen.LED_LowBattery = True
        SetupGen.LED_Network = True
        SetupGen.LED_SignalEvent = True
        SetupGen.LED_TimerEvent = True
        ' Clear followed by Insert at positions 0 to 8 keeps each channel's list index equal to
        ' its ChannelID, which every loop over SetupChans(0..8) depends on.
        SetupChans.Clear()
        Dim I0 As Integer
        For I0 = 0 To 8
            Dim Chan0 As New Setup_ChannelDetail
            Chan0.ChannelID = I0
            Chan0.Description = "Channel " & (I0 + 1).ToString
            Chan0.InputCoupling = SaverX_Setup_Chan_InputCouplng.ChargeAmp
            Chan0.FullScaleRange = 20
            Chan0.FilterFreq_FourPole = SaverX_Setup_Chan_FilterFreq.Hz_250
            Chan0.IncludeInSignalModeDynamicGroup = 1
            Chan0.IncludeInSignalModeStaticGroup = 0
            Chan0.IncludeInTimerModeDynamicGroup = 1
            Chan0.IncludeInTimerModeStaticGroup = 0
            Chan0.IncludeInSignalModeTriggerGroup = 1
            Chan0.SignalModeTriggerHigh = 1
            Chan0.SignalModeTriggerLow = -1
            ' Any nonzero value counts as included; for channel 0 this turns the shock alert LED
            ' on in Setup_ClassToArray_AT.
            Chan0.IncludeInAlarmGroup = -1
            Chan0.AlarmHighThreshold = 5
            Chan0.AlarmLowThreshold = -5
            Chan0.InputSensitivity = 0
            ' Channels 3 to 8 leave the dynamic and static groups and get sensitivity 3, the value
            ' Setup_Validate also enforces for the 9X30's extra channels.
            If I0 > 2 Then
                Chan0.IncludeInSignalModeDynamicGroup = 0
                Chan0.IncludeInSignalModeStaticGroup = 0
                Chan0.IncludeInTimerModeDynamicGroup = 0
                Chan0.IncludeInTimerModeStaticGroup = 0
                Chan0.InputSensitivity = 3
            End If
            SetupChans.Insert(I0, Chan0)
        Next
        TripText.DefaultText()
        Gateways.DefaultValues()
    End Sub

    '*** Boundary Enforcement Logic
    '***	Memory Protect shall never be 3 for 3M30 or 3M30+ instruments
    '*	Sample Rates must be reset if they are different than 250, 500, 1000, 2000, 2500, 5000
    '*	SigSamplePreCount and SigSamplePostGount cannot exceed 1023 for 3M instruments
    '*	SigTrigSamplCnt must equal 1 for all 3M instruments, 2 for 3x instruments
    '*	Timer Memory protection must be for 3M instruments, Interval shall be one of these values (0,60,120,300,600,1800,3600)
    '*	Sensitivity must be either 0(pass) or 3(pass) for the three M instruments
    '*		No customlimits nor Full Scale higher than 200
    '*	INX 4x Full Scale cannot exceed 30G
    '
    Public Function Setup_Validate(ByRef InstrumentType As Integer) As Boolean      'Rev 1.72
        ' Clamps SetupGen and SetupChans in place to the limits of one unit type, in an order
        ' where later blocks build on earlier ones. Returns True when a correction marked through
        ' HoldVar was made; many clamps (settling time, alarm bounds and counts, temperature/RH
        ' modes, SigTrigSamplCnt, the AT/AM wake-up interval, channel coupling) are applied
        ' silently without setting it. SetupChans must hold nine channels.
        Dim Cnt As Integer
        Dim HoldVar As Boolean = False
        '
        '*************************** FIX COMMON THINGS ACROSS THE INSTRUMENTS
        '
        If SetupGen.SettlingTime < 5 Then       'Settling Time must be min of 5 seconds
            SetupGen.SettlingTime = 5
        End If
        ' Settling time ends between 5 and 600 seconds, and the data format is then forced to
        ' processed (1).
        If SetupGen.SettlingTime > 600 Then       'Settling Time must be max of 10 minutes
            SetupGen.SettlingTime = 600
        End If
        SetupGen.DataFormat = 1
        ' Temperature limits are held within -40 to 60, humidity within 0 to 100 and pressure
        ' within 10 to 1100. Each bound is clamped on its own, so a pair is not reordered when Lo
        ' ends above Hi.
        If SetupGen.TimerTempAlarmHi > 60 Then
            SetupGen.TimerTempAlarmHi = 60
        End If
        If SetupGen.TimerTempAlarmHi < -40 Then
            SetupGen.TimerTempAlarmHi = -40
        End If
        If SetupGen.TimerTempAlarmLo > 60 Then
            SetupGen.TimerTempAlarmLo = 60
        End If
        If SetupGen.TimerTempAlarmLo < -40 Then
            SetupGen.TimerTempAlarmLo = -40
        End If
        If SetupGen.TimerRHAlarmHi > 100 Then
            SetupGen.TimerRHAlarmHi = 100
        End If
        If SetupGen.TimerRHAlarmHi < 0 Then
            SetupGen.TimerRHAlarmHi = 0
        End If
        If SetupGen.TimerRHAlarmLo > 100 Then
            SetupGen.TimerRHAlarmLo = 100
        End If
        If SetupGen.TimerRHAlarmLo < 0 Then
            SetupGen.TimerRHAlarmLo = 0
        End If
        If SetupGen.TimerPressureAlarmHi > 1100 Then
            SetupGen.TimerPressureAlarmHi = 1100
        End If
        If SetupGen.TimerPressureAlarmHi < 10 Then
            SetupGen.TimerPressureAlarmHi = 10
        End If
        If SetupGen.TimerPressureAlarmLo > 1100 Then
            SetupGen.TimerPressureAlarmLo = 1100
        End If
        If SetupGen.TimerPressureAlarmLo < 10 Then
            SetupGen.TimerPressureAlarmLo = 10
        End If
        ' Alarm counts are forced to 1 whatever was set before.
        SetupGen.TimerTempAlarmCnt = 1
        SetupGen.TimerRHAlarmCnt = 1
        SetupGen.TimerPressureAlarmCnt = 1
        ' Pressure alarms survive only on AT and 3M30+ units: the empty Three_AT and Three_M30plus
        ' cases leave the flag alone, while AM and every other type turn it off.
        Select Case InstrumentType
            Case SaverX_InstrumentType.Three_AT     'Correct the Test Control Word if we are going to turn off the Pressure Input
            Case SaverX_InstrumentType.Three_AM
                SetupGen.TimerPressureAlarm = 0
            Case SaverX_InstrumentType.Three_M30plus
            Case Else
                SetupGen.TimerPressureAlarm = 0
        End Select

        ' Runs before the per-type block below: timer protection 0 becomes 3 here on every type
        ' but the 3M30, and the block then moves 3 to 1 on a 3M30+ or to 2 on AT/AM. Example: an
        ' AT with 0 ends at 2 with HoldVar set.
        If Not InstrumentType = SaverX_InstrumentType.Three_M30 Then    'Timer memory protect cannot be turned off except on the 3M instruments
            If SetupGen.TimerMemoryProtection = 0 Then SetupGen.TimerMemoryProtection = 3
        End If
        ' Temperature/RH recording mode is forced to 2 in both modes on every type, replacing the
        ' 0 that DecodeGateway writes for the 3M30.
        SetupGen.SigTempRH = 2
        SetupGen.TimerTempRH = 2
        '      *************************************** Pickup the Individual Differences *****************************************
        Select Case InstrumentType
            ' 3M30+ keeps signal protection 3 and timer protection 1; the plain 3M30 below keeps
            ' signal protection 3 with timer protection 0.
            Case SaverX_InstrumentType.Three_M30plus
                If SetupGen.SigMemoryProtection <> 3 Then       'Signal mode memory protection cannot be turned off except on the 3M instruments
                    SetupGen.SigMemoryProtection = 3
                    HoldVar = True
                End If
                If SetupGen.TimerMemoryProtection <> 1 Then     'Timer mem protect must be set to fill and stop on 3M instruments Rev 1.72
                    SetupGen.TimerMemoryProtection = 1
                    HoldVar = True
                End If
            Case SaverX_InstrumentType.Three_M30
                If SetupGen.SigMemoryProtection <> 3 Then       'Signal mode memory protection cannot be turned off except on the 3M instruments
                    SetupGen.SigMemoryProtection = 3
                    HoldVar = True
                End If
                If SetupGen.TimerMemoryProtection <> 0 Then
                    SetupGen.TimerMemoryProtection = 0
                    HoldVar = True
                End If
            Case SaverX_InstrumentType.Three_AT, SaverX_InstrumentType.Three_AM
                If SetupGen.TimerMemoryProtection = 3 Then
                    SetupGen.TimerMemoryProtection = 2     '3AT only uses Wrap Mode and uses Memory partition that allots all available events. Protect/stop append to event quantity. No sense in that.
                    HoldVar = True
                End If
        End Select
        '
        '      *************************************** Pickup the Individual Differences *****************************************
        '
        Select Case InstrumentType
            Case SaverX_InstrumentType.Nine_X30
            Case SaverX_InstrumentType.Three_M30plus, SaverX_InstrumentType.Three_M30
                ' 3M signal rates are held between 100 and 2500 samples/s and 250 becomes 200; the
                ' timer rate is set to 100 without marking a change. The 9X30 case above has no
                ' rate checks.
                If SetupGen.SigSampleRate < 100 Then
                    SetupGen.SigSampleRate = 100
                    HoldVar = True
                End If
                If SetupGen.SigSampleRate > 2500 Then
                    SetupGen.SigSampleRate = 2500
                    HoldVar = True
                End If
                If SetupGen.SigSampleRate = 250 Then    'Customer request to get rid of the 250
                    SetupGen.SigSampleRate = 200
                    HoldVar = True
                End If
                SetupGen.TimerSampleRate = 100         '
            Case Else
                ' AT/AM signal rates are held between 500 and 3000 with the timer rate set to 500;
                ' the remaining types only cap both rates at 5000.
                If InstrumentType = SaverX_InstrumentType.Three_AT Or InstrumentType = SaverX_InstrumentType.Three_AM Then
                    If SetupGen.SigSampleRate < 500 Then
                        SetupGen.SigSampleRate = 500
                        HoldVar = True
                    End If
                    If SetupGen.SigSampleRate > 3000 Then
                        SetupGen.SigSampleRate = 3000
                        HoldVar = True
                    End If
                    SetupGen.TimerSampleRate = 500
                Else
                    If SetupGen.SigSampleRate > 5000 Then
                        SetupGen.SigSampleRate = 5000
                        HoldVar = True
                    End If
                    If SetupGen.TimerSampleRate > 5000 Then
                        SetupGen.TimerSampleRate = 5000
                        HoldVar = True
                    End If
                End If
        End Select
        Select Case InstrumentType
            Case SaverX_InstrumentType.Three_M30plus, SaverX_InstrumentType.Three_M30              'Make certain that the data lines dont exceed 1024
                ' When pre plus post exceeds the limit both are scaled by their share of the
                ' total. Example: 800 and 800 give PreDiv 0.5, so pre becomes 512 and post 1023 -
                ' 512 = 511, a total of 1023.
                If SetupGen.SigSamplePreCount + SetupGen.SigSamplePostCount > 1024 Then        'Assures that only 1024 data slots are stored in FRAM
                    Dim PreDiv As Single
                    PreDiv = SetupGen.SigSamplePreCount / (SetupGen.SigSamplePreCount + SetupGen.SigSamplePostCount)
                    SetupGen.SigSamplePreCount = 1024 * PreDiv
                    SetupGen.SigSamplePostCount = 1023 - SetupGen.SigSamplePreCount
                    HoldVar = True
                End If
                If SetupGen.TimerSampleCount > 1024 Then
                    SetupGen.TimerSampleCount = 1024
                    HoldVar = True
                End If
            ' Same proportional split with a 3000 limit, but Fix truncates pre and post takes the
            ' remainder, so the total equals the limit: 2000 and 2000 become 1500 and 1500.
            Case SaverX_InstrumentType.Three_AM, SaverX_InstrumentType.Three_AT             'Make certain that the data lines dont exceed 3000
                Dim MaxLength As Integer = 3000
                If SetupGen.SigSamplePreCount + SetupGen.SigSamplePostCount > MaxLength Then
                    Dim PreDiv As Single
                    PreDiv = SetupGen.SigSamplePreCount / (SetupGen.SigSamplePreCount + SetupGen.SigSamplePostCount)
                    SetupGen.SigSamplePreCount = Fix(MaxLength * PreDiv)
                    SetupGen.SigSamplePostCount = MaxLength - SetupGen.SigSamplePreCount
                    HoldVar = True
                End If
                If SetupGen.TimerSampleCount > MaxLength Then
                    SetupGen.TimerSampleCount = MaxLength
                    HoldVar = True
                End If
            Case Else
                ' Other types use &H4000 as the limit and set post to &H3FFF minus pre, leaving
                ' the total one below the limit as in the 3M case.
                If SetupGen.SigSamplePreCount + SetupGen.SigSamplePostCount > &H4000 Then ' 16384
                    Dim PreDiv As Single
                    PreDiv = SetupGen.SigSamplePreCount / (SetupGen.SigSamplePreCount + SetupGen.SigSamplePostCount)
                    SetupGen.SigSamplePreCount = &H4000 * PreDiv
                    SetupGen.SigSamplePostCount = &H3FFF - SetupGen.SigSamplePreCount
                    HoldVar = True
                End If
                If SetupGen.TimerSampleCount > &H4000 Then
                    SetupGen.TimerSampleCount = &H4000
                    HoldVar = True
                End If
        End Select
        Select Case InstrumentType
            ' 3M30+ only replaces a non-positive interval with 600 seconds.
            Case SaverX_InstrumentType.Three_M30plus       'Timer Interval for 3M30 can be from 1 to 65535
                If SetupGen.TimerModeWakeupInterval <= 0 Then
                    SetupGen.TimerModeWakeupInterval = 10 * 60
                    HoldVar = True
                End If
            ' AT/AM intervals must be 60, 120, 300, 600, 1800 or 3600 seconds; anything else, such
            ' as 660 from DecodeWakeUp's rounding, silently becomes 600.
            Case SaverX_InstrumentType.Three_AT, SaverX_InstrumentType.Three_AM    'Timer Interval has to be one of the listed minute steps
                Select Case SetupGen.TimerModeWakeupInterval
                    Case 1 * 60, 2 * 60, 5 * 60, 10 * 60, 30 * 60, 60 * 60
                    Case Else
                        SetupGen.TimerModeWakeupInterval = 10 * 60
                End Select
            Case Else   'Should be in minutes through hours
        End Select
        Select Case InstrumentType
            ' Only the 9X30 keeps an external trigger, held within 0 to 3; every other type has it
            ' cleared.
            Case SaverX_InstrumentType.Nine_X30
                If SetupGen.ExternalTrigger < 0 Then    'Assure that the trigger setting is correct and will not tag a data set changed
                    SetupGen.ExternalTrigger = 0
                    HoldVar = True
                End If
                If SetupGen.ExternalTrigger > 3 Then    'Assure that the trigger setting is correct and will not tag a data set changed
                    SetupGen.ExternalTrigger = 3
                    HoldVar = True
                End If
            Case Else
                If Not SetupGen.ExternalTrigger = 0 Then
                    SetupGen.ExternalTrigger = 0
                    HoldVar = True
                End If
        End Select
        ' Forced to 1 for every type, overriding any earlier value.
        SetupGen.SigTrigSamplCnt = 1
        Select Case InstrumentType
            ' 3M units cannot use auxiliary devices, and clearing them also empties the SMS phone
            ' number.
            Case SaverX_InstrumentType.Three_M30, SaverX_InstrumentType.Three_M30plus      'Shut off Gateway enable without message
                If SetupGen.AuxDevices <> 0 Then        'Do not enable the Aux device if it is not allowed
                    SetupGen.AuxDevices = 0
                    SetupGen.SMSPhoneNumber = ""
                    HoldVar = True
                End If
        End Select


        Select Case InstrumentType
            ' 3D15: channels 3 to 8 leave every group, channels 0 to 2 are capped at 50 g, and a
            ' missing filter becomes position 8 (Hz_500).
            Case SaverX_InstrumentType.Three_D15   'Special rules for this Instrument
                For Cnt = 3 To 8
                    SetupChans.Item(Cnt).IncludeInSignalModeDynamicGroup = 0
                    SetupChans.Item(Cnt).IncludeInSignalModeStaticGroup = 0
                    SetupChans.Item(Cnt).IncludeInSignalModeTriggerGroup = 0
                    SetupChans.Item(Cnt).IncludeInTimerModeDynamicGroup = 0
                    SetupChans.Item(Cnt).IncludeInTimerModeStaticGroup = 0
                Next
                For Cnt = 0 To 2
                    If SetupChans.Item(Cnt).FullScaleRange > 50 Then
                        SetupChans.Item(Cnt).FullScaleRange = 50
                        HoldVar = True
                    End If
                Next
                For Cnt = 0 To 2
                    If SetupChans.Item(Cnt).FilterFreq_FourPole = SaverX_Setup_Chan_FilterFreq.NONE Then
                        SetupChans.Item(Cnt).FilterFreq_FourPole = SaverX_Setup_Chan_FilterFreq.Hz_500
                        HoldVar = True
                    End If
                Next
            Case SaverX_InstrumentType.Nine_X30
                For Cnt = 3 To 8
                    ' Extra channels get sensitivity 3 when it is 0, then their full scale is
                    ' checked against the sensitivity limits; Setup_Validate_FullScale_Sens writes
                    ' the clamped range back through its ByRef argument and returns False when it
                    ' changed it.
                    If SetupChans.Item(Cnt).InputSensitivity = 0 Then
                        SetupChans.Item(Cnt).InputSensitivity = 3
                        HoldVar = True
                    End If
                    If Not Setup_Validate_FullScale_Sens(InstrumentType, SetupChans.Item(Cnt).FullScaleRange, SetupChans.Item(Cnt).InputSensitivity, SetupChans.Item(Cnt).InputCoupling) Then HoldVar = True
                Next
                ' At 10000 samples/s in either mode, filter positions 1 to 7 on channels 1 to 8
                ' are raised to 8; channel 0 is not in this loop.
                If SetupGen.SigSampleRate = 10000 Or SetupGen.TimerSampleRate = 10000 Then
                    For Cnt = 1 To 8
                        If SetupChans.Item(Cnt).FilterFreq_FourPole >= 1 And SetupChans.Item(Cnt).FilterFreq_FourPole <= 7 Then
                            SetupChans.Item(Cnt).FilterFreq_FourPole = 8
                            HoldVar = True
                        End If
                    Next
                End If
            ' 500 g variant: channels 3 to 8 leave every group and channels 0 to 2 get at least 50
            ' g.
            Case SaverX_InstrumentType.Three_X90_500
                For Cnt = 3 To 8
                    SetupChans(Cnt).IncludeInSignalModeDynamicGroup = 0
                    SetupChans(Cnt).IncludeInSignalModeStaticGroup = 0
                    SetupChans(Cnt).IncludeInSignalModeTriggerGroup = 0
                    SetupChans(Cnt).IncludeInTimerModeDynamicGroup = 0
                    SetupChans(Cnt).IncludeInTimerModeStaticGroup = 0
                Next
                For Cnt = 0 To 2
                    If SetupChans(Cnt).FullScaleRange < 50 Then
                        SetupChans(Cnt).FullScaleRange = 50
                        HoldVar = True
                    End If
                Next
            Case SaverX_InstrumentType.Three_M30plus, SaverX_InstrumentType.Three_M30
                For Cnt = 3 To 8
                    SetupChans(Cnt).IncludeInSignalModeDynamicGroup = 0
                    SetupChans(Cnt).IncludeInSignalModeStaticGroup = 0
                    SetupChans(Cnt).IncludeInSignalModeTriggerGroup = 0
                    SetupChans(Cnt).IncludeInTimerModeDynamicGroup = 0
                    SetupChans(Cnt).IncludeInTimerModeStaticGroup = 0
                Next
                ' 3M units: full scale is forced to 100 and the trigger level kept between 0.5 and
                ' 100; when corrected, the low trigger is set to the negative of the new high.
                For Cnt = 0 To 2
                    If SetupChans(Cnt).FullScaleRange <> 100 Then
                        SetupChans(Cnt).FullScaleRange = 100
                        HoldVar = True
                    End If
                Next
                For Cnt = 0 To 2    ' ************* Check the signal mode trigger and assure that it is between .5 and 100 
                    If Not SetupChans(Cnt).SignalModeTriggerHigh >= 0.5 Then
                        SetupChans(Cnt).SignalModeTriggerHigh = 0.5
                        SetupChans(Cnt).SignalModeTriggerLow = -0.5
                        HoldVar = True
                    End If

                    If Not SetupChans(Cnt).SignalModeTriggerHigh <= 100 Then
                        SetupChans(Cnt).SignalModeTriggerHigh = 100
                        SetupChans(Cnt).SignalModeTriggerLow = -100
                        HoldVar = True
                    End If

                Next
                ' The shared filter follows the signal sample rate: 100 gives Hz_50, 250 Hz_100,
                ' 500 Hz_250, above 500 Hz_500, and other rates such as 200 Hz_250. It is set on
                ' channels 0 to 2 without marking a change.
                Dim SFilt As Integer
                Select Case SetupGen.SigSampleRate
                    Case 100
                        SFilt = SaverX_Setup_Chan_FilterFreq.Hz_50
                    Case 250
                        SFilt = SaverX_Setup_Chan_FilterFreq.Hz_100
                    Case 500
                        SFilt = SaverX_Setup_Chan_FilterFreq.Hz_250
                    Case Is > 500
                        SFilt = SaverX_Setup_Chan_FilterFreq.Hz_500
                    Case Else
                        SFilt = SaverX_Setup_Chan_FilterFreq.Hz_250
                End Select
                For Cnt = 0 To 2
                    SetupChans(Cnt).FilterFreq_FourPole = SFilt
                Next
            Case SaverX_InstrumentType.Three_AT, SaverX_InstrumentType.Three_AM     'Make certain that the measurable data range is accurately measured from .1 Hertz to 200 Hertz
                For Cnt = 3 To 8
                    SetupChans(Cnt).IncludeInSignalModeDynamicGroup = 0
                    SetupChans(Cnt).IncludeInSignalModeStaticGroup = 0
                    SetupChans(Cnt).IncludeInSignalModeTriggerGroup = 0
                    SetupChans(Cnt).IncludeInTimerModeDynamicGroup = 0
                    SetupChans(Cnt).IncludeInTimerModeStaticGroup = 0
                Next
                ' The AT/AM trigger level is held between 0.5 and 200, with the low level mirrored
                ' when corrected.
                For Cnt = 0 To 2
                    If Not SetupChans(Cnt).SignalModeTriggerHigh >= 0.5 Then
                        SetupChans(Cnt).SignalModeTriggerHigh = 0.5
                        SetupChans(Cnt).SignalModeTriggerLow = -0.5
                        HoldVar = True
                    End If

                    If Not SetupChans(Cnt).SignalModeTriggerHigh <= 200 Then
                        SetupChans(Cnt).SignalModeTriggerHigh = 200
                        SetupChans(Cnt).SignalModeTriggerLow = -200
                        HoldVar = True
                    End If
                Next
                ' Only channel 0's filter is checked, limited to positions 0 to 4, and then copied
                ' silently to channels 1 and 2.
                Cnt = 0
                Select Case SetupChans(Cnt).FilterFreq_FourPole
                    Case 0 To 4
                        'Filter frequency is acceptable
                    Case Else
                        SetupChans(Cnt).FilterFreq_FourPole = 4
                End Select
                '
                'Accelerometers share a common filter, so this makes certain that this occurs
                '
                For Cnt = 1 To 2
                    SetupChans(Cnt).FilterFreq_FourPole = SetupChans(0).FilterFreq_FourPole
                Next

                '
                For Cnt = 0 To 2
                    ' Full scale must be exactly 100 or 200; any other value becomes 100.
                    If SetupChans(Cnt).FullScaleRange <> 100 And SetupChans(Cnt).FullScaleRange <> 200 Then
                        SetupChans(Cnt).FullScaleRange = 100
                        HoldVar = True
                    End If
                Next

            Case Else
                For Cnt = 3 To 8
                    SetupChans(Cnt).IncludeInSignalModeDynamicGroup = 0
                    SetupChans(Cnt).IncludeInSignalModeStaticGroup = 0
                    SetupChans(Cnt).IncludeInSignalModeTriggerGroup = 0
                    SetupChans(Cnt).IncludeInTimerModeDynamicGroup = 0
                    SetupChans(Cnt).IncludeInTimerModeStaticGroup = 0
                Next
                For Cnt = 0 To 2
                    ' Remaining types cap channels 0 to 2 at 200 g after removing channels 3 to 8
                    ' from every group.
                    If SetupChans(Cnt).FullScaleRange > 200 Then
                        SetupChans(Cnt).FullScaleRange = 200
                        HoldVar = True
                    End If
                Next
        End Select
        '
        '*************************** FIX COMMON THINGS ACROSS THE INSTRUMENTS
        '
        For Cnt = 0 To 8                   'Adjust all CHANNELS to be OFF if both dynamic groups are not checked for data capture
            ' Runs after the per-type changes, so a channel just removed from both dynamic groups
            ' is switched off here, and a channel in either group with coupling 0 is set to 1
            ' (charge amplifier); neither change sets HoldVar.
            If SetupChans(Cnt).IncludeInSignalModeDynamicGroup = 0 And SetupChans(Cnt).IncludeInTimerModeDynamicGroup = 0 Then
                SetupChans(Cnt).InputCoupling = 0
            Else
                If SetupChans(Cnt).InputCoupling = 0 Then SetupChans(Cnt).InputCoupling = 1
            End If
        Next

        Setup_Validate = HoldVar
    End Function

    ''' <summary>
    ''' Adjusts a filter position for a unit type and sample rate, writing the result through
    ''' FilterID. Type 6 (3D15) turns no filter into 8 and caps at 8; type 3 (9X30) caps at 8 up to
    ''' 5000 samples/s and above that keeps only 0 or 8 to 11, so 5 at 10000 samples/s becomes 8
    ''' while 10 stays; other types cap at 8.
    ''' </summary>
    Public Sub Setup_Validate_Filter(ByVal InstrumentType As Integer, ByVal SampleRate As Single, ByRef FilterID As Integer)
        Select Case InstrumentType
            Case 6    'Set Filter Frequency for 3D15       5/8/2012
                If FilterID = 0 Then FilterID = 8
                If FilterID > 8 Then FilterID = 8
            Case 3
                If SampleRate <= 5000 Then
                    If FilterID > 8 Then FilterID = 8
                Else
                    Select Case FilterID
                        Case 0, 8, 9, 10, 11
                        Case Else
                            FilterID = 8
                    End Select
                End If
            Case Else
                If FilterID > 8 Then FilterID = 8
        End Select
    End Sub

    ''' <summary>
    ''' Clamps FS to the range the sensitivity allows for couplings 0 and 1 and forces it to 0 for
    ''' the voltage couplings 2 and 3; other coupling values leave it as is. Returns False when FS
    ''' was changed, the new value going back through ByRef, and True when it already complied. A
    ''' sensitivity matching no range in Setup_FS_Sens_Limits leaves both limits at 0, so FS becomes
    ''' 0.
    ''' </summary>
    Public Function Setup_Validate_FullScale_Sens(ByVal InstrumentType As Integer, ByRef FS As Single, ByVal Sensitivity As Single, ByVal InputCoupling As Integer) As Boolean      'Validates the interaction between Fullscale and Sensitivity under a charge mode
        Dim HoldFS As Single = FS
        Dim AllowH, AllowL As Single

        Select Case InputCoupling
            Case SaverX_Setup_Chan_InputCouplng.OFF, SaverX_Setup_Chan_InputCouplng.ChargeAmp
                Setup_FS_Sens_Limits(InstrumentType, Sensitivity, AllowL, AllowH)
                If HoldFS > AllowH Then HoldFS = AllowH
                If HoldFS < AllowL Then HoldFS = AllowL
            Case SaverX_Setup_Chan_InputCouplng.AC, SaverX_Setup_Chan_InputCouplng.DC
                HoldFS = 0
        End Select

        If Not FS = HoldFS Then
            FS = HoldFS
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns the lowest and highest full scale allowed for a sensitivity. Sensitivity 0 depends
    ''' on the unit type; otherwise Select Case tests the ranges in order, so a boundary value
    ''' belongs to the first range containing it: 0.5 gives 200 to 200, 1 gives 100 to 200, and 3
    ''' gives 5 to 200. Values between 0 and 0.3, negative values and values above 30 leave LimitL
    ''' and LimitH unchanged.
    ''' </summary>
    Public Sub Setup_FS_Sens_Limits(ByVal InstrumentType As Integer, ByVal Sensitivity As Single, ByRef LimitL As Single, ByRef LimitH As Single)
        Select Case Sensitivity
            Case 0                   'Volt Setting
                Select Case InstrumentType
                    Case SaverX_InstrumentType.Three_D15
                        LimitL = 5
                        LimitH = 50
                    Case SaverX_InstrumentType.Three_X90_500
                        LimitL = 50
                        LimitH = 500
                    Case Else           'SERVER X3 Standard Gain
                        LimitL = 5
                        LimitH = 200
                End Select
            Case 0.3 To 0.5     'Vibration Gain Range
                LimitL = 200
                LimitH = 200
            Case 0.5 To 1
                LimitL = 100
                LimitH = 200
            Case 1 To 2
                LimitL = 50
                LimitH = 200
            Case 2 To 3.4
                LimitL = 5
                LimitH = 200
            Case 3.4 To 6
                LimitL = 5
                LimitH = 100
            Case 6 To 12
                LimitL = 5
                LimitH = 50
            Case 12 To 30
                LimitL = 5
                LimitH = 20
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Fills every setup object with defaults so a new instance can be validated or serialized
    ''' straight away.
    ''' </summary>
    Public Sub New()
        Call DefaultSetup()
    End Sub

    ''' <summary>
    ''' Only clears the four setup references; the drivers, cSaver and the cell, GPS, network and
    ''' topic holders stay as they are, and methods that read SetupGen or SetupChans throw
    ''' NullReferenceException afterwards.
    ''' </summary>
    Public Sub Dispose()
        SetupGen = Nothing
        SetupChans = Nothing
        TripText = Nothing
        Gateways = Nothing
    End Sub
#End Region

#Region "SaverAT Code"
    ''' <summary>
    ''' AT/AM counterpart of SaverX_Communications, returning -1 for success and 0 otherwise.
    ''' Port_Open connects cSaver; any other mode first issues Sleep, Start (unless skip is True),
    ''' Resume or no command, then disconnects, and the result reflects only the disconnect, not the
    ''' command.
    ''' </summary>
    Public Function SaverX_Communications_AT(ByVal Mode As Integer, Optional ByVal skip As Boolean = False) As Integer
        Dim SaverStatus As SaverAPI.ErrorInformation
        Select Case Mode
            Case SaverX_Com_StartMode.Port_Open
                SaverStatus = cSaver.Connect()
                If SaverStatus.errorCode = 0 Then
                    SaverX_Communications_AT = -1
                Else
                    SaverX_Communications_AT = 0
                End If
            Case Else
                Select Case Mode
                    Case SaverX_Com_StartMode.Port_Close_Sleep
                        SaverStatus = cSaver.ExecuteSaverCommand(SaverAPI.SaverExecuteCmdEnum.Sleep)
                    Case SaverX_Com_StartMode.Port_Close_RunWithClear
                        If Not skip Then
                            SaverStatus = cSaver.ExecuteSaverCommand(SaverAPI.SaverExecuteCmdEnum.Start)
                        End If
                    Case SaverX_Com_StartMode.Port_Close_RunNoClear
                        SaverStatus = cSaver.ExecuteSaverCommand(SaverAPI.SaverExecuteCmdEnum.[Resume])
                    Case SaverX_Com_StartMode.Port_Close_NoAction
                End Select
                SaverStatus = cSaver.Disconnect()
                If SaverStatus.errorCode = 0 Then
                    SaverX_Communications_AT = -1
                Else
                    SaverX_Communications_AT = 0
                End If
        End Select
    End Function

    ''' <summary>
    ''' Counts both kinds of unit: ICount from the native DLL and DCount from the managed driver,
    ''' with DCount 0 when no list comes back. ICount + DCount is the index range
    ''' SaverX_Unit_Connect accepts; an exception is shown in a message box and the native result
    ''' obtained so far is returned.
    ''' </summary>
    Public Function SaverX_Unit_GetCount(ByRef ICount As Integer, ByRef DCount As Integer) As Integer
        Dim Results As Integer
        Dim RESULTS_SILENT As Integer = 0
        Dim InstrumentArray() As Integer ' Array to store the Instruments attached 
        Dim SaverArray() As SaverAPI.GalletroDevice
        '
        ReDim InstrumentArray(15)
        Try
            Results = SelectUSBInstrument(RESULTS_SILENT, ICount, InstrumentArray)
            SaverArray = Sdll.GetAttachedSavers
            If SaverArray Is Nothing Then
                DCount = 0
            Else
                DCount = SaverArray.Length
            End If
        Catch
            MsgBox(Err.Description)
        End Try
        SaverX_Unit_GetCount = Results
    End Function

    ''' <summary>
    ''' Connects the unit at UnitNdx in the combined numbering: positions below the native count
    ''' select a native unit and open its port, positions from that count upward take managed device
    ''' UnitNdx - Icount, so with 2 native units index 3 picks devObjs(1). Before a managed pick,
    ''' any earlier managed device is disconnected and released; exceptions are shown and Results
    ''' keeps its last value.
    ''' </summary>
    Public Function SaverX_Unit_Connect(ByVal UnitNdx As Integer, ByRef Icount As Integer) As Integer
        Dim Results As Integer
        Dim RESULTS_SILENT As Integer = 0
        Dim InstrumentArray() As Integer ' Array to store the Instruments attached 

        Icount = 0
        ReDim InstrumentArray(15)
        Try
            Results = SelectUSBInstrument(RESULTS_SILENT, Icount, InstrumentArray)
            If UnitNdx >= Icount Then
                If cSaver IsNot Nothing Then
                    cSaver.Disconnect()
                    cSaver = Nothing
                End If
                devObjs = Sdll.GetAttachedSavers
                cSaver = devObjs(UnitNdx - Icount)
                Results = SaverX_Communications_AT(SaverX_Com_StartMode.Port_Open)
            Else
                Results = SelectUSBInstrument(InstrumentArray(UnitNdx), Icount, InstrumentArray) 'Rev 1.72
                Results = SaverX_Communications(SaverX_Com_StartMode.Port_Open)
            End If
        Catch
            MsgBox(Err.Description)
        End Try
        SaverX_Unit_Connect = Results
    End Function

    ''' <summary>
    ''' Fills S from three SaverAPI reads and returns -1; a failure in any read or in the conversion
    ''' shows which step failed and returns False, which is 0 as an Integer. Fields the API does not
    ''' supply (Connected, BatteryDate, StatusFlushSRAM) keep the caller's values.
    ''' </summary>
    Public Function SaverX_Com_GetStatus_AT(ByRef S As SaverX_Type_Status) As Integer
        Dim Results As Integer = -1
        Dim SaverStatus As New SaverAPI.SaverInformation
        Dim SaverConfig As New SaverAPI.SaverStatus
        Dim CurrentStep As String = ""
        Dim SaverMem As New SaverAPI.SaverMemoryConfiguration
        Try
            CurrentStep = "System Information"
            SaverStatus = cSaver.GetSystemInformation()
            CurrentStep = "Status"
            SaverConfig = cSaver.GetStatus()
            CurrentStep = "Memory Configuration"
            SaverMem = cSaver.GetMemoryConfiguration()
        Catch ex As Exception
            MsgBox("Having Trouble to Retrieve " & CurrentStep)
            Return False
        End Try
        Try
            CurrentStep = "Status Values"
            If SaverStatus Is Nothing Or SaverConfig Is Nothing Or SaverMem Is Nothing Then
                Return False
            End If
            S.InstrumentID = SaverStatus.SerialNumber
            S.RevHardware = SaverStatus.PartRevision
            S.RevFirmware = SaverStatus.FirmwareVersion
            S.RevBootCode = SaverStatus.BootloaderVersion
            ' A missing unit time is replaced by the fixed date literal, converted implicitly to
            ' Date.
            If SaverConfig.Time Is Nothing Then
                S.InstrumentTime = "1970-01-01"
            Else
                S.InstrumentTime = CDate(SaverConfig.Time)
            End If
            ' Codes 51 and 50 match SaverX_InstrumentType.Three_AM and Three_AT; any other model
            ' name leaves InstrumentType unchanged.
            If SaverStatus.ModelName.ToUpper = "SAVER AM" Then
                S.InstrumentType = 51
            ElseIf SaverStatus.ModelName.ToUpper = "SAVER AT" Then
                S.InstrumentType = 50
            End If
            S.RunDataStatus = CDbl(SaverConfig.state)     'SaverAPI.SaverStateEnum.Off = 0, Idle = 1, Signal = 2, Timer = 3
            S.BatteryLevel = CDbl(SaverConfig.Power.BatteryChargePercent)
            ' Charge below 25 percent reports StatusBatteryHwd 0, otherwise 1.
            If SaverConfig.Power.BatteryChargePercent < 25 Then
                S.StatusBatteryHwd = 0
            Else
                S.StatusBatteryHwd = 1
            End If
            S.Event_SigMode_Max = CDbl(SaverMem.maxNumSignalEvents)
            S.Event_SigMode_Cur = CDbl(SaverConfig.signalEventCount)
            S.Event_TimerMode_Max = CDbl(SaverMem.maxNumTimerEvents)
            S.Event_TimerMode_Cur = CDbl(SaverConfig.timerEventCount)
            S.FlashMem_Size = CDbl(SaverMem.szDataMemory)
            Return Results
        Catch ex As Exception
            MsgBox("Having Trouble to Process " & CurrentStep)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Calls StatusAndID up to six times, stopping at the first success, then copies the outputs
    ''' into S whether or not any call succeeded. The four strings are 16-space BSTR buffers, both
    ''' dates arrive as OA doubles, and ReturnF holds ten status words in the order assigned below;
    ''' the result is that of the last call.
    ''' </summary>
    Public Function SaverX_Com_GetStatus(ByRef S As SaverX_Type_Status) As Integer
        Dim Results, AttemptCnt As Integer
        Dim sID(3) As String
        Dim ReturnDataStruc As SaverX_Type_Status
        Dim ReturnF(9) As Integer
        Dim D(1) As Double

        sID(0) = Space(16)
        sID(1) = Space(16)
        sID(2) = Space(16)
        sID(3) = Space(16)
        ReturnDataStruc = New SaverX_Type_Status
        For AttemptCnt = 0 To 5
            Results = StatusAndID(ReturnDataStruc.Connected, sID(0), sID(1), sID(2), sID(3), D(0), D(1), ReturnF)
            If Results Then Exit For
        Next AttemptCnt
        S = ReturnDataStruc
        S.InstrumentTime = Date.FromOADate(D(0))
        S.BatteryDate = Date.FromOADate(D(1))
        S.InstrumentID = sID(0)           ' 16 characters
        S.RevHardware = sID(1)            ' 16 characters
        S.RevFirmware = sID(2)            ' 16 characters
        S.RevBootCode = sID(3)            ' 16 characters
        S.InstrumentType = ReturnF(0)
        S.RunDataStatus = ReturnF(1)
        S.StatusFlushSRAM = ReturnF(2)
        S.StatusBatteryHwd = ReturnF(3)
        S.BatteryLevel = ReturnF(4)
        S.Event_SigMode_Max = ReturnF(5)
        S.Event_SigMode_Cur = ReturnF(6)
        S.Event_TimerMode_Max = ReturnF(7)
        S.Event_TimerMode_Cur = ReturnF(8)
        S.FlashMem_Size = ReturnF(9)
        SaverX_Com_GetStatus = Results
    End Function

    ''' <summary>
    ''' Sends Stop, Start or Resume to cSaver and returns -1 when the API reports error code 0,
    ''' otherwise 0.
    ''' </summary>
    Public Function SaverX_Com_Run_StartStop_AT(ByVal RunCmd As SaverX_Run) As Integer
        Dim Results As New SaverAPI.ErrorInformation
        Select Case RunCmd
            Case SaverX_Run.RunStop
                Results = cSaver.ExecuteSaverCommand(SaverAPI.SaverExecuteCmdEnum.Stop)
            Case SaverX_Run.RunStart
                Results = cSaver.ExecuteSaverCommand(SaverAPI.SaverExecuteCmdEnum.Start)
            Case SaverX_Run.RunContinue
                Results = cSaver.ExecuteSaverCommand(SaverAPI.SaverExecuteCmdEnum.[Resume])
        End Select
        If Results.errorCode = 0 Then
            SaverX_Com_Run_StartStop_AT = -1
        Else
            SaverX_Com_Run_StartStop_AT = 0
        End If
    End Function
    ''' <summary>
    ''' Reads the event capacity and data memory size from cSaver. If the read throws, Results
    ''' becomes 0 and the outputs come from the freshly constructed SaverMemoryConfiguration instead
    ''' of the device.
    ''' </summary>
    Public Function EstimateEventCounts_AT(ByRef EventsS As Single, ByRef EventsT As Single, ByRef MemK As Integer) As Integer
        Dim Results As Integer = -1
        Dim SaverMem As New SaverAPI.SaverMemoryConfiguration
        Try
            SaverMem = cSaver.GetMemoryConfiguration
        Catch ex As Exception
            Results = 0
        End Try
        EventsS = SaverMem.maxNumSignalEvents
        EventsT = SaverMem.maxNumTimerEvents
        MemK = SaverMem.szDataMemory
        Return Results
    End Function
    Public Function SaverX_Com_GetAttachment_AT(ByRef attach As SaverAPI.SaverAttachment) As Integer
        Return -1
    End Function
    ''' <summary>
    ''' Returns the position of val among the device's timer interval values, counting only entries
    ''' of at least 60 seconds, or -1 when val is not listed. If the list began with one sub-minute
    ''' entry followed by 60 and 120, val 120 would return 1.
    ''' </summary>
    Public Function GetIntervalIndex_AT(ByVal val As Integer) As Integer
        Dim Index As Integer = 0
        For Each Inter As Integer In SaverAPI.GalletroDevice.ConfigTimerIntervalValues
            If Inter < 60 * 1 Then Continue For
            If Inter = val Then Return Index
            Index = Index + 1
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Position of val in the device's full-scale list, compared exactly as Single, or -1 when
    ''' absent.
    ''' </summary>
    Public Function GetFSIndex_AT(ByVal val As Single) As Integer
        Dim Index As Integer = 0
        For Each FS As Single In SaverAPI.GalletroDevice.ConfigScaleValues
            If FS = val Then Return Index
            Index = Index + 1
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Position of val in the device's sample frequency list, or -1 when absent.
    ''' </summary>
    Public Function GetFreqIndex_AT(ByVal val As Integer) As Integer
        Dim Index As Integer = 0
        For Each Freq As Integer In SaverAPI.GalletroDevice.ConfigFrequencyValues
            If Freq = val Then Return Index
            Index = Index + 1
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Filter positions 0 to 4 map to themselves; any other value returns 4, the AutoFilter
    ''' position of SaverAT_Setup_FilterFreq.
    ''' </summary>
    Public Function GetFilterIndex_AT(ByVal val As Integer) As Integer
        Dim Filter(4) As Integer
        Dim Index As Integer
        For Index = 0 To 4
            Filter(Index) = Index
        Next
        Index = 0
        For Each Fil As Integer In Filter
            If Fil = val Then Return Index
            Index = Index + 1
        Next
        Return 4
    End Function

    ''' <summary>
    ''' Builds the AT/AM configuration by reading the device's current configuration from cSaver and
    ''' overwriting the fields this class manages, so unmanaged fields keep their device values.
    ''' Channel 0 supplies the filter, trigger threshold, full scale and shock alert for the whole
    ''' unit, matching the shared filter Setup_Validate copies to channels 1 and 2.
    ''' </summary>
    Private Sub Setup_ClassToArray_AT(ByRef ConfigAT As SaverAPI.SaverConfiguration, ByVal StartDate As Date)
        '      Each channel is Full scale (scale cant change).sensitivity 
        ConfigAT = New SaverAPI.SaverConfiguration
        ConfigAT = cSaver.GetConfiguration
        ConfigAT.StartMode = CInt(SetupGen.StartMethod)
        ' PushButton 0 enables the run/stop button; any other value disables it.
        If SetupGen.PushButton = 0 Then ConfigAT.isRunStopButton = True Else ConfigAT.isRunStopButton = False
        Dim UtcTime As Date = Date.UtcNow 'Set Saver Time to Windows Time
        ConfigAT.Time = UtcTime
        ConfigAT.DelayedStartTime = StartDate
        ' Memory protection codes shift down by one for the API, so fill-and-stop (1) is sent as 0
        ' and wrap (2) as 1; the timer mode below uses the same shift.
        ConfigAT.SignalDataMode = CInt(SetupGen.SigMemoryProtection - 1)
        ConfigAT.SampleFilter = CInt(SetupChans(0).FilterFreq_FourPole) 'Index 8 => unchecked
        ConfigAT.PreTriggerSamples = CInt(SetupGen.SigSamplePreCount)
        ' Sent one higher than stored, so the shock profile's 400 on an AT or AM unit reaches the
        ' device as 401.
        ConfigAT.PostTriggerSamples = CInt(SetupGen.SigSamplePostCount + 1)
        ConfigAT.EventTriggerThreshold = SetupChans(0).SignalModeTriggerHigh
        ConfigAT.SampleFrequency = CInt(SetupGen.SigSampleRate)
        ConfigAT.FullScaleInGs = SetupChans(0).FullScaleRange
        ConfigAT.TimerDataMode = CInt(SetupGen.TimerMemoryProtection - 1)
        ConfigAT.TimerSampleInterval = CInt(SetupGen.TimerModeWakeupInterval)
        ConfigAT.isTimerAsSignalEvent = False
        ConfigAT.Power.ChargeMode = 0
        ConfigAT.Power.isDischargeTestEnabled = False
        ConfigAT.Power.batteryFullChargeTime = 24
        'battery discharge test (option does not exist on Saver.net)
        ConfigAT.Alerts.isShockAlertLED = Not SetupChans.Item(0).IncludeInAlarmGroup = 0
        ' Each alert flag in this block is on for any nonzero setting; the numeric thresholds go
        ' through CInt, which rounds to the nearest integer with halves to even, so 2.5 becomes 2.
        ConfigAT.Alerts.thresholdShockAlert = SetupChans.Item(0).AlarmHighThreshold
        ConfigAT.Alerts.isTiltAlertLED = Not SetupGen.TimerTiltAlarm = 0
        ConfigAT.Alerts.thresholdTiltAlert = CInt(SetupGen.TimerTiltAlarmHi)
        ConfigAT.Alerts.isPressureAlertLED = Not SetupGen.TimerPressureAlarm = 0
        ConfigAT.Alerts.thresholdHiPressureAlert = CInt(SetupGen.TimerPressureAlarmHi)
        ConfigAT.Alerts.thresholdLoPressureAlert = CInt(SetupGen.TimerPressureAlarmLo)
        ConfigAT.Alerts.isTemperatureAlertLED = Not SetupGen.TimerTempAlarm = 0
        ConfigAT.Alerts.thresholdHiTemperatureAlert = CInt(SetupGen.TimerTempAlarmHi)
        ConfigAT.Alerts.thresholdLoTemperatureAlert = CInt(SetupGen.TimerTempAlarmLo)
        ConfigAT.Alerts.isHumidityAlertLED = Not SetupGen.TimerRHAlarm = 0
        ConfigAT.Alerts.thresholdHiHumidityAlert = CInt(SetupGen.TimerRHAlarmHi)
        ConfigAT.Alerts.thresholdLoHumidityAlert = CInt(SetupGen.TimerRHAlarmLo)
        ConfigAT.Alerts.isLEDforHeartBeat = Not SetupGen.LED_HeartBeat = 0
        ConfigAT.Alerts.isLEDforSignalEvent = SetupGen.LED_SignalEvent ' non configurable setting
        ConfigAT.Alerts.isLEDforTimerEvent = SetupGen.LED_TimerEvent ' non configurable setting
        ConfigAT.Alerts.isLEDforNetworkActivity = SetupGen.LED_Network ' non configurable setting
        ConfigAT.Alerts.isLEDforBatteryStatus = SetupGen.LED_LowBattery ' non configurable setting
        ConfigAT.Alerts.isTransmitEvents = SetupGen.TX_Events
        ConfigAT.Alerts.isTransmitEventData = SetupGen.TX_IncludeData
    End Sub

    ''' <summary>
    ''' Same read as EstimateEventCounts_AT without the memory size; on an exception it returns 0
    ''' and the outputs take the values of a freshly constructed SaverMemoryConfiguration.
    ''' </summary>
    Public Function SaverX_EventsPossible_AT(ByRef maxSig As Integer, ByRef maxTime As Integer) As Integer
        Dim Results As Integer = -1
        Dim SaverMem As New SaverAPI.SaverMemoryConfiguration
        Try
            SaverMem = cSaver.GetMemoryConfiguration
        Catch ex As Exception
            Results = 0
        End Try
        maxSig = SaverMem.maxNumSignalEvents
        maxTime = SaverMem.maxNumTimerEvents
        Return Results
    End Function
    ''' <summary>
    ''' Sends setup and gateway payload to an AT/AM unit: builds the configuration, clears the
    ''' payload slot, stores Attachment as type 1, and only when that succeeds writes the
    ''' configuration. An attachment failure shows the API message and returns False (0); otherwise
    ''' the result is -1 or 0 from SetConfiguration, and the clear call's status is overwritten
    ''' unchecked.
    ''' </summary>
    Public Function SaverX_Com_SetupSend_AT(ByVal StartDate As Date, ByRef Attachment() As Byte) As Integer      '
        Dim AT_Config As New SaverAPI.SaverConfiguration
        Call Setup_ClassToArray_AT(AT_Config, StartDate)
        Dim attach As New SaverAPI.SaverAttachment(1, Attachment)
        Dim SaverStatus As SaverAPI.ErrorInformation = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.gatewayPayload)
        SaverStatus = cSaver.SetAttachment(attach)
        If Not (SaverStatus.errorCode = 0) Then
            MsgBox(SaverStatus.errorMessage)
            Return False
        End If
        SaverStatus = cSaver.SetConfiguration(AT_Config)
        If SaverStatus.errorCode = 0 Then
            Return -1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Downloads all event data to FName and judges the outcome by GetLastError, 0 for success and
    ''' 1 for failure. Returned as Boolean, success therefore reads False and failure True.
    ''' </summary>
    Public Function SaverX_Com_GetData_AT(ByVal FName As String) As Boolean
        Dim LostEvents As Integer
        Dim Results As Integer
        Dim resultAT As SaverAPI.SaverATSaverAMDeviceData = cSaver.GetAllEventData(FName, True, LostEvents)
        Dim SaverStatus As SaverAPI.ErrorInformation = cSaver.GetLastError
        If SaverStatus.errorCode = 0 Then
            Results = 0
        Else
            Results = 1
        End If
        Return Results
    End Function
    ''' <summary>
    ''' Starts from the device's current cell configuration and overlays the SetupCell fields, so
    ''' settings without a counterpart in SetupCell keep their device values.
    ''' </summary>
    Private Sub SetupCell_ClassToArray_AT(ByRef ConfigCell As SaverAPI.SaverCellConfiguration)
        ConfigCell = New SaverAPI.SaverCellConfiguration
        ConfigCell = cSaver.GetCellConfiguration
        ConfigCell.enableCell = SetupCell.enableCell
        ConfigCell.serverURL = SetupCell.serverURL
        ConfigCell.serverPort = SetupCell.serverPort
        ConfigCell.transmitTopic = SetupCell.transmitTopic
        ConfigCell.serverUsername = SetupCell.serverUsername
        ConfigCell.serverPassword = SetupCell.serverPassword
        ConfigCell.heartBeatInterval = SetupCell.heartBeatInterval
        ConfigCell.transmitRetryInterval = SetupCell.transmitRetryInterval
        ConfigCell.transmitOnPeriod = SetupCell.transmitOnPeriod
        ConfigCell.transmitRetryMode = SetupCell.transmitRetryMode
        ConfigCell.transmitMinimumPower = SetupCell.transmitMinimumPower
        ConfigCell.enableSignalEventTransmit = SetupCell.enableSignalEventTransmit
        ConfigCell.thresholdSignalEventTransmit = SetupCell.thresholdSignalEventTransmit
    End Sub
    ''' <summary>
    ''' Same pattern for GPS: the device's values first, then the SetupGPS fields on top.
    ''' </summary>
    Private Sub SetupGPS_ClassToArray_AT(ByRef ConfigGPS As SaverAPI.SaverGPSConfiguration)
        ConfigGPS = New SaverAPI.SaverGPSConfiguration
        ConfigGPS = cSaver.GetGPSConfiguration
        ConfigGPS.enableGPS = SetupGPS.enableGPS
        ConfigGPS.useExternalGPS = SetupGPS.useExternalGPS
        ConfigGPS.gpsSampleInterval = SetupGPS.gpsSampleInterval
        ConfigGPS.gpsSamplePeriod = SetupGPS.gpsSamplePeriod
        ConfigGPS.gpsSampleQuality = SetupGPS.gpsSampleQuality
        ConfigGPS.syncSaverClockToGPS = SetupGPS.syncSaverClockToGPS
        ConfigGPS.gpsMinimumPower = SetupGPS.gpsMinimumPower
    End Sub
    ''' <summary>
    ''' Copies the MQTT server settings from SetupNetwork and appends every entry of SetupTopics to
    ''' the passed object's topic list, so a fresh configuration ends up with exactly the local
    ''' topics.
    ''' </summary>
    Private Sub SetupNetwork_ClassToArray_AT(ByRef ConfigNetwork As SaverAPI.SaverNetworkConfiguration)

        ConfigNetwork.mqttServerURL = SetupNetwork.mqttServerURL
        ConfigNetwork.mqttServerPort = SetupNetwork.mqttServerPort
        ConfigNetwork.mqttServerUserName = SetupNetwork.mqttServerUserName
        ConfigNetwork.mqttServerPassword = SetupNetwork.mqttServerPassword

        For idx As Integer = 0 To SetupTopics.Count - 1
            ConfigNetwork.mqttTopics.Add(SetupTopics.Item(idx))
        Next idx
    End Sub

    ''' <summary>
    ''' True only when SaverAPI returns OK.
    ''' </summary>
    Public Function SaverX_StartNetwork() As Boolean
        ' A fresh configuration means the topics sent come only from SetupTopics, not from an
        ' earlier start.
        Dim Config As New SaverAPI.SaverNetworkConfiguration
        SetupNetwork_ClassToArray_AT(Config)
        Dim ret As SaverAPI.ErrorInformation = Sdll.StartNetwork(Config)
        If ret.errorCode = SaverAPI.SaverError.OK Then Return True Else Return False
    End Function

    ''' <summary>
    ''' True only when SaverAPI returns OK for the stop.
    ''' </summary>
    Public Function SaverX_StopNetwork() As Boolean
        Dim ret As SaverAPI.ErrorInformation = Sdll.StopNetwork
        If ret.errorCode = SaverAPI.SaverError.OK Then Return True Else Return False
    End Function

    Public Sub SaverX_removeTopic(ndx As Integer)
        ' A negative index is ignored; otherwise the topic is removed locally even when the
        ' driver's removal fails, since ret is not checked.
        If ndx >= 0 Then
            Dim sTopic As String = SetupTopics.Item(ndx)
            Dim ret As SaverAPI.ErrorInformation = Sdll.NetworkRemoveMessageTopics(sTopic)
            SetupTopics.Remove(ndx)
        End If
    End Sub

    Public Sub SaverX_removeTopicAll()
        ' The driver result is not checked; the local list is emptied by removing the first entry
        ' Count times.
        Dim ret As SaverAPI.ErrorInformation = Sdll.NetworkRemoveAllTopics()
        Dim T_cnt As Integer = SetupTopics.Count
        For I0 As Integer = 0 To T_cnt - 1
            SetupTopics.Remove(0)
        Next
    End Sub
    Public Sub SaverX_addTopic(ByVal topic As String)
        ' The topic is added locally only when the driver accepts it, keeping SetupTopics matched
        ' to the registered topics.
        Dim ret As SaverAPI.ErrorInformation = Sdll.NetworkAddMessageTopics(topic)
        If ret.errorCode = SaverAPI.SaverError.OK Then SetupTopics.Add(topic)
    End Sub
    ''' <summary>
    ''' Replaces the type 1 payload without clearing it first; returns -1 on success and 0 when the
    ''' API reports an error.
    ''' </summary>
    Public Function SaverX_Com_UpdateAttachment_AT(ByRef Bytes() As Byte) As Integer
        Dim Results As Integer = -1
        Dim attach As New SaverAPI.SaverAttachment(1, Bytes)
        Dim ret As SaverAPI.ErrorInformation = cSaver.SetAttachment(attach)  'update only attachment 
        If Not (ret.errorCode = 0) Then Results = 0
        Return Results
    End Function
    ''' <summary>
    ''' Attachment types by number: 2 note, 3 first image, 4 second image, each cleared before it is
    ''' set. These overloads take a file name and the later ones a byte array; all return -1 on
    ''' success and, after showing the API message, False (0) on failure.
    ''' </summary>
    Public Function SaverX_Com_SetupSend_AT_note(ByVal fname As String) As Integer
        Dim attach As New SaverAPI.SaverAttachment(2, fname)
        Dim SaverStatus As SaverAPI.ErrorInformation = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.gatewayNote)
        SaverStatus = cSaver.SetAttachment(attach)
        If Not (SaverStatus.errorCode = 0) Then
            MsgBox(SaverStatus.errorMessage)
            Return False
        End If
        Return -1
    End Function
    Public Function SaverX_Com_SetupSend_AT_img1(ByVal fname As String) As Integer
        Dim attach As New SaverAPI.SaverAttachment(3, fname)
        Dim SaverStatus As SaverAPI.ErrorInformation = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.gatewayImage1)
        SaverStatus = cSaver.SetAttachment(attach)
        If Not (SaverStatus.errorCode = 0) Then
            MsgBox(SaverStatus.errorMessage)
            Return False
        End If
        Return -1
    End Function
    Public Function SaverX_Com_SetupSend_AT_img2(ByVal fname As String) As Integer
        Dim attach As New SaverAPI.SaverAttachment(4, fname)
        Dim SaverStatus As SaverAPI.ErrorInformation = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.gatewayImage2)
        SaverStatus = cSaver.SetAttachment(attach)
        If Not (SaverStatus.errorCode = 0) Then
            MsgBox(SaverStatus.errorMessage)
            Return False
        End If
        Return -1
    End Function
    Public Function SaverX_Com_SetupSend_AT_note(ByRef Attachment() As Byte) As Integer
        Dim attach As New SaverAPI.SaverAttachment(2, Attachment)
        Dim SaverStatus As SaverAPI.ErrorInformation = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.gatewayNote)
        SaverStatus = cSaver.SetAttachment(attach)
        If Not (SaverStatus.errorCode = 0) Then
            MsgBox(SaverStatus.errorMessage)
            Return False
        End If
        Return -1
    End Function
    Public Function SaverX_Com_SetupSend_AT_img1(ByRef Attachment() As Byte) As Integer
        Dim attach As New SaverAPI.SaverAttachment(3, Attachment)
        Dim SaverStatus As SaverAPI.ErrorInformation = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.gatewayImage1)
        SaverStatus = cSaver.SetAttachment(attach)
        If Not (SaverStatus.errorCode = 0) Then
            MsgBox(SaverStatus.errorMessage)
            Return False
        End If
        Return -1
    End Function
    Public Function SaverX_Com_SetupSend_AT_img2(ByRef Attachment() As Byte) As Integer
        Dim attach As New SaverAPI.SaverAttachment(4, Attachment)
        Dim SaverStatus As SaverAPI.ErrorInformation = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.gatewayImage2)
        SaverStatus = cSaver.SetAttachment(attach)
        If Not (SaverStatus.errorCode = 0) Then
            MsgBox(SaverStatus.errorMessage)
            Return False
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Writes only the configuration, leaving every attachment slot on the unit untouched.
    ''' </summary>
    Public Function SaverX_Com_SetupSend_AT_send(ByVal StartDate As Date) As Integer      '
        Dim AT_Config As New SaverAPI.SaverConfiguration
        Call Setup_ClassToArray_AT(AT_Config, StartDate)
        Dim SaverStatus As SaverAPI.ErrorInformation = cSaver.SetConfiguration(AT_Config)
        If SaverStatus.errorCode = 0 Then
            Return -1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Type 5 holds a PEM certificate, cleared and then replaced the same way as the gateway
    ''' attachments.
    ''' </summary>
    Public Function SaverX_Com_SetupSend_AT_Certificate(ByRef Attachment() As Byte) As Integer
        Dim attach As New SaverAPI.SaverAttachment(5, Attachment)
        Dim SaverStatus As SaverAPI.ErrorInformation = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.certificatePEM)
        SaverStatus = cSaver.SetAttachment(attach)
        If Not (SaverStatus.errorCode = 0) Then
            MsgBox(SaverStatus.errorMessage)
            Return False
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Clears the payload, note and both image slots, each in its own Try so one failure does not
    ''' stop the rest. API errors are shown, exceptions are swallowed, and the method always returns
    ''' -1; the certificate slot is not among those cleared.
    ''' </summary>
    Public Function SaverX_Clear_AT() As Integer      '
        Dim SaverStatus As New SaverAPI.ErrorInformation
        Try
            SaverStatus = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.gatewayPayload)
            If Not (SaverStatus.errorCode = 0) Then
                MsgBox(SaverStatus.errorMessage)
            End If
        Catch ex As Exception

        End Try
        Try
            SaverStatus = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.gatewayNote)
            If Not (SaverStatus.errorCode = 0) Then
                MsgBox(SaverStatus.errorMessage)
            End If
        Catch ex As Exception

        End Try
        Try
            SaverStatus = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.gatewayImage1)
            If Not (SaverStatus.errorCode = 0) Then
                MsgBox(SaverStatus.errorMessage)
            End If
        Catch ex As Exception

        End Try
        Try
            SaverStatus = cSaver.ClearAttachment(SaverAPI.SaverAttachmentType.gatewayImage2)
            If Not (SaverStatus.errorCode = 0) Then
                MsgBox(SaverStatus.errorMessage)
            End If
        Catch ex As Exception

        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Returns -1 with CalDate taken from the device calibration, or False (0) when the read
    ''' throws, leaving CalDate unchanged.
    ''' </summary>
    Public Function SaverX_Com_GetCalDate_AT(ByRef CalDate As Date) As Integer
        Dim Results As Integer = -1
        Dim SaverCal As New SaverAPI.SaverCalibration
        Try
            SaverCal = cSaver.GetCalibration
            CalDate = SaverCal.Time
        Catch ex As Exception
            Return False
        End Try
        Return Results
    End Function

#End Region

#Region "Gateway PULSE"
    ''' <summary>
    ''' Holds the unit in reset for 250 ms: apply, wait, release. Failures are reported in message
    ''' boxes, but the method returns -1 in every case.
    ''' </summary>
    Public Function SaverX_Com_PulseReset() As Integer
        Dim Results As Integer = -1        'Rev 1.73 added delay to reset 
        If ResetControl(RESET_APPLY) Then
            System.Threading.Thread.Sleep(250)
            If ResetControl(RESET_RELEASE) Then                               'Wait .25 of a second and the reset will have occurred
            Else
                MsgBox("Reset was not successfully released.", MsgBoxStyle.Exclamation, "saverii.dll error")
            End If
        Else
            MsgBox("Reset was not successfully applied.", MsgBoxStyle.Exclamation, "saverii.dll error")
        End If
        Return Results
    End Function

    ''' <summary>
    ''' Loads a boot image into the flash buffer and, after the user confirms, copies it to address
    ''' &amp;H8000. byFlashData must be exactly &amp;H4200 bytes; a wrong length or a DLL failure
    ''' returns 0, and a Cancel at the confirmation returns -1, the same value as success.
    ''' </summary>
    Public Function SaverX_Com_FlashWrite8000(ByRef byFlashData() As Byte) As Integer

        ' Description:  This routine programs the Flash Memory Boot data and functions described in a SAVERII.SRC

        ' Validate Bin file is correct type
        Dim lAddr1 As Integer
        Dim lAddr2 As Integer
        Dim Results As Integer
        Dim lBytesWritten As Integer
        Dim return2 As Integer = -1
        Dim lAddrCount As Integer

        lAddrCount = &H4200           '16896
        lAddr1 = 0
        If byFlashData.Length <> lAddrCount Then
            MsgBox("Not Original Support File")
            Return 0
        End If
        ' Write data to Flash buffer (read flash buffer first)
        Dim result = FlashMemoryAccess(FLASH_BUFFER_WRITE, lAddrCount, lAddr1, byFlashData(0), lBytesWritten)

        If Not result Then
            MsgBox("SaverII.dll returned an error reading pages of the flash memory.", MsgBoxStyle.Exclamation, "Flash Memory Error")
            Return 0
        End If
        System.Threading.Thread.Sleep(250)         'Wait .25 of a second before execution

        ' Get confirmation that we want to write data to the Flash Memory
        If MsgBox("Caution - This will write data to the flash memory.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "Block Address Caution") = vbCancel Then
            Return return2
        End If


        ' Write 0x4000 bytes to Flash file
        lAddr2 = &H8000       ' Redundant Flash address - 8197 for redundant 32K
        Results = FlashMemoryAccess(FLASH_BUFFER_COPY, 0, lAddr2, byFlashData(0), lBytesWritten)

        If Not Results Then
            MsgBox("SaverII.dll returned an error reading the redundant area of the flash memory.", MsgBoxStyle.Exclamation, "Flash Memory Error")
            Return 0
        End If

        Return return2
    End Function

#End Region
    ''' <summary>
    ''' Reads an AT/AM event data file through SaverAPI and discards the result; returns True
    ''' whenever the read does not throw.
    ''' </summary>
    Public Function test1(ByVal Fname As String) As Boolean

        Dim t3 As New SaverAPI.SaverATSaverAMDeviceData
        Dim t2 As New SaverAPI.SaverATSaverAM
        t3 = t2.ReadEventDataFromFile(Fname)
        t2 = Nothing

        Return True
    End Function


    ''' <summary>
    ''' Public entry to the private serializer, giving callers the same image that
    ''' SaverX_Com_SetupSend and SaverX_EventsPossible send to the DLL.
    ''' </summary>
    Public Sub SaverX_Com_Config(ByRef ConfigData() As Byte)
        Setup_ClassToArray(ConfigData)
    End Sub
End Class
