''' <summary>
''' Checks EasyHL7ThreadSafeSequence: values step up from just above the start value to the maximum
''' and then wrap. UniqueControlID adds a 15-digit timestamp before the next value, padded to the
''' maximum's width. Bad ranges throw, and parallel callers never get the same value.
''' </summary>
Public Class SequenceTests

    <Fact>
    Public Sub SequenceHandsOutValuesWrapsAndBuildsControlIDs()
        ' Start 5 and maximum 7 give 6, then 7, then 6 again.
        Dim oSeq As New EasyHL7ThreadSafeSequence(5, 7)
        Assert.Equal(6, oSeq.NextValue)
        Assert.Equal(7, oSeq.NextValue)
        ' after the maximum it starts again just above the start value
        Assert.Equal(6, oSeq.NextValue)
        Assert.Equal(6, oSeq.CurrentValue)

        ' 15-digit timestamp, then the next value padded to the width of the maximum
        Dim oIDs As New EasyHL7ThreadSafeSequence(1000)
        ' The maximum 1000 has four digits, so the first value, 1, is written as "0001".
        Assert.Matches("^\d{15}0001$", oIDs.UniqueControlID)
        Assert.Equal(1, oIDs.CurrentValue)
    End Sub

    <Fact>
    Public Sub ConstructorRejectsBadRangesAndRaisesATinyMaximum()
        Assert.Throws(Of Exception)(Sub() Call New EasyHL7ThreadSafeSequence(-1, 10).Reset())
        Assert.Throws(Of Exception)(Sub() Call New EasyHL7ThreadSafeSequence(0, 2147483548).Reset())
        Assert.Throws(Of Exception)(Sub() Call New EasyHL7ThreadSafeSequence(5, 5).Reset())
        ' A maximum of 0 is raised: values run 1, 2 and then wrap to 1.
        Dim oSeq As New EasyHL7ThreadSafeSequence(0)
        Assert.Equal({1, 2, 1}, {oSeq.NextValue, oSeq.NextValue, oSeq.NextValue})
    End Sub

    <Fact>
    Public Sub ConcurrentCallersNeverGetTheSameValue()
        Dim oSeq As New EasyHL7ThreadSafeSequence(1000000)
        Dim oValues As New System.Collections.Concurrent.ConcurrentBag(Of Integer)
        System.Threading.Tasks.Parallel.For(0, 20000, Sub(i) oValues.Add(oSeq.NextValue))
        Assert.Equal(20000, oValues.Distinct().Count())
        ' The 20000 calls stay under the maximum, so none wraps.
        Assert.Equal(20000, oSeq.CurrentValue)
    End Sub

End Class
