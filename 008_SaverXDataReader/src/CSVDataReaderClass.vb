''' <summary>
''' Reads comma-separated files laid out as TXTDataReaderClass's tab-separated ones: an info line,
''' a line of channel names, then rows of time and three channel values.
''' </summary>
Public Class CSVDataReaderClass
  Inherits TXTDataReaderClass

  Public Sub New()
    Separator = ","c
  End Sub
End Class
