Imports LanviRio.UI.Editor.Manifest
Imports LanviRio.Common.Theme
Imports LanviRio.Common.Helpers

''' <summary>
''' Shows a table view's default columns in a list, keeps a sort-column combo box in step with them,
''' and writes every change straight into the column collection assigned through
''' DefaultColumnsEntityTableMutable. Display order always comes from sorting ColumnsMutable by Id.
''' Moving a column swaps the Ids of two neighbours instead of reordering the collection. Each list
''' row is tied to its column object by a dictionary, and after any change LoadSortColumnList
''' rebuilds the combo and its two index dictionaries. The combo is created here but only exposed
''' through SortColumnComboBox, so the host decides where it appears.
''' DefaultColumnsEntityTableMutable must be set before LoadList or any toolbar action runs.
''' </summary>
Public Class CntDefaultColumnsList
    ''' <summary>
    ''' Every lookup from a selected row to its column goes through this map.
    ''' AddColumnInfoItemToListview and Delete keep it in step with LstMain, and MoveUpDown
    ''' reinserts the same ListViewItem so its entry stays valid.
    ''' </summary>
    Private listviewColumnInfoDict As New Dictionary(Of ListViewItem, EntityListColumnInfoEditor)

    ''' <summary>
    ''' Combo item index to column, used when the user picks a sort column.
    ''' </summary>
    Private comboColumnInfoDict As New Dictionary(Of Integer, EntityListColumnInfoEditor)
    ''' <summary>
    ''' Reverse of comboColumnInfoDict, used to show the current sort column. Both maps are rebuilt
    ''' together in LoadSortColumnList.
    ''' </summary>
    Private columnInfoComboDict As New Dictionary(Of EntityListColumnInfoEditor, Integer)
    ''' <summary>
    ''' True while the combo is being refilled, so that the SelectedIndexChanged events raised by
    ''' Clear and by setting SelectedIndex do not overwrite SortColumnMutable.
    ''' </summary>
    Private isLoading As Boolean

    Public Sub New()

        ' Der Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Grid lines are turned off in dark mode.
        If ThemeHelper.IsDarkMode Then
            LstMain.GridLines = False
        End If

        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        ' This graphics context supplies the scaling for the toolbar images and for copying
        ' ImgList into ImgListScaled, which LstMain uses as its small image list.
        Dim g As System.Drawing.Graphics = Me.CreateGraphics()
        ImageScalingHelper.ScaleToolStrip(Me.TlbMain, g)
        ImageScalingHelper.ScaleImageList(ImgList, ImgListScaled, g)
        g.Dispose()

        ' DropDownList allows only existing entries to be chosen, so every valid selection maps to
        ' a column in comboColumnInfoDict.
        _sortColumnComboBox = New ComboBox
        _sortColumnComboBox.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    Private _ManifestEditor As ManifestEditor
    Public Property ManifestEditor() As ManifestEditor
        Get
            Return _ManifestEditor
        End Get
        Set(ByVal value As ManifestEditor)
            _ManifestEditor = value
        End Set
    End Property

    Private _DefaultColumnsEntityTableMutable As EntityListColumnCollectionEditor
    Public Property DefaultColumnsEntityTableMutable() As EntityListColumnCollectionEditor
        Get
            Return _DefaultColumnsEntityTableMutable
        End Get
        Set(ByVal value As EntityListColumnCollectionEditor)
            _DefaultColumnsEntityTableMutable = value
        End Set
    End Property

    Public ReadOnly Property SortColumnComboBox As ComboBox
        Get
            Return _sortColumnComboBox
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds every row in Id order and then refills the sort combo. This is also called after
    ''' the width designer reports changes.
    ''' </summary>
    Public Sub LoadList()
        LstMain.Items.Clear()
        listviewColumnInfoDict.Clear()
        For Each columnInfoItem As EntityListColumnInfoEditor In _
                DefaultColumnsEntityTableMutable.ColumnsMutable.OrderBy(Function(x) x.Id)
            AddColumnInfoItemToListview(columnInfoItem)
        Next
        LoadSortColumnList()
    End Sub

    ''' <summary>
    ''' The combo is cleared first, so the index returned by Items.Add equals the position: columns
    ''' with Ids 3, 5 and 9 get indexes 0, 1 and 2. A non-null sort column must be one of
    ''' ColumnsMutable, or the lookup that selects it throws. When the sort column is Nothing, the
    ''' combo is left with no selection.
    ''' </summary>
    Private Sub LoadSortColumnList()
        isLoading = True
        SortColumnComboBox.Items.Clear()
        comboColumnInfoDict.Clear()
        columnInfoComboDict.Clear()
        For Each columnInfoItem As EntityListColumnInfoEditor In _
                DefaultColumnsEntityTableMutable.ColumnsMutable.OrderBy(Function(x) x.Id)
            Dim idx As Integer = SortColumnComboBox.Items.Add(columnInfoItem.ToString)
            comboColumnInfoDict.Add(idx, columnInfoItem)
            columnInfoComboDict.Add(columnInfoItem, idx)
        Next
        If DefaultColumnsEntityTableMutable.SortColumnMutable IsNot Nothing Then
            SortColumnComboBox.SelectedIndex = columnInfoComboDict(DefaultColumnsEntityTableMutable.SortColumnMutable)
        End If
        isLoading = False
    End Sub

    ''' <summary>
    ''' Image index 0 is the single column image. The second cell shows the width, and the row is
    ''' returned so callers can select it.
    ''' </summary>
    Private Function AddColumnInfoItemToListview(ByVal columnInfoItem As EntityListColumnInfoEditor) As System.Windows.Forms.ListViewItem
        Dim lvi As New System.Windows.Forms.ListViewItem(columnInfoItem.ToString, 0)
        lvi.SubItems.Add(columnInfoItem.Width.ToString)
        LstMain.Items.Add(lvi)
        listviewColumnInfoDict.Add(lvi, columnInfoItem)
        Return lvi
    End Function

    ''' <summary>
    ''' The move buttons follow the position in Id order. For three columns, selecting the first
    ''' enables only Move down, selecting the last enables only Move up, and selecting the middle
    ''' one enables both. With one column neither is enabled.
    ''' </summary>
    Private Sub SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstMain.SelectedIndexChanged
        If LstMain.SelectedItems.Count > 0 Then
            Dim changeItem As EntityListColumnInfoEditor = listviewColumnInfoDict(LstMain.SelectedItems(0))
            TlbMainDelete.Enabled = True
            TlbMainEdit.Enabled = True
            Dim columnList = DefaultColumnsEntityTableMutable.ColumnsMutable.OrderBy(Function(x) x.Id)
            If columnList.Count > 1 Then
                If changeItem Is columnList.First Then
                    TlbMainMoveUp.Enabled = False
                    TlbMainMoveDown.Enabled = True
                ElseIf changeItem Is columnList.Last Then
                    TlbMainMoveUp.Enabled = True
                    TlbMainMoveDown.Enabled = False
                Else
                    TlbMainMoveUp.Enabled = True
                    TlbMainMoveDown.Enabled = True
                End If
            Else
                TlbMainMoveUp.Enabled = False
                TlbMainMoveDown.Enabled = False
            End If
        Else
            TlbMainMoveUp.Enabled = False
            TlbMainMoveDown.Enabled = False
            TlbMainDelete.Enabled = False
            TlbMainEdit.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The Enabled checks keep a move from running past either end, which would index outside
    ''' columnList.
    ''' </summary>
    Private Sub MoveUpDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainMoveUp.Click, TlbMainMoveDown.Click
        Dim isUp As Boolean = sender Is TlbMainMoveUp
        Dim isDown As Boolean = sender Is TlbMainMoveDown
        If isUp And Not TlbMainMoveUp.Enabled Then
            Exit Sub
        End If
        If isDown And Not TlbMainMoveDown.Enabled Then
            Exit Sub
        End If
        Dim moveDirection As Integer = 1
        If isUp Then
            moveDirection = -1
        End If
        If LstMain.SelectedItems.Count > 0 Then
            Dim lvItem As System.Windows.Forms.ListViewItem = LstMain.SelectedItems(0)
            Dim columnList = DefaultColumnsEntityTableMutable.ColumnsMutable.OrderBy(Function(x) x.Id).ToList
            Dim changeItem As EntityListColumnInfoEditor = listviewColumnInfoDict(lvItem)
            Dim itemIdx As Integer = columnList.IndexOf(changeItem)
            ' Swapping Ids is what moves the column. For Ids 1, 2 and 3, moving the column with Id
            ' 3 up gives it Id 2 and gives its neighbour Id 3.
            Dim switchItem As EntityListColumnInfoEditor = columnList(itemIdx + moveDirection)
            Dim tmpId As Integer = changeItem.Id
            changeItem.Id = switchItem.Id
            switchItem.Id = tmpId
            ' The row moves by the same step, which assumes row order matches Id order as LoadList
            ' builds it.
            Dim idx As Integer = lvItem.Index + moveDirection
            LstMain.Items.Remove(lvItem)
            LstMain.Items.Insert(idx, lvItem)
            LoadSortColumnList()
            ' Reselecting the row raises SelectedIndexChanged, which resets the move buttons for
            ' the new position.
            lvItem.Selected = True
        End If
    End Sub

    ''' <summary>
    ''' The model, the list and the row map are all updated so they stay consistent. The Id gap left
    ''' behind is harmless, because order only compares Ids and AddNew takes the highest Id plus
    ''' one.
    ''' </summary>
    Private Sub Delete(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainDelete.Click
        If LstMain.SelectedItems.Count > 0 Then
            Dim lvItem As System.Windows.Forms.ListViewItem = LstMain.SelectedItems(0)
            If MessageBox.Show(My.Resources.LangResource.DoYouWantToDeleteTheSelectedColumnThisActionCannotBeUndone, _
                               My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                Dim deleteItem As EntityListColumnInfoEditor = listviewColumnInfoDict.Item(lvItem)
                DefaultColumnsEntityTableMutable.ColumnsMutable.Remove(deleteItem)
                LstMain.Items.Remove(lvItem)
                listviewColumnInfoDict.Remove(lvItem)
                ' Check if deleted column was sort column
                If DefaultColumnsEntityTableMutable.SortColumnMutable IsNot Nothing AndAlso _
                        Not DefaultColumnsEntityTableMutable.ColumnsMutable.Contains(DefaultColumnsEntityTableMutable.SortColumnMutable) Then
                    ' A removed sort column falls back to the first column in collection order,
                    ' not in Id order, or to Nothing when no columns remain.
                    DefaultColumnsEntityTableMutable.SortColumnMutable = DefaultColumnsEntityTableMutable.ColumnsMutable.FirstOrDefault
                End If
                LoadSortColumnList()
            End If
        End If
    End Sub

    ''' <summary>
    ''' FrmEditObject edits the column object in place, so the row is refreshed whatever the dialog
    ''' result. The combo is rebuilt because the column's display text may have changed.
    ''' </summary>
    Private Sub LstMain_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstMain.DoubleClick, TlbMainEdit.Click
        If LstMain.SelectedItems.Count > 0 Then
            Dim lvItem As System.Windows.Forms.ListViewItem = LstMain.SelectedItems(0)
            Dim editColumn As EntityListColumnInfoEditor = listviewColumnInfoDict.Item(lvItem)
            Using frm As New FrmEditObject
                frm.ManifestEditor = ManifestEditor
                frm.EditObject = editColumn
                frm.HeaderText = My.Resources.LangResource.EditDefaultColumn
                frm.ShowDialog()
                lvItem.Text = editColumn.ToString
                lvItem.SubItems(1).Text = editColumn.Width.ToString
                LoadSortColumnList()
            End Using
        End If
    End Sub

    Private Sub AddNew(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainAddColumn.Click
        Dim newColumn As New EntityListColumnInfoEditor

        Dim columnList = DefaultColumnsEntityTableMutable.ColumnsMutable.OrderBy(Function(x) x.Id).ToList
        If columnList.Any Then
            ' The new column goes last: for Ids 1 and 4 it gets 5, and for an empty collection it
            ' gets 1.
            newColumn.Id = columnList.Last.Id + 1
        Else
            newColumn.Id = 1
        End If
        Using frm As New FrmEditObject
            frm.ManifestEditor = ManifestEditor
            frm.EditObject = newColumn
            frm.HeaderText = My.Resources.LangResource.NewDefaultColumn
            ' The column is added only on OK; on cancel the new object is dropped. Its row is
            ' appended at the end, which matches its highest Id.
            If frm.ShowDialog = DialogResult.OK Then
                DefaultColumnsEntityTableMutable.ColumnsMutable.Add(newColumn)
                Dim lvItem As System.Windows.Forms.ListViewItem = AddColumnInfoItemToListview(newColumn)
                lvItem.Selected = True
                LoadSortColumnList()
            End If
        End Using
    End Sub

    Private Sub SortColumnChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _sortColumnComboBox.SelectedIndexChanged
        ' Index -1 (no selection) fails ContainsKey, so clearing the combo never sets the sort
        ' column.
        If Not isLoading And comboColumnInfoDict.ContainsKey(SortColumnComboBox.SelectedIndex) Then
            DefaultColumnsEntityTableMutable.SortColumnMutable = comboColumnInfoDict.Item(SortColumnComboBox.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' The width designer works on the same collection object, so the list is rebuilt only when it
    ''' reports changes.
    ''' </summary>
    Private Sub TlbMainOpenWidthEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TlbMainOpenWidthEditor.Click
        Using frm As New FrmColumnWidthDesigner
            frm.Columns = DefaultColumnsEntityTableMutable
            frm.LoadColumns()
            frm.ShowDialog()
            If frm.IsDirty Then
                LoadList()
            End If
        End Using
    End Sub

    Private Sub LstMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstMain.KeyDown
        ' The Delete key goes through the same confirmation as the toolbar button.
        If e.KeyCode = Keys.Delete Then
            Delete(sender, e)
        End If
    End Sub
End Class
