Partial Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim ButtonImageOptions1 As DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions = New DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions()
        Me.StepProgressBar1 = New DevExpress.XtraEditors.StepProgressBar()
        Me.StepProgressBarItem_Selection = New DevExpress.XtraEditors.StepProgressBarItem()
        Me.StepProgressBarItem_Analyze = New DevExpress.XtraEditors.StepProgressBarItem()
        Me.StepProgressBarItem_Backup = New DevExpress.XtraEditors.StepProgressBarItem()
        Me.StepProgressBarItem_Finished = New DevExpress.XtraEditors.StepProgressBarItem()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl8 = New DevExpress.XtraEditors.GroupControl()
        Me.cbSageAccounts = New DevExpress.XtraEditors.CheckEdit()
        Me.cbSystem = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl7 = New DevExpress.XtraEditors.GroupControl()
        Me.cbOutlook = New DevExpress.XtraEditors.CheckEdit()
        Me.cbEmClient = New DevExpress.XtraEditors.CheckEdit()
        Me.cbWindowsLiveMail = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl()
        Me.cbEdgeFavorites = New DevExpress.XtraEditors.CheckEdit()
        Me.cbChromeBookmarks = New DevExpress.XtraEditors.CheckEdit()
        Me.cbIEFavorites = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl5 = New DevExpress.XtraEditors.GroupControl()
        Me.cbDocuments = New DevExpress.XtraEditors.CheckEdit()
        Me.cbPictures = New DevExpress.XtraEditors.CheckEdit()
        Me.cbMusic = New DevExpress.XtraEditors.CheckEdit()
        Me.cbVideos = New DevExpress.XtraEditors.CheckEdit()
        Me.cbDesktop = New DevExpress.XtraEditors.CheckEdit()
        Me.cbDownloads = New DevExpress.XtraEditors.CheckEdit()
        Me.GroupControl_CustomSources = New DevExpress.XtraEditors.GroupControl()
        Me.btnSaveCustomPaths = New DevExpress.XtraEditors.SimpleButton()
        Me.btnLoadCustomPaths = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddCustom = New DevExpress.XtraEditors.SimpleButton()
        Me.ListBoxControl_CustomSources = New DevExpress.XtraEditors.ListBoxControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.tbComputerName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.tbUserName = New DevExpress.XtraEditors.TextEdit()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.btnRefresh = New DevExpress.XtraEditors.SimpleButton()
        Me.cbDestination = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.btnStart = New DevExpress.XtraEditors.SimpleButton()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPage_Selection = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.ToggleSwitchMode = New DevExpress.XtraEditors.ToggleSwitch()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.ToggleSwitchSkin = New DevExpress.XtraEditors.ToggleSwitch()
        Me.GroupControl_Advanced = New DevExpress.XtraEditors.GroupControl()
        Me.cbShowAnalysisSummary = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.cbBackupType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbShutdown = New DevExpress.XtraEditors.CheckEdit()
        Me.XtraTabPage_AnalyzeBackup = New DevExpress.XtraTab.XtraTabPage()
        Me.btnCancelBackup = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl()
        Me.GridControl_Progress = New DevExpress.XtraGrid.GridControl()
        Me.GridView_Progress = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblCurrentFileProgressTitle = New DevExpress.XtraEditors.LabelControl()
        Me.lblOverallJobProgressTitle = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurrentDirectory = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurrentDirectoryTitle = New DevExpress.XtraEditors.LabelControl()
        Me.pbFileProgress = New DevExpress.XtraEditors.ProgressBarControl()
        Me.lblCurrentFile = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurrentFileTitle = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurrentSize = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurrentSizeTitle = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurrentJob = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurrentJobTitle = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurrentOperation = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurrentOperationTitle = New DevExpress.XtraEditors.LabelControl()
        Me.XtraTabPage_Finished = New DevExpress.XtraTab.XtraTabPage()
        Me.btnOpenBackupFolder = New DevExpress.XtraEditors.SimpleButton()
        Me.btnShowLog = New DevExpress.XtraEditors.SimpleButton()
        Me.lblFinished = New DevExpress.XtraEditors.LabelControl()
        Me.FastColoredTextBox1 = New FastColoredTextBoxNS.FastColoredTextBox()
        Me.XtraTabPage_About = New DevExpress.XtraTab.XtraTabPage()
        Me.btnDonate = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCheckForUpdates = New DevExpress.XtraEditors.SimpleButton()
        Me.lblVersion = New DevExpress.XtraEditors.LabelControl()
        Me.lblDonate = New DevExpress.XtraEditors.LabelControl()
        Me.HyperlinkLabelControl1 = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.PictureBox_Logo = New System.Windows.Forms.PictureBox()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        CType(Me.StepProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.GroupControl8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl8.SuspendLayout()
        CType(Me.cbSageAccounts.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbSystem.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl7.SuspendLayout()
        CType(Me.cbOutlook.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbEmClient.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbWindowsLiveMail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl6.SuspendLayout()
        CType(Me.cbEdgeFavorites.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbChromeBookmarks.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbIEFavorites.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl5.SuspendLayout()
        CType(Me.cbDocuments.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPictures.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbMusic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbVideos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDesktop.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDownloads.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl_CustomSources, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl_CustomSources.SuspendLayout()
        CType(Me.ListBoxControl_CustomSources, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbComputerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.cbDestination.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.XtraTabPage_Selection.SuspendLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.ToggleSwitchMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.ToggleSwitchSkin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl_Advanced, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl_Advanced.SuspendLayout()
        CType(Me.cbShowAnalysisSummary.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBackupType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbShutdown.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPage_AnalyzeBackup.SuspendLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl4.SuspendLayout()
        CType(Me.GridControl_Progress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView_Progress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFileProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPage_Finished.SuspendLayout()
        CType(Me.FastColoredTextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPage_About.SuspendLayout()
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StepProgressBar1
        '
        Me.StepProgressBar1.Appearances.CommonInactiveColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.StepProgressBar1.Appearances.ItemAppearance.ContentBlockAppearance.Caption.FontSizeDelta = 3
        Me.StepProgressBar1.Appearances.ItemAppearance.ContentBlockAppearance.Caption.Options.UseFont = True
        Me.StepProgressBar1.ConnectorLineThickness = 3
        Me.StepProgressBar1.DistanceBetweenContentBlockElements = 2
        Me.StepProgressBar1.IndentBetweenItems = 175
        Me.StepProgressBar1.IndicatorLineThickness = 3
        Me.StepProgressBar1.ItemOptions.Indicator.ActiveStateImageOptions.SvgImage = CType(resources.GetObject("StepProgressBar1.ItemOptions.Indicator.ActiveStateImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.StepProgressBar1.ItemOptions.Indicator.ActiveStateImageOptions.SvgImageSize = New System.Drawing.Size(14, 14)
        Me.StepProgressBar1.ItemOptions.Indicator.InactiveStateDrawMode = DevExpress.XtraEditors.IndicatorDrawMode.Svg
        Me.StepProgressBar1.ItemOptions.Indicator.Width = 30
        Me.StepProgressBar1.Items.Add(Me.StepProgressBarItem_Selection)
        Me.StepProgressBar1.Items.Add(Me.StepProgressBarItem_Analyze)
        Me.StepProgressBar1.Items.Add(Me.StepProgressBarItem_Backup)
        Me.StepProgressBar1.Items.Add(Me.StepProgressBarItem_Finished)
        Me.StepProgressBar1.Location = New System.Drawing.Point(12, 524)
        Me.StepProgressBar1.Name = "StepProgressBar1"
        Me.StepProgressBar1.Size = New System.Drawing.Size(1078, 122)
        Me.StepProgressBar1.TabIndex = 67
        '
        'StepProgressBarItem_Selection
        '
        Me.StepProgressBarItem_Selection.ContentBlock1.ActiveStateImageOptions.Image = My.Resources.Resources.application_list
        Me.StepProgressBarItem_Selection.ContentBlock1.InactiveStateImageOptions.Image = My.Resources.Resources.application_list
        Me.StepProgressBarItem_Selection.ContentBlock2.Caption = "Selection"
        Me.StepProgressBarItem_Selection.Name = "StepProgressBarItem_Selection"
        '
        'StepProgressBarItem_Analyze
        '
        Me.StepProgressBarItem_Analyze.ContentBlock1.ActiveStateImageOptions.Image = My.Resources.Resources.file_scanner
        Me.StepProgressBarItem_Analyze.ContentBlock1.InactiveStateImageOptions.Image = My.Resources.Resources.file_scanner
        Me.StepProgressBarItem_Analyze.ContentBlock2.Caption = "Analyze"
        Me.StepProgressBarItem_Analyze.Name = "StepProgressBarItem_Analyze"
        '
        'StepProgressBarItem_Backup
        '
        Me.StepProgressBarItem_Backup.ContentBlock1.ActiveStateImageOptions.Image = My.Resources.Resources.backup
        Me.StepProgressBarItem_Backup.ContentBlock1.InactiveStateImageOptions.Image = My.Resources.Resources.backup
        Me.StepProgressBarItem_Backup.ContentBlock2.Caption = "Backup"
        Me.StepProgressBarItem_Backup.Name = "StepProgressBarItem_Backup"
        '
        'StepProgressBarItem_Finished
        '
        Me.StepProgressBarItem_Finished.ContentBlock1.ActiveStateImageOptions.Image = My.Resources.Resources.check_mark
        Me.StepProgressBarItem_Finished.ContentBlock1.InactiveStateImageOptions.Image = My.Resources.Resources.check_mark
        Me.StepProgressBarItem_Finished.ContentBlock2.Caption = "Finished"
        Me.StepProgressBarItem_Finished.Name = "StepProgressBarItem_Finished"
        Me.StepProgressBarItem_Finished.Options.Indicator.ActiveStateImageOptions.SvgImage = CType(resources.GetObject("StepProgressBarItem_Finished.Options.Indicator.ActiveStateImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.GroupControl8)
        Me.GroupControl1.Controls.Add(Me.GroupControl7)
        Me.GroupControl1.Controls.Add(Me.GroupControl6)
        Me.GroupControl1.Controls.Add(Me.GroupControl5)
        Me.GroupControl1.Controls.Add(Me.GroupControl_CustomSources)
        Me.GroupControl1.CustomHeaderButtons.AddRange(New DevExpress.XtraEditors.ButtonPanel.IBaseButton() {New DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton("Select All", True, ButtonImageOptions1, DevExpress.XtraBars.Docking2010.ButtonStyle.PushButton, "", -1, True, Nothing, True, False, True, Nothing, -1)})
        Me.GroupControl1.CustomHeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.GroupControl1.Location = New System.Drawing.Point(3, 50)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(778, 265)
        Me.GroupControl1.TabIndex = 68
        Me.GroupControl1.Text = "Source"
        '
        'GroupControl8
        '
        Me.GroupControl8.Controls.Add(Me.cbSageAccounts)
        Me.GroupControl8.Controls.Add(Me.cbSystem)
        Me.GroupControl8.GroupStyle = DevExpress.Utils.GroupStyle.Card
        Me.GroupControl8.Location = New System.Drawing.Point(131, 168)
        Me.GroupControl8.Name = "GroupControl8"
        Me.GroupControl8.Size = New System.Drawing.Size(135, 92)
        Me.GroupControl8.TabIndex = 84
        Me.GroupControl8.Text = "Other"
        '
        'cbSageAccounts
        '
        Me.cbSageAccounts.Location = New System.Drawing.Point(9, 38)
        Me.cbSageAccounts.Name = "cbSageAccounts"
        Me.cbSageAccounts.Properties.Caption = "Sage Accounts"
        Me.cbSageAccounts.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbSageAccounts.Size = New System.Drawing.Size(122, 22)
        Me.cbSageAccounts.TabIndex = 74
        Me.cbSageAccounts.TabStop = False
        '
        'cbSystem
        '
        Me.cbSystem.Location = New System.Drawing.Point(9, 66)
        Me.cbSystem.Name = "cbSystem"
        Me.cbSystem.Properties.Caption = "System"
        Me.cbSystem.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbSystem.Size = New System.Drawing.Size(85, 22)
        Me.cbSystem.TabIndex = 75
        '
        'GroupControl7
        '
        Me.GroupControl7.Controls.Add(Me.cbOutlook)
        Me.GroupControl7.Controls.Add(Me.cbEmClient)
        Me.GroupControl7.Controls.Add(Me.cbWindowsLiveMail)
        Me.GroupControl7.GroupStyle = DevExpress.Utils.GroupStyle.Card
        Me.GroupControl7.Location = New System.Drawing.Point(131, 40)
        Me.GroupControl7.Name = "GroupControl7"
        Me.GroupControl7.Size = New System.Drawing.Size(135, 116)
        Me.GroupControl7.TabIndex = 83
        Me.GroupControl7.Text = "Email"
        '
        'cbOutlook
        '
        Me.cbOutlook.Location = New System.Drawing.Point(9, 38)
        Me.cbOutlook.Name = "cbOutlook"
        Me.cbOutlook.Properties.Caption = "Microsoft Outlook"
        Me.cbOutlook.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbOutlook.Size = New System.Drawing.Size(119, 22)
        Me.cbOutlook.TabIndex = 23
        Me.cbOutlook.TabStop = False
        '
        'cbEmClient
        '
        Me.cbEmClient.Location = New System.Drawing.Point(9, 66)
        Me.cbEmClient.Name = "cbEmClient"
        Me.cbEmClient.Properties.Caption = "eM Client"
        Me.cbEmClient.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbEmClient.Size = New System.Drawing.Size(119, 22)
        Me.cbEmClient.TabIndex = 22
        Me.cbEmClient.TabStop = False
        '
        'cbWindowsLiveMail
        '
        Me.cbWindowsLiveMail.Location = New System.Drawing.Point(9, 94)
        Me.cbWindowsLiveMail.Name = "cbWindowsLiveMail"
        Me.cbWindowsLiveMail.Properties.Caption = "Windows Live Mail"
        Me.cbWindowsLiveMail.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbWindowsLiveMail.Size = New System.Drawing.Size(119, 22)
        Me.cbWindowsLiveMail.TabIndex = 24
        Me.cbWindowsLiveMail.TabStop = False
        '
        'GroupControl6
        '
        Me.GroupControl6.Controls.Add(Me.cbEdgeFavorites)
        Me.GroupControl6.Controls.Add(Me.cbChromeBookmarks)
        Me.GroupControl6.Controls.Add(Me.cbIEFavorites)
        Me.GroupControl6.GroupStyle = DevExpress.Utils.GroupStyle.Card
        Me.GroupControl6.Location = New System.Drawing.Point(272, 40)
        Me.GroupControl6.Name = "GroupControl6"
        Me.GroupControl6.Size = New System.Drawing.Size(178, 116)
        Me.GroupControl6.TabIndex = 82
        Me.GroupControl6.Text = "Internet"
        '
        'cbEdgeFavorites
        '
        Me.cbEdgeFavorites.Location = New System.Drawing.Point(9, 38)
        Me.cbEdgeFavorites.Name = "cbEdgeFavorites"
        Me.cbEdgeFavorites.Properties.Caption = "Microsoft Edge Favorites"
        Me.cbEdgeFavorites.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbEdgeFavorites.Size = New System.Drawing.Size(158, 22)
        Me.cbEdgeFavorites.TabIndex = 21
        Me.cbEdgeFavorites.TabStop = False
        '
        'cbChromeBookmarks
        '
        Me.cbChromeBookmarks.Location = New System.Drawing.Point(9, 66)
        Me.cbChromeBookmarks.Name = "cbChromeBookmarks"
        Me.cbChromeBookmarks.Properties.Caption = "Google Chrome Bookmarks"
        Me.cbChromeBookmarks.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbChromeBookmarks.Size = New System.Drawing.Size(158, 22)
        Me.cbChromeBookmarks.TabIndex = 20
        Me.cbChromeBookmarks.TabStop = False
        '
        'cbIEFavorites
        '
        Me.cbIEFavorites.Location = New System.Drawing.Point(9, 94)
        Me.cbIEFavorites.Name = "cbIEFavorites"
        Me.cbIEFavorites.Properties.Caption = "Internet Explorer Favorites"
        Me.cbIEFavorites.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbIEFavorites.Size = New System.Drawing.Size(158, 22)
        Me.cbIEFavorites.TabIndex = 19
        Me.cbIEFavorites.TabStop = False
        '
        'GroupControl5
        '
        Me.GroupControl5.Controls.Add(Me.cbDocuments)
        Me.GroupControl5.Controls.Add(Me.cbPictures)
        Me.GroupControl5.Controls.Add(Me.cbMusic)
        Me.GroupControl5.Controls.Add(Me.cbVideos)
        Me.GroupControl5.Controls.Add(Me.cbDesktop)
        Me.GroupControl5.Controls.Add(Me.cbDownloads)
        Me.GroupControl5.GroupStyle = DevExpress.Utils.GroupStyle.Card
        Me.GroupControl5.Location = New System.Drawing.Point(12, 40)
        Me.GroupControl5.Name = "GroupControl5"
        Me.GroupControl5.Size = New System.Drawing.Size(113, 216)
        Me.GroupControl5.TabIndex = 81
        Me.GroupControl5.Text = "User Files"
        '
        'cbDocuments
        '
        Me.cbDocuments.Location = New System.Drawing.Point(9, 38)
        Me.cbDocuments.Name = "cbDocuments"
        Me.cbDocuments.Properties.AllowFocused = False
        Me.cbDocuments.Properties.Caption = "Documents"
        Me.cbDocuments.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbDocuments.Size = New System.Drawing.Size(98, 22)
        Me.cbDocuments.TabIndex = 0
        '
        'cbPictures
        '
        Me.cbPictures.Location = New System.Drawing.Point(9, 66)
        Me.cbPictures.Name = "cbPictures"
        Me.cbPictures.Properties.Caption = "Pictures"
        Me.cbPictures.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbPictures.Size = New System.Drawing.Size(98, 22)
        Me.cbPictures.TabIndex = 1
        '
        'cbMusic
        '
        Me.cbMusic.Location = New System.Drawing.Point(9, 94)
        Me.cbMusic.Name = "cbMusic"
        Me.cbMusic.Properties.Caption = "Music"
        Me.cbMusic.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbMusic.Size = New System.Drawing.Size(98, 22)
        Me.cbMusic.TabIndex = 2
        '
        'cbVideos
        '
        Me.cbVideos.Location = New System.Drawing.Point(9, 122)
        Me.cbVideos.Name = "cbVideos"
        Me.cbVideos.Properties.Caption = "Videos"
        Me.cbVideos.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbVideos.Size = New System.Drawing.Size(98, 22)
        Me.cbVideos.TabIndex = 3
        '
        'cbDesktop
        '
        Me.cbDesktop.Location = New System.Drawing.Point(9, 150)
        Me.cbDesktop.Name = "cbDesktop"
        Me.cbDesktop.Properties.Caption = "Desktop"
        Me.cbDesktop.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbDesktop.Size = New System.Drawing.Size(98, 22)
        Me.cbDesktop.TabIndex = 4
        '
        'cbDownloads
        '
        Me.cbDownloads.Location = New System.Drawing.Point(9, 178)
        Me.cbDownloads.Name = "cbDownloads"
        Me.cbDownloads.Properties.Caption = "Downloads"
        Me.cbDownloads.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle7
        Me.cbDownloads.Size = New System.Drawing.Size(98, 22)
        Me.cbDownloads.TabIndex = 6
        '
        'GroupControl_CustomSources
        '
        Me.GroupControl_CustomSources.Controls.Add(Me.btnSaveCustomPaths)
        Me.GroupControl_CustomSources.Controls.Add(Me.btnLoadCustomPaths)
        Me.GroupControl_CustomSources.Controls.Add(Me.btnAddCustom)
        Me.GroupControl_CustomSources.Controls.Add(Me.ListBoxControl_CustomSources)
        Me.GroupControl_CustomSources.GroupStyle = DevExpress.Utils.GroupStyle.Card
        Me.GroupControl_CustomSources.Location = New System.Drawing.Point(456, 40)
        Me.GroupControl_CustomSources.Name = "GroupControl_CustomSources"
        Me.GroupControl_CustomSources.Size = New System.Drawing.Size(317, 220)
        Me.GroupControl_CustomSources.TabIndex = 80
        Me.GroupControl_CustomSources.Text = "Custom"
        '
        'btnSaveCustomPaths
        '
        Me.btnSaveCustomPaths.Location = New System.Drawing.Point(175, 41)
        Me.btnSaveCustomPaths.Name = "btnSaveCustomPaths"
        Me.btnSaveCustomPaths.Size = New System.Drawing.Size(100, 23)
        Me.btnSaveCustomPaths.TabIndex = 28
        Me.btnSaveCustomPaths.TabStop = False
        Me.btnSaveCustomPaths.Text = "Save Custom Paths"
        '
        'btnLoadCustomPaths
        '
        Me.btnLoadCustomPaths.Location = New System.Drawing.Point(69, 41)
        Me.btnLoadCustomPaths.Name = "btnLoadCustomPaths"
        Me.btnLoadCustomPaths.Size = New System.Drawing.Size(100, 23)
        Me.btnLoadCustomPaths.TabIndex = 27
        Me.btnLoadCustomPaths.TabStop = False
        Me.btnLoadCustomPaths.Text = "Load Custom Paths"
        '
        'btnAddCustom
        '
        Me.btnAddCustom.ImageOptions.SvgImage = CType(resources.GetObject("btnAddCustom.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnAddCustom.ImageOptions.SvgImageSize = New System.Drawing.Size(24, 24)
        Me.btnAddCustom.Location = New System.Drawing.Point(9, 38)
        Me.btnAddCustom.Name = "btnAddCustom"
        Me.btnAddCustom.Size = New System.Drawing.Size(30, 30)
        Me.btnAddCustom.TabIndex = 25
        '
        'ListBoxControl_CustomSources
        '
        Me.ListBoxControl_CustomSources.Location = New System.Drawing.Point(9, 74)
        Me.ListBoxControl_CustomSources.Name = "ListBoxControl_CustomSources"
        Me.ListBoxControl_CustomSources.Size = New System.Drawing.Size(301, 142)
        Me.ListBoxControl_CustomSources.TabIndex = 26
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.LabelControl6.Appearance.Options.UseFont = True
        Me.LabelControl6.Location = New System.Drawing.Point(12, 69)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(98, 16)
        Me.LabelControl6.TabIndex = 72
        Me.LabelControl6.Text = "Computer Name:"
        '
        'tbComputerName
        '
        Me.tbComputerName.Location = New System.Drawing.Point(115, 64)
        Me.tbComputerName.Name = "tbComputerName"
        Me.tbComputerName.Properties.ReadOnly = True
        Me.tbComputerName.Size = New System.Drawing.Size(155, 28)
        Me.tbComputerName.TabIndex = 71
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.LabelControl5.Appearance.Options.UseFont = True
        Me.LabelControl5.Location = New System.Drawing.Point(12, 36)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(68, 16)
        Me.LabelControl5.TabIndex = 70
        Me.LabelControl5.Text = "User Name:"
        '
        'tbUserName
        '
        Me.tbUserName.Location = New System.Drawing.Point(115, 31)
        Me.tbUserName.Name = "tbUserName"
        Me.tbUserName.Properties.ReadOnly = True
        Me.tbUserName.Size = New System.Drawing.Size(155, 28)
        Me.tbUserName.TabIndex = 69
        '
        'GroupControl2
        '
        Me.GroupControl2.Controls.Add(Me.LabelControl5)
        Me.GroupControl2.Controls.Add(Me.LabelControl6)
        Me.GroupControl2.Controls.Add(Me.tbComputerName)
        Me.GroupControl2.Controls.Add(Me.tbUserName)
        Me.GroupControl2.Location = New System.Drawing.Point(787, 147)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(286, 102)
        Me.GroupControl2.TabIndex = 73
        Me.GroupControl2.Text = "System Information"
        '
        'GroupControl3
        '
        Me.GroupControl3.Controls.Add(Me.btnRefresh)
        Me.GroupControl3.Controls.Add(Me.cbDestination)
        Me.GroupControl3.Location = New System.Drawing.Point(787, 50)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.Size = New System.Drawing.Size(286, 91)
        Me.GroupControl3.TabIndex = 74
        Me.GroupControl3.Text = "Destination"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(222, 45)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(50, 23)
        Me.btnRefresh.TabIndex = 4
        Me.btnRefresh.Text = "Refresh"
        '
        'cbDestination
        '
        Me.cbDestination.Location = New System.Drawing.Point(10, 42)
        Me.cbDestination.Name = "cbDestination"
        Me.cbDestination.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDestination.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbDestination.Size = New System.Drawing.Size(206, 28)
        Me.cbDestination.TabIndex = 3
        Me.cbDestination.TabStop = False
        '
        'btnStart
        '
        Me.btnStart.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!)
        Me.btnStart.Appearance.Options.UseFont = True
        Me.btnStart.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.RightCenter
        Me.btnStart.ImageOptions.SvgImage = CType(resources.GetObject("btnStart.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnStart.Location = New System.Drawing.Point(826, 303)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(213, 54)
        Me.btnStart.TabIndex = 75
        Me.btnStart.Text = "Start Backup"
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.AppearancePage.Header.FontSizeDelta = 3
        Me.XtraTabControl1.AppearancePage.Header.Options.UseFont = True
        Me.XtraTabControl1.Location = New System.Drawing.Point(12, 12)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.XtraTabPage_Selection
        Me.XtraTabControl1.Size = New System.Drawing.Size(1078, 506)
        Me.XtraTabControl1.TabIndex = 77
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage_Selection, Me.XtraTabPage_AnalyzeBackup, Me.XtraTabPage_Finished, Me.XtraTabPage_About})
        '
        'XtraTabPage_Selection
        '
        Me.XtraTabPage_Selection.Controls.Add(Me.PanelControl3)
        Me.XtraTabPage_Selection.Controls.Add(Me.PanelControl2)
        Me.XtraTabPage_Selection.Controls.Add(Me.PanelControl1)
        Me.XtraTabPage_Selection.Controls.Add(Me.GroupControl_Advanced)
        Me.XtraTabPage_Selection.Controls.Add(Me.GroupControl1)
        Me.XtraTabPage_Selection.Controls.Add(Me.btnStart)
        Me.XtraTabPage_Selection.Controls.Add(Me.GroupControl2)
        Me.XtraTabPage_Selection.Controls.Add(Me.GroupControl3)
        Me.XtraTabPage_Selection.ImageOptions.Image = My.Resources.Resources.application_list
        Me.XtraTabPage_Selection.Name = "XtraTabPage_Selection"
        Me.XtraTabPage_Selection.Size = New System.Drawing.Size(1076, 446)
        Me.XtraTabPage_Selection.Text = "Selection"
        '
        'PanelControl3
        '
        Me.PanelControl3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PanelControl3.Appearance.Options.UseBackColor = True
        Me.PanelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PanelControl3.Location = New System.Drawing.Point(209, 9)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(700, 35)
        Me.PanelControl3.TabIndex = 80
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.LabelControl1)
        Me.PanelControl2.Controls.Add(Me.ToggleSwitchMode)
        Me.PanelControl2.Location = New System.Drawing.Point(3, 9)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(200, 35)
        Me.PanelControl2.TabIndex = 79
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Location = New System.Drawing.Point(5, 7)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(44, 19)
        Me.LabelControl1.TabIndex = 73
        Me.LabelControl1.Text = "Mode:"
        '
        'ToggleSwitchMode
        '
        Me.ToggleSwitchMode.Location = New System.Drawing.Point(55, 5)
        Me.ToggleSwitchMode.Name = "ToggleSwitchMode"
        Me.ToggleSwitchMode.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.ToggleSwitchMode.Properties.Appearance.Options.UseFont = True
        Me.ToggleSwitchMode.Properties.OffText = "Basic"
        Me.ToggleSwitchMode.Properties.OnText = "Advanced"
        Me.ToggleSwitchMode.Size = New System.Drawing.Size(145, 24)
        Me.ToggleSwitchMode.TabIndex = 3
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PanelControl1.Controls.Add(Me.LabelControl3)
        Me.PanelControl1.Controls.Add(Me.ToggleSwitchSkin)
        Me.PanelControl1.Location = New System.Drawing.Point(915, 9)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(158, 35)
        Me.PanelControl1.TabIndex = 78
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.LabelControl3.Appearance.Options.UseFont = True
        Me.LabelControl3.Location = New System.Drawing.Point(5, 7)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(36, 19)
        Me.LabelControl3.TabIndex = 77
        Me.LabelControl3.Text = "Skin:"
        '
        'ToggleSwitchSkin
        '
        Me.ToggleSwitchSkin.Location = New System.Drawing.Point(47, 5)
        Me.ToggleSwitchSkin.Name = "ToggleSwitchSkin"
        Me.ToggleSwitchSkin.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.ToggleSwitchSkin.Properties.Appearance.Options.UseFont = True
        Me.ToggleSwitchSkin.Properties.OffText = "Light"
        Me.ToggleSwitchSkin.Properties.OnText = "Dark"
        Me.ToggleSwitchSkin.Size = New System.Drawing.Size(106, 24)
        Me.ToggleSwitchSkin.TabIndex = 76
        '
        'GroupControl_Advanced
        '
        Me.GroupControl_Advanced.Controls.Add(Me.cbShowAnalysisSummary)
        Me.GroupControl_Advanced.Controls.Add(Me.LabelControl2)
        Me.GroupControl_Advanced.Controls.Add(Me.cbBackupType)
        Me.GroupControl_Advanced.Controls.Add(Me.cbShutdown)
        Me.GroupControl_Advanced.Location = New System.Drawing.Point(3, 321)
        Me.GroupControl_Advanced.Name = "GroupControl_Advanced"
        Me.GroupControl_Advanced.Size = New System.Drawing.Size(778, 102)
        Me.GroupControl_Advanced.TabIndex = 75
        Me.GroupControl_Advanced.Text = "Advanced"
        '
        'cbShowAnalysisSummary
        '
        Me.cbShowAnalysisSummary.Location = New System.Drawing.Point(579, 55)
        Me.cbShowAnalysisSummary.Name = "cbShowAnalysisSummary"
        Me.cbShowAnalysisSummary.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.cbShowAnalysisSummary.Properties.Appearance.Options.UseFont = True
        Me.cbShowAnalysisSummary.Properties.Caption = "Show analysis summary"
        Me.cbShowAnalysisSummary.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgCheckBox2
        Me.cbShowAnalysisSummary.Size = New System.Drawing.Size(169, 22)
        Me.cbShowAnalysisSummary.TabIndex = 75
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.LabelControl2.Appearance.Options.UseFont = True
        Me.LabelControl2.Location = New System.Drawing.Point(12, 58)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(77, 16)
        Me.LabelControl2.TabIndex = 74
        Me.LabelControl2.Text = "Backup Type:"
        '
        'cbBackupType
        '
        Me.cbBackupType.Location = New System.Drawing.Point(95, 53)
        Me.cbBackupType.Name = "cbBackupType"
        Me.cbBackupType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBackupType.Size = New System.Drawing.Size(156, 28)
        Me.cbBackupType.TabIndex = 1
        '
        'cbShutdown
        '
        Me.cbShutdown.Location = New System.Drawing.Point(272, 55)
        Me.cbShutdown.Name = "cbShutdown"
        Me.cbShutdown.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.cbShutdown.Properties.Appearance.Options.UseFont = True
        Me.cbShutdown.Properties.Caption = "Shutdown computer when backup completed"
        Me.cbShutdown.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgCheckBox2
        Me.cbShutdown.Size = New System.Drawing.Size(288, 22)
        Me.cbShutdown.TabIndex = 0
        '
        'XtraTabPage_AnalyzeBackup
        '
        Me.XtraTabPage_AnalyzeBackup.Controls.Add(Me.btnCancelBackup)
        Me.XtraTabPage_AnalyzeBackup.Controls.Add(Me.GroupControl4)
        Me.XtraTabPage_AnalyzeBackup.ImageOptions.Image = My.Resources.Resources.file_scanner
        Me.XtraTabPage_AnalyzeBackup.Name = "XtraTabPage_AnalyzeBackup"
        Me.XtraTabPage_AnalyzeBackup.Size = New System.Drawing.Size(1076, 446)
        Me.XtraTabPage_AnalyzeBackup.Text = "Analyze"
        '
        'btnCancelBackup
        '
        Me.btnCancelBackup.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!)
        Me.btnCancelBackup.Appearance.Options.UseFont = True
        Me.btnCancelBackup.ImageOptions.SvgImage = CType(resources.GetObject("btnCancelBackup.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnCancelBackup.Location = New System.Drawing.Point(795, 54)
        Me.btnCancelBackup.Name = "btnCancelBackup"
        Me.btnCancelBackup.Size = New System.Drawing.Size(213, 54)
        Me.btnCancelBackup.TabIndex = 66
        Me.btnCancelBackup.Text = "Cancel Backup"
        '
        'GroupControl4
        '
        Me.GroupControl4.Controls.Add(Me.GridControl_Progress)
        Me.GroupControl4.Controls.Add(Me.lblCurrentFileProgressTitle)
        Me.GroupControl4.Controls.Add(Me.lblOverallJobProgressTitle)
        Me.GroupControl4.Controls.Add(Me.lblCurrentDirectory)
        Me.GroupControl4.Controls.Add(Me.lblCurrentDirectoryTitle)
        Me.GroupControl4.Controls.Add(Me.pbFileProgress)
        Me.GroupControl4.Controls.Add(Me.lblCurrentFile)
        Me.GroupControl4.Controls.Add(Me.lblCurrentFileTitle)
        Me.GroupControl4.Controls.Add(Me.lblCurrentSize)
        Me.GroupControl4.Controls.Add(Me.lblCurrentSizeTitle)
        Me.GroupControl4.Controls.Add(Me.lblCurrentJob)
        Me.GroupControl4.Controls.Add(Me.lblCurrentJobTitle)
        Me.GroupControl4.Controls.Add(Me.lblCurrentOperation)
        Me.GroupControl4.Controls.Add(Me.lblCurrentOperationTitle)
        Me.GroupControl4.Location = New System.Drawing.Point(12, 10)
        Me.GroupControl4.Name = "GroupControl4"
        Me.GroupControl4.Size = New System.Drawing.Size(705, 430)
        Me.GroupControl4.TabIndex = 1
        Me.GroupControl4.Text = "Progress Monitor"
        '
        'GridControl_Progress
        '
        Me.GridControl_Progress.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridControl_Progress.Location = New System.Drawing.Point(17, 285)
        Me.GridControl_Progress.MainView = Me.GridView_Progress
        Me.GridControl_Progress.Name = "GridControl_Progress"
        Me.GridControl_Progress.Size = New System.Drawing.Size(669, 135)
        Me.GridControl_Progress.TabIndex = 72
        Me.GridControl_Progress.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView_Progress})
        '
        'GridView_Progress
        '
        Me.GridView_Progress.Appearance.HeaderPanel.FontSizeDelta = 3
        Me.GridView_Progress.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridView_Progress.Appearance.Row.FontSizeDelta = 3
        Me.GridView_Progress.Appearance.Row.Options.UseFont = True
        Me.GridView_Progress.GridControl = Me.GridControl_Progress
        Me.GridView_Progress.Name = "GridView_Progress"
        '
        'lblCurrentFileProgressTitle
        '
        Me.lblCurrentFileProgressTitle.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblCurrentFileProgressTitle.Appearance.Options.UseFont = True
        Me.lblCurrentFileProgressTitle.Location = New System.Drawing.Point(20, 191)
        Me.lblCurrentFileProgressTitle.Name = "lblCurrentFileProgressTitle"
        Me.lblCurrentFileProgressTitle.Size = New System.Drawing.Size(154, 19)
        Me.lblCurrentFileProgressTitle.TabIndex = 71
        Me.lblCurrentFileProgressTitle.Text = "Current File Progress:"
        '
        'lblOverallJobProgressTitle
        '
        Me.lblOverallJobProgressTitle.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblOverallJobProgressTitle.Appearance.Options.UseFont = True
        Me.lblOverallJobProgressTitle.Location = New System.Drawing.Point(20, 263)
        Me.lblOverallJobProgressTitle.Name = "lblOverallJobProgressTitle"
        Me.lblOverallJobProgressTitle.Size = New System.Drawing.Size(152, 19)
        Me.lblOverallJobProgressTitle.TabIndex = 70
        Me.lblOverallJobProgressTitle.Text = "Overall Job Progress:"
        '
        'lblCurrentDirectory
        '
        Me.lblCurrentDirectory.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblCurrentDirectory.Appearance.Options.UseFont = True
        Me.lblCurrentDirectory.Location = New System.Drawing.Point(163, 96)
        Me.lblCurrentDirectory.Name = "lblCurrentDirectory"
        Me.lblCurrentDirectory.Size = New System.Drawing.Size(134, 19)
        Me.lblCurrentDirectory.TabIndex = 68
        Me.lblCurrentDirectory.Text = "lblCurrentDirectory"
        '
        'lblCurrentDirectoryTitle
        '
        Me.lblCurrentDirectoryTitle.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblCurrentDirectoryTitle.Appearance.Options.UseFont = True
        Me.lblCurrentDirectoryTitle.Location = New System.Drawing.Point(20, 96)
        Me.lblCurrentDirectoryTitle.Name = "lblCurrentDirectoryTitle"
        Me.lblCurrentDirectoryTitle.Size = New System.Drawing.Size(128, 19)
        Me.lblCurrentDirectoryTitle.TabIndex = 67
        Me.lblCurrentDirectoryTitle.Text = "Current Directory:"
        '
        'pbFileProgress
        '
        Me.pbFileProgress.Location = New System.Drawing.Point(17, 216)
        Me.pbFileProgress.Name = "pbFileProgress"
        Me.pbFileProgress.Properties.ShowTitle = True
        Me.pbFileProgress.Size = New System.Drawing.Size(669, 36)
        Me.pbFileProgress.TabIndex = 66
        '
        'lblCurrentFile
        '
        Me.lblCurrentFile.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblCurrentFile.Appearance.Options.UseFont = True
        Me.lblCurrentFile.Location = New System.Drawing.Point(164, 126)
        Me.lblCurrentFile.Name = "lblCurrentFile"
        Me.lblCurrentFile.Size = New System.Drawing.Size(94, 19)
        Me.lblCurrentFile.TabIndex = 7
        Me.lblCurrentFile.Text = "lblCurrentFile"
        '
        'lblCurrentFileTitle
        '
        Me.lblCurrentFileTitle.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblCurrentFileTitle.Appearance.Options.UseFont = True
        Me.lblCurrentFileTitle.Location = New System.Drawing.Point(21, 126)
        Me.lblCurrentFileTitle.Name = "lblCurrentFileTitle"
        Me.lblCurrentFileTitle.Size = New System.Drawing.Size(88, 19)
        Me.lblCurrentFileTitle.TabIndex = 6
        Me.lblCurrentFileTitle.Text = "Current File:"
        '
        'lblCurrentSize
        '
        Me.lblCurrentSize.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblCurrentSize.Appearance.Options.UseFont = True
        Me.lblCurrentSize.Location = New System.Drawing.Point(164, 156)
        Me.lblCurrentSize.Name = "lblCurrentSize"
        Me.lblCurrentSize.Size = New System.Drawing.Size(98, 19)
        Me.lblCurrentSize.TabIndex = 5
        Me.lblCurrentSize.Text = "lblCurrentSize"
        '
        'lblCurrentSizeTitle
        '
        Me.lblCurrentSizeTitle.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblCurrentSizeTitle.Appearance.Options.UseFont = True
        Me.lblCurrentSizeTitle.Location = New System.Drawing.Point(21, 156)
        Me.lblCurrentSizeTitle.Name = "lblCurrentSizeTitle"
        Me.lblCurrentSizeTitle.Size = New System.Drawing.Size(92, 19)
        Me.lblCurrentSizeTitle.TabIndex = 4
        Me.lblCurrentSizeTitle.Text = "Current Size:"
        '
        'lblCurrentJob
        '
        Me.lblCurrentJob.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblCurrentJob.Appearance.Options.UseFont = True
        Me.lblCurrentJob.Location = New System.Drawing.Point(163, 36)
        Me.lblCurrentJob.Name = "lblCurrentJob"
        Me.lblCurrentJob.Size = New System.Drawing.Size(95, 19)
        Me.lblCurrentJob.TabIndex = 3
        Me.lblCurrentJob.Text = "lblCurrentJob"
        '
        'lblCurrentJobTitle
        '
        Me.lblCurrentJobTitle.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblCurrentJobTitle.Appearance.Options.UseFont = True
        Me.lblCurrentJobTitle.Location = New System.Drawing.Point(20, 36)
        Me.lblCurrentJobTitle.Name = "lblCurrentJobTitle"
        Me.lblCurrentJobTitle.Size = New System.Drawing.Size(89, 19)
        Me.lblCurrentJobTitle.TabIndex = 2
        Me.lblCurrentJobTitle.Text = "Current Job:"
        '
        'lblCurrentOperation
        '
        Me.lblCurrentOperation.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblCurrentOperation.Appearance.Options.UseFont = True
        Me.lblCurrentOperation.Location = New System.Drawing.Point(163, 66)
        Me.lblCurrentOperation.Name = "lblCurrentOperation"
        Me.lblCurrentOperation.Size = New System.Drawing.Size(140, 19)
        Me.lblCurrentOperation.TabIndex = 1
        Me.lblCurrentOperation.Text = "lblCurrentOperation"
        '
        'lblCurrentOperationTitle
        '
        Me.lblCurrentOperationTitle.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.lblCurrentOperationTitle.Appearance.Options.UseFont = True
        Me.lblCurrentOperationTitle.Location = New System.Drawing.Point(20, 66)
        Me.lblCurrentOperationTitle.Name = "lblCurrentOperationTitle"
        Me.lblCurrentOperationTitle.Size = New System.Drawing.Size(134, 19)
        Me.lblCurrentOperationTitle.TabIndex = 0
        Me.lblCurrentOperationTitle.Text = "Current Operation:"
        '
        'XtraTabPage_Finished
        '
        Me.XtraTabPage_Finished.Controls.Add(Me.btnOpenBackupFolder)
        Me.XtraTabPage_Finished.Controls.Add(Me.btnShowLog)
        Me.XtraTabPage_Finished.Controls.Add(Me.lblFinished)
        Me.XtraTabPage_Finished.Controls.Add(Me.FastColoredTextBox1)
        Me.XtraTabPage_Finished.ImageOptions.Image = My.Resources.Resources.check_mark
        Me.XtraTabPage_Finished.Name = "XtraTabPage_Finished"
        Me.XtraTabPage_Finished.Size = New System.Drawing.Size(1076, 446)
        Me.XtraTabPage_Finished.Text = "Finished"
        '
        'btnOpenBackupFolder
        '
        Me.btnOpenBackupFolder.Location = New System.Drawing.Point(942, 12)
        Me.btnOpenBackupFolder.Name = "btnOpenBackupFolder"
        Me.btnOpenBackupFolder.Size = New System.Drawing.Size(117, 23)
        Me.btnOpenBackupFolder.TabIndex = 5
        Me.btnOpenBackupFolder.Text = "Open Backup Folder"
        '
        'btnShowLog
        '
        Me.btnShowLog.Location = New System.Drawing.Point(942, 41)
        Me.btnShowLog.Name = "btnShowLog"
        Me.btnShowLog.Size = New System.Drawing.Size(117, 23)
        Me.btnShowLog.TabIndex = 4
        Me.btnShowLog.Text = "Show Backup Log"
        '
        'lblFinished
        '
        Me.lblFinished.Appearance.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinished.Appearance.Options.UseFont = True
        Me.lblFinished.Appearance.Options.UseTextOptions = True
        Me.lblFinished.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblFinished.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblFinished.Location = New System.Drawing.Point(3, 19)
        Me.lblFinished.Name = "lblFinished"
        Me.lblFinished.Size = New System.Drawing.Size(922, 34)
        Me.lblFinished.TabIndex = 3
        Me.lblFinished.Text = "lblComplete"
        '
        'FastColoredTextBox1
        '
        Me.FastColoredTextBox1.AutoCompleteBracketsList = New Char() {Global.Microsoft.VisualBasic.ChrW(40), Global.Microsoft.VisualBasic.ChrW(41), Global.Microsoft.VisualBasic.ChrW(123), Global.Microsoft.VisualBasic.ChrW(125), Global.Microsoft.VisualBasic.ChrW(91), Global.Microsoft.VisualBasic.ChrW(93), Global.Microsoft.VisualBasic.ChrW(34), Global.Microsoft.VisualBasic.ChrW(34), Global.Microsoft.VisualBasic.ChrW(39), Global.Microsoft.VisualBasic.ChrW(39)}
        Me.FastColoredTextBox1.AutoScrollMinSize = New System.Drawing.Size(0, 14)
        Me.FastColoredTextBox1.BackBrush = Nothing
        Me.FastColoredTextBox1.BackColor = System.Drawing.Color.Transparent
        Me.FastColoredTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FastColoredTextBox1.CharHeight = 14
        Me.FastColoredTextBox1.CharWidth = 8
        Me.FastColoredTextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.FastColoredTextBox1.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.FastColoredTextBox1.ForeColor = System.Drawing.Color.Black
        Me.FastColoredTextBox1.IsReplaceMode = False
        Me.FastColoredTextBox1.Location = New System.Drawing.Point(3, 76)
        Me.FastColoredTextBox1.Name = "FastColoredTextBox1"
        Me.FastColoredTextBox1.Paddings = New System.Windows.Forms.Padding(0)
        Me.FastColoredTextBox1.SelectionColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.FastColoredTextBox1.ServiceColors = CType(resources.GetObject("FastColoredTextBox1.ServiceColors"), FastColoredTextBoxNS.ServiceColors)
        Me.FastColoredTextBox1.Size = New System.Drawing.Size(1070, 367)
        Me.FastColoredTextBox1.TabIndex = 2
        Me.FastColoredTextBox1.WordWrap = True
        Me.FastColoredTextBox1.Zoom = 100
        '
        'XtraTabPage_About
        '
        Me.XtraTabPage_About.Controls.Add(Me.btnDonate)
        Me.XtraTabPage_About.Controls.Add(Me.btnCheckForUpdates)
        Me.XtraTabPage_About.Controls.Add(Me.lblVersion)
        Me.XtraTabPage_About.Controls.Add(Me.lblDonate)
        Me.XtraTabPage_About.Controls.Add(Me.HyperlinkLabelControl1)
        Me.XtraTabPage_About.Controls.Add(Me.PictureBox_Logo)
        Me.XtraTabPage_About.Name = "XtraTabPage_About"
        Me.XtraTabPage_About.Size = New System.Drawing.Size(1076, 446)
        Me.XtraTabPage_About.Text = "About"
        '
        'btnDonate
        '
        Me.btnDonate.ImageOptions.Image = CType(resources.GetObject("btnDonate.ImageOptions.Image"), System.Drawing.Image)
        Me.btnDonate.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleRight
        Me.btnDonate.Location = New System.Drawing.Point(612, 275)
        Me.btnDonate.Name = "btnDonate"
        Me.btnDonate.Size = New System.Drawing.Size(206, 73)
        Me.btnDonate.TabIndex = 11
        '
        'btnCheckForUpdates
        '
        Me.btnCheckForUpdates.Location = New System.Drawing.Point(657, 142)
        Me.btnCheckForUpdates.Name = "btnCheckForUpdates"
        Me.btnCheckForUpdates.Size = New System.Drawing.Size(116, 23)
        Me.btnCheckForUpdates.TabIndex = 10
        Me.btnCheckForUpdates.Text = "Check for Updates"
        '
        'lblVersion
        '
        Me.lblVersion.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 17.0!)
        Me.lblVersion.Appearance.Options.UseFont = True
        Me.lblVersion.Appearance.Options.UseTextOptions = True
        Me.lblVersion.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblVersion.Location = New System.Drawing.Point(687, 84)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(57, 29)
        Me.lblVersion.TabIndex = 9
        Me.lblVersion.Text = "vx.x.x"
        '
        'lblDonate
        '
        Me.lblDonate.Appearance.FontSizeDelta = 3
        Me.lblDonate.Appearance.Options.UseFont = True
        Me.lblDonate.Appearance.Options.UseTextOptions = True
        Me.lblDonate.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblDonate.Location = New System.Drawing.Point(480, 223)
        Me.lblDonate.Name = "lblDonate"
        Me.lblDonate.Size = New System.Drawing.Size(471, 36)
        Me.lblDonate.TabIndex = 8
        Me.lblDonate.Text = "If you find this free software useful, then please say thank you by making " &
    vbCrLf & "a donation however small via the link below"
        '
        'HyperlinkLabelControl1
        '
        Me.HyperlinkLabelControl1.Appearance.FontSizeDelta = 3
        Me.HyperlinkLabelControl1.Appearance.Options.UseFont = True
        Me.HyperlinkLabelControl1.Location = New System.Drawing.Point(152, 311)
        Me.HyperlinkLabelControl1.Name = "HyperlinkLabelControl1"
        Me.HyperlinkLabelControl1.Size = New System.Drawing.Size(190, 18)
        Me.HyperlinkLabelControl1.TabIndex = 7
        Me.HyperlinkLabelControl1.Text = "www.vendorsite.example"
        '
        'PictureBox_Logo
        '
        Me.PictureBox_Logo.Image = CType(resources.GetObject("PictureBox_Logo.Image"), System.Drawing.Image)
        Me.PictureBox_Logo.Location = New System.Drawing.Point(121, 57)
        Me.PictureBox_Logo.Name = "PictureBox_Logo"
        Me.PictureBox_Logo.Size = New System.Drawing.Size(245, 243)
        Me.PictureBox_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox_Logo.TabIndex = 5
        Me.PictureBox_Logo.TabStop = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1102, 658)
        Me.Controls.Add(Me.XtraTabControl1)
        Me.Controls.Add(Me.StepProgressBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.IconOptions.Icon = CType(resources.GetObject("Form1.IconOptions.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "Backup Assist"
        CType(Me.StepProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.GroupControl8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl8.ResumeLayout(False)
        CType(Me.cbSageAccounts.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbSystem.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl7.ResumeLayout(False)
        CType(Me.cbOutlook.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbEmClient.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbWindowsLiveMail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl6.ResumeLayout(False)
        CType(Me.cbEdgeFavorites.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbChromeBookmarks.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbIEFavorites.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl5.ResumeLayout(False)
        CType(Me.cbDocuments.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbPictures.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbMusic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbVideos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbDesktop.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbDownloads.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl_CustomSources, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl_CustomSources.ResumeLayout(False)
        CType(Me.ListBoxControl_CustomSources, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbComputerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        CType(Me.cbDestination.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.XtraTabPage_Selection.ResumeLayout(False)
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        CType(Me.ToggleSwitchMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.ToggleSwitchSkin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl_Advanced, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl_Advanced.ResumeLayout(False)
        Me.GroupControl_Advanced.PerformLayout()
        CType(Me.cbShowAnalysisSummary.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbBackupType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbShutdown.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPage_AnalyzeBackup.ResumeLayout(False)
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl4.ResumeLayout(False)
        Me.GroupControl4.PerformLayout()
        CType(Me.GridControl_Progress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView_Progress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFileProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPage_Finished.ResumeLayout(False)
        CType(Me.FastColoredTextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPage_About.ResumeLayout(False)
        Me.XtraTabPage_About.PerformLayout()
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
