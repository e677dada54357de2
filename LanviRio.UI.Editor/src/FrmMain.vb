Option Strict On
Option Explicit On

Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common.Extern
Imports LanviRio.Common.XmlSettings
Imports LanviRio.Loader.Manifest
Imports LanviRio.Domain
Imports LanviRio.Settings
Imports LanviRio.UI.Components
Imports LanviRio.UI.Editor.Manifest
Imports LanviRio.UI.ErrorHandling
Imports LanviRio.Settings.Editor.Local
Imports LanviRio.UI.Components.AutoUpdate
Imports System.ComponentModel


''' <summary>
''' Main editor window. DatabaseState owns the open database and its manifest. Its DatabaseOpened
''' and DatabaseClosing events build up and tear down the editing UI, and its dialog-request events
''' are answered by handlers near the end of this class. Edits go through manifestMutable. Saving
''' hands that editor and the loaded manifest to DatabaseModifier and then reloads. TreGeneral
''' chooses which part of the manifest is shown in CntProperties or in one of the five item lists.
''' </summary>
Public Class FrmMain

    Inherits Form

#Region "Properties"

    ''' <summary>
    ''' Set by the MarkedDirty event of the current ManifestEditor. Cleared when a database opens,
    ''' when one closes, and after a successful save; a failed save leaves it unchanged. The close
    ''' prompts in DatabaseClosing and FrmMain_FormClosing read it together with
    ''' ShowDirtyDataConfirmation.
    ''' </summary>
    Private isDirty As Boolean = False

    ''' <summary>
    ''' The open-database state. Every open, create, reload and close in this form goes through it,
    ''' and its events drive the UI.
    ''' </summary>
    Private WithEvents DatabaseState As DatabaseController = New DatabaseController

    ''' <summary>
    ''' The startup check at the end of the constructor is asynchronous and reports back through
    ''' CheckForUpdatesAsyncCompleted. RunUpdateOnClose is read in FrmMain_FormClosing, set by the
    ''' manual update menu, and cleared when the user cancels a database close.
    ''' </summary>
    Private WithEvents AutoUpdateController As AutoUpdateController = New AutoUpdateController

    Private WithEvents LicenseManager As XmlSettingsController

    ''' <summary>
    ''' Built in DatabaseOpened only when the loaded manifest validates, and set to Nothing when a
    ''' database closes. Because it is declared WithEvents, assigning a new instance moves the
    ''' MarkedDirty handler to that instance, and assigning Nothing detaches it.
    ''' </summary>
    Private WithEvents manifestMutable As ManifestEditor

    'navigation items
    Private treOrganizerInfo As TreeNode
    ''' <summary>
    ''' ShowNode identifies the selected node by reference, so these fields must hold the same
    ''' instances that LoadManifestOrganizer added to TreGeneral.
    ''' </summary>
    Private treOrganizerEnums As TreeNode
    Private treOrganizerEntityDefinition As TreeNode
    Private treOrganizerFields As TreeNode
    Private treOrganizerDefaultColumns As TreeNode
    Private treOrganizerActions As TreeNode
    Private treOrganizerSummary As TreeNode
    Private treOrganizerMainFormToolBar As TreeNode

    ''' <summary>
    ''' Set only by save-and-close, just before Me.Close, so that FrmMain_FormClosing skips both
    ''' confirmation prompts.
    ''' </summary>
    Private forceCloseApp As Boolean
    ''' <summary>
    ''' Assigned only as the last step of the constructor. While it is False, the migration handler
    ''' cancels instead of showing FrmMigration, and OpenDatabase queues its dialogs in
    ''' delayedActionsToShown.
    ''' </summary>
    Private ReadOnly constructorDone As Boolean
    ''' <summary>
    ''' Run and then set to Nothing in FrmMain_Shown. Additions are therefore only valid while
    ''' constructorDone is False, which is the only time OpenDatabase adds to it.
    ''' </summary>
    Private delayedActionsToShown As List(Of Action) = New List(Of Action)
    ''' <summary>
    ''' Holds the location and size from the last time the window was in the Normal state, so
    ''' maximized or minimized bounds are not recorded. It is handed to StoreSettings when the form
    ''' closes.
    ''' </summary>
    Private ReadOnly formWindowStateNormalInfo As WindowStateNormalInfo = New WindowStateNormalInfo

    Private ReadOnly FormHelp As FormHelpHelper = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Editor)

#End Region

#Region "Methods"

    ''' <summary>
    ''' The order matters here. The font percentage and the license check run before any control
    ''' exists. Scaling and width fixes run after InitializeComponent. Opening a command-line
    ''' database happens while constructorDone is still False, so its dialogs are deferred to Shown.
    ''' </summary>
    Public Sub New()

        ' Registers the stored percentage with the font helper before the controls are created;
        ' AdjustFonts later scales control fonts through the same helper.
        Helpers.FontSizePercentageHelper.SetOrIgnore(KeyValueSettings.Instance.MainForm.ApplicationFontPercentage)

        ' End stops the whole process at once, before any window is shown and without saving
        ' settings.
        If Not LicenseController.IsLicenseAccepted(KeyValueSettings.Instance.MainForm) Then

            End

        End If

        ' Copied before any check is started, so the startup check further down already uses the
        ' stored beta preference.
        AutoUpdateController.CheckForBetaUpdates = KeyValueSettings.Instance.MainForm.CheckForBetaUpdates

        InitializeFormAppearance()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.MnuMainDebug.DropDownDirection = ToolStripDropDownDirection.BelowLeft

        ' The debug menu appears only when the debug command-line parameter is present.
        Me.MnuMainDebug.Visible = My.Application.CommandLineParameters.Debug
        ' The designer text is used as a format string, and the application title fills its {0}
        ' placeholder.
        Me.MnuMainHelpVisitWebsite.Text = String.Format(Me.MnuMainHelpVisitWebsite.Text, My.Application.Info.Title)
        AdjustFonts()

        'scaling dpi
        Dim formGraphics As Graphics = Me.CreateGraphics()

        Helpers.ImageScalingHelper.ScaleToolStrip(Me.TlbMain, formGraphics)
        Helpers.ImageScalingHelper.ScaleToolStrip(Me.TlbManifest, formGraphics)
        Helpers.ImageScalingHelper.ScaleToolStrip(Me.TlbProperties, formGraphics)
        Helpers.ImageScalingHelper.ScaleMenuStrip(Me.MnuMain, formGraphics)
        Helpers.ImageScalingHelper.ScaleStatusStrip(Me.StaMain, formGraphics)
        ' Fills ImgTreeScaled from ImgTree for the current DPI. TreGeneral uses ImgTreeScaled as
        ' its ImageList, so the node image indices in LoadManifestOrganizer refer to the scaled
        ' list.
        Helpers.ImageScalingHelper.ScaleImageList(Me.ImgTree, Me.ImgTreeScaled, formGraphics)
        formGraphics.Dispose()

        ' set widths
        Dim maxWidth As List(Of Integer) = New List(Of Integer) From {
            Me.CntActionsTree.TlbMain.PreferredSize.Width,
            Me.CntEnumsTree.TlbMain.PreferredSize.Width,
            Me.CntFieldsTree.TlbMain.PreferredSize.Width,
            Me.CntSummaryTree.TlbMain.PreferredSize.Width,
            Me.CntMainFormToolbarItems.TlbMain.PreferredSize.Width,
            Me.PanSecondLevel.Width
        }
        ' Widens the panel to the largest toolbar width, keeping its own width as a minimum. For
        ' example, toolbars of 180, 240, 200, 210 and 190 pixels with a panel of 220 give a panel
        ' of 240.
        Me.PanSecondLevel.Width = maxWidth.Max

        ' AutoSize is turned off first; otherwise the toolbar would size itself and ignore the
        ' height copied from TlbManifest on the next line.
        TlbProperties.AutoSize = False
        TlbProperties.Height = Me.TlbManifest.Height

        Me.StaMainAppVersion.Text = My.Application.Info.Version.ToString
        Me.StaMainFontPercentage.Text = String.Format("{0} %", KeyValueSettings.Instance.MainForm.ApplicationFontPercentage)

        Me.UpdateFormTile(Nothing)
        LoadManifestOrganizer()
        ' Controls registered with SetIsManifestRequired(True) in the designer depend on this
        ' flag, and LoadLayout applies it. The editor area stays hidden until DatabaseOpened shows
        ' it.
        CntRequiresConditions.ManifestIsOpen = False
        CntRequiresConditions.LoadLayout()
        Me.SpcMain.Visible = False

        ' The comparison with Nothing is a VB string comparison, so an empty path is treated the
        ' same as no path.
        If My.Application.CommandLineParameters.ManifestPath <> Nothing Then
            OpenDatabase(My.Application.CommandLineParameters.ManifestPath)
        Else
            UpdateFormTile(Nothing)
        End If

        ' The check is skipped on the first start. FirstStart is cleared in FrmMain_FormClosing,
        ' so the second launch is the first one that can run it.
        If KeyValueSettings.Instance.MainForm.CheckForUpdatesAtStartup And Not KeyValueSettings.Instance.MainForm.FirstStart Then
            Me.AutoUpdateController.CheckForUpdatesAsync()
        End If

        ' Stored window settings are applied last. From the next line on, migration and validation
        ' dialogs are shown immediately instead of being deferred.
        FormSettingHelper.ApplySettingsToForm(Me, KeyValueSettings.Instance.MainForm)
        Me.constructorDone = True
    End Sub

#End Region

    ''' <summary>
    ''' The manifest as loaded by DatabaseState. It is the source object for both ManifestEditor and
    ''' DatabaseModifier; edits are made through manifestMutable, not through this property.
    ''' </summary>
    Public ReadOnly Property Manifest As EntityManifest
        Get
            Return DatabaseState.Manifest
        End Get

    End Property

    ''' <summary>
    ''' Builds the UI for a freshly opened or reloaded database. When validation fails, no new
    ''' ManifestEditor is created. The five item controls and CntProperties all receive the same
    ''' manifestMutable, so an edit made anywhere raises the one MarkedDirty event.
    ''' </summary>
    Private Sub DatabaseOpened(sender As Object, e As EventArgs) Handles DatabaseState.DatabaseOpened

        If Me.DatabaseState.ValidationResult.Valid Then
            Me.manifestMutable = New ManifestEditor(Me.Manifest)
        End If
        Me.ClearDirtyState()
        Me.CntProperties.ManifestEditor = manifestMutable

        UpdateFormTile(Me.Manifest.DatabaseConnection.Path)

        LoadEnumsTree()
        LoadFieldsTree()
        LoadActionsTree()
        LoadSummaryTree()
        LoadMainFormToolbarTree()

        CntRequiresConditions.ManifestIsOpen = True
        CntRequiresConditions.LoadLayout()
        Me.SpcMain.Visible = True
        Me.TreGeneral.SelectedNode = treOrganizerInfo
        ' Setting SelectedNode to the node that is already selected does not raise AfterSelect.
        ' ShowNode is therefore called directly to fill the property area.
        ShowNode(Me.TreGeneral.SelectedNode)

    End Sub

    ''' <summary>
    ''' When a close is requested with pending changes, the user is asked unless the close is an
    ''' ApplicationExitCall. Answering No cancels the close and also clears RunUpdateOnClose, so an
    ''' update requested through the menu is not run. Once the close goes ahead, every list and
    ''' editor is emptied before manifestMutable is released.
    ''' </summary>
    Private Sub DatabaseClosing(sender As Object, e As FormClosingEventArgs) Handles DatabaseState.DatabaseClosing

        ' AndAlso ensures the message box appears only when the close reason and the dirty and
        ' setting checks all allow it.
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso (Me.isDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation) AndAlso Helpers.MessageBoxHelper.ShowMessageboxCloseDatabasePendingChanges() = DialogResult.No Then
            Me.AutoUpdateController.RunUpdateOnClose = False
            e.Cancel = True
        End If

        If Not e.Cancel Then
            ClearDirtyState()
            UpdateFormTile(Nothing)
            CntProperties.ClearObject()
            Me.CntEnumsTree.ClearObject()
            Me.CntFieldsTree.ClearObject()
            Me.CntActionsTree.ClearObject()
            Me.CntSummaryTree.ClearObject()
            Me.CntMainFormToolbarItems.ClearObject()
            Me.CntValidationResultList.ValidationResult = Nothing
            CntValidationResultList.LoadList()
            CntRequiresConditions.ManifestIsOpen = False
            CntRequiresConditions.LoadLayout()
            Me.SpcMain.Visible = False
            ' Released last, after every control that held the editor has been cleared; being
            ' WithEvents, this also detaches SetDirtyState.
            Me.manifestMutable = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Called only from FrmMain_FormClosing, after the database has been closed.
    ''' </summary>
    Private Sub SaveLocalSettings()
        My.Application.LocalSettingsManager.SaveSettings()
    End Sub


    Private Sub NewDatabase(sender As Object, e As EventArgs) Handles MnuMainFileNew.Click, CntWelcome.NewDatabaseClicked
        NewDatabase()
    End Sub

    ''' <summary>
    ''' CreateDatabase asks for a template and an engine through the ShowNewDatabaseTemplateDialog
    ''' and ShowNewDatabaseEngineDialog handlers. The results dialog appears when Shift is held, or
    ''' when the creation was not cancelled and the result is invalid or has warnings. For example,
    ''' a valid result with one warning is shown, while a cancelled creation is not.
    ''' </summary>
    Private Sub NewDatabase()
        DatabaseState.CreateDatabase()

        'validate if user press shift key
        If My.Computer.Keyboard.ShiftKeyDown Or (Not DatabaseState.Cancelled And (Not DatabaseState.ValidationResult.Valid Or DatabaseState.ValidationResult.HasWarnings)) Then
            Using frmResults = New FrmValidationResults(DatabaseState.ValidationResult, Nothing, LangResource.DatabaseCreationResults)
                frmResults.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub BrowseDatabase(sender As Object, e As EventArgs) Handles MnuMainFileOpen.Click, CntWelcome.OpenDatabaseClicked
        BrowseDatabase()
    End Sub

    ''' <summary>
    ''' A Nothing path means the browse dialog was dismissed, and nothing is opened.
    ''' </summary>
    Private Sub BrowseDatabase()
        Dim path As String

        path = New DatabaseBrowser().BrowseOpenDatabase

        If path IsNot Nothing Then
            Me.OpenDatabase(path)
        End If

    End Sub

    Public Sub OpenDatabase(path As String)
        OpenDatabase(path, Nothing)
    End Sub

    ''' <summary>
    ''' Any open database is closed first. That close can be cancelled by the pending-changes prompt
    ''' in DatabaseClosing, so the second IsDatabaseOpen check skips opening in that case. A
    ''' non-Nothing validationResult receives every rule produced by the open.
    ''' </summary>
    Public Sub OpenDatabase(path As String, validationResult As ValidationResult)

        If Me.DatabaseState.IsDatabaseOpen Then
            Me.DatabaseState.CloseDatabase(False)
        End If

        If Not DatabaseState.IsDatabaseOpen Then

            DatabaseState.OpenDatabase(path)

            ' During construction the migration handler only sets a flag and cancels. The whole
            ' open is then queued for Shown, when the handler can show FrmMigration.
            If Not constructorDone And constructorDatabaseMigrationRequired Then
                ' The queued call uses the one-argument overload, so the caller's validationResult
                ' is not filled a second time.
                delayedActionsToShown.Add(Sub() OpenDatabase(path))
            ElseIf (Not DatabaseState.Cancelled And Not DatabaseState.ValidationResult.Valid) Or My.Computer.Keyboard.ShiftKeyDown Then

                'validate if user holds down shift key
                If constructorDone Then
                    Using frmResults = New FrmValidationResults(DatabaseState.ValidationResult, path, LangResource.ReadManifestFromDatabaseResults)
                        frmResults.ShowDialog()
                    End Using
                Else
                    ' Before the form is shown, the same results dialog is queued for
                    ' FrmMain_Shown. It captures DatabaseState's result as it is at the moment the
                    ' dialog runs.
                    delayedActionsToShown.Add(Sub()
                                                  Using frmResults = New FrmValidationResults(DatabaseState.ValidationResult, path, LangResource.ReadManifestFromDatabaseResults)
                                                      frmResults.ShowDialog()
                                                  End Using
                                              End Sub)

                End If
            End If

            ' Rules are copied one by one into the caller's object rather than replacing it, so
            ' the caller's earlier rules are kept.
            If validationResult IsNot Nothing Then
                For Each rule In DatabaseState.ValidationResult.Rules
                    validationResult.Rules.Add(rule)
                Next
            End If

        End If
    End Sub

    Private Sub RefreshDatabase(sender As Object, e As EventArgs) Handles TlbMainRefresh.Click
        RefreshDatabase()
    End Sub

    ''' <summary>
    ''' The reload runs while drawing is suspended, so intermediate states of the window are not
    ''' painted; ResumeDrawing must follow every SuspendDrawing.
    ''' </summary>
    Private Sub RefreshDatabase()
        Me.SuspendDrawing()
        DatabaseState.ReloadManifest()
        Me.ResumeDrawing()
    End Sub

    Private Sub CloseDatabase(sender As Object, e As EventArgs) Handles MnuMainFileClose.Click
        CloseDatabase()
    End Sub

    Public Sub CloseDatabase()
        DatabaseState.CloseDatabase(False)
    End Sub

    Private Sub SaveDatabase(sender As Object, e As EventArgs) Handles TlbMainSave.Click
        SaveDatabase()
    End Sub

    ''' <summary>
    ''' Closes the database and the application only when a database was open and the save,
    ''' including the reload afterwards, ended valid. forceCloseApp suppresses both closing prompts.
    ''' </summary>
    Private Sub SaveAndCloseDatabase(sender As Object, e As EventArgs) Handles TlbMainSaveAndClose.Click
        Dim validationResult As ValidationResult = Me.SaveDatabase

        If validationResult IsNot Nothing AndAlso validationResult.Valid Then
            CloseDatabase()
            forceCloseApp = True
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when no database is open; otherwise it returns the full log of the save. The
    ''' steps run in this order: apply the changes, reload, report, offer the backup folder, and
    ''' close the database if anything failed. For example, if the write succeeds but the reload
    ''' reports an error, the log ends invalid, a failure rule is added, the backup is offered if
    ''' one exists, and the database is closed.
    ''' </summary>
    Private Function SaveDatabase() As ValidationResult
        Dim result As ValidationResult
        Dim modifier As DatabaseModifier
        Dim showBackup As Boolean
        Dim tempValidationResult As ValidationResult

        If Not DatabaseState.IsDatabaseOpen Then
            result = Nothing
        Else
            ' Raises validation on the child controls, so a value still held in the focused
            ' control is processed before the changes are written.
            ValidateChildren()

            tempValidationResult = New ValidationResult
            tempValidationResult.Rules.Add(New ValidationRuleSucces(LangResource.Editor, LangResource.StartedSavingChanges))

            modifier = Nothing

            ' FrmLoading runs the lambda. modifier is assigned inside the closure so that its
            ' BackupFolderPath can be read after the dialog closes.
            Using f = New FrmLoading(Sub()
                                         modifier = New DatabaseModifier(Manifest, manifestMutable)
                                         modifier.ModifyDatabase(tempValidationResult)
                                     End Sub)
                f.ShowDialog()
            End Using

            ' Only a valid write clears the dirty state and reloads. The reload's rules are merged
            ' into the same log, so a failure during reload also makes the whole save invalid.
            If tempValidationResult.Valid Then

                Me.ClearDirtyState()
                tempValidationResult.Rules.Add(New ValidationRuleSucces(LangResource.Editor, LangResource.SuccesfullySavedChanges))
                tempValidationResult.Rules.Add(New ValidationRuleSucces(LangResource.Editor, LangResource.StartedReOpeningDatabaseToReflectChanges))

                Dim sDatabasePath As String = Manifest.DatabaseConnection.Path
                Me.SuspendDrawing()
                DatabaseState.ReloadManifest()
                tempValidationResult.Add(DatabaseState.ValidationResult)
                Me.ResumeDrawing()
                If tempValidationResult.Valid Then
                    tempValidationResult.Rules.Add(New ValidationRuleSucces(LangResource.Editor, LangResource.SuccesfullyReOpenedDatabase))

                End If

            End If

            If Not tempValidationResult.Valid Then
                tempValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.Editor, LangResource.FailureDuringSavingChanges))

                ' A backup path exists only when DatabaseModifier created one; without a path no
                ' backup message or prompt is shown.
                If modifier.BackupFolderPath IsNot Nothing Then
                    showBackup = True
                    tempValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.Editor, LangResource.DatabaseBackupAvailableAt & modifier.BackupFolderPath))
                End If

            End If

            ' The bottom list shows the log whether the save succeeded or failed.
            CntValidationResultList.ValidationResult = tempValidationResult
            CntValidationResultList.LoadList()

            If showBackup Then

                ' Answering Yes opens the backup folder. A failure to start the process is caught
                ' and reported, so it does not end the save.
                If MessageBox.Show(LangResource.AnErrorOccuredDuringAlteringTheDatabaseTheDatabaseCouldBeCorruptNow, LangResource._Error, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                    Try
                        Dim backupHelper As New ProcessStartHelper(False, Nothing, modifier.BackupFolderPath)
                        backupHelper.Start()
                    Catch ex As Exception
                        MessageBox.Show(LangResource.UnableToOpenBackupLocation & Environment.NewLine & Environment.NewLine & ex.Message, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If

            ' After a failure the dirty flag is still set, so closing may bring up the
            ' pending-changes prompt, and the user can keep the database open.
            If Not tempValidationResult.Valid Then
                CloseDatabase()
            End If

            result = tempValidationResult
        End If

        Return result

    End Function

    ''' <summary>
    ''' The empty result is given to the list before it is filled, and LoadList then shows
    ''' everything the validation added.
    ''' </summary>
    Private Sub ValidateManifest(sender As Object, e As EventArgs) Handles TlbManifestValidate.Click
        Dim validationResult = New ValidationResult
        CntValidationResultList.ValidationResult = validationResult
        ValidateManifest(validationResult)
        CntValidationResultList.LoadList()
    End Sub

    Private Sub ValidateManifest(validationResult As ValidationResult)
        ValidateManifest(manifestMutable, validationResult)
    End Sub

    ''' <summary>
    ''' Runs three stages, each only if everything before it is valid: object-model validation,
    ''' conversion to XML with ManifestWriter, and loading that XML with XmlManifestLoader. Valid
    ''' covers every rule in the result, so a result that already held failed rules from a caller
    ''' stops after the first stage.
    ''' </summary>
    Public Shared Sub ValidateManifest(manifestMutable As ManifestEditor, validationResult As ValidationResult)

        validationResult.Rules.Add(New ValidationRuleSucces(LangResource.Validation, LangResource.StartedValidationOfManifestObjectModel))
        manifestMutable.Validate(validationResult)

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.Validation, LangResource.SuccessfullyValidatedManifestObjectModel))
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.Validation, LangResource.StartedValidationOfManifestXML))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.Validation, LangResource.FailedValidatingManifestObjectModel))
            Exit Sub
        End If

        Dim manifestWriter As ManifestWriter
        Dim tempManifestXml As String = Nothing
        Dim tempConnection As DummyDataAccessConnectionInfoEditor

        Try
            manifestWriter = New ManifestWriter(manifestMutable)
            ' A conversion exception becomes a failed rule that carries the exception, so the next
            ' Valid check skips the XML stage instead of throwing.
            tempManifestXml = manifestWriter.GetManifextXml
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.Validation, LangResource.ErrorWhenConvertingManifestObjectModelToManifestXML, ex))
        End Try

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.Validation, LangResource.SuccessfullyConvertedManifestObjectModelToManifestXML))

            ' The XML is checked against a DummyDataAccessConnectionInfoEditor, not against the
            ' connection of the open database.
            tempConnection = New DummyDataAccessConnectionInfoEditor()

            Using loader = New XmlManifestLoader(tempConnection, tempManifestXml)
                loader.Validate(validationResult, False)
            End Using

            If validationResult.Valid Then
                validationResult.Rules.Add(New ValidationRuleSucces(LangResource.Validation, LangResource.SuccessfullyValidatedManifestXML))
                validationResult.Rules.Add(New ValidationRuleSucces(LangResource.Validation, LangResource.ValidationSuccessfullNoErrors))
            End If

        End If

    End Sub

#Region "Manifest"



    ''' <summary>
    ''' Only the form's direct children are adjusted. TlbManifest sits inside PanFirstLevel and is
    ''' therefore adjusted explicitly.
    ''' </summary>
    Private Sub AdjustFonts()
        For Each ctrl As Control In Me.Controls
            ctrl.Font = FontSizePercentageHelper.AdjustFont(ctrl.Font)
        Next

        TlbManifest.Font = FontSizePercentageHelper.AdjustFont(TlbManifest.Font)
        Me.StaMain.Font = FontSizePercentageHelper.AdjustFont(Me.StaMain.Font)
    End Sub

    Private Sub InitializeFormAppearance()
    End Sub

    ''' <summary>
    ''' Called from FrmMain_FormClosing together with the normal-state bounds tracked by
    ''' UpdateFormWindowStateNormalInfo.
    ''' </summary>
    Private Sub StoreLocalLayoutSettings()
        FormSettingHelper.StoreSettings(Me, KeyValueSettings.Instance.MainForm, formWindowStateNormalInfo)
    End Sub

#Region "Dirty State"

    ''' <summary>
    ''' Handles MarkedDirty of whichever ManifestEditor is currently assigned. StaMainIsDirty is the
    ''' only control registered with SetIsExcluded(True) in the designer.
    ''' </summary>
    Private Sub SetDirtyState(sender As Object, e As EventArgs) Handles manifestMutable.MarkedDirty
        Me.isDirty = True
        StaMainIsDirty.Enabled = True
    End Sub

    Private Sub ClearDirtyState()
        Me.isDirty = False
        StaMainIsDirty.Enabled = False
    End Sub

#End Region

#End Region

#Region "Declarations"

    ''' <summary>
    ''' The comparison with Nothing is a VB string comparison, so an empty path also produces the
    ''' title without a path.
    ''' </summary>
    Private Sub UpdateFormTile(manifestPath As String)

        If manifestPath = Nothing Then
            Me.Text = String.Format(LangResource.DatabaseProgrammaProEditor, My.Application.Info.Title)
        Else
            Me.Text = String.Format(LangResource.DatabaseProgrammaProEditor0, My.Application.Info.Title, manifestPath)
        End If
    End Sub

#Region "Node handling"


    ''' <summary>
    ''' Does nothing while no database is open, which covers the tree selections made during
    ''' construction. Info, entity definition and default columns load a single object into
    ''' CntProperties and hide the second-level panel. Enumerations, fields, actions, summary and
    ''' toolbar show exactly one of the five list controls, reload its items and open its properties
    ''' in CntProperties.
    ''' </summary>
    Private Sub ShowNode(n As TreeNode)
        If Me.DatabaseState.IsDatabaseOpen AndAlso Me.manifestMutable IsNot Nothing Then
            Me.SuspendLayout()

            If n Is Me.treOrganizerInfo Then
                Me.TxtHeaderSecondLevel.Text = String.Empty
                Me.TxtHeaderThirdLevel.Text = LangResource.ManageManifestInformation
                Me.PanSecondLevel.Visible = False
                Me.CntProperties.EditObject = manifestMutable.Info
                Me.CntProperties.LoadObject()
            ElseIf n Is Me.treOrganizerEntityDefinition Then
                Me.TxtHeaderSecondLevel.Text = String.Empty
                Me.TxtHeaderThirdLevel.Text = LangResource.ManageEntityDefinition
                Me.PanSecondLevel.Visible = False
                Me.CntProperties.EditObject = manifestMutable.EntityDefinition
                Me.CntProperties.LoadObject()
            ElseIf n Is Me.treOrganizerDefaultColumns Then
                Me.TxtHeaderSecondLevel.Text = String.Empty
                Me.TxtHeaderThirdLevel.Text = LangResource.ManageEntityDefaultColumns
                Me.PanSecondLevel.Visible = False
                Me.CntProperties.EditObject = manifestMutable.EntityDefinition.DefaultColumnsEntityTableMutable
                Me.CntProperties.LoadObject()
            ElseIf n Is Me.treOrganizerEnums Then
                Me.TxtHeaderSecondLevel.Text = LangResource.ManageEnumerations
                Me.TxtHeaderThirdLevel.Text = LangResource.ManageEnumeration
                Me.CntFieldsTree.Visible = False
                Me.CntEnumsTree.Visible = True
                Me.CntActionsTree.Visible = False
                Me.CntSummaryTree.Visible = False
                Me.CntMainFormToolbarItems.Visible = False
                Me.PanSecondLevel.Visible = True
                Me.CntEnumsTree.LoadItems()
                Me.CntEnumsTree.OpenProperties()
            ElseIf n Is Me.treOrganizerFields Then
                Me.TxtHeaderSecondLevel.Text = LangResource.ManageEntityFields
                Me.TxtHeaderThirdLevel.Text = LangResource.ManageEntityField
                Me.CntFieldsTree.Visible = True
                Me.CntEnumsTree.Visible = False
                Me.CntActionsTree.Visible = False
                Me.CntSummaryTree.Visible = False
                Me.CntMainFormToolbarItems.Visible = False
                Me.PanSecondLevel.Visible = True
                Me.CntFieldsTree.LoadItems()
                Me.CntFieldsTree.OpenProperties()
            ElseIf n Is Me.treOrganizerActions Then
                Me.TxtHeaderSecondLevel.Text = LangResource.ManageEntityActions
                Me.TxtHeaderThirdLevel.Text = LangResource.ManageEntityAction
                Me.CntFieldsTree.Visible = False
                Me.CntEnumsTree.Visible = False
                Me.CntActionsTree.Visible = True
                Me.CntSummaryTree.Visible = False
                Me.CntMainFormToolbarItems.Visible = False
                Me.PanSecondLevel.Visible = True
                Me.CntActionsTree.LoadItems()
                Me.CntActionsTree.OpenProperties()
            ElseIf n Is Me.treOrganizerSummary Then
                Me.TxtHeaderSecondLevel.Text = LangResource.ManageEntitySummaryDefinition
                Me.TxtHeaderThirdLevel.Text = LangResource.ManageEntitySummaryTab
                Me.CntFieldsTree.Visible = False
                Me.CntEnumsTree.Visible = False
                Me.CntActionsTree.Visible = False
                Me.CntSummaryTree.Visible = True
                Me.CntMainFormToolbarItems.Visible = False
                Me.PanSecondLevel.Visible = True
                Me.CntSummaryTree.LoadItems()
                Me.CntSummaryTree.OpenProperties()
            ElseIf n Is Me.treOrganizerMainFormToolBar Then
                Me.TxtHeaderSecondLevel.Text = LangResource.ManageMainformToolbarItems
                Me.TxtHeaderThirdLevel.Text = LangResource.ManageMainformToolbarItem
                Me.CntFieldsTree.Visible = False
                Me.CntEnumsTree.Visible = False
                Me.CntActionsTree.Visible = False
                Me.CntSummaryTree.Visible = False
                Me.CntMainFormToolbarItems.Visible = True
                Me.PanSecondLevel.Visible = True
                Me.CntMainFormToolbarItems.LoadItems()
                Me.CntMainFormToolbarItems.OpenProperties()
            End If

            ' Pairs with the SuspendLayout above and runs for every node, including one that
            ' matches no branch.
            Me.ResumeLayout()
        End If
    End Sub

#Region "Load"

    ''' <summary>
    ''' Runs once from the constructor and builds four root nodes; Fields, Default columns, Actions
    ''' and Summary are children of Entity definition. The image indices refer to ImgTreeScaled; for
    ''' example, Fields uses 1 and Main form toolbar uses 9. Selecting the Info node here raises
    ''' AfterSelect while no database is open, and ShowNode then ignores it.
    ''' </summary>
    Private Sub LoadManifestOrganizer()

        'clear tree
        Me.TreGeneral.Nodes.Clear()

        treOrganizerInfo = New TreeNode(LangResource.ManifestInformation, 3, 3)
        treOrganizerEnums = New TreeNode(LangResource.Enumerations, 5, 5)
        treOrganizerEntityDefinition = New TreeNode(LangResource.EntityDefinition, 2, 2)
        treOrganizerMainFormToolBar = New TreeNode(LangResource.MainformToolbar, 9, 9)
        treOrganizerFields = New TreeNode(LangResource.Fields, 1, 1)
        treOrganizerDefaultColumns = New TreeNode(LangResource.DefaultColumns, 7, 7)
        treOrganizerActions = New TreeNode(LangResource.Actions, 6, 6)
        treOrganizerSummary = New TreeNode(LangResource.Summary, 8, 8)

        'add entity definition subitems
        treOrganizerEntityDefinition.Nodes.Add(treOrganizerFields)
        treOrganizerEntityDefinition.Nodes.Add(treOrganizerDefaultColumns)
        treOrganizerEntityDefinition.Nodes.Add(treOrganizerActions)
        treOrganizerEntityDefinition.Nodes.Add(treOrganizerSummary)

        Me.TreGeneral.Nodes.Add(Me.treOrganizerInfo)
        Me.TreGeneral.Nodes.Add(Me.treOrganizerEnums)
        Me.TreGeneral.Nodes.Add(Me.treOrganizerEntityDefinition)
        Me.TreGeneral.Nodes.Add(Me.treOrganizerMainFormToolBar)

        Me.TreGeneral.SelectedNode = treOrganizerInfo
        Me.TreGeneral.ExpandAll()

    End Sub

    ''' <summary>
    ''' ClearObject removes items from a previous manifest before the control is rebound. The enums,
    ''' actions, summary and toolbar loaders below follow the same pattern, and all of them share
    ''' CntProperties as their property editor.
    ''' </summary>
    Private Sub LoadFieldsTree()

        'assign to lst control
        Me.CntFieldsTree.ClearObject()
        Me.CntFieldsTree.ManifestMutable = manifestMutable
        Me.CntFieldsTree.DynamicEditor = CntProperties
        Me.CntFieldsTree.LoadItems()

    End Sub

    Private Sub LoadEnumsTree()

        'assign to lst control
        Me.CntEnumsTree.ClearObject()
        Me.CntEnumsTree.ManifestMutable = manifestMutable
        Me.CntEnumsTree.DynamicEditor = CntProperties
        Me.CntEnumsTree.LoadItems()

    End Sub

    Private Sub LoadActionsTree()

        'assign to lst control
        Me.CntActionsTree.ClearObject()
        Me.CntActionsTree.ManifestMutable = manifestMutable
        Me.CntActionsTree.DynamicEditor = CntProperties
        Me.CntActionsTree.LoadItems()

    End Sub

    Private Sub LoadSummaryTree()

        'assign to lst control
        Me.CntSummaryTree.ClearObject()
        Me.CntSummaryTree.ManifestMutable = manifestMutable
        Me.CntSummaryTree.DynamicEditor = CntProperties
        Me.CntSummaryTree.LoadItems()

    End Sub

    Private Sub LoadMainFormToolbarTree()

        'assign to lst control
        Me.CntMainFormToolbarItems.ClearObject()
        Me.CntMainFormToolbarItems.ManifestMutable = manifestMutable
        Me.CntMainFormToolbarItems.DynamicEditor = CntProperties
        Me.CntMainFormToolbarItems.LoadItems()

    End Sub

#End Region

#Region "Handlers"
    Private Sub TreGeneral_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreGeneral.AfterSelect
        Me.ShowNode(e.Node)
    End Sub

#End Region

#End Region

#End Region

    ''' <summary>
    ''' Read when the window handle is created. One extended window style bit is ORed into the base
    ''' parameters, and every other style is kept.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H2000000
            Return cp
        End Get
    End Property


    ''' <summary>
    ''' Goes through FrmMain_FormClosing, so the usual confirmation prompts apply.
    ''' </summary>
    Private Sub MnuMainFileExit_Click(sender As Object, e As EventArgs) Handles MnuMainFileExit.Click

        Me.Close()

    End Sub

    Private Sub MnuMainHelpOpenAppDir_Click(sender As Object, e As EventArgs) Handles MnuMainHelpOpenAppDir.Click
        Dim processHelper As ProcessStartHelper

        processHelper = New ProcessStartHelper(False, Nothing, Application.StartupPath)
        processHelper.Start()
    End Sub

    ''' <summary>
    ''' Opens the folder that contains the open database file and does nothing when no database is
    ''' open.
    ''' </summary>
    Private Sub MnuMainHelpOpenAddressbookDir_Click(sender As Object, e As EventArgs) Handles MnuMainHelpOpenAddressbookDir.Click

        If Me.DatabaseState.IsDatabaseOpen Then
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(Me.Manifest.DatabaseConnection.Path)
            Dim processHelper As ProcessStartHelper

            processHelper = New ProcessStartHelper(False, Nothing, fi.DirectoryName)
            processHelper.Start()
        End If
    End Sub

    Private Sub MnuMainHelpOpenDataDir_Click(sender As Object, e As EventArgs) Handles MnuMainHelpOpenDataDir.Click
        Dim processHelper As ProcessStartHelper

        processHelper = New ProcessStartHelper(False, Nothing, DataDirectoryHelper.DataDirectory)
        processHelper.Start()
    End Sub

    ''' <summary>
    ''' When forceCloseApp is not set, a user-initiated close with pending changes asks first.
    ''' Answering No cancels; answering Yes sets saveAbort, which skips the general exit prompt so
    ''' the user is asked only once. A close that is not cancelled stores the layout, closes the
    ''' database, saves settings and runs a pending update.
    ''' </summary>
    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim saveAbort As Boolean

        If Not Me.forceCloseApp Then

            If e.CloseReason = CloseReason.UserClosing And Me.isDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
                Me.Activate()
                If Helpers.MessageBoxHelper.ShowMessageboxAppExitPendingChanges() = DialogResult.No Then
                    e.Cancel = True
                Else
                    saveAbort = True
                End If
            End If

            If Not e.Cancel And Not saveAbort Then
                If e.CloseReason = CloseReason.UserClosing And KeyValueSettings.Instance.MainForm.ShowAppExitConfirmation Then
                    Me.Activate()
                    If Helpers.MessageBoxHelper.ShowMessageboxAppExit() = DialogResult.No Then
                        e.Cancel = True
                    End If
                End If
            End If

        End If

        If Not e.Cancel Then
            StoreLocalLayoutSettings()
            ' Cleared on every completed close; the constructor skips the startup update check
            ' only while this is still True.
            KeyValueSettings.Instance.MainForm.FirstStart = False
            If Me.DatabaseState.IsDatabaseOpen Then
                Me.DatabaseState.CloseDatabase(True)
            End If

            SaveLocalSettings()

            ' If the close was cancelled in this handler, the flag stays set and the update runs
            ' at the next completed close. Only a cancel in DatabaseClosing clears it.
            If Me.AutoUpdateController.RunUpdateOnClose Then
                Me.AutoUpdateController.RunUpdate()
            End If
        End If

    End Sub

    Private Sub MnuMainHelpAbout_Click(sender As Object, e As EventArgs) Handles MnuMainHelpAbout.Click

        Using frm = New FrmAbout
            frm.ShowDialog(Me)
        End Using

    End Sub

    Private Sub TlbMainToolsAppSettings_Click(sender As Object, e As EventArgs) Handles TlbMainToolsAppSettings.Click

        Using frm As FrmLocalSettings = New FrmLocalSettings()
            frm.ShowDialog()
        End Using

    End Sub


    ''' <summary>
    ''' Checks synchronously. Confirming the update dialog sets RunUpdateOnClose and closes the
    ''' form, and FrmMain_FormClosing then starts the update.
    ''' </summary>
    Private Sub MnuMainHelpAutoUpdate_Click(sender As Object, e As EventArgs) Handles MnuMainHelpAutoUpdate.Click

        If Me.AutoUpdateController.CheckForUpdates(False) Then
            If Me.AutoUpdateController.ShowUpdateUI(False) = DialogResult.OK Then
                Me.AutoUpdateController.RunUpdateOnClose = True
                Me.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Raised when the startup check finishes; a new version is announced with a balloon on the
    ''' status strip.
    ''' </summary>
    Private Sub AutoUpdateController_CheckForUpdatesAsyncCompleted(sender As Object, e As EventArgs) Handles AutoUpdateController.CheckForUpdatesAsyncCompleted

        If Me.AutoUpdateController.NewVersionAvailable Then
            Me.AutoUpdateController.ShowMainFormBalloonUI(Me.StaMain)

        End If

    End Sub

    ''' <summary>
    ''' Deferred actions run after the splash screen, in the order they were queued. The list is
    ''' then set to Nothing; OpenDatabase no longer adds to it because constructorDone is True by
    ''' then.
    ''' </summary>
    Private Sub FrmMain_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.CntValidationResultList.SetMessageColumnWidth(75)

        If KeyValueSettings.Instance.MainForm.ShowSplashScreen Then
            Using splash = New FrmSplashScreen(FrmSplashScreen.AppType.Editor)
                splash.ShowDialog()
            End Using
        End If

        For Each a As Action In delayedActionsToShown
            a.Invoke()
        Next

        delayedActionsToShown.Clear()
        delayedActionsToShown = Nothing

    End Sub


    Private Sub MnuMainHelpVisitWebsite_Click(sender As Object, e As EventArgs) Handles MnuMainHelpVisitWebsite.Click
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

    Private Sub MnuMainDebugShowPid_Click(sender As Object, e As EventArgs) Handles MnuMainDebugShowPid.Click
        MessageBoxHelper.ShowMessageboxShowPid()
    End Sub

    Private Sub FrmMain_LocationChanged(sender As Object, e As EventArgs) Handles MyBase.LocationChanged
        Me.UpdateFormWindowStateNormalInfo()
    End Sub

    Private Sub UpdateFormWindowStateNormalInfo()

        ' Only Normal bounds are recorded, so moving or resizing while maximized keeps the last
        ' normal location and size.
        If Me.WindowState = FormWindowState.Normal Then
            Me.formWindowStateNormalInfo.Location = Me.Location
            Me.formWindowStateNormalInfo.Size = Me.Size
        End If

    End Sub

    Private Sub FrmMain_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        Me.UpdateFormWindowStateNormalInfo()
    End Sub

    ''' <summary>
    ''' Works only because KeyPreview is True in the designer. Ctrl+Shift+S must be tested before
    ''' Ctrl+S, or save-and-close would never be reached. F5 refreshes whatever modifiers are held.
    ''' </summary>
    Private Sub FrmMain_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        If e.Shift And e.Control And Not e.Alt And
           e.KeyCode = Keys.S Then
            'keyboard shortcut ctrl + shift + s -> save and close
            SaveAndCloseDatabase(sender, e)
        ElseIf e.ControlOnly And
               e.KeyCode = Keys.S Then
            'keyboard shortcut ctrl + s -> save
            SaveDatabase(sender, e)
        ElseIf e.ControlOnly And
               e.KeyCode = Keys.N Then
            'keyboard shortcut ctrl + n -> new
            NewDatabase()
        ElseIf e.KeyCode = Keys.F5 Then
            RefreshDatabase(sender, e)
        End If

    End Sub

    Private Sub MnuMainHelpSendFeedback_Click(sender As Object, e As EventArgs) Handles MnuMainHelpSendFeedback.Click
        ErrorLogging.ShowDialogFeedback()
    End Sub

    ''' <summary>
    ''' Invoke runs the manual update handler on the form's UI thread and waits for it to finish, so
    ''' this event may be raised on any thread.
    ''' </summary>
    Private Sub AutoUpdateController_LaunchUI(sender As Object, e As EventArgs) Handles AutoUpdateController.LaunchUI
        Me.Invoke(New Action(Sub() MnuMainHelpAutoUpdate_Click(sender, e)))
    End Sub

    ''' <summary>
    ''' Set only when a migration was requested before construction finished, and read by
    ''' OpenDatabase to queue a reopen for Shown.
    ''' </summary>
    Private constructorDatabaseMigrationRequired As Boolean = False
    ''' <summary>
    ''' After construction, FrmMigration is shown and Cancel mirrors a cancelled dialog. During
    ''' construction the migration is cancelled with Success False, and the flag makes OpenDatabase
    ''' retry from Shown.
    ''' </summary>
    Private Sub DatabaseState_ShowMigrationRequiredDialog(sender As Object, e As MigrationEventArgs) Handles DatabaseState.ShowMigrationRequiredDialog

        If Me.constructorDone Then
            Using f = New FrmMigration(e.ManifestBase, e.ValidationResult)
                e.Cancel = f.ShowDialog = DialogResult.Cancel
            End Using
        Else
            Me.constructorDatabaseMigrationRequired = True
            e.Cancel = True
            e.Success = False
        End If
    End Sub

    ''' <summary>
    ''' FrmLoading runs the action that DatabaseState passes in while its dialog is shown.
    ''' </summary>
    Private Sub DatabaseState_ShowLoadingDialog(sender As Object, e As Action) Handles DatabaseState.ShowLoadingDialog
        Using f = New FrmLoading(e)
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Cancel mirrors the dialog result; the type and template are copied from the dialog even when
    ''' it was cancelled, and ManifestInfo is always Nothing.
    ''' </summary>
    Private Sub DatabaseState_ShowNewDatabaseTemplateDialog(sender As Object, e As NewDatabaseTemplateEventArgs) Handles DatabaseState.ShowNewDatabaseTemplateDialog
        Using f = New FrmNewDatabaseEditor
            e.Cancel = f.ShowDialog = DialogResult.Cancel
            e.DatabaseType = f.DatabaseType
            e.ManifestTemplate = f.ManifestTemplate
            e.ManifestInfo = Nothing
        End Using
    End Sub

    Private Sub DatabaseState_ShowNewDatabaseEngineDialog(sender As Object, e As NewDatabaseEngineEventArgs) Handles DatabaseState.ShowNewDatabaseEngineDialog

        ' The extension of the chosen database type selects the creator: .dbx1 uses
        ' SqliteDataAccesCreator and .dbx2 uses MssqlDataAccesCreator. Any other extension throws
        ' NotImplementedException.
        Select Case e.DatabaseType.Extension
            Case ".dbx1"
                e.DatabaseAccess = SqliteDataAccesCreator.Create
            Case ".dbx2"
                e.DatabaseAccess = MssqlDataAccesCreator.Create
            Case Else
                Throw New NotImplementedException
        End Select

        ' A creator that returns Nothing cancels the creation.
        e.Cancel = e.DatabaseAccess Is Nothing

    End Sub

    Private Sub MnuMainDebugShowCommandlineParams_Click(sender As Object, e As EventArgs) Handles MnuMainDebugShowCommandlineParams.Click
        ' The arguments are joined with single spaces, so an argument that contains spaces cannot
        ' be told apart from two arguments.
        MessageBox.Show(String.Join(Space(1), My.Application.CommandLineArgs), LangResource.CommandlineParameters, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Only clears the stored acceptance flag; the license check in the constructor acts on it at
    ''' the next start.
    ''' </summary>
    Private Sub MnuMainDebugForceResetLicense_Click(sender As Object, e As EventArgs) Handles MnuMainDebugForceResetLicense.Click
        KeyValueSettings.Instance.MainForm.LicenseAgreementAccepted = False
    End Sub

    Private Sub MnuMainDebugGC_Click(sender As Object, e As EventArgs) Handles MnuMainDebugGC.Click
        GCHelper.CollectAndWaitForPendingFinalizers()
    End Sub

    ''' <summary>
    ''' Throws an ArgumentException that nothing in this form catches, so it reaches the
    ''' application's unhandled-exception handling.
    ''' </summary>
    Private Sub TlbMainDebugEx_Click(sender As Object, e As EventArgs) Handles MnuMainDebugEx.Click
        Throw New ArgumentException("Test unhandeld exception")
    End Sub

    Private Sub TlbMainDebugErrReport_Click(sender As Object, e As EventArgs) Handles MnuMainDebugErrReport.Click
        ' Passes an exception directly to the error-report dialog without throwing it.
        ErrorHandling.ErrorLogging.ShowDialog(New ArgumentException("Test; From debug menu."))
    End Sub

    Private Sub MnuMainShowAutoUpdateForm_Click(sender As Object, e As EventArgs) Handles MnuMainShowAutoUpdateForm.Click
        Dim version As VersionInformation

        version = New VersionInformation(New Version(0, 0, 0, 0), Date.Now)
        version.Changes.Add(New ChangeMessage("test", ChangeMessage.ChangeType.Bugfixes))
        version.Changes.Add(New ChangeMessage("test", ChangeMessage.ChangeType.New))
        version.Changes.Add(New ChangeMessage("test", ChangeMessage.ChangeType.Removed))
        version.Changes.Add(New ChangeMessage("test", ChangeMessage.ChangeType.Updated))
        version.Changes.Add(New ChangeMessage("test", ChangeMessage.ChangeType.Changed))

        Dim list As List(Of VersionInformation) = New List(Of VersionInformation)
        list.Add(version)

        Using f = New FrmAutoUpdate(list)
            f.ShowDialog()
        End Using

    End Sub

    Private Sub MnuMainShowMigrationForm_Click(sender As Object, e As EventArgs) Handles MnuMainShowMigrationForm.Click

        ' Opens the migration dialog with Nothing for both the manifest and the validation result.
        Using f = New FrmMigration(Nothing, Nothing)
            f.ShowDialog()
        End Using
    End Sub

End Class
