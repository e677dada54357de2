Imports LanviRio.Domain

''' <summary>
''' Lets the user edit an EntityListColumnCollectionDynamic in place: every button, list and
''' combobox handler writes straight into Columns, so the host sees changes without any save step.
''' </summary>
Public Class ColumnEditor
    ''' <summary>
    ''' Set by LoadColumns from the manifest, and reused by Add All as the full column set.
    ''' </summary>
    Private availableColumns As IEnumerable(Of EntityListColumnInfo)
    ''' <summary>
    ''' While True, the sort and row-height handlers return early, so filling the controls during
    ''' loading never writes back into Columns.
    ''' </summary>
    Private loading As Boolean = False

    Public Event ResetToDefaultsClicked(sender As Object, e As EventArgs)

    Public Sub New()
        loading = True
        InitializeComponent()
        If Common.Theme.ThemeHelper.IsDarkMode Then
            LstAvailable.GridLines = False
        End If
        If Common.Theme.ThemeHelper.IsDarkMode Then
            LstSelected.GridLines = False
        End If
        loading = False


        'IMPORTANT: If you init anything here, because it is needed within the designer you need to have a variable to prevent firing events which would break the designer, like in nupRowHeight_ValueChanged!

        CmbSortOrder.InitializeItems()
    End Sub

    Public Property Manifest As Manifest.IManifest
    Public Property Columns As EntityListColumnCollectionDynamic

    ''' <summary>
    ''' Call only after Columns and Manifest are set; if Columns is Nothing, nothing is loaded, and
    ''' with no Manifest it throws.
    ''' </summary>
    Public Sub LoadColumns()
        If Columns IsNot Nothing Then
            If Manifest Is Nothing Then Throw New NullReferenceException("Manifest cannot be nothing")

            loading = True

            NupRowHeight.Margin = New Padding(3)

            ' Both lists must have their EntityColumns assigned before LoadList, since LoadList
            ' fills each list from that collection.
            availableColumns = Manifest.EntityDefinition.GetAllAvailableEntityColumns()
            LstAvailable.EntityColumns = availableColumns
            LstAvailable.LoadList()
            LstSelected.EntityColumns = Columns.ColumnsList
            LstSelected.LoadList()

            UpdateUpDownButtonsState()
            LoadSortColumnCombobox()
            CmbSortOrder.SortOrder = Columns.SortOrder
            ' The designer limits NupRowHeight to 15 to 300, so a stored RowHeight outside that
            ' range makes this assignment throw.
            NupRowHeight.Value = Columns.RowHeight
            loading = False
        End If
    End Sub

    ''' <summary>
    ''' Run after every change to ColumnsList so the selected list, the sort-column choices and the
    ''' Up and Down buttons all match the new list.
    ''' </summary>
    Private Sub ReloadSelectedList()
        LstSelected.LoadList()
        loading = True
        Try
            LoadSortColumnCombobox()
        Finally
            loading = False
        End Try
        UpdateUpDownButtonsState()
    End Sub

    Private Sub LoadSortColumnCombobox()
        CmbSortColumn.Columns = Columns.ColumnsList
        CmbSortColumn.LoadColumns()
        CmbSortColumn.SelectedColumn = Columns.SortColumn
        ' The sort column can be changed only when one is already set and at least two columns are
        ' selected.
        CmbSortColumn.Enabled = Columns.SortColumn IsNot Nothing And Columns.ColumnsList.Count > 1
    End Sub

    Private Sub BtnAddAll_Click(sender As Object, e As EventArgs) _
        Handles BtnAddAll.Click
        ' Replaces the selection with every available column, in the available order, so any
        ' custom order is lost.
        Columns.ColumnsList.Clear()
        Columns.ColumnsList.AddRange(availableColumns)
        ReloadSelectedList()
    End Sub

    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) _
        Handles BtnAdd.Click, LstAvailable.DoubleClick
        If LstAvailable.SelectedItems.Count = 0 Then Exit Sub
        Dim item As EntityListColumnInfo
        For i = 0 To LstAvailable.SelectedItems.Count - 1
            item = LstAvailable.SelectedItems(i).Tag
            ' Contains skips columns that are already selected, so adding twice never duplicates;
            ' new columns go at the end.
            If Not Columns.ColumnsList.Contains(item) Then
                Columns.ColumnsList.Add(item)
            End If
        Next
        ReloadSelectedList()
    End Sub

    Private Sub BtnRemove_Click(sender As Object, e As EventArgs) _
        Handles BtnRemove.Click, LstSelected.DoubleClick
        If LstSelected.SelectedItems.Count = 0 Then Exit Sub
        ' Taken before removal, because the removed items no longer exist once the list is
        ' reloaded.
        Dim firstItemIndex = LstSelected.SelectedItems(0).Index
        For i = 0 To LstSelected.SelectedItems.Count - 1
            Columns.ColumnsList.Remove(LstSelected.SelectedItems(i).Tag)
        Next
        ReloadSelectedList()
        LstSelected.SetFocusOrLast(firstItemIndex)
    End Sub

    Private Sub BtnRemoveAll_Click(sender As Object, e As EventArgs) _
        Handles BtnRemoveAll.Click
        Columns.ColumnsList.Clear()
        ReloadSelectedList()
    End Sub

    Private Sub CmbSortOrder_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles CmbSortOrder.SelectedIndexChanged
        If loading Then Exit Sub
        Columns.SortOrder = CmbSortOrder.SortOrder
    End Sub

    Private Sub CmbSortColumn_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles CmbSortColumn.SelectedIndexChanged
        If loading Then Exit Sub
        Columns.SortColumn = CmbSortColumn.SelectedColumn
    End Sub

    Private Sub NupRowHeight_ValueChanged(sender As Object, e As EventArgs) _
        Handles NupRowHeight.ValueChanged
        If loading Then Exit Sub
        Columns.RowHeight = NupRowHeight.Value
    End Sub

    ''' <summary>
    ''' Moves only the first selected column one place; for example, with [A, B, C] and B selected,
    ''' Up gives index 1 and i 0, and B is removed and reinserted to give [B, A, C].
    ''' </summary>
    Private Sub MoveColumnUpDown(direction As ArrowDirection)
        Dim colList = Columns.ColumnsList.ToList
        ' Saved first because reloading the sort combobox while loading is False can fire its
        ' handler and overwrite Columns.SortColumn; it is restored afterwards.
        Dim sortColumn = Columns.SortColumn

        LstSelected.SuspendLayout()
        Dim columnToMoveup As EntityListColumnInfo = Nothing
        If LstSelected.SelectedItems.Count > 0 Then
            columnToMoveup = LstSelected.SelectedItems(0).Tag
        End If

        If columnToMoveup IsNot Nothing Then
            Dim index As Integer = colList.IndexOf(columnToMoveup)
            Dim i As Integer
            If direction = ArrowDirection.Down Then
                i = index + 1
                ' Moves past either end do nothing and leave the list as it was.
                If i >= colList.Count Then Exit Sub
            ElseIf direction = ArrowDirection.Up Then
                i = index - 1
                If i < 0 Then Exit Sub
            Else
                Throw New NotImplementedException
            End If
            colList.Remove(columnToMoveup)
            colList.Insert(i, columnToMoveup)

            ' Writes the reordered copy back into the same collection rather than replacing it.
            Columns.ColumnsList.Clear()
            Columns.ColumnsList.AddRange(colList)
            ReloadSelectedList()
            LstSelected.Items(i).Selected = True
            Columns.SortColumn = sortColumn
            LoadSortColumnCombobox()
            LstSelected.ResumeLayout()
        End If


    End Sub

    Private Sub UpdateUpDownButtonsState() _
        Handles BtnAddAll.Click, BtnAdd.Click, BtnRemoveAll.Click, BtnRemove.Click, LstSelected.SelectedIndexChanged, BtnResetToDefaults.Click
        ' Up and Down work only on a single selection; Up is disabled on the first row and Down on
        ' the last.
        Dim enable As Boolean = LstSelected.SelectedItems.Count = 1
        Dim disableUp As Boolean = False
        Dim disableDown As Boolean = False
        If enable Then
            If LstSelected.SelectedItems(0).Index = 0 Then
                disableUp = True
            End If
            If LstSelected.SelectedItems(0).Index = LstSelected.Items.Count - 1 Then
                disableDown = True
            End If
        End If

        BtnUp.Enabled = enable And Not disableUp
        BtnDown.Enabled = enable And Not disableDown

    End Sub

    Private Sub BtnUp_Click(sender As Object, e As EventArgs) _
        Handles BtnUp.Click
        MoveColumnUpDown(ArrowDirection.Up)
    End Sub

    Private Sub BtnDown_Click(sender As Object, e As EventArgs) _
        Handles BtnDown.Click
        MoveColumnUpDown(ArrowDirection.Down)
    End Sub

    Private Sub BtnResetToDefaults_Click(sender As Object, e As EventArgs) _
        Handles BtnResetToDefaults.Click
        ' The control does not change Columns here; it only raises the event for the host.
        RaiseEvent ResetToDefaultsClicked(Me, e)
    End Sub

    Private Sub LstSelected_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles LstSelected.KeyDown
        ' The Left arrow removes the selection, moving it toward the available list, which sits on
        ' the left.
        If e.KeyCode = Keys.Left Then
            BtnRemove_Click(sender, e)
        End If
    End Sub

    Private Sub LstAvailable_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles LstAvailable.KeyDown
        ' The Right arrow adds the selection to the selected list, which sits on the right.
        If e.KeyCode = Keys.Right Then
            BtnAdd_Click(sender, e)
        End If
    End Sub
End Class
