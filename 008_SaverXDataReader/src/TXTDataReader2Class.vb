' Reads tab-separated text with six numeric columns into SaverXDataReaderClass.Event_Details
' records. Read_ChanDescriptions2 runs first: it builds labels from two header rows, takes the
' sample rate from the second data row and leaves the stream after the row that follows. Each
' ReadEvent call then consumes the next SampleCount rows, advancing the shared stream and the
' caller's EventOffset.
Imports SaverAPI
Imports System.IO
Imports System
Imports System.Convert

Public Class TXTDataReader2Class

  ''' <summary>
  ''' ChanDesc needs at least six entries and both header rows at least six tab fields; each label
  ''' joins one column of the two rows with a space.
  ''' </summary>
  Public Function Read_ChanDescriptions2(ByVal FS As Stream, ByRef ChanDesc() As String, ByRef SampleRate As Single) As Long
    Dim BR As New BinaryReader(FS)
    Dim ChanNames() As String
    Dim SR() As String

    ChanNames = ReadLine(BR).Split(Chr(9))
    ChanDesc(0) = ChanNames(0)
    ChanDesc(1) = ChanNames(1)
    ChanDesc(2) = ChanNames(2)
    ChanDesc(3) = ChanNames(3)
    ChanDesc(4) = ChanNames(4)
    ChanDesc(5) = ChanNames(5)

    ChanNames = ReadLine(BR).Split(Chr(9))
    ChanDesc(0) = ChanDesc(0) & " " & ChanNames(0)
    ChanDesc(1) = ChanDesc(1) & " " & ChanNames(1)
    ChanDesc(2) = ChanDesc(2) & " " & ChanNames(2)
    ChanDesc(3) = ChanDesc(3) & " " & ChanNames(3)
    ChanDesc(4) = ChanDesc(4) & " " & ChanNames(4)
    ChanDesc(5) = ChanDesc(5) & " " & ChanNames(5)

    ReadLine(BR) 'get first event
    Read_ChanDescriptions2 = FS.Position
    ChanNames = ReadLine(BR).Split(Chr(9)) 'get second event

    ' The rate is the reciprocal of the third space-separated token of the second field, so a
    ' token "0.001" gives 1000 samples per second.
    SR = ChanNames(1).Split(" ")
    Dim t As Double = Val(SR(2))
    SampleRate = 1 / t
    ReadLine(BR) ' get the DateTimeStamp

    ' The function returns 0, since this replaces the stream position stored earlier.
    Read_ChanDescriptions2 = 0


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
    Event_Details.DynamicChannelCount = 6
    For X = 1 To Event_Details.DynamicChannelCount
      Event_Details.DynamicChannelMap = Event_Details.DynamicChannelMap Or 2 ^ (X - 1)
    Next
    If Event_Details.DynamicChannelCount > 0 Then
      ' Rows 0 to 5 take the columns; the other rows, and samples after a short read, stay 0.
      ReDim Event_Details.DynamicDataTP(16, Event_Details.SampleCount - 1)
      For I = 0 To SampleCount - 1
        EventStr = ReadLine(BR)

        ' An empty line ends the event and sets IsEOF; each field is converted from text to
        ' Single.
        If EventStr <> "" Then
          Dim DataStr() As String
          DataStr = EventStr.Split(Chr(9))
          Event_Details.DynamicDataTP(0, I) = DataStr(0)
          Event_Details.DynamicDataTP(1, I) = DataStr(1)
          Event_Details.DynamicDataTP(2, I) = DataStr(2)
          Event_Details.DynamicDataTP(3, I) = DataStr(3)
          Event_Details.DynamicDataTP(4, I) = DataStr(4)
          Event_Details.DynamicDataTP(5, I) = DataStr(5)

        Else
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


  ''' <summary>
  ''' CR is dropped and LF ends the line; an exception from ReadChar, as at end of stream, returns
  ''' the text read so far.
  ''' </summary>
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
