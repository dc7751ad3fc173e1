' Stand-in for RoboSharp: it does robocopy's work (walk, compare, copy, purge) in managed code.
' It is not the real RoboSharp library. This file: event argument types and the estimator interface.
Imports RoboSharp.Interfaces

Namespace RoboSharp

    ''' <summary>A file or directory operation failed (raised once per failed attempt).</summary>
    Public Class ErrorEventArgs
        Inherits EventArgs
        ''' <summary>One readable line: time, code, action, path and description.</summary>
        Public ReadOnly Property [Error] As String
        Public ReadOnly Property ErrorPath As String
        ''' <summary>The exception's HResult.</summary>
        Public ReadOnly Property SignedErrorCode As Integer
        Public ReadOnly Property ErrorDescription As String

        Public Sub New([error] As String, errorPath As String, signedErrorCode As Integer, errorDescription As String)
            Me.Error = [error]
            Me.ErrorPath = errorPath
            Me.SignedErrorCode = signedErrorCode
            Me.ErrorDescription = errorDescription
        End Sub
    End Class

    ''' <summary>The command itself could not run (for example the source folder is missing).</summary>
    Public Class CommandErrorEventArgs
        Inherits EventArgs
        Public ReadOnly Property [Error] As String

        Public Sub New([error] As String)
            Me.Error = [error]
        End Sub
    End Class

    Public Class FileProcessedEventArgs
        Inherits EventArgs
        Public ReadOnly Property ProcessedFile As ProcessedFileInfo

        Public Sub New(file As ProcessedFileInfo)
            ProcessedFile = file
        End Sub
    End Class

    Public Class CopyProgressEventArgs
        Inherits EventArgs
        ''' <summary>Percent (0-100) of the current file written so far.</summary>
        Public ReadOnly Property CurrentFileProgress As Double
        Public ReadOnly Property CurrentDirectory As ProcessedFileInfo
        Public ReadOnly Property CurrentFile As ProcessedFileInfo

        Public Sub New(progress As Double, currentFile As ProcessedFileInfo, currentDirectory As ProcessedFileInfo)
            CurrentFileProgress = progress
            Me.CurrentFile = currentFile
            Me.CurrentDirectory = currentDirectory
        End Sub
    End Class

    Public Class RoboCommandCompletedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Results As RoboCopyResults
        Public ReadOnly Property StartTime As DateTime
        Public ReadOnly Property EndTime As DateTime
        Public ReadOnly Property TimeSpan As TimeSpan
            Get
                Return EndTime - StartTime
            End Get
        End Property

        Public Sub New(results As RoboCopyResults)
            Me.Results = results
            StartTime = results.StartTime
            EndTime = results.EndTime
        End Sub
    End Class

End Namespace

Namespace RoboSharp.EventArgObjects

    Public Class RoboQueueCompletedEventArgs
        Inherits EventArgs
        Public ReadOnly Property StartTime As DateTime
        Public ReadOnly Property EndTime As DateTime
        Public ReadOnly Property TimeSpan As TimeSpan
            Get
                Return EndTime - StartTime
            End Get
        End Property
        ''' <summary>Totals of the run that completed (list-only or copy).</summary>
        Public ReadOnly Property RunResults As RoboQueueResults

        Public Sub New(startTime As DateTime, endTime As DateTime, runResults As RoboQueueResults)
            Me.StartTime = startTime
            Me.EndTime = endTime
            Me.RunResults = runResults
        End Sub
    End Class

    Public Class RoboQueueCommandStartedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Command As RoboCommand

        Public Sub New(command As RoboCommand)
            Me.Command = command
        End Sub
    End Class

    Public Class ResultListUpdatedEventArgs
        Inherits EventArgs
    End Class

    Public Class ProgressEstimatorCreatedEventArgs
        Inherits EventArgs
        Public ReadOnly Property ResultsEstimate As IProgressEstimator

        Public Sub New(estimate As IProgressEstimator)
            ResultsEstimate = estimate
        End Sub
    End Class

    ''' <summary>A class despite its name: the counts so far of one command, or summed over a queue's (copies, safe to keep).</summary>
    Public Class IProgressEstimatorUpdateEventArgs
        Inherits EventArgs
        Public ReadOnly Property FilesStatistic As Statistic
        Public ReadOnly Property DirectoriesStatistic As Statistic
        Public ReadOnly Property BytesStatistic As Statistic

        Public Sub New(files As Statistic, directories As Statistic, bytes As Statistic)
            FilesStatistic = files
            DirectoriesStatistic = directories
            BytesStatistic = bytes
        End Sub
    End Class

End Namespace

Namespace RoboSharp.Interfaces

    ''' <summary>Raises ValuesUpdated as a command processes entries.</summary>
    Public Interface IProgressEstimator
        Event ValuesUpdated(sender As Object, e As EventArgObjects.IProgressEstimatorUpdateEventArgs)
    End Interface

End Namespace
