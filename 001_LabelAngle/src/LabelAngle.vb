' Draws a label's text either normally or turned a quarter turn so it reads bottom to top. The
' Orientation setter clamps its value into a field that OnPaint reads on each repaint; for
' vertical text OnPaint measures the string, picks a start height from TextAlign, then shifts and
' rotates the Graphics and draws at the origin.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Public Class LabelAngle
    Inherits System.Windows.Forms.Label

    Public Enum Orientations
        Horizontal = 0
        Vertical = 1
        ' Other names for the one vertical drawing in OnPaint: turned 90 degrees counter-clockwise.
        VerticalDown = Vertical
        ccw_90_Degrees = Vertical
    End Enum

    Private varOrient As Integer
    Public Property Orientation() As Orientations
        Get
            Return CType(varOrient, Orientations)
        End Get
        Set(ByVal Value As Orientations)
            varOrient = Value
            ' Clamps values cast from other integers, so 5 stores 1 and -3 stores 0.
            If varOrient < 0 Then varOrient = 0
            If varOrient > 1 Then varOrient = 1
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim SF As Drawing.SizeF
        Dim Bounds As New Drawing.SizeF(320, 240)
        Dim PointX As Single

        SF = e.Graphics.MeasureString(Text, Font, Bounds)
        Dim MyBrush As New Drawing.SolidBrush(ForeColor)

        Select Case varOrient
            Case Orientations.Horizontal
                'Do nothing
            Case Orientations.Vertical

                Select Case TextAlign
                    Case Drawing.ContentAlignment.BottomCenter, Drawing.ContentAlignment.BottomLeft, Drawing.ContentAlignment.BottomRight
                        PointX = Height
                    Case Drawing.ContentAlignment.TopCenter, Drawing.ContentAlignment.TopLeft, Drawing.ContentAlignment.TopRight
                        PointX = SF.Width
                    Case Drawing.ContentAlignment.MiddleCenter, Drawing.ContentAlignment.MiddleLeft, Drawing.ContentAlignment.MiddleRight
                        ' Centres the text: with Height 100 and text width 40, PointX is 70 and
                        ' the text spans heights 30 to 70.
                        PointX = (Height + SF.Width) / 2
                End Select

                e.Graphics.TranslateTransform(0, CSng(PointX))
                ' Rotating 270 degrees makes the x axis point up, so text drawn at the origin runs
                ' upward from height PointX.
                e.Graphics.RotateTransform(270)

        End Select

        e.Graphics.DrawString(Text, Font, MyBrush, 0, 0)
        MyBrush = Nothing
    End Sub

End Class
