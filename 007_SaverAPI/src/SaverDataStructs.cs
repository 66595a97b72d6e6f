namespace SaverAPI {
    #region Public Enumerations

    /// <summary>
    /// Defines a list of possible return codes.
    /// </summary>
    public enum SaverError : int {
        /// <summary>
        /// The only negative code; every shown Saver method reports it.
        /// </summary>
        NotImplemented = -1,
        #region USB DLL Return Codes
        /// <summary>
        /// Values 0 to 21 come from the USB DLL layer, so the gap after OK is part of the
        /// numbering.
        /// </summary>
        OK = 0,
        Timeout = 10,
        InvalidHandle = 11,
        InvalidParameter = 12,
        InvalidFileName = 13,
        InsufficientResources = 14,
        DeviceNotFound = 15,
        DriverError = 16,
        InternalError = 17,
        DLLIsRunning = 18,
        DLLIsStopped = 19,
        UserCancelled = 20,
        ResourceNotAvailable = 21,
        #endregion USB DLL Return Codes
        #region Saver Specific Error Codes
        /// <summary>
        /// Device-reported errors start at 100, well clear of the USB DLL range.
        /// </summary>
        NoReply = 100,
        OperationFailed = 101,
        PermissionError = 102,
        InvalidRequest = 103,
        InvalidSource = 104,
        InvalidType = 105,
        InvalidAction = 106,
        InvalidTarget = 107,
        InvalidPeripheral = 108,
        InvalidIndex = 109,
        InvalidID = 110,
        InvalidTag = 111,
        UnknownParameter = 112,
        InvalidMode = 113,
        InvalidData = 114,
        InvalidTableID = 115,
        InvalidTableIndex = 116,
        InvalidTableCount = 117,
        InvalidTableEntrySize = 118,
        InvalidTableData = 119,
        InsufficientMemory = 120
        #endregion Saver Specific Error Codes
    }

    /// <summary>
    /// Defines a list of Saver Types.
    /// </summary>
    public enum SaverType : int {
        /// <summary>
        /// SaverAM is 0 and SaverAT is 1 here, the reverse of GalletroDeviceTypes, so the two enums
        /// cannot be cast into each other.
        /// </summary>
        SaverAM = 0,
        SaverAT = 1,
        SaverAL = 2,
    }

    /// <summary>
    /// Defines a list of possible Saver status codes.
    /// </summary>
    public enum SaverStatusEnum: int {
        Idle        = 0,
        Settling    = 1,
        Running     = 2,
        Erasing     = 3,
        Calibrating = 4,
        Parked      = 5,
        TestMode    = 6
    }

    /// <summary>
    /// Defines a list of possible Saver execute commands.
    /// </summary>
    public enum SaverExecuteCmdEnum: int {
        StartSaverDataCollection    = 0,
        StopSaverDataCollection     = 1,
        ClearSaverMemory            = 2,
        ClearSaverMemoryAndStart    = 3,
        ResetConfigurationToDefault = 4,
        SaverChargingOff            = 5,
        SaverChargingAt100mA        = 6,
        SaverChargingAt500mA        = 7,
        /// <summary>
        /// Charging commands 5 to 8 follow the same order as SaverChargeModeEnum 0 to 3.
        /// </summary>
        SaverRapidCharging			= 8,
        DischargeTestOn				= 9,
        DischargeTestOff			= 10,
        StartBootLoader				= 11,
        ParkSaver					= 12,
        EnterTestMode				= 13,
        ExitTestMode				= 14,
        RunTest						= 15,  
        SystemReset					= 16, 
        LEDFlashStart				= 17, 
        LEDFlashStop				= 18, 
        ClearUserAndPswd			= 19,
        // Other names: Start clears and starts, Resume starts without clearing, Sleep parks the unit.
        Start = ClearSaverMemoryAndStart, Resume = StartSaverDataCollection, Stop = StopSaverDataCollection, Sleep = ParkSaver
    }

    /// <summary>
    /// Defines a list of possible Saver start modes.
    /// </summary>
    public enum SaverStartModeEnum: int {
        ImmediateStart          = 0,
        StartOnButtonOrCommand  = 1,
        DelayedStart            = 2
    }

    /// <summary>
    /// Defines a list of possible Saver data modes.
    /// </summary>
    public enum SaverDataModeEnum: int {
        FillAndStop = 0,
        FillAndWrap = 1,
        MaxOverwrite = 2
    }

    /// <summary>
    /// Defines a list of possible Saver filter modes.
    /// </summary>
    public enum SaverFilterModeEnum: int {
        /// <summary>
        /// Values are not in frequency order: AutoFilter is 4, and 200Hz and above were numbered
        /// after it.
        /// </summary>
        Filter50Hz = 0,
        Filter100Hz  = 1,
        Filter250Hz  = 2,
        Filter300Hz  = 3,
        AutoFilter  = 4,
        Filter200Hz = 5,
        Filter400Hz = 6,
        Filter800Hz = 7,
        Filter1600Hz   = 8
    }

    /// <summary>
    /// Defines a list of possible Saver cellular modes.
    /// </summary>
    public enum SaverCellModeEnum: int {
        /// <summary>
        /// Numbering starts at 1, so 0 is not a valid cell mode.
        /// </summary>
        Continuous = 1,
        ConstantInterval = 2,
        IncreasingInterval = 3,
        ExponentialInterval = 4

    }

    /// <summary>
    /// Defines a list of possible Saver GPS Quality settings.
    /// </summary>
    public enum SaverGPSQualityEnum: int {
        /// <summary>
        /// Starts at 1; 0 is not a defined quality.
        /// </summary>
        Any = 1,
        Low = 2,
        Medium = 3,
        High = 4
    }

    /// <summary>
    /// Defines a list of possible Saver event types.
    /// </summary>
    public enum SaverEventTypeEnum: int {
        SignalEvent = 0,
        TimerEvent = 1
    }

    /// <summary>
    /// Defines a list of possible charging modes.
    /// </summary>
    public enum SaverChargeModeEnum : int {
        ChargingOff = 0,
        Charging100mA = 1,
        Charging500mA = 2,
        ChargingRapid = 3
    }

    /// <summary>
    /// Defines a list of possible attachment slots.
    /// </summary>
    public enum SaverAttachmentType : int {
        /// <summary>
        /// Slots start at 1; 0 is not a defined slot.
        /// </summary>
        Combined	    = 1,
        Notes		    = 2,
        Image_1		    = 3,
        Image_2		    = 4,
        CalCertificate  = 5,
        DataCal         = 6,
        gatewayPayload = Combined, gatewayNote = Notes, gatewayImage1 = Image_1, gatewayImage2 = Image_2, certificatePEM = CalCertificate,
        PD7_S_Notes = Notes, PD7_S_Image_1 = Image_1, PD7_S_Image_2 = Image_2, PD7_S_Operating_System = CalCertificate
    }

    /// <summary>
    /// Defines a list of Saver timeouts in milliseconds for use in USB communications.
    /// </summary>
    internal enum SaverCommTimeOuts : int {
        /// <summary>
        /// Passed as the per-packet wait in GetUSBResponse, in milliseconds.
        /// </summary>
        BasicCommand            = 3000,     //3s
        SingleEvent             = 6000,     //6s 
        /// <summary>
        /// Four minutes, for reading every stored event in one operation.
        /// </summary>
        AllEvents               = 240000    //240s
    }


    #endregion Public Enumerations

}
