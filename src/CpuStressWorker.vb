' Generates a configurable CPU load by running one busy-then-sleep loop per logical processor
' until it is cancelled. Start first stops any earlier run, clamps the requested load and gives
' one shared cancellation token to every loop. Stop cancels that token, waits briefly for the
' tasks, and then releases the token source and the task list. Dispose does the same as Stop.
Imports System.Diagnostics
Imports System.Threading

Public Class CpuStressWorker
    Implements IDisposable

    Private _cts As CancellationTokenSource
    Private _tasks As New List(Of Task)
    Private _targetLoadPercent As Integer = 75

    Public ReadOnly Property IsRunning As Boolean
        Get
            Return _cts IsNot Nothing AndAlso Not _cts.IsCancellationRequested
        End Get
    End Property

    Public Sub Start(loadPercent As Integer)
        [Stop]()
        ' Limits the load to 10–100, so a request of 5 becomes 10 and a request of 150 becomes
        ' 100.
        _targetLoadPercent = Math.Max(10, Math.Min(100, loadPercent))
        _cts = New CancellationTokenSource()
        Dim coreCount = Math.Max(1, Environment.ProcessorCount)
        For i = 1 To coreCount
            Dim token = _cts.Token
            _tasks.Add(Task.Run(Sub() StressLoop(token), token))
        Next
    End Sub

    ''' <summary>
    ''' Each cycle computes for about the target number of milliseconds and then sleeps for the rest
    ''' of 100 ms. For example, a target of 75 gives 75 ms of work and 25 ms of sleep.
    ''' </summary>
    Private Sub StressLoop(token As CancellationToken)
        ' Einfache Lastschleife mit kurzen Sleep-/Busy-Zyklen
        Dim busyMs As Integer = Math.Max(1, _targetLoadPercent)
        Dim idleMs As Integer = Math.Max(0, 100 - _targetLoadPercent)
        Dim x As Double = 0.123456789
        While Not token.IsCancellationRequested
            Dim sw = Stopwatch.StartNew()
            While sw.ElapsedMilliseconds < busyMs AndAlso Not token.IsCancellationRequested
                ' CPU-Arbeit: einfache Rechenoperation
                x = Math.Sqrt(x + 1.23456789)
                If x > 1000000 Then x = 0.123456789
            End While
            If idleMs > 0 Then
                Thread.Sleep(idleMs)
            End If
        End While
    End Sub

    Public Sub [Stop]()
        Try
            If _cts IsNot Nothing Then
                _cts.Cancel()
            End If
            If _tasks IsNot Nothing AndAlso _tasks.Count > 0 Then
                Try
                    ' Waits at most 500 ms in total. Any exception from the tasks is swallowed
                    ' here so that the cleanup in Finally still runs.
                    Task.WaitAll(_tasks.ToArray(), 500)
                Catch
                End Try
            End If
        Finally
            ' Clearing the token source in Finally makes IsRunning report False even if cancelling
            ' or waiting threw.
            If _cts IsNot Nothing Then
                _cts.Dispose()
                _cts = Nothing
            End If
            _tasks.Clear()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub
End Class
