Imports Backup_Assist
Imports DevExpress.XtraEditors

''' <summary>
''' The Selection and About pages' controls.
''' </summary>
Public Class SelectionTests

    ''' <summary>
    ''' The main window is opened on the UI thread and handed to the steps; RunOnUiThread disposes
    ''' it afterwards.
    ''' </summary>
    Private Shared Sub InMainWindow(steps As Action(Of Form1))
        RunOnUiThread(Sub() steps(OpenMainWindow()))
    End Sub

    <Fact>
    Public Sub AdvancedModeShowsTheAdvancedAndCustomGroupsAndBasicHidesThem()
        ResetHome("Documents")
        InMainWindow(Sub(window)
                         ' Basic mode is the starting state, with both groups hidden.
                         Assert.False(window.GroupControl_Advanced.Visible Or window.GroupControl_CustomSources.Visible)
                         window.ToggleSwitchMode.IsOn = True
                         Assert.True(window.GroupControl_Advanced.Visible And window.GroupControl_CustomSources.Visible)
                         Assert.True(window.cbBackupType.Visible And window.cbShowAnalysisSummary.Visible And window.cbShutdown.Visible)
                         window.ToggleSwitchMode.IsOn = False
                         Assert.False(window.GroupControl_Advanced.Visible Or window.GroupControl_CustomSources.Visible)
                     End Sub)
    End Sub

    <Fact>
    Public Sub SelectAllTicksTheSourcesThatCanBeTickedAndPressedAgainUnticksThem()
        ' Only Documents and Pictures exist, so Select All can tick those two, while Music, which
        ' has no folder, stays unticked.
        ResetHome("Documents", "Pictures")
        InMainWindow(Sub(window)
                         Assert.True(Press(window.GroupControl1, "Select All"))
                         Assert.True(window.cbDocuments.Checked And window.cbPictures.Checked)
                         Assert.False(window.cbMusic.Checked)
                         Assert.True(Press(window.GroupControl1, "Select All"))
                         Assert.False(window.cbDocuments.Checked Or window.cbPictures.Checked)
                     End Sub)
    End Sub

    <Fact>
    Public Sub CustomSourcesAreAddedDeletedSavedAndLoaded()
        ResetHome("first", "second")
        Dim saved As String = Path.Combine(Home, "custom.txt")
        InMainWindow(Sub(window)
                         ' The list control is private on the form, so Member reads it by
                         ' reflection.
                         Dim list As ListBoxControl = Member(Of ListBoxControl)(window, "ListBoxControl_CustomSources")
                         window.ToggleSwitchMode.IsOn = True
                         ' The first two passes add each folder through the path dialog, and the
                         ' third saves the list. Path.Combine(Home, saved) gives saved unchanged
                         ' because saved is already rooted.
                         For Each folder As String In {"first", "second", saved}
                             Using AnswerDialogs(Function(dialog) AnswerPath(dialog, Path.Combine(Home, folder)))
                                 If folder = saved Then window.btnSaveCustomPaths.PerformClick() Else window.btnAddCustom.PerformClick()
                             End Using
                             ' After "second" is added the list holds first and second; deleting
                             ' item 0 leaves only second, so the file saved next has one line.
                             If folder = "second" Then
                                 ' The delete button shows only beside the selected item, and removes it.
                                 Dim box As ListBox = Controls(Of ListBox)(list).Single()
                                 ' Before anything is selected, no delete button is visible.
                                 Assert.DoesNotContain(Controls(Of Button)(list), Function(button) button.Visible)
                                 box.SelectedIndex = 0
                                 ' DoEvents lets the selection change run its handler, which shows
                                 ' and places the button.
                                 Application.DoEvents()
                                 Dim delete As Button = Controls(Of Button)(list).Single(Function(button) button.Visible)
                                 ' The button's offset from the list box's top falls within the
                                 ' first item's rectangle, so it sits beside that item.
                                 Assert.InRange(delete.Top - box.Top, box.GetItemRectangle(0).Top, box.GetItemRectangle(0).Bottom)
                                 delete.PerformClick()
                             End If
                         Next
                         Assert.Equal({Path.Combine(Home, "second")}, File.ReadAllLines(saved))
                         ' The list is cleared first, so the items checked afterwards can only
                         ' have come from loading the file.
                         list.Items.Clear()
                         Using AnswerDialogs(Function(dialog) AnswerPath(dialog, saved))
                             window.btnLoadCustomPaths.PerformClick()
                         End Using
                         Assert.Equal({Path.Combine(Home, "second")}, list.Items.Cast(Of Object).Select(Function(item) item.ToString()))
                     End Sub)
    End Sub

    <Fact>
    Public Sub RefreshListsADriveMountedAfterTheStart()
        ResetHome("Documents")
        ' The mount point is unmounted before the window opens, so the drive is not in the list at
        ' start.
        UnmountDrive("/rf")
        InMainWindow(Sub(window)
                         ' MountDrive returns the item text in the form "/rf - /rf", which is what
                         ' the destination list is searched for.
                         Dim drive As String = MountDrive("/rf")
                         Assert.DoesNotContain(drive, window.cbDestination.Properties.Items.Cast(Of Object).Select(Function(item) item.ToString()))
                         ' The drive is listed only after Refresh, which shows the list is not
                         ' rebuilt by itself.
                         window.btnRefresh.PerformClick()
                         Assert.Contains(drive, window.cbDestination.Properties.Items.Cast(Of Object).Select(Function(item) item.ToString()))
                     End Sub)
        UnmountDrive("/rf")
    End Sub

    <Fact>
    Public Sub TheDarkSkinChangesTheWindowsColoursAndLightBringsThemBack()
        ResetHome("Documents")
        InMainWindow(Sub(window)
                         ' The light skin's back colour is kept, so it can be compared after
                         ' switching back from dark.
                         Dim light As Color = window.BackColor
                         window.ToggleSwitchSkin.IsOn = True
                         Assert.NotEqual(light, window.BackColor)
                         window.ToggleSwitchSkin.IsOn = False
                         Assert.Equal(light, window.BackColor)
                     End Sub)
    End Sub

    <Fact>
    Public Sub CheckForUpdatesStartsTheUpdaterAndTheLinksOpenTheSite()
        ResetHome("Documents")
        ' The ids of processes already running are kept, so the Finally block ends only processes
        ' started during this test.
        Dim before As New HashSet(Of Integer)(Process.GetProcesses().Select(Function(running) running.Id))
        InMainWindow(Sub(window)
                         window.XtraTabControl1.SelectedTabPage = window.XtraTabPage_About
                         Application.DoEvents()
                         window.btnCheckForUpdates.PerformClick()
                         window.btnDonate.PerformClick()
                         ' The hyperlink label has no PerformClick, so Click calls its OnClick.
                         Click(window.HyperlinkLabelControl1)
                     End Sub)
        Dim site As String = "explorer.exe https://" & "www.vendorsite.example"
        Try
            ' Recorded reads the STUB_RECORD file, which is split on line feeds. Donate and the
            ' link each add one line naming the site, which gives 2, and the updater adds
            ' "updater"; the wait is 20 seconds.
            WaitFor(Function() Recorded().Split(ChrW(10)).Count(Function(line) line = site) = 2 And Recorded().Split(ChrW(10)).Contains("updater"), 20)
        Finally
            ' Only the updater that the click started is ended.
            For Each started As Process In Process.GetProcesses().Where(Function(running) Not before.Contains(running.Id))
                If CommandLineOf(started.Id).Contains("updater.exe") Then started.Kill()
            Next
        End Try
    End Sub

    Private Shared Function CommandLineOf(processId As Integer) As String
        Try
            ' A process's command line is read from /proc.
            Return File.ReadAllText($"/proc/{processId}/cmdline")
        Catch ex As IOException
            ' A process that has already exited gives an IOException, and the empty string then
            ' fails the updater.exe check, so that process is not killed.
            Return ""
        End Try
    End Function

End Class
