''' <summary>
''' Reader of .pl3 plot files, offered only when IsETC is set. The file layout is not in the
''' project, so both members refuse the file rather than guess at it.
''' </summary>
Public Class PL3dataReaderClass

  ''' <summary>Would give the file's event, with its channel names in ChanNames.</summary>
  Public Function ReadEvent(ByVal FS As Stream, ByRef ChanNames() As String) As SaverXDataReaderClass.Event_Details
    Throw New NotSupportedException("The .pl3 file layout is not known: " & NameOf(ReadEvent) & " cannot read it.")
  End Function

  ''' <summary>Would give the plot ID and the RTF notes of the file.</summary>
  Public Sub ReadNotes(ByVal FS As Stream, ByRef PlotID As String, ByRef Notes As String)
    Throw New NotSupportedException("The .pl3 file layout is not known: " & NameOf(ReadNotes) & " cannot read it.")
  End Sub
End Class
