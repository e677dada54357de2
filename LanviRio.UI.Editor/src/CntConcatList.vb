Imports System.Drawing
Imports System.Windows.Forms
Imports XPTable.Models
Imports LanviRio.Common.Theme
Imports LanviRio.Common.Language
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Manifest
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor.ConcatFieldString
Imports XPTable
Imports System.Linq
Imports LanviRio.Domain.Manifest
Imports System.Collections.Generic
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.ConcatFieldString

''' <summary>
''' Shows the parts of a combined text field as rows in a list view and lets the user add, edit,
''' reorder and delete them, writing each change straight into
''' ConcatField.ConcatStringElementsMutable. A dictionary maps each row to its part object, so every
''' handler goes from the selected row to the part through it. ManifestEditor and ConcatField must
''' be set, and LoadList called, before the toolbar is used, because the handlers read the
''' collection and the dictionary that LoadList fills. The sequence is defined by each part's Order
''' value, not by list position, and the row order is kept in step with it.
''' </summary>
Public Class CntConcatList
    ''' <summary>
    ''' Keys are the exact row objects held in LstMain; every add or remove on LstMain is mirrored
    ''' here, otherwise looking up the selected row throws KeyNotFoundException.
    ''' </summary>
    Private listviewConcatFieldDict As Dictionary(Of ListViewItem, IConcatFieldStringElement) =
        New Dictionary(Of ListViewItem, IConcatFieldStringElement)()
    Private _ManifestEditor As ManifestEditor
    Private _ConcatField As ConcatFieldDefinitionEditor

    Public Sub New()
        InitializeComponent()
        If ThemeHelper.IsDarkMode Then
            Me.LstMain.GridLines = False
        End If
        Me.TlbMain.Font = FontSizePercentageHelper.AdjustFont(Me.TlbMain.Font)
        ' The control's Graphics supplies the display scale for the toolbar icons and for copying
        ' ImgList into ImgListScaled, which the list view uses as its small image list.
        Using graphics As Graphics = Me.CreateGraphics()
            ImageScalingHelper.ScaleToolStrip(Me.TlbMain, graphics)
            ImageScalingHelper.ScaleImageList(Me.ImgList, Me.ImgListScaled, graphics)
        End Using
    End Sub

    Public Property ManifestEditor As ManifestEditor
        Set(value As ManifestEditor)
            _ManifestEditor = value
        End Set
        Get
            Return _ManifestEditor
        End Get
    End Property

    Public Property ConcatField As ConcatFieldDefinitionEditor
        Set(value As ConcatFieldDefinitionEditor)
            _ConcatField = value
        End Set
        Get
            Return _ConcatField
        End Get
    End Property

    ''' <summary>
    ''' Clears both the rows and the dictionary first so no stale mapping survives, then adds the
    ''' parts in ascending Order, so parts with Orders 3, 1, 2 appear as 1, 2, 3.
    ''' </summary>
    Public Sub LoadList()
        LstMain.Items.Clear()
        listviewConcatFieldDict.Clear()
        For Each fields As IConcatFieldStringElement In From x As IConcatFieldStringElement In ConcatField.ConcatStringElementsMutable Order By x.Order
            AddConcatItemToListview(fields)
        Next
    End Sub

    ''' <summary>
    ''' Every row shows image 0 and the part's ToString text. Prefix and postfix subitems are added
    ''' only when the runtime type is exactly ConcatFieldStringFieldEditor, so static text rows have
    ''' no subitems. The row is returned so the caller can select it.
    ''' </summary>
    Private Function AddConcatItemToListview(ByVal concatItem As IConcatFieldStringElement) As ListViewItem
        Dim lvi As New ListViewItem(concatItem.ToString(), 0)

        If (concatItem.GetType().Equals(GetType(ConcatFieldStringFieldEditor))) Then
            Dim concatItemAsFieldtyp As ConcatFieldStringFieldEditor = concatItem

            lvi.SubItems.Add(concatItemAsFieldtyp.Prefix)
            lvi.SubItems.Add(concatItemAsFieldtyp.Postfix)
        End If

        LstMain.Items.Add(lvi)
        listviewConcatFieldDict.Add(lvi, concatItem)
        Return lvi
    End Function

    Private Sub SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LstMain.SelectedIndexChanged
        If LstMain.SelectedItems.Count > 0 Then
            Dim selectedConcatItem As IConcatFieldStringElement = listviewConcatFieldDict(LstMain.SelectedItems.Item(0))

            TlbMainDelete.Enabled = True
            TlbMainEdit.Enabled = True
            Dim sortedList As IOrderedEnumerable(Of IConcatFieldStringElement) =
                From x As IConcatFieldStringElement In ConcatField.ConcatStringElementsMutable Order By x.Order
            ' With a single part both move buttons stay off; the first part can only move down and
            ' the last only up. The Is checks compare identity, so the dictionary must hold the
            ' same objects as the collection.
            If sortedList.Count() > 1 Then
                If selectedConcatItem Is sortedList.First() Then
                    TlbMainMoveUp.Enabled = False
                    TlbMainMoveDown.Enabled = True
                ElseIf selectedConcatItem Is sortedList.Last() Then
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

    Private Sub MoveUpDown(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainMoveUp.Click,
        TlbMainMoveDown.Click
        Dim isUpButton As Boolean = sender Is TlbMainMoveUp
        Dim isDownButton As Boolean = sender Is TlbMainMoveDown

        ' And binds tighter than OrElse, so this returns when the clicked button is itself
        ' disabled.
        If isUpButton And Not TlbMainMoveUp.Enabled OrElse isDownButton And Not TlbMainMoveDown.Enabled _
            Then Return

        ' Step through both the sorted list and the list view: -1 for up, +1 for down.
        Dim increase As Integer = 1
        If isUpButton Then
            increase = -1
        End If

        If LstMain.SelectedItems.Count > 0 Then
            Dim selectedItem As ListViewItem = LstMain.SelectedItems(0)

            Dim sortedConcatFieldList As IList(Of IConcatFieldStringElement) =
                (From x As IConcatFieldStringElement In ConcatField.ConcatStringElementsMutable Order By x.Order).ToList()
            Dim selectedConcatItem As ConcatFieldStringEditor = listviewConcatFieldDict(selectedItem)
            Dim selectedIndexConcatFieldList As Integer = sortedConcatFieldList.IndexOf(selectedConcatItem)

            ' The button states keep index plus step in range. Example: Orders 1, 2, 5 with the
            ' part at index 2 moving up; the neighbour has Order 2, and after the swap the
            ' selected part has 2 and the neighbour 5, so gaps in Order are kept.
            Dim compareItem As ConcatFieldStringEditor =
                CType(sortedConcatFieldList(selectedIndexConcatFieldList + increase), ConcatFieldStringEditor)

            Dim indexSave As Integer = selectedConcatItem.Order
            selectedConcatItem.Order = compareItem.Order
            compareItem.Order = indexSave

            ' Moving the row by the same step assumes the row order matches the sorted Order,
            ' which LoadList and AddNew maintain.
            Dim listviewIndex As Integer = selectedItem.Index + increase

            ' The same ListViewItem is reinserted, so it stays a valid dictionary key; selecting
            ' it again re-runs SelectedIndexChanged and the move buttons follow the new position.
            LstMain.Items.Remove(selectedItem)
            LstMain.Items.Insert(listviewIndex, selectedItem)
            selectedItem.Selected() = True
        End If
    End Sub

    ''' <summary>
    ''' After confirmation the part is removed from the collection, the list and the dictionary
    ''' together. The remaining Order values are not renumbered, so deleting 2 from 1, 2, 3 leaves
    ''' 1, 3, which sorting and swapping still handle.
    ''' </summary>
    Private Sub Delete(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainDelete.Click
        If LstMain.SelectedItems.Count > 0 Then
            Dim selectedItemListview As ListViewItem = LstMain.SelectedItems(0)

            If MessageBox.Show(LangResource.DoYouWantToDeleteSelectedConcatenateItemThisActionCannotBeUndone,
                               LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) =
                DialogResult.Yes Then
                Dim selectedConcatItem As ConcatFieldStringEditor = listviewConcatFieldDict(selectedItemListview)
                ConcatField.ConcatStringElementsMutable.Remove(selectedConcatItem)
                LstMain.Items.Remove(selectedItemListview)
                listviewConcatFieldDict.Remove(selectedItemListview)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by double-click and the edit button. The row text and subitems are refreshed from the
    ''' part once the dialog closes, whatever its result. SubItems(1) and (2) exist only for field
    ''' rows, which the same exact-type check as AddConcatItemToListview guarantees.
    ''' </summary>
    Private Sub LstMain_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LstMain.DoubleClick,
        TlbMainEdit.Click
        If LstMain.SelectedItems.Count > 0 Then
            Dim selectedItemListview As ListViewItem = LstMain.SelectedItems(0)
            Dim selectedConcatItem As ConcatFieldStringEditor = listviewConcatFieldDict(selectedItemListview)

            Using editObjectFrm As New FrmEditObject()
                editObjectFrm.ManifestEditor = ManifestEditor
                editObjectFrm.EditObject = selectedConcatItem
                editObjectFrm.HeaderText = LangResource.EditConcatItem
                editObjectFrm.ShowDialog()
                selectedItemListview.Text = selectedConcatItem.ToString()
                If selectedConcatItem.GetType().Equals(GetType(ConcatFieldStringFieldEditor)) Then
                    Dim concatItemAsFieldtyp As ConcatFieldStringFieldEditor = selectedConcatItem
                    selectedItemListview.SubItems(1).Text = concatItemAsFieldtyp.Prefix
                    selectedItemListview.SubItems(2).Text = concatItemAsFieldtyp.Postfix
                End If
            End Using
        End If
    End Sub

    Private Sub AddNew(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainAddField.Click,
        TlbMainAddStaticText.Click
        Dim concatItem As ConcatFieldStringEditor
        If sender Is TlbMainAddField Then
            concatItem = New ConcatFieldStringFieldEditor()
        ElseIf sender Is TlbMainAddStaticText Then
            concatItem = New ConcatFieldStringStaticEditor()
        Else
            Throw New NotImplementedException()
        End If

        ' The new part gets one more than the highest existing Order, or 1 when the list is empty:
        ' existing 1, 3 gives 4. Its row is appended at the end, matching its position as the
        ' highest Order.
        Dim sortedConcatFieldList As IList(Of IConcatFieldStringElement) =
                (From x As IConcatFieldStringElement In ConcatField.ConcatStringElementsMutable Order By x.Order).ToList()
        If sortedConcatFieldList.Any() Then
            concatItem.Order = sortedConcatFieldList.Last().Order + 1
        Else
            concatItem.Order = 1
        End If

        Using editObjectFrm As New FrmEditObject()
            editObjectFrm.ManifestEditor = ManifestEditor
            editObjectFrm.EditObject = concatItem
            editObjectFrm.HeaderText = LangResource.NewConcatItem
            ' Only an OK result adds the part to the collection and the list; on cancel the new
            ' object is dropped.
            If editObjectFrm.ShowDialog() = DialogResult.OK Then
                ConcatField.ConcatStringElementsMutable.Add(concatItem)
                AddConcatItemToListview(concatItem).Selected() = True
            End If
        End Using
    End Sub

    Private Sub LstMain_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LstMain.KeyDown
        ' The Delete key takes the same confirm-and-delete path as the toolbar button.
        If e.KeyCode = Keys.Delete Then
            Delete(sender, e)
        End If
    End Sub
End Class
