Imports SaverAPI
Imports System.IO
Imports System
Imports System.Convert

Public Class TXTDataReaderClass

  ''' <summary>The field separator: tab here, comma in CSVDataReaderClass.</summary>
  Protected Separator As Char = Chr(9)

  ''' <summary>
  ''' Skips the info line and takes channel names from fields 1 to 3 of the second line. The rate
  ''' comes from the time column of the next two rows.
  ''' </summary>
  Public Function Read_ChanDescriptions(ByVal FS As Stream, ByRef ChanDesc() As String, ByRef SampleRate As Single) As Long
    Dim BR As New BinaryReader(FS)
    Dim ChanNames() As String
    Dim SR() As String

    ' From the top, as the importer calls this again after its first read of an event.
    FS.Seek(0, SeekOrigin.Begin)
    ReadLine(BR) '=== use this for the event, site and bridge info

    ChanNames = ReadLine(BR).Split(Separator) '=== use this for the channel names
    ChanDesc(0) = ChanNames(1)
    ChanDesc(1) = ChanNames(2)
    ChanDesc(2) = ChanNames(3)

    Read_ChanDescriptions = FS.Position

    ChanNames = ReadLine(BR).Split(Separator) 'get time data for first event
    ' Column 0 is converted to Double, and a non-numeric value throws. Times 0 and 0.0005 give
    ' 2000 per second; equal times give Infinity.
    Dim Time1 As Double = ChanNames(0)
    ChanNames = ReadLine(BR).Split(Separator) 'get time data for second event 

    Dim Time2 As Double = ChanNames(0)
    SampleRate = 1 / (Time2 - Time1)

    ' Rewinds and skips the two header lines again so ReadEvent starts at the first data row. The
    ' stream must be seekable.
    FS.Seek(0, SeekOrigin.Begin)
    ReadLine(BR) '=== use this for the event, site and bridge info
    ReadLine(BR) '=== use this for the channel names

    Read_ChanDescriptions = 0
  End Function


  Public Function ReadEvent(ByVal FS As Stream, ByRef IsEOF As Boolean, ByRef EventOffset As Long, ByVal SampleCount As Integer, ByVal SampleRate As Single) As SaverXDataReaderClass.Event_Details
    Dim BR As New BinaryReader(FS)
    Dim EventStr As String
    Dim Event_Details As New SaverXDataReaderClass.Event_Details
    Dim I As Integer


    Event_Details.Valid = 255
    Event_Details.SubSecondOrder = 1
    Event_Details.EventTime = Now
    Event_Details.GPSenable = 0
    Event_Details.SampleRate = SampleRate
    Event_Details.DataFormat = 1     '- short or long integer representation of the data items in the event file
                      '- normal ordered displacement, velocity, acceleration and 1 spare.
    Event_Details.SampleCount = SampleCount
    Event_Details.Temperature = 1000
    Event_Details.RH = 1000
    Event_Details.StaticChannelCount = 0          '- number of status channels .. Temp and RH 
    Event_Details.StaticChannelMap = 0

    Event_Details.SampleCount = SampleCount
    Event_Details.DynamicChannelCount = 3
    ' Three bits give channel map 7.
    For X = 1 To 3
      Event_Details.DynamicChannelMap = Event_Details.DynamicChannelMap Or 2 ^ (X - 1)
    Next
    If Event_Details.DynamicChannelCount > 0 Then
      ReDim Event_Details.DynamicDataTP(16, Event_Details.SampleCount - 1)
      For I = 0 To SampleCount - 1
        EventStr = ReadLine(BR)

        If EventStr <> "" Then
          Dim DataStr() As String
          DataStr = EventStr.Split(Separator)
          ' Column 0 holds time and is skipped. Each row needs four tab fields or this throws.
          Event_Details.DynamicDataTP(0, I) = DataStr(1)
          Event_Details.DynamicDataTP(1, I) = DataStr(2)
          Event_Details.DynamicDataTP(2, I) = DataStr(3)
        Else
          ' An empty line or end of stream stops the read and sets IsEOF, which is never cleared
          ' here.
          IsEOF = True
          Exit For

        End If
      Next
    End If

    Event_Details.Notes1 = "SampleRates: " & SampleRate
    Event_Details.Notes2 = "SI: " & EventOffset & " EI:" & EventOffset + I - 1

    EventOffset = EventOffset + I
    Return Event_Details
  End Function


  Private Function ReadLine(ByVal BR As BinaryReader) As String
    Dim CharRead As String
    Dim EventStr As String = ""
    Try
      Do
        CharRead = BR.ReadChar

        Select Case CharRead
          Case Chr(13)
          Case Chr(10)
            Exit Do
          Case Nothing
          Case Else
            EventStr = EventStr & CharRead.ToString
        End Select

      Loop Until CharRead Is Nothing
    Catch ex As Exception

    End Try

    Return EventStr
  End Function
End Class
