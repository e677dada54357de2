<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.    
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.ImgTree = New System.Windows.Forms.ImageList(Me.components)
        Me.MnuMain = New System.Windows.Forms.MenuStrip()
        Me.MnuMainFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainFileSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlbMainToolsAppSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpGoToDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainHelpVisitWebsite = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpVisitSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainHelpOpenAppDir = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpOpenDataDir = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpOpenAddressbookDir = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainHelpSendFeedback = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpDonate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainHelpAutoUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainHelpSep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebug = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugShowCommandlineParams = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugShowPid = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainDebugForceResetLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainDebugGC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugEx = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugErrReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainDebugSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMainShowAutoUpdateForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMainShowMigrationForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpcMain = New System.Windows.Forms.SplitContainer()
        Me.CntProperties = New LanviRio.UI.Editor.CntDynamicEditor()
        Me.TlbProperties = New System.Windows.Forms.ToolStrip()
        Me.TxtHeaderThirdLevel = New System.Windows.Forms.Label()
        Me.PanSecondLevel = New System.Windows.Forms.Panel()
        Me.CntMainFormToolbarItems = New LanviRio.UI.Editor.CntMainFormToolbarItems()
        Me.CntSummaryTree = New LanviRio.UI.Editor.CntSummaryTree()
        Me.CntActionsTree = New LanviRio.UI.Editor.CntActionsTree()
        Me.CntEnumsTree = New LanviRio.UI.Editor.CntEnumsTree()
        Me.CntFieldsTree = New LanviRio.UI.Editor.CntFieldsTree()
        Me.TxtHeaderSecondLevel = New System.Windows.Forms.Label()
        Me.PanFirstLevel = New System.Windows.Forms.Panel()
        Me.TreGeneral = New LanviRio.UI.Editor.NativeTreeView()
        Me.ImgTreeScaled = New System.Windows.Forms.ImageList(Me.components)
        Me.TlbManifest = New System.Windows.Forms.ToolStrip()
        Me.TlbManifestValidate = New System.Windows.Forms.ToolStripButton()
        Me.TxtHeaderFirstLevel = New System.Windows.Forms.Label()
        Me.CntValidationResultList = New LanviRio.UI.Components.ValidationResultList()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.StaMain = New System.Windows.Forms.StatusStrip()
        Me.StaMainSpring = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainFontPercentage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainAppVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaMainIsDirty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CntWelcome = New LanviRio.UI.Editor.CntWelcome()
        Me.CntRequiresConditions = New LanviRio.UI.Editor.Controls.ConditionalEnableExtender(Me.components)
        Me.TlbMain = New System.Windows.Forms.ToolStrip()
        Me.TlbMainSaveAndClose = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSave = New System.Windows.Forms.ToolStripButton()
        Me.TlbMainSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TlbMainRefresh = New System.Windows.Forms.ToolStripButton()
        Me.MnuMain.SuspendLayout()
        CType(Me.SpcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SpcMain.Panel1.SuspendLayout()
        Me.SpcMain.Panel2.SuspendLayout()
        Me.SpcMain.SuspendLayout()
        Me.PanSecondLevel.SuspendLayout()
        Me.PanFirstLevel.SuspendLayout()
        Me.TlbManifest.SuspendLayout()
        Me.StaMain.SuspendLayout()
        Me.TlbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImgTree
        '
        Me.ImgTree.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgTree.ImageStream = CType(resources.GetObject("ImgTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.CntRequiresConditions.SetIsExcluded(Me.ImgTree, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.ImgTree, False)
        Me.ImgTree.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTree.Images.SetKeyName(0, "books_infront.png")
        Me.ImgTree.Images.SetKeyName(1, "text_large_cap.png")
        Me.ImgTree.Images.SetKeyName(2, "book_addresses.png")
        Me.ImgTree.Images.SetKeyName(3, "book.png")
        Me.ImgTree.Images.SetKeyName(4, "database_blue.png")
        Me.ImgTree.Images.SetKeyName(5, "buttons.png")
        Me.ImgTree.Images.SetKeyName(6, "lightning.png")
        Me.ImgTree.Images.SetKeyName(7, "column_single.png")
        Me.ImgTree.Images.SetKeyName(8, "tab_content.png")
        Me.ImgTree.Images.SetKeyName(9, "application_cascade_16x16.png")
        '
        'MnuMain
        '
        Me.MnuMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMain, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMain, False)
        Me.MnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainFile, Me.MnuMainTools, Me.MnuMainHelp, Me.MnuMainDebug})
        resources.ApplyResources(Me.MnuMain, "MnuMain")
        Me.MnuMain.Name = "MnuMain"
        '
        'MnuMainFile
        '
        Me.MnuMainFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainFileNew, Me.MnuMainFileSep3, Me.MnuMainFileOpen, Me.MnuMainFileClose, Me.MnuMainFileSep2, Me.MnuMainFileExit})
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainFile, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFile, False)
        Me.MnuMainFile.Name = "MnuMainFile"
        resources.ApplyResources(Me.MnuMainFile, "MnuMainFile")
        '
        'MnuMainFileNew
        '
        resources.ApplyResources(Me.MnuMainFileNew, "MnuMainFileNew")
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainFileNew, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileNew, False)
        Me.MnuMainFileNew.Name = "MnuMainFileNew"
        '
        'MnuMainFileSep3
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainFileSep3, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileSep3, False)
        Me.MnuMainFileSep3.Name = "MnuMainFileSep3"
        resources.ApplyResources(Me.MnuMainFileSep3, "MnuMainFileSep3")
        '
        'MnuMainFileOpen
        '
        resources.ApplyResources(Me.MnuMainFileOpen, "MnuMainFileOpen")
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainFileOpen, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileOpen, False)
        Me.MnuMainFileOpen.Name = "MnuMainFileOpen"
        '
        'MnuMainFileClose
        '
        resources.ApplyResources(Me.MnuMainFileClose, "MnuMainFileClose")
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainFileClose, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileClose, True)
        Me.MnuMainFileClose.Name = "MnuMainFileClose"
        '
        'MnuMainFileSep2
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainFileSep2, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileSep2, False)
        Me.MnuMainFileSep2.Name = "MnuMainFileSep2"
        resources.ApplyResources(Me.MnuMainFileSep2, "MnuMainFileSep2")
        '
        'MnuMainFileExit
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainFileExit, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainFileExit, False)
        Me.MnuMainFileExit.Name = "MnuMainFileExit"
        resources.ApplyResources(Me.MnuMainFileExit, "MnuMainFileExit")
        '
        'MnuMainTools
        '
        Me.MnuMainTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainToolsAppSettings})
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainTools, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainTools, False)
        Me.MnuMainTools.Name = "MnuMainTools"
        resources.ApplyResources(Me.MnuMainTools, "MnuMainTools")
        '
        'TlbMainToolsAppSettings
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.TlbMainToolsAppSettings, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMainToolsAppSettings, False)
        Me.TlbMainToolsAppSettings.Name = "TlbMainToolsAppSettings"
        resources.ApplyResources(Me.TlbMainToolsAppSettings, "TlbMainToolsAppSettings")
        '
        'MnuMainHelp
        '
        Me.MnuMainHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainHelpGoToDoc, Me.MnuMainHelpSep1, Me.MnuMainHelpVisitWebsite, Me.MnuMainHelpVisitSupport, Me.MnuMainHelpSep2, Me.MnuMainHelpOpenAppDir, Me.MnuMainHelpOpenDataDir, Me.MnuMainHelpOpenAddressbookDir, Me.MnuMainHelpSep4, Me.MnuMainHelpSendFeedback, Me.MnuMainHelpDonate, Me.MnuMainHelpSep5, Me.MnuMainHelpAutoUpdate, Me.MnuMainHelpSep6, Me.MnuMainHelpAbout})
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelp, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelp, False)
        Me.MnuMainHelp.Name = "MnuMainHelp"
        resources.ApplyResources(Me.MnuMainHelp, "MnuMainHelp")
        '
        'MnuMainHelpGoToDoc
        '
        resources.ApplyResources(Me.MnuMainHelpGoToDoc, "MnuMainHelpGoToDoc")
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpGoToDoc, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpGoToDoc, False)
        Me.MnuMainHelpGoToDoc.Name = "MnuMainHelpGoToDoc"
        '
        'MnuMainHelpSep1
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpSep1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSep1, False)
        Me.MnuMainHelpSep1.Name = "MnuMainHelpSep1"
        resources.ApplyResources(Me.MnuMainHelpSep1, "MnuMainHelpSep1")
        '
        'MnuMainHelpVisitWebsite
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpVisitWebsite, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpVisitWebsite, False)
        Me.MnuMainHelpVisitWebsite.Name = "MnuMainHelpVisitWebsite"
        resources.ApplyResources(Me.MnuMainHelpVisitWebsite, "MnuMainHelpVisitWebsite")
        '
        'MnuMainHelpVisitSupport
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpVisitSupport, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpVisitSupport, False)
        Me.MnuMainHelpVisitSupport.Name = "MnuMainHelpVisitSupport"
        resources.ApplyResources(Me.MnuMainHelpVisitSupport, "MnuMainHelpVisitSupport")
        '
        'MnuMainHelpSep2
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpSep2, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSep2, False)
        Me.MnuMainHelpSep2.Name = "MnuMainHelpSep2"
        resources.ApplyResources(Me.MnuMainHelpSep2, "MnuMainHelpSep2")
        '
        'MnuMainHelpOpenAppDir
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpOpenAppDir, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpOpenAppDir, False)
        Me.MnuMainHelpOpenAppDir.Name = "MnuMainHelpOpenAppDir"
        resources.ApplyResources(Me.MnuMainHelpOpenAppDir, "MnuMainHelpOpenAppDir")
        '
        'MnuMainHelpOpenDataDir
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpOpenDataDir, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpOpenDataDir, False)
        Me.MnuMainHelpOpenDataDir.Name = "MnuMainHelpOpenDataDir"
        resources.ApplyResources(Me.MnuMainHelpOpenDataDir, "MnuMainHelpOpenDataDir")
        '
        'MnuMainHelpOpenAddressbookDir
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpOpenAddressbookDir, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpOpenAddressbookDir, True)
        Me.MnuMainHelpOpenAddressbookDir.Name = "MnuMainHelpOpenAddressbookDir"
        resources.ApplyResources(Me.MnuMainHelpOpenAddressbookDir, "MnuMainHelpOpenAddressbookDir")
        '
        'MnuMainHelpSep4
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpSep4, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSep4, False)
        Me.MnuMainHelpSep4.Name = "MnuMainHelpSep4"
        resources.ApplyResources(Me.MnuMainHelpSep4, "MnuMainHelpSep4")
        '
        'MnuMainHelpSendFeedback
        '
        resources.ApplyResources(Me.MnuMainHelpSendFeedback, "MnuMainHelpSendFeedback")
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpSendFeedback, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSendFeedback, False)
        Me.MnuMainHelpSendFeedback.Name = "MnuMainHelpSendFeedback"
        '
        'MnuMainHelpDonate
        '
        resources.ApplyResources(Me.MnuMainHelpDonate, "MnuMainHelpDonate")
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpDonate, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpDonate, False)
        Me.MnuMainHelpDonate.Name = "MnuMainHelpDonate"
        '
        'MnuMainHelpSep5
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpSep5, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSep5, False)
        Me.MnuMainHelpSep5.Name = "MnuMainHelpSep5"
        resources.ApplyResources(Me.MnuMainHelpSep5, "MnuMainHelpSep5")
        '
        'MnuMainHelpAutoUpdate
        '
        resources.ApplyResources(Me.MnuMainHelpAutoUpdate, "MnuMainHelpAutoUpdate")
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpAutoUpdate, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpAutoUpdate, False)
        Me.MnuMainHelpAutoUpdate.Name = "MnuMainHelpAutoUpdate"
        '
        'MnuMainHelpSep6
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpSep6, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpSep6, False)
        Me.MnuMainHelpSep6.Name = "MnuMainHelpSep6"
        resources.ApplyResources(Me.MnuMainHelpSep6, "MnuMainHelpSep6")
        '
        'MnuMainHelpAbout
        '
        resources.ApplyResources(Me.MnuMainHelpAbout, "MnuMainHelpAbout")
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainHelpAbout, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainHelpAbout, False)
        Me.MnuMainHelpAbout.Name = "MnuMainHelpAbout"
        '
        'MnuMainDebug
        '
        Me.MnuMainDebug.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.MnuMainDebug.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMainDebugShowCommandlineParams, Me.MnuMainDebugShowPid, Me.MnuMainDebugSep2, Me.MnuMainDebugForceResetLicense, Me.MnuMainDebugSep3, Me.MnuMainDebugGC, Me.MnuMainDebugEx, Me.MnuMainDebugErrReport, Me.MnuMainDebugSep5, Me.MnuMainShowAutoUpdateForm, Me.MnuMainShowMigrationForm})
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainDebug, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebug, False)
        Me.MnuMainDebug.Name = "MnuMainDebug"
        resources.ApplyResources(Me.MnuMainDebug, "MnuMainDebug")
        '
        'MnuMainDebugShowCommandlineParams
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainDebugShowCommandlineParams, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugShowCommandlineParams, False)
        Me.MnuMainDebugShowCommandlineParams.Name = "MnuMainDebugShowCommandlineParams"
        resources.ApplyResources(Me.MnuMainDebugShowCommandlineParams, "MnuMainDebugShowCommandlineParams")
        '
        'MnuMainDebugShowPid
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainDebugShowPid, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugShowPid, False)
        Me.MnuMainDebugShowPid.Name = "MnuMainDebugShowPid"
        resources.ApplyResources(Me.MnuMainDebugShowPid, "MnuMainDebugShowPid")
        '
        'MnuMainDebugSep2
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainDebugSep2, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugSep2, False)
        Me.MnuMainDebugSep2.Name = "MnuMainDebugSep2"
        resources.ApplyResources(Me.MnuMainDebugSep2, "MnuMainDebugSep2")
        '
        'MnuMainDebugForceResetLicense
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainDebugForceResetLicense, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugForceResetLicense, False)
        Me.MnuMainDebugForceResetLicense.Name = "MnuMainDebugForceResetLicense"
        resources.ApplyResources(Me.MnuMainDebugForceResetLicense, "MnuMainDebugForceResetLicense")
        '
        'MnuMainDebugSep3
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainDebugSep3, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugSep3, False)
        Me.MnuMainDebugSep3.Name = "MnuMainDebugSep3"
        resources.ApplyResources(Me.MnuMainDebugSep3, "MnuMainDebugSep3")
        '
        'MnuMainDebugGC
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainDebugGC, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugGC, False)
        Me.MnuMainDebugGC.Name = "MnuMainDebugGC"
        resources.ApplyResources(Me.MnuMainDebugGC, "MnuMainDebugGC")
        '
        'MnuMainDebugEx
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainDebugEx, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugEx, False)
        Me.MnuMainDebugEx.Name = "MnuMainDebugEx"
        resources.ApplyResources(Me.MnuMainDebugEx, "MnuMainDebugEx")
        '
        'MnuMainDebugErrReport
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainDebugErrReport, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugErrReport, False)
        Me.MnuMainDebugErrReport.Name = "MnuMainDebugErrReport"
        resources.ApplyResources(Me.MnuMainDebugErrReport, "MnuMainDebugErrReport")
        '
        'MnuMainDebugSep5
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainDebugSep5, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainDebugSep5, False)
        Me.MnuMainDebugSep5.Name = "MnuMainDebugSep5"
        resources.ApplyResources(Me.MnuMainDebugSep5, "MnuMainDebugSep5")
        '
        'MnuMainShowAutoUpdateForm
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainShowAutoUpdateForm, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainShowAutoUpdateForm, False)
        Me.MnuMainShowAutoUpdateForm.Name = "MnuMainShowAutoUpdateForm"
        resources.ApplyResources(Me.MnuMainShowAutoUpdateForm, "MnuMainShowAutoUpdateForm")
        '
        'MnuMainShowMigrationForm
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.MnuMainShowMigrationForm, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.MnuMainShowMigrationForm, False)
        Me.MnuMainShowMigrationForm.Name = "MnuMainShowMigrationForm"
        resources.ApplyResources(Me.MnuMainShowMigrationForm, "MnuMainShowMigrationForm")
        '
        'SpcMain
        '
        resources.ApplyResources(Me.SpcMain, "SpcMain")
        Me.CntRequiresConditions.SetIsExcluded(Me.SpcMain, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.SpcMain, False)
        Me.SpcMain.Name = "SpcMain"
        '
        'SpcMain.Panel1
        '
        Me.SpcMain.Panel1.Controls.Add(Me.CntProperties)
        Me.SpcMain.Panel1.Controls.Add(Me.TlbProperties)
        Me.SpcMain.Panel1.Controls.Add(Me.TxtHeaderThirdLevel)
        Me.SpcMain.Panel1.Controls.Add(Me.PanSecondLevel)
        Me.SpcMain.Panel1.Controls.Add(Me.PanFirstLevel)
        Me.CntRequiresConditions.SetIsExcluded(Me.SpcMain.Panel1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.SpcMain.Panel1, False)
        '
        'SpcMain.Panel2
        '
        Me.SpcMain.Panel2.Controls.Add(Me.CntValidationResultList)
        Me.CntRequiresConditions.SetIsExcluded(Me.SpcMain.Panel2, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.SpcMain.Panel2, False)
        '
        'CntProperties
        '
        resources.ApplyResources(Me.CntProperties, "CntProperties")
        Me.CntProperties.EditObject = Nothing
        Me.CntRequiresConditions.SetIsExcluded(Me.CntProperties, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.CntProperties, True)
        Me.CntProperties.ManifestEditor = Nothing
        Me.CntProperties.Name = "CntProperties"
        '
        'TlbProperties
        '
        Me.TlbProperties.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CntRequiresConditions.SetIsExcluded(Me.TlbProperties, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbProperties, True)
        resources.ApplyResources(Me.TlbProperties, "TlbProperties")
        Me.TlbProperties.Name = "TlbProperties"
        '
        'TxtHeaderThirdLevel
        '
        Me.TxtHeaderThirdLevel.BackColor = System.Drawing.SystemColors.Info
        resources.ApplyResources(Me.TxtHeaderThirdLevel, "TxtHeaderThirdLevel")
        Me.CntRequiresConditions.SetIsExcluded(Me.TxtHeaderThirdLevel, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TxtHeaderThirdLevel, True)
        Me.TxtHeaderThirdLevel.Name = "TxtHeaderThirdLevel"
        '
        'PanSecondLevel
        '
        Me.PanSecondLevel.Controls.Add(Me.CntMainFormToolbarItems)
        Me.PanSecondLevel.Controls.Add(Me.CntSummaryTree)
        Me.PanSecondLevel.Controls.Add(Me.CntActionsTree)
        Me.PanSecondLevel.Controls.Add(Me.CntEnumsTree)
        Me.PanSecondLevel.Controls.Add(Me.CntFieldsTree)
        Me.PanSecondLevel.Controls.Add(Me.TxtHeaderSecondLevel)
        resources.ApplyResources(Me.PanSecondLevel, "PanSecondLevel")
        Me.CntRequiresConditions.SetIsExcluded(Me.PanSecondLevel, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.PanSecondLevel, True)
        Me.PanSecondLevel.Name = "PanSecondLevel"
        '
        'CntMainFormToolbarItems
        '
        resources.ApplyResources(Me.CntMainFormToolbarItems, "CntMainFormToolbarItems")
        Me.CntMainFormToolbarItems.DynamicEditor = Nothing
        Me.CntRequiresConditions.SetIsExcluded(Me.CntMainFormToolbarItems, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.CntMainFormToolbarItems, False)
        Me.CntMainFormToolbarItems.ManifestMutable = Nothing
        Me.CntMainFormToolbarItems.Name = "CntMainFormToolbarItems"
        '
        'CntSummaryTree
        '
        resources.ApplyResources(Me.CntSummaryTree, "CntSummaryTree")
        Me.CntSummaryTree.DynamicEditor = Nothing
        Me.CntRequiresConditions.SetIsExcluded(Me.CntSummaryTree, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.CntSummaryTree, False)
        Me.CntSummaryTree.ManifestMutable = Nothing
        Me.CntSummaryTree.Name = "CntSummaryTree"
        '
        'CntActionsTree
        '
        resources.ApplyResources(Me.CntActionsTree, "CntActionsTree")
        Me.CntActionsTree.DynamicEditor = Nothing
        Me.CntRequiresConditions.SetIsExcluded(Me.CntActionsTree, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.CntActionsTree, True)
        Me.CntActionsTree.ManifestMutable = Nothing
        Me.CntActionsTree.Name = "CntActionsTree"
        '
        'CntEnumsTree
        '
        resources.ApplyResources(Me.CntEnumsTree, "CntEnumsTree")
        Me.CntEnumsTree.DynamicEditor = Nothing
        Me.CntRequiresConditions.SetIsExcluded(Me.CntEnumsTree, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.CntEnumsTree, False)
        Me.CntEnumsTree.ManifestMutable = Nothing
        Me.CntEnumsTree.Name = "CntEnumsTree"
        '
        'CntFieldsTree
        '
        resources.ApplyResources(Me.CntFieldsTree, "CntFieldsTree")
        Me.CntFieldsTree.DynamicEditor = Nothing
        Me.CntRequiresConditions.SetIsExcluded(Me.CntFieldsTree, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.CntFieldsTree, False)
        Me.CntFieldsTree.ManifestMutable = Nothing
        Me.CntFieldsTree.Name = "CntFieldsTree"
        '
        'TxtHeaderSecondLevel
        '
        Me.TxtHeaderSecondLevel.BackColor = System.Drawing.SystemColors.Info
        resources.ApplyResources(Me.TxtHeaderSecondLevel, "TxtHeaderSecondLevel")
        Me.CntRequiresConditions.SetIsExcluded(Me.TxtHeaderSecondLevel, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TxtHeaderSecondLevel, False)
        Me.TxtHeaderSecondLevel.Name = "TxtHeaderSecondLevel"
        '
        'PanFirstLevel
        '
        Me.PanFirstLevel.Controls.Add(Me.TreGeneral)
        Me.PanFirstLevel.Controls.Add(Me.TlbManifest)
        Me.PanFirstLevel.Controls.Add(Me.TxtHeaderFirstLevel)
        resources.ApplyResources(Me.PanFirstLevel, "PanFirstLevel")
        Me.CntRequiresConditions.SetIsExcluded(Me.PanFirstLevel, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.PanFirstLevel, False)
        Me.PanFirstLevel.Name = "PanFirstLevel"
        '
        'TreGeneral
        '
        resources.ApplyResources(Me.TreGeneral, "TreGeneral")
        Me.TreGeneral.FullRowSelect = True
        Me.TreGeneral.HideSelection = False
        Me.TreGeneral.ImageList = Me.ImgTreeScaled
        Me.CntRequiresConditions.SetIsExcluded(Me.TreGeneral, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TreGeneral, True)
        Me.TreGeneral.Name = "TreGeneral"
        Me.TreGeneral.ShowPlusMinus = False
        Me.TreGeneral.ShowRootLines = False
        '
        'ImgTreeScaled
        '
        Me.ImgTreeScaled.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgTreeScaled.ImageStream = CType(resources.GetObject("ImgTreeScaled.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.CntRequiresConditions.SetIsExcluded(Me.ImgTreeScaled, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.ImgTreeScaled, False)
        Me.ImgTreeScaled.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTreeScaled.Images.SetKeyName(0, "books_infront.png")
        Me.ImgTreeScaled.Images.SetKeyName(1, "text_large_cap.png")
        Me.ImgTreeScaled.Images.SetKeyName(2, "book_addresses.png")
        Me.ImgTreeScaled.Images.SetKeyName(3, "book.png")
        Me.ImgTreeScaled.Images.SetKeyName(4, "database_blue.png")
        Me.ImgTreeScaled.Images.SetKeyName(5, "buttons.png")
        Me.ImgTreeScaled.Images.SetKeyName(6, "lightning.png")
        Me.ImgTreeScaled.Images.SetKeyName(7, "column_single.png")
        '
        'TlbManifest
        '
        Me.TlbManifest.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CntRequiresConditions.SetIsExcluded(Me.TlbManifest, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbManifest, True)
        Me.TlbManifest.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbManifestValidate})
        resources.ApplyResources(Me.TlbManifest, "TlbManifest")
        Me.TlbManifest.Name = "TlbManifest"
        '
        'TlbManifestValidate
        '
        resources.ApplyResources(Me.TlbManifestValidate, "TlbManifestValidate")
        Me.CntRequiresConditions.SetIsExcluded(Me.TlbManifestValidate, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbManifestValidate, True)
        Me.TlbManifestValidate.Name = "TlbManifestValidate"
        '
        'TxtHeaderFirstLevel
        '
        Me.TxtHeaderFirstLevel.BackColor = System.Drawing.SystemColors.Info
        resources.ApplyResources(Me.TxtHeaderFirstLevel, "TxtHeaderFirstLevel")
        Me.CntRequiresConditions.SetIsExcluded(Me.TxtHeaderFirstLevel, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TxtHeaderFirstLevel, True)
        Me.TxtHeaderFirstLevel.Name = "TxtHeaderFirstLevel"
        '
        'CntValidationResultList
        '
        resources.ApplyResources(Me.CntValidationResultList, "CntValidationResultList")
        Me.CntRequiresConditions.SetIsExcluded(Me.CntValidationResultList, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.CntValidationResultList, False)
        Me.CntValidationResultList.Name = "CntValidationResultList"
        Me.CntValidationResultList.ShowErrors = True
        Me.CntValidationResultList.ShowMessages = True
        Me.CntValidationResultList.ShowObjectColumn = True
        Me.CntValidationResultList.ShowWarnings = True
        Me.CntValidationResultList.ValidationResult = Nothing
        '
        'miniToolStrip
        '
        resources.ApplyResources(Me.miniToolStrip, "miniToolStrip")
        Me.miniToolStrip.AccessibleRole = System.Windows.Forms.AccessibleRole.ButtonDropDown
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CntRequiresConditions.SetIsExcluded(Me.miniToolStrip, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.miniToolStrip, False)
        Me.miniToolStrip.Name = "miniToolStrip"
        '
        'StaMain
        '
        Me.StaMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CntRequiresConditions.SetIsExcluded(Me.StaMain, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.StaMain, False)
        Me.StaMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StaMainSpring, Me.StaMainFontPercentage, Me.StaMainAppVersion, Me.StaMainIsDirty})
        resources.ApplyResources(Me.StaMain, "StaMain")
        Me.StaMain.Name = "StaMain"
        Me.StaMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StaMain.ShowItemToolTips = True
        '
        'StaMainSpring
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.StaMainSpring, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.StaMainSpring, False)
        Me.StaMainSpring.Name = "StaMainSpring"
        resources.ApplyResources(Me.StaMainSpring, "StaMainSpring")
        Me.StaMainSpring.Spring = True
        '
        'StaMainFontPercentage
        '
        resources.ApplyResources(Me.StaMainFontPercentage, "StaMainFontPercentage")
        Me.CntRequiresConditions.SetIsExcluded(Me.StaMainFontPercentage, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.StaMainFontPercentage, False)
        Me.StaMainFontPercentage.Name = "StaMainFontPercentage"
        '
        'StaMainAppVersion
        '
        resources.ApplyResources(Me.StaMainAppVersion, "StaMainAppVersion")
        Me.CntRequiresConditions.SetIsExcluded(Me.StaMainAppVersion, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.StaMainAppVersion, False)
        Me.StaMainAppVersion.Name = "StaMainAppVersion"
        '
        'StaMainIsDirty
        '
        resources.ApplyResources(Me.StaMainIsDirty, "StaMainIsDirty")
        Me.CntRequiresConditions.SetIsExcluded(Me.StaMainIsDirty, True)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.StaMainIsDirty, False)
        Me.StaMainIsDirty.Name = "StaMainIsDirty"
        '
        'CntWelcome
        '
        resources.ApplyResources(Me.CntWelcome, "CntWelcome")
        Me.CntRequiresConditions.SetIsExcluded(Me.CntWelcome, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.CntWelcome, False)
        Me.CntWelcome.Name = "CntWelcome"
        '
        'CntRequiresConditions
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.CntRequiresConditions, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.CntRequiresConditions, False)
        Me.CntRequiresConditions.ManifestIsOpen = False
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CntRequiresConditions.SetIsExcluded(Me.TlbMain, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMain, False)
        Me.TlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TlbMainSaveAndClose, Me.TlbMainSave, Me.TlbMainSep1, Me.TlbMainRefresh})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainSaveAndClose
        '
        resources.ApplyResources(Me.TlbMainSaveAndClose, "TlbMainSaveAndClose")
        Me.CntRequiresConditions.SetIsExcluded(Me.TlbMainSaveAndClose, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMainSaveAndClose, True)
        Me.TlbMainSaveAndClose.Name = "TlbMainSaveAndClose"
        '
        'TlbMainSave
        '
        resources.ApplyResources(Me.TlbMainSave, "TlbMainSave")
        Me.CntRequiresConditions.SetIsExcluded(Me.TlbMainSave, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMainSave, True)
        Me.TlbMainSave.Name = "TlbMainSave"
        '
        'TlbMainSep1
        '
        Me.CntRequiresConditions.SetIsExcluded(Me.TlbMainSep1, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMainSep1, False)
        Me.TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(Me.TlbMainSep1, "TlbMainSep1")
        '
        'TlbMainRefresh
        '
        resources.ApplyResources(Me.TlbMainRefresh, "TlbMainRefresh")
        Me.CntRequiresConditions.SetIsExcluded(Me.TlbMainRefresh, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me.TlbMainRefresh, True)
        Me.TlbMainRefresh.Name = "TlbMainRefresh"
        '
        'FrmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SpcMain)
        Me.Controls.Add(Me.CntWelcome)
        Me.Controls.Add(Me.StaMain)
        Me.Controls.Add(Me.TlbMain)
        Me.Controls.Add(Me.MnuMain)
        Me.DoubleBuffered = True
        Me.CntRequiresConditions.SetIsExcluded(Me, False)
        Me.CntRequiresConditions.SetIsManifestRequired(Me, False)
        Me.KeyPreview = True
        Me.Name = "FrmMain"
        Me.MnuMain.ResumeLayout(False)
        Me.MnuMain.PerformLayout()
        Me.SpcMain.Panel1.ResumeLayout(False)
        Me.SpcMain.Panel1.PerformLayout()
        Me.SpcMain.Panel2.ResumeLayout(False)
        CType(Me.SpcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpcMain.ResumeLayout(False)
        Me.PanSecondLevel.ResumeLayout(False)
        Me.PanFirstLevel.ResumeLayout(False)
        Me.PanFirstLevel.PerformLayout()
        Me.TlbManifest.ResumeLayout(False)
        Me.TlbManifest.PerformLayout()
        Me.StaMain.ResumeLayout(False)
        Me.StaMain.PerformLayout()
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImgTree As ImageList
    Friend WithEvents MnuMain As MenuStrip
    Friend WithEvents MnuMainFile As ToolStripMenuItem
    Friend WithEvents SpcMain As SplitContainer
    Friend WithEvents CntValidationResultList As LanviRio.UI.Components.ValidationResultList
    Friend WithEvents miniToolStrip As ToolStrip
    Friend WithEvents TxtHeaderThirdLevel As Label
    Friend WithEvents PanSecondLevel As Panel
    Friend WithEvents TxtHeaderSecondLevel As Label
    Friend WithEvents PanFirstLevel As Panel
    Friend WithEvents TreGeneral As NativeTreeView
    Friend WithEvents TxtHeaderFirstLevel As Label
    Friend WithEvents TlbManifest As ToolStrip
    Friend WithEvents TlbProperties As ToolStrip
    Friend WithEvents CntFieldsTree As CntFieldsTree
    Friend WithEvents CntEnumsTree As CntEnumsTree
    Friend WithEvents CntActionsTree As CntActionsTree
    Friend WithEvents CntProperties As CntDynamicEditor
    Friend WithEvents MnuMainFileNew As ToolStripMenuItem
    Friend WithEvents MnuMainFileSep3 As ToolStripSeparator
    Friend WithEvents MnuMainFileOpen As ToolStripMenuItem
    Friend WithEvents MnuMainFileClose As ToolStripMenuItem
    Friend WithEvents CntRequiresConditions As LanviRio.UI.Editor.Controls.ConditionalEnableExtender
    Friend WithEvents MnuMainFileSep2 As ToolStripSeparator
    Friend WithEvents MnuMainFileExit As ToolStripMenuItem
    Friend WithEvents MnuMainHelp As ToolStripMenuItem
    Friend WithEvents MnuMainHelpGoToDoc As ToolStripMenuItem
    Friend WithEvents MnuMainHelpSep1 As ToolStripSeparator
    Friend WithEvents MnuMainHelpVisitWebsite As ToolStripMenuItem
    Friend WithEvents MnuMainHelpVisitSupport As ToolStripMenuItem
    Friend WithEvents MnuMainHelpSep2 As ToolStripSeparator
    Friend WithEvents MnuMainHelpOpenAppDir As ToolStripMenuItem
    Friend WithEvents MnuMainHelpOpenDataDir As ToolStripMenuItem
    Friend WithEvents MnuMainHelpOpenAddressbookDir As ToolStripMenuItem
    Friend WithEvents MnuMainHelpSep5 As ToolStripSeparator
    Friend WithEvents MnuMainHelpAutoUpdate As ToolStripMenuItem
    Friend WithEvents MnuMainHelpSep4 As ToolStripSeparator
    Friend WithEvents MnuMainHelpAbout As ToolStripMenuItem
    Friend WithEvents MnuMainTools As ToolStripMenuItem
    Friend WithEvents TlbMainToolsAppSettings As ToolStripMenuItem
    Friend WithEvents ImgTreeScaled As ImageList
    Friend WithEvents MnuMainHelpDonate As ToolStripMenuItem
    Friend WithEvents MnuMainHelpSep6 As ToolStripSeparator
    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents StaMainSpring As ToolStripStatusLabel
    Friend WithEvents StaMainAppVersion As ToolStripStatusLabel
    Protected WithEvents StaMainIsDirty As ToolStripStatusLabel
    Friend WithEvents CntWelcome As CntWelcome
    Friend WithEvents StaMainFontPercentage As ToolStripStatusLabel
    Friend WithEvents MnuMainHelpSendFeedback As ToolStripMenuItem
    Friend WithEvents CntSummaryTree As CntSummaryTree
    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainSaveAndClose As ToolStripButton
    Friend WithEvents TlbMainRefresh As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainSep4 As ToolStripSeparator
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents TlbMainSave As ToolStripButton
    Friend WithEvents TlbManifestValidate As ToolStripButton
    Friend WithEvents MnuMainDebug As ToolStripMenuItem
    Friend WithEvents MnuMainDebugShowCommandlineParams As ToolStripMenuItem
    Friend WithEvents MnuMainDebugSep2 As ToolStripSeparator
    Friend WithEvents MnuMainDebugForceResetLicense As ToolStripMenuItem
    Friend WithEvents MnuMainDebugSep3 As ToolStripSeparator
    Friend WithEvents MnuMainDebugGC As ToolStripMenuItem
    Friend WithEvents MnuMainDebugEx As ToolStripMenuItem
    Friend WithEvents MnuMainDebugErrReport As ToolStripMenuItem
    Friend WithEvents MnuMainDebugSep5 As ToolStripSeparator
    Friend WithEvents MnuMainShowAutoUpdateForm As ToolStripMenuItem
    Friend WithEvents MnuMainShowMigrationForm As ToolStripMenuItem
    Friend WithEvents CntMainFormToolbarItems As CntMainFormToolbarItems
    Friend WithEvents MnuMainDebugShowPid As ToolStripMenuItem
End Class
