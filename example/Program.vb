Imports AUTS_AOI

Module Program
    ''' <summary>
    ''' Writes each notification to standard output, prefixed with the name of the callback, so the
    ''' console shows the order in which updates arrive.
    ''' </summary>
    Private Class ConsoleObserver
        Implements IStatisticsObserver
        Public Sub UpdateFailCount(failCount As Integer) Implements IStatisticsObserver.UpdateFailCount
            Console.WriteLine("UpdateFailCount " & failCount)
        End Sub
        Public Sub UpdatePassCount(passCount As Integer) Implements IStatisticsObserver.UpdatePassCount
            Console.WriteLine("UpdatePassCount " & passCount)
        End Sub
        Public Sub UpdateValidCount(validCount As Integer) Implements IStatisticsObserver.UpdateValidCount
            Console.WriteLine("UpdateValidCount " & validCount)
        End Sub
        Public Sub UpdateInvalidCount(invalidCount As Integer) Implements IStatisticsObserver.UpdateInvalidCount
            Console.WriteLine("UpdateInvalidCount " & invalidCount)
        End Sub
        Public Sub UpdateSumCount(sumCount As Integer) Implements IStatisticsObserver.UpdateSumCount
            Console.WriteLine("UpdateSumCount " & sumCount)
        End Sub
        Public Sub UpdateYield([yield] As Double) Implements IStatisticsObserver.UpdateYield
            Console.WriteLine("UpdateYield " & [yield])
        End Sub
    End Class

    Sub Main(args As String())
        Dim statistics As New Statistics()
        ' The observer is registered before any result is added, so it receives the update for
        ' every word in the arguments.
        statistics.AddStatisticsObserver(New ConsoleObserver())
        For Each word In args
            Select Case word
                Case "pass" : statistics.AddPassCount()
                Case "fail" : statistics.AddFailCount()
                Case "invalid" : statistics.AddInvalidCount()
                ' An unrecognised word is reported on standard error and skipped, so it changes no
                ' count and sends no notification.
                Case Else : Console.Error.WriteLine("Unknown result: " & word)
            End Select
        Next
        ' The totals are read directly after the loop; CheckCount includes invalid results, so the
        ' arguments "pass fail invalid" give "3 checks, 1 pass, 1 fail, 1 invalid".
        Console.WriteLine($"{statistics.CheckCount} checks, {statistics.PassCount} pass, {statistics.FailCount} fail, {statistics.InvalidCount} invalid")
    End Sub
End Module
