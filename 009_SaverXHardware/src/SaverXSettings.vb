' Defines serializable settings objects for a data-logging device, each a plain holder of public
' fields with no validation, so any value range must be enforced by the code that fills them. The
' scalar classes cover general acquisition, alarm, network, cellular, GPS, per-channel, gateway
' and trip-text settings. The collection classes wrap CollectionBase's inner list with typed
' indexers and add, insert and remove-by-index members. Starting values come from constructors
' where present, but Setup_Gateways and Setup_TripText get theirs only when DefaultValues or
' DefaultText is called explicitly after construction.
Imports SaverAPI


' Common Settings  verions 1.0

<Serializable()> _
Public Class Setup_General
    ''' <summary>
    ''' Has no constructor, so every numeric field starts at 0, every Boolean at False and both
    ''' strings at Nothing until a caller assigns them. Many options are held as Single even where
    ''' they act as switches.
    ''' </summary>
    Public DLLpath As String
    Public DataFormat As Single
#Region "Start Method"
    Public StartMethod As Single
    Public PushButton As Single
    Public AuxDevices As Single
    Public ExternalTrigger As Single
    Public TestInput As Single
    Public SettlingTime As Single
#End Region
#Region "LED Control"
    Public LED_HeartBeat As Single
    Public LED_LowBattery As Boolean
    Public LED_Network As Boolean
    Public LED_SignalEvent As Boolean
    Public LED_TimerEvent As Boolean
#End Region
#Region "Sig Mode"
    Public SigMemoryProtection As Single
    Public SigSampleRate As Single
    Public SigMaxEventCnt As Single
    Public SigSamplePreCount As Single
    Public SigSamplePostCount As Single
    Public SigMemoryPrecentage As Single
#End Region
#Region "Timer Mode"
    Public TimerMemoryProtection As Single
    Public TimerSampleRate As Single
    Public TimerMaxEventCnt As Single
    Public TimerModeWakeupInterval As Single
    Public TimerSampleCount As Single
    Public SigTrigSamplCnt As Single
#End Region
#Region "Temp & RH"
    Public SigTempRH As Single
    Public TimerTempRH As Single
#End Region
#Region "Temp & RH Alarm"
    Public TimerTempAlarm As Single
    Public TimerTempAlarmHi As Single
    Public TimerTempAlarmLo As Single
    Public TimerTempAlarmCnt As Single
    Public TimerRHAlarm As Single
    Public TimerRHAlarmHi As Single
    Public TimerRHAlarmLo As Single
    Public TimerRHAlarmCnt As Single
    Public TimerPressureAlarm As Single
    Public TimerPressureAlarmHi As Single
    Public TimerPressureAlarmLo As Single
    Public TimerPressureAlarmCnt As Single
#End Region
#Region "SMS"
    ''' <summary>
    ''' Starts as Nothing, not an empty string, so readers must allow for a null phone number.
    ''' </summary>
    Public SMSPhoneNumber As String
#End Region
#Region "Network"
    Public TX_Events As Boolean

    Public TX_IncludeData As Boolean


#End Region
#Region "Tilt Alarm"
    Public TimerTiltAlarm As Single
    Public TimerTiltAlarmHi As Single
    Public TimerTiltAlarmLo As Single
    Public TimerTiltAlarmCnt As Single
#End Region

End Class

<Serializable()> _
Public Class Setup_General_network
    Public serverURL As String
    Public transmitTopic As String
    Public serverPort As Integer
    Public serverUsername As String
    Public serverPassword As String


    ''' <summary>
    ''' Only the connection fields get values here. Username and password start as empty strings
    ''' rather than Nothing, so code that reads them before they are configured gets a non-null
    ''' value.
    ''' </summary>
    Public Sub New()
        serverURL = "m14.cloudmqtt.com"
        serverPort = 15399
        transmitTopic = "GalletroDemoData"
        serverUsername = ""
        serverPassword = ""
    End Sub



End Class
<Serializable()> _
Public Class Setup_General_Cell
    Public enableCell As Boolean
    Public serverURL As String
    Public transmitTopic As String
    Public serverPort As Integer
    Public serverUsername As String
    Public serverPassword As String

    Public heartBeatInterval As Integer

    Public transmitOnPeriod As Integer
    Public transmitRetryInterval As Integer

    Public transmitRetryMode As SaverCellModeEnum

    Public transmitMinimumPower As Integer

    Public enableSignalEventTransmit As Boolean
    Public thresholdSignalEventTransmit As Single
    'The following is for the APN for the cell phone
    Public cellSimApn As String


    ''' <summary>
    ''' Only the connection fields are set. enableCell stays False, the intervals and powers stay 0,
    ''' transmitRetryMode keeps its enum's zero value and cellSimApn stays Nothing until assigned.
    ''' </summary>
    Public Sub New()
        serverURL = "m14.cloudmqtt.com"
        serverPort = 15399
        transmitTopic = "GalletroDemoData"
        serverUsername = ""
        serverPassword = ""
    End Sub


End Class

<Serializable()> _
Public Class Setup_TransmitTopics
    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Integer) As String
        Get
            ' List.Item returns Object, so this getter relies on an implicit conversion to String.
            ' An index outside 0 to Count-1 throws ArgumentOutOfRangeException.
            Return List.Item(index)
        End Get
        Set(ByVal value As String)
            List.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the zero-based position of the new entry. Adding to an empty list returns 0, and the
    ''' next add returns 1.
    ''' </summary>
    Public Function Add(ByVal value As String) As Integer
        Return List.Add(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As String)
        ' Index may equal Count, which appends. A larger index throws.
        List.Insert(index, value)
    End Sub

    ''' <summary>
    ''' Removes by position, not by value, so callers holding a string must locate its index first.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub

End Class

<Serializable()> _
Public Class Setup_General_GPS
    Public enableGPS As Boolean
    Public useExternalGPS As Boolean
    Public gpsSampleInterval As Integer
    Public gpsSamplePeriod As Integer
    Public gpsSampleQuality As SaverGPSQualityEnum
    Public syncSaverClockToGPS As Boolean

    Public gpsMinimumPower As Integer
End Class

<Serializable()> _
Public Class Setup_ChannelDetail
    Public ChannelID As Integer
    Public UnitsID As Integer
    Public InputCoupling As Single
    Public FullScaleRange As Single
    Public FilterFreq_FourPole As Single
    Public InputSensitivity As Single
#Region "Include in _Signal_ Mode..."
    Public IncludeInSignalModeDynamicGroup As Single
    Public IncludeInSignalModeStaticGroup As Single
    Public IncludeInSignalModeTriggerGroup As Single
    Public SignalModeTriggerHigh As Single
    Public SignalModeTriggerLow As Single
#End Region
#Region "Include in _Timer_ Mode..."
    Public IncludeInTimerModeDynamicGroup As Single
    Public IncludeInTimerModeStaticGroup As Single
    Public IncludeInAlarmGroup As Single
    Public AlarmHighThreshold As Single
    Public AlarmLowThreshold As Single
#End Region
    Public Reserved1 As Single
    Public Reserved2 As Single
    Public Description As String

    ''' <summary>
    ''' UnitsID is set to 0, which is already its default. InputCoupling is the only field given a
    ''' non-zero start value (1); every other Single starts at 0 and Description starts as Nothing.
    ''' </summary>
    Public Sub New()
        UnitsID = 0
        InputCoupling = 1
    End Sub
End Class


<Serializable()> _
Public Class Setup_Channels
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Entries are reference objects, so changing a field on an item read from here changes the
    ''' stored channel.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Setup_ChannelDetail
        Get
            Return List.Item(index)
        End Get
        Set(ByVal value As Setup_ChannelDetail)
            List.Item(index) = value
        End Set
    End Property

    Public Function Add(ByVal value As Setup_ChannelDetail) As Integer
        Return List.Add(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Setup_ChannelDetail)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub
End Class

<Serializable()> _
Public Class Setup_MonitoredUnitsList
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Same typed wrapper pattern as the other string list, kept as a separate type so the two
    ''' lists cannot be mixed.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As String
        Get
            Return List.Item(index)
        End Get
        Set(ByVal value As String)
            List.Item(index) = value
        End Set
    End Property

    Public Function Add(ByVal value As String) As Integer
        Return List.Add(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As String)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub
End Class

<Serializable()> _
Public Class Setup_Gateways
    ''' <summary>
    ''' The range and time fields are plain Integers holding values from the nested enums below, so
    ''' any integer can be stored, including one that matches no enum member.
    ''' </summary>
    Public GatewayInUse As Integer
    Public TripLength As Integer
    Public DropHtRng As Integer
    Public ShockRng As Integer
    Public ShockRecordTime As Integer
    Public VibFreqRng As Integer
    Public VibFreqLines As Integer

    Enum Gateway
        General = 0
        Drop
        Shock
        Vib
        Drop_Vib
        Shock_Vib
    End Enum

    Enum DropHtRanges
        in_24 = 0
        in_48
        in_72
    End Enum

    ''' <summary>
    ''' Starts at 1 rather than 0, so G_10 is 2 and G_100 is 5. A stored 0 matches no shock range.
    ''' </summary>
    Enum ShockRanges
        G_5 = 1
        G_10
        G_20
        G_50
        G_100
        G_200
    End Enum

    Enum ShockRecordTimes
        msec_100 = 0
        msec_200
        msec_500
        msec_1000
        msec_2000
        msec_5000
    End Enum

    Enum VibFreqRanges
        Hz_50 = 0
        Hz_100
        Hz_250
        Hz_500
    End Enum

    Enum VibAnalysisLines
        Lines_100 = 0
        Lines_200
        Lines_400
        Lines_800
    End Enum

    ''' <summary>
    ''' Not a constructor, so a fresh instance keeps all fields at 0 until this is called. Tracing
    ''' the enums gives DropHtRng = 1, ShockRng = 5, ShockRecordTime = 0, VibFreqRng = 2 and
    ''' VibFreqLines = 2. TripLength is a bare 14 with no enum behind it.
    ''' </summary>
    Public Sub DefaultValues()
        GatewayInUse = 0
        TripLength = 14
        DropHtRng = DropHtRanges.in_48
        ShockRng = ShockRanges.G_100
        ShockRecordTime = ShockRecordTimes.msec_100
        VibFreqRng = VibFreqRanges.Hz_250
        VibFreqLines = VibAnalysisLines.Lines_400
    End Sub
End Class

<Serializable()> _
Public Class Setup_TripText
    Implements System.ICloneable

    Public ShipTo As String
    Public ShipFrom As String
    Public ShipVia As String
    Public Notes As String
    Public Message As String
    Public ProjectID As String
    Public TripID As String
    Public Country As String
    Public Region As String
    Public TransportType As String
    Public LoadingType As String
    Public CargoDescription As String
    Public ImageFile1 As String
    Public ImageFile2 As String


    ''' <summary>
    ''' Sets every text field to an empty string, except Message, which gets an instruction prompt.
    ''' Without this call the fields stay Nothing.
    ''' </summary>
    Public Sub DefaultText()
        ShipTo = ""
        ShipFrom = ""
        ShipVia = ""
        Notes = ""
        Message = "Take Digital Photos of Instrument Mounting Location and note X-Y-Z orientations."
        ProjectID = ""
        TripID = ""
        Country = ""
        Region = ""
        TransportType = ""
        LoadingType = ""
        CargoDescription = ""
        LoadingType = ""
        CargoDescription = ""
        ImageFile1 = ""
        ImageFile2 = ""
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' Makes a shallow copy. All fields are immutable strings, so assigning a field on the
        ' clone never changes the original.
        Return Me.MemberwiseClone()
    End Function

End Class
