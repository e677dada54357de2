Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.UI.Components
Imports System.ComponentModel
Imports System.IO
''' <summary>
''' Holds one ExportCsvEntityTable as the table being edited. The property grids, the column list
''' and the sort combos write straight onto that instance. Save, refresh and delete go through the
''' repository that DAL.Factory returns for the current manifest.
''' </summary>
Public Class FrmCsvTableDesigner

    'Helphandling
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Csv_table_designer)

    'Events
    Public Event ExportSaved(sender As Object, e As System.EventArgs)
    ''' <summary>
    ''' ExportSaved is raised after the repository save. ExportDeleted is raised only after the
    ''' delete and after a blank export has been loaded, so listeners already see the new state.
    ''' </summary>
    Public Event ExportDeleted(sender As Object, e As System.EventArgs)

    'Formcontrol
    Private ReadOnly formTextSource As String
    ''' <summary>
    ''' Set only while LoadExport pushes values into the sort combos, so their SelectedIndexChanged
    ''' handlers do not write those same values back onto _export.
    ''' </summary>
    Private isLoading As Boolean

    'Datacontrol
    Private _Manifest As IManifest
    Private _Entities As IEnumerable(Of Domain.Entity.DynamicEntityBase)
    ''' <summary>
    ''' Declared WithEvents so SetDirtyState handles MarkedDirty; assigning a new instance in
    ''' NewExport or RefreshExport moves that handler to the new instance.
    ''' </summary>
    Private WithEvents _export As ExportCsvEntityTable
    Private _ValidationResult As New ValidationResult

#Region " Constructors "

    ''' <summary>
    ''' The export must not be Nothing, because LoadExport at the end of the constructor
    ''' dereferences it. Font adjustment runs before InitializeComponent, while the scaling calls
    ''' need the controls that InitializeComponent creates.
    ''' </summary>
    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), export As ExportCsvEntityTable)



        ' Der Aufruf ist für den Designer erforderlich.
        Font = Helpers.FontSizePercentageHelper.AdjustFont(Font)
        InitializeComponent()

        ' Grid lines are only turned off in dark mode; the designer turns them on.
        If Theme.ThemeHelper.IsDarkMode Then
            LstColumns.GridLines = False

        End If

        'Fixing the FontSize caused by UI scaling
        Dim g = CreateGraphics
        TlbMain.Font = Helpers.FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        ImageScalingHelper.ScaleToolStrip(TlbMain, g)
        ImageScalingHelper.ScaleToolStrip(TlbColumns, g)
        ImageScalingHelper.ScaleStatusStrip(StaMain, g)
        ' ImgImagesScaled is the list view's SmallImageList, so the column icons come from this
        ' scaled copy of ImgImages.
        ImageScalingHelper.ScaleImageList(ImgImages, ImgImagesScaled, g)
        g.Dispose()

        ' Zusätzliche Initialisierungen hinzufügen.
        _Manifest = manifest
        _Entities = entities
        _export = export

        'Init controls
        CmbSortField.Fields = manifest.EntityDefinition.Fields
        ' Fields must be assigned before LoadFields, which fills the combo from them.
        CmbSortField.LoadFields()

        CmbSortOrder.InitializeItems()

        TlbMain.ApplyNewlines

        'Set title of current control
        formTextSource = Me.Text

        'Add selectable fields
        TlbColumnsAdd.Manifest = manifest
        ' The drop-down is filled from the manifest set just above; picking an entry raises
        ' FieldClick, which AddField handles.
        TlbColumnsAdd.LoadFieldsDropDown()

        'initially LoadExport
        LoadExport()


    End Sub

#End Region

#Region " Public Data Connection "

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

    Public ReadOnly Property Export As ExportCsvEntityTable
        Get
            Return _export
        End Get
    End Property

    Public ReadOnly Property ValidationResult As Common.ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

#End Region

#Region " Table Buttons "

    ''' <summary>
    ''' With unsaved edits and the confirmation setting on, Yes saves first, Cancel keeps the
    ''' current export, and any other answer discards the edits. The new export is built with the
    ''' entity's display name field, unlike the blank one in RefreshExport.
    ''' </summary>
    Private Sub NewExport() Handles TlbMainNew.Click

        'Ask for saving changes, if any
        If _export.IsDirty And Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim result As DialogResult = Helpers.MessageBoxHelper.ShowMessageboxDirtyData(True)
            If result = DialogResult.Yes Then
                SaveExport()
            ElseIf result = DialogResult.Cancel Then
                Return
            End If
        End If

        'Create new export and load it
        _export = New ExportCsvEntityTable(Me.Manifest.EntityDefinition.DisplayNameField)
        LoadExport()

    End Sub
    ''' <summary>
    ''' After saving, the export counts as stored: the dirty indicator is switched off, delete and
    ''' refresh are enabled, and the title is rebuilt from IsNew and Id.
    ''' </summary>
    Private Sub SaveExport() Handles TlbMainSave.Click

        'Save changes
        DAL.Factory.GetExportCsvEntityTableRepositoryInstance(Manifest).Save(_export)
        StaMainIsDirty.Enabled = False
        TlbMainDelete.Enabled = True
        TlbMainRefresh.Enabled = True

        Me.Text = Helpers.FormTitleHelper.FormatTitle(formTextSource, Export.IsNew, Export.ToDisplayString, Export.Id)

        RaiseEvent ExportSaved(Me, New EventArgs)

    End Sub
    ''' <summary>
    ''' Reloads the stored copy by Id and replaces the current instance without asking about unsaved
    ''' edits. If the repository returns Nothing, an error is shown and a blank ExportCsvEntityTable
    ''' is loaded instead.
    ''' </summary>
    Private Sub RefreshExport() Handles TlbMainRefresh.Click

        ' Fetch data
        Dim Export = DAL.Factory.GetExportCsvEntityTableRepositoryInstance(Manifest).GetBy(_export.Id)

        ' Set data to new instance if no rows are returned
        If Export Is Nothing Then
            MessageBox.Show(Common.Language.My.Resources.LangResource.TheTableIsNoLongerPresentInTheDatabase, Common.Language.My.Resources.LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Export = New ExportCsvEntityTable
        End If

        ' Load data
        _export = Export
        LoadExport()

    End Sub
    ''' <summary>
    ''' Only a Yes answer proceeds. After the delete, a fresh export is loaded without a save prompt
    ''' before ExportDeleted is raised.
    ''' </summary>
    Private Sub DeleteExport() Handles TlbMainDelete.Click

        ' Ask if action should continue
        If MessageBox.Show(Common.Language.My.Resources.LangResource.DoYouWantToDeleteThisTable, Common.Language.My.Resources.LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
            Return
        End If

        'Start Delete
        DAL.Factory.GetExportCsvEntityTableRepositoryInstance(Manifest).Delete(_export)

        'Add blank export
        _export = New ExportCsvEntityTable(Me.Manifest.EntityDefinition.DisplayNameField)
        LoadExport()
        RaiseEvent ExportDeleted(Me, New EventArgs)

    End Sub
    ''' <summary>
    ''' Toolbar and Ctrl+E entry point; the Boolean result is ignored here.
    ''' </summary>
    Private Sub StartExport() Handles TlbMainExport.Click
        StartExport(Manifest, Export, Entities)
    End Sub
    ''' <summary>
    ''' Returns True when there is nothing to export (after a message) or when the export validated.
    ''' Returns False when the file dialog is cancelled or validation failed. Flow: ask for a path,
    ''' run ExportWork inside FrmLoading with progress, show validation results, then offer to open
    ''' the file.
    ''' </summary>
    Public Shared Function StartExport(manifest As IManifest, export As ExportCsvEntityTable, entities As IEnumerable(Of DynamicEntityBase)) As Boolean

        'Check if entities are present
        If entities Is Nothing OrElse Not entities.Any Then
            MessageBox.Show(Common.Language.My.Resources.LangResource.NoEntitiesProvidedExportWillBeAborted, Common.Language.My.Resources.LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        End If

        'Browse destinationfile
        Dim path = BrowsePath()
        If String.IsNullOrWhiteSpace(path) Then Return False

        'Export data
        Dim csvEx As BaseEntityToCsv = Nothing
        ' The same Progress instance goes to the worker and to FrmLoading, so progress reports
        ' from the export reach the loading dialog.
        Dim progress As New Progress(Of Double)
        Dim Loading = New FrmLoading(Sub() ExportWork(csvEx, progress, manifest, entities, export, path), progress)
        Loading.ShowDialog()
        Loading.Dispose()

        'Handle validation
        If Not csvEx.ValidationResult.Valid Or My.Computer.Keyboard.ShiftKeyDown Then
            Using validationResults As New FrmValidationResults(csvEx.ValidationResult, Common.Language.My.Resources.LangResource.NA, Common.Language.My.Resources.LangResource.ExcelExport)
                validationResults.ShowDialog()
            End Using
        End If

        'Check for succes
        If csvEx.ValidationResult.Valid Then
            If csvEx.ValidationResult.Valid Then
                Helpers.MessageBoxHelper.ShowMessageboxOpenExportedFile(path)
            End If
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' The converter type is picked by EntityToCsvLoader from the runtime type of the first entity
    ''' only, so that type decides for the whole sequence. csvEx is ByRef so that the caller's
    ''' captured variable receives the created instance.
    ''' </summary>
    Private Shared Sub ExportWork(ByRef csvEx As BaseEntityToCsv, progress As IProgress(Of Double), manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), table As ExportCsvEntityTable, path As String)

        'Check if entities are present
        If entities Is Nothing OrElse Not entities.Any Then Return

        Dim loader As New EntityToCsvLoader(manifest, entities.First.GetType, table)
        Dim csvType = loader.GetEntityToCsvType

        'Transform data
        csvEx = Activator.CreateInstance(csvType, manifest, entities, table, path)
        AddHandler csvEx.ProgressChanged, Sub(sender As Object, e As ProgressChangedEventArgs) progress.Report(e.ProgressPercentage)
        csvEx.Export()

    End Sub
    ''' <summary>
    ''' Returns Nothing when the dialog is not confirmed, otherwise the chosen file name with
    ''' surrounding whitespace trimmed.
    ''' </summary>
    Public Shared Function BrowsePath() As String

        'Setup
        Dim DlgSaveFile As New SaveFileDialog

        'Configuration
        DlgSaveFile.AddExtension = True
        DlgSaveFile.CheckPathExists = True
        DlgSaveFile.FileName = Common.Language.My.Resources.LangResource.MyCsvExport
        ' There is a single CSV filter; AddExtension appends it when the user types a name without
        ' one.
        DlgSaveFile.Filter = "* .CSV|*.CSV"

        'Show dialog and check for result
        If DlgSaveFile.ShowDialog <> DialogResult.OK Then
            Return Nothing
        End If

        Return DlgSaveFile.FileName.Trim

    End Function

#End Region

#Region " Controlhandling "

    ''' <summary>
    ''' Pushes the whole of _export into the controls. Columns are listed in ascending Order, so
    ''' list position and Order agree until UpdateColumnOrder renumbers them. The list selection is
    ''' cleared, so the column buttons are reset, and delete and refresh are only enabled for
    ''' exports that are already stored.
    ''' </summary>
    Private Sub LoadExport()

        isLoading = True
        'Load table
        PrgTable.SelectedObject = _export

        'Load parameters
        CmbSortField.SelectedField = _export.SortField
        CmbSortOrder.SortOrder = _export.SortOrder

        'Set title of current control
        Me.Text = Helpers.FormTitleHelper.FormatTitle(formTextSource, Export.IsNew, Export.ToDisplayString, Export.Id)

        'Sort columns and add to list
        Dim columns = From column As ExportCsvEntityTableColumn In _export.Columns Order By column.Order
        LstColumns.Items.Clear()
        For Each column In columns
            LstColumns.Items.Add(GetNewListItem(column))
        Next

        'Disable Column buttons
        PrgColumn.SelectedObject = Nothing
        TlbColumnsDelete.Enabled = False
        TlbColumnsMoveUp.Enabled = False
        TlbColumnsMoveDown.Enabled = False

        'Toolbarbuttons
        TlbMainDelete.Enabled = Not Export.IsNew
        TlbMainRefresh.Enabled = Not Export.IsNew

        'Setting DirtyState
        StaMainIsDirty.Enabled = False
        isLoading = False

    End Sub
    ''' <summary>
    ''' The enabled state of StaMainIsDirty is the visible dirty flag; LoadExport and SaveExport
    ''' switch it off again.
    ''' </summary>
    Private Sub SetDirtyState() Handles _export.MarkedDirty
        StaMainIsDirty.Enabled = True
    End Sub

    ''' <summary>
    ''' The new column is appended to both the export and the list, then renumbered by list
    ''' position; for example, adding to two existing columns gives the new one Order 3. Nothing
    ''' stops a field from being added twice.
    ''' </summary>
    Private Sub AddField(sender As Object, e As FieldEventArgs) Handles TlbColumnsAdd.FieldClick
        Dim column As New ExportCsvEntityTableColumn
        column.Field = e.Field
        Export.Columns.Add(column)

        Dim item As ListViewItem = GetNewListItem(column)
        LstColumns.Items.Add(item)
        UpdateColumnOrder()
    End Sub
    ''' <summary>
    ''' Tag keeps the column reference, which every other list handler reads back. Image index 0 is
    ''' the column_single image. The PropertyChanged subscription keeps the row text in step with
    ''' edits made in PrgColumn.
    ''' </summary>
    Private Function GetNewListItem(cln As ExportCsvEntityTableColumn) As ListViewItem

        'New item
        Dim result As New ListViewItem(cln.Field.Name)
        result.ImageIndex = 0
        result.Tag = cln

        'Fields
        result.SubItems.Add(cln.ToDisplayString)

        'Events
        AddHandler cln.PropertyChanged, AddressOf UpdateColumnInListview

        'Return result
        Return result

    End Function
    ''' <summary>
    ''' Finds the row by reference, not by field name, so two columns for the same field stay
    ''' distinct; it stops at the first match.
    ''' </summary>
    Private Sub UpdateColumnInListview(sender As Object, e As EventArgs)

        Dim target = CType(sender, ExportCsvEntityTableColumn)

        For Each item As ListViewItem In LstColumns.Items
            If ReferenceEquals(item.Tag, target) Then
                item.SubItems(0).Text = target.Field.Name
                item.SubItems(1).Text = target.ToDisplayString

                Return
            End If
        Next

    End Sub

    ''' <summary>
    ''' When the selection is cleared, the handler returns at once, leaving the grid and buttons as
    ''' they were.
    ''' </summary>
    Private Sub LstColumns_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstColumns.SelectedIndexChanged

        If LstColumns.SelectedItems.Count <> 1 Then Return

        Dim selectedRow = LstColumns.SelectedItems(0)
        Dim column = CType(selectedRow.Tag, ExportCsvEntityTableColumn)

        'Load datasource in propertygrid
        PrgColumn.SelectedObject = column

        'Load buttons
        TlbColumnsDelete.Enabled = True
        ' Moving is only enabled where the move is possible; for example, with three rows, index 0
        ' cannot move up and index 2 cannot move down.
        TlbColumnsMoveUp.Enabled = (selectedRow.Index > 0)
        TlbColumnsMoveDown.Enabled = (selectedRow.Index < LstColumns.Items.Count - 1)

    End Sub

    ''' <summary>
    ''' Removes the column from the export and the list, then renumbers the remaining columns so
    ''' Order stays 1 to n without gaps.
    ''' </summary>
    Private Sub TlbColumnsDelete_Click(sender As Object, e As EventArgs) Handles TlbColumnsDelete.Click

        If LstColumns.SelectedItems.Count <> 1 Then Return

        Dim selectedRow = LstColumns.SelectedItems(0)
        Dim column = CType(selectedRow.Tag, ExportCsvEntityTableColumn)

        'Delete
        Export.Columns.Remove(column)
        LstColumns.Items.Remove(selectedRow)

        'Load buttons
        PrgColumn.SelectedObject = Nothing
        TlbColumnsDelete.Enabled = False
        TlbColumnsMoveUp.Enabled = False
        TlbColumnsMoveDown.Enabled = False

        'Sort orders
        UpdateColumnOrder()

    End Sub
    ''' <summary>
    ''' List position is the source of truth: rows A, B, C get Order 1, 2, 3 regardless of their
    ''' earlier values.
    ''' </summary>
    Private Sub UpdateColumnOrder()
        Dim order As Integer = 1
        For Each item As ListViewItem In LstColumns.Items
            CType(item.Tag, ExportCsvEntityTableColumn).Order = order
            order += 1
        Next

    End Sub

    ''' <summary>
    ''' KeyPreview is on, so these shortcuts reach the form even while a child control has focus.
    ''' Ctrl+Delete deletes the whole table, while a plain Delete in the list only removes a column.
    ''' </summary>
    Private Sub HotKeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.ControlOnly And e.KeyCode = Keys.N Then 'New
            NewExport()
        ElseIf e.ControlOnly And e.KeyCode = Keys.S Then
            SaveExport()
        ElseIf e.ControlOnly And e.KeyCode = Keys.Delete Then
            If TlbMainDelete.Enabled Then DeleteExport()
            e.Handled = True
        ElseIf e.ControlOnly And e.KeyCode = Keys.E Then
            StartExport()
        ElseIf e.KeyCode = Keys.F5 AndAlso TlbMainRefresh.Enabled Then
            RefreshExport()
        End If
    End Sub
    ''' <summary>
    ''' A plain Delete key in the list removes the selected column through the toolbar handler.
    ''' </summary>
    Private Sub LstColumnsHotkeys(sender As Object, e As KeyEventArgs) Handles LstColumns.KeyDown
        If e.KeyCode = Keys.Delete Then
            TlbColumnsDelete_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' The direction comes from which button raised the click. The row is removed and reinserted
    ''' one place over; for example, moving index 2 up reinserts it at index 1. Orders are then
    ''' renumbered to match the list.
    ''' </summary>
    Private Sub MoveItemUpDown(sender As Object, e As EventArgs) Handles TlbColumnsMoveUp.Click, TlbColumnsMoveDown.Click

        'Check if only 1 item is selected
        If LstColumns.SelectedItems.Count <> 1 Then Return

        'Set parameters of current listviewitem, exit function if current item cant be moved up
        Dim up As Boolean = (sender Is TlbColumnsMoveUp)

        Dim selectedRow As ListViewItem = LstColumns.SelectedItems.Item(0)
        Dim selectedIndex As Integer = selectedRow.Index

        If (up And selectedIndex = 0) Or (Not up And selectedIndex = LstColumns.Items.Count - 1) Then Return
        'Move by removing and adding
        If up Then
            selectedIndex -= 1
        Else
            selectedIndex += 1
        End If
        LstColumns.Items.Remove(selectedRow)
        LstColumns.Items.Insert(selectedIndex, selectedRow)

        'Update orders
        UpdateColumnOrder()

    End Sub

    ''' <summary>
    ''' The prompt only appears with unsaved edits and the confirmation setting on;
    ''' FormClosingHelper shows it and calls SaveExport when asked to save.
    ''' </summary>
    Private Sub FrmTableDesigner_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        'Ask for saving changes, if any
        If _export.IsDirty And Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim closingHelper As New Helpers.FormClosingHelper(Me)
            AddHandler closingHelper.SaveChanges, AddressOf SaveExport
            closingHelper.OnClosing(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Sort choices are written back only from user changes, not while LoadExport is filling the
    ''' combos.
    ''' </summary>
    Private Sub CmbSortField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbSortField.SelectedIndexChanged
        If Not isLoading Then _export.SortField = CmbSortField.SelectedField
    End Sub
    Private Sub CmbSortOrder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbSortOrder.SelectedIndexChanged
        If Not isLoading Then _export.SortOrder = CmbSortOrder.SortOrder
    End Sub

    ''' <summary>
    ''' Runs once the form is visible, so the clamp works on its final size and screen.
    ''' </summary>
    Private Sub FrmTabletDesigner_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.ClampSizeWithinCurrentScreen()
    End Sub

#End Region

End Class
