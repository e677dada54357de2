Imports WeifenLuo.WinFormsUI.Docking

Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Viewer.Toolbar
Imports LanviRio.UI.Components
Imports LanviRio.UI.Components.AutoUpdate
Imports LanviRio.UI.SummaryTab
Imports LanviRio.Settings
Imports LanviRio.Common
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Export.Interfaces
Imports LanviRio.Export
Imports LanviRio.Loader.Manifest
Imports LanviRio.Printing.Interfaces
Imports LanviRio.Printing

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the main toolbar from the manifest's toolbar definitions: one strip per definition
    ''' group, one item per item definition, then pads all item captions to the same number of
    ''' lines. With no open database it only clears the existing strips.
    ''' </summary>
    Private Sub LoadToolbar()
        ClearToolbar()
        If (Not Me.DatabaseState.IsDatabaseOpen) Then Return
        Dim toolbarGraphics = Me.CreateGraphics
        Dim toolStripItemList = New List(Of ToolStripItem)
        ' Groups are built in descending Order, and each strip is added to TlcMain and
        ' toolStripList in that order.
        For Each toolbarItemControl In Me.Manifest.MainFormToolbarItems.OrderByDescending(Function(x) x.Order)
            Dim toolbarStrip = New ToolStripEx
            ImageScalingHelper.ScaleToolStrip(toolbarStrip, toolbarGraphics)
            toolbarStrip.FooterText = toolbarItemControl.Name
            ' One ToolBarInfo is shared by every item on this strip, giving them the strip, the
            ' manifest and the conditional-enable extender.
            Dim barInfo = New ToolBarInfo(toolbarStrip, Me.Manifest, Me.CntRequiresConditions)
            For Each item As IBaseToolbarItemDefinition In toolbarItemControl.ToolbarItemList
                Dim tlbItem As ToolStripItem = Nothing
                ' Matching is on the exact runtime type, so a subclass of a definition type or an
                ' unknown type matches no case, leaves tlbItem as Nothing and is skipped.
                Select Case item.GetType
                    Case GetType(ActionSelectionDirectToolbarItemDefinition)
                        Dim actionSelectionDirect = TryCast(item, ActionSelectionDirectToolbarItemDefinition)
                        tlbItem = New TlbActionSelectionDirect(barInfo, Me.DocumentPanelManager, actionSelectionDirect.Action)

                    Case GetType(ActionSelectionDropdownToolbarItemDefinition)
                        tlbItem = New TlbActionSelectionDropDown(barInfo, Me.DocumentPanelManager)

                    Case GetType(ClipboardFilterDropdownToolbarItemDefinition)
                        tlbItem = New TlbClipboardFilterDropDown(barInfo, Me.DocumentPanelManager)

                    Case GetType(ClipboardSelectionDropdownToolbarItemDefinition)
                        tlbItem = New TlbClipboardSelectionDropDown(barInfo, Me.DocumentPanelManager)

                    Case GetType(DeleteSelectionToolbarItemDefinition)
                        tlbItem = New TlbDeleteSelection(barInfo, Me.DocumentPanelManager)

                    Case GetType(ExportFilterDirectToolbarItemDefinition)
                        Dim exportFilterDirect = TryCast(item, ExportFilterDirectToolbarItemDefinition)
                        ' The plugin is looked up by the definition's full name; if no loaded
                        ' export plugin has that type name, the button is not created.
                        Dim exportFilterDirectPlugin As IExportDynamicEntities = Me.TryGetExportPlugin(exportFilterDirect.GetFullName)
                        If Not exportFilterDirectPlugin Is Nothing Then
                            tlbItem = New TlbExportFilterDirect(barInfo, Me.DocumentPanelManager, exportFilterDirectPlugin, exportFilterDirect.PresetId)
                        End If

                    Case GetType(ExportFilterDropdownToolbarItemDefinition)
                        tlbItem = New TlbExportFilterDropDown(barInfo, Me.DocumentPanelManager)

                    Case GetType(ExportSelectionDirectToolbarItemDefinition)
                        Dim exportSelectionDirect = TryCast(item, ExportSelectionDirectToolbarItemDefinition)
                        Dim exportSelectionDirectPlugin As IExportDynamicEntities = Me.TryGetExportPlugin(exportSelectionDirect.GetFullName)
                        If Not exportSelectionDirectPlugin Is Nothing Then
                            tlbItem = New TlbExportSelectionDirect(barInfo, Me.DocumentPanelManager, exportSelectionDirectPlugin, exportSelectionDirect.PresetId)
                        End If

                    Case GetType(ExportSelectionDropdownToolbarItemDefinition)
                        tlbItem = New TlbExportSelectionDropDown(barInfo, Me.DocumentPanelManager)

                    Case GetType(ImportToolbarItemDefinition)
                        tlbItem = New TlbImport(barInfo, Me.DocumentPanelManager, Me.docTags)

                    Case GetType(NewEntityToolbarItemDefinition)
                        tlbItem = New TlbNewEntity(barInfo, Me.EntityFormManager)

                    Case GetType(PrintFilterDirectToolbarItemDefinition)
                        Dim printFilterDirect = TryCast(item, PrintFilterDirectToolbarItemDefinition)

                        ' Same rule as the export buttons: with no print plugin of that name, the
                        ' direct print button is left out of the strip.
                        Dim printFilterDirectPlugin As IPrintDynamicEntities = Me.TryGetPrintPlugin(printFilterDirect.GetFullName)
                        If Not printFilterDirectPlugin Is Nothing Then
                            tlbItem = New TlbPrintFilterDirect(barInfo, Me.DocumentPanelManager, printFilterDirectPlugin, printFilterDirect.PresetId)
                        End If

                    Case GetType(PrintFilterDropdownToolbarItemDefinition)
                        tlbItem = New TlbPrintFilterDropDown(barInfo, Me.DocumentPanelManager)

                    Case GetType(PrintSelectionDirectToolbarItemDefinition)
                        Dim printSelectionDirect = TryCast(item, PrintSelectionDirectToolbarItemDefinition)
                        Dim printSelectionDirectPlugin As IPrintDynamicEntities = Me.TryGetPrintPlugin(printSelectionDirect.GetFullName)
                        If Not printSelectionDirectPlugin Is Nothing Then
                            tlbItem = New TlbPrintSelectionDirect(barInfo, Me.DocumentPanelManager, printSelectionDirectPlugin, printSelectionDirect.PresetId)
                        End If

                    Case GetType(PrintSelectionDropdownToolbarItemDefinition)
                        tlbItem = New TlbPrintSelectionDropDown(barInfo, Me.DocumentPanelManager)

                    Case GetType(QuickSearchToolbarItemDefinition)
                        ' Search buttons receive the form itself, which exposes OpenSearchForm and
                        ' OpenQuickSearchForm for them.
                        tlbItem = New TlbQuickSearch(barInfo, Me)

                    Case GetType(SearchToolbarItemDefinition)
                        tlbItem = New TlbSearch(barInfo, Me)

                    Case GetType(SeperatorToolbarItemDefinition)
                        tlbItem = New ToolStripSeparator

                    Case GetType(TagManagerToolbarItemDefinition)
                        tlbItem = New LanviRio.UI.Viewer.Toolbar.TlbTagManager(barInfo, Me.docTags)

                    Case GetType(RefreshFilterToolbarItemDefinition)
                        tlbItem = New LanviRio.UI.Viewer.Toolbar.TlbRefreshFilter(barInfo, Me.DocumentPanelManager)

                    Case GetType(FilterColumnsToolbarItemDefinition)
                        tlbItem = New TlbOpenFilterColumns(barInfo, Me.DocumentPanelManager)
                End Select
                If tlbItem IsNot Nothing Then
                    ' Custom caption and tooltip override the item's defaults only when they hold
                    ' non-blank text.
                    If Not String.IsNullOrWhiteSpace(item.CustomName) Then tlbItem.Text = item.CustomName
                    If Not String.IsNullOrWhiteSpace(item.CustomToolTip) Then tlbItem.ToolTipText = item.CustomToolTip
                    toolbarStrip.Items.Add(tlbItem)
                    ' Collected across all strips, so the caption padding below works over the
                    ' whole toolbar, not per strip.
                    toolStripItemList.Add(tlbItem)
                End If
            Next
            LanviRio.Common.Extensions.ApplyNewlines(toolbarStrip)
            Me.TlcMain.Controls.Add(toolbarStrip)
            Me.toolStripList.Add(toolbarStrip)
        Next
        toolbarGraphics.Dispose()
        ' Finds the largest caption line count. For example, captions "Export" (1 line) and
        ' "Print" + NewLine + "all" (2 lines) give highestCount 2.
        Dim lineCount As Integer = 0
        Dim highestCount As Integer = 0
        For Each stripItem In toolStripItemList
            If Not stripItem.Text Is Nothing Then
                ' Splitting on the NewLine string gives one more piece than the number of line
                ' breaks, so the piece count is the line count.
                lineCount = stripItem.Text.Split(Environment.NewLine).Count
                If lineCount > highestCount Then highestCount = lineCount
            End If
        Next
        ' Appends NewLine to shorter captions until they reach highestCount: with highestCount 3
        ' and a one-line caption, the loop runs for i = 1 and 2 and adds two line breaks, so all
        ' buttons reserve the same caption height.
        For Each stripItem In toolStripItemList
            If stripItem.Text Is Nothing Then Continue For
            Dim prevLineCount As Integer = stripItem.Text.Split(Environment.NewLine).Count
            If prevLineCount < highestCount Then
                For i = prevLineCount To highestCount - 1
                    stripItem.Text += Environment.NewLine
                Next
            End If
        Next
        ' Mono's ToolStripPanel keeps a strip at its padding height instead of sizing it to its
        ' items, so each strip is given the height of its tallest item now that the captions are
        ' final (where AutoSize works this is the height it has already; see ToolStripEx).
        For Each strip In Me.toolStripList
            strip.Height = strip.Items.Cast(Of ToolStripItem).Select(Function(i) i.GetPreferredSize(Size.Empty).Height + i.Margin.Vertical).DefaultIfEmpty(0).Max() + strip.Padding.Vertical
        Next
    End Sub

    ''' <summary>
    ''' Walks the list backwards, taking each strip out of TlcMain, emptying its items and disposing
    ''' it.
    ''' </summary>
    Private Sub ClearToolbar()
        For i = Me.toolStripList.Count - 1 To 0 Step -1
            Me.TlcMain.Controls.Remove(Me.toolStripList(i))
            Me.toolStripList(i).Items.Clear()
            Me.toolStripList(i).Dispose()
        Next
        Me.toolStripList.Clear()
    End Sub

    ''' <summary>
    ''' Builds a fresh ExportFactory over the current manifest and returns the first plugin whose
    ''' type full name equals name, ignoring case; returns Nothing when none matches.
    ''' </summary>
    Private Function TryGetExportPlugin(name As String) As IExportDynamicEntities
        For Each item In New ExportFactory(Me.Manifest).GetPlugins
            If item.GetType.FullName.ToLower = name.ToLower Then Return item
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Print counterpart of TryGetExportPlugin, with the same case-insensitive full-name match and
    ''' Nothing when no plugin matches.
    ''' </summary>
    Private Function TryGetPrintPlugin(name As String) As IPrintDynamicEntities
        For Each item In New PrintFactory(Me.Manifest).GetPlugins
            If item.GetType.FullName.ToLower = name.ToLower Then Return item
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Shared by the File &gt; New menu item and the welcome pane's button.
    ''' </summary>
    Private Sub NewDatabase(sender As Object, e As EventArgs) Handles _
    MnuMainFileNew.Click, panWelcome.NewDatabaseClicked
        Me.DatabaseState.CreateDatabase()
        ' Both operands of And are evaluated; the shortcut is created only for a valid new
        ' database and only when createDesktopShortcutOnNewDatabase is set.
        If Me.DatabaseState.ValidationResult.Valid And Me.createDesktopShortcutOnNewDatabase Then
            Me.CreateDesktopShortcut(False)
        End If
        ' And binds tighter than Or, so the results dialog appears whenever Shift is held, or when
        ' creation was not cancelled and the result is invalid or has warnings.
        If My.Computer.Keyboard.ShiftKeyDown Or Not Me.DatabaseState.Cancelled And (Not Me.DatabaseState.ValidationResult.Valid Or Me.DatabaseState.ValidationResult.HasWarnings) Then
            Using validationResultsForm = New FrmValidationResults(Me.DatabaseState.ValidationResult, Nothing, My.Resources.LangResource.DatabaseCreationResults)
                validationResultsForm.ShowDialog()
            End Using
        End If

    End Sub


    Private Sub BrowseDatabase() Handles _
    MnuMainFileOpen.Click, panWelcome.OpenDatabaseClicked
        Dim selectedFile As String = Nothing
        ' BrowseOpenDatabase yields Nothing when no file is chosen, and then nothing is opened.
        selectedFile = New DatabaseBrowser().BrowseOpenDatabase()
        If selectedFile IsNot Nothing Then
            Me.OpenDatabase(selectedFile)
        End If
    End Sub

    ''' <summary>
    ''' Opens the database at path, closing any open one first, and reports validation problems
    ''' either directly or, during construction, through actions queued in delayedActionsToShown.
    ''' </summary>
    Private Sub OpenDatabase(path As String)
        If Me.DatabaseState.IsDatabaseOpen Then Me.DatabaseState.CloseDatabase(False)
        ' Checked again because the close above may leave the database open; in that case the new
        ' database is not opened.
        If Not Me.DatabaseState.IsDatabaseOpen Then
            Me.DatabaseState.OpenDatabase(path)
            ' During construction with a pending migration the open is queued to run again later
            ' with the same path; that later call closes and reopens the database.
            If Not Me.constructorDone And Me.constructorDatabaseMigrationRequired Then
                Me.delayedActionsToShown.Add(Sub() OpenDatabase(path))
            Else
                ' Parsed as (not cancelled And invalid) Or Shift held, so holding Shift always
                ' requests the validation report.
                If Not Me.DatabaseState.Cancelled And Not Me.DatabaseState.ValidationResult.Valid Or My.Computer.Keyboard.ShiftKeyDown Then
                    If Me.constructorDone Then
                        Using validationResultsForm = New FrmValidationResults(Me.DatabaseState.ValidationResult, path, My.Resources.LangResource.ReadManifestFromDatabaseResults)
                            validationResultsForm.ShowDialog()
                        End Using
                    Else
                        ' Before construction is done no dialog is shown; the migration check for
                        ' this path is queued instead.
                        Me.delayedActionsToShown.Add(Sub() Me.DatabaseState_CheckForMigration(path))
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless the connection supports backups. Otherwise it runs the backup under a
    ''' modal loading form, may suggest reviewing old backups, and reports failures afterwards.
    ''' </summary>
    Private Sub BackupDatabase()
        If Me.Manifest.DatabaseConnection.SupportBackups Then
            Dim backupResult = New ValidationResult
            Dim manifestBackup = New DatabaseBackup(Me.Manifest)
            ' The lambda fills backupResult while the loading form is shown, so backupResult is
            ' only read after ShowDialog returns.
            Using loadingForm = New FrmLoading(Sub() DatabaseState.BackupDatabase(manifestBackup, backupResult))
                loadingForm.ShowDialog()
            End Using

            If LanviRio.Settings.Viewer.Database.KeyValueSettings.Instance.EntityForm.BackupNotifyOnExcessiveAmount Then
                ' Or evaluates both, so the count and the size of the viewer backups directory are
                ' both computed; either one above its limit (100 backups or the size threshold)
                ' triggers the prompt.
                If (manifestBackup.BackupCount(DataDirectoryHelper.GetViewerBackupsDir) > 100 Or manifestBackup.BackupSize(DataDirectoryHelper.GetViewerBackupsDir()) > 1000000000) Then
                    If MessageBox.Show(My.Resources.LangResource.ExcessiveAmountOfDatabaseBackupsDetected, My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                        ' Answering Yes opens the backups view through the same handler as its
                        ' menu item.
                        MnuMainFileBackupsView_Click(Me, New EventArgs)
                    End If
                End If
            End If


            ' Failures are reported after the excessive-backups prompt, so a failed backup can
            ' still be followed by that prompt.
            If Not backupResult.Valid Then
                Using validationResultsForm = New FrmValidationResults(backupResult, Nothing, My.Resources.LangResource.DatabaseBackupResults)
                    validationResultsForm.ShowDialog()
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the user's font size percentage to the form's direct child controls and to two menu
    ''' items; nested controls are not walked here, and menu items are not controls, so they are
    ''' adjusted explicitly.
    ''' </summary>
    Private Sub AdjustFonts()
        For Each control As Control In Controls
            Dim skipAdjustment As Boolean = False
            If TypeOf control Is BaseSummaryControl Then skipAdjustment = True ' skip these, they normally seem to have DefaultFont which sizes align with whole control
            If Not skipAdjustment Then control.Font = FontSizePercentageHelper.AdjustFont(control.Font)
        Next
        Me.MnuMainEntityLists.Font = FontSizePercentageHelper.AdjustFont(Me.MnuMainEntityLists.Font)
        Me.MnuMainFileRecentlyOpened.Font = FontSizePercentageHelper.AdjustFont(Me.MnuMainFileRecentlyOpened.Font)
    End Sub

    ''' <summary>
    ''' Asks for confirmation on a user close when enabled, and otherwise saves layout and settings,
    ''' closes the database, clears temporary files and finally starts a pending update.
    ''' </summary>
    Private Sub FrmMainFormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing And LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowAppExitConfirmation Then
            Me.Activate()
            If MessageBoxHelper.ShowMessageboxAppExit() = DialogResult.No Then
                ' Declining the exit also drops a pending update-on-close, so it does not run on a
                ' later close.
                Me.AutoUpdateController.RunUpdateOnClose = False
                e.Cancel = True
            End If
        End If

        If Not e.Cancel Then
            ' Stored before the database is closed, because pane sizes are only saved while a
            ' database is open.
            Me.StoreLocalLayoutSettings()
            If Me.forceFirstStart Then
                LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.FirstStart = True
            Else
                LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.FirstStart = False
            End If
            ' Records that an update ran, so that can be known on the next launch.
            If Me.AutoUpdateController.RunUpdateOnClose Then LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.AppUpdated = True

            If Me.DatabaseState.IsDatabaseOpen Then
                Me.DatabaseState.CloseDatabase(True)
            End If

            ' Settings are saved only after the flags above and the database close, so those
            ' values are included.
            Me.SaveLocalSettings()

            ' The update runs last, after all settings are written and temporary files are
            ' cleared.
            TempManager.TryClearAll()

            If Me.AutoUpdateController.RunUpdateOnClose Then
                Me.AutoUpdateController.RunUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The menu items get the database's settings objects only while one is open; with no database
    ''' they keep whatever they had.
    ''' </summary>
    Private Sub InitializeFormAppearance()
        If Me.DatabaseState.IsDatabaseOpen Then
            Me.TlbMainViewSummaryPane.SummarySettings = LanviRio.Settings.Viewer.Database.KeyValueSettings.Instance.SummaryPane
            Me.TlbMainViewNavigationPane.NavigationSettings = LanviRio.Settings.Viewer.Database.KeyValueSettings.Instance.NavigationPane
        End If
    End Sub

    ''' <summary>
    ''' Precondition: no manifest is loaded; otherwise ArgumentException. Only the welcome pane is
    ''' shown.
    ''' </summary>
    Private Sub InitializeDockPanelWithoutManifest()
        If Me.Manifest IsNot Nothing Then Throw New ArgumentException
        Me.panWelcome = New PanWelcome
        Me.panWelcome.Show(Me.DocMain)
    End Sub

    ''' <summary>
    ''' Precondition: a manifest is loaded. Builds the database panes in dependency order: summary
    ''' pane first, then EntityFormManager, then DocumentPanelManager, which needs both, then the
    ''' left panes that use DocumentPanelManager.
    ''' </summary>
    Private Sub InitializeDockPanelWithManifest()
        If Me.Manifest Is Nothing Then Throw New ArgumentException
        Me.SuspendLayout()
        ' Stored pane sizes are applied before any pane is shown, so the docked panes open at the
        ' saved size.
        Me.DocMain.DockBottomPortion = LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.BottomPaneHeight
        Me.DocMain.DockLeftPortion = LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.LeftPaneWidth

        'summary
        Me.docSummary = New PanSummary(Me.Manifest)
        Me.docSummary.Show(Me.DocMain, DockState.DockBottom)
        Me.DocMain.UpdateDockWindowZOrder(DockStyle.Bottom, False)
        Me.RefreshSummaryAppearance()

        Me.EntityFormManager = New EntityFormManager(Me.Manifest, Me)
        Me.DocumentPanelManager = New DocumentPanelManager(Me.Manifest, Me.DocMain, Me.docSummary, Me.EntityFormManager)

        Me.docFilters = New PanFilters(Me.Manifest)
        Me.docFilters.DocumentPanelManager = Me.DocumentPanelManager
        Me.docTags = New PanTags(Me.Manifest)
        Me.docTags.DocumentPanelManager = Me.DocumentPanelManager
        Me.docTags.Show(Me.DocMain, DockState.DockLeft)
        ' Filters are placed in the same pane as tags, before the tags tab, so both share one left
        ' pane and changing its DockState affects both.
        Me.docFilters.Show(Me.docTags.Pane, docTags)
        ' Applies the saved show/auto-hide state to the shared left pane.
        Me.RefreshNavigationAppearance()

        Dim infoPanel = New PanInfo(Manifest)
        AddHandler infoPanel.OpenDatabaseSettings, AddressOf Me.TlbMainToolsDatabaseSettings_Click
        ' The info panel's database-settings request is routed to the same handler as the Tools
        ' menu item.
        Me.DocumentPanelManager.AddPanel(infoPanel)

        ' Attached only after the initial docking, so setting up the panes does not overwrite the
        ' saved NavigationPane.Show value.
        AddHandler Me.docFilters.DockStateChanged, AddressOf NavigationDockStateChanged

        Me.ResumeLayout()
    End Sub

    Private Sub NavigationDockStateChanged(sender As Object, e As EventArgs)
        If Me.DatabaseState.IsDatabaseOpen Then
            ' Show becomes True only when the filters pane is docked left; auto-hidden, floating
            ' or other states store False.
            LanviRio.Settings.Viewer.Database.KeyValueSettings.Instance.NavigationPane.Show = Me.docFilters.DockState = DockState.DockLeft
        End If
    End Sub

    ''' <summary>
    ''' Sets the window title to the application title alone, or to "Title - Name"; a blank database
    ''' name is replaced by the localized unnamed-database text.
    ''' </summary>
    Private Sub UpdateFormTile(manifestInfo As Domain.Manifest.IManifestInfo)
        If manifestInfo Is Nothing Then
            Me.Text = My.Application.Info.Title
        Else
            Dim manifestName = manifestInfo.Name
            If String.IsNullOrWhiteSpace(manifestName) Then manifestName = My.Resources.LangResource.UnnamedDatabase
            Me.Text = String.Format("{0} - {1}", My.Application.Info.Title, manifestName)
        End If

    End Sub

    ''' <summary>
    ''' Also called during pane initialization. The summary is refreshed even when the pane has just
    ''' been hidden.
    ''' </summary>
    Private Sub RefreshSummaryAppearance() Handles TlbMainViewSummaryPane.SettingsChanged
        If Not LanviRio.Settings.Viewer.Database.KeyValueSettings.Instance.SummaryPane.Visible Then
            Me.docSummary.Hide()
        Else
            Me.docSummary.Show()
        End If
        Me.docSummary.RefreshSummary()
    End Sub

    ''' <summary>
    ''' Docked left when Show is set, otherwise auto-hidden on the left edge, never closed.
    ''' </summary>
    Private Sub RefreshNavigationAppearance() Handles TlbMainViewNavigationPane.SettingsChanged
        If LanviRio.Settings.Viewer.Database.KeyValueSettings.Instance.NavigationPane.Show Then
            Me.docFilters.Pane.DockState = DockState.DockLeft
        Else
            Me.docFilters.Pane.DockState = DockState.DockLeftAutoHide
        End If
    End Sub

    ''' <summary>
    ''' Window placement is stored always; pane widths and heights only while a database is open, so
    ''' a session without a database keeps the sizes saved earlier.
    ''' </summary>
    Private Sub StoreLocalLayoutSettings()
        FormSettingHelper.StoreSettings(Me, LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm, Me.formWindowStateNormalInfo)
        If Me.DatabaseState.IsDatabaseOpen Then
            LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.LeftPaneWidth = Me.DocMain.DockLeftPortion
            LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.BottomPaneHeight = Me.DocMain.DockBottomPortion
        End If
    End Sub

    ''' <summary>
    ''' Handles the global shortcuts (Ctrl+Shift+F, Ctrl+F, Ctrl+N, Ctrl+E, Ctrl+Shift+E, Ctrl+P,
    ''' Ctrl+Shift+P) and forwards any other key to DocumentPanelManager, but only while a database
    ''' is open.
    ''' </summary>
    Private Sub FrmMain_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim currentKeysPressed As New KeyPressInfo With {.KeyCode = e.KeyCode, .Shift = e.Shift, .Alt = e.Alt, .Control = e.Control}

        ' A KeyDown identical to the previous one, with no KeyUp between, is auto-repeat and is
        ' ignored, so holding Ctrl+F opens the search dialog once.
        If Me.prevKeysPressed Is Nothing OrElse Not (Me.prevKeysPressed.KeyCode = currentKeysPressed.KeyCode And
                Me.prevKeysPressed.Shift = currentKeysPressed.Shift And
                Me.prevKeysPressed.Alt = currentKeysPressed.Alt And
                Me.prevKeysPressed.Control = currentKeysPressed.Control) Then
            Dim databaseOpen = Me.DatabaseState.IsDatabaseOpen
            ' Ctrl+Shift variants are tested separately from Ctrl-only ones, so Ctrl+F and
            ' Ctrl+Shift+F reach different dialogs.
            If e.ControlShiftOnly And e.KeyCode = Keys.F And databaseOpen Then
                OpenQuickSearchForm()
            ElseIf e.ControlOnly And e.KeyCode = Keys.F And databaseOpen Then
                OpenSearchForm()
            ElseIf e.ControlOnly And e.KeyCode = Keys.N And databaseOpen Then
                TlbMainNewEntity_Click(sender, e)
            ElseIf e.ControlOnly And e.KeyCode = Keys.E And databaseOpen Then
                ' Export and print shortcuts act on the visible entity panel, if any; with none
                ' visible they do nothing.
                Dim panel = Me.DocumentPanelManager.GetVisibleEntityPanelOrDefault()
                If Not panel Is Nothing Then panel.ExportFilterEntities()
            ElseIf e.ControlShiftOnly And e.KeyCode = Keys.E And databaseOpen Then
                Dim panel = Me.DocumentPanelManager.GetVisibleEntityPanelOrDefault()
                If Not panel Is Nothing Then panel.ExportSelectedEntities()
            ElseIf e.ControlOnly And e.KeyCode = Keys.P And databaseOpen Then
                Dim panel = Me.DocumentPanelManager.GetVisibleEntityPanelOrDefault()
                If Not panel Is Nothing Then panel.PrintFilterEntities()
            ElseIf e.ControlShiftOnly And e.KeyCode = Keys.P And databaseOpen Then
                Dim panel = Me.DocumentPanelManager.GetVisibleEntityPanelOrDefault()
                If Not panel Is Nothing Then panel.PrintSelectedEntities()
            ElseIf databaseOpen Then
                Me.DocumentPanelManager.ExternalKeyDown(sender, e)
            End If
        End If
        ' Recorded even when nothing was handled or no database is open, so repeat suppression
        ' applies to every key.
        Me.prevKeysPressed = currentKeysPressed
    End Sub

    Private Sub FrmMain_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Any key release resets the record, so releasing a modifier or key lets the same
        ' combination act again.
        Me.prevKeysPressed = Nothing
    End Sub

    ''' <summary>
    ''' Runs the search dialog modally and, only on OK, shows its filter with its panel appearance
    ''' through DocumentPanelManager.
    ''' </summary>
    Public Sub OpenSearchForm()
        Using searchForm = New FrmSearch(Me.Manifest)
            If searchForm.ShowDialog() = DialogResult.OK Then
                Me.DocumentPanelManager.ShowFilter(searchForm.Filter, searchForm.EntityPanelAppearanceInfo)
            End If
        End Using
    End Sub

    Public Sub OpenQuickSearchForm()
        Using quickSearchForm = New FrmQuickSearch(Me.Manifest)
            If quickSearchForm.ShowDialog() = DialogResult.OK Then
                Me.DocumentPanelManager.ShowFilter(quickSearchForm.Filter, quickSearchForm.EntityPanelAppearanceInfo)
            End If
        End Using
    End Sub

    Private Sub TlbMainNewEntity_Click(sender As Object, e As EventArgs) Handles MnuMainDatabaseNewEntity.Click
        Me.EntityFormManager.ShowEntityForm()
    End Sub

    Private Sub MnuMainDatabaseImportEntities_Click(sender As Object, e As EventArgs) Handles MnuMainDatabaseImportEntities.Click
        ' Uses the same shared import routine as the import toolbar button, passing the tags pane
        ' so it can be updated.
        TlbImport.OpenImport(Me.Manifest, Me.DocumentPanelManager, Me.docTags)
    End Sub

    Private Sub TlbMainTagManager_Click(sender As Object, e As EventArgs) Handles MnuMainDatabaseManageTags.Click
        Using tagManagerForm = New Forms.Managers.FrmTagManager(Me.Manifest)
            If tagManagerForm.ShowDialog() = DialogResult.OK Then
                ' The tag list is refreshed only when the manager closes with OK.
                Me.docTags.RefreshTagList()
            End If
        End Using
    End Sub

    Private Sub TlbMainViewSearch_Click(sender As Object, e As EventArgs) Handles MnuMainDatabaseSearch.Click
        Me.OpenSearchForm()
    End Sub

    Private Sub TlbMainViewQuickSearch_Click(sender As Object, e As EventArgs) Handles MnuMainDatabaseQuickSearch.Click
        Me.OpenQuickSearchForm()
    End Sub

    ''' <summary>
    ''' Selection commands act only on an entity panel; with any other visible document panel they
    ''' do nothing.
    ''' </summary>
    Private Sub TlbMainViewSelectAll_Click(sender As Object, e As EventArgs) Handles MnuMainSelectionSelectAll.Click
        Dim panel = Me.DocumentPanelManager.GetVisibleDocumentPanel
        If TypeOf panel Is PanEntity Then
            DirectCast(panel, PanEntity).SelectAll()
        End If
    End Sub

    Private Sub TlbMainViewReverseSelection_Click(sender As Object, e As EventArgs) Handles MnuMainSelectionReverseSelection.Click
        Dim panel = Me.DocumentPanelManager.GetVisibleDocumentPanel
        If TypeOf panel Is PanEntity Then
            DirectCast(panel, PanEntity).ReverseSelection()
        End If
    End Sub

    Private Sub MnuMainSelectionDelete_Click(sender As Object, e As EventArgs) Handles MnuMainSelectionDelete.Click
        Dim panel = Me.DocumentPanelManager.GetVisibleDocumentPanel
        If TypeOf panel Is PanEntity Then
            DirectCast(panel, PanEntity).DeleteSelectedEntities()
        End If
    End Sub

End Class
