Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Export.Excel.My.Resources
Imports LanviRio.Common.Theme
Imports LanviRio.DAL
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.ExportExcel
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Settings.Viewer.Local
Imports LanviRio.UI.Components

''' <summary>
''' Edits one ExportExcelEntityTable layout in place. The layout object is shown in one property
''' grid, its columns appear in a list view whose items keep each column object in Tag, and the sort
''' combos write straight back to it. Toolbar buttons and hotkeys create, save, reload or delete the
''' layout through the repository from Factory, and each of these then calls LoadExport to rebuild
''' the controls from _export. The isLoading flag stops combo events from writing values back while
''' that rebuild runs. The shared StartExport runs the export of the given entities behind a loading
''' dialog and reports validation results.
''' </summary>
Public Class FrmExcelTableDesigner
	Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.LanviRio)
	Public Event ExportSaved(sender As Object, e As EventArgs)
	Public Event ExportDeleted(sender As Object, e As EventArgs)
	''' <summary>
	''' Holds the designer title as it was before any layout was loaded, so that FormatTitle always
	''' builds on the plain text and titles never nest.
	''' </summary>
	Private ReadOnly formTextSource As String
	''' <summary>
	''' True only while LoadExport fills the controls, so the sort combo handlers ignore those
	''' changes.
	''' </summary>
	Private isLoading As Boolean
	Private _Manifest As IManifest
	Private _Entities As IEnumerable(Of DynamicEntityBase)
	''' <summary>
	''' The order matters here: the font is adjusted before the controls are built, scaling runs
	''' once they exist, and the field lists are filled before LoadExport selects values in them.
	''' </summary>
	Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), export As ExportExcelEntityTable)

		' This call is required by the designer.
		Font = FontSizePercentageHelper.AdjustFont(Font)
		InitializeComponent()
		If ThemeHelper.IsDarkMode Then
			LstColumns.GridLines = False
		End If
		'Add appropriate scaling. 
		Dim myGraphics As Graphics = CreateGraphics()
		TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
		ImageScalingHelper.ScaleToolStrip(TlbMain, myGraphics)
		Common.Helpers.ImageScalingHelper.ScaleToolStrip(TlbColumns, myGraphics)
		Common.Helpers.ImageScalingHelper.ScaleStatusStrip(StaMain, myGraphics)
		' The scaled copy feeds LstColumns.SmallImageList, so ImageIndex 0 in GetNewListItem
		' refers to the scaled image.
		ImageScalingHelper.ScaleImageList(ImgImages, ImgImagesScaled, myGraphics)
		myGraphics.Dispose()

		_Manifest = manifest
		_Entities = entities
		_export = export

		CmbSortField.Fields = manifest.EntityDefinition.Fields
		CmbSortField.LoadFields()
		CmbSortOrder.InitializeItems()

		'Add newline codes
		TlbMain.ApplyNewlines()

		'Copy the form's text so it doesn't change
		formTextSource = Text

		TlbColumnsAdd.Manifest = manifest
		TlbColumnsAdd.LoadFieldsDropDown()

		LoadExport()

	End Sub

	Public ReadOnly Property Manifest As IManifest
		Get
			Return _Manifest
		End Get
	End Property
	Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
		Get
			Return _Entities
		End Get
	End Property

	''' <summary>
	''' Declared WithEvents so that MarkedDirty reaches SetDirtyState; assigning a new layout to
	''' this field moves the handler to the new object.
	''' </summary>
	Private WithEvents _export As ExportExcelEntityTable

	Public ReadOnly Property Export As ExportExcelEntityTable
		Get
			Return _export
		End Get
	End Property

	Private _ValidationResult As New ValidationResult

	Public ReadOnly Property ValidationResult As ValidationResult
		Get
			Return _ValidationResult
		End Get
	End Property

	''' <summary>
	''' When the layout is dirty and confirmation is on, Cancel leaves everything as it is, Yes
	''' saves first and No discards. A fresh layout built from the display name field then replaces
	''' it.
	''' </summary>
	Private Sub NewExport() Handles TlbMainNew.Click
		If _export.IsDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
			Select Case MessageBoxHelper.ShowMessageboxDirtyData(True)
				Case DialogResult.Cancel
					Exit Sub
				Case DialogResult.Yes
					SaveExport()
			End Select
		End If
		_export = New ExportExcelEntityTable(Manifest.EntityDefinition.DisplayNameField)
		LoadExport()
	End Sub



	''' <summary>
	''' After persisting, the layout exists in the store, so Delete and Refresh become available,
	''' the dirty marker clears and the title is rebuilt from the saved Id.
	''' </summary>
	Private Sub SaveExport() Handles TlbMainSave.Click
		Factory.GetExportExcelEntityTableRepositoryInstance(Manifest).Save(_export)
		StaMainIsDirty.Enabled = False
		TlbMainDelete.Enabled = True
		TlbMainRefresh.Enabled = True
		Text = FormTitleHelper.FormatTitle(formTextSource, Export.IsNew(), Export.ToDisplayString(), Export.Id)
		RaiseEvent ExportSaved(Me, New EventArgs)
	End Sub

	''' <summary>
	''' Reloads by Id. If the row is gone, an error is shown and a blank layout from the
	''' parameterless constructor is loaded instead.
	''' </summary>
	Private Sub RefreshExport() Handles TlbMainRefresh.Click
		Dim loadedExport As ExportExcelEntityTable = Factory.GetExportExcelEntityTableRepositoryInstance(Manifest).GetBy(_export.Id)
		If loadedExport Is Nothing Then
			MessageBox.Show(LangResource.TheTableIsNoLongerPresentInTheDatabase, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
			loadedExport = New ExportExcelEntityTable
		End If
		_export = loadedExport
		LoadExport()
	End Sub

	''' <summary>
	''' After deletion the form switches to a new blank layout, and only then is
	''' ExportDeleted raised.
	''' </summary>
	Private Sub DeleteExport() Handles TlbMainDelete.Click
		If MessageBox.Show(LangResource.DoYouWantToDeleteThisTable, LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
			Factory.GetExportExcelEntityTableRepositoryInstance(Manifest).Delete(_export)
			_export = New ExportExcelEntityTable(Manifest.EntityDefinition.DisplayNameField)
			LoadExport()
			RaiseEvent ExportDeleted(Me, New EventArgs)
		End If
	End Sub

	Private Sub StartExport() Handles TlbMainExport.Click
		StartExport(Manifest, Export, Entities)
	End Sub

	''' <summary>
	''' Returns True when there is nothing to export (after a message) or when the export validates,
	''' and False when Excel is not found or validation fails. For example, an empty entities list
	''' gives True without touching Excel.
	''' </summary>
	Public Shared Function StartExport(manifest As IManifest, export As ExportExcelEntityTable, entities As IEnumerable(Of DynamicEntityBase)) As Boolean
		If entities Is Nothing OrElse Not entities.Any Then
			MessageBox.Show(LangResource.NoEntitiesProvidedExportWillBeAborted, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
			Return True
		End If

		Dim excelLoc As New ExcelLocator
		If Not excelLoc.TryLocate Then
			Dim locateResult = New ValidationResult
			locateResult.Rules.Add(New ValidationRuleFailed(LangResource.Excel, LangResource.CouldNotFindMicrosoftExcelOnThisComputerMakeSureExcelDesktopApplicationIsInstalled))
			Using dlg = New FrmValidationResults(locateResult, LangResource.NA, LangResource.ExcelExport)
				dlg.ShowDialog()
			End Using
			Return False
		End If


		' Filled by ExportWork through its ByRef parameter inside the lambda that FrmLoading runs;
		' the empty-input case has already returned above.
		Dim excelEx As BaseEntityToExcel = Nothing
		Dim prog = New Progress(Of Double)
		Dim wrk As New FrmLoading(Sub() ExportWork(excelEx, prog, manifest, entities, export), prog)
		wrk.ShowDialog()
		wrk.Dispose()
		' Holding Shift shows the results dialog even for a valid export.
		If Not excelEx.ValidationResult.Valid Or My.Computer.Keyboard.ShiftKeyDown Then
			Using dlg = New FrmValidationResults(excelEx.ValidationResult, LangResource.NA, LangResource.ExcelExport)
				dlg.ShowDialog()
			End Using
		End If

		If excelEx.ValidationResult.Valid Then Return True
		Return False
	End Function

	''' <summary>
	''' The loader picks the concrete exporter type from the runtime type of the first entity. That
	''' type is created with the arguments manifest, entities, table and Nothing, so it needs a
	''' constructor that takes these four. Progress events are forwarded to the IProgress that
	''' FrmLoading observes. The exporter is disposed here, but StartExport still reads its
	''' ValidationResult afterwards.
	''' </summary>
	Private Shared Sub ExportWork(ByRef excelEx As BaseEntityToExcel, progress As IProgress(Of Double), manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), table As ExportExcelEntityTable)
		If entities Is Nothing OrElse Not entities.Any Then Exit Sub
		Dim loader As New EntityToExcelLoader(manifest, entities.First.GetType, table)

		Dim exportType As Type = loader.GetEntityToExcelType

		excelEx = Activator.CreateInstance(exportType, manifest, entities, table, Nothing)
		AddHandler excelEx.ProgressChanged, Sub(sender As Object, e As ComponentModel.ProgressChangedEventArgs) progress.Report(e.ProgressPercentage)
		Try
			excelEx.Export()
		Finally
			excelEx.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Columns are listed in ascending Order. Column selection is cleared, so the column buttons
	''' start disabled. Delete and Refresh apply only to a layout that is already stored, and the
	''' dirty marker is reset because loading is not an edit.
	''' </summary>
	Private Sub LoadExport()
		isLoading = True
		PrgTable.SelectedObject = Export
		CmbSortField.SelectedField = Export.SortField
		CmbSortOrder.SortOrder = Export.SortOrder
		Text = FormTitleHelper.FormatTitle(formTextSource, Export.IsNew(), Export.ToDisplayString(), Export.Id)

		Dim columns = Export.Columns.OrderBy(Function(x) x.Order)
		LstColumns.Items.Clear()
		For Each column In columns
			LstColumns.Items.Add(GetNewListItem(column))
		Next
		PrgColumn.SelectedObject = Nothing
		TlbColumnsDelete.Enabled = False
		TlbColumnsMoveUp.Enabled = False
		TlbColumnsMoveDown.Enabled = False
		TlbMainDelete.Enabled = Not Export.IsNew
		TlbMainRefresh.Enabled = Not Export.IsNew
		StaMainIsDirty.Enabled = False
		isLoading = False
	End Sub


	Private Sub SetDirtyState() Handles _export.MarkedDirty
		StaMainIsDirty.Enabled = True
	End Sub

	''' <summary>
	''' The new column goes into both Export.Columns and the list; renumbering then gives it the
	''' last Order.
	''' </summary>
	Private Sub AddField(sender As Object, e As FieldEventArgs) Handles TlbColumnsAdd.FieldClick
		Dim col As New ExportExcelEntityTableColumn
		col.Field = e.Field
		Export.Columns.Add(col)
		Dim item = GetNewListItem(col)
		LstColumns.Items.Add(item)
		UpdateColumnOrder()
	End Sub

	''' <summary>
	''' Tag links the row back to its column object. The third cell shows Auto or the width.
	''' Subscribing to PropertyChanged lets edits in the column property grid refresh this row.
	''' </summary>
	Private Function GetNewListItem(cln As ExportExcelEntityTableColumn) As ListViewItem
		Dim li As New ListViewItem(cln.Field.Name)
		li.ImageIndex = 0
		li.Tag = cln
		li.SubItems.Add(cln.ToDisplayString)
		If cln.AutoWidth Then
			li.SubItems.Add(LangResource._Auto)
		Else
			li.SubItems.Add(cln.Width.ToString)
		End If
		AddHandler cln.PropertyChanged, AddressOf UpdateColumnInListview

		Return li

	End Function

	''' <summary>
	''' Finds the row by reference identity of Tag and rewrites all three cells from the column.
	''' </summary>
	Private Sub UpdateColumnInListview(sender As Object, e As EventArgs)
		Dim cln As ExportExcelEntityTableColumn = sender

		'Retrieve the correct listviewitem
		For Each li As ListViewItem In LstColumns.Items
			If ReferenceEquals(li.Tag, cln) Then
				li.SubItems(0).Text = cln.Field.Name
				li.SubItems(1).Text = cln.ToDisplayString
				If cln.AutoWidth Then
					li.SubItems(2).Text = LangResource._Auto
				Else
					li.SubItems(2).Text = cln.Width.ToString
				End If
				Exit For
			End If
		Next

	End Sub

	''' <summary>
	''' Acts only when exactly one row is selected; deselecting leaves the buttons unchanged. For
	''' example, row 0 of 3 gives Up disabled and Down enabled.
	''' </summary>
	Private Sub LstColumns_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstColumns.SelectedIndexChanged
		If LstColumns.SelectedItems.Count = 1 Then
			Dim li As ListViewItem = LstColumns.SelectedItems(0)
			Dim col As ExportExcelEntityTableColumn = li.Tag
			PrgColumn.SelectedObject = col
			TlbColumnsDelete.Enabled = True
			TlbColumnsMoveUp.Enabled = li.Index > 0
			TlbColumnsMoveDown.Enabled = li.Index < LstColumns.Items.Count - 1
		End If
	End Sub

	Private Sub TlbColumnsDelete_Click(sender As Object, e As EventArgs) Handles TlbColumnsDelete.Click
		If LstColumns.SelectedItems.Count = 1 Then
			Dim li As ListViewItem = LstColumns.SelectedItems(0)
			Dim col As ExportExcelEntityTableColumn = li.Tag
			Export.Columns.Remove(col)
			LstColumns.Items.Remove(li)
			PrgColumn.SelectedObject = Nothing
			TlbColumnsDelete.Enabled = False
			TlbColumnsMoveUp.Enabled = False
			TlbColumnsMoveDown.Enabled = False
			UpdateColumnOrder()
		End If
	End Sub

	''' <summary>
	''' The list view order is the source of truth, and Order is numbered from 1. For example, rows
	''' A, B, C get 1, 2, 3; moving C up gives A, C, B, so C becomes 2 and B becomes 3.
	''' </summary>
	Private Sub UpdateColumnOrder()
		Dim counter As Integer = 1
		For Each li As ListViewItem In LstColumns.Items
			Dim col As ExportExcelEntityTableColumn = li.Tag
			col.Order = counter
			counter += 1
		Next
	End Sub

	''' <summary>
	''' Relies on KeyPreview, which the designer sets, so these keys work whichever control has
	''' focus. F5 is not checked for modifiers.
	''' </summary>
	Private Sub HotKeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
		If e.ControlOnly And e.KeyCode = Keys.N Then
			NewExport()
		ElseIf e.ControlOnly And e.KeyCode = Keys.S Then
			SaveExport()
		ElseIf e.ControlOnly And e.KeyCode = Keys.Delete Then
			If TlbMainDelete.Enabled Then DeleteExport()
			e.Handled = True
		ElseIf e.ControlOnly And e.KeyCode = Keys.E Then
			StartExport()
		ElseIf e.KeyCode = Keys.F5 AndAlso Not Export.IsNew Then
			RefreshExport()
		End If
	End Sub

	''' <summary>
	''' Delete inside the list removes the selected column, just as the toolbar button does.
	''' </summary>
	Private Sub LstColumnsHotkeys(sender As Object, e As KeyEventArgs) Handles LstColumns.KeyDown
		If e.KeyCode = Keys.Delete Then
			TlbColumnsDelete_Click(sender, e)
		End If
	End Sub

	''' <summary>
	''' The clicked button tells the direction. The row is taken out and put back one place higher
	''' or lower, and the Order values are then rebuilt from the new positions.
	''' </summary>
	Private Sub MoveItemUpDown(sender As Object, e As EventArgs) Handles TlbColumnsMoveUp.Click, TlbColumnsMoveDown.Click
		If LstColumns.SelectedItems.Count = 1 Then
			Dim moveup As Boolean = (sender Is TlbColumnsMoveUp)
			Dim li As ListViewItem = LstColumns.SelectedItems(0)
			Dim index As Integer = li.Index
			If (moveup And index = 0) Or (Not moveup And index = LstColumns.Items.Count - 1) Then
				'Can't move this any further...
			Else
				If moveup Then
					index -= 1
				Else
					index += 1
				End If
				LstColumns.Items.Remove(li)
				LstColumns.Items.Insert(index, li)
				UpdateColumnOrder()
			End If
		End If
	End Sub


	''' <summary>
	''' Prompts only when the layout is dirty and confirmation is on. FormClosingHelper runs the
	''' dialog, and its SaveChanges event saves through SaveExport.
	''' </summary>
	Private Sub FrmTableDesigner_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		If Export.IsDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
			Dim hlp = New FormClosingHelper(Me)
			AddHandler hlp.SaveChanges, Sub(sender1 As Object, e1 As EventArgs) SaveExport()
			hlp.OnClosing(sender, e)
		End If
	End Sub

	''' <summary>
	''' Skipped during LoadExport so that loading a layout does not write its own value back and
	''' raise MarkedDirty.
	''' </summary>
	Private Sub CmbSortField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbSortField.SelectedIndexChanged
		If Not isLoading Then Export.SortField = CmbSortField.SelectedField
	End Sub

	Private Sub CmbSortOrder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbSortOrder.SelectedIndexChanged
		If Not isLoading Then Export.SortOrder = CmbSortOrder.SortOrder
	End Sub

	''' <summary>
	''' Runs once the form is displayed, keeping its bounds on the current screen.
	''' </summary>
	Private Sub FrmTabletDesigner_Shown(sender As Object, e As EventArgs) Handles Me.Shown
		Me.ClampSizeWithinCurrentScreen()
	End Sub
End Class
