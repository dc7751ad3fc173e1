Imports Backup_Assist
Imports DevExpress.XtraEditors

''' <summary>
''' The backup run through the main window: Analyze, Backup and Finished pages, the log and the copies.
''' </summary>
Public Class BackupTests

    ''' <summary>
    ''' Source folder the tests fill with files; ticking cbDocuments makes the program back it up
    ''' into the Documents subfolder of BackupFolder.
    ''' </summary>
    Private ReadOnly Documents As String = Path.Combine(Home, "Documents")

    ''' <summary>
    ''' Where copies are expected: for mount point "/b1" this is /b1/Backup/&lt;machine
    ''' name&gt;/&lt;user name&gt;, so Documents/a.txt lands in
    ''' /b1/Backup/&lt;machine&gt;/&lt;user&gt;/Documents/a.txt.
    ''' </summary>
    Private Shared Function BackupFolder(mountPoint As String) As String
        Return Path.Combine(mountPoint, "Backup", Environment.MachineName, Environment.UserName)
    End Function

    ''' <summary>
    ''' Chooses the drive, starts the backup, answers every message with OK and waits for the Finished page.
    ''' </summary>
    Private Shared Function Backup(window As Form1, drive As String, Optional messages As List(Of String) = Nothing) As String
        ' The drive must be chosen before Start: with none, Start only warns and no run begins, as
        ' NoDestinationOrNoSourceWarnsAndRunsNothing shows.
        window.cbDestination.SelectedItem = drive
        ' A caller that passes no list still gets one to collect into; a caller's own list is
        ' filled in place, so it can assert on the messages afterwards.
        messages = If(messages, New List(Of String))
        ' The Using block lasts until the Finished page is reached, so every message raised during
        ' analysis and copy is answered.
        Using AnswerMessages(messages)
            window.btnStart.PerformClick()
            ' Blocks until the Finished tab is selected; only then does lblFinished hold the
            ' outcome text that is returned.
            WaitFor(Function() window.XtraTabControl1.SelectedTabPage Is window.XtraTabPage_Finished)
        End Using
        Return window.lblFinished.Text
    End Function

    ''' <summary>
    ''' One run of the program: a new window, the sources ticked by choose, a backup, then check.
    ''' </summary>
    Private Shared Sub RunBackup(drive As String, choose As Action(Of Form1), check As Action(Of Form1, String), Optional messages As List(Of String) = Nothing)
        ' Everything runs on the UI thread because it touches the window's controls; the order is
        ' open, choose, Backup, then check with the Finished text.
        RunOnUiThread(Sub()
                          Dim window As Form1 = OpenMainWindow()
                          choose(window)
                          check(window, Backup(window, drive, messages))
                      End Sub)
    End Sub

    ''' <summary>
    ''' The last #Summary block of the log: the copy's when there was one.
    ''' </summary>
    Private Shared Function LastSummary(window As Form1) As String
        ' The log must contain "#Summary": otherwise LastIndexOf gives -1 and Substring throws.
        Dim log As String = TextOf(window.FastColoredTextBox1)
        ' With the analysis summary on, the analysis writes a #Summary block first, so taking the
        ' last one picks the copy's.
        Return log.Substring(log.LastIndexOf("#Summary"))
    End Function

    <Fact>
    Public Sub IncrementalBackupCopiesTheSourcesThenOnlyWhatChanged()
        ResetHome("Documents")
        WriteFiles(Documents, "a.txt", "one/b.txt", "one/two/c.txt")
        Dim custom As String = Path.Combine(Home, "custom")
        WriteFiles(custom, "d.txt")
        Dim drive As String = MountDrive("/b1")
        Dim messages As New List(Of String)
        Dim lefts As New List(Of Long)
        Dim changedOffTheWindowsThread As Boolean
        RunBackup(drive, Sub(window)
                             window.cbDocuments.Checked = True
                             ' The custom source goes into a private list box reached through
                             ' Member; its copy lands under "Custom Source (1)", as checked
                             ' further down.
                             Member(Of ListBoxControl)(window, "ListBoxControl_CustomSources").Items.Add(custom)
                             ' Turns on the analysis summary message, the only message of this
                             ' run, checked by messages.Single().
                             window.cbShowAnalysisSummary.Checked = True
                             ' Every value that the progress monitor's Files row shows as left to copy, and
                             ' whether the row, which the grid shows, changed on a thread other than the window's.
                             Dim files As ProgressData = Member(Of IEnumerable(Of ProgressData))(window, "progressData").First(Function(row) row.Type = ProgressData.DataType.Files)
                             AddHandler CType(files, ComponentModel.INotifyPropertyChanged).PropertyChanged,
                                 Sub(sender, e)
                                     ' InvokeRequired is True when the change is raised on a
                                     ' thread other than the window's; one such change fails the
                                     ' test.
                                     If window.InvokeRequired Then changedOffTheWindowsThread = True
                                     ' Records the row's Copied value on every change of it, in
                                     ' order, for the countdown check.
                                     If e.PropertyName = "Copied" Then lefts.Add(files.Copied)
                                 End Sub
                         End Sub,
                  Sub(window, finished)
                      Assert.Equal("Backup Completed", finished)
                      ' 4 of 4: the three Documents files plus d.txt from the custom source.
                      Assert.Contains("Files to copy: 4 of 4", messages.Single())
                      ' vbCr is removed so the match works with CRLF or LF endings, and the
                      ' trailing vbLf keeps "Copied: 4" from matching a larger count such as 40.
                      Assert.Contains("Copied: 4" & vbLf, LastSummary(window).Replace(vbCr, ""))
                      Assert.Contains("#EndJob: Documents", TextOf(window.FastColoredTextBox1))
                      ' From the analysis's 4, the Files row counts down once over both jobs.
                      Assert.Equal({4L, 3L, 2L, 1L, 0L}, lefts.Skip(lefts.IndexOf(4)))
                      Assert.False(changedOffTheWindowsThread)
                  End Sub, messages)
        For Each copy As String In {"Documents/a.txt", "Documents/one/b.txt", "Documents/one/two/c.txt", "Custom Source (1)/d.txt"}
            Assert.True(File.Exists(Path.Combine(BackupFolder("/b1"), copy)), copy)
        Next

        File.WriteAllText(Path.Combine(Documents, "one", "b.txt"), "changed")
        ' A last write time one minute later makes b.txt compare as newer than its copy, which the
        ' log reports as "Newer: b.txt".
        File.SetLastWriteTime(Path.Combine(Documents, "one", "b.txt"), DateTime.Now.AddMinutes(1))
        RunBackup(drive, Sub(window) window.cbDocuments.Checked = True,
                  Sub(window, finished)
                      Assert.Equal("Backup Completed", finished)
                      ' Only the changed b.txt is copied; the three unchanged files are not.
                      Assert.Contains("Copied: 1" & vbLf, LastSummary(window).Replace(vbCr, ""))
                      Assert.Contains("Newer: b.txt", TextOf(window.FastColoredTextBox1))
                  End Sub)
        ' The copy now holds the new content, so the old one was overwritten.
        Assert.Equal("changed", File.ReadAllText(Path.Combine(BackupFolder("/b1"), "Documents", "one", "b.txt")))
    End Sub

    <Fact>
    Public Sub MirrorDeletesWhatTheSourceLostAndFullGoesToADatedFolder()
        ResetHome("Documents")
        WriteFiles(Documents, "keep.txt", "gone.txt")
        Dim drive As String = MountDrive("/b2")
        Dim mirror As Action(Of Form1) = Sub(window)
                                             ' Index 1 selects the type this test treats as
                                             ' mirror; index 2 below is full.
                                             window.cbBackupType.SelectedIndex = 1
                                             window.cbDocuments.Checked = True
                                         End Sub
        RunBackup(drive, mirror, Sub(window, finished) Assert.Equal("Backup Completed", finished))
        Assert.True(File.Exists(Path.Combine(BackupFolder("/b2"), "Documents", "gone.txt")))

        File.Delete(Path.Combine(Documents, "gone.txt"))
        ' The second mirror run removes gone.txt from the copy because the source lost it, while
        ' keep.txt stays.
        RunBackup(drive, mirror, Sub(window, finished) Assert.Equal("Backup Completed", finished))
        Assert.False(File.Exists(Path.Combine(BackupFolder("/b2"), "Documents", "gone.txt")))
        Assert.True(File.Exists(Path.Combine(BackupFolder("/b2"), "Documents", "keep.txt")))

        RunBackup(drive, Sub(window)
                             window.cbBackupType.SelectedIndex = 2
                             window.cbDocuments.Checked = True
                         End Sub, Sub(window, finished) Assert.Equal("Backup Completed", finished))
        ' The full backup makes exactly one folder under Backup whose name has two digits, a dash,
        ' two digits, a dash, four digits, an underscore and four digits; the machine-name folder
        ' from the mirror runs does not match that pattern.
        Dim dated As String = Directory.GetDirectories("/b2/Backup").Single(Function(folder) Text.RegularExpressions.Regex.IsMatch(Path.GetFileName(folder), "^\d\d-\d\d-\d{4}_\d{4}$"))
        ' Inside the dated folder, copies keep the machine/user/Documents layout.
        Assert.True(File.Exists(Path.Combine(dated, Environment.MachineName, Environment.UserName, "Documents", "keep.txt")))
    End Sub

    <Fact>
    Public Sub NoDestinationOrNoSourceWarnsAndRunsNothing()
        ResetHome("Documents")
        Dim drive As String = MountDrive("/b3")
        RunOnUiThread(Sub()
                          Dim window As Form1 = OpenMainWindow()
                          Dim messages As New List(Of String)
                          Using AnswerMessages(messages)
                              ' Start with no drive: the first warning. WaitFor lets it arrive
                              ' before the drive is chosen.
                              window.btnStart.PerformClick()
                              WaitFor(Function() messages.Count = 1)
                              window.cbDestination.SelectedItem = drive
                              ' Start with a drive but no source ticked gives the second warning.
                              window.btnStart.PerformClick()
                              WaitFor(Function() messages.Count = 2)
                          End Using
                          Assert.Contains("You need to select a destination drive", messages(0))
                          Assert.Contains("You need to select items to backup", messages(1))
                          ' Neither warning leaves the Selection page.
                          Assert.Same(window.XtraTabPage_Selection, window.XtraTabControl1.SelectedTabPage)
                      End Sub)
        ' Nothing was written to the drive.
        Assert.False(Directory.Exists("/b3/Backup"))
    End Sub

    <Fact>
    Public Sub NothingChangedSinceTheLastRunHasNothingToBackup()
        ResetHome("Documents")
        WriteFiles(Documents, "a.txt")
        Dim drive As String = MountDrive("/b4")
        RunBackup(drive, Sub(window) window.cbDocuments.Checked = True, Sub(window, finished) Assert.Equal("Backup Completed", finished))
        ' No source file changed since the first run, so the second reports Nothing To Backup.
        RunBackup(drive, Sub(window) window.cbDocuments.Checked = True,
                  Sub(window, finished) Assert.Equal("Backup Completed - Nothing To Backup", finished))
    End Sub

    <Fact>
    Public Sub ADriveTooSmallCancelsTheBackup()
        ResetHome("Documents")
        ' An array with upper bound 4*1024*1024-1 holds 4,194,304 zero bytes.
        File.WriteAllBytes(Path.Combine(Documents, "large.bin"), New Byte(4 * 1024 * 1024 - 1) {})
        Dim drive As String = MountDrive("/sm", 3)
        RunBackup(drive, Sub(window) window.cbDocuments.Checked = True,
                  Sub(window, finished) Assert.Equal("Backup Cancelled - Not Enough Disk Space", finished))
        ' No partial copy of large.bin is left behind.
        Assert.False(File.Exists(Path.Combine(BackupFolder("/sm"), "Documents", "large.bin")))
    End Sub

    <Fact>
    Public Sub AFolderOrAFileThatCannotBeCopiedEndsWithErrorsAndTheFileIsInTheLog()
        ResetHome("Documents")
        WriteFiles(Documents, "a.txt", "locked.txt")
        Dim drive As String = MountDrive("/b5")
        RunBackup(drive, Sub(window) window.cbDocuments.Checked = True, Sub(window, finished) Assert.Equal("Backup Completed", finished))
        ' A new empty folder that cannot be made in the locked copy of Documents: no file fails.
        Dim lockedFolder As String = Path.Combine(BackupFolder("/b5"), "Documents")
        Directory.CreateDirectory(Path.Combine(Documents, "empty"))
        ' chattr +i makes the Documents copy immutable, so no folder can be created in it; the
        ' asserted exit code 0 shows the attribute was really set.
        Assert.Equal(0, Run("chattr", $"+i ""{lockedFolder}"""))
        Try
            RunBackup(drive, Sub(window) window.cbDocuments.Checked = True, Sub(window, finished) Assert.Equal("Backup Completed With Errors", finished))
        Finally
            ' Cleared in Finally so the folder is writable again even if the run's assert fails.
            Run("chattr", $"-i ""{lockedFolder}""")
        End Try
        Dim locked As String = Path.Combine(BackupFolder("/b5"), "Documents", "locked.txt")
        ' A newer source time makes the program try to overwrite locked.txt, which is made
        ' immutable next, so that one file fails.
        File.SetLastWriteTime(Path.Combine(Documents, "locked.txt"), DateTime.Now.AddMinutes(1))
        Assert.Equal(0, Run("chattr", $"+i ""{locked}"""))
        RunBackup(drive, Sub(window) window.cbDocuments.Checked = True,
                  Sub(window, finished)
                      Assert.Equal("Backup Completed With Errors", finished)
                      Dim log As String = TextOf(window.FastColoredTextBox1)
                      Assert.Contains("Error Path: ", log)
                      ' The failed file has to appear after "Warnings:"; if the log has no
                      ' "Warnings:", Substring(-1) throws.
                      Assert.Contains("locked.txt", log.Substring(log.IndexOf("Warnings:")))
                  End Sub)
        Run("chattr", $"-i ""{locked}""")
    End Sub

    <Fact>
    Public Sub CancelDuringALargeBackupEndsCancelled()
        ResetHome("Documents")
        ' truncate creates a 2 GiB file at once, so the copy is still running when Cancel is
        ' pressed.
        Run("truncate", $"-s 2G ""{Path.Combine(Documents, "large.bin")}""")
        Dim drive As String = MountDrive("/b6")
        RunOnUiThread(Sub()
                          Dim window As Form1 = OpenMainWindow()
                          window.cbDocuments.Checked = True
                          window.cbDestination.SelectedItem = drive
                          window.btnStart.PerformClick()
                          ' Waiting for "Backing up" makes Cancel hit the copy, not the analysis.
                          WaitFor(Function() window.lblCurrentOperation.Text = "Backing up")
                          window.btnCancelBackup.PerformClick()
                          WaitFor(Function() window.XtraTabControl1.SelectedTabPage Is window.XtraTabPage_Finished)
                          Assert.Equal("Backup Cancelled", window.lblFinished.Text)
                      End Sub)
        Dim copy As New FileInfo(Path.Combine(BackupFolder("/b6"), "Documents", "large.bin"))
        ' A partial copy may exist, but not one of the full 2,147,483,648 bytes.
        Assert.False(copy.Exists AndAlso copy.Length = 2L * 1024 * 1024 * 1024)
    End Sub

    <Fact>
    Public Sub CancelDuringTheSystemExportCopiesNoJobAndClosesTheLog()
        ResetHome("Documents")
        WriteFiles(Documents, "a.txt")
        Dim drive As String = MountDrive("/b8")
        ' A slow reg first on PATH keeps the System export running while Cancel is pressed.
        Dim slow As String = Path.Combine(Path.GetTempPath(), "slow-reg")
        ' Writes an executable script named reg that sleeps 2 seconds, in its own folder.
        Run("sh", $"-c ""mkdir -p {slow} && printf '#!/bin/sh\nsleep 2\n' > {slow}/reg && chmod +x {slow}/reg""")
        Dim pathBefore As String = Environment.GetEnvironmentVariable("PATH")
        ' Prepending the folder to PATH makes processes started by this process find the slow reg
        ' first.
        Environment.SetEnvironmentVariable("PATH", slow & ":" & pathBefore)
        Try
            RunOnUiThread(Sub()
                              Dim window As Form1 = OpenMainWindow()
                              window.cbDocuments.Checked = True
                              window.cbSystem.Checked = True
                              window.cbDestination.SelectedItem = drive
                              window.btnStart.PerformClick()
                              ' The tab text reading "Backup" means the run has passed the
                              ' analysis; Cancel then comes while the slow reg is sleeping.
                              WaitFor(Function() window.XtraTabPage_AnalyzeBackup.Text = "Backup")
                              window.btnCancelBackup.PerformClick()
                              WaitFor(Function() window.XtraTabControl1.SelectedTabPage Is window.XtraTabPage_Finished)
                              Assert.Equal("Backup Cancelled", window.lblFinished.Text)
                          End Sub)
        Finally
            ' Restored in Finally so later tests run reg from the original PATH.
            Environment.SetEnvironmentVariable("PATH", pathBefore)
        End Try
        ' Cancelled during the System export, so the Documents job never ran.
        Assert.False(Directory.Exists(Path.Combine(BackupFolder("/b8"), "Documents")))
        ' The log is closed: it opens for writing with no sharing.
        File.Open(Directory.GetFiles(Path.Combine("/b8", "Backup", Environment.MachineName, "Logs")).Single(), FileMode.Open, FileAccess.Write, FileShare.None).Dispose()
    End Sub

    <Fact>
    Public Sub SystemAloneIsBackedUpAndTheFinishedPageShowsTheLogOpensTheFolderAndShutdownRuns()
        ResetHome("Documents")
        Dim drive As String = MountDrive("/b7")
        ' The local shares the shared function's name, so the call needs the class name.
        Dim backupFolder As String = BackupTests.BackupFolder("/b7")
        RunBackup(drive, Sub(window)
                             window.cbSystem.Checked = True
                             window.cbShutdown.Checked = True
                         End Sub,
                  Sub(window, finished)
                      Assert.Equal("Backup Completed", finished)
                      ' The log stays hidden on the Finished page until btnShowLog is clicked.
                      Assert.False(window.FastColoredTextBox1.Visible)
                      window.btnShowLog.PerformClick()
                      Assert.True(window.FastColoredTextBox1.Visible)
                      ' The log records reg's exit code for each export.
                      Assert.Contains("reg export HKEY_CURRENT_USER exit code: 0", TextOf(window.FastColoredTextBox1))
                      window.btnOpenBackupFolder.PerformClick()
                  End Sub)
        ' The System job writes two registry exports and the BCD export into the System folder.
        For Each export As String In {"HKEY_LOCAL_MACHINE.reg", "HKEY_CURRENT_USER.reg", "BCD"}
            Assert.True(File.Exists(Path.Combine(backupFolder, "System", export)), export)
        Next
        ' The record file gains the line "explorer.exe <backup folder>" from a separate process,
        ' so the test waits for it rather than checking once.
        WaitFor(Function() Recorded().Contains("explorer.exe " & backupFolder))
        ' Ticking cbShutdown makes the program run shutdown with -s -t 120 after the backup.
        Assert.Contains("shutdown -s -t 120", Recorded())
    End Sub

End Class
