''' <summary>
''' Options > Display Overlays > PSD. No graph of the program reads an overlay setting, so the
''' dialog has nothing to edit.
''' </summary>
Public Class frmOverlayBP

End Class
