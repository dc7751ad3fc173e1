' Prepares the backup wizard's first step and handles the user's choices on it. On load it sets up
' error reporting and the en-gb culture, styles the form and the progress grid, and checks which
' known folders and mail or browser data exist on this machine. Only the checkboxes whose data was
' found stay enabled, and each found location is stored in the shared paths object. Load then
' lists destination drives and creates the RoboQueue with its event handlers attached. The other
' handlers keep _RoboCopySettings.Mirror in step with the backup type, toggle every source, manage
' custom source folders (add, remove, save, load as text), refresh drives, and launch the updater
' or donation page.
Imports System.IO
Imports Microsoft.Win32
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports RoboSharp
Imports FastColoredTextBoxNS
Imports System.ComponentModel
Imports DesktopBridge
Imports Serilog
Imports System.Collections.ObjectModel
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports Exceptionless


Partial Public Class Form1 : Inherits XtraForm

#Region " Class Level Declarations "

    ''' <summary>
    ''' Read only by the Select All button. It flips on each click and is the value every tickable
    ''' source is set to, so it follows clicks rather than what the boxes currently show.
    ''' </summary>
    Dim SelectAll As Boolean = False
    Dim NothingToBackup As Boolean = False
    Dim NotEnoughSpace As Boolean = False
    Dim BackupStopped As Boolean = False
    Dim ErrorsOccurred As Boolean = False
    ''' <summary>
    ''' Set during load when data files are found in AppData (.pst, .ost) or in Documents\Outlook
    ''' Files. Nothing in this method clears them, so once True they stay True.
    ''' </summary>
    Dim OutlookPSTFilesInAppdata As Boolean = False
    Dim OutlookOSTFilesInAppdata As Boolean = False
    Dim OutlookFilesInDocuments As Boolean = False

    'RoboCopy Declarations
    Dim WithEvents queue As RoboQueue
    Dim ReadoutCommand As RoboCommand
    ''' <summary>
    ''' One settings object for the whole form. cbBackupType_SelectedIndexChanged keeps its Mirror
    ''' property matching the chosen backup type.
    ''' </summary>
    Dim _RoboCopySettings As RoboCopySettings = New RoboCopySettings
    ''' <summary>
    ''' Class labels as robocopy writes them when it lists files and directories.
    ''' FileClass_FileExclusion and DirClass_DirectoryExclusion share the same text "named".
    ''' Lower-case and capitalised forms such as "tweaked" and "Tweaked" are kept as separate
    ''' values.
    ''' </summary>
    Private FileClass_NewFile As String = "New File"
    Private FileClass_OlderFile As String = "Older"
    Private FileClass_NewerFile As String = "Newer"
    Private FileClass_SameFile As String = "same"
    Private FileClass_ExtraFile As String = "*EXTRA File"
    Private FileClass_FailedFile As String = "*Failed"
    Private FileClass_FileExclusion As String = "named"
    Private FileClass_MismatchFile As String = "*Mismatch"
    Private FileClass_tweaked As String = "tweaked"
    Private FileClass_IncludeTweaked As String = "Tweaked"
    Private FileClass_Modified As String = "modified"
    Private FileClass_IncludeModified As String = "Modified"
    Private DirClass_NewDir As String = "New Dir"
    Private DirClass_ExtraDir As String = "*EXTRA Dir"
    Private DirClass_ExistingDir As String = "Existing Dir"
    Private DirClass_DirectoryExclusion As String = "named"
    ''' <summary>
    ''' True only while the selected backup type is Mirror; it is updated together with
    ''' _RoboCopySettings.Mirror.
    ''' </summary>
    Dim MirrorEnabled As Boolean = False

    ''' <summary>
    ''' Declared WithEvents and created with the form, so the Handles clause on
    ''' SimpleContextButton_CustomSources_Delete_Click is wired before Form1_Load adds the button to
    ''' the custom sources list.
    ''' </summary>
    Public WithEvents SimpleContextButton_CustomSources_Delete As New SimpleContextButton()

#End Region

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before Form1_Load or
    ''' anything else touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Configure Exceptionless
        ExceptionlessClient.Default.Register(False)
        ' Each report is handed to OnSubmittingEvent before it is sent.
        ExceptionlessClient.Default.Configuration.UseSessions()
        AddHandler ExceptionlessClient.Default.SubmittingEvent, AddressOf OnSubmittingEvent

        'Set the culture (specifically the datetime format) for this thread to dd/mm/yyyy
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-gb")
        ' en-gb writes short dates day before month, for both formatting and parsing on this
        ' thread.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-gb")
        ' The default cultures also apply to threads started later, which otherwise would not
        ' inherit this thread's setting.
        System.Globalization.CultureInfo.DefaultThreadCurrentUICulture = New System.Globalization.CultureInfo("en-gb")
        System.Globalization.CultureInfo.DefaultThreadCurrentCulture = New System.Globalization.CultureInfo("en-gb")

        'Lock the Form size down, we cannot have a variable form size with wizard style controls, all tabs need to be the same size
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False

        'Change Font Sizes of important controls
        StepProgressBar1.Appearances.ItemAppearance.ContentBlockAppearance.Caption.FontSizeDelta = 3
        StepProgressBar1.Appearances.ItemAppearance.ContentBlockAppearance.Caption.Options.UseFont = True
        StepProgressBarItem_Selection.State = DevExpress.XtraEditors.StepProgressBarItemState.Inactive

        XtraTabControl1.AppearancePage.Header.FontSizeDelta = 3
        XtraTabControl1.AppearancePage.Header.Options.UseFont = True

        'Set the wizard tab visibility
        XtraTabPage_AnalyzeBackup.PageEnabled = False
        ' Both later pages stay unreachable from the tabs until their PageEnabled is set True
        ' again.
        XtraTabPage_Finished.PageEnabled = False

        'Prevent checkboxes being selected when the focus moves | prevents UI bugs
        cbChromeBookmarks.Properties.AllowFocused = False
        cbDesktop.Properties.AllowFocused = False
        cbDocuments.Properties.AllowFocused = False
        cbDownloads.Properties.AllowFocused = False
        cbEdgeFavorites.Properties.AllowFocused = False
        cbEmClient.Properties.AllowFocused = False
        cbIEFavorites.Properties.AllowFocused = False
        cbMusic.Properties.AllowFocused = False
        cbOutlook.Properties.AllowFocused = False
        cbPictures.Properties.AllowFocused = False
        cbVideos.Properties.AllowFocused = False
        cbWindowsLiveMail.Properties.AllowFocused = False
        ToggleSwitchMode.Properties.AllowFocused = False

        'Hide controls which are advanced options
        GroupControl_Advanced.Visible = False

        ' The log viewer and its button start hidden; FastColoredTextBox1 is styled further down
        ' in this method.
        FastColoredTextBox1.Visible = False

        btnShowLog.Visible = False

        'Hide controls which are not always enabled
        GroupControl_CustomSources.Visible = False

        'Default to disabling the controls as we are not doing anything at the moment
        btnCancelBackup.Enabled = False
        ' The progress area stays disabled while nothing runs, with dashes and "Idle" as
        ' placeholder text.
        GridControl_Progress.Enabled = False
        pbFileProgress.Enabled = False

        lblCurrentJob.Text = "-"
        lblCurrentOperation.Text = "Idle"

        lblCurrentDirectoryTitle.Enabled = False
        lblCurrentDirectory.Enabled = False
        lblCurrentDirectory.Text = "-"

        lblCurrentFileTitle.Enabled = False
        lblCurrentFile.Enabled = False
        lblCurrentFile.Text = "-"

        lblCurrentSizeTitle.Enabled = False
        lblCurrentSize.Enabled = False
        lblCurrentSize.Text = "-"

        lblCurrentFileProgressTitle.Enabled = False
        lblOverallJobProgressTitle.Enabled = False

        'Create the custom sources delete button
        ListBoxControl_CustomSources.ContextButtons.Add(SimpleContextButton_CustomSources_Delete)
        ' Center panel with Far position puts the delete icon at the right edge of each list item,
        ' vertically centred.
        SimpleContextButton_CustomSources_Delete.AlignmentOptions.Panel = DevExpress.Utils.ContextItemPanel.Center
        SimpleContextButton_CustomSources_Delete.AlignmentOptions.Position = DevExpress.Utils.ContextItemPosition.Far
        ' A fixed Id gives this context button the same identity each time the form is built.
        SimpleContextButton_CustomSources_Delete.Id = New System.Guid("590eb223-00e5-417b-a0e3-460bb8065c61")
        SimpleContextButton_CustomSources_Delete.ImageOptionsCollection.ItemNormal.Image = DevExpress.Images.ImageResourceCache.Default.GetImage("images/edit/delete_16x16.png")
        SimpleContextButton_CustomSources_Delete.Name = "buttonDelete_CustomSources"

        'Set Destination comboBox to hide its text editor
        cbDestination.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

        'Create SuperToolTips
        cbBackupType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        ' Items are added in this order on purpose. cbBackupType_SelectedIndexChanged casts the
        ' index 0, 1 or 2 straight to BackupType, so inserting or reordering items changes which
        ' type is chosen.
        cbBackupType.Properties.Items.Add("Incremental (Default)")
        cbBackupType.Properties.Items.Add("Mirror")
        cbBackupType.Properties.Items.Add("Full")
        ' Setting SelectedItem here raises SelectedIndexChanged, so SelectedBackupType,
        ' MirrorEnabled and _RoboCopySettings.Mirror start from the Incremental choice.
        cbBackupType.SelectedItem = "Incremental (Default)"
        cbBackupType.SuperTip = CreateSuperToolTip("Backup Types", "Incremental: This is the default backup type and the most suitable for general use, all new and modified files in your chosen sources since you last performed a backup will be backed up to the destination. Any files you have deleted from your chosen sources will NOT be deleted from the destination." & vbCrLf & vbCrLf &
            "Mirror: This method creates an identical copy of your chosen sources on the destination drive, so anything new or modified in the source will be backed up to the destination, anything deleted from your chosen sources will be removed from the destination." & vbCrLf & vbCrLf &
            "Full: This will perform a full backup of all your chosen sources into a destination folder which is date and time stamped to denote when the backup was created e.g. Z:\Backup\0911221521.", Nothing, False)
        cbBackupType.ToolTipController = ToolTipController1
        ' AutoPopDelay is in milliseconds, so the long backup type tooltip stays up for 30
        ' seconds.
        ToolTipController1.AutoPopDelay = 30000

        ToolTipController1.Appearance.FontSizeDelta = 3

        'Display the current version of this application for the user
        lblVersion.Text = String.Format("v{0}.{1}.{2}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

        'GridControl_Progress
        Dim col_Type As GridColumn = GridView_Progress.Columns.AddField("Type")
        ' AddField binds by field name, so "Type", "Copied", "Extras" and "Percent" must match
        ' property names on ProgressData. A caption of spaces keeps this header blank.
        col_Type.Caption = "    "
        col_Type.Width = 100
        col_Type.MaxWidth = 100
        col_Type.OptionsColumn.AllowEdit = False
        col_Type.OptionsColumn.AllowShowHide = False
        col_Type.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        col_Type.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        ' The Type column is styled like a row header: control background with bold black text.
        col_Type.AppearanceCell.BackColor = System.Drawing.SystemColors.Control
        col_Type.AppearanceCell.ForeColor = Color.Black
        col_Type.AppearanceCell.FontStyleDelta = FontStyle.Bold
        col_Type.AppearanceHeader.FontStyleDelta = FontStyle.Bold
        col_Type.Visible = True

        Dim col_Copied As GridColumn = GridView_Progress.Columns.AddField("Copied")
        ' Captions differ from field names: Copied shows as "To Copy" and Extras as "To Delete".
        col_Copied.Caption = "To Copy"
        col_Copied.Width = 100
        col_Copied.MaxWidth = 100
        col_Copied.OptionsColumn.AllowEdit = False
        col_Copied.OptionsColumn.AllowShowHide = False
        col_Copied.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        col_Copied.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        col_Copied.AppearanceHeader.FontStyleDelta = FontStyle.Bold
        col_Copied.Visible = True

        Dim col_Extras As GridColumn = GridView_Progress.Columns.AddField("Extras")
        col_Extras.Caption = "To Delete"
        col_Extras.Width = 100
        col_Extras.MaxWidth = 100
        col_Extras.OptionsColumn.AllowEdit = False
        col_Extras.OptionsColumn.AllowShowHide = False
        col_Extras.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        col_Extras.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        col_Extras.AppearanceHeader.FontStyleDelta = FontStyle.Bold
        col_Extras.Visible = True

        Dim col_Percent As GridColumn = GridView_Progress.Columns.AddField("Percent")
        ' Percent is the only column without a MaxWidth. When ColumnAutoWidth stretches the
        ' columns to fill the grid, the extra width goes to it.
        col_Percent.Caption = "%"
        col_Percent.OptionsColumn.AllowEdit = False
        col_Percent.OptionsColumn.AllowShowHide = False
        col_Percent.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        col_Percent.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        col_Percent.AppearanceHeader.FontStyleDelta = FontStyle.Bold
        col_Percent.Visible = True

        'Creating a progressbar and add as InPlaceEditor
        Dim repositoryItemProgressBar = New RepositoryItemProgressBar() With {.ShowTitle = True, .PercentView = False, .Minimum = 0, .Maximum = 100}

        ' With PercentView off, the bar's title shows the raw value through this format, e.g. 42.5
        ' is shown as "42.50". The value is drawn against the 0 to 100 range set by Minimum and
        ' Maximum.
        repositoryItemProgressBar.DisplayFormat.FormatString = "{0:n2}"
        repositoryItemProgressBar.DisplayFormat.FormatType = FormatType.Custom

        ' The item is registered with the grid before being assigned as the Percent column's
        ' editor.
        GridControl_Progress.RepositoryItems.Add(repositoryItemProgressBar)
        GridView_Progress.Columns("Percent").ColumnEdit = repositoryItemProgressBar

        'Disallow the column moving
        GridView_Progress.OptionsCustomization.AllowColumnMoving = False

        'Disallow the user from sorting, grouping, filtering | This makes the datagrid appear as just a list of data with no user functionality
        GridView_Progress.OptionsCustomization.AllowFilter = False
        GridView_Progress.OptionsView.ShowGroupPanel = False
        GridView_Progress.OptionsCustomization.AllowGroup = False
        GridView_Progress.OptionsView.ShowIndicator = False
        GridView_Progress.OptionsCustomization.AllowSort = False
        GridView_Progress.OptionsMenu.EnableColumnMenu = False
        GridView_Progress.OptionsView.ColumnAutoWidth = True

        'Set default font size for the data inside the grid
        GridView_Progress.Appearance.Row.FontSizeDelta = 3
        GridView_Progress.Appearance.Row.Options.UseFont = True
        GridView_Progress.Appearance.HeaderPanel.FontSizeDelta = 3
        GridView_Progress.Appearance.HeaderPanel.Options.UseFont = True



        'RoboSharp queue results should not highlight
        GridView_Progress.OptionsSelection.EnableAppearanceFocusedCell = False
        ' With focus appearance and the focus rectangle off, a clicked row looks the same as the
        ' others.
        GridView_Progress.OptionsSelection.EnableAppearanceFocusedRow = False
        GridView_Progress.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None

        'Data Source
        progressData = New BindingList(Of ProgressData)

        ' The grid starts with three rows in this order: Files, Directories, Size.
        progressData.Add(New ProgressData() With {.Type = Global.Backup_Assist.ProgressData.DataType.Files})
        progressData.Add(New ProgressData() With {.Type = Global.Backup_Assist.ProgressData.DataType.Directories})
        progressData.Add(New ProgressData() With {.Type = Global.Backup_Assist.ProgressData.DataType.Size})

        'Set the DataSource
        GridControl_Progress.DataSource = progressData

        '// Determine if the app is running inside a desktop bridge packaged app (UWP/Appx/Msix)
        Dim isPackaged = New Helpers().IsRunningAsUwp()

        'Base App runs Updater App to enable autoupdate functionality
        If isPackaged Then
            ' In a packaged build the updater is never launched, and its button and the donation
            ' controls are hidden.
            btnCheckForUpdates.Visible = False
            lblDonate.Visible = False
            btnDonate.Visible = False
        End If

        ' updater.exe is looked for beside the running executable.
        updaterModulePath = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "updater.exe")
        If Not isPackaged Then
            Try
                ' Started with /silent at each unpackaged launch. Close only releases this process
                ' handle; it neither waits for nor stops the updater. Any failure to start it,
                ' such as a missing file, is swallowed so loading goes on.
                System.Diagnostics.Process.Start(updaterModulePath, "/silent").Close()
            Catch ex As Exception
            End Try
        End If

        'Get the Computer Name and put in relevant text box
        ComputerName = System.Environment.MachineName

        'Disable the source selection checkboxes whose source folders are non-existent

        'Create an instance of GetPaths Module
        paths = GetPaths.GetAllPaths()

        ' An empty path from GetAllPaths disables that source's checkbox so it cannot be chosen.
        If paths.DocumentsPath = "" Then cbDocuments.Enabled = False

        If paths.PicturesPath = "" Then cbPictures.Enabled = False

        If paths.MusicPath = "" Then cbMusic.Enabled = False

        If paths.VideosPath = "" Then cbVideos.Enabled = False

        If paths.DesktopPath = "" Then cbDesktop.Enabled = False

        If paths.IEFavoritesPath = "" Then cbIEFavorites.Enabled = False

        If paths.DownloadsPath = "" Then cbDownloads.Enabled = False

        tbComputerName.Text = ComputerName
        tbUserName.Text = paths.LoggedOnUser

        ' A path containing "onedrive" in any letter case, e.g. one ending \OneDrive\Documents,
        ' gets "(*)" added to the caption and a footer explaining the mark. Other paths get a
        ' plain location tooltip.
        If paths.DocumentsPath.ToLower.Contains("onedrive") Then
            cbDocuments.SuperTip = CreateSuperToolTip("Documents", "Location: " & paths.DocumentsPath, "(*) This folder is located on Microsoft OneDrive", True)
            cbDocuments.Text = "Documents (*)"
        Else
            cbDocuments.SuperTip = CreateSuperToolTip("Documents", "Location: " & paths.DocumentsPath, Nothing, False)
        End If

        If paths.PicturesPath.ToLower.Contains("onedrive") Then
            cbPictures.SuperTip = CreateSuperToolTip("Pictures", "Location: " & paths.PicturesPath, "(*) This folder is located on Microsoft OneDrive", True)
            cbPictures.Text = "Pictures (*)"
        Else
            cbPictures.SuperTip = CreateSuperToolTip("Pictures", "Location: " & paths.PicturesPath, Nothing, False)
        End If

        If paths.MusicPath.ToLower.Contains("onedrive") Then
            cbMusic.SuperTip = CreateSuperToolTip("Music", "Location: " & paths.MusicPath, "(*) This folder is located on Microsoft OneDrive", True)
            cbMusic.Text = "Music (*)"
        Else
            cbMusic.SuperTip = CreateSuperToolTip("Music", "Location: " & paths.MusicPath, Nothing, False)
        End If

        If paths.VideosPath.ToLower.Contains("onedrive") Then
            cbVideos.SuperTip = CreateSuperToolTip("Videos", "Location: " & paths.VideosPath, "(*) This folder is located on Microsoft OneDrive", True)
            cbVideos.Text = "Videos (*)"
        Else
            cbVideos.SuperTip = CreateSuperToolTip("Videos", "Location: " & paths.VideosPath, Nothing, False)
        End If

        If paths.DesktopPath.ToLower.Contains("onedrive") Then
            cbDesktop.SuperTip = CreateSuperToolTip("Desktop", "Location: " & paths.DesktopPath, "(*) This folder is located on Microsoft OneDrive", True)
            cbDesktop.Text = "Desktop (*)"
        Else
            cbDesktop.SuperTip = CreateSuperToolTip("Desktop", "Location: " & paths.DesktopPath, Nothing, False)
        End If

        cbIEFavorites.SuperTip = CreateSuperToolTip("Internet Explorer Favorites", "Location: " & paths.IEFavoritesPath, Nothing, False)

        cbDownloads.SuperTip = CreateSuperToolTip("Downloads", "Location: " & paths.DownloadsPath, Nothing, False)

        ' The System source has no folder to test, so it is never disabled here; its footer
        ' carries the warning about running alone.
        cbSystem.SuperTip = CreateSuperToolTip("System", "Location: Registry and BCD Store", "N.B. This backup will NOT run if it is the only source selected", True)

        'Google Chrome detects if Google Chrome is installed, then if the Bookmarks file exists
        If My.Computer.FileSystem.DirectoryExists(System.IO.Path.Combine(paths.AppData, "Google\Chrome")) Then

            ' Both the browser folder and its Bookmarks file must exist. Only then is the path
            ' stored in paths.GoogleBookmarksPath and the box enabled.
            Dim chromeBookmarksPath As String = System.IO.Path.Combine(paths.AppData, "Google\Chrome\User Data\Default\Bookmarks")

            If My.Computer.FileSystem.FileExists(chromeBookmarksPath) Then
                cbChromeBookmarks.Enabled = True
                paths.GoogleBookmarksPath = chromeBookmarksPath
                cbChromeBookmarks.SuperTip = CreateSuperToolTip("Google Chrome Bookmarks", "Location: " & paths.GoogleBookmarksPath, Nothing, False)
            Else
                cbChromeBookmarks.Enabled = False
            End If

        Else
            cbChromeBookmarks.Enabled = False
        End If

        'Microsoft Edge detects if Microsoft Edge is installed, then if the Bookmarks file exists
        If My.Computer.FileSystem.FileExists("C:\Program Files (x86)\Microsoft\Edge\Application\msedge.exe") Then
            ' This browser check first looks for msedge.exe at one fixed install path. If that
            ' file is absent, the Bookmarks file is not checked at all and the box stays disabled.
            Dim edgeFavoritesPath As String = System.IO.Path.Combine(paths.AppData, "Microsoft\Edge\User Data\Default\Bookmarks")

            If My.Computer.FileSystem.FileExists(edgeFavoritesPath) Then
                cbEdgeFavorites.Enabled = True
                paths.EdgeFavoritesPath = edgeFavoritesPath
                cbEdgeFavorites.SuperTip = CreateSuperToolTip("Microsoft Edge Favorites", "Location: " & paths.EdgeFavoritesPath, Nothing, False)
            Else
                cbEdgeFavorites.Enabled = False
            End If


        Else
            cbEdgeFavorites.Enabled = False
        End If

        'eM Client backs up eM Client - https://www.emclient.com/
        Dim emClientAppData As String = System.IO.Path.Combine(paths.AppDataRoaming, "eM Client")
        ' This mail client's folder is looked for under AppDataRoaming, while the checks around it
        ' use paths.AppData.
        If My.Computer.FileSystem.DirectoryExists(emClientAppData) Then
            cbEmClient.Enabled = True
            paths.emClientPath = emClientAppData
            cbEmClient.SuperTip = CreateSuperToolTip("eM Client", "Location: " & paths.emClientPath, Nothing, False)
        Else
            cbEmClient.Enabled = False
        End If

        'Windows Live Mail
        '/Backup.Assist/Local/Microsoft/Windows Live Mail/
        Dim windowsLiveMailPath As String = System.IO.Path.Combine(paths.AppData, "Microsoft\Windows Live Mail")
        If My.Computer.FileSystem.DirectoryExists(windowsLiveMailPath) Then
            cbWindowsLiveMail.Enabled = True
            paths.WindowsLiveMailPath = windowsLiveMailPath
            cbWindowsLiveMail.SuperTip = CreateSuperToolTip("Windows Live Mail", "Location: " & paths.WindowsLiveMailPath, Nothing, False)
        Else
            cbWindowsLiveMail.Enabled = False
        End If

        'Microsoft Outlook
        'Typically three locations to check
        '/Backup.Assist/AppData/Local/Microsoft/Outlook/
        '/Backup.Assist/MyDocuments/Outlook Files/
        cbOutlook.Enabled = False

        ' The box starts disabled and only a matching file enables it. The three checks below run
        ' in order and each overwrites what an earlier one set, so the last match wins. Example:
        ' with a .ost in AppData and a .pst in Documents\Outlook Files, cbOutlook ends enabled,
        ' editable and pointing at Documents\Outlook Files.
        Dim outlookAppDataPath As String = System.IO.Path.Combine(paths.AppData, "Microsoft\Outlook")

        If My.Computer.FileSystem.DirectoryExists(outlookAppDataPath) Then

            'Check for PST Files in default location
            ' The loop does not stop at the first match. Extra matches repeat the same
            ' assignments, so the result is the same as for one match.
            For Each file As String In Directory.GetFiles(outlookAppDataPath)
                ' Contains matches ".pst" anywhere in the full path returned by GetFiles. Only the
                ' folder itself is searched, not its subfolders.
                If file.Contains(".pst") Then
                    OutlookPSTFilesInAppdata = True
                    cbOutlook.Enabled = True
                    cbOutlook.CheckState = CheckState.Unchecked
                    cbOutlook.ReadOnly = False
                    paths.OutlookPath = outlookAppDataPath
                    cbOutlook.SuperTip = CreateSuperToolTip("Microsoft Outlook", "Location: " & paths.OutlookPath, Nothing, False)
                End If
            Next

        End If

        'Check for OST File
        If My.Computer.FileSystem.DirectoryExists(outlookAppDataPath) Then

            'Check for OST Files
            For Each file As String In Directory.GetFiles(outlookAppDataPath)
                If file.Contains(".ost") Then
                    OutlookOSTFilesInAppdata = True
                    cbOutlook.Enabled = True
                    ' A .ost found here leaves cbOutlook enabled but cleared and read-only, so the
                    ' Select All button skips it. OutlookPath becomes the text "N/A" instead of a
                    ' folder.
                    cbOutlook.EditValue = Nothing
                    cbOutlook.ReadOnly = True
                    paths.OutlookPath = "N/A"
                    cbOutlook.SuperTip = CreateSuperToolTip("Microsoft Outlook", "Location: " & paths.OutlookPath, "N.B. Outlook is using an Offline Outlook Data File (.ost) file, most likely because you are using an IMAP or Exchange based email system such as Microsoft 365. So your email data is stored safely on your mail server and doesn't need backing up", True)
                End If
            Next

        End If

        'Check for PST Files in Documents\Outlook Files\
        Dim documentsOutlookPath As String = System.IO.Path.Combine(paths.DocumentsPath, "Outlook Files")
        ' When paths.DocumentsPath is empty, Combine yields just "Outlook Files", which is checked
        ' relative to the current directory.
        If My.Computer.FileSystem.DirectoryExists(documentsOutlookPath) Then

            'Check for PST Files
            For Each file As String In Directory.GetFiles(documentsOutlookPath)
                If file.Contains(".pst") Then
                    OutlookFilesInDocuments = True
                    cbOutlook.Enabled = True
                    ' A .pst here undoes the read-only state and "N/A" path that a .ost above may
                    ' have set.
                    cbOutlook.CheckState = CheckState.Unchecked
                    cbOutlook.ReadOnly = False
                    paths.OutlookPath = documentsOutlookPath
                    cbOutlook.SuperTip = CreateSuperToolTip("Microsoft Outlook", "Location: " & paths.OutlookPath, Nothing, False)
                End If
            Next

        End If

        'Sage Accounts
        Dim sageAccountsPath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Sage\Accounts")
        If My.Computer.FileSystem.DirectoryExists(sageAccountsPath) Then
            cbSageAccounts.Enabled = True
            paths.SageAccountsPath = sageAccountsPath
            ' Called without a footer, so only the title and location are shown.
            cbSageAccounts.SuperTip = CreateSuperToolTip("Sage Accounts", "Location: " & paths.SageAccountsPath)
        Else
            cbSageAccounts.Enabled = False
        End If

        ' Fills cbDestination now; btnRefresh_Click runs the same method later.
        ListDestinationDrives()

        'https://github.com/PavelTorgashov/FastColoredTextBox/wiki/Quick-start-guide

        'Define FastColoredTextBox1 Options
        FastColoredTextBox1.ReadOnly = True
        FastColoredTextBox1.ShowFoldingLines = True
        FastColoredTextBox1.HighlightFoldingIndicator = True
        FastColoredTextBox1.LineNumberColor = System.Drawing.Color.Silver
        FastColoredTextBox1.FoldingIndicatorColor = System.Drawing.Color.Yellow
        FastColoredTextBox1.IndentBackColor = System.Drawing.Color.Black
        FastColoredTextBox1.BackColor = System.Drawing.Color.Black
        FastColoredTextBox1.ForeColor = System.Drawing.Color.White
        FastColoredTextBox1.Font = New Font("Consolas", 10)

        'Create a RoboCopy queue and subscribe to its events
        queue = New RoboQueue()
        ' The handlers are attached to this RoboQueue instance. If queue is later assigned a new
        ' RoboQueue, they would need attaching again.
        AddHandler queue.RunResultsUpdated, AddressOf RoboQueue_RunOperationResultsUpdated
        AddHandler queue.ListResultsUpdated, AddressOf RoboQueue_ListResultsUpdated
        AddHandler queue.OnCommandStarted, AddressOf RoboQueue_OnCommandStarted
        AddHandler queue.RunCompleted, AddressOf Queue_OnCompleted
        AddHandler queue.OnProgressEstimatorCreated, AddressOf RoboQueue_OnProgressEstimatorCreated

    End Sub

    ''' <summary>
    ''' As an ObservableCollection it raises change notifications when FileError items are added or
    ''' removed.
    ''' </summary>
    Dim Errors As New ObservableCollection(Of FileError)

    ''' <summary>
    ''' Lists the drives that can be a destination, at load and again on Refresh.
    ''' </summary>
    Private Sub ListDestinationDrives()
        ' Clearing first lets a refresh rebuild the list without listing a drive twice.
        cbDestination.Properties.Items.Clear()

        'Populate the DriveSelect ComboBox with the Drives attached to the system whereby,
        'they can not be C:\ for the system drive nor CD/DVD ROM Drives
        For Each drive As IO.DriveInfo In IO.DriveInfo.GetDrives()
            ' Only ready drives are listed, skipping C:\ and optical drives. Each item is text
            ' such as "E:\ - BACKUP": the root, " - " and the volume label. An unlabelled drive
            ' gives "E:\ - ".
            If drive.IsReady And drive.Name <> "C:\" And drive.DriveType <> IO.DriveType.CDRom Then
                cbDestination.Properties.Items.Add(drive.Name & " - " & drive.VolumeLabel)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the tooltip shown over a control: a title, the text and, when showFooter is True, a footer
    ''' under a separator.
    ''' </summary>
    Private Function CreateSuperToolTip(title As String, text As String, Optional footer As String = Nothing, Optional showFooter As Boolean = False) As SuperToolTip
        Dim args As New SuperToolTipSetupArgs()
        args.Title.Text = title
        args.Contents.Text = text
        ' footer is ignored unless showFooter is True, so passing a footer alone shows nothing
        ' extra.
        If showFooter Then
            args.ShowFooterSeparator = True
            args.Footer.Text = footer
        End If
        Dim superToolTip As New SuperToolTip()
        superToolTip.Setup(args)
        Return superToolTip
    End Function

    ''' <summary>
    ''' The items were added in BackupType order, so the selected index is the backup type.
    ''' </summary>
    Private Sub cbBackupType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbBackupType.SelectedIndexChanged
        ' Example: choosing "Mirror" gives index 1, which is cast to BackupType. MirrorEnabled is
        ' True only if that value equals BackupType.Mirror, and the same Boolean goes to
        ' _RoboCopySettings.Mirror.
        SelectedBackupType = CType(cbBackupType.SelectedIndex, BackupType)
        MirrorEnabled = SelectedBackupType = BackupType.Mirror
        _RoboCopySettings.Mirror = MirrorEnabled
    End Sub

    Private Sub ToggleSwitchMode_Toggled(sender As Object, e As EventArgs) Handles ToggleSwitchMode.Toggled
        ' Advanced options and custom sources show only while the switch is on. Turning it off
        ' hides them but keeps any custom folders in the list.
        GroupControl_Advanced.Visible = ToggleSwitchMode.IsOn
        GroupControl_CustomSources.Visible = ToggleSwitchMode.IsOn
    End Sub

    Private Sub ToggleSwitchSkin_Toggled(sender As Object, e As EventArgs) Handles ToggleSwitchSkin.Toggled
        ' SetSkinStyle on the default look and feel changes every control that uses the default
        ' skin, not only this form.
        If ToggleSwitchSkin.IsOn Then
            DevExpress.LookAndFeel.UserLookAndFeel.Default.SetSkinStyle(DevExpress.LookAndFeel.SkinStyle.Office2019Black)
        Else
            DevExpress.LookAndFeel.UserLookAndFeel.Default.SetSkinStyle(DevExpress.LookAndFeel.SkinStyle.Office2019Colorful)
        End If
    End Sub

    ''' <summary>
    ''' "Select All" ticks every source that can be ticked; pressed again, it unticks them.
    ''' </summary>
    Private Sub GroupControl1_CustomButtonClick(sender As Object, e As DevExpress.XtraBars.Docking2010.BaseButtonEventArgs) Handles GroupControl1.CustomButtonClick
        ' Example: the first click sets SelectAll True and ticks every enabled, non-read-only box.
        ' If the user then unticks two boxes, the next click sets it False and unticks the rest
        ' instead of re-ticking those two.
        SelectAll = Not SelectAll
        ' Disabled sources and a read-only cbOutlook are left as they are. Custom source folders
        ' are not part of this list.
        For Each source As CheckEdit In {cbDocuments, cbPictures, cbMusic, cbVideos, cbDesktop, cbDownloads, cbOutlook, cbEmClient, cbWindowsLiveMail, cbEdgeFavorites, cbChromeBookmarks, cbIEFavorites, cbSageAccounts, cbSystem}
            If source.Enabled And Not source.ReadOnly Then source.Checked = SelectAll
        Next
    End Sub

    Private Sub btnAddCustom_Click(sender As Object, e As EventArgs) Handles btnAddCustom.Click
        Using folderDialog As New XtraFolderBrowserDialog With {.Description = "Choose a folder to back up"}
            ' Cancelling the dialog leaves the list unchanged.
            If folderDialog.ShowDialog() = DialogResult.OK Then
                ListBoxControl_CustomSources.Items.Add(folderDialog.SelectedPath)
            End If
        End Using
    End Sub

    Private Sub SimpleContextButton_CustomSources_Delete_Click(sender As Object, e As ContextItemClickEventArgs) Handles SimpleContextButton_CustomSources_Delete.Click
        ' e.DataItem is the list item whose delete button was clicked.
        ListBoxControl_CustomSources.Items.Remove(e.DataItem)
    End Sub

    ''' <summary>
    ''' The custom sources are saved as a text file with one folder a line.
    ''' </summary>
    Private Sub btnSaveCustomPaths_Click(sender As Object, e As EventArgs) Handles btnSaveCustomPaths.Click
        Using saveDialog As New XtraSaveFileDialog With {.Filter = "Text files (*.txt)|*.txt", .Title = "Save Custom Paths"}
            If saveDialog.ShowDialog() = DialogResult.OK Then
                ' Each item is written through ToString on its own line. An existing file is
                ' overwritten, and an empty list writes an empty file.
                File.WriteAllLines(saveDialog.FileName, ListBoxControl_CustomSources.Items.Cast(Of Object).Select(Function(item) item.ToString()))
            End If
        End Using
    End Sub

    Private Sub btnLoadCustomPaths_Click(sender As Object, e As EventArgs) Handles btnLoadCustomPaths.Click
        Using openDialog As New XtraOpenFileDialog With {.Filter = "Text files (*.txt)|*.txt", .Title = "Load Custom Paths"}
            If openDialog.ShowDialog() = DialogResult.OK Then
                ' Loading replaces the list rather than adding to it. Lines that are empty or only
                ' whitespace are skipped; other lines are added untrimmed.
                ListBoxControl_CustomSources.Items.Clear()
                For Each customPath As String In File.ReadAllLines(openDialog.FileName)
                    If customPath.Trim() <> "" Then ListBoxControl_CustomSources.Items.Add(customPath)
                Next
            End If
        End Using
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        ListDestinationDrives()
    End Sub

    ''' <summary>
    ''' Without "/silent" the updater shows the user what it found.
    ''' </summary>
    Private Sub btnCheckForUpdates_Click(sender As Object, e As EventArgs) Handles btnCheckForUpdates.Click
        ' updaterModulePath was set in Form1_Load; in packaged builds this button is hidden.
        System.Diagnostics.Process.Start(updaterModulePath)
    End Sub

    ''' <summary>
    ''' The site is opened through explorer.exe, which hands an address to the default browser.
    ''' </summary>
    Private Sub btnDonate_Click(sender As Object, e As EventArgs) Handles btnDonate.Click, HyperlinkLabelControl1.Click
        System.Diagnostics.Process.Start("explorer.exe", "https://" & HyperlinkLabelControl1.Text)
    End Sub

End Class
