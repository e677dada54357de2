Imports System.ComponentModel
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor

''' <summary>
''' Lets the user edit fields as grid rows, each holding a name and one of the localized type names
''' from fieldTypesDict; those names are the key between grid text and editor types. SetFields fills
''' the grid from existing editors, and GetFields builds new editors from the rows. The toolbar
''' buttons add, reorder and delete rows, UpdateToolbar enables them to match the selection, and
''' CellValidating rejects duplicate or blank names.
''' </summary>
Public Class CntEnterFields

    ''' <summary>
    ''' A dictionary for storing possible field types and matching attributes holding type information.
    ''' </summary>
    Private fieldTypesDict As IDictionary(Of Type, NewFieldOrderAttribute)

    ''' <summary>
    ''' A dictionary for storing the IDs of field types as seen by the combobox in the datagrid in the Fields wizard page.
    ''' </summary>
    Private fieldTypeComboBoxIndexDict As IDictionary(Of String, Integer)

    ''' <summary>
    ''' Fills the type choices in dictionary order and records each name's combo index. Add throws
    ''' if two types share a localized name.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        fieldTypesDict = CntNewField.GetFieldTypes()
        fieldTypeComboBoxIndexDict = New Dictionary(Of String, Integer)

        'Populate datagrid column items
        Dim value As Integer
        For Each item In fieldTypesDict
            value = ClnDatatype.Items.Add(item.Value.LocalizedFieldName)
            fieldTypeComboBoxIndexDict.Add(item.Value.LocalizedFieldName, value)
        Next


    End Sub

    ''' <summary>
    ''' Nothing until SetFields or GetFields runs; SetFields leaves it empty and only GetFields
    ''' fills it.
    ''' </summary>
    Private _Fields As IList(Of BaseFieldDefinitionEditor)

    Public ReadOnly Property Fields() As IList(Of BaseFieldDefinitionEditor)
        Get
            Return _Fields
        End Get
    End Property

    ''' <summary>
    ''' Shows one row per editor, with its name and the localized name of its exact type. Id and
    ''' Modified editors, and types missing from fieldTypesDict, get no row.
    ''' </summary>
    Public Sub SetFields(ByVal fields As IEnumerable(Of BaseFieldDefinitionEditor))

        'Make sure DgvFields is empty and initiate _fields-collection
        DgvFields.Rows.Clear()
        _Fields = New List(Of BaseFieldDefinitionEditor)

        For Each field In fields
            'Do not add Id-fields to the datagrid
            If TypeOf field Is IdFieldDefinitionEditor Or TypeOf field Is ModifiedFieldDefinitionEditor Then Continue For

            'Find appropriate name-value-pair in fieldTypesDict
            For Each fieldType In fieldTypesDict
                If fieldType.Key = field.GetType() Then
                    DgvFields.Rows.Add(field.Name, fieldType.Value.LocalizedFieldName)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns fresh instances, never the editors given to SetFields. Row position sets
    ''' DatabaseColumn, Id and Order: the row at index 2 becomes Column2 with Id 2 and Order 2, so
    ''' moving rows renumbers them.
    ''' </summary>
    Public Function GetFields() As IList(Of BaseFieldDefinitionEditor)

        'Make sure _Fields is empty and initiate _fields-collection
        _Fields = New List(Of BaseFieldDefinitionEditor)

        For Each row As DataGridViewRow In DgvFields.Rows

            'Exclude NewRow-object from processing in case.
            If Not row.IsNewRow Then
                Dim field As BaseFieldDefinitionEditor

                For Each limiter In fieldTypesDict
                    ' Rows whose type text matches no localized name add nothing; the matched type
                    ' needs a public parameterless constructor.
                    If CType(row.Cells(1).Value, String) = limiter.Value.LocalizedFieldName Then
                        field = CType(Activator.CreateInstance(limiter.Key), BaseFieldDefinitionEditor)
                        field.Name = CType(row.Cells(0).Value, String)
                        field.DatabaseColumn = "Column" & row.Index
                        field.Id = row.Index
                        field.Order = row.Index
                        Fields.Add(field)
                    End If
                Next

            End If

        Next

        Return Fields
    End Function

    ''' <summary>
    ''' Determine what toolbar buttons should be active. Called on <see cref="System.Windows.Forms.DataGridView.SelectionChanged"/>, 
    ''' <see cref="System.Windows.Forms.DataGridView.RowsAdded"/>, <see cref="System.Windows.Forms.DataGridView.RowsRemoved"/> events.
    ''' </summary>
    Private Sub UpdateToolbar() Handles DgvFields.RowsRemoved, DgvFields.RowsAdded, DgvFields.SelectionChanged
        ' When several rows are selected only deletion is allowed; with none, the move buttons
        ' turn off and Delete keeps its state.
        Dim rows As Integer = DgvFields.SelectedRows.Count

        If rows > 1 Then
            TlbMainDelete.Enabled = True
            TlbMainMoveUp.Enabled = False
            TlbMainMoveDown.Enabled = False
            Exit Sub ' End execution of this sub

        ElseIf rows = 0 Then
            TlbMainMoveUp.Enabled = False
            TlbMainMoveDown.Enabled = False
            Exit Sub ' End execution of this sub

        End If

        TlbMainDelete.Enabled = Not (DgvFields.SelectedCells(0).OwningRow.IsNewRow)
        ' The grid's last row is taken as the new-entry row: with three named rows Rows.Count is
        ' 4, so row 0 cannot move up and row 2, the last named one, cannot move down.
        TlbMainMoveUp.Enabled = Not DgvFields.SelectedCells(0).OwningRow.IsNewRow And Not (DgvFields.SelectedCells(0).OwningRow.Index = DgvFields.Rows.Count - 1) And DgvFields.SelectedCells(0).OwningRow.Index <> 0
        TlbMainMoveDown.Enabled = Not (DgvFields.SelectedCells(0).OwningRow.IsNewRow Or DgvFields.SelectedCells(0).OwningRow.Index = DgvFields.Rows.Count - 1 Or DgvFields.SelectedCells(0).OwningRow.Index = DgvFields.Rows.Count - 2)

    End Sub

    Private Sub TlbMainDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainDelete.Click
        For Each row As DataGridViewRow In DgvFields.SelectedRows
            ' The new-entry row cannot be removed, so it is skipped.
            If Not row.IsNewRow Then DgvFields.Rows.Remove(row)
        Next
    End Sub

    ''' <summary>
    ''' Removes the first selected cell's row and reinserts it one place up, then reselects the same
    ''' column there. This fires SelectionChanged and so UpdateToolbar; exceptions, such as when
    ''' nothing is selected, are discarded.
    ''' </summary>
    Private Sub TlbMainMoveUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainMoveUp.Click
        With DgvFields
            Dim RowCount As Integer, RowIndex As Integer, ColumnIndex As Integer
            Try
                RowCount = .Rows.Count
                RowIndex = .SelectedCells(0).OwningRow.Index

                If RowIndex = 0 Then Exit Sub
                ColumnIndex = .SelectedCells(0).OwningColumn.Index

                Dim dgvr As DataGridViewRow = .Rows(RowIndex)
                .Rows.Remove(dgvr)
                .Rows.Insert(RowIndex - 1, dgvr)
                .ClearSelection()
                .Rows(RowIndex - 1).Cells(ColumnIndex).Selected = True
            Catch
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Mirrors moving up; this guard only stops the very last row, so the toolbar state is what
    ''' keeps the last named row in place.
    ''' </summary>
    Private Sub TlbMainMoveDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainMoveDown.Click
        With DgvFields
            Dim rowcount As Integer, RowIndex As Integer, ColumnIndex As Integer
            Try
                rowcount = .Rows.Count
                RowIndex = .SelectedCells(0).OwningRow.Index

                If RowIndex = rowcount - 1 Then Exit Sub
                ColumnIndex = .SelectedCells(0).OwningColumn.Index

                Dim dgvr As DataGridViewRow = .Rows(RowIndex)
                .Rows.Remove(dgvr)
                .Rows.Insert(RowIndex + 1, dgvr)
                .ClearSelection()
                .Rows(RowIndex + 1).Cells(ColumnIndex).Selected = True
            Catch
            End Try
        End With
    End Sub

    Private Sub TlbMainAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainAdd.Click
        ' Starts editing the new-entry row's name cell with its text selected.
        DgvFields.CurrentCell = DgvFields(0, DgvFields.NewRowIndex)
        DgvFields.BeginEdit(True)
    End Sub

    Private Sub DgvFields_DefaultValuesNeeded(sender As Object, e As DataGridViewRowEventArgs) Handles DgvFields.DefaultValuesNeeded
        ' New rows start with the first listed type, giving GetFields a type name it can match.
        e.Row.Cells(ClnDatatype.Index).Value = ClnDatatype.Items(0)
    End Sub

    Private Sub DgvFields_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DgvFields.CellValidating
        ' Compares the value leaving a name cell with column 0 of every other non-new row. VB string
        ' equality treats Nothing as empty, so two blank names count as duplicates.
        Dim isUnique As Boolean = True

        For Each row As DataGridViewRow In DgvFields.Rows
            If e.ColumnIndex = 0 And Not row.IsNewRow And (e.RowIndex <> row.Index) Then
                If CType(row.Cells(0).Value, String) = CType(e.FormattedValue, String) Then
                    isUnique = False
                    Exit For
                End If
            End If
        Next

        If Not isUnique Then
            DgvFields.Rows(e.RowIndex).ErrorText = My.Resources.LangResource.FieldNameAlreadyPresentInListFieldNamesMustBeUnique
            e.Cancel = True
        End If

        ' Rejects empty or whitespace-only names outside the new-entry row. Cancel keeps the cell
        ' in edit mode.
        If isUnique And e.ColumnIndex = 0 And Not DgvFields.Rows(e.RowIndex).IsNewRow And String.IsNullOrWhiteSpace(CStr(e.FormattedValue)) Then
            DgvFields.Rows(e.RowIndex).ErrorText = My.Resources.LangResource.FieldNameCannotBeEmpty
            e.Cancel = True
        End If
    End Sub

    Private Sub DgvFields_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DgvFields.CellEndEdit
        ' Clears the row's error marker once editing of a cell ends.
        DgvFields.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub
End Class
