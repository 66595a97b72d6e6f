' Holds the layout of a printed table: an array of column descriptors, each with width, header
' text and alignment, cell text, colours and visibility, plus header and data row heights. Callers
' size and reset the array through Init_Col, then set each column's fields before rendering.
Imports System.Drawing
Imports System.Windows.Forms
Imports ceTe.DynamicPDF
Public Class PrintColumns
    Public Col() As PrintCol 'nb of print columns vary (1 - 5)

    Public HeaderRowHeight As Single    ' = 20
    Public RowHeight As Single         ' = 8

    Public Structure PrintCol
        Dim Width As Single     ' = 50
        Dim HeaderCaption As String     ' = ""
        Dim HeaderAlignment As StringAlignment  ' = StringAlignment.Near
        Dim HeaderBold As Boolean       ' = True
        Dim Alignment As StringAlignment    ' = StringAlignment.Near
        Dim Text As String      ' = ""
        Dim Outline As Boolean      ' = True
        Dim Backcolor As System.Drawing.Color   ' = System.Drawing.Color.Transparent
        Dim ForeColor As System.Drawing.Color  ' = System.Drawing.Color.Black

        Dim FillPercentage As Single        ' = 0
        Dim Bold As Boolean     ' = False
        Dim Visible As Boolean      ' = True
        
    End Structure
    ''' <summary>
    ''' ReDim throws away any earlier columns and makes UpperBound + 1 entries, so Init_Col(2) gives
    ''' columns 0 to 2, each reset to the defaults noted beside the structure fields.
    ''' HeaderRowHeight and RowHeight are not touched here, so they stay 0 until a caller sets them.
    ''' </summary>
    Sub Init_Col(ByVal UpperBound As Integer)
        ReDim Col(UpperBound)
        For i As Integer = 0 To UpperBound 'clean col
            With Col(i)
                .Width = 50
                .HeaderCaption = ""
                .HeaderAlignment = StringAlignment.Near
                .HeaderBold = True
                .Alignment = StringAlignment.Near
                .Text = ""
                .Outline = True
                .Backcolor = System.Drawing.Color.Transparent
                .ForeColor = System.Drawing.Color.Black
                .FillPercentage = 0
                .Bold = False
                .Visible = True
            End With
        Next
    End Sub
End Class
