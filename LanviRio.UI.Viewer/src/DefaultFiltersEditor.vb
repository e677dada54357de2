Imports LanviRio.Common.Theme
Imports LanviRio.Domain
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.UI.Components

''' <summary>
''' Edits StartupFilters in place, so the caller's collection holds the chosen filters and their
''' order; nothing is copied or returned.
''' </summary>
Public Class DefaultFiltersEditor
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If ThemeHelper.IsDarkMode Then
            LstSelectedFilters.GridLines = False
        End If

        ' The tree root is loaded here, before any Manifest is set; the tree is only bound to the
        ' manifest later in LoadControls.
        CntFilterTree.LoadNodeRoot(True)
    End Sub

    Public Property Manifest As IManifest

    Public Property StartupFilters As IEntityCollection(Of EntityFilter)

    ''' <summary>
    ''' Manifest and StartupFilters must be set before this call, since the tree and the list both
    ''' read them here.
    ''' </summary>
    Public Sub LoadControls()
        CntFilterTree.Manifest = Manifest
        CntFilterTree.ExpandNodeRoot()

        LstSelectedFilters.EntityFilters = StartupFilters

        ReloadSelectedList()
    End Sub

    Private Sub BtnRemoveAll_Click(sender As Object, e As EventArgs) Handles BtnRemoveAll.Click
        StartupFilters.Clear()
        ReloadSelectedList()
    End Sub

    Private Sub BtnRemove_Click(sender As Object, e As EventArgs) Handles BtnRemove.Click, LstSelectedFilters.DoubleClick
        If LstSelectedFilters.SelectedItems.Count = 0 Then
            Return
        End If

        ' Index of the first selected row before removal; focus goes back there after the reload.
        Dim startPosition = LstSelectedFilters.SelectedItems(0).Index

        For i = 0 To LstSelectedFilters.SelectedItems.Count - 1
            ' Rows carry their EntityFilter in Tag. Only the collection changes inside the loop,
            ' so the selection being iterated stays intact until ReloadSelectedList rebuilds the
            ' rows.
            StartupFilters.Remove(LstSelectedFilters.SelectedItems(i).Tag)
        Next

        ReloadSelectedList()
        LstSelectedFilters.SetFocusOrLast(startPosition)
    End Sub

    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click, CntFilterTree.AfterEntityFilterDoubleClick, CntFilterTree.AfterEntityFilterRightKey
        Dim selectedEntityFilter = CntFilterTree.GetSelectedEntityFilter
        ' Does nothing when no filter is selected in the tree, and ignores a filter already in the
        ' list.
        If selectedEntityFilter IsNot Nothing AndAlso Not StartupFilters.Contains(selectedEntityFilter) Then
            StartupFilters.Add(selectedEntityFilter)
            ReloadSelectedList()
        End If
    End Sub

    Private Sub MoveColumnUpDown(direction As ArrowDirection)
        ' The reorder is done on a copied list, then written back by clearing StartupFilters and
        ' adding the copy. For example, with [A, B, C] and B moved up: index 1 gives newPosition
        ' 0, removing B gives [A, C], and inserting gives [B, A, C].
        Dim filters = StartupFilters.ToList
        LstSelectedFilters.SuspendLayout()

        Dim entityFilter As EntityFilter = Nothing
        If LstSelectedFilters.SelectedItems.Count > 0 Then
            entityFilter = DirectCast(LstSelectedFilters.SelectedItems(0).Tag, EntityFilter)
        End If

        If entityFilter IsNot Nothing Then
            Dim index = filters.IndexOf(entityFilter)
            Dim newPosition As Integer
            If direction = ArrowDirection.Down Then
                newPosition = index + 1
                If newPosition >= filters.Count Then
                    Return
                End If
            ElseIf direction = ArrowDirection.Up Then
                newPosition = index - 1
                If newPosition < 0 Then
                    Return
                End If
            Else
                Throw New NotImplementedException()
            End If

            filters.Remove(entityFilter)
            filters.Insert(newPosition, entityFilter)

            StartupFilters.Clear()
            StartupFilters.AddRange(filters)
            ReloadSelectedList()

            ' Reselecting the moved row raises SelectedIndexChanged, which refreshes the Up and
            ' Down buttons for the new position.
            LstSelectedFilters.Items(newPosition).Selected = True
            LstSelectedFilters.ResumeLayout()
        End If
    End Sub

    Private Sub ReloadSelectedList()
        LstSelectedFilters.LoadList()
        UpdateUpDownButtonsState()
    End Sub

    Private Sub UpdateUpDownButtonsState() Handles BtnRemoveAll.Click, BtnRemove.Click, LstSelectedFilters.SelectedIndexChanged
        ' Up and Down need exactly one selected row; with none or several, both buttons are
        ' disabled.
        Dim hasOneItemSelected = LstSelectedFilters.SelectedItems.Count = 1
        Dim isFirstItemSelected As Boolean = False
        Dim isLastItemSelected As Boolean = False
        If hasOneItemSelected Then
            isFirstItemSelected = LstSelectedFilters.SelectedItems(0).Index = 0
            isLastItemSelected = LstSelectedFilters.SelectedItems(0).Index = LstSelectedFilters.Items.Count - 1
        End If

        BtnUp.Enabled = hasOneItemSelected And Not isFirstItemSelected
        BtnDown.Enabled = hasOneItemSelected And Not isLastItemSelected
    End Sub

    Private Sub BtnUp_Click(sender As Object, e As EventArgs) Handles BtnUp.Click
        MoveColumnUpDown(ArrowDirection.Up)
    End Sub

    Private Sub BtnDown_Click(sender As Object, e As EventArgs) Handles BtnDown.Click
        MoveColumnUpDown(ArrowDirection.Down)
    End Sub

    Private Sub LstSelectedFilters_KeyDown(sender As Object, e As KeyEventArgs) Handles LstSelectedFilters.KeyDown
        ' The Left key removes the selection, the mirror of the Right key in the tree, which adds
        ' one.
        If e.KeyCode = Keys.Left Then
            BtnRemove_Click(sender, e)
        End If
    End Sub
End Class
