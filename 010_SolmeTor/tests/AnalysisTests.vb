Partial Public Class SolmeTorTests

    ' Mean and RMS over an inclusive index range divide by the number of samples.
    <Fact>
    Public Sub MeanAndRMSDivideByTheSampleCount()
        Dim Y As Single() = {1, 2, 3}
        Assert.Equal(2.0F, Run("Analysis_Mean", Y, 0, 2))
        Dim Args As Object() = {Y, 0, 2, New SaverXEventDetailChanResults}
        Run("Analysis_MeanRMS", Args)
        Dim C As SaverXEventDetailChanResults = Args(3)
        Assert.Equal(2.0F, C.Mean)
        Assert.Equal(Math.Sqrt(14 / 3), C.RMS, 4)
        Assert.Equal(C.RMS, Run("Analysis_RMS", Y, 0, 2))
    End Sub

    ' A one-sample pulse gives the same shock response spectrum at the start of the record as five
    ' samples later; at low frequencies it is about 2*pi*f times its velocity change.
    <Fact>
    Public Sub SRSOfAPulseDoesNotDependOnWhereItStarts()
        Dim Abs(1)() As Single
        For Each At In {0, 5}
            Dim Y(999) As Single, Max(19) As Single, Min(19) As Single, X(19) As Single
            Abs(At \ 5) = New Single(19) {}
            Y(At) = 1
            Run("Analysis_SRSaccZ", Y, Max, Min, Abs(At \ 5), X, 999, 0.05F, 1.0F, 3, 0.001F, 0, 999)
        Next
        For i = 0 To 8
            Assert.Equal(Abs(1)(i), Abs(0)(i), 5)
        Next
        ' 1 Hz, the second frequency, with a velocity change of 1 * 0.001.
        Assert.InRange(Abs(0)(1), 0.9 * 2 * Math.PI * 0.001, 2 * Math.PI * 0.001)
    End Sub

End Class
