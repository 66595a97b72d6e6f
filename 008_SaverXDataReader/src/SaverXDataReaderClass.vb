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
