' Runs a backup from the form in three stages: it checks the destination, queues one RoboSharp job
' per ticked item, and then runs those jobs first as a list-only analysis and then as a real copy.
' btnStart_Click drives the whole run. It awaits Analyze and Start, then picks the finished page
' from four flags: NothingToBackup, NotEnoughSpace, BackupStopped and ErrorsOccurred.
' destinationpath must be set before OpenLog, BackupSystem and the open-folder button use it. The
' log file name is chosen only while LogFile is Nothing, so the analysis and the copy write to one
' file. Every job is built by CreateJob and so shares the same settings and event handlers.
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.Utils.Animation
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraTab
Imports ExtensionMethods
Imports FastColoredTextBoxNS
Imports RoboSharp
Imports RoboSharp.Interfaces
Imports Serilog
Imports Serilog.Core
Imports DevExpress.XtraEditors.Repository
Imports System.Text
Imports System.Security.Cryptography
Imports DesktopBridge
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports Exceptionless
Imports Exceptionless.Models.Data
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    Public Class FileError
        Public Property [Error] As String
    End Class

    ''' <summary>
    ''' Entry point of a backup. It works out the destination, proves the destination is writable,
    ''' builds the queue, analyses it, and copies only when there is something to copy and enough
    ''' space. Each early Exit Sub leaves the selection tab as it was.
    ''' </summary>
    Private Async Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        If cbDestination.SelectedItem Is Nothing Then
            XtraMessageBox.Show($"You need to select a destination drive", "Backup Assist", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Incremental and Mirror use a fixed folder per computer and user, so later runs target
        ' the same folder. Substring(0, 3) keeps the drive root of the selected item, so an item
        ' starting "E:\" gives E:\Backup\<computer>\<user>.
        If SelectedBackupType = BackupType.Incremental Or SelectedBackupType = BackupType.Mirror Then
            destinationpath = Path.Combine(cbDestination.SelectedItem.ToString.Substring(0, 3), "Backup", ComputerName, paths.LoggedOnUser)
        End If

        ' A full backup adds a dd-MM-yyyy_HHmm folder above the computer name, so each run gets
        ' its own folder unless two runs start in the same minute.
        If SelectedBackupType = BackupType.Full Then
            destinationpath = Path.Combine(cbDestination.SelectedItem.ToString.Substring(0, 3), "Backup", DateTime.Now.ToString("dd-MM-yyyy_HHmm"), ComputerName, paths.LoggedOnUser)
        End If

        ' Only the drive root has to exist at this point. The Backup folders below it are created
        ' later, when the jobs and the System export write into them.
        If Not Directory.Exists(Path.GetPathRoot(destinationpath)) Then
            XtraMessageBox.Show($"Destination Path: {vbNewLine}{vbNewLine}{Path.GetPathRoot(destinationpath)}{vbNewLine}(Root of {destinationpath}){vbNewLine}{vbNewLine}Does not exist or is not accessible", "Program Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'test if destination drive is writable
        Try
            ' Creates a randomly named file in the root with a 1-byte buffer. DeleteOnClose
            ' removes it as soon as the Using block ends. Any exception here means the root cannot
            ' be written.
            Using File.Create(Path.Combine(Path.GetPathRoot(destinationpath), Path.GetRandomFileName()), 1, FileOptions.DeleteOnClose)
            End Using
        Catch exception As Exception
            ' The cause is chosen by matching the exception's message text. Any message that
            ' matches neither check falls to the generic branch, and only that branch reports to
            ' Exceptionless.
            If exception.Message.Contains("The media is write protected.") Then
                XtraMessageBox.Show($"The drive you are trying to use ({Path.GetPathRoot(destinationpath)}) is write protected, meaning it cannot be written to.{vbNewLine}{vbNewLine}Tip: Some USB memory sticks have a switch on the side to turn on/off write protection, if so ensure it is set correctly.{vbNewLine}{vbNewLine}If not try using a different external drive.", "Program Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf exception.Message.Contains("Access to the path") And exception.Message.Contains("is denied.") Then
                XtraMessageBox.Show($"Access to the path '{Path.GetPathRoot(destinationpath)}' is denied, which usually indicates you don't have permission to access the location, or it is read-only.{vbNewLine}{vbNewLine}Try using a different external drive.", "Program Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                XtraMessageBox.Show($"There is an issue with your chosen destination - see error message below:{vbNewLine}{vbNewLine}{exception.Message}", "Program Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Submits the exception with a tag and the values that built the destination path,
                ' so the failing combination can be seen in the report.
                exception.ToExceptionless.AddTags("btnStart_Click-Checkdestinationroot").AddObject(SelectedBackupType, "SelectedBackupType").AddObject(cbDestination.SelectedItem.ToString.Substring(0, 3), "cbDestination").AddObject(ComputerName, "ComputerName").AddObject(paths.LoggedOnUser, "paths.LoggedOnUser").AddObject(DateTime.Now.ToString("dd-MM-yyyy_HHmm"), "DateTime.Now").AddObject(destinationpath, "destinationpath").Submit()
            End If
            ' Every failure of the write test ends the click before any job is queued.
            Exit Sub
        End Try

        'Add jobs to queue

        If cbDocuments.Checked Then
            ' Each ticked item adds one job whose folder is named after the item, so Documents is
            ' copied into destinationpath\Documents.
            AddJob("Documents", paths.DocumentsPath, destinationpath)
        End If

        If cbPictures.Checked Then
            AddJob("Pictures", paths.PicturesPath, destinationpath)
        End If

        If cbMusic.Checked Then
            AddJob("Music", paths.MusicPath, destinationpath)
        End If

        If cbVideos.Checked Then
            AddJob("Videos", paths.VideosPath, destinationpath)
        End If

        If cbDesktop.Checked Then
            AddJob("Desktop", paths.DesktopPath, destinationpath)
        End If

        If cbDownloads.Checked Then
            AddJob("Downloads", paths.DownloadsPath, destinationpath)
        End If

        If cbEdgeFavorites.Checked Then
            ' For the browsers, only the single Bookmarks file in the default profile folder under
            ' paths.AppData is copied, not the whole profile.
            AddJobWithFile("Microsoft Edge Favorites", Path.Combine(paths.AppData, "Microsoft\Edge\User Data\Default\"), "Bookmarks", destinationpath)
        End If

        If cbChromeBookmarks.Checked Then
            AddJobWithFile("Google Chrome Bookmarks", Path.Combine(paths.AppData, "Google\Chrome\User Data\Default\"), "Bookmarks", destinationpath)
        End If

        If cbIEFavorites.Checked Then
            AddJob("Internet Explorer Favorites", paths.IEFavoritesPath, destinationpath)
        End If

        If cbOutlook.Checked Then
            ' Outlook can add zero, one or two jobs, depending on which of the two locations holds
            ' its files.
            If OutlookFilesInDocuments Then
                AddJob("Outlook (Documents)", Path.Combine(paths.DocumentsPath, "Outlook Files"), destinationpath)
            End If
            If OutlookPSTFilesInAppdata Then
                'C:\Users\...\AppData\Local\Microsoft\Outlook
                AddJob("Outlook (AppData)", Path.Combine(paths.AppData, "Microsoft\Outlook"), destinationpath)
            End If
        End If

        If cbEmClient.Checked Then
            AddJob("eM Client", paths.emClientPath, destinationpath)
        End If

        If cbWindowsLiveMail.Checked Then
            AddJob("Windows Live Mail", paths.WindowsLiveMailPath, destinationpath)
        End If

        If cbSageAccounts.Checked Then
            AddJob("Sage Accounts", paths.SageAccountsPath, destinationpath)
        End If

        ' Custom sources are numbered from 1 in list order, so they land in "Custom Source (1)",
        ' "Custom Source (2)" and so on.
        If ListBoxControl_CustomSources.ItemCount > 0 Then
            Dim customSourceNumber As Integer = 1
            For Each item As Object In ListBoxControl_CustomSources.Items
                AddJobCustom($"Custom Source ({customSourceNumber})", item.ToString, destinationpath)
                customSourceNumber += 1
            Next
        End If

        ' The System export runs outside the queue, so a run with only System ticked is allowed
        ' with an empty queue.
        If Not cbSystem.Checked And queue.ListCount = 0 Then
            XtraMessageBox.Show($"You need to select items to backup", "Backup Assist", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' This is only a warning. Pressing OK carries on with the backup whatever is still open,
        ' and turning ToggleSwitchMode on skips the check.
        If Not ToggleSwitchMode.IsOn Then
            'check if programs are open that might be locking files
            If Process.GetProcessesByName("iexplore").Length >= 1 Or
             Process.GetProcessesByName("winword").Length >= 1 Or
             Process.GetProcessesByName("excel").Length >= 1 Or
             Process.GetProcessesByName("wlmail").Length >= 1 Or
             Process.GetProcessesByName("chrome").Length >= 1 Or
             Process.GetProcessesByName("mailclient").Length >= 1 Or
             Process.GetProcessesByName("outlook").Length >= 1 Then
                XtraMessageBox.Show($"It is recommended you close all other programs before starting the backup{vbNewLine}{vbNewLine}e.g. Google Chrome, Microsoft Edge, Microsoft Word, Microsoft Excel, Microsoft Outlook, eM Client, Sage etc{vbNewLine}{vbNewLine}Click OK when ready to proceed", "Backup Assist", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If


        ' Moves the wizard to the analysis tab before the long-running analysis starts.
        XtraTabPage_Selection.PageEnabled = False
        XtraTabPage_AnalyzeBackup.PageEnabled = True
        StepProgressBarItem_Analyze.State = StepProgressBarItemState.Active
        XtraTabPage_AnalyzeBackup.ImageOptions.Image = My.Resources.file_scanner
        XtraTabControl1.SelectedTabPage = XtraTabPage_AnalyzeBackup

        ' Analyze sets NothingToBackup and NotEnoughSpace, which the steps below read.
        Await Analyze()

        ' Stops before any file is copied and shows a cancelled finish page without the log.
        If NotEnoughSpace Then
            'cancel backup as not enough space on external drive
            XtraTabPage_AnalyzeBackup.PageEnabled = False
            XtraTabPage_Finished.PageEnabled = True
            StepProgressBarItem_Finished.State = StepProgressBarItemState.Active
            XtraTabControl1.SelectedTabPage = XtraTabPage_Finished
            XtraTabPage_Finished.ImageOptions.Image = My.Resources.cross
            StepProgressBarItem_Finished.ContentBlock1.ActiveStateImageOptions.Image = My.Resources.cross
            Update_TextField(lblFinished, "Backup Cancelled - Not Enough Disk Space")
            btnOpenBackupFolder.Visible = False
            FastColoredTextBox1.Visible = False
            Exit Sub
        End If

        ' Start is skipped when the analysis found nothing to do. A cancel during the analysis
        ' still reaches Start, which then returns at once.
        If NothingToBackup = False Then
            StepProgressBarItem_Backup.State = StepProgressBarItemState.Active
            XtraTabPage_AnalyzeBackup.ImageOptions.Image = My.Resources.backup
            XtraTabPage_AnalyzeBackup.Text = "Backup"
            Await Start()
        End If

        'backup is done at this point
        XtraTabPage_AnalyzeBackup.PageEnabled = False
        XtraTabPage_Finished.PageEnabled = True
        StepProgressBarItem_Finished.State = StepProgressBarItemState.Active
        XtraTabControl1.SelectedTabPage = XtraTabPage_Finished

        ' BackupStopped is set by the cancel button and is checked before the other outcomes, so a
        ' cancelled run never reports completion.
        If BackupStopped Then
            'user clicked cancel button
            Update_TextField(lblFinished, "Backup Cancelled")
            XtraTabPage_Finished.ImageOptions.Image = My.Resources.cross
            StepProgressBarItem_Finished.ContentBlock1.ActiveStateImageOptions.Image = My.Resources.cross
            btnOpenBackupFolder.Visible = False
            FastColoredTextBox1.Visible = False
        Else
            If NothingToBackup = False Then
                ' ErrorsOccurred comes from the queue's run results, which Start reads after the
                ' copy.
                If ErrorsOccurred = False Then
                    Update_TextField(lblFinished, "Backup Completed")
                Else
                    Update_TextField(lblFinished, "Backup Completed With Errors")
                End If

                'Show log
                Try
                    ' Loads the log shared by the analysis and the copy. A failure to read it is
                    ' ignored, so the finish page still appears without the log.
                    FastColoredTextBox1.OpenBindingFile(Path.Combine(LogPath, LogFile), System.Text.Encoding.UTF8)
                    If FastColoredTextBox1.Visible = False Then btnShowLog.Visible = True
                Catch ex As Exception

                End Try
            Else
                Update_TextField(lblFinished, "Backup Completed - Nothing To Backup")
                btnOpenBackupFolder.Visible = False
                FastColoredTextBox1.Visible = False
            End If

            ' Shutdown is scheduled 120 seconds ahead, and only for runs that were not cancelled.
            If cbShutdown.Checked Then
                Process.Start("shutdown", "-s -t 120")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Queues one job that copies the source folder into destination\name with the options of
    ''' _RoboCopySettings.
    ''' </summary>
    Private Sub AddJob(name As String, source As String, destination As String)
        queue.AddCommand(CreateJob(name, source, destination))
    End Sub

    ''' <summary>
    ''' Queues a job that copies only fileName from sourceDir, without the folder's subdirectories.
    ''' Mirror is left off as it would also create the folder's whole directory tree.
    ''' </summary>
    Private Sub AddJobWithFile(name As String, sourceDir As String, fileName As String, destination As String)
        ' Builds on the normal job, then narrows it to one file. For example, Bookmarks from the
        ' Edge profile folder goes to destinationpath\Microsoft Edge Favorites\Bookmarks.
        Dim job As RoboCommand = CreateJob(name, sourceDir, destination)
        job.CopyOptions.FileFilter = {fileName}
        job.CopyOptions.CopySubdirectories = False
        job.CopyOptions.CopySubdirectoriesIncludingEmpty = False
        job.CopyOptions.Mirror = False
        job.CopyOptions.Purge = False
        queue.AddCommand(job)
    End Sub

    ''' <summary>
    ''' A custom source is any folder the user picked; it is copied like the known folders.
    ''' </summary>
    Private Sub AddJobCustom(name As String, source As String, destination As String)
        AddJob(name, source, destination)
    End Sub

    ''' <summary>
    ''' Builds a job whose destination is destination\name, with the copy, retry and logging options
    ''' taken from _RoboCopySettings.
    ''' </summary>
    Private Function CreateJob(name As String, source As String, destination As String) As RoboCommand
        Dim job As New RoboCommand With {.Name = name}
        job.CopyOptions.Source = source
        job.CopyOptions.Destination = Path.Combine(destination, name)
        job.CopyOptions.CopySubdirectories = _RoboCopySettings.CopySubdirectories
        job.CopyOptions.CopySubdirectoriesIncludingEmpty = _RoboCopySettings.CopySubdirectoriesIncludingEmpty
        job.CopyOptions.Depth = _RoboCopySettings.Depth
        job.CopyOptions.Mirror = _RoboCopySettings.Mirror
        job.CopyOptions.Purge = _RoboCopySettings.Purge
        job.RetryOptions.RetryCount = _RoboCopySettings.RetryCount
        job.RetryOptions.RetryWaitTime = _RoboCopySettings.RetryWaitTime
        job.LoggingOptions.VerboseOutput = _RoboCopySettings.VerboseOutput

        ' Every job gets the same handlers, so errors, completion, per-file results and copy
        ' progress from all jobs flow through one set of methods during both the analysis and the
        ' copy.
        AddHandler job.OnCommandError, AddressOf Job_OnCommandError
        AddHandler job.OnError, AddressOf Job_OnError
        AddHandler job.OnCommandCompleted, AddressOf Job_OnJobCompleted
        AddHandler job.OnFileProcessed, AddressOf Job_OnFileProcessed
        AddHandler job.OnCopyProgressChanged, AddressOf Job_OnCopyProgressChanged
        Return job
    End Function

    ''' <summary>
    ''' Runs every queued job as a list-only analysis, then decides whether the backup can and needs to
    ''' run and shows what it will copy and delete.
    ''' </summary>
    Private Async Function Analyze() As Task
        ' CurrentJob records which pass is running while the shared job handlers fire.
        CurrentJob = JobType.ListOnly
        OpenLog()
        SetProgressMonitor(True)
        ' The list-only pass reports what each job would copy or delete without writing to the
        ' destination.
        Await queue.StartAll_ListOnly()
        SetProgressMonitor(False)

        ' A mirror also counts what it will delete; with System ticked there is always its export to run.
        NothingToBackup = Not cbSystem.Checked And AnalysisResultsFiles_Copied = 0 And AnalysisResultsDirectories_Copied = 0 And
            (Not MirrorEnabled Or (AnalysisResultsFiles_Extras = 0 And AnalysisResultsDirectories_Extras = 0))

        ' Free space is read from the drive root and compared only with the bytes to copy. For
        ' example, 10 GB to copy with 8 GB free sets NotEnoughSpace, even if a mirror would also
        ' delete files.
        Dim freeSpace As Long = New DriveInfo(cbDestination.SelectedItem.ToString.Substring(0, 3)).AvailableFreeSpace
        NotEnoughSpace = AnalysisResultsBytes_Copied > freeSpace

        ' Refreshes the progress grid's three rows with the analysis totals before the copy
        ' begins.
        ShowProgressRow(Global.Backup_Assist.ProgressData.DataType.Files, AnalysisResultsFiles_Copied, AnalysisResultsFiles_Extras)
        ShowProgressRow(Global.Backup_Assist.ProgressData.DataType.Directories, AnalysisResultsDirectories_Copied, AnalysisResultsDirectories_Extras)
        ShowProgressRow(Global.Backup_Assist.ProgressData.DataType.Size, AnalysisResultsBytes_Copied, AnalysisResultsBytes_Extras)

        ' The summary is rebuilt on every analysis, even when it is not shown.
        AnalysisSummary = New StringBuilder()
        AnalysisSummary.AppendLine($"Files to copy: {AnalysisResultsFiles_Copied} of {AnalysisResultsFiles_Total}")
        AnalysisSummary.AppendLine($"Directories to create: {AnalysisResultsDirectories_Copied} of {AnalysisResultsDirectories_Total}")
        AnalysisSummary.AppendLine($"Size to copy: {ConvertBytes_Size(AnalysisResultsBytes_Copied)} of {ConvertBytes_Size(AnalysisResultsBytes_Total)}")
        If MirrorEnabled Then
            AnalysisSummary.AppendLine($"Files to delete: {AnalysisResultsFiles_Extras}")
            AnalysisSummary.AppendLine($"Directories to delete: {AnalysisResultsDirectories_Extras}")
        End If
        AnalysisSummary.AppendLine($"Free space on the destination: {ConvertBytes_Size(freeSpace)}")

        ' The message box blocks until dismissed, so the copy waits for the user when the summary
        ' is shown.
        If cbShowAnalysisSummary.Checked Then
            XtraMessageBox.Show(AnalysisSummary.ToString(), "Analysis Summary", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Function

    ''' <summary>
    ''' Finds the grid row of the given type. First throws if progressData has no row of that type.
    ''' Deletions show only for a mirror, and Percent is reset so the copy pass starts from an empty
    ''' bar.
    ''' </summary>
    Private Sub ShowProgressRow(type As Global.Backup_Assist.ProgressData.DataType, toCopy As Long, toDelete As Long)
        Dim row As ProgressData = progressData.First(Function(p As ProgressData) p.Type = type)
        row.Copied = toCopy
        row.Extras = If(MirrorEnabled, toDelete, 0)
        row.Percent = 0
    End Sub

    ''' <summary>
    ''' Runs the queued jobs as a copy, one job at a time so that each job writes its own #EndJob, after
    ''' the System backup when it is ticked.
    ''' </summary>
    Private Async Function Start() As Task
        ' A cancel during the analysis stops the backup too.
        If BackupStopped Then Return

        ' OpenLog reuses the file chosen during the analysis, because LogFile is already set by
        ' then.
        CurrentJob = JobType.Copy
        OpenLog()
        SetProgressMonitor(True)
        ' The System export blocks while reg and bcdedit run, so it runs on a pool thread to keep
        ' the form responsive. It finishes before any queued job starts.
        If cbSystem.Checked Then Await Task.Run(AddressOf BackupSystem)
        ' A cancel during the System export found no job running: none is started, and the log is closed.
        If BackupStopped Then
            ' Disposing the logger flushes and closes the log file, since no job will write to it.
            Serilog_logger.Dispose()
        Else
            ' One job at a time keeps each job's lines in the log together between its own
            ' markers.
            queue.MaxConcurrentJobs = 1
            Await queue.StartAll()
        End If
        SetProgressMonitor(False)

        ' Read after the queue finishes, so errors from any job in the copy pass mark the run as
        ' completed with errors.
        ErrorsOccurred = queue.RunResults.Status.AnyHasErrors
    End Function

    ''' <summary>
    ''' Opens the log of this backup run; the analysis and the backup write to the same file, in a
    ''' folder beside the backup.
    ''' </summary>
    Private Sub OpenLog()
        ' The first call in a run chooses the log file. The Logs folder sits beside the user's
        ' folder, so E:\Backup\<computer>\<user> logs to E:\Backup\<computer>\Logs. The name
        ' includes seconds.
        If LogFile Is Nothing Then
            LogPath = Path.Combine(Path.GetDirectoryName(destinationpath), "Logs")
            LogFile = $"{paths.LoggedOnUser}_{DateTime.Now:dd-MM-yyyy_HHmmss}.log"
            Directory.CreateDirectory(LogPath)
        End If
        ' A new logger is created on each call. The output template writes only the message text,
        ' one line per entry.
        Serilog_logger = New LoggerConfiguration().WriteTo.File(Path.Combine(LogPath, LogFile), outputTemplate:="{Message:lj}{NewLine}").CreateLogger()
    End Sub

    ''' <summary>
    ''' Enables the cancel button and the progress display only while a pass is running.
    ''' </summary>
    Private Sub SetProgressMonitor(running As Boolean)
        btnCancelBackup.Enabled = running
        GridControl_Progress.Enabled = running
        pbFileProgress.Enabled = running
        For Each label As LabelControl In {lblCurrentDirectoryTitle, lblCurrentDirectory, lblCurrentFileTitle, lblCurrentFile, lblCurrentSizeTitle, lblCurrentSize, lblCurrentFileProgressTitle, lblOverallJobProgressTitle}
            label.Enabled = running
        Next
    End Sub

    ''' <summary>
    ''' Exports the registry's machine and user hives and the BCD store into destinationpath\System.
    ''' </summary>
    Private Sub BackupSystem()
        ' Writes into the System folder with the same #StartJob and #EndJob markers used for the
        ' queued jobs, so it reads in the log as one more job.
        Dim systemPath As String = Path.Combine(destinationpath, "System")
        Directory.CreateDirectory(systemPath)
        Serilog_logger.Information("#StartJob: System")
        For Each key As String In {"HKEY_LOCAL_MACHINE", "HKEY_CURRENT_USER"}
            ' /y overwrites an existing export of the same hive. The exit code is only written to
            ' the log, and a non-zero code does not stop the run.
            Serilog_logger.Information($"reg export {key} exit code: " & RunCommand("reg", $"export {key} ""{Path.Combine(systemPath, key & ".reg")}"" /y"))
        Next
        ' Exports the boot configuration store to a file named BCD in the System folder.
        Serilog_logger.Information("bcdedit /export exit code: " & RunCommand("bcdedit", $"/export ""{Path.Combine(systemPath, "BCD")}"""))
        Serilog_logger.Information("#EndJob: System")
        ' An empty line separates this job from the next one in the log.
        Serilog_logger.Information("")
    End Sub

    Private Function RunCommand(fileName As String, arguments As String) As Integer
        ' UseShellExecute is False so that CreateNoWindow takes effect. WaitForExit blocks the
        ' calling thread until the tool ends, which is why BackupSystem runs inside Task.Run.
        Using command As Process = Process.Start(New ProcessStartInfo(fileName, arguments) With {.UseShellExecute = False, .CreateNoWindow = True})
            command.WaitForExit()
            Return command.ExitCode
        End Using
    End Function

    Private Sub btnCancelBackup_Click(sender As Object, e As EventArgs) Handles btnCancelBackup.Click
        ' The flag is set before StopAll, so code resuming after the awaits in Analyze, Start and
        ' btnStart_Click sees the cancel.
        BackupStopped = True
        queue.StopAll()
    End Sub

    Private Sub btnShowLog_Click(sender As Object, e As EventArgs) Handles btnShowLog.Click
        FastColoredTextBox1.Visible = True
        btnShowLog.Visible = False
    End Sub

    Private Sub btnOpenBackupFolder_Click(sender As Object, e As EventArgs) Handles btnOpenBackupFolder.Click
        ' Opens Explorer at the folder built for this run.
        Process.Start("explorer.exe", destinationpath)
    End Sub

End Class
