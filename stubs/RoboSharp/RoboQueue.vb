' Stand-in for RoboSharp: it does robocopy's work (walk, compare, copy, purge) in managed code.
' It is not the real RoboSharp library. This file: RoboQueue, which runs a list of RoboCommands.
Imports System.Threading
Imports RoboSharp.EventArgObjects
Imports RoboSharp.Interfaces

Namespace RoboSharp

    ''' <summary>
    ''' Runs its commands on worker threads, MaxConcurrentJobs at a time (0 = all at once). Every event is
    ''' raised on a worker thread, RunCompleted too, which finishes before the Task that StartAll /
    ''' StartAll_ListOnly returned completes. After StopAll, commands not yet started are skipped:
    ''' they are not run and add no results; the run's Status.AnyWasCancelled is True.
    ''' </summary>
    Public Class RoboQueue

        Private ReadOnly _commands As New List(Of RoboCommand)
        Private ReadOnly _lock As New Object()
        Private _stopRequested As Boolean
        Private _running As Integer
        Private _listResults As New RoboQueueResults()
        Private _runResults As New RoboQueueResults()
        Private _estimator As QueueProgressEstimator

        Public Event OnCommandStarted(sender As Object, e As RoboQueueCommandStartedEventArgs)
        Public Event RunCompleted(sender As Object, e As RoboQueueCompletedEventArgs)
        Public Event ListResultsUpdated(sender As Object, e As ResultListUpdatedEventArgs)
        Public Event RunResultsUpdated(sender As Object, e As ResultListUpdatedEventArgs)
        ''' <summary>Raised as each run starts: its estimate sums all the commands' counts.</summary>
        Public Event OnProgressEstimatorCreated(sender As Object, e As ProgressEstimatorCreatedEventArgs)

        ''' <summary>0 = all at once, 1 = one at a time (default).</summary>
        Public Property MaxConcurrentJobs As Integer = 1

        Public Sub AddCommand(cmd As RoboCommand)
            If cmd Is Nothing Then Throw New ArgumentNullException(NameOf(cmd))
            SyncLock _lock
                If IsRunning Then Throw New InvalidOperationException("Commands cannot be added while the queue is running.")
                _commands.Add(cmd)
            End SyncLock
            AddHandler cmd.OnProgressEstimatorCreated, Sub(s, e) AddHandler e.ResultsEstimate.ValuesUpdated, Sub(x, counts) _estimator.Update(cmd, counts)
        End Sub

        Public ReadOnly Property ListCount As Integer
            Get
                SyncLock _lock
                    Return _commands.Count
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return Thread.VolatileRead(_running) = 1
            End Get
        End Property

        ''' <summary>Totals of the last (or current) list-only run.</summary>
        Public ReadOnly Property ListResults As RoboQueueResults
            Get
                Return _listResults
            End Get
        End Property

        ''' <summary>Totals of the last (or current) copy run.</summary>
        Public ReadOnly Property RunResults As RoboQueueResults
            Get
                Return _runResults
            End Get
        End Property

        ''' <summary>Runs every command as a list-only analysis (their LoggingOptions are left as they are).</summary>
        Public Function StartAll_ListOnly() As Task
            Return StartRun(True)
        End Function

        ''' <summary>Runs every command as a copy.</summary>
        Public Function StartAll() As Task
            Return StartRun(False)
        End Function

        ''' <summary>Stops the running command(s); the ones not yet started are not run.</summary>
        Public Sub StopAll()
            Dim cmds As RoboCommand()
            SyncLock _lock
                If Not IsRunning Then Return
                _stopRequested = True
                cmds = _commands.ToArray()
            End SyncLock
            For Each c In cmds
                c.Stop()
            Next
        End Sub

        Private Function StartRun(listOnly As Boolean) As Task
            Dim cmds As RoboCommand()
            Dim results As New RoboQueueResults()
            SyncLock _lock
                If Interlocked.CompareExchange(_running, 1, 0) <> 0 Then Throw New InvalidOperationException("The queue is already running.")
                _stopRequested = False
                cmds = _commands.ToArray()
                If listOnly Then _listResults = results Else _runResults = results
            End SyncLock
            Return Task.Run(Sub() RunQueue(cmds, listOnly, results))
        End Function

        Private Sub RunQueue(cmds As RoboCommand(), listOnly As Boolean, results As RoboQueueResults)
            Try
                _estimator = New QueueProgressEstimator()
                RaiseEvent OnProgressEstimatorCreated(Me, New ProgressEstimatorCreatedEventArgs(_estimator))
                Dim limit As Integer = If(MaxConcurrentJobs <= 0, Math.Max(1, cmds.Length), MaxConcurrentJobs)
                Dim gate As New SemaphoreSlim(limit)
                Dim tasks As New List(Of Task)
                For Each c In cmds
                    gate.Wait()
                    c.ResetStop()
                    Dim stopNow As Boolean
                    SyncLock _lock
                        stopNow = _stopRequested
                    End SyncLock
                    If stopNow Then
                        gate.Release()
                        Exit For
                    End If
                    Dim cmd As RoboCommand = c
                    tasks.Add(Task.Run(Sub()
                                           Try
                                               RunOne(cmd, listOnly, results)
                                           Finally
                                               gate.Release()
                                           End Try
                                       End Sub))
                Next
                Task.WaitAll(tasks.ToArray())
            Finally
                results.EndTime = DateTime.Now
                SyncLock _lock
                    results.Cancelled = _stopRequested
                    Interlocked.Exchange(_running, 0)
                End SyncLock
                RaiseEvent RunCompleted(Me, New RoboQueueCompletedEventArgs(results.StartTime, results.EndTime, results))
            End Try
        End Sub

        Private Sub RunOne(cmd As RoboCommand, listOnly As Boolean, results As RoboQueueResults)
            RaiseEvent OnCommandStarted(Me, New RoboQueueCommandStartedEventArgs(cmd))
            Dim r As RoboCopyResults = cmd.Execute(listOnly)
            results.Add(r)
            If listOnly Then
                RaiseEvent ListResultsUpdated(Me, New ResultListUpdatedEventArgs())
            Else
                RaiseEvent RunResultsUpdated(Me, New ResultListUpdatedEventArgs())
            End If
        End Sub

        ''' <summary>Hands out the sums of the commands' latest counts to ValuesUpdated handlers.</summary>
        Private Class QueueProgressEstimator
            Implements IProgressEstimator

            Private ReadOnly _latest As New Dictionary(Of RoboCommand, IProgressEstimatorUpdateEventArgs)

            Public Event ValuesUpdated(sender As Object, e As IProgressEstimatorUpdateEventArgs) Implements IProgressEstimator.ValuesUpdated

            Public Sub Update(cmd As RoboCommand, counts As IProgressEstimatorUpdateEventArgs)
                SyncLock _latest
                    _latest(cmd) = counts
                    Dim files As New Statistic(), directories As New Statistic(), bytes As New Statistic()
                    For Each c In _latest.Values
                        files.Add(c.FilesStatistic) : directories.Add(c.DirectoriesStatistic) : bytes.Add(c.BytesStatistic)
                    Next
                    RaiseEvent ValuesUpdated(Me, New IProgressEstimatorUpdateEventArgs(files, directories, bytes))
                End SyncLock
            End Sub
        End Class

    End Class

End Namespace
