' Drives a form's progress display and Serilog log from a RoboSharp queue's events across two
' runs: a list-only analysis, then a copy. The analysis fills the AnalysisResults counters from
' the queue's list results. While copying, each estimator update subtracts live counts from those
' counters to give remaining work and a percentage in three grid rows (files, directories, size).
' Job and file events write log lines between #StartJob/#EndJob markers, and queue completion
' writes a #Summary block, disposes the logger and resets the grid rows. CurrentJob,
' MirrorEnabled, queue and progressData are shared state that most handlers read.
Imports DevExpress.XtraEditors
Imports RoboSharp
Imports RoboSharp.EventArgObjects

Partial Public Class Form1
    Inherits XtraForm

    Public Enum BackupType
        Incremental
        Mirror
        Full
    End Enum
    ''' <summary>
    ''' CurrentJob holds one of these, and the handlers branch on it to tell the analysis run from
    ''' the copy run: only Copy hooks the estimator, logs per-job status and shows "Backing up".
    ''' </summary>
    Public Enum JobType
        ListOnly
        Copy
    End Enum

    ''' <summary>
    ''' Writes the run's closing log block and leaves the labels and grid in a finished state,
    ''' whichever run the queue just ended.
    ''' </summary>
    Private Sub Queue_OnCompleted(sender As Object, e As RoboQueueCompletedEventArgs)
        ' The queue raises this on a worker thread: it is handed to the grid's thread and ends there
        ' before the awaited run does.
        If GridControl_Progress.InvokeRequired Then
            GridControl_Progress.Invoke(Sub() Queue_OnCompleted(sender, e))
            Return
        End If
        ' Every label is cleared to "-" except the operation, which names the finished run.
        Update_TextField(lblCurrentJob, "-")
        If CurrentJob = JobType.ListOnly Then Update_TextField(lblCurrentOperation, "Analysis Finished")
        If CurrentJob = JobType.Copy Then Update_TextField(lblCurrentOperation, "Backup Finished")
        Update_TextField(lblCurrentDirectory, "-")
        Update_TextField(lblCurrentFile, "-")
        Update_TextField(lblCurrentSize, "-")

        'logging
        If CurrentJob = JobType.ListOnly Then
            ' For ListOnly, a cancelled run is reported first; a run that is neither cancelled nor
            ' all successful (with or without warnings) gets no status line at all.
            Serilog_logger.Information("")
            If e.RunResults.Status.AnyWasCancelled Then
                Serilog_logger.Information("Status: Cancelled")
            ElseIf e.RunResults.Status.AllSuccessful Or e.RunResults.Status.AllSuccessful_WithWarnings Then
                Serilog_logger.Information("Status: Successful")
            End If

            Serilog_logger.Information("")
            Serilog_logger.Information("#EndJob: ListOnly")
            Serilog_logger.Information("")
        End If

        If CurrentJob = JobType.Copy Then
            ' A copy run gets "#EndJob: Multiple" only when MaxConcurrentJobs is 0; with 1,
            ' Job_OnJobCompleted writes each job's own end marker instead, and other values get no
            ' marker.
            If queue.MaxConcurrentJobs = 0 Then
                Serilog_logger.Information("#EndJob: Multiple")
                Serilog_logger.Information("")
            End If
        End If

        Serilog_logger.Information("#Summary")
        Serilog_logger.Information("")

        Serilog_logger.Information("Queue Start Time: " & e.StartTime)
        Serilog_logger.Information("Queue End Time: " & e.EndTime)
        ' TimeSpan.Hours runs only 0–23, so whole days are folded into the hours: 1 day 2 h 5 m
        ' logs as "26 h 5 m ...".
        If e.TimeSpan.Days <> 0 Then
            Dim hours As Integer = e.TimeSpan.Days * 24 + e.TimeSpan.Hours
            Serilog_logger.Information("Queue Duration: " & hours & " h " & e.TimeSpan.Minutes & " m " & e.TimeSpan.Seconds & " s " & e.TimeSpan.Milliseconds & " ms")
        Else
            Serilog_logger.Information("Queue Duration: " & e.TimeSpan.Hours & " h " & e.TimeSpan.Minutes & " m " & e.TimeSpan.Seconds & " s " & e.TimeSpan.Milliseconds & " ms")
        End If
        Serilog_logger.Information("")

        Serilog_logger.Information("Files:")
        Serilog_logger.Information("")
        ' Five spaces indent each counter under its heading; the files, directories and bytes
        ' blocks list the same six counters in the same order.
        Serilog_logger.Information(Space(5) & "Total: " & e.RunResults.FilesStatistic.Total)
        Serilog_logger.Information(Space(5) & "Copied: " & e.RunResults.FilesStatistic.Copied)
        Serilog_logger.Information(Space(5) & "Skipped: " & e.RunResults.FilesStatistic.Skipped)
        Serilog_logger.Information(Space(5) & "Mismatch: " & e.RunResults.FilesStatistic.Mismatch)
        Serilog_logger.Information(Space(5) & "Failed: " & e.RunResults.FilesStatistic.Failed)
        Serilog_logger.Information(Space(5) & "Extras: " & e.RunResults.FilesStatistic.Extras)
        Serilog_logger.Information("")

        Serilog_logger.Information("Directories:")
        Serilog_logger.Information("")
        Serilog_logger.Information(Space(5) & "Total: " & e.RunResults.DirectoriesStatistic.Total)
        Serilog_logger.Information(Space(5) & "Copied: " & e.RunResults.DirectoriesStatistic.Copied)
        Serilog_logger.Information(Space(5) & "Skipped: " & e.RunResults.DirectoriesStatistic.Skipped)
        Serilog_logger.Information(Space(5) & "Mismatch: " & e.RunResults.DirectoriesStatistic.Mismatch)
        Serilog_logger.Information(Space(5) & "Failed: " & e.RunResults.DirectoriesStatistic.Failed)
        Serilog_logger.Information(Space(5) & "Extras: " & e.RunResults.DirectoriesStatistic.Extras)
        Serilog_logger.Information("")

        Serilog_logger.Information("Bytes:")
        Serilog_logger.Information("")
        ' Byte counters go through ConvertBytes_Size, so they read as "4.77 MB" rather than raw
        ' counts.
        Serilog_logger.Information(Space(5) & "Total: " & ConvertBytes_Size(e.RunResults.BytesStatistic.Total))
        Serilog_logger.Information(Space(5) & "Copied: " & ConvertBytes_Size(e.RunResults.BytesStatistic.Copied))
        Serilog_logger.Information(Space(5) & "Skipped: " & ConvertBytes_Size(e.RunResults.BytesStatistic.Skipped))
        Serilog_logger.Information(Space(5) & "Mismatch: " & ConvertBytes_Size(e.RunResults.BytesStatistic.Mismatch))
        Serilog_logger.Information(Space(5) & "Failed: " & ConvertBytes_Size(e.RunResults.BytesStatistic.Failed))
        Serilog_logger.Information(Space(5) & "Extras: " & ConvertBytes_Size(e.RunResults.BytesStatistic.Extras))
        Serilog_logger.Information("")

        Serilog_logger.Information("Speed:")
        Serilog_logger.Information("")
        ' "N0" gives a grouped whole number; "N" uses the culture's default number of decimals.
        Serilog_logger.Information(Space(5) & "Bytes / sec: " & e.RunResults.SpeedStatistic.BytesPerSec.ToString("N0"))
        Serilog_logger.Information(Space(5) & "MegaBytes / min: " & e.RunResults.SpeedStatistic.MegaBytesPerMin.ToString("N"))
        Serilog_logger.Information("")

        Serilog_logger.Information("#EndSummary")
        Serilog_logger.Information("")

        Try
            ' The summary must be written before this, since it is the last thing this handler
            ' logs; any exception from disposing is swallowed so the grid reset below still runs.
            Serilog_logger.Dispose()
        Catch ex As Exception

        End Try

        'reset default values for GridControl_Progress

        GridControl_Progress.DataSource = Nothing

        ' The grid is detached above and reattached after the edits so it rereads the rows; each
        ' row is set to nothing left and 100 percent. First throws if progressData has no row of
        ' that type.
        Dim itemFile As ProgressData = progressData.First(Function(p As ProgressData) p.Type = Global.Backup_Assist.ProgressData.DataType.Files)
        itemFile.Copied = 0
        itemFile.Extras = 0
        itemFile.Percent = 100

        Dim itemDirs As ProgressData = progressData.First(Function(p As ProgressData) p.Type = Global.Backup_Assist.ProgressData.DataType.Directories)
        itemDirs.Copied = 0
        itemDirs.Extras = 0
        itemDirs.Percent = 100

        Dim itemBytes As ProgressData = progressData.First(Function(p As ProgressData) p.Type = Global.Backup_Assist.ProgressData.DataType.Size)
        itemBytes.Copied = 0
        itemBytes.Extras = 0
        itemBytes.Percent = 100

        GridControl_Progress.DataSource = progressData
    End Sub

    ''' <summary>
    ''' Shows the command error in a modal box from the event's thread, then logs the same text.
    ''' </summary>
    Private Sub Job_OnCommandError(sender As Object, e As CommandErrorEventArgs)
        XtraMessageBox.Show(e.Error, "Backup Assist", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        Serilog_logger.Information("OnCommandError: " & e.Error)
    End Sub

    Private Sub Job_OnError(sender As Object, e As RoboSharp.ErrorEventArgs)
        ' Insert at 0 keeps the newest error first in Errors.
        Errors.Insert(0, New FileError With {.Error = e.Error})
        ' The log line holds only the retry note, not e.Error; the error text itself goes only to
        ' Errors.
        Serilog_logger.Information("FAILED - N.B. Same file may appear multiple times as failed files are retried before giving up")
    End Sub

    ''' <summary>
    ''' Logs one job's status, errors and timing, only during the copy run; the analysis run's
    ''' status is logged once at queue completion.
    ''' </summary>
    Private Sub Job_OnJobCompleted(sender As Object, e As RoboSharp.RoboCommandCompletedEventArgs)
        If CurrentJob = JobType.Copy Then

            Serilog_logger.Information("")
            ' Order matters: cancellation wins, and a successful job with warnings is caught
            ' before plain success so its warning count is logged; a status matching no branch
            ' writes no status line.
            If e.Results.Status.WasCancelled Then
                Serilog_logger.Information("Status: Cancelled")
            ElseIf e.Results.Status.HasWarnings And e.Results.Status.Successful Then
                Serilog_logger.Information("Status: Successful / Has Warnings (" & e.Results.RoboCopyErrors.Count & ")")
            ElseIf e.Results.Status.Successful Then
                Serilog_logger.Information("Status: Successful")
            ElseIf e.Results.Status.HasErrors Then
                Serilog_logger.Information("Status: Has Errors")
            ElseIf e.Results.Status.HasWarnings Then
                Serilog_logger.Information("Status: Has Warnings (" & e.Results.RoboCopyErrors.Count & ")")
            End If
            Serilog_logger.Information("")
            Serilog_logger.Information("Job Status: " & e.Results.Status.ToString())
            Serilog_logger.Information("")

            ' Each RoboCopy error is logged as path, signed code and description, so a retried
            ' file shows up once per attempt.
            If e.Results.RoboCopyErrors.Count <> 0 Then
                Serilog_logger.Information("Warnings:")
                Serilog_logger.Information("")
                Serilog_logger.Information("N.B. Same file may appear multiple times as failed files are retried before giving up")
                For Each err As RoboSharp.ErrorEventArgs In e.Results.RoboCopyErrors
                    Serilog_logger.Information("")
                    Serilog_logger.Information(Space(5) & "Error Path: " & err.ErrorPath)
                    Serilog_logger.Information(Space(5) & "Error Code: " & err.SignedErrorCode)
                    Serilog_logger.Information(Space(5) & "Error Description: " & err.ErrorDescription)
                Next
                Serilog_logger.Information("")
            End If

            Serilog_logger.Information("Job Start Time: " & e.StartTime)
            Serilog_logger.Information("Job End Time: " & e.EndTime)
            ' Same folding of days into hours as the queue summary.
            If e.TimeSpan.Days <> 0 Then
                Dim hours As Integer = e.TimeSpan.Days * 24 + e.TimeSpan.Hours
                Serilog_logger.Information("Job Duration: " & hours & " h " & e.TimeSpan.Minutes & " m " & e.TimeSpan.Seconds & " s " & e.TimeSpan.Milliseconds & " ms")
            Else
                Serilog_logger.Information("Job Duration: " & e.TimeSpan.Hours & " h " & e.TimeSpan.Minutes & " m " & e.TimeSpan.Seconds & " s " & e.TimeSpan.Milliseconds & " ms")
            End If
            Serilog_logger.Information("")

            ' Pairs with the #StartJob from RoboQueue_OnCommandStarted; sender is typed Object, so
            ' Name is resolved at run time.
            If queue.MaxConcurrentJobs = 1 Then
                Serilog_logger.Information("#EndJob: " & sender.Name)
            End If
            Serilog_logger.Information("")
        End If
    End Sub

    Private Sub Job_OnFileProcessed(sender As Object, e As FileProcessedEventArgs)
        ' New directories are logged flush left and files indented beneath them; other file
        ' classes are not logged.
        If e.ProcessedFile.FileClassType = FileClassType.NewDir Then
            Serilog_logger.Information(DirString(e.ProcessedFile))
        ElseIf e.ProcessedFile.FileClassType = FileClassType.File Then
            Serilog_logger.Information(FileString(e.ProcessedFile))
        End If
    End Sub

    Private Sub Job_OnCopyProgressChanged(sender As Object, e As CopyProgressEventArgs)

        ' CInt rounds the file's percent to the nearest whole number for the bar.
        Update_ProgressBar(pbFileProgress, CInt(e.CurrentFileProgress))

        ' The directory label changes only when the current directory entry is a new directory.
        If e.CurrentDirectory.FileClassType = FileClassType.NewDir Then
            ' Names are cut to 70 characters: a 75-character name shows its first 67 plus "...".
            Update_TextField(lblCurrentDirectory, ReturnShortString(e.CurrentDirectory.Name, 70))
        End If
        Update_TextField(lblCurrentFile, ReturnShortString(e.CurrentFile.Name, 70))
    End Sub

    Private Sub RoboQueue_OnProgressEstimatorUpdated(sender As Object, e As IProgressEstimatorUpdateEventArgs)
        ' The estimate is updated on worker threads, and the rows are bound to the grid, so they
        ' change on the grid's thread.
        If GridControl_Progress.InvokeRequired Then
            GridControl_Progress.BeginInvoke(Sub() RoboQueue_OnProgressEstimatorUpdated(sender, e))
            Return
        End If

        ' Copied shows work left, not work done: analysis found 200 files to copy and 50 are
        ' copied so far, so the row shows 150.
        Dim itemFile As ProgressData = progressData.First(Function(p As ProgressData) p.Type = Global.Backup_Assist.ProgressData.DataType.Files)
        itemFile.Copied = AnalysisResultsFiles_Copied - e.FilesStatistic.Copied
        ' Without mirroring, extras count as no work, so they show 0 and stay out of the
        ' percentage.
        If MirrorEnabled = False Then
            itemFile.Extras = 0
        Else
            itemFile.Extras = AnalysisResultsFiles_Extras - e.FilesStatistic.Extras
        End If
        If MirrorEnabled = False Then
            ' Nothing to copy means finished, and avoids a 0/0 percentage.
            If AnalysisResultsFiles_Copied = 0 Then
                itemFile.Percent = 100
            Else
                ' Done over planned: 50 of 200 gives (50 / 200) * 100 = 25.
                itemFile.Percent = (e.FilesStatistic.Copied / AnalysisResultsFiles_Copied) * 100
            End If
        Else
            ' And makes the guard fire only when both counts are zero; one nonzero count is enough
            ' to divide.
            If AnalysisResultsFiles_Copied = 0 And AnalysisResultsFiles_Extras = 0 Then
                itemFile.Percent = 100
            Else
                ' With mirroring, extras are work too: 50 copied plus 10 extras out of 200 plus 20
                ' gives 60 / 220 * 100 ≈ 27.3.
                itemFile.Percent = ((e.FilesStatistic.Copied + e.FilesStatistic.Extras) / (AnalysisResultsFiles_Copied + AnalysisResultsFiles_Extras)) * 100
            End If
        End If

        ' Directories follow the same remaining-count and percentage rules as files.
        Dim itemDirs As ProgressData = progressData.First(Function(p As ProgressData) p.Type = Global.Backup_Assist.ProgressData.DataType.Directories)
        itemDirs.Copied = AnalysisResultsDirectories_Copied - e.DirectoriesStatistic.Copied
        If MirrorEnabled = False Then
            itemDirs.Extras = 0
        Else
            itemDirs.Extras = AnalysisResultsDirectories_Extras - e.DirectoriesStatistic.Extras
        End If
        If MirrorEnabled = False Then
            If AnalysisResultsDirectories_Copied = 0 Then
                itemDirs.Percent = 100
            Else
                itemDirs.Percent = (e.DirectoriesStatistic.Copied / AnalysisResultsDirectories_Copied) * 100
            End If
        Else
            If AnalysisResultsDirectories_Copied = 0 And AnalysisResultsDirectories_Extras = 0 Then
                itemDirs.Percent = 100
            Else
                itemDirs.Percent = ((e.DirectoriesStatistic.Copied + e.DirectoriesStatistic.Extras) / (AnalysisResultsDirectories_Copied + AnalysisResultsDirectories_Extras)) * 100
            End If
        End If

        ' Bytes follow the same rules; Copied here is bytes left to copy.
        Dim itemBytes As ProgressData = progressData.First(Function(p As ProgressData) p.Type = Global.Backup_Assist.ProgressData.DataType.Size)
        itemBytes.Copied = AnalysisResultsBytes_Copied - e.BytesStatistic.Copied
        If MirrorEnabled = False Then
            itemBytes.Extras = 0
        Else
            itemBytes.Extras = AnalysisResultsBytes_Extras - e.BytesStatistic.Extras
        End If
        If MirrorEnabled = False Then
            If AnalysisResultsBytes_Copied = 0 Then
                itemBytes.Percent = 100
            Else
                itemBytes.Percent = (e.BytesStatistic.Copied / AnalysisResultsBytes_Copied) * 100
            End If
        Else
            If AnalysisResultsBytes_Copied = 0 And AnalysisResultsBytes_Extras = 0 Then
                itemBytes.Percent = 100
            Else
                itemBytes.Percent = ((e.BytesStatistic.Copied + e.BytesStatistic.Extras) / (AnalysisResultsBytes_Copied + AnalysisResultsBytes_Extras)) * 100
            End If
        End If

    End Sub

    ''' <summary>
    ''' The queue's estimate counts down what the analysis found, so it is only followed while copying.
    ''' </summary>
    Private Sub RoboQueue_OnProgressEstimatorCreated(sender As Object, e As ProgressEstimatorCreatedEventArgs)
        If CurrentJob = JobType.Copy Then AddHandler e.ResultsEstimate.ValuesUpdated, AddressOf RoboQueue_OnProgressEstimatorUpdated
    End Sub

    Private Sub RoboQueue_OnCommandStarted(sender As Object, e As RoboQueueCommandStartedEventArgs)
        ' The operation label tells the two runs apart by CurrentJob, since both start commands
        ' the same way.
        Update_TextField(lblCurrentJob, e.Command.Name)
        Update_TextField(lblCurrentOperation, If(CurrentJob = JobType.ListOnly, "Analyzing", "Backing up"))
        ' Opens the job's section in the log; the matching #EndJob comes from Job_OnJobCompleted
        ' or the queue summary.
        Serilog_logger.Information("#StartJob: " & e.Command.Name)
        Serilog_logger.Information("")
    End Sub

    ''' <summary>
    ''' The analysis counters are the list-only totals of the jobs analysed so far.
    ''' </summary>
    Private Sub RoboQueue_ListResultsUpdated(sender As Object, e As ResultListUpdatedEventArgs)
        ' ListResults sums the list-only results of every job the queue has analysed, so each
        ' update replaces the counters rather than adding to them.
        Dim results = queue.ListResults
        AnalysisResultsFiles_Total = results.FilesStatistic.Total
        AnalysisResultsFiles_Copied = results.FilesStatistic.Copied
        AnalysisResultsFiles_Skipped = results.FilesStatistic.Skipped
        AnalysisResultsFiles_Extras = results.FilesStatistic.Extras
        AnalysisResultsDirectories_Total = results.DirectoriesStatistic.Total
        AnalysisResultsDirectories_Copied = results.DirectoriesStatistic.Copied
        AnalysisResultsDirectories_Skipped = results.DirectoriesStatistic.Skipped
        AnalysisResultsDirectories_Extras = results.DirectoriesStatistic.Extras
        AnalysisResultsBytes_Total = results.BytesStatistic.Total
        AnalysisResultsBytes_Copied = results.BytesStatistic.Copied
        AnalysisResultsBytes_Skipped = results.BytesStatistic.Skipped
        AnalysisResultsBytes_Extras = results.BytesStatistic.Extras
        ' During analysis the size label shows the total bytes found so far.
        Update_TextField(lblCurrentSize, ConvertBytes_Size(AnalysisResultsBytes_Total))
    End Sub

    Private Sub RoboQueue_RunOperationResultsUpdated(sender As Object, e As ResultListUpdatedEventArgs)
        ' During the copy the same label shows the bytes copied so far across the queue.
        Update_TextField(lblCurrentSize, ConvertBytes_Size(queue.RunResults.BytesStatistic.Copied))
    End Sub

    ''' <summary>
    ''' The jobs' events come from worker threads, so the change is handed to the control's thread.
    ''' </summary>
    Private Sub Update_TextField(label As LabelControl, text As String)
        ' BeginInvoke queues the change and returns at once, so the worker thread does not wait
        ' for the control's thread.
        If label.InvokeRequired Then
            label.BeginInvoke(Sub() label.Text = text)
        Else
            label.Text = text
        End If
    End Sub

    Private Sub Update_ProgressBar(progressBar As ProgressBarControl, value As Integer)
        If progressBar.InvokeRequired Then
            ' Same hand-off as Update_TextField, for the bar's position.
            progressBar.BeginInvoke(Sub() progressBar.Position = value)
        Else
            progressBar.Position = value
        End If
    End Sub

    ''' <summary>
    ''' Cuts text to at most length characters, ending a cut one with "...".
    ''' </summary>
    Private Function ReturnShortString(text As String, length As Integer) As String
        ' length must be at least 3, or Substring gets a negative length and throws.
        If text.Length <= length Then Return text
        Return text.Substring(0, length - 3) & "..."
    End Function

    ''' <summary>
    ''' A byte count as a readable size, e.g. 1536 as "1.5 KB".
    ''' </summary>
    Private Function ConvertBytes_Size(bytes As Long) As String
        ' 1536 divides once to 1.5, giving "1.5 KB"; 5,000,000 divides twice to about 4.768,
        ' giving "4.77 MB".
        Dim units As String() = {"B", "KB", "MB", "GB", "TB"}
        Dim size As Double = bytes
        Dim unit As Integer = 0
        ' Scaling stops at TB, so 2048 TB stays "2048 TB"; Math.Abs lets negative counts scale
        ' too.
        While Math.Abs(size) >= 1024 And unit < units.Length - 1
            size /= 1024
            unit += 1
        End While
        ' "0.##" drops trailing zeros, so 1024 reads "1 KB".
        Return size.ToString("0.##") & " " & units(unit)
    End Function

    ''' <summary>
    ''' A processed directory's log line; its Size is the number of files in it.
    ''' </summary>
    Private Function DirString(directory As ProcessedFileInfo) As String
        Return $"{directory.FileClass}: {directory.Name} ({directory.Size} files)"
    End Function

    Private Function FileString(file As ProcessedFileInfo) As String
        ' Indented five spaces so files sit under the directory line DirString wrote before them.
        Return $"{Space(5)}{file.FileClass}: {file.Name} ({ConvertBytes_Size(file.Size)})"
    End Function

End Class
