Imports AUTS_AOI
Imports Xunit

Public Class StatisticsTests
    ''' <summary>
    ''' Stores each callback as its name followed by its value, in arrival order, so the tests can
    ''' compare whole notification sequences with a single assertion.
    ''' </summary>
    Private Class RecordingObserver
        Implements IStatisticsObserver
        ''' <summary>
        ''' ReadOnly fixes only the list reference, so the test below can still clear its contents.
        ''' </summary>
        Public ReadOnly Calls As New List(Of String)
        Public Sub UpdateFailCount(failCount As Integer) Implements IStatisticsObserver.UpdateFailCount
            Calls.Add("Fail " & failCount)
        End Sub
        Public Sub UpdatePassCount(passCount As Integer) Implements IStatisticsObserver.UpdatePassCount
            Calls.Add("Pass " & passCount)
        End Sub
        Public Sub UpdateValidCount(validCount As Integer) Implements IStatisticsObserver.UpdateValidCount
            Calls.Add("Valid " & validCount)
        End Sub
        Public Sub UpdateInvalidCount(invalidCount As Integer) Implements IStatisticsObserver.UpdateInvalidCount
            Calls.Add("Invalid " & invalidCount)
        End Sub
        Public Sub UpdateSumCount(sumCount As Integer) Implements IStatisticsObserver.UpdateSumCount
            Calls.Add("Sum " & sumCount)
        End Sub
        Public Sub UpdateYield([yield] As Double) Implements IStatisticsObserver.UpdateYield
            Calls.Add("Yield " & [yield])
        End Sub
    End Class

    <Fact>
    Public Sub TalliesResultsAndYield()
        Dim statistics As New Statistics()
        Dim observer As New RecordingObserver()
        statistics.AddStatisticsObserver(observer)
        For i = 1 To 3
            statistics.AddPassCount()
        Next
        statistics.AddInvalidCount()
        statistics.AddInvalidCount()
        statistics.AddFailCount()
        ' Three passes, one fail and two invalid results give a CheckCount of 6.
        Assert.Equal({3, 1, 2, 6}, {statistics.PassCount, statistics.FailCount, statistics.InvalidCount, statistics.CheckCount})
        ' The expected yield of 75 is 3 passes out of the 4 pass and fail results, so invalid
        ' results are left out of the yield.
        Assert.Equal("Yield 75", observer.Calls.FindLast(Function(c) c.StartsWith("Yield")))
    End Sub

    <Fact>
    Public Sub SendsRunningTotalsInOrder()
        Dim statistics As New Statistics()
        Dim observer As New RecordingObserver()
        statistics.AddStatisticsObserver(observer)
        statistics.AddFailCount()
        statistics.AddPassCount()
        statistics.AddInvalidCount()
        ' A pass or fail is expected to send its own count, then the valid count, the sum and the
        ' yield; an invalid result sends only its count and the sum. The yield moves from 0 after
        ' one fail to 50 after one pass in two.
        Assert.Equal({"Fail 1", "Valid 1", "Sum 1", "Yield 0",
                      "Pass 1", "Valid 2", "Sum 2", "Yield 50",
                      "Invalid 1", "Sum 3"}, observer.Calls)
    End Sub

    <Fact>
    Public Sub KeepsTheObserverList()
        Dim statistics As New Statistics()
        Dim twice As New RecordingObserver()
        Dim other As New RecordingObserver()
        statistics.AddStatisticsObserver(twice)
        statistics.AddStatisticsObserver(twice)
        statistics.AddStatisticsObserver(other)
        statistics.AddInvalidCount()
        ' Registering the same observer twice delivers each callback to it twice in a row, so
        ' duplicate registrations are kept.
        Assert.Equal({"Invalid 1", "Invalid 1", "Sum 1", "Sum 1"}, twice.Calls)
        twice.Calls.Clear()
        ' A single removal drops only one of the two registrations, and removing an observer that
        ' was never added is expected to change nothing.
        statistics.RemoveStatisticsObserver(twice)
        statistics.RemoveStatisticsObserver(New RecordingObserver())
        statistics.AddInvalidCount()
        Assert.Equal({"Invalid 2", "Sum 2"}, twice.Calls)
        Assert.Equal({"Invalid 1", "Sum 1", "Invalid 2", "Sum 2"}, other.Calls)
        ' After clearing, neither observer receives any more calls, so the recorded counts stay at
        ' 2 and 4.
        statistics.ClearStatisticsObserver()
        statistics.AddInvalidCount()
        Assert.Equal(2, twice.Calls.Count)
        Assert.Equal(4, other.Calls.Count)
    End Sub
End Class
