Partial Public Class Renderers

    ''' <summary>
    ''' Reads back the SpatialIndex.txt that BuildSpatialIndex writes. Line i, such as
    ''' "\A\B\12345678|ulx,uly,lrx,lry", gives the stem in mShapeFiles(i) and the extent in
    ''' mBoundingBoxes(i). Slots after the last line stay Nothing.
    ''' </summary>
    Private Sub ReadSpatialyIndex()
        Dim Lines As String() = System.IO.File.ReadAllLines(mSpatialIndexDirectory & "\SpatialIndex.txt")
        For i As Integer = 0 To Lines.Length - 1
            Dim Parts As String() = Lines(i).Split("|"c)
            Dim Corners As String() = Parts(1).Split(","c)
            mShapeFiles(i) = Parts(0)
            mBoundingBoxes(i) = New MapSuite.Geometry.RectangleR(CDbl(Corners(0)), CDbl(Corners(1)), CDbl(Corners(2)), CDbl(Corners(3)))
        Next
    End Sub

End Class
