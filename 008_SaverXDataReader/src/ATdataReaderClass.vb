''' <summary>
''' Turns an event of an AT/AM unit's data (the JSON of SaverATSaverAMDeviceData) into
''' Event_Details: channels X, Y and Z (map 7) in g, scaled by the unit's full scale. An event
''' without samples (the timer events) has no dynamic channels (map 0); an event with sensor
''' readings has static channels (the pressure bit, &H2000), read from Sensors_AT.
''' </summary>
Public Class ATdataReaderClass

  Public Function ReadEvent(ByVal Data As SaverATSaverAMDeviceData, ByVal MemType As SaverXDataReaderClass.Mem, ByVal Index As Integer) As SaverXDataReaderClass.Event_Details
    Dim ED As New SaverXDataReaderClass.Event_Details
    Dim E As SaverEventData = If(MemType = SaverXDataReaderClass.Mem.Timer, Data.TimerEvents, Data.SignalEvents)(Index)
    Dim C As SaverConfiguration = If(Data.DeviceConfiguration, New SaverConfiguration)
    Dim S As SensorData = If(E.Sensors, New SensorData)

    ED.EventTime = If(E.Time, Date.MinValue)
    ED.SubSecondOrder = If(E.SubSecond, 0)
    ED.Valid = If(E.isValid.GetValueOrDefault, 255, 0)
    ED.GPS_AT = If(E.GPS, New GPSCoordinates)
    ED.GPSenable = If(ED.GPS_AT.isFixValid.GetValueOrDefault, 1, 0)
    ' A reading the unit did not send is 0, as in ATSensorData.
    ED.Sensors_AT = New SensorData With {.Tilt_XAxis = S.Tilt_XAxis.GetValueOrDefault, .Tilt_YAxis = S.Tilt_YAxis.GetValueOrDefault,
      .Tilt_ZAxis = S.Tilt_ZAxis.GetValueOrDefault, .Temperature1 = S.Temperature1.GetValueOrDefault, .Temperature2 = S.Temperature2.GetValueOrDefault,
      .TemperatureCPU = S.TemperatureCPU.GetValueOrDefault, .Pressure = S.Pressure.GetValueOrDefault, .Humidity = S.Humidity.GetValueOrDefault,
      .Light = S.Light.GetValueOrDefault}
    ED.Temperature = If(S.Temperature1, 1000)
    ED.RH = If(S.Humidity, 1000)
    ED.Pressure = ED.Sensors_AT.Pressure
    ED.StaticChannelMap = If(E.Sensors Is Nothing, 0, &H2000)

    Dim FS As Single = C.FullScaleInGs.GetValueOrDefault
    Dim AD As Single = If(C.FullScaleAtoDValue, 32768)
    ED.SampleRate = C.SampleFrequency.GetValueOrDefault
    ED.DataFormat = 1
    ED.FullScale = {FS, FS, FS}
    ED.SampleCount = If(E.Data Is Nothing, 0, E.Data.Length)
    ED.DynamicChannelMap = If(ED.SampleCount = 0, 0, 7)
    ED.DynamicChannelCount = 3
    ReDim ED.DynamicDataAT(2, ED.SampleCount - 1)
    For i As Integer = 0 To ED.SampleCount - 1
      ED.DynamicDataAT(0, i) = E.Data(i).X.GetValueOrDefault * FS / AD
      ED.DynamicDataAT(1, i) = E.Data(i).Y.GetValueOrDefault * FS / AD
      ED.DynamicDataAT(2, i) = E.Data(i).Z.GetValueOrDefault * FS / AD
    Next
    Return ED
  End Function
End Class
