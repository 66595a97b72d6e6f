' Builds values for PDF report text: the largest temperature swing seen within any N consecutive
' rows of a DataView, positions of fixed scale values, and readable duration text. The functions
' share no state and can be called in any order.
Imports System.Collections
Imports ceTe.DynamicPDF
Imports ceTe.DynamicPDF.PageElements
Imports System.Math
Imports System.Drawing.Printing

Partial Module SaverX_PDF

#Region "Header Information and Footer Information"

    ''' <summary>
    ''' Keeps a queue of the last N temperatures, so each window is exactly N rows wide, and returns
    ''' the largest max-minus-min spread across all windows. For example, N=2 with 10, 13, 12 gives
    ''' spreads 3 and 1, so the result is 3. N must be between 1 and dv.Count.
    ''' </summary>
    Private Function ChangeRateT(ByVal N As Integer, ByVal dv As DataView) As Single
        Dim vQueue As New Queue
        Dim vThisArr() As Single
        Dim vCut As Single
        Dim vMax As Single
        Dim i As Integer
        ReDim vThisArr(N - 1)
        For i = 0 To N - 1
            vQueue.Enqueue(dv.Item(i).Item("Temperature"))
        Next
        ' Copying the queue into a Single array lets Max and Min run over the current window.
        vQueue.CopyTo(vThisArr, 0)
        vMax = System.Math.Abs(vThisArr.Max - vThisArr.Min)
        For i = N To dv.Count - 1
            vQueue.Enqueue(dv.Item(i).Item("Temperature"))
            vQueue.Dequeue()
            vQueue.CopyTo(vThisArr, 0)
            vCut = Math.Abs(vThisArr.Max - vThisArr.Min)
            If vCut > vMax Then
                vMax = vCut
            End If
        Next
        Return vMax
    End Function


    ''' <summary>
    ''' Maps 110 down to 0, in steps of 10, onto positions 0 to 11, so 70 gives 4. Any unlisted
    ''' value returns 0, the same as 110.
    ''' </summary>
    Private Function Get_ndx(ByVal Val As Integer)
        Dim P As Integer = 0
        Select Case Val
            Case 110
                P = 0
            Case 100
                P = 1
            Case 90
                P = 2
            Case 80
                P = 3
            Case 70
                P = 4
            Case 60
                P = 5
            Case 50
                P = 6
            Case 40
                P = 7
            Case 30
                P = 8
            Case 20
                P = 9
            Case 10
                P = 10
            Case 0
                P = 11
        End Select
        Return P
    End Function

    ''' <summary>
    ''' Maps 40 down to -20, in steps of 5, onto positions 0 to 12, so -5 gives 9. Any unlisted
    ''' value returns 0.
    ''' </summary>
    Private Function Get_ndx_C(ByVal Val As Integer)
        Dim P As Integer = 0

        Select Case Val
            Case 40
                P = 0
            Case 35
                P = 1
            Case 30
                P = 2
            Case 25
                P = 3
            Case 20
                P = 4
            Case 15
                P = 5
            Case 10
                P = 6
            Case 5
                P = 7
            Case 0
                P = 8
            Case -5
                P = 9
            Case -10
                P = 10
            Case -15
                P = 11
            Case -20
                P = 12
        End Select
        Return P
    End Function


    ''' <summary>
    ''' Uses hours only when the minute count divides by 60, so 120 gives "2 hours" and 90 gives "90
    ''' minutes". Zero gives "0 hours".
    ''' </summary>
    Private Function FormatDuration(ByVal dur As Integer) As String
        Dim Vals As String = ""
        Dim Ints As Integer
        Ints = dur Mod 60
        If (Ints = 0) Then
            dur = dur \ 60
            Vals = dur.ToString + " hours"
        Else
            Vals = dur.ToString + " minutes"
        End If
        Return Vals
    End Function
#End Region

End Module
