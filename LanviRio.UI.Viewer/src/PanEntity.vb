Imports LanviRio.Common
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.Common.Language
Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.FieldDefinition

''' <summary>
''' A panel, derived from PanBase, that shows in LstEntities the entities matched by Filter. The
''' constructor stores its inputs, prepares the menus and starts LoadEntities. Query results are
''' kept in cachedEntities until RefreshEntities or RefreshFilter clears them. Every reader goes
''' through GetEntitiesFromDatabase, which queries when that cache is empty, or, without caching,
''' when the cache was cut at a smaller limit than the one asked for; otherwise later calls with a
''' different limit get the cached result.
''' </summary>
Public Class PanEntity
	Inherits PanBase

	''' <summary>
	''' This value the maximum amount of entities that can open their entities propreties. More than 20 the application tend to get slow.
	''' </summary>
	Public Const CONST_MAX_OPEN_ENTITY_PROPERTIES As Integer = 10
	''' <summary>
	''' Used in CmsEntity_Opening: with 499 selected entities the multiple-selection tags item stays
	''' enabled; with 500 or more it is disabled and the tags menu gets Nothing, so it loads no
	''' tags.
	''' </summary>
	Private Const CONST_MAX_CONTEXT_MENU_TAGS As Integer = 500

	''' <summary>Hold the raw text used to describe the current entity filter overflow situation.</summary>
	''' <remarks>The constant is only set once and operate like an initializer content.</remarks>
	Private ReadOnly StaMainResultTooLargeTextRaw As String
	''' <summary>Prevent to relaod all the filter from the database each time a modificaiton is made to or around the filter.</summary>
	Dim cachedEntities As EntityDataReaderResult(Of DynamicEntityBase)
	''' <summary>Holds when the filters has been loaded from the  database.</summary>
	Dim cachedEntitiesDateTime As Date
	''' <summary>When an entity is modified and this property change, the filter is re-queried and the columns are re-created.</summary>
	Dim currentColumnsHash As String
	''' <summary>True while LoadEntities runs; a load asked for meanwhile is dropped.</summary>
	Dim isLoadingEntities As Boolean
	''' <summary>This holds the actions shown for the selected entities.</summary>
	Private actionsContextMenu As Components.EntityActionContextMenu
	''' <summary>Holds the Printing all the menus of the selected entities.</summary>
	Private printContextMenu As Printing.PrintingContextMenu
	''' <summary>Holds the Export all the menus of the selected entities.</summary>
	Private exportContextMenu As Export.ExportContextMenu
	''' <summary>Holds the copy to clipboard that all the menus of the selected entities.</summary>
	Private clipboardContextMenu As Clipboard.ClipboardContextMenu

    ''' <summary>
    ''' Declared WithEvents so that tagsContextMenu_EntityTagCollectionChanged can handle its
    ''' EntityTagCollectionChanged event through a Handles clause.
    ''' </summary>
    Private WithEvents tagsContextMenu As EntityTagContextMenu

#Region "Construct"
    ''' <summary>
    ''' Order matters here. The designer controls must exist before their fonts and images are
    ''' scaled. The properties must be stored before InitializeContextMenus and UpdateAppearance,
    ''' which read Manifest and Filter. The status label template must be captured before
    ''' LoadEntities rewrites its text.
    ''' </summary>
    Sub New(ByVal manifest As IManifest, ByVal entityType As Type, ByVal entityFormManager As EntityFormManager, ByVal filter As EntityFilter, ByVal AppearanceInfo As Components.PanEntityAppearanceInfo)
        Me.InitializeComponent()
        Me.CmsEntitySingle.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.CmsEntitySingle.Font)
        Me.CmsEntityMultiple.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.CmsEntityMultiple.Font)
        Me.CmsEntitySingleOpen.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.CmsEntitySingleOpen.Font)
        Me.CmsEntityMultipleOpen.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.CmsEntityMultipleOpen.Font)
        Me.LstEntities.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.LstEntities.Font)
        Me.StaMain.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.StaMain.Font)

        ' One Graphics from the panel is reused to scale the images of the three context menus and
        ' of the status strip.
        Dim g As System.Drawing.Graphics = Me.CreateGraphics
        Common.Helpers.ImageScalingHelper.ScaleContextMenuStrip(Me.CmsEntitySingle, g)
        Common.Helpers.ImageScalingHelper.ScaleContextMenuStrip(Me.CmsEntityMultiple, g)
        Common.Helpers.ImageScalingHelper.ScaleContextMenuStrip(Me.CmsEntityHeader, g)
        Common.Helpers.ImageScalingHelper.ScaleStatusStrip(Me.StaMain, g)
        g.Dispose()

        ' These are the backing fields of the ReadOnly auto-properties below; RefreshFilter later
        ' replaces _Filter the same way.
        _Manifest = manifest
        _EntityType = entityType
        _EntityFormManager = entityFormManager
        _Filter = filter
        _AppearanceInfo = AppearanceInfo

        ' The designer text of StaMainResultTooLarge is a format template that LoadEntities fills
        ' with the view limit on every load; keeping the original here means each load formats the
        ' template rather than the previously formatted text.
        Me.StaMainResultTooLargeTextRaw = Me.StaMainResultTooLarge.Text
        ' Hands the header menu, whose only item shows the filter conditions, to the PanBase
        ' property TabPageContextMenuStripAddition.
        Me.TabPageContextMenuStripAddition = Me.CmsEntityHeader

        ' The open items' designer texts are format templates; this fills them once with the
        ' entity names.
        Me.InitializeContextMenus()
        Me.UpdateAppearance()

        ' Each drop-down menu is one instance shared by the single and multiple context menus.
        ' CmsEntity_Opening gives it the current selection before either menu shows.
        Me.actionsContextMenu = New Components.EntityActionContextMenu(manifest)
        Me.CmsEntitySingleActions.SetDropDownWithScaling(Me.actionsContextMenu)
        Me.CmsEntityMultipleAction.SetDropDownWithScaling(Me.actionsContextMenu)

        Me.printContextMenu = New Printing.PrintingContextMenu(manifest)
        ' The print and export default columns are taken once from the filter given at
        ' construction; RefreshFilter does not update them.
        Me.printContextMenu.DefaultColumns = filter.Columns.ToStaticColumnCollection
        Me.CmsEntitySinglePrint.SetDropDownWithScaling(Me.printContextMenu)
        Me.CmsEntityMultiplePrint.SetDropDownWithScaling(Me.printContextMenu)

        Me.exportContextMenu = New Export.ExportContextMenu(manifest)
        Me.exportContextMenu.DefaultColumns = filter.Columns.ToStaticColumnCollection
        Me.CmsEntitySingleExport.SetDropDownWithScaling(Me.exportContextMenu)
        Me.CmsEntityMultipleExport.SetDropDownWithScaling(Me.exportContextMenu)

        ' Shared between both menus like the others, and wired for events through the WithEvents
        ' field.
        Me.tagsContextMenu = New EntityTagContextMenu(manifest)
        Me.CmsEntitySingleTags.SetDropDownWithScaling(Me.tagsContextMenu)
        Me.CmsEntityMultipleTags.SetDropDownWithScaling(Me.tagsContextMenu)

        Me.clipboardContextMenu = New Clipboard.ClipboardContextMenu(manifest)
        Me.CmsEntitySingleClipboard.SetDropDownWithScaling(Me.clipboardContextMenu)
        Me.CmsEntityMultipleClipboard.SetDropDownWithScaling(Me.clipboardContextMenu)

        ' LoadEntities is an Async Sub, so the constructor returns as soon as the background query
        ' starts, while the table is still disabled and the progress bar is shown.
        Me.LoadEntities()
    End Sub
#End Region

#Region "Properties"

	''' <summary>
	''' Holds the manifest associated to this enstring.
	''' </summary>
    Public ReadOnly Property Manifest() As IManifest

	''' <summary>
	''' Holds the enstring type shown in this viewport.
	''' </summary>
    Public ReadOnly Property EntityType() As Type

	''' <summary>
	''' Holds the entity form manager to order to create, retreive the form associated to the entinty wanted.
	''' </summary>
    Public ReadOnly Property EntityFormManager() As EntityFormManager

	''' <summary>
	''' Holds the default filter used by the current viewport to qeury and select the entities.
	''' </summary>
    Public ReadOnly Property Filter() As EntityFilter

	''' <summary>
	''' Provide information that allows the enstring pannel to display dynamic information like the title of a filter.
	''' </summary>
    Public ReadOnly Property AppearanceInfo() As Components.PanEntityAppearanceInfo

#End Region

#Region "Events"

	''' <summary>
	''' Raised by LstEntities_Click only when exactly one row is selected.
	''' </summary>
	Public Event EntityClicked(ByVal sender As Object, ByVal e As DynamicEntityEventArgs)
	''' <summary>
	''' Raised by LstEntities_SelectionChanged with the first selected row's entity, or Nothing when
	''' the selection becomes empty.
	''' </summary>
	Public Event EntitySelectionChanged(ByVal sender As Object, ByVal e As DynamicEntityEventArgs)
	''' <summary>Called to indicates that an enstring property has been modified.</summary>
	Public Event EntityPropertyChanged(ByVal sender As Object, ByVal e As System.EventArgs)
	''' <summary>Called to indicates that on or many enstring has been modified.</summary>
	Public Event EntityDeleted(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "Entity Event Management"

	''' <summary>
	''' When an enstring is clicked, send a notification to any subscriber. This function/event can be fired many time for the same entity,
	''' in particular when an entity is modified.
	''' </summary>
	''' <param name="ent">Enstring of which the user clicked on.</param>
	Private Sub OnEntityClicked(ByVal ent As Domain.Entity.DynamicEntityBase)
		RaiseEvent EntityClicked(Me, New DynamicEntityEventArgs(ent))
	End Sub

	''' <summary>
	''' When the selection in the table change, a notification is sent.
	''' Note: No enstring provided mean no enstring is or ere selected.
	''' </summary>
	''' <param name="ent">Enstring of which selection is choosen. This can be in some case be nothing.</param>
	Private Sub OnEntitySelectionChanged(ByVal ent As Domain.Entity.DynamicEntityBase)
        RaiseEvent EntitySelectionChanged(Me, New DynamicEntityEventArgs(ent))
    End Sub

	''' <summary>
	''' Notify anybody interested that an enstring has been modified.
	''' </summary>
	Private Sub OnEntityPropertyChanged()
		RaiseEvent EntityPropertyChanged(Me, New System.EventArgs)
	End Sub

	''' <summary>
	''' Bubble down the entity deleted event. This event should update many pieces of the applicaiton.
	''' </summary>
	Private Sub OnEntityDeleted()
		' DeleteSelectedEntities raises this right after RefreshEntities. Because the reload runs
		' in the background, subscribers are notified before the table shows the new rows.
		RaiseEvent EntityDeleted(Me, New EventArgs)
	End Sub

#End Region

#Region " Methods"

	''' <summary>Clear all the internal datastrucuture used in this viewport the the query again and refresh the entities.</summary>
	''' <remarks>Useful when deleting, modifying or creating entities. Update anything.</remarks>
	Public Sub RefreshFilter()
		' Dispose sets _Filter to Nothing, so after disposal this method does nothing.
		If Not Me.Filter Is Nothing Then
            Me.cachedEntities = Nothing
            Dim reloadedEntityFilter As EntityFilter = Nothing
            ' A filter that was never saved has no Id to reload by, so no lookup is made for it.
            If Not Me.Filter.IsNew Then
                reloadedEntityFilter = Factory.GetEntityFilterRepositoryInstance(Manifest).GetBy(Me.Filter.Id)
            End If

            ' When no stored filter comes back, the current instance is kept and marked new;
            ' otherwise the freshly loaded filter replaces it, so later column and condition reads
            ' see the saved state.
            If reloadedEntityFilter Is Nothing Then
                Me._Filter.MarkNew()
            Else
                Me._Filter = reloadedEntityFilter
            End If
            Me.UpdateAppearance() ' Column maybe have been added or removed.
			' RefreshEntities clears the cache again and starts a new background load, which also
			' rebuilds the columns if their field Ids changed.
			Me.RefreshEntities()
		End If
	End Sub

	''' <summary>Requery all the entities again.</summary>
	''' <remarks>Useful when deleting, modifying or creating entities.</remarks>
	Public Sub RefreshEntities()
        ' Clearing the cache first forces GetEntitiesFromDatabase to query again instead of
        ' returning the previous result.
        Me.cachedEntities = Nothing
        Me.LoadEntities()
    End Sub

    ''' <summary>
    ''' Query the entities in a background task and show them in the table.
    ''' </summary>
    Private Async Sub LoadEntities()
        ' isLoadingEntities is set below before the query and cleared when the load finishes, so
        ' a call made during a load returns here and is not queued. (LstEntities.Enabled can't
        ' serve: Mono disables every other form while a modal dialog is open.)
        If Me.isLoadingEntities Then Exit Sub

        Dim result As EntityDataReaderResult(Of DynamicEntityBase) = Nothing
        ' The marquee progress bar takes the status strip's height and is shown in its place while
        ' the query runs.
        Me.PrgProgress.Height = Me.StaMain.Height
        Me.StaMain.Visible = False
        Me.PrgProgress.Visible = True
        Me.LstEntities.Enabled = False
        Me.isLoadingEntities = True

        ' The query runs on a thread-pool thread. There it reads Filter and, on a cache miss,
        ' writes cachedEntities and cachedEntitiesDateTime. On a cache hit it returns the cached
        ' result without querying. A failed query is shown as an error and loads an empty table, so
        ' the table is enabled again and the cache stays empty for the next load.
        Try
            Await Task.Run(Sub() result = Me.GetEntitiesFromDatabase(Me.Manifest.MaximumEntitiesView))
        Catch ex As Exception
            ErrorHandling.ErrorLogging.ShowDialogNonCritical(ex)
            result = New EntityDataReaderResult(Of DynamicEntityBase)(New EntityCollection(Of DynamicEntityBase), 0, False)
        End Try

        ' The panel can be closed while the query runs; touching its controls after disposal is
        ' skipped.
        If Not Me.IsDisposed Then
            Me.LstEntities.SuspendLayout()
            Me.LstEntities.Manifest = Me.Manifest
            Me.LstEntities.EntityType = Me.Manifest.EntityType
            ' The table's total comes from the result's Count, not from the number of entities it
            ' receives.
            Me.LstEntities.ExternalTotalCount = result.Count
            Dim columnsHash As String = Me.GetColumnsHashCode(Me.Filter.Columns)
            ' Building columns is slow, so it only happens when the column hash differs. On the
            ' first load currentColumnsHash is Nothing, so a filter with columns always gets them
            ' built.
            If Me.currentColumnsHash <> columnsHash Then
                Me.LstEntities.ColumnFields = Me.Filter.Columns.ToStaticColumnCollection
                Me.LstEntities.LoadColumns()
            End If
            Me.LstEntities.Entities = result.Entities
            Me.LstEntities.LoadEntities()
            Me.LstEntities.ResumeLayout()
            ' The hash is stored only after the columns have been loaded, so the next load with
            ' the same field Ids skips LoadColumns.
            Me.currentColumnsHash = columnsHash

            ' Shows when the cache was filled, not when this load ran. A load served from the
            ' cache keeps the earlier time.
            Me.StaMainTimeLoaded.Text = Me.cachedEntitiesDateTime.ToString
            Me.StaMainTotalSelected.Text = Me.LstEntities.GetTotalAndSelectedItemCountString
            Me.StaMainIsTimeDependant.Enabled = Me.Filter.IsTimeDependant
            If Me.StaMainIsTimeDependant.Enabled Then
                Me.StaMainIsTimeDependant.ToolTipText = LangResource.ThisFilterIsDependantOnTheCurrentDateTime
            Else
                Me.StaMainIsTimeDependant.ToolTipText = String.Empty
            End If
            ' The overflow label shows only when the result reports Overflow, and its text always
            ' states MaximumEntitiesView.
            Me.StaMainResultTooLarge.Visible = result.Overflow
            Me.StaMainResultTooLarge.Text = String.Format(Me.StaMainResultTooLargeTextRaw, Me.Manifest.MaximumEntitiesView)

            ' Restores the status strip, re-enables the table and clears the busy flag tested at
            ' the top of this method.
            Me.StaMain.Visible = True
            Me.PrgProgress.Visible = False
            Me.LstEntities.Enabled = True
            Me.isLoadingEntities = False
        End If
    End Sub

	''' <summary>
	''' Used to not have to reload all the columns each time since it is a long operation.
	''' The reload only happen on a columns change.
	''' </summary>
	Private Function GetColumnsHashCode(ByVal columns As EntityListColumnCollectionDynamic) As String
		' The hash is the field Ids concatenated in column order. For example, columns with field
		' Ids 4 then 7 give "47", and moving them to 7 then 4 gives "74", which triggers a
		' rebuild. Width changes leave the hash unchanged.
		Dim builder As New System.Text.StringBuilder
		For Each columnInfo As EntityListColumnInfo In columns.ColumnsList
			builder.Append(columnInfo.Field.Id)
            Next
		Return builder.ToString
	End Function

    ''' <summary>
    ''' Query the entities in the database and make them available by caching it.
    ''' </summary>
    Private Function GetEntitiesFromDatabase(ByVal limit As Integer) As EntityDataReaderResult(Of DynamicEntityBase)
		' Filter is set to Nothing by Dispose, so a call after disposal throws here.
		If Me.Filter Is Nothing Then Throw New NullReferenceException("Filter cannot be nothing")

		If Me.cachedEntities Is Nothing Then ' The database have a cache that is based of what is query like the SQL statement. Query it only one time by having a local cache.
			Dim entityRep As IEntityRepository = Factory.GetEntityRepositoryInstance(Manifest, Manifest.EntityType)
			Me.cachedEntities = entityRep.GetBy(Me.Filter, limit)
			' This time is what the status bar shows as the load time.
			Me.cachedEntitiesDateTime = Date.Now
		ElseIf Me.cachedEntities.Overflow AndAlso Me.cachedEntities.Entities.Count < limit Then
			' The cache was cut at a smaller limit (the view's): the larger one is queried apart and
			' the cache is kept for the table.
			Return Factory.GetEntityRepositoryInstance(Manifest, Manifest.EntityType).GetBy(Me.Filter, limit)
		End If
		Return Me.cachedEntities
	End Function

	''' <summary>
	''' Update the background, colors and functionality of this viewer to follow the application specifications.
	''' </summary>
	Public Overrides Sub UpdateAppearance()
		' The panel title follows the filter name, so RefreshFilter renames the tab after a save.
		Me.Text = Me.Filter.Name

		' Without appearance info, the designer icon is kept.
		If Not Me.AppearanceInfo Is Nothing Then
			Me.IconBitmap = Me.AppearanceInfo.IconBitmap
		End If


        ' The settings are read on every call, so a changed preference is applied the next time
        ' UpdateAppearance runs; Transparent turns the effect off.
        If Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ObjectListAlternateRowColorEnable Then
            Me.LstEntities.AlternatingRowColor = Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ObjectListAlternateRowColor
        Else
            Me.LstEntities.AlternatingRowColor = Color.Transparent
        End If
        If Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ObjectListSortColumnColorEnable Then
            Me.LstEntities.SortedColumnBackColor = Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ObjectListSortColumnColor
        Else
            Me.LstEntities.SortedColumnBackColor = Color.Transparent
        End If
    End Sub

#End Region

#Region " Printing and Export"

    ''' <summary>
    ''' Asks for MaximumEntitiesNonView entities. When the cache is empty, the query runs on the
    ''' calling thread and its result becomes the cache that later readers reuse; when the cache was
    ''' cut at the view limit, the entities up to this limit are queried without caching. The columns
    ''' come from GetDefaultColumns.
    ''' </summary>
    Public Sub ExportFilterEntities()
        ' For this call, there is no need to toggle the status since the form is modal.
        ' Meaning that there is not update possible until the form closes.
        Dim form As New Export.ExportPluginsDialog(Me.Manifest, Me.GetEntitiesFromDatabase(Manifest.MaximumEntitiesNonView), Me.GetDefaultColumns)
        form.ShowDialog()
    End Sub

	''' <summary>
	''' Same path as ExportFilterEntities, but it opens the print dialog.
	''' </summary>
	Public Sub PrintFilterEntities()
		' For this call, there is no need to toggle the status since the form is modal.
		' Meaning that there is not update possible until the form closes.
		Dim form As New Printing.PrintPluginsDialog(Me.Manifest, Me.GetEntitiesFromDatabase(Manifest.MaximumEntitiesNonView), Me.GetDefaultColumns)
		form.ShowDialog()
	End Sub

    ''' <summary>
    ''' Exports only the table's current selection, with the same default columns as the
    ''' whole-filter export.
    ''' </summary>
    Public Sub ExportSelectedEntities()
        ' For this call, there is no need to toggle the status since the form is modal.
        ' Meaning that there is not update possible until the form closes.
        Dim form As New Export.ExportPluginsDialog(Manifest, Me.LstEntities.SelectedEntities, Me.GetDefaultColumns)
        form.ShowDialog()
    End Sub

    ''' <summary>
    ''' Prints only the table's current selection, with the same default columns.
    ''' </summary>
    Public Sub PrintSelectedEntities()
        ' For this call, there is no need to toggle the status since the form is modal.
        ' Meaning that there is not update possible until the form closes.
        Dim form As New Printing.PrintPluginsDialog(Manifest, Me.LstEntities.SelectedEntities, Me.GetDefaultColumns)
        form.ShowDialog()
    End Sub

	''' <summary>
	''' Retreive the default columns to use when not printing the selected rows only.
	''' </summary>
	Private Function GetDefaultColumns() As EntityListColumnCollectionStatic
		' The columns come from the panel that PanelPoolManager reports as visible, which need not
		' be this one; Nothing is returned when there is none.
		Dim ep As PanEntity = PanelPoolManager.GetVisibleEntityPanelOrDefault
		If ep Is Nothing Then
			Return Nothing
		Else
			Return ep.Filter.Columns.ToStaticColumnCollection
		End If

	End Function

    ''' <summary>
    ''' The clipboard menu's Entities is set here because otherwise it is only set when a context
    ''' menu opens. ViewColumns keeps whatever the last menu opening assigned.
    ''' </summary>
    Public Sub ClipboardSelectedEntities()
        Me.clipboardContextMenu.Entities = Me.LstEntities.SelectedEntities
        Me.clipboardContextMenu.OnCopyViewClick(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Uses the view limit and the same cache as the table; on a cache miss it queries on the
    ''' caller's thread.
    ''' </summary>
    Public Function GetFilterEntities() As EntityDataReaderResult(Of Domain.Entity.DynamicEntityBase)
        Return Me.GetEntitiesFromDatabase(Manifest.MaximumEntitiesView)
    End Function

	Public Function GetSelectedEntities() As IEnumerable(Of DynamicEntityBase)
		Return Me.LstEntities.SelectedEntities
	End Function

	Public Function HasSelectedEntities() As Boolean
		Return Me.LstEntities.SelectedEntities.Any
	End Function
#End Region

	''' <summary>
	''' Same action as Ctrl+A in ExternalKeyDown.
	''' </summary>
	Public Sub SelectAll()
		LstEntities.SelectAllTable()
	End Sub

	Public Sub ReverseSelection()
		LstEntities.ReverseSelection()
	End Sub

#Region "Context Menu"

    Private Sub InitializeContextMenus()
        ' The designer texts hold a placeholder that receives the singular name for one entity and
        ' the plural name for several.
        Me.CmsEntitySingleOpen.Text = String.Format(Me.CmsEntitySingleOpen.Text, Me.Manifest.EntityDefinition.Name)
        Me.CmsEntityMultipleOpen.Text = String.Format(Me.CmsEntityMultipleOpen.Text, Me.Manifest.EntityDefinition.NamePlural)
    End Sub

	''' <summary>
	''' Open the selected rows as an ion.
	''' </summary>
	''' <remarks>
	''' Open the rows of which the select property is true and the rows well the cursor is currently hovering over if it is not a selected rows.
	''' It is possible that an ion is opened many times if it is selected and the cursor is hovering over it at the same time.
	''' </remarks>
	Private Sub OpenSelectedEntity() Handles CmsEntitySingleOpen.Click, LstEntities.DoubleClick
		' The row Tag holds the entity. This handler is shared with double-click, so a
		' double-click while several rows are selected opens nothing.
		If Me.LstEntities.SelectedItems.Count = 1 Then
			Me.EntityFormManager.ShowEntityForm(CType(Me.LstEntities.SelectedItems.Item(0).Tag, Domain.Entity.DynamicEntityBase)).Show()
		End If
	End Sub

	''' <summary>
	''' Open the selected rows as an ion.
	''' </summary>
	''' <remarks>
	''' Open the rows of which the select property is true and the rows well the cursor is currently hovering over if it is not a selected rows.
	''' It is possible that an ion is opened many times if it is selected and the cursor is hovering over it at the same time.
	''' </remarks>
	Public Sub OpenSelectedEntities() Handles CmsEntityMultipleOpen.Click
		' One form is shown per selected entity with no count check here; only the menu item is
		' disabled above CONST_MAX_OPEN_ENTITY_PROPERTIES by CmsEntity_Opening.
		For Each ent As DynamicEntityBase In Me.LstEntities.SelectedEntities
			Me.EntityFormManager.ShowEntityForm(ent).Show()
		Next
	End Sub

	''' <summary>
	''' Delete the selected entities in the list.
	''' </summary>
	Public Sub DeleteSelectedEntities() Handles CmsEntitySingleDelete.Click, CmsEntityMultipleDelete.Click
		If Me.LstEntities.SelectedItems.Count > 0 Then
			' The confirmation dialog is modal and disposed by Using. Since it is modal, the
			' selection read again for the delete is the same one it showed.
			Using m As New FrmDeleteEntities(Me.Manifest, Me.LstEntities.SelectedEntities)
				m.StartPosition = FormStartPosition.CenterParent
				Dim r As DialogResult = m.ShowDialog()
				' Only a Yes answer deletes; any other result leaves the entities and the table
				' untouched.
				If r = Windows.Forms.DialogResult.Yes Then
					Dim entRep As IEntityRepository = Factory.GetEntityRepositoryInstance(Manifest, Manifest.EntityType)
					entRep.Delete(Me.LstEntities.SelectedEntities)
					' The table is reloaded from the database after the delete, then listeners are
					' told.
					Me.RefreshEntities()
					Me.OnEntityDeleted()
				End If
			End Using
		End If
	End Sub

	''' <summary>
	''' Keys arrive from outside the panel. The Ctrl+Shift+C test must stay before the Ctrl+C test
	''' so that the summary copy gets the first chance to match.
	''' </summary>
	Public Overrides Sub ExternalKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
		If e.ControlOnly And (e.KeyCode = Keys.A) Then
			LstEntities.SelectAllTable()
		ElseIf e.ControlOnly And (e.KeyCode = Keys.R) Then
			LstEntities.ReverseSelection()
		ElseIf e.ControlShiftOnly And (e.KeyCode = Keys.C) Then
			Me.CopyToClipboardSummaryShortcutPressed()
		ElseIf e.ControlOnly And (e.KeyCode = Keys.C) Then
			Me.CopyToClipboardShortcutPressed()
		ElseIf e.ControlOnly And (e.KeyCode = Keys.Delete) Then
			Me.DeleteSelectedEntities()
		End If
	End Sub

	''' <summary>
	''' Copies with the filter's view columns in their order. With no selected rows, every entity
	''' loaded in the table is copied instead.
	''' </summary>
	Private Sub CopyToClipboardShortcutPressed()
		' This method handle the event to a utility method so other application part can intergrate with the copy ot clipboard function.
		' First, retreive all the current field that the clipboard function can produce.
		Dim fields As New List(Of IBaseFieldDefinition)
		For Each columnInfo As Domain.EntityListColumnInfo In Me.Filter.Columns.ColumnsList
			fields.Add(columnInfo.Field)
		Next

		If Not Me.LstEntities.SelectedItems.Count = 0 Then
			Clipboard.EntityViewToClipboardCreator.GetEntityToClipboard(Manifest, Me.LstEntities.SelectedEntities, fields).ToClipboard()
		Else
			Clipboard.EntityViewToClipboardCreator.GetEntityToClipboard(Manifest, Me.LstEntities.Entities, fields).ToClipboard()
		End If
	End Sub

	Private Sub CopyToClipboardSummaryShortcutPressed()
		' The summary copy acts only on exactly one selected entity and uses all fields of the
		' entity definition, not just the view columns.
		If Me.LstEntities.SelectedItems.Count = 1 Then
			Clipboard.EntityDetailsToClipboardCreator.GetEntityToClipboard(Manifest, LstEntities.SelectedEntities.First, Me.Manifest.EntityDefinition.Fields).ToClipboard()
			End If
	End Sub

	''' <summary>
	''' Builds the same data as the view copy, from the selected entities only, and starts a
	''' copy-only drag; DoDragDrop returns when the drop ends.
	''' </summary>
	Private Sub LstEntities_EntitiesDragStarted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstEntities.EntitiesDragStarted
		' This method handle the event to a utility method so other application part can intergrate with the copy ot clipboard function.
		' First, retreive all the current field that the clipboard function can produce.
		Dim fields As New List(Of IBaseFieldDefinition)
		For Each columnInfo As Domain.EntityListColumnInfo In Me.Filter.Columns.ColumnsList
			fields.Add(columnInfo.Field)
		Next
		Dim data As Clipboard.BaseViewEntityToClipboard = Clipboard.EntityViewToClipboardCreator.GetEntityToClipboard(Manifest, Me.LstEntities.SelectedEntities, fields)
		Me.LstEntities.DoDragDrop(data.GetDataObject(), DragDropEffects.Copy)
	End Sub

	''' <summary>
	''' Clicks with zero or several selected rows raise no event.
	''' </summary>
	Private Sub LstEntities_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstEntities.Click
		If Me.LstEntities.SelectedItems.Count = 1 Then
			OnEntityClicked(CType(Me.LstEntities.SelectedItems.Item(0).Tag, DynamicEntityBase))
		End If
	End Sub

	''' <summary>
	''' The status icon turns blue while any row is selected and grey when none is, and subscribers
	''' receive only the first selected entity.
	''' </summary>
	Private Sub LstEntities_SelectionChanged(ByVal sender As Object, ByVal e As XPTable.Events.SelectionEventArgs) Handles LstEntities.SelectionChanged
		If Me.LstEntities.SelectedItems.Count >= 1 Then
			Me.StaMainTotalSelected.Image = My.Resources.BitmapResource16x16.asterisk_blue
			OnEntitySelectionChanged(CType(Me.LstEntities.SelectedItems.Item(0).Tag, DynamicEntityBase))
		Else
			Me.StaMainTotalSelected.Image = My.Resources.BitmapResource16x16.asterisk_grey
            OnEntitySelectionChanged(Nothing)
        End If
        ' This is placed here instead in EntitySelectionChange so it is also accessible when Contol+A is pressed.
        Me.StaMainTotalSelected.Text = Me.LstEntities.GetTotalAndSelectedItemCountString
    End Sub

	''' <summary>
	''' Shows the conditions of the current Filter; nothing is reloaded after the dialog closes.
	''' </summary>
	Private Sub CmsEntityShowConditions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmsEntityHeaderShowConditions.Click
		Using form As New FrmSearchConditions(Manifest, Filter)
			form.StartPosition = FormStartPosition.CenterParent
			form.ShowDialog()
		End Using
	End Sub

	''' <summary>
	''' Each width change is saved at once through the filter repository. Widths are not part of the
	''' column hash, so the table is not rebuilt.
	''' </summary>
	Private Sub LstEntities_ColumnWidthChanged(ByVal sender As Object, ByVal e As Domain.EntityListColumnInfoEventArgs) Handles LstEntities.ColumnWidthChanged
		Factory.GetEntityFilterRepositoryInstance(Me.Manifest).UpdateColumnWidth(e.ColumnInfo)
	End Sub

	''' <summary>
	''' The selection is read once and given to every shared drop-down, since the single and
	''' multiple menus use the same instances.
	''' </summary>
	Private Sub CmsEntity_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CmsEntitySingle.Opening, CmsEntityMultiple.Opening
        Me.Cursor = Cursors.WaitCursor

        Dim entities As IEnumerable(Of Domain.Entity.DynamicEntityBase) = Me.LstEntities.SelectedEntities
        ' Apply the parameter on the context menu.
        Me.actionsContextMenu.Entities = entities
        Me.printContextMenu.Entities = entities
        Me.exportContextMenu.Entities = entities
        Me.clipboardContextMenu.ViewColumns = Filter.Columns.ColumnsList
        Me.clipboardContextMenu.Entities = entities

		' For example, 499 selected entities keep tags enabled, while 500 disable the item and
		' give the tags menu Nothing.
		If entities.Count < CONST_MAX_CONTEXT_MENU_TAGS Then
            Me.CmsEntityMultipleTags.Enabled = True
            Me.CmsEntityMultipleTags.ToolTipText = Nothing
            Me.tagsContextMenu.Entities = entities
        Else
            ' To many entities selected, disable the loading of this contexmenu.
            Me.CmsEntityMultipleTags.Enabled = False
            Me.CmsEntityMultipleTags.ToolTipText = String.Format(LangResource.TooMany0Selected, Manifest.EntityDefinition.NamePlural)
            Me.tagsContextMenu.Entities = Nothing
        End If

		' With the limit of 10, a selection of 10 can still be opened, while 11 disables the item
		' and shows a too-many tooltip.
		Me.CmsEntityMultipleOpen.Enabled = entities.Count <= CONST_MAX_OPEN_ENTITY_PROPERTIES
		If Me.CmsEntityMultipleOpen.Enabled Then
			Me.CmsEntityMultipleOpen.ToolTipText = Nothing
		Else
			Me.CmsEntityMultipleOpen.ToolTipText = String.Format(LangResource.TooMany0Selected, Manifest.EntityDefinition.NamePlural)
		End If
        Me.Cursor = Cursors.Default
    End Sub

	''' <summary>
	''' Listeners are told first. The table reloads only when a direct child of ConditionRoot
	''' filters on tags, since only then can a tag change alter which entities match; Exit For keeps
	''' it to one reload.
	''' </summary>
	Private Sub tagsContextMenu_EntityTagCollectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tagsContextMenu.EntityTagCollectionChanged
		Me.OnEntityPropertyChanged()

		For Each cond As Condition In Me.Filter.ConditionRoot.Conditions
			If TypeOf cond.EntityProperty Is TagProperty Then
				' Update the view since the tags has an influence to the data in the view.
				Me.RefreshEntities()
				Exit For
			End If
		Next
	End Sub

	''' <summary>
	''' Opens the filter dialog on its view tab. Each save calls RefreshFilter, which reloads the
	''' filter, retitles the panel and reloads the entities.
	''' </summary>
	Public Sub EditColumnsFilter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsEntityColumnHeaderEditColumns.Click
		Using form As New FrmEntityFilterProperties(Me.Manifest, Me.Filter)
			AddHandler form.AfterEntitySaved, AddressOf RefreshFilter
			form.StartPosition = FormStartPosition.CenterParent
			form.OpenViewTab()
			form.ShowDialog()
		End Using
	End Sub

	''' <summary>
	''' Same as EditColumnsFilter but opens on the dialog's default tab. It has no Handles clause
	''' here, so it runs only when called or wired elsewhere.
	''' </summary>
	Public Sub EditFilter(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Using form As New FrmEntityFilterProperties(Me.Manifest, Me.Filter)
			AddHandler form.AfterEntitySaved, AddressOf RefreshFilter
			form.StartPosition = FormStartPosition.CenterParent
			form.ShowDialog()
		End Using
	End Sub
#End Region

End Class
