Imports SaverAPI
Imports System
Imports System.Convert
Imports C1.C1Zip
Imports UDataClass_40

''' <summary>
''' The values are explicit, so converting to and from Integer gives 0, 1 and 2.
''' </summary>
Public Enum AutoZero_Type
  None = 0
  PreTrigger = 1
  MeanRemoval = 2
End Enum

''' <summary>
''' Structures copy on assignment, so changing a field of a copy, such as one returned by a
''' property, leaves the source unchanged.
''' </summary>
Public Structure DefaultsValues
  Dim AutoZero As Integer
  Dim SoftFilterType As Integer
  Dim SoftFilterFreq As Integer
  Dim VibMeanRemoval As Boolean
  Dim SRStype As Byte
  Dim SRSDamping As Single


  Dim DisplayPSDStatus As Boolean

  Dim DisplayQH_Pressure As Boolean
  Dim DisplayQH_Altitude As Boolean

  Dim GPS_TiltAngle As Single
  Dim GPS_SideAngle As Single
  Dim GPS_FollowRange As Single
  Dim GPS_TopTen As Boolean
  Dim GPS_Events_Vib As Boolean
  Dim GPS_Events_Shock As Boolean
  Dim GPS_Events_Drop As Boolean
  Dim GPS_VGain_Vib As Single
  Dim GPS_VGain_Shock As Single
  Dim GPS_VGain_Drop As Single
  Dim Park_After_Read As Boolean
  Dim SetupNetwork As SaverNetworkConfiguration

  Dim DisplayQH_StaticOrientation As Boolean

End Structure
Public Structure SaverXGPS
  Dim EventID As Integer
  Dim FixStatus As Byte
  ''' <summary>
  ''' When unset, FixTime holds the Date default and FixType holds Nothing rather than "".
  ''' </summary>
  Dim FixTime As Date
  Dim FixType As String
  Dim Lat As Double
  Dim Lon As Double
  Dim Speed As Single
  Dim Heading As Single
End Structure
Public Structure SaverXEventNotes
  Dim EventID As Integer
  Dim EventTagID As Integer
  ''' <summary>
  ''' The String type itself enforces no length.
  ''' </summary>
  Dim EventTagNote As String    '- length to first 0x000      Should support up to 127 bytes     
End Structure
Public Structure SaverXEventDetailVibResults
  Dim EventID As Integer
  Dim Channel As Byte         '0= mic 1=vib 2=sm500sens1 3=sm500Sens2 4=sm500sens3
  Dim GRMS As Single
  Dim MeanRemoval As Boolean
  Dim chMax As Single
  Dim chMin As Single
  Dim MarkerMax As Integer
  Dim MarkerMin As Integer

End Structure
Public Structure SaverXEventDetailChanResults
  Dim EventID As Integer
  Dim Channel As Byte

  Dim chMax As Single
  Dim chMin As Single
  Dim Mean As Single
  Dim RMS As Single
  Dim AutoZero As Integer
  Dim Accel As Single
  Dim Duration As Single
  Dim DeltaV As Single
  Dim SoftFilterType As Integer
  Dim SoftFilterFreq As Integer
  Dim MarkerMax As Integer
  Dim MarkerMin As Integer
  Dim MarkerA1 As Integer
  Dim MarkerD1 As Integer
  Dim MarkerD2 As Integer
  Dim MarkerV1 As Integer
  Dim MarkerV2 As Integer
End Structure
Public Structure SaverXEventDropHtResults
  Dim EventID As Integer
  Dim DropHeight As Single   '-- stores the drop height value calculated for the return event
  Dim DropTypeID As Integer
  Dim MarkerDH1 As Integer
  Dim MarkerDH2 As Integer
  Dim MarkerDHLimit1 As Integer
  Dim MarkerDHLimit2 As Integer
  Dim Feature1 As Integer
  Dim Feature2 As Integer
  Dim Feature3 As Integer
  Dim Feature4 As Integer
End Structure
''' <summary>
''' Unset fields are zero, so a zero reading and a missing one look the same.
''' </summary>
Public Structure ATSensorData
  Dim EventID As Integer
  Dim Tilt_XAxis As Single
  Dim Tilt_YAxis As Single
  Dim Tilt_ZAxis As Single
  Dim Temperature1 As Single
  Dim Temperature2 As Single
  Dim Pressure As Single
  Dim Humidity As Single
  Dim Light As Integer

End Structure

' ============================================================================================
' The .SXd data file (written by the driver's _EventData, read by SaverXDataReaderClass).
' All numbers are little-endian; strings are ASCII. Offsets are in bytes.
'
' Header
'    0   4  Magic, ASCII "SXd1"
'    4   4  Int32  UnitType
'    8  16  UnitID       ASCII, NUL-padded
'   24  16  FirmwareRev  ASCII, NUL-padded, at least 12 characters; characters 6-11 hold the
'                        code version read with Val (3 or more: events carry GPS), e.g. "SaverX 03.10"
'   40  16  BootCodeRev  ASCII, NUL-padded
'   56  16  HardwareRev  ASCII, NUL-padded
'   72   4  Int32  SignalCount       events in Signal memory (Mem.Signal = 0)
'   76   4  Int32  TimerCount        events in Timer memory (Mem.Timer = 1)
'   80   4  Int32  AttachmentOffset  absolute; 0 = no attachment
'   84   4  Int32  AttachmentLength
'   88   4 × (SignalCount + TimerCount)  Int32 absolute offset of each event record: the Signal
'                        events in order, then the Timer events
'
' Attachment: AttachmentLength bytes at AttachmentOffset, kept as the unit stores them: bytes
'   00 01 .. 09, Int32 length + the .SXs setup XML, then optionally Int32 length + image 1 bytes
'   and Int32 length + image 2 bytes (as AttachmentDecodeToFiles reads it).
'
' Event record
'    0   2  Int16  Year (0 = event without time: EventTime comes back as Date.MinValue)
'    2   1  Month   3  1  Day   4  1  Hour   5  1  Minute   6  1  Second   (UTC)
'    7   1  SubSecondOrder
'    8   1  Valid
'    9   1  GPSenable (0 or 1)
'   10   1  GPSFixStatus (0 = fix, 255 = no fix)
'   11   1  DataFormat
'   12   4  Single SampleRate (samples per second)
'   16   4  Int32  SampleCount (samples per dynamic channel)
'   20   4  Single Temperature
'   24   4  Single RH
'   28   4  Int32  DynamicChannelMap  bit n = device channel n (0..15)
'   32   4  Int32  StaticChannelMap   bit n = static channel n (0..13); bit 13 = pressure
'   36   2  Int16  L, length of the GPS string (0 = none)
'   38   L  GPS string "lat_lon_dd.mm.yyyy_HH:MM:SS_spd_hdg", e.g.
'           "N45.30.15_W075.40.30_14.12.2026_10:20:30_012_090" (spd, hdg: 3 digits)
'   then  Int16 × StaticChannelCount   StaticData, in bit order (pressure, in tenths of hPa, last)
'   then  Single × DynamicChannelCount FullScale, in bit order (0 = from the setup's sensitivity,
'                                      205 = 500 g)
'   then  Int16 × SampleCount per dynamic channel, channel after channel in bit order (signed
'         counts; value = count / 32768 × FullScale)
'   The channel counts are the numbers of bits set in the two maps.
' ============================================================================================
Public Class SaverXDataReaderClass

  Public Enum Mem
    Signal = 0
    Timer = 1
    ''' <summary>The live event a networked unit sends (read from its signal events).</summary>
    fsRamBuffer = 2
  End Enum

  Public Structure Instrument_Details
    Dim UnitID As String
    Dim UnitType As Integer
    Dim FirmwareRev As String
    Dim BootCodeRev As String
    Dim HardwareRev As String
  End Structure

  ''' <summary>
  ''' One event as the readers hand it on. DynamicData holds the .SXd counts, DynamicDataAT the AT
  ''' values in g and DynamicDataTP the text files' values, each indexed (channel, sample).
  ''' Temperature and RH of 1000 mean no reading.
  ''' </summary>
  Public Structure Event_Details
    Dim EventTime As Date
    Dim SubSecondOrder As Byte
    Dim Valid As Byte
    Dim GPSenable As Byte
    Dim GPSFixStatus As Byte
    Dim GPSLocation As String
    Dim DataFormat As Byte
    Dim SampleRate As Single
    Dim SampleCount As Integer
    Dim Temperature As Single
    Dim RH As Single
    Dim Pressure As Single
    Dim Altitude As Single
    Dim StaticChannelMap As Integer
    Dim StaticChannelCount As Integer
    Dim StaticData() As Integer
    Dim DynamicChannelMap As Integer
    Dim DynamicChannelCount As Integer
    Dim FullScale() As Single
    Dim DynamicData(,) As Short
    Dim DynamicDataAT(,) As Single
    Dim DynamicDataTP(,) As Single
    Dim Sensors_AT As SensorData
    Dim GPS_AT As GPSCoordinates
    Dim Notes1 As String
    Dim Notes2 As String
  End Structure

  Public Instrument As Instrument_Details
  ''' <summary>Events per memory: index 0 = Signal, 1 = Timer.</summary>
  Public EventCount(1) As Integer
  Private AttachmentOffset, AttachmentLength As Integer
  Private EventOffsets() As Integer

  ''' <summary>Reads the header and the event directory; throws when FS holds no .SXd file.</summary>
  Public Sub File_Directory(ByVal FS As Stream)
    Dim BR As New BinaryReader(FS)
    FS.Seek(0, SeekOrigin.Begin)
    If Text.Encoding.ASCII.GetString(BR.ReadBytes(4)) <> "SXd1" Then Throw New InvalidDataException("Not a .SXd data file.")
    Instrument.UnitType = BR.ReadInt32
    Instrument.UnitID = ReadText(BR)
    Instrument.FirmwareRev = ReadText(BR)
    Instrument.BootCodeRev = ReadText(BR)
    Instrument.HardwareRev = ReadText(BR)
    EventCount(0) = BR.ReadInt32
    EventCount(1) = BR.ReadInt32
    AttachmentOffset = BR.ReadInt32
    AttachmentLength = BR.ReadInt32
    ReDim EventOffsets(EventCount(0) + EventCount(1) - 1)
    For i As Integer = 0 To EventOffsets.Length - 1
      EventOffsets(i) = BR.ReadInt32
    Next
  End Sub

  Private Function ReadText(ByVal BR As BinaryReader) As String
    Return Text.Encoding.ASCII.GetString(BR.ReadBytes(16)).TrimEnd(Chr(0))
  End Function

  ''' <summary>The unit's stored setup attachment (one byte when the file has none).</summary>
  Public Sub ExtractAttachment(ByVal FS As Stream, ByRef Attachment() As Byte)
    If AttachmentOffset = 0 Then
      ReDim Attachment(0)
      Exit Sub
    End If
    FS.Seek(AttachmentOffset, SeekOrigin.Begin)
    Attachment = New BinaryReader(FS).ReadBytes(AttachmentLength)
  End Sub

  ''' <summary>Event Index (from 0) of the memory MemType, as File_Directory listed them.</summary>
  Public Function ReadEvent(ByVal FS As Stream, ByVal MemType As Mem, ByVal Index As Integer) As Event_Details
    Dim ED As New Event_Details
    Dim BR As New BinaryReader(FS)
    Dim M As Integer = If(MemType = Mem.Timer, 1, 0)
    If Index < 0 OrElse Index >= EventCount(M) Then Throw New ArgumentOutOfRangeException("Index")
    FS.Seek(EventOffsets(M * EventCount(0) + Index), SeekOrigin.Begin)

    Dim Y As Integer = BR.ReadInt16
    Dim T() As Byte = BR.ReadBytes(5)
    ED.EventTime = If(Y = 0, Date.MinValue, New Date(Y, T(0), T(1), T(2), T(3), T(4), DateTimeKind.Utc))
    ED.SubSecondOrder = BR.ReadByte
    ED.Valid = BR.ReadByte
    ED.GPSenable = BR.ReadByte
    ED.GPSFixStatus = BR.ReadByte
    ED.DataFormat = BR.ReadByte
    ED.SampleRate = BR.ReadSingle
    ED.SampleCount = BR.ReadInt32
    ED.Temperature = BR.ReadSingle
    ED.RH = BR.ReadSingle
    ED.DynamicChannelMap = BR.ReadInt32
    ED.StaticChannelMap = BR.ReadInt32
    Dim L As Integer = BR.ReadInt16
    If L > 0 Then ED.GPSLocation = Text.Encoding.ASCII.GetString(BR.ReadBytes(L))

    ED.StaticChannelCount = BitCount(ED.StaticChannelMap)
    ReDim ED.StaticData(ED.StaticChannelCount - 1)
    For i As Integer = 0 To ED.StaticChannelCount - 1
      ED.StaticData(i) = BR.ReadInt16
    Next
    ED.DynamicChannelCount = BitCount(ED.DynamicChannelMap)
    ReDim ED.FullScale(15)
    ReDim ED.DynamicData(15, ED.SampleCount - 1)
    For Ch As Integer = 0 To 15
      If ED.DynamicChannelMap And (1 << Ch) Then ED.FullScale(Ch) = BR.ReadSingle
    Next
    For Ch As Integer = 0 To 15
      If ED.DynamicChannelMap And (1 << Ch) Then
        For i As Integer = 0 To ED.SampleCount - 1
          ED.DynamicData(Ch, i) = BR.ReadInt16
        Next
      End If
    Next
    Return ED
  End Function

  Private Function BitCount(ByVal Map As Integer) As Integer
    Dim N As Integer = 0
    For Ch As Integer = 0 To 31
      If Map And (1 << Ch) Then N += 1
    Next
    Return N
  End Function
End Class

''' <summary>
''' The states of a summary PSD run, with the values of the analysis classes' StatusValues.
''' </summary>
Public Enum AnalysisStatus
  ANALYSIS_NOTSTARTED = 0
  ANALYSIS_INPROGRESS = 2
  ANALYSIS_COMPLETE = 3
  ANALYSIS_CANCELED = -1
  ANALYSIS_ERROR = -999
End Enum
