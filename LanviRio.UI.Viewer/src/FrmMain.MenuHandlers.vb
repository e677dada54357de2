Imports LanviRio.Common
Imports LanviRio.Common.Extern
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Toolbar
Imports LanviRio.DAL
Imports LanviRio.Export
Imports LanviRio.Import
Imports LanviRio.Loader.Manifest
Imports LanviRio.Plugin
Imports LanviRio.Printing
Imports LanviRio.Settings.Viewer.Local
Imports LanviRio.UI.Clipboard
Imports LanviRio.UI.Components
Imports LanviRio.UI.Components.AutoUpdate
Imports LanviRio.UI.Entity
Imports LanviRio.UI.ErrorHandling
Imports Microsoft.Win32
Imports System.Environment

Partial Public Class FrmMain
    Inherits Form

    Private Sub DocMain_ActiveDocumentChanged(sender As Object, e As EventArgs) Handles DocMain.ActiveDocumentChanged
        ' Runs whenever the docked document switches. Only an entity list panel can report a
        ' selection, so the selection flag is read just in that case. Both flags are set before
        ' LoadLayout is called, so the reload uses the values for the newly active document. A
        ' Nothing result from GetVisibleDocumentPanel fails the TypeOf test and is treated as a
        ' non-entity document.
        If (DatabaseState.IsDatabaseOpen And Me.DocumentPanelManager IsNot Nothing) Then
            Dim activeDocumentPanel As PanBase = DocumentPanelManager.GetVisibleDocumentPanel()
            If TypeOf activeDocumentPanel Is PanEntity Then
                Dim activeEntityPanel As PanEntity = CType(activeDocumentPanel, PanEntity)
                CntRequiresConditions.ActiveDocumentIsEntity = True
                CntRequiresConditions.ActiveDocumentHasSelection = activeEntityPanel.HasSelectedEntities
            Else
                CntRequiresConditions.ActiveDocumentIsEntity = False
            End If
            CntRequiresConditions.LoadLayout() 'Just in case the LayoutTemplate changed
        End If
    End Sub

    Private Sub DocumentPanelManager_PanelSelectionChanged(sender As Object, e As EventArgs) Handles DocumentPanelManager.PanelSelectionChanged
        ' Runs when the selection inside a panel changes rather than when the document changes.
        ' For that reason only the selection flag is refreshed and ActiveDocumentIsEntity keeps
        ' its value. The layout is reloaded afterwards so that selection-dependent items pick up
        ' the new state.
        If (DatabaseState.IsDatabaseOpen And Me.DocumentPanelManager IsNot Nothing) Then
            'Get the actieve document and check if it is an entity list
            Dim activeDocumentPanel As PanBase = DocumentPanelManager.GetVisibleDocumentPanel()
            If TypeOf activeDocumentPanel Is PanEntity Then
                Dim activeEntityPanel As PanEntity = CType(activeDocumentPanel, PanEntity)
                CntRequiresConditions.ActiveDocumentHasSelection = activeEntityPanel.HasSelectedEntities
            End If
            'Update Layout
            CntRequiresConditions.LoadLayout() 'Just in case the LayoutTemplate changed
        End If
    End Sub

#Region "Toolbar"

#Region "View"

    ''' <summary>
    ''' Wired to the filter menu's refresh item. It reloads the records of the visible entity panel.
    ''' Any other panel type, or no panel at all, fails the TypeOf test and the click does nothing.
    ''' </summary>
    Private Sub TlbMainViewReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMainFilterRefresh.Click
        Dim activeDocumentPanel As PanBase = DocumentPanelManager.GetVisibleDocumentPanel()
        If TypeOf activeDocumentPanel Is PanEntity Then
            Dim entityPanel As PanEntity = CType(activeDocumentPanel, PanEntity)
            entityPanel.RefreshEntities()
        End If
    End Sub

    ''' <summary>
    ''' Wired to the filter menu's columns item. It hands the click's sender and arguments to the
    ''' visible entity panel's column editor and ignores non-entity panels.
    ''' </summary>
    Private Sub TlbMainViewEditColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMainFilterColumns.Click
        Dim activeDocumentPanel As PanBase = DocumentPanelManager.GetVisibleDocumentPanel()
        If TypeOf activeDocumentPanel Is PanEntity Then
            Dim entityPanel As PanEntity = CType(activeDocumentPanel, PanEntity)
            entityPanel.EditColumnsFilter(sender, e)
        End If
    End Sub

#End Region

#Region "Actions"

    ''' <summary>
    ''' Opens the filter editor of the visible entity panel, passing the click's sender and
    ''' arguments through unchanged.
    ''' </summary>
    Private Sub MnuMainFilterOpenProperties_Click(sender As System.Object, e As System.EventArgs) Handles MnuMainFilterOpenProperties.Click
        Dim activeDocumentPanel As PanBase = DocumentPanelManager.GetVisibleDocumentPanel()
        If TypeOf activeDocumentPanel Is PanEntity Then
            Dim entityPanel As PanEntity = CType(activeDocumentPanel, PanEntity)
            entityPanel.EditFilter(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Opens the records selected in the visible entity panel. The selection dropdown handler can
    ''' disable this item when too many records are selected.
    ''' </summary>
    Private Sub MnuMainSelectionOpenProperties_Click(sender As System.Object, e As System.EventArgs) Handles MnuMainSelectionOpenProperties.Click
        Dim activeDocumentPanel As PanBase = DocumentPanelManager.GetVisibleDocumentPanel()
        If TypeOf activeDocumentPanel Is PanEntity Then
            Dim entityPanel As PanEntity = CType(activeDocumentPanel, PanEntity)
            entityPanel.OpenSelectedEntities()
        End If
    End Sub

#End Region

#End Region

#Region "File"

    ''' <summary>
    ''' Closing the form runs the normal form-closing path. When an update was accepted in the
    ''' update handler, RunUpdateOnClose is already set by this point.
    ''' </summary>
    Private Sub MnuMainFileExit_Click(sender As System.Object, e As System.EventArgs) Handles MnuMainFileExit.Click
        Me.Close()
    End Sub

    Private Sub MnuMainFileClose_Click(sender As System.Object, e As System.EventArgs) Handles MnuMainFileClose.Click
        ' Closes the current database through the shared DatabaseState. Panels and menus then
        ' react to the state change rather than being handled here.
        DatabaseState.CloseDatabase(False)
    End Sub

#End Region

#Region "Help"

    Private Sub MnuMainHelpOpenAppDir_Click(sender As System.Object, e As System.EventArgs) Handles MnuMainHelpOpenAppDir.Click
        ' Starts a process on the folder the application was launched from.
        Dim startHelper As New ProcessStartHelper(False, Nothing, Application.StartupPath)
        startHelper.Start()
    End Sub

    Private Sub MnuMainHelpOpenAddressbookDir_Click(sender As System.Object, e As System.EventArgs) Handles MnuMainHelpOpenAddressbookDir.Click
        ' The path exists only while a database is open, so the click does nothing otherwise.
        ' FileInfo is used only to split off the containing folder. For example, a path
        ' "D:\data\book.dbx1" opens "D:\data".
        If DatabaseState.IsDatabaseOpen Then
            Dim databasePath As New IO.FileInfo(Manifest.DatabaseConnection.Path) 'Store one version to ensure that we don't open the wrong directory.
            Dim startHelper As New ProcessStartHelper(False, Nothing, databasePath.DirectoryName)
            startHelper.Start()
        End If
    End Sub

    Private Sub MnuMainHelpOpenDataDir_Click(sender As System.Object, e As System.EventArgs) Handles MnuMainHelpOpenDataDir.Click
        ' Opens the shared data directory reported by DataDirectoryHelper. Unlike the database
        ' folder, it does not depend on an open database.
        Dim startHelper As New ProcessStartHelper(False, Nothing, DataDirectoryHelper.DataDirectory)
        startHelper.Start()
    End Sub

    Private Sub MnuMainHelpAbout_Click(sender As System.Object, e As System.EventArgs) Handles MnuMainHelpAbout.Click
        ' Passing Me makes the main form the owner, so the dialog stays on top of it. Using
        ' disposes the dialog once it closes.
        Using aboutForm As New FrmAbout
            aboutForm.ShowDialog(Me)
        End Using
    End Sub

#End Region


#Region "Tools"

    Private Sub TlbMainToolsDatabaseSettings_Click(sender As System.Object, e As System.EventArgs) Handles TlbMainToolsDatabaseSettings.Click
        ' Edits the settings of the current manifest in a modal dialog.
        Using databaseSettingsForm As New FrmDatabaseSettings(Manifest)
            databaseSettingsForm.ShowDialog()
        End Using
    End Sub

    Private Sub TlbMainToolsAppSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TlbMainToolsAppSettings.Click
        ' The local settings dialog is modal, so the lines after it run only once the user has
        ' closed it.
        Using CntSettings As New FrmLocalSettings()
            CntSettings.ShowDialog()
        End Using
        ' Open documents are redrawn so that appearance settings take effect at once. This is only
        ' done when a database is open, because only then are document panels present.
        If DatabaseState.IsDatabaseOpen Then
            DocumentPanelManager.RefreshDocumentsAppearance()
        End If
    End Sub

#End Region


#Region "Debug"

    Private Sub TlbMainDebugOpenDebugPanel_Click(sender As Object, e As EventArgs) Handles MnuMainDebugOpenDebugPanel.Click
        ' Every click builds a new debug panel for the current manifest, so repeated clicks add
        ' more panels.
        Dim debugPane As New PanDebug(Manifest)
        DocumentPanelManager.AddPanel(debugPane)
    End Sub

    Private Sub TlbMainDebugGC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMainDebugGC.Click
        ' Forces a garbage collection and waits for finalizers, which helps when watching memory
        ' use by hand.
        GCHelper.CollectAndWaitForPendingFinalizers()
    End Sub

#End Region


#Region "Help"


    ''' <summary>
    ''' Reached from both the File menu and the welcome panel. With a database open, its path is
    ''' captured first because Manifest is read before the close and not after it. The editor is
    ''' launched only when the close really succeeded. When the editor dialog ends with OK, the same
    ''' database is reopened. With no database open, the editor starts without a path and its dialog
    ''' result is ignored.
    ''' </summary>
    Private Sub MnuMainFileOpenEditor_Click(sender As Object, e As EventArgs) Handles MnuMainFileOpenEditor.Click, panWelcome.DatabaseEditorClicked
        If DatabaseState.IsDatabaseOpen Then
            Dim databasePath As String = Manifest.DatabaseConnection.Path
            DatabaseState.CloseDatabase(False)
            If Not DatabaseState.IsDatabaseOpen Then
                Using launchEditor As New FrmLaunchEditor(databasePath)
                    If launchEditor.ShowDialog = DialogResult.OK Then
                        OpenDatabase(databasePath)
                    End If
                End Using
            End If
        Else
            Using launchEditor As New FrmLaunchEditor(Nothing)
                launchEditor.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub MnuMainHelpAutoUpdate_Click(sender As Object, e As EventArgs) Handles MnuMainHelpAutoUpdate.Click
        ' CheckForUpdates(False) returns a result that decides whether the update dialog is shown
        ' at all. RunUpdateOnClose is set before Close so that the closing path can see it. If the
        ' user cancels the dialog, the form stays open.
        If AutoUpdateController.CheckForUpdates(False) Then
            If AutoUpdateController.ShowUpdateUI(False) = DialogResult.OK Then
                AutoUpdateController.RunUpdateOnClose = True
                Me.Close()
            End If
        End If
    End Sub

    Private Sub AutoUpdateController_CheckForUpdatesAsyncCompleted(sender As Object, e As EventArgs) Handles AutoUpdateController.CheckForUpdatesAsyncCompleted
        ' Fires after a background check. The user is only told when a newer version exists,
        ' through a balloon anchored to the status strip StaMain, without any modal dialog.
        If AutoUpdateController.NewVersionAvailable Then
            AutoUpdateController.ShowMainFormBalloonUI(Me.StaMain)
        End If
    End Sub

#End Region

#Region "Database"

    Private Sub TlbMainToolsCreateShortcut_Click(sender As Object, e As EventArgs) Handles TlbMainToolsCreateShortcut.Click
        ' This manual request passes True, so the Shortcut helper reports success to the user.
        CreateDesktopShortcut(True)
    End Sub

    ''' <summary>
    ''' Creates a desktop shortcut that points the running executable at the current database path.
    ''' A blank or whitespace-only database name is replaced by the localized unnamed-database text.
    ''' For example, a name of "  " becomes LangResource.UnnamedDatabase. This method needs an open
    ''' database because it reads Manifest.
    ''' </summary>
    Private Sub CreateDesktopShortcut(reportSuccess As Boolean)
        Dim databaseTitle As String = Manifest.Info.Name
        If String.IsNullOrWhiteSpace(databaseTitle) Then
            databaseTitle = LangResource.UnnamedDatabase
        End If
        Dim desktopShortcut As New Shortcut(reportSuccess)
        desktopShortcut.CreateDesktopShortcut(Manifest.DatabaseConnection.Path, databaseTitle, Application.ExecutablePath)
    End Sub

    Private Sub MnuMainFileBackupsView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMainFileBackupsView.Click
        ' The backup folder is derived from the current manifest and the viewer's backups root. It
        ' may not exist yet, for example before the first backup is made. In that case an
        ' information message is shown instead of trying to open the folder.
        Dim backupDirectory As String = New DatabaseBackup(Manifest).ComputeDatabaseBackupDirectory(DataDirectoryHelper.GetViewerBackupsDir())
        If IO.Directory.Exists(backupDirectory) Then
            Dim startHelper As New ProcessStartHelper(False, Nothing, backupDirectory)
            startHelper.Start()
        Else
            MessageBox.Show(LangResource.NoBackupDirectoryForThisDatabaseFound, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub MnuMainFileBackupsMake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMainFileBackupsMake.Click
        ' Runs the same backup routine the form uses elsewhere.
        BackupDatabase()
    End Sub

#End Region

#Region "Form related"

    Private Sub FrmMain_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        'Trigger a update
        Me.Invalidate(True)
        DocMain.Invalidate(True)
        ' Shown fires only on the first display of a form, so the queued actions run exactly once
        ' and in the order they were added.
        For Each actionItem As Action In delayedActionsToShown
            actionItem.Invoke()
        Next
        delayedActionsToShown.Clear()
        ' The list is released after it runs. From this point delayedActionsToShown is Nothing, so
        ' actions can only be queued before the form is first shown.
        delayedActionsToShown = Nothing
    End Sub

#End Region

#Region "Debug"

    Private Sub TlbMainDebugEx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMainDebugEx.Click
        ' Throws an exception that nothing here catches, so it travels up to whatever handles
        ' unhandled exceptions for the application.
        Throw New ArgumentException("Test unhandeld exception")
    End Sub

    Private Sub TlbMainDebugErrReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMainDebugErrReport.Click
        ' Shows the error report dialog directly with a made-up exception, without throwing it.
        ErrorLogging.ShowDialog(New ArgumentException("Test; From debug menu."))
    End Sub

#End Region

#Region "Filters"

    Private Sub MnuMainFilterStartupFilters_Click(sender As Object, e As EventArgs) Handles MnuMainFilterStartupFilters.Click
        ' Edits the filters of the current manifest that are applied at startup.
        Using startupFiltersForm As New FrmStartupFilters(Manifest)
            startupFiltersForm.ShowDialog()
        End Using
    End Sub

#End Region

#Region "File recently opened"

    Private Sub MnuMainFileRecentlyOpened_RecentlyOpenedPathClick(sender As Object, e As RecentlyOpenedEventArgs) Handles MnuMainFileRecentlyOpened.RecentlyOpenedPathClick
        ' Opens the database path carried by the recently opened list's event arguments.
        OpenDatabase(e.Path)
    End Sub

#End Region

#Region "Help"

    Private Sub MnuMainHelpVisitWebsite_Click(sender As Object, e As EventArgs) Handles MnuMainHelpVisitWebsite.Click
        ' The four help items each delegate to a MessageBoxHelper routine; no logic runs in this
        ' form.
        MessageBoxHelper.ShowMessageboxVisitWebsite()
    End Sub

    Private Sub MnuMainHelpVisitSupport_Click(sender As Object, e As EventArgs) Handles MnuMainHelpVisitSupport.Click
        MessageBoxHelper.ShowMessageboxVisitHelpAndSupport()
    End Sub

    Private Sub MnuMainHelpDonate_Click(sender As Object, e As EventArgs) Handles MnuMainHelpDonate.Click
        MessageBoxHelper.ShowMessageboxVisitDonate()
    End Sub

    Private Sub MnuMainHelpGoToDoc_Click(sender As Object, e As EventArgs) Handles MnuMainHelpGoToDoc.Click
        MessageBoxHelper.ShowMessageboxVisitHelpTopics()
    End Sub

#End Region

#Region "Debug"

    Private Sub MnuMainDebugShowPid_Click(sender As Object, e As EventArgs) Handles MnuMainDebugShowPid.Click
        ' Shows the process id through MessageBoxHelper.
        MessageBoxHelper.ShowMessageboxShowPid()
    End Sub

#End Region

    ''' <summary>
    ''' Moving and resizing both go through UpdateFormWindowStateNormalInfo, so the stored
    ''' normal-state bounds follow every change.
    ''' </summary>
    Private Sub FrmMain_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        UpdateFormWindowStateNormalInfo()
    End Sub

    ''' <summary>
    ''' Records bounds only while the window is in the Normal state, so maximizing or minimizing
    ''' never overwrites the restore size. For example, a window at 100,100 with size 800x600 that
    ''' is then maximized keeps 800x600 stored. This method is public so other code can refresh the
    ''' stored bounds on demand.
    ''' </summary>
    Public Sub UpdateFormWindowStateNormalInfo()
        If Me.WindowState = FormWindowState.Normal Then
            formWindowStateNormalInfo.Location = Me.Location
            formWindowStateNormalInfo.Size = Me.Size
        End If
    End Sub

    Private Sub TlbMainDebugForceFirstStart_Click(sender As Object, e As EventArgs) Handles MnuMainDebugForceFirstStart.Click
        ' Sets only the forceFirstStart field; the first-start behaviour itself runs elsewhere.
        forceFirstStart = True
    End Sub

    Private Sub TlbMainDebugShowCommandlineParams_Click(sender As Object, e As EventArgs) Handles MnuMainDebugShowCommandlineParams.Click
        ' The arguments are joined with a single space. With no arguments the message body is
        ' empty.
        Dim pathStringAuto As String = String.Join(Space(1), My.Application.CommandLineArgs)
        MessageBox.Show(pathStringAuto, LangResource.CommandlineParameters, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub TlbMainDebugForceUpdated_Click(sender As Object, e As EventArgs) Handles MnuMainDebugForceUpdated.Click
        ' Marks the settings as if the application had just been updated.
        KeyValueSettings.Instance.MainForm.AppUpdated = True
    End Sub

    Private Sub FrmMain_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        UpdateFormWindowStateNormalInfo()
    End Sub

    Private Sub MnuMainDebugForceResetLicense_Click(sender As Object, e As EventArgs) Handles MnuMainDebugForceResetLicense.Click
        ' Clears the accepted flag for the license agreement in the key-value settings.
        KeyValueSettings.Instance.MainForm.LicenseAgreementAccepted = False
    End Sub

    Private Sub MnuMainHelpSendFeedback_Click(sender As Object, e As EventArgs) Handles MnuMainHelpSendFeedback.Click
        ' Opens the feedback variant of the error logging dialog.
        ErrorLogging.ShowDialogFeedback()
    End Sub

    Private Sub MnuMainShowAutoUpdateForm_Click(sender As Object, e As EventArgs) Handles MnuMainShowAutoUpdateForm.Click
        Dim testInfo As New VersionInformation(New Version(0, 0, 0, 0), Date.Now)
        testInfo.Changes.Add(New ChangeMessage("test", ChangeMessage.ChangeType.EntityType))
        testInfo.Changes.Add(New ChangeMessage("test", ChangeMessage.ChangeType.ActionPlugin))
        testInfo.Changes.Add(New ChangeMessage("test", ChangeMessage.ChangeType.ExportPlugin))
        testInfo.Changes.Add(New ChangeMessage("test", ChangeMessage.ChangeType.Performance))
        testInfo.Changes.Add(New ChangeMessage("test", ChangeMessage.ChangeType.Module))
        Dim changesList As New List(Of VersionInformation)
        changesList.Add(testInfo)

        Using autoUpdateForm As New FrmAutoUpdate(changesList)
            autoUpdateForm.ShowDialog()
        End Using
    End Sub

    Private Sub MnuMainShowMigrationForm_Click(sender As Object, e As EventArgs) Handles MnuMainShowMigrationForm.Click
        ' The migration dialog receives the open manifest when there is one, otherwise Nothing. No
        ' validation result is passed in either case.
        If DatabaseState.IsDatabaseOpen Then
            Using migrationForm As New FrmMigration(Manifest, Nothing)
                migrationForm.ShowDialog()
            End Using
        Else
            Using migrationForm As New FrmMigration(Nothing, Nothing)
                migrationForm.ShowDialog()
            End Using
        End If

    End Sub

    Private Sub AutoUpdateController_LaunchUI(sender As Object, e As EventArgs) Handles AutoUpdateController.LaunchUI
        ' Invoke runs the update handler on the form's thread, so it works whichever thread raised
        ' LaunchUI. The raising thread waits until the whole update flow has finished.
        Me.Invoke(Sub() MnuMainHelpAutoUpdate_Click(sender, e))
    End Sub

    Private Sub DatabaseState_ShowLoadingDialog(sender As Object, e As Action) Handles DatabaseState.ShowLoadingDialog
        ' DatabaseState hands over the work as an Action, and the modal loading form receives it.
        ' This call returns only after that form closes.
        Using loadingForm As New FrmLoading(e)
            loadingForm.ShowDialog()
        End Using
    End Sub

    Private Sub DatabaseState_ShowMigrationRequiredDialog(sender As Object, e As MigrationEventArgs) Handles DatabaseState.ShowMigrationRequiredDialog
        ' Once construction is finished, the user decides in the migration dialog, and cancelling
        ' that dialog cancels the load. While the form is still being constructed, no dialog is
        ' shown. Instead, the need for migration is recorded in
        ' constructorDatabaseMigrationRequired, and the request is both cancelled and marked
        ' unsuccessful.
        If Me.constructorDone = True Then
            Using migrationForm As New FrmMigration(e.ManifestBase, e.ValidationResult)
                e.Cancel = migrationForm.ShowDialog() = DialogResult.Cancel
            End Using
        Else
            constructorDatabaseMigrationRequired = True
            e.Cancel = True
            e.Success = False
        End If
    End Sub

    ''' <summary>
    ''' Queued by OpenDatabase for a database opened during construction whose result is not
    ''' valid (or when Shift was held): once the form is shown, the results dialog it could not
    ''' show then is shown for that path.
    ''' </summary>
    Private Sub DatabaseState_CheckForMigration(path As String)
        Using validationResultsForm = New FrmValidationResults(Me.DatabaseState.ValidationResult, path, My.Resources.LangResource.ReadManifestFromDatabaseResults)
            validationResultsForm.ShowDialog()
        End Using
    End Sub

    Private Sub DatabaseState_ShowNewDatabaseTemplateDialog(sender As Object, e As NewDatabaseTemplateEventArgs) Handles DatabaseState.ShowNewDatabaseTemplateDialog
        ' The type, template and info are copied back even when the user cancels, so callers must
        ' check Cancel first. The shortcut choice is kept in a field for use after the database
        ' has been created.
        Using frmNewDatabase As New FrmNewDatabaseViewer
            e.Cancel = frmNewDatabase.ShowDialog() = DialogResult.Cancel
            e.DatabaseType = frmNewDatabase.DatabaseType
            e.ManifestTemplate = frmNewDatabase.ManifestTemplate
            e.ManifestInfo = frmNewDatabase.ManifestInfo
            createDesktopShortcutOnNewDatabase = frmNewDatabase.CreateDesktopShortcut
        End Using
    End Sub

    Private Sub DatabaseState_ShowNewDatabaseEngineDialog(sender As Object, e As NewDatabaseEngineEventArgs) Handles DatabaseState.ShowNewDatabaseEngineDialog
        ' Chooses the data access creator from the extension of the chosen database type. For
        ' example, ".dbx1" selects the SQLite creator and ".dbx2" selects the MSSQL creator.
        Select Case e.DatabaseType.Extension
            Case ".dbx1"
                e.DatabaseAccess = SqliteDataAccesCreator.Create
            Case ".dbx2"
                e.DatabaseAccess = MssqlDataAccesCreator.Create
            Case Else
                Throw New NotImplementedException
        End Select
        ' If the creator returns Nothing, the request is cancelled rather than going on without a
        ' data access object.
        e.Cancel = (e.DatabaseAccess Is Nothing)
    End Sub

#Region "Create context dropdown menus for neseted actions"
    Private Sub MnuMainFile_DropDownOpening(sender As Object, e As EventArgs) Handles MnuMainFile.DropDownOpening
        ' The backups submenu follows the current connection's backup support. With no database
        ' open, its enabled state is left unchanged.
        If DatabaseState.IsDatabaseOpen Then
            MnuMainFileBackups.Enabled = Manifest.DatabaseConnection.SupportBackups
        End If
    End Sub

    Private Sub MnuMainDatabase_DropDownOpening(sender As Object, e As EventArgs) Handles MnuMainDatabase.DropDownOpening
        If DatabaseState.IsDatabaseOpen Then
            ' The menu labels are refreshed every time the menu opens, so they follow the open
            ' database's entity names in lower case. For example, an entity named "Contact" fills
            ' the placeholder with "contact". With no database open, the generic entity word is
            ' used for both items.
            MnuMainDatabaseNewEntity.Text = String.Format(LangResource.MenuNew0, Manifest.EntityDefinition.Name.ToLower())
            MnuMainDatabaseImportEntities.Text = String.Format(LangResource.MenuImport0, Manifest.EntityDefinition.NamePlural.ToLower())
        Else
            MnuMainDatabaseNewEntity.Text = String.Format(LangResource.MenuNew0, LangResource.Entity.ToLower())
            MnuMainDatabaseImportEntities.Text = String.Format(LangResource.MenuImport0, LangResource.Entity.ToLower())
        End If
    End Sub

    Private Sub MnuMainFilter_DropDownOpening(sender As Object, e As EventArgs) Handles MnuMainFilter.DropDownOpening
        ' The export, print and clipboard submenus are rebuilt on every open from the visible
        ' entity panel's current filter and columns, so they never show stale records. Return
        ' skips the cleanup. When no database or no entity panel is available, cleanup runs
        ' instead and leaves placeholder items.
        If DatabaseState.IsDatabaseOpen Then
            Dim activeDocumentPanel As PanBase = DocumentPanelManager.GetVisibleDocumentPanel()
            If TypeOf activeDocumentPanel Is PanEntity Then
                Dim entityPanel As PanEntity = CType(activeDocumentPanel, PanEntity)
                'Create export menu
                exportContextMenu = New ExportContextMenu(Manifest)
                exportContextMenu.DefaultColumns = entityPanel.Filter.Columns.ToStaticColumnCollection()
                exportContextMenu.Entities = entityPanel.GetFilterEntities().Entities
                MnuMainFilterExport.DropDown = exportContextMenu
                MnuMainFilterExport.DropDown.ImageScalingSize = MnuMain.ImageScalingSize

                'Create print menu
                printContextMenu = New PrintingContextMenu(Manifest)
                printContextMenu.DefaultColumns = entityPanel.Filter.Columns.ToStaticColumnCollection()
                printContextMenu.Entities = entityPanel.GetFilterEntities().Entities
                MnuMainFilterPrint.DropDown = printContextMenu
                MnuMainFilterPrint.DropDown.ImageScalingSize = MnuMain.ImageScalingSize

                'Create clipboard menu
                clipboardContextMenu = New ClipboardContextMenu(Manifest)
                ' Summary buttons are turned off for the clipboard menu in both the filter and the
                ' selection variants.
                clipboardContextMenu.EnableSummaryButtons = False
                clipboardContextMenu.ViewColumns = entityPanel.Filter.Columns.ColumnsList
                clipboardContextMenu.Entities = entityPanel.GetFilterEntities().Entities
                MnuMainFilterClipboard.DropDown = clipboardContextMenu
                MnuMainFilterClipboard.DropDown.ImageScalingSize = MnuMain.ImageScalingSize

                Return
            End If
        End If
        MnuMainFilter_Cleanup(sender, e)
    End Sub

    Private Sub MnuMainSelection_DropDownOpening(sender As Object, e As EventArgs) Handles MnuMainSelection.DropDownOpening
        ' Same pattern as the filter menu, but it works on the selected records and adds an action
        ' submenu. The single selectedEntities sequence is shared by all four menus and by the
        ' count check.
        If DatabaseState.IsDatabaseOpen Then
            Dim activeDocumentPanel As PanBase = DocumentPanelManager.GetVisibleDocumentPanel()
            If TypeOf activeDocumentPanel Is PanEntity Then
                'Disable opening the properties if the user has selected too many entities.
                Dim entityPanel As PanEntity = CType(activeDocumentPanel, PanEntity)
                Dim selectedEntities As IEnumerable(Of DynamicEntityBase) = entityPanel.GetSelectedEntities()
                ' Opening properties is switched off when more than ten records are selected. For
                ' example, eleven selected records disable the item, while ten leave it as it is.
                If MnuMainSelectionOpenProperties.Enabled = True And selectedEntities.Count > PanEntity.CONST_MAX_OPEN_ENTITY_PROPERTIES Then
                    MnuMainSelectionOpenProperties.Enabled = False
                End If

                'Create export menu
                exportContextMenu = New ExportContextMenu(Manifest)
                exportContextMenu.DefaultColumns = entityPanel.Filter.Columns.ToStaticColumnCollection()
                exportContextMenu.Entities = selectedEntities
                MnuMainSelectionExport.DropDown = exportContextMenu
                MnuMainSelectionExport.DropDown.ImageScalingSize = MnuMain.ImageScalingSize

                'Create print menu
                printContextMenu = New PrintingContextMenu(Manifest)
                printContextMenu.DefaultColumns = entityPanel.Filter.Columns.ToStaticColumnCollection()
                printContextMenu.Entities = selectedEntities
                MnuMainSelectionPrint.DropDown = printContextMenu
                MnuMainSelectionPrint.DropDown.ImageScalingSize = MnuMain.ImageScalingSize

                'Create clipboard menu
                clipboardContextMenu = New ClipboardContextMenu(Manifest)
                clipboardContextMenu.EnableSummaryButtons = False
                clipboardContextMenu.ViewColumns = entityPanel.Filter.Columns.ColumnsList
                clipboardContextMenu.Entities = selectedEntities
                MnuMainSelectionClipboard.DropDown = clipboardContextMenu
                MnuMainSelectionClipboard.DropDown.ImageScalingSize = MnuMain.ImageScalingSize

                'Create action menu
                actionContextMenu = New EntityActionContextMenu(Manifest)
                actionContextMenu.Entities = selectedEntities
                MnuMainSelectionAction.DropDown = actionContextMenu
                MnuMainSelectionAction.DropDown.ImageScalingSize = MnuMain.ImageScalingSize

                Return
            End If
        End If
        MnuMainFilter_Cleanup(sender, e)
    End Sub

    ''' <summary>
    ''' Shared by both dropdown handlers. It disposes whichever generated menus exist and clears the
    ''' fields, so the next open builds fresh ones.
    ''' </summary>
    Private Sub MnuMainFilter_Cleanup(sender As Object, e As EventArgs)
        'Dispose of old menu's
        If exportContextMenu IsNot Nothing Then exportContextMenu.Dispose()
        If printContextMenu IsNot Nothing Then printContextMenu.Dispose()
        If clipboardContextMenu IsNot Nothing Then clipboardContextMenu.Dispose()
        If actionContextMenu IsNot Nothing Then actionContextMenu.Dispose()
        exportContextMenu = Nothing
        printContextMenu = Nothing
        clipboardContextMenu = Nothing
        actionContextMenu = Nothing

        'Empty any orrpaned menu's
        If MnuMainFilterExport.DropDownItems.Count = 0 Then MnuMainFilterExport.DropDownItems.Add(New ToolStripMenuItem)
        If MnuMainFilterPrint.DropDownItems.Count = 0 Then MnuMainFilterPrint.DropDownItems.Add(New ToolStripMenuItem)
        If MnuMainFilterClipboard.DropDownItems.Count = 0 Then MnuMainFilterClipboard.DropDownItems.Add(New ToolStripMenuItem)
        If MnuMainSelectionExport.DropDownItems.Count = 0 Then MnuMainSelectionExport.DropDownItems.Add(New ToolStripMenuItem)
        If MnuMainSelectionPrint.DropDownItems.Count = 0 Then MnuMainSelectionPrint.DropDownItems.Add(New ToolStripMenuItem)
        If MnuMainSelectionClipboard.DropDownItems.Count = 0 Then MnuMainSelectionClipboard.DropDownItems.Add(New ToolStripMenuItem)
        If MnuMainSelectionAction.DropDownItems.Count = 0 Then MnuMainSelectionAction.DropDownItems.Add(New ToolStripMenuItem)
    End Sub
#End Region

End Class
