''' <summary>
''' Tallies check outcomes as fail, pass or invalid, keeps a running total and a pass-rate yield,
''' and pushes each changed value to every registered observer as soon as it changes. A pass or fail
''' updates its own count, then the valid count, then the total, then the yield, notifying observers
''' after each step in that order. An invalid result updates only its own count and the total.
''' </summary>
Public Class Statistics
    Private _checkCount As Integer = 0
    ''' <summary>
    ''' Never holds passes plus fails because invalid results are counted apart; it is the yield's
    ''' denominator.
    ''' </summary>
    Private _invalidCount As Integer
    Private _validCount As Integer
    Private _failCount As Integer = 0
    Private _passCount As Integer = 0
    ''' <summary>
    ''' Percentage of valid checks that passed: 3 passes and 1 fail give 3 / 4 * 100 = 75.
    ''' </summary>
    Private _yield As Double

    ''' <summary>
    ''' Observers are notified in the order they were added; one added twice is notified twice.
    ''' </summary>
    Private ReadOnly _observerList As List(Of IStatisticsObserver) = New List(Of IStatisticsObserver)

    Public ReadOnly Property CheckCount As Integer
        Get
            Return _checkCount
        End Get
    End Property
    Public ReadOnly Property InvalidCount As Integer
        Get
            Return _invalidCount
        End Get
    End Property
    Public ReadOnly Property FailCount As Integer
        Get
            Return _failCount
        End Get
    End Property
    Public ReadOnly Property PassCount As Integer
        Get
            Return _passCount
        End Get
    End Property
    Public Sub AddFailCount()
        _failCount += 1
        UpdateFailCount(_failCount)
        _validCount += 1
        UpdateValidCount(_validCount)
        _checkCount += 1
        UpdateSumCount(_checkCount)
        ' In VB, / between Integers yields a Double, so no truncation occurs. The valid count was
        ' just incremented, so it is at least 1 here and the division cannot be by zero.
        _yield = _passCount / _validCount * 100
        UpdateYield(_yield)
    End Sub
    Public Sub AddPassCount()
        _passCount += 1
        UpdatePassCount(_passCount)
        _validCount += 1
        UpdateValidCount(_validCount)
        _checkCount += 1
        UpdateSumCount(_checkCount)
        _yield = _passCount / _validCount * 100
        UpdateYield(_yield)
    End Sub
    ''' <summary>
    ''' The valid count and yield stay unchanged, so observers get no valid or yield update here.
    ''' </summary>
    Public Sub AddInvalidCount()
        _invalidCount += 1
        UpdateInvalidCount(_invalidCount)
        _checkCount += 1
        UpdateSumCount(_checkCount)
    End Sub
    Public Sub AddStatisticsObserver(observer As IStatisticsObserver)
        _observerList.Add(observer)
    End Sub
    Public Sub RemoveStatisticsObserver(observer As IStatisticsObserver)
        ' Removes only the first matching entry and does nothing if the observer is absent.
        _observerList.Remove(observer)
    End Sub
    Public Sub ClearStatisticsObserver()
        _observerList.Clear()
    End Sub
    ''' <summary>
    ''' An observer that adds or removes observers from inside its callback changes the list
    ''' mid-enumeration, which makes List throw.
    ''' </summary>
    Private Sub UpdateFailCount(count As Integer)
        For Each observer In _observerList
            observer.UpdateFailCount(count)
        Next
    End Sub
    Private Sub UpdatePassCount(count As Integer)
        For Each observer In _observerList
            observer.UpdatePassCount(count)
        Next
    End Sub
    Private Sub UpdateValidCount(count As Integer)
        For Each observer In _observerList
            observer.UpdateValidCount(count)
        Next
    End Sub
    Private Sub UpdateInvalidCount(count As Integer)
        For Each observer In _observerList
            observer.UpdateInvalidCount(count)
        Next
    End Sub
    Private Sub UpdateSumCount(count As Integer)
        For Each observer In _observerList
            observer.UpdateSumCount(count)
        Next
    End Sub
    Private Sub UpdateYield([yield] As Double)
        For Each observer In _observerList
            observer.UpdateYield([yield])
        Next
    End Sub
End Class
