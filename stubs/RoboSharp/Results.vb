' Stand-in for RoboSharp: it does robocopy's work (walk, compare, copy, purge) in managed code.
' It is not the real RoboSharp library. This file: statistics, exit status and result objects.
Namespace RoboSharp

    ''' <summary>Kind of entry reported through OnFileProcessed.</summary>
    Public Enum FileClassType
        NewDir
        File
    End Enum

    ''' <summary>One directory or file entry as classed by a run.</summary>
    Public Class ProcessedFileInfo
        Public Property FileClassType As FileClassType
        ''' <summary>Label such as "New File", "Newer", "same", "*EXTRA File", "New Dir".</summary>
        Public Property FileClass As String = ""
        ''' <summary>File: the file name. Directory: the full directory path.</summary>
        Public Property Name As String = ""
        ''' <summary>File: size in bytes. Directory: number of files in it.</summary>
        Public Property Size As Long

        Friend Sub New(type As FileClassType, fileClass As String, name As String, size As Long)
            Me.FileClassType = type
            Me.FileClass = fileClass
            Me.Name = name
            Me.Size = size
        End Sub
    End Class

    ''' <summary>Counters for files, directories or bytes.</summary>
    Public Class Statistic
        Public Property Total As Long
        Public Property Copied As Long
        Public Property Skipped As Long
        Public Property Mismatch As Long
        Public Property Failed As Long
        Public Property Extras As Long

        Friend Function Clone() As Statistic
            Return DirectCast(MemberwiseClone(), Statistic)
        End Function

        Friend Sub Add(s As Statistic)
            If s Is Nothing Then Return
            Total += s.Total : Copied += s.Copied : Skipped += s.Skipped
            Mismatch += s.Mismatch : Failed += s.Failed : Extras += s.Extras
        End Sub
    End Class

    ''' <summary>Bytes actually written divided by elapsed time.</summary>
    Public Class SpeedStatistic
        Public Property BytesPerSec As Decimal
        Public Property MegaBytesPerMin As Decimal

        Friend Shared Function Compute(bytes As Long, elapsed As TimeSpan) As SpeedStatistic
            Dim s As New SpeedStatistic()
            Dim secs As Double = elapsed.TotalSeconds
            If secs > 0.000001 AndAlso bytes > 0 Then
                s.BytesPerSec = Math.Round(CDec(bytes / secs), 3)
                s.MegaBytesPerMin = Math.Round(CDec(bytes / secs * 60.0 / 1048576.0), 3)
            End If
            Return s
        End Function
    End Class

    ''' <summary>robocopy's exit code: 1 copied, 2 extras, 4 mismatches, 8 failures, 16 fatal.</summary>
    Public Class RoboCopyExitStatus
        Public ReadOnly Property ExitCodeValue As Integer
        Public ReadOnly Property WasCancelled As Boolean

        Public Sub New(exitCode As Integer, Optional wasCancelled As Boolean = False)
            ExitCodeValue = exitCode
            Me.WasCancelled = wasCancelled
        End Sub

        Public ReadOnly Property Successful As Boolean
            Get
                Return ExitCodeValue < 8 AndAlso Not WasCancelled
            End Get
        End Property

        Public ReadOnly Property HasWarnings As Boolean
            Get
                Return ExitCodeValue >= 4
            End Get
        End Property

        Public ReadOnly Property HasErrors As Boolean
            Get
                Return ExitCodeValue >= 8
            End Get
        End Property

        Public Overrides Function ToString() As String
            Dim parts As New List(Of String)
            If WasCancelled Then parts.Add("The run was cancelled")
            If (ExitCodeValue And 16) <> 0 Then parts.Add("Fatal error: nothing was copied")
            If (ExitCodeValue And 8) <> 0 Then parts.Add("Some files or directories could not be copied")
            If (ExitCodeValue And 4) <> 0 Then parts.Add("Mismatched files or directories were found")
            If (ExitCodeValue And 2) <> 0 Then parts.Add("Extra files or directories were found at the destination")
            If (ExitCodeValue And 1) <> 0 Then parts.Add("One or more files were copied successfully")
            If parts.Count = 0 Then parts.Add("No files were copied; source and destination are in sync")
            Return "ExitCode: " & ExitCodeValue & " (" & String.Join("; ", parts) & ")"
        End Function
    End Class

    ''' <summary>The outcome of one RoboCommand run.</summary>
    Public Class RoboCopyResults
        Public Property Status As RoboCopyExitStatus = New RoboCopyExitStatus(0)
        Public Property RoboCopyErrors As ErrorEventArgs() = New ErrorEventArgs() {}
        Public Property FilesStatistic As New Statistic()
        Public Property DirectoriesStatistic As New Statistic()
        Public Property BytesStatistic As New Statistic()
        Public Property SpeedStatistic As New SpeedStatistic()
        Public Property StartTime As DateTime
        Public Property EndTime As DateTime
        ''' <summary>Bytes really written (0 for a list-only run); the base of the speed figures.</summary>
        Friend BytesTransferred As Long
    End Class

    ''' <summary>Combined status of the commands of a queue run.</summary>
    Public Class RoboCopyCombinedExitStatus
        Private ReadOnly _statuses As RoboCopyExitStatus()
        Private ReadOnly _queueCancelled As Boolean

        Friend Sub New(statuses As IEnumerable(Of RoboCopyExitStatus), queueCancelled As Boolean)
            _statuses = statuses.ToArray()
            _queueCancelled = queueCancelled
        End Sub

        ''' <summary>A command was cancelled, or StopAll was called during the run.</summary>
        Public ReadOnly Property AnyWasCancelled As Boolean
            Get
                Return _queueCancelled OrElse _statuses.Any(Function(s) s.WasCancelled)
            End Get
        End Property

        ''' <summary>Every command was successful (warnings allowed) and nothing was cancelled.</summary>
        Public ReadOnly Property AllSuccessful As Boolean
            Get
                Return Not AnyWasCancelled AndAlso _statuses.All(Function(s) s.Successful)
            End Get
        End Property

        ''' <summary>AllSuccessful, and at least one command has warnings.</summary>
        Public ReadOnly Property AllSuccessful_WithWarnings As Boolean
            Get
                Return AllSuccessful AndAlso _statuses.Any(Function(s) s.HasWarnings)
            End Get
        End Property

        Public ReadOnly Property AnyHasErrors As Boolean
            Get
                Return _statuses.Any(Function(s) s.HasErrors)
            End Get
        End Property
    End Class

    ''' <summary>Totals of the commands of one queue run, updated as each command completes.</summary>
    Public Class RoboQueueResults
        Private ReadOnly _lock As New Object()
        Private ReadOnly _list As New List(Of RoboCopyResults)
        Friend StartTime As DateTime = DateTime.Now
        Friend EndTime As DateTime = DateTime.MinValue
        Friend Cancelled As Boolean

        Friend Sub Add(r As RoboCopyResults)
            SyncLock _lock
                _list.Add(r)
            End SyncLock
        End Sub

        Private Function Snapshot() As RoboCopyResults()
            SyncLock _lock
                Return _list.ToArray()
            End SyncLock
        End Function

        Private Function Sum(pick As Func(Of RoboCopyResults, Statistic)) As Statistic
            Dim s As New Statistic()
            For Each r In Snapshot()
                s.Add(pick(r))
            Next
            Return s
        End Function

        Public ReadOnly Property FilesStatistic As Statistic
            Get
                Return Sum(Function(r) r.FilesStatistic)
            End Get
        End Property

        Public ReadOnly Property DirectoriesStatistic As Statistic
            Get
                Return Sum(Function(r) r.DirectoriesStatistic)
            End Get
        End Property

        Public ReadOnly Property BytesStatistic As Statistic
            Get
                Return Sum(Function(r) r.BytesStatistic)
            End Get
        End Property

        ''' <summary>Bytes written by all commands over the whole elapsed time of the queue run.</summary>
        Public ReadOnly Property SpeedStatistic As SpeedStatistic
            Get
                Dim bytes As Long = Snapshot().Sum(Function(r) r.BytesTransferred)
                Dim [end] As DateTime = If(EndTime > StartTime, EndTime, DateTime.Now)
                Return Global.RoboSharp.SpeedStatistic.Compute(bytes, [end] - StartTime)
            End Get
        End Property

        Public ReadOnly Property Status As RoboCopyCombinedExitStatus
            Get
                Return New RoboCopyCombinedExitStatus(Snapshot().Select(Function(r) r.Status), Cancelled)
            End Get
        End Property
    End Class

End Namespace
