Option Strict Off
Option Explicit On

Imports LanviRio.UI.Viewer.Controls
Partial Class FrmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.StaMain = New System.Windows.Forms.StatusStrip()
        Me.StaMainSpring = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainFontPercentage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainAppVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MnuMain = New System.Windows.Forms.MenuStrip()
        Me.MnuMainFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainFileOpenEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainFileBackups = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileBackupsMake = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileBackupsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainFileBackupsView = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainFileRecentlyOpened = New LanviRio.UI.Viewer.RecenlyOpenedToolStripMenuItem()
        Me.MnuMainFileSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainView = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlbMainViewSummaryPane = New LanviRio.UI.Viewer.SummaryPaneSettingsToolStripMenuItem()
        Me.TlbMainViewNavigationPane = New LanviRio.UI.Viewer.NavigationPaneSettingsToolStripMenuItem()
        Me.MnuMainDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDatabaseNewEntity = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDatabaseImportEntities = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDatabaseSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainDatabaseManageTags = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainDatabaseSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDatabaseQuickSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFilterOpenProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFilterColumns = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFilterSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainFilterRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFilterSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainFilterExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFilterPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFilterClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFilterSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainFilterStartupFilters = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainSelectionSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainSelectionReverseSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainSelectionSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainSelectionOpenProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainSelectionDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainSelectionSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainSelectionExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainSelectionPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainSelectionClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainSelectionSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainSelectionAction = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlbMainToolsAppSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlbMainToolsDatabaseSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlbMainToolsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainToolsCreateShortcut = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainEntityLists = New LanviRio.UI.Viewer.EntityListsToolStripMenuItem()
        Me.MnuMainHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpGoToDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainHelpVisitWebsite = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpVisitSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainHelpOpenAppDir = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpOpenDataDir = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpOpenAddressbookDir = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainHelpSendFeedback = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpDonate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainHelpAutoUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpSep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebug = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugOpenDebugPanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainDebugShowCommandlineParams = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugShowPid = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainDebugForceFirstStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugForceUpdated = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainDebugForceResetLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainDebugGC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugEx = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugErrReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainShowAutoUpdateForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainShowMigrationForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocMain = New WeifenLuo.WinFormsUI.Docking.DockPanel()
        Me.DocMainVS2005Theme = New WeifenLuo.WinFormsUI.Docking.VS2005Theme()
        Me.CntRequiresConditions = New LanviRio.UI.Viewer.Controls.ConditionalEnableExtender(Me.components)
        Me.TlcMain = New System.Windows.Forms.ToolStripPanel()
        Me.StaMain.SuspendLayout()
        Me.MnuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'StaMain
        '
        Me.StaMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.StaMain, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.StaMain, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.StaMain, False)
        Me.StaMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StaMainSpring, Me.StaMainFontPercentage, Me.StaMainAppVersion})
        resources.ApplyResources(Me.StaMain, "StaMain")
        Me.StaMain.Name = "StaMain"
        Me.StaMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        '
        'StaMainSpring
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.StaMainSpring, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.StaMainSpring, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.StaMainSpring, False)
        Me.StaMainSpring.Name = "StaMainSpring"
        resources.ApplyResources(Me.StaMainSpring, "StaMainSpring")
        Me.StaMainSpring.Spring = True
        '
        'StaMainFontPercentage
        '
        resources.ApplyResources(Me.StaMainFontPercentage, "StaMainFontPercentage")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.StaMainFontPercentage, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.StaMainFontPercentage, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.StaMainFontPercentage, False)
        Me.StaMainFontPercentage.Name = "StaMainFontPercentage"
        '
        'StaMainAppVersion
        '
        resources.ApplyResources(Me.StaMainAppVersion, "StaMainAppVersion")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.StaMainAppVersion, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.StaMainAppVersion, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.StaMainAppVersion, False)
        Me.StaMainAppVersion.Name = "StaMainAppVersion"
        '
        'MnuMain
        '
        Me.MnuMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMain, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMain, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMain, False)
        Me.MnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainFile, Me.MnuMainView, Me.MnuMainDatabase, Me.MnuMainFilter, Me.MnuMainSelection, Me.MnuMainTools, Me.MnuMainEntityLists, Me.MnuMainHelp, Me.MnuMainDebug})
        resources.ApplyResources(Me.MnuMain, "MnuMain")
        Me.MnuMain.Name = "MnuMain"
        '
        'MnuMainFile
        '
        Me.MnuMainFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainFileNew, Me.MnuMainFileSep3, Me.MnuMainFileOpen, Me.MnuMainFileClose, Me.MnuMainFileSep1, Me.MnuMainFileOpenEditor, Me.MnuMainFileSep2, Me.MnuMainFileBackups, Me.MnuMainFileSep4, Me.MnuMainFileRecentlyOpened, Me.MnuMainFileSep5, Me.MnuMainFileExit})
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFile, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFile, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFile, False)
        Me.MnuMainFile.Name = "MnuMainFile"
        resources.ApplyResources(Me.MnuMainFile, "MnuMainFile")
        '
        'MnuMainFileNew
        '
        resources.ApplyResources(Me.MnuMainFileNew, "MnuMainFileNew")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileNew, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileNew, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileNew, False)
        Me.MnuMainFileNew.Name = "MnuMainFileNew"
        '
        'MnuMainFileSep3
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileSep3, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileSep3, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileSep3, False)
        Me.MnuMainFileSep3.Name = "MnuMainFileSep3"
        resources.ApplyResources(Me.MnuMainFileSep3, "MnuMainFileSep3")
        '
        'MnuMainFileOpen
        '
        resources.ApplyResources(Me.MnuMainFileOpen, "MnuMainFileOpen")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileOpen, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileOpen, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileOpen, False)
        Me.MnuMainFileOpen.Name = "MnuMainFileOpen"
        '
        'MnuMainFileClose
        '
        resources.ApplyResources(Me.MnuMainFileClose, "MnuMainFileClose")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileClose, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileClose, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileClose, True)
        Me.MnuMainFileClose.Name = "MnuMainFileClose"
        '
        'MnuMainFileSep1
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileSep1, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileSep1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileSep1, False)
        Me.MnuMainFileSep1.Name = "MnuMainFileSep1"
        resources.ApplyResources(Me.MnuMainFileSep1, "MnuMainFileSep1")
        '
        'MnuMainFileOpenEditor
        '
        resources.ApplyResources(Me.MnuMainFileOpenEditor, "MnuMainFileOpenEditor")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileOpenEditor, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileOpenEditor, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileOpenEditor, False)
        Me.MnuMainFileOpenEditor.Name = "MnuMainFileOpenEditor"
        '
        'MnuMainFileSep2
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileSep2, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileSep2, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileSep2, False)
        Me.MnuMainFileSep2.Name = "MnuMainFileSep2"
        resources.ApplyResources(Me.MnuMainFileSep2, "MnuMainFileSep2")
        '
        'MnuMainFileBackups
        '
        Me.MnuMainFileBackups.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainFileBackupsMake, Me.MnuMainFileBackupsSep1, Me.MnuMainFileBackupsView})
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileBackups, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileBackups, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileBackups, True)
        Me.MnuMainFileBackups.Name = "MnuMainFileBackups"
        resources.ApplyResources(Me.MnuMainFileBackups, "MnuMainFileBackups")
        '
        'MnuMainFileBackupsMake
        '
        resources.ApplyResources(Me.MnuMainFileBackupsMake, "MnuMainFileBackupsMake")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileBackupsMake, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileBackupsMake, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileBackupsMake, True)
        Me.MnuMainFileBackupsMake.Name = "MnuMainFileBackupsMake"
        '
        'MnuMainFileBackupsSep1
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileBackupsSep1, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileBackupsSep1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileBackupsSep1, False)
        Me.MnuMainFileBackupsSep1.Name = "MnuMainFileBackupsSep1"
        resources.ApplyResources(Me.MnuMainFileBackupsSep1, "MnuMainFileBackupsSep1")
        '
        'MnuMainFileBackupsView
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileBackupsView, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileBackupsView, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileBackupsView, True)
        Me.MnuMainFileBackupsView.Name = "MnuMainFileBackupsView"
        resources.ApplyResources(Me.MnuMainFileBackupsView, "MnuMainFileBackupsView")
        '
        'MnuMainFileSep4
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileSep4, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileSep4, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileSep4, False)
        Me.MnuMainFileSep4.Name = "MnuMainFileSep4"
        resources.ApplyResources(Me.MnuMainFileSep4, "MnuMainFileSep4")
        '
        'MnuMainFileRecentlyOpened
        '
        resources.ApplyResources(Me.MnuMainFileRecentlyOpened, "MnuMainFileRecentlyOpened")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileRecentlyOpened, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileRecentlyOpened, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileRecentlyOpened, False)
        Me.MnuMainFileRecentlyOpened.Name = "MnuMainFileRecentlyOpened"
        '
        'MnuMainFileSep5
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileSep5, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileSep5, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileSep5, False)
        Me.MnuMainFileSep5.Name = "MnuMainFileSep5"
        resources.ApplyResources(Me.MnuMainFileSep5, "MnuMainFileSep5")
        '
        'MnuMainFileExit
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFileExit, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFileExit, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileExit, False)
        Me.MnuMainFileExit.Name = "MnuMainFileExit"
        resources.ApplyResources(Me.MnuMainFileExit, "MnuMainFileExit")
        '
        'MnuMainView
        '
        Me.MnuMainView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainViewSummaryPane, Me.TlbMainViewNavigationPane})
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainView, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainView, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainView, False)
        Me.MnuMainView.Name = "MnuMainView"
        resources.ApplyResources(Me.MnuMainView, "MnuMainView")
        '
        'TlbMainViewSummaryPane
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.TlbMainViewSummaryPane, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.TlbMainViewSummaryPane, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMainViewSummaryPane, True)
        Me.TlbMainViewSummaryPane.Name = "TlbMainViewSummaryPane"
        resources.ApplyResources(Me.TlbMainViewSummaryPane, "TlbMainViewSummaryPane")
        Me.TlbMainViewSummaryPane.SummarySettings = Nothing
        '
        'TlbMainViewNavigationPane
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.TlbMainViewNavigationPane, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.TlbMainViewNavigationPane, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMainViewNavigationPane, True)
        Me.TlbMainViewNavigationPane.Name = "TlbMainViewNavigationPane"
        Me.TlbMainViewNavigationPane.NavigationSettings = Nothing
        resources.ApplyResources(Me.TlbMainViewNavigationPane, "TlbMainViewNavigationPane")
        '
        'MnuMainDatabase
        '
        Me.MnuMainDatabase.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainDatabaseNewEntity, Me.MnuMainDatabaseImportEntities, Me.MnuMainDatabaseSep1, Me.MnuMainDatabaseManageTags, Me.ToolStripSeparator1, Me.MnuMainDatabaseSearch, Me.MnuMainDatabaseQuickSearch})
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDatabase, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDatabase, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDatabase, False)
        Me.MnuMainDatabase.Name = "MnuMainDatabase"
        resources.ApplyResources(Me.MnuMainDatabase, "MnuMainDatabase")
        '
        'MnuMainDatabaseNewEntity
        '
        resources.ApplyResources(Me.MnuMainDatabaseNewEntity, "MnuMainDatabaseNewEntity")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDatabaseNewEntity, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDatabaseNewEntity, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDatabaseNewEntity, True)
        Me.MnuMainDatabaseNewEntity.Name = "MnuMainDatabaseNewEntity"
        '
        'MnuMainDatabaseImportEntities
        '
        resources.ApplyResources(Me.MnuMainDatabaseImportEntities, "MnuMainDatabaseImportEntities")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDatabaseImportEntities, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDatabaseImportEntities, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDatabaseImportEntities, True)
        Me.MnuMainDatabaseImportEntities.Name = "MnuMainDatabaseImportEntities"
        '
        'MnuMainDatabaseSep1
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDatabaseSep1, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDatabaseSep1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDatabaseSep1, False)
        Me.MnuMainDatabaseSep1.Name = "MnuMainDatabaseSep1"
        resources.ApplyResources(Me.MnuMainDatabaseSep1, "MnuMainDatabaseSep1")
        '
        'MnuMainDatabaseManageTags
        '
        resources.ApplyResources(Me.MnuMainDatabaseManageTags, "MnuMainDatabaseManageTags")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDatabaseManageTags, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDatabaseManageTags, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDatabaseManageTags, True)
        Me.MnuMainDatabaseManageTags.Name = "MnuMainDatabaseManageTags"
        '
        'ToolStripSeparator1
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.ToolStripSeparator1, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.ToolStripSeparator1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.ToolStripSeparator1, False)
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'MnuMainDatabaseSearch
        '
        resources.ApplyResources(Me.MnuMainDatabaseSearch, "MnuMainDatabaseSearch")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDatabaseSearch, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDatabaseSearch, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDatabaseSearch, True)
        Me.MnuMainDatabaseSearch.Name = "MnuMainDatabaseSearch"
        '
        'MnuMainDatabaseQuickSearch
        '
        resources.ApplyResources(Me.MnuMainDatabaseQuickSearch, "MnuMainDatabaseQuickSearch")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDatabaseQuickSearch, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDatabaseQuickSearch, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDatabaseQuickSearch, True)
        Me.MnuMainDatabaseQuickSearch.Name = "MnuMainDatabaseQuickSearch"
        '
        'MnuMainFilter
        '
        Me.MnuMainFilter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainFilterOpenProperties, Me.MnuMainFilterColumns, Me.MnuMainFilterSep1, Me.MnuMainFilterRefresh, Me.MnuMainFilterSep2, Me.MnuMainFilterExport, Me.MnuMainFilterPrint, Me.MnuMainFilterClipboard, Me.MnuMainFilterSep3, Me.MnuMainFilterStartupFilters})
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFilter, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFilter, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFilter, False)
        Me.MnuMainFilter.Name = "MnuMainFilter"
        resources.ApplyResources(Me.MnuMainFilter, "MnuMainFilter")
        '
        'MnuMainFilterOpenProperties
        '
        resources.ApplyResources(Me.MnuMainFilterOpenProperties, "MnuMainFilterOpenProperties")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFilterOpenProperties, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFilterOpenProperties, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFilterOpenProperties, True)
        Me.MnuMainFilterOpenProperties.Name = "MnuMainFilterOpenProperties"
        '
        'MnuMainFilterColumns
        '
        resources.ApplyResources(Me.MnuMainFilterColumns, "MnuMainFilterColumns")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFilterColumns, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFilterColumns, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFilterColumns, True)
        Me.MnuMainFilterColumns.Name = "MnuMainFilterColumns"
        '
        'MnuMainFilterSep1
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFilterSep1, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFilterSep1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFilterSep1, False)
        Me.MnuMainFilterSep1.Name = "MnuMainFilterSep1"
        resources.ApplyResources(Me.MnuMainFilterSep1, "MnuMainFilterSep1")
        '
        'MnuMainFilterRefresh
        '
        resources.ApplyResources(Me.MnuMainFilterRefresh, "MnuMainFilterRefresh")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFilterRefresh, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFilterRefresh, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFilterRefresh, True)
        Me.MnuMainFilterRefresh.Name = "MnuMainFilterRefresh"
        '
        'MnuMainFilterSep2
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFilterSep2, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFilterSep2, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFilterSep2, False)
        Me.MnuMainFilterSep2.Name = "MnuMainFilterSep2"
        resources.ApplyResources(Me.MnuMainFilterSep2, "MnuMainFilterSep2")
        '
        'MnuMainFilterExport
        '
        resources.ApplyResources(Me.MnuMainFilterExport, "MnuMainFilterExport")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFilterExport, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFilterExport, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFilterExport, True)
        Me.MnuMainFilterExport.Name = "MnuMainFilterExport"
        '
        'MnuMainFilterPrint
        '
        resources.ApplyResources(Me.MnuMainFilterPrint, "MnuMainFilterPrint")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFilterPrint, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFilterPrint, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFilterPrint, True)
        Me.MnuMainFilterPrint.Name = "MnuMainFilterPrint"
        '
        'MnuMainFilterClipboard
        '
        resources.ApplyResources(Me.MnuMainFilterClipboard, "MnuMainFilterClipboard")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFilterClipboard, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFilterClipboard, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFilterClipboard, True)
        Me.MnuMainFilterClipboard.Name = "MnuMainFilterClipboard"
        '
        'MnuMainFilterSep3
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFilterSep3, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFilterSep3, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFilterSep3, False)
        Me.MnuMainFilterSep3.Name = "MnuMainFilterSep3"
        resources.ApplyResources(Me.MnuMainFilterSep3, "MnuMainFilterSep3")
        '
        'MnuMainFilterStartupFilters
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainFilterStartupFilters, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainFilterStartupFilters, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFilterStartupFilters, True)
        Me.MnuMainFilterStartupFilters.Name = "MnuMainFilterStartupFilters"
        resources.ApplyResources(Me.MnuMainFilterStartupFilters, "MnuMainFilterStartupFilters")
        '
        'MnuMainSelection
        '
        Me.MnuMainSelection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainSelectionSelectAll, Me.MnuMainSelectionReverseSelection, Me.MnuMainSelectionSep1, Me.MnuMainSelectionOpenProperties, Me.MnuMainSelectionDelete, Me.MnuMainSelectionSep2, Me.MnuMainSelectionExport, Me.MnuMainSelectionPrint, Me.MnuMainSelectionClipboard, Me.MnuMainSelectionSep3, Me.MnuMainSelectionAction})
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelection, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelection, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelection, False)
        Me.MnuMainSelection.Name = "MnuMainSelection"
        resources.ApplyResources(Me.MnuMainSelection, "MnuMainSelection")
        '
        'MnuMainSelectionSelectAll
        '
        resources.ApplyResources(Me.MnuMainSelectionSelectAll, "MnuMainSelectionSelectAll")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelectionSelectAll, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelectionSelectAll, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelectionSelectAll, True)
        Me.MnuMainSelectionSelectAll.Name = "MnuMainSelectionSelectAll"
        '
        'MnuMainSelectionReverseSelection
        '
        resources.ApplyResources(Me.MnuMainSelectionReverseSelection, "MnuMainSelectionReverseSelection")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelectionReverseSelection, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelectionReverseSelection, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelectionReverseSelection, True)
        Me.MnuMainSelectionReverseSelection.Name = "MnuMainSelectionReverseSelection"
        '
        'MnuMainSelectionSep1
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelectionSep1, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelectionSep1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelectionSep1, False)
        Me.MnuMainSelectionSep1.Name = "MnuMainSelectionSep1"
        resources.ApplyResources(Me.MnuMainSelectionSep1, "MnuMainSelectionSep1")
        '
        'MnuMainSelectionOpenProperties
        '
        resources.ApplyResources(Me.MnuMainSelectionOpenProperties, "MnuMainSelectionOpenProperties")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelectionOpenProperties, True)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelectionOpenProperties, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelectionOpenProperties, True)
        Me.MnuMainSelectionOpenProperties.Name = "MnuMainSelectionOpenProperties"
        '
        'MnuMainSelectionDelete
        '
        resources.ApplyResources(Me.MnuMainSelectionDelete, "MnuMainSelectionDelete")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelectionDelete, True)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelectionDelete, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelectionDelete, True)
        Me.MnuMainSelectionDelete.Name = "MnuMainSelectionDelete"
        '
        'MnuMainSelectionSep2
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelectionSep2, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelectionSep2, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelectionSep2, False)
        Me.MnuMainSelectionSep2.Name = "MnuMainSelectionSep2"
        resources.ApplyResources(Me.MnuMainSelectionSep2, "MnuMainSelectionSep2")
        '
        'MnuMainSelectionExport
        '
        resources.ApplyResources(Me.MnuMainSelectionExport, "MnuMainSelectionExport")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelectionExport, True)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelectionExport, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelectionExport, True)
        Me.MnuMainSelectionExport.Name = "MnuMainSelectionExport"
        '
        'MnuMainSelectionPrint
        '
        resources.ApplyResources(Me.MnuMainSelectionPrint, "MnuMainSelectionPrint")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelectionPrint, True)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelectionPrint, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelectionPrint, True)
        Me.MnuMainSelectionPrint.Name = "MnuMainSelectionPrint"
        '
        'MnuMainSelectionClipboard
        '
        resources.ApplyResources(Me.MnuMainSelectionClipboard, "MnuMainSelectionClipboard")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelectionClipboard, True)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelectionClipboard, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelectionClipboard, True)
        Me.MnuMainSelectionClipboard.Name = "MnuMainSelectionClipboard"
        '
        'MnuMainSelectionSep3
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelectionSep3, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelectionSep3, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelectionSep3, False)
        Me.MnuMainSelectionSep3.Name = "MnuMainSelectionSep3"
        resources.ApplyResources(Me.MnuMainSelectionSep3, "MnuMainSelectionSep3")
        '
        'MnuMainSelectionAction
        '
        resources.ApplyResources(Me.MnuMainSelectionAction, "MnuMainSelectionAction")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainSelectionAction, True)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainSelectionAction, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainSelectionAction, True)
        Me.MnuMainSelectionAction.Name = "MnuMainSelectionAction"
        '
        'MnuMainTools
        '
        Me.MnuMainTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainToolsAppSettings, Me.TlbMainToolsDatabaseSettings, Me.TlbMainToolsSep1, Me.TlbMainToolsCreateShortcut})
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainTools, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainTools, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainTools, False)
        Me.MnuMainTools.Name = "MnuMainTools"
        resources.ApplyResources(Me.MnuMainTools, "MnuMainTools")
        '
        'TlbMainToolsAppSettings
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.TlbMainToolsAppSettings, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.TlbMainToolsAppSettings, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMainToolsAppSettings, False)
        Me.TlbMainToolsAppSettings.Name = "TlbMainToolsAppSettings"
        resources.ApplyResources(Me.TlbMainToolsAppSettings, "TlbMainToolsAppSettings")
        '
        'TlbMainToolsDatabaseSettings
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.TlbMainToolsDatabaseSettings, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.TlbMainToolsDatabaseSettings, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMainToolsDatabaseSettings, True)
        Me.TlbMainToolsDatabaseSettings.Name = "TlbMainToolsDatabaseSettings"
        resources.ApplyResources(Me.TlbMainToolsDatabaseSettings, "TlbMainToolsDatabaseSettings")
        '
        'TlbMainToolsSep1
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.TlbMainToolsSep1, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.TlbMainToolsSep1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMainToolsSep1, False)
        Me.TlbMainToolsSep1.Name = "TlbMainToolsSep1"
        resources.ApplyResources(Me.TlbMainToolsSep1, "TlbMainToolsSep1")
        '
        'TlbMainToolsCreateShortcut
        '
        resources.ApplyResources(Me.TlbMainToolsCreateShortcut, "TlbMainToolsCreateShortcut")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.TlbMainToolsCreateShortcut, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.TlbMainToolsCreateShortcut, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMainToolsCreateShortcut, True)
        Me.TlbMainToolsCreateShortcut.Name = "TlbMainToolsCreateShortcut"
        '
        'MnuMainEntityLists
        '
        Me.MnuMainEntityLists.DocumentPanelManager = Nothing
        resources.ApplyResources(Me.MnuMainEntityLists, "MnuMainEntityLists")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainEntityLists, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainEntityLists, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainEntityLists, False)
        Me.MnuMainEntityLists.Name = "MnuMainEntityLists"
        '
        'MnuMainHelp
        '
        Me.MnuMainHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainHelpGoToDoc, Me.MnuMainHelpSep1, Me.MnuMainHelpVisitWebsite, Me.MnuMainHelpVisitSupport, Me.MnuMainHelpSep2, Me.MnuMainHelpOpenAppDir, Me.MnuMainHelpOpenDataDir, Me.MnuMainHelpOpenAddressbookDir, Me.MnuMainHelpSep5, Me.MnuMainHelpSendFeedback, Me.MnuMainHelpDonate, Me.MnuMainHelpSep4, Me.MnuMainHelpAutoUpdate, Me.MnuMainHelpSep6, Me.MnuMainHelpAbout})
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelp, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelp, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelp, False)
        Me.MnuMainHelp.Name = "MnuMainHelp"
        resources.ApplyResources(Me.MnuMainHelp, "MnuMainHelp")
        '
        'MnuMainHelpGoToDoc
        '
        resources.ApplyResources(Me.MnuMainHelpGoToDoc, "MnuMainHelpGoToDoc")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpGoToDoc, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpGoToDoc, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpGoToDoc, False)
        Me.MnuMainHelpGoToDoc.Name = "MnuMainHelpGoToDoc"
        '
        'MnuMainHelpSep1
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpSep1, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpSep1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSep1, False)
        Me.MnuMainHelpSep1.Name = "MnuMainHelpSep1"
        resources.ApplyResources(Me.MnuMainHelpSep1, "MnuMainHelpSep1")
        '
        'MnuMainHelpVisitWebsite
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpVisitWebsite, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpVisitWebsite, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpVisitWebsite, False)
        Me.MnuMainHelpVisitWebsite.Name = "MnuMainHelpVisitWebsite"
        resources.ApplyResources(Me.MnuMainHelpVisitWebsite, "MnuMainHelpVisitWebsite")
        '
        'MnuMainHelpVisitSupport
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpVisitSupport, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpVisitSupport, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpVisitSupport, False)
        Me.MnuMainHelpVisitSupport.Name = "MnuMainHelpVisitSupport"
        resources.ApplyResources(Me.MnuMainHelpVisitSupport, "MnuMainHelpVisitSupport")
        '
        'MnuMainHelpSep2
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpSep2, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpSep2, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSep2, False)
        Me.MnuMainHelpSep2.Name = "MnuMainHelpSep2"
        resources.ApplyResources(Me.MnuMainHelpSep2, "MnuMainHelpSep2")
        '
        'MnuMainHelpOpenAppDir
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpOpenAppDir, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpOpenAppDir, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpOpenAppDir, False)
        Me.MnuMainHelpOpenAppDir.Name = "MnuMainHelpOpenAppDir"
        resources.ApplyResources(Me.MnuMainHelpOpenAppDir, "MnuMainHelpOpenAppDir")
        '
        'MnuMainHelpOpenDataDir
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpOpenDataDir, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpOpenDataDir, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpOpenDataDir, False)
        Me.MnuMainHelpOpenDataDir.Name = "MnuMainHelpOpenDataDir"
        resources.ApplyResources(Me.MnuMainHelpOpenDataDir, "MnuMainHelpOpenDataDir")
        '
        'MnuMainHelpOpenAddressbookDir
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpOpenAddressbookDir, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpOpenAddressbookDir, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpOpenAddressbookDir, True)
        Me.MnuMainHelpOpenAddressbookDir.Name = "MnuMainHelpOpenAddressbookDir"
        resources.ApplyResources(Me.MnuMainHelpOpenAddressbookDir, "MnuMainHelpOpenAddressbookDir")
        '
        'MnuMainHelpSep5
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpSep5, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpSep5, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSep5, False)
        Me.MnuMainHelpSep5.Name = "MnuMainHelpSep5"
        resources.ApplyResources(Me.MnuMainHelpSep5, "MnuMainHelpSep5")
        '
        'MnuMainHelpSendFeedback
        '
        resources.ApplyResources(Me.MnuMainHelpSendFeedback, "MnuMainHelpSendFeedback")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpSendFeedback, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpSendFeedback, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSendFeedback, False)
        Me.MnuMainHelpSendFeedback.Name = "MnuMainHelpSendFeedback"
        '
        'MnuMainHelpDonate
        '
        resources.ApplyResources(Me.MnuMainHelpDonate, "MnuMainHelpDonate")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpDonate, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpDonate, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpDonate, False)
        Me.MnuMainHelpDonate.Name = "MnuMainHelpDonate"
        '
        'MnuMainHelpSep4
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpSep4, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpSep4, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSep4, False)
        Me.MnuMainHelpSep4.Name = "MnuMainHelpSep4"
        resources.ApplyResources(Me.MnuMainHelpSep4, "MnuMainHelpSep4")
        '
        'MnuMainHelpAutoUpdate
        '
        resources.ApplyResources(Me.MnuMainHelpAutoUpdate, "MnuMainHelpAutoUpdate")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpAutoUpdate, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpAutoUpdate, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpAutoUpdate, False)
        Me.MnuMainHelpAutoUpdate.Name = "MnuMainHelpAutoUpdate"
        '
        'MnuMainHelpSep6
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpSep6, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpSep6, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSep6, False)
        Me.MnuMainHelpSep6.Name = "MnuMainHelpSep6"
        resources.ApplyResources(Me.MnuMainHelpSep6, "MnuMainHelpSep6")
        '
        'MnuMainHelpAbout
        '
        resources.ApplyResources(Me.MnuMainHelpAbout, "MnuMainHelpAbout")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainHelpAbout, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainHelpAbout, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpAbout, False)
        Me.MnuMainHelpAbout.Name = "MnuMainHelpAbout"
        '
        'MnuMainDebug
        '
        Me.MnuMainDebug.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.MnuMainDebug.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainDebugOpenDebugPanel, Me.MnuMainDebugSep1, Me.MnuMainDebugShowCommandlineParams, Me.MnuMainDebugShowPid, Me.MnuMainDebugSep2, Me.MnuMainDebugForceFirstStart, Me.MnuMainDebugForceUpdated, Me.MnuMainDebugSep4, Me.MnuMainDebugForceResetLicense, Me.MnuMainDebugSep3, Me.MnuMainDebugGC, Me.MnuMainDebugEx, Me.MnuMainDebugErrReport, Me.MnuMainDebugSep5, Me.MnuMainShowAutoUpdateForm, Me.MnuMainShowMigrationForm})
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebug, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebug, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebug, False)
        Me.MnuMainDebug.Name = "MnuMainDebug"
        resources.ApplyResources(Me.MnuMainDebug, "MnuMainDebug")
        '
        'MnuMainDebugOpenDebugPanel
        '
        resources.ApplyResources(Me.MnuMainDebugOpenDebugPanel, "MnuMainDebugOpenDebugPanel")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugOpenDebugPanel, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugOpenDebugPanel, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugOpenDebugPanel, True)
        Me.MnuMainDebugOpenDebugPanel.Name = "MnuMainDebugOpenDebugPanel"
        '
        'MnuMainDebugSep1
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugSep1, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugSep1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugSep1, False)
        Me.MnuMainDebugSep1.Name = "MnuMainDebugSep1"
        resources.ApplyResources(Me.MnuMainDebugSep1, "MnuMainDebugSep1")
        '
        'MnuMainDebugShowCommandlineParams
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugShowCommandlineParams, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugShowCommandlineParams, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugShowCommandlineParams, False)
        Me.MnuMainDebugShowCommandlineParams.Name = "MnuMainDebugShowCommandlineParams"
        resources.ApplyResources(Me.MnuMainDebugShowCommandlineParams, "MnuMainDebugShowCommandlineParams")
        '
        'MnuMainDebugShowPid
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugShowPid, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugShowPid, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugShowPid, False)
        Me.MnuMainDebugShowPid.Name = "MnuMainDebugShowPid"
        resources.ApplyResources(Me.MnuMainDebugShowPid, "MnuMainDebugShowPid")
        '
        'MnuMainDebugSep2
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugSep2, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugSep2, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugSep2, False)
        Me.MnuMainDebugSep2.Name = "MnuMainDebugSep2"
        resources.ApplyResources(Me.MnuMainDebugSep2, "MnuMainDebugSep2")
        '
        'MnuMainDebugForceFirstStart
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugForceFirstStart, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugForceFirstStart, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugForceFirstStart, False)
        Me.MnuMainDebugForceFirstStart.Name = "MnuMainDebugForceFirstStart"
        resources.ApplyResources(Me.MnuMainDebugForceFirstStart, "MnuMainDebugForceFirstStart")
        '
        'MnuMainDebugForceUpdated
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugForceUpdated, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugForceUpdated, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugForceUpdated, False)
        Me.MnuMainDebugForceUpdated.Name = "MnuMainDebugForceUpdated"
        resources.ApplyResources(Me.MnuMainDebugForceUpdated, "MnuMainDebugForceUpdated")
        '
        'MnuMainDebugSep4
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugSep4, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugSep4, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugSep4, False)
        Me.MnuMainDebugSep4.Name = "MnuMainDebugSep4"
        resources.ApplyResources(Me.MnuMainDebugSep4, "MnuMainDebugSep4")
        '
        'MnuMainDebugForceResetLicense
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugForceResetLicense, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugForceResetLicense, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugForceResetLicense, False)
        Me.MnuMainDebugForceResetLicense.Name = "MnuMainDebugForceResetLicense"
        resources.ApplyResources(Me.MnuMainDebugForceResetLicense, "MnuMainDebugForceResetLicense")
        '
        'MnuMainDebugSep3
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugSep3, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugSep3, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugSep3, False)
        Me.MnuMainDebugSep3.Name = "MnuMainDebugSep3"
        resources.ApplyResources(Me.MnuMainDebugSep3, "MnuMainDebugSep3")
        '
        'MnuMainDebugGC
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugGC, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugGC, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugGC, False)
        Me.MnuMainDebugGC.Name = "MnuMainDebugGC"
        resources.ApplyResources(Me.MnuMainDebugGC, "MnuMainDebugGC")
        '
        'MnuMainDebugEx
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugEx, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugEx, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugEx, False)
        Me.MnuMainDebugEx.Name = "MnuMainDebugEx"
        resources.ApplyResources(Me.MnuMainDebugEx, "MnuMainDebugEx")
        '
        'MnuMainDebugErrReport
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugErrReport, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugErrReport, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugErrReport, False)
        Me.MnuMainDebugErrReport.Name = "MnuMainDebugErrReport"
        resources.ApplyResources(Me.MnuMainDebugErrReport, "MnuMainDebugErrReport")
        '
        'MnuMainDebugSep5
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainDebugSep5, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainDebugSep5, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugSep5, False)
        Me.MnuMainDebugSep5.Name = "MnuMainDebugSep5"
        resources.ApplyResources(Me.MnuMainDebugSep5, "MnuMainDebugSep5")
        '
        'MnuMainShowAutoUpdateForm
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainShowAutoUpdateForm, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainShowAutoUpdateForm, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainShowAutoUpdateForm, False)
        Me.MnuMainShowAutoUpdateForm.Name = "MnuMainShowAutoUpdateForm"
        resources.ApplyResources(Me.MnuMainShowAutoUpdateForm, "MnuMainShowAutoUpdateForm")
        '
        'MnuMainShowMigrationForm
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.MnuMainShowMigrationForm, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.MnuMainShowMigrationForm, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainShowMigrationForm, False)
        Me.MnuMainShowMigrationForm.Name = "MnuMainShowMigrationForm"
        resources.ApplyResources(Me.MnuMainShowMigrationForm, "MnuMainShowMigrationForm")
        '
        'DocMain
        '
        Me.DocMain.AllowEndUserDocking = False
        Me.DocMain.AllowEndUserNestedDocking = False
        resources.ApplyResources(Me.DocMain, "DocMain")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.DocMain, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.DocMain, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.DocMain, False)
        Me.DocMain.Name = "DocMain"
        Me.DocMain.ShowDocumentIcon = True
        Me.DocMain.Theme = Me.DocMainVS2005Theme
        '
        'DocMainVS2005Theme
        '
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.DocMainVS2005Theme, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.DocMainVS2005Theme, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.DocMainVS2005Theme, False)
        '
        'CntRequiresConditions
        '
        Me.CntRequiresConditions.ActiveDocumentHasSelection = False
        Me.CntRequiresConditions.ActiveDocumentIsEntity = False
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.CntRequiresConditions, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.CntRequiresConditions, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.CntRequiresConditions, False)
        Me.CntRequiresConditions.ManifestIsOpen = False
        '
        'TlcMain
        '
        resources.ApplyResources(Me.TlcMain, "TlcMain")
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me.TlcMain, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me.TlcMain, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlcMain, False)
        Me.TlcMain.Name = "TlcMain"
        Me.TlcMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TlcMain.RowMargin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        '
        'FrmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DocMain)
        Me.Controls.Add(Me.TlcMain)
        Me.Controls.Add(Me.StaMain)
        Me.Controls.Add(Me.MnuMain)
        Me.CntRequiresConditions.SetIsActiveDocumentWithSelectionRequired(Me, False)
        Me.CntRequiresConditions.SetIsEntityActiveDocumentRequired(Me, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me, False)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MnuMain
        Me.Name = "FrmMain"
        Me.StaMain.ResumeLayout(False)
        Me.StaMain.PerformLayout()
        Me.MnuMain.ResumeLayout(False)
        Me.MnuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
