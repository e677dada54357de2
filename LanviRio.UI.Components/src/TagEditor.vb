Imports System.ComponentModel
Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Tag
Imports LanviRio.UI.Components.My.Resources

''' <summary>
''' Lets a caller assign labels to a record: set Manifest and Tags, then call LoadTags, which needs
''' both. LoadTags fetches every stored label for that Manifest from the repository, narrows them by
''' the search text, and fills the left list from that result and the right list from Tags. Each add
''' or remove handler edits the Tags collection directly and then redraws only the selected list, so
''' Tags is the shared state the caller reads back. Typing in the search box and saving a new label
''' both call LoadTags again.
''' </summary>
Public Class TagEditor
    ''' <summary>
    ''' True while the search box holds non-blank text; LoadTags reads it to decide whether to
    ''' filter.
    ''' </summary>
    Private searchActive As Boolean = False

    ''' <summary>
    ''' Holds what LoadTags last showed in the available list; Add All copies from it, so it stays
    ''' Nothing until LoadTags has run with Tags set.
    ''' </summary>
    Private visibleAvailableTags As IEnumerable(Of Tag)

    Private _showAddNewTagControls As Boolean = True

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        'disable lines in darkmode
        If Common.Theme.ThemeHelper.IsDarkMode Then LstAvailableTags.GridLines = False
        If Common.Theme.ThemeHelper.IsDarkMode Then LstSelectedTags.GridLines = False

        Using g = CreateGraphics()
            BtnAddNewTag.Image = ImageScalingHelper.ScaleImage(BtnAddNewTag.Image, g)
        End Using

        ' Uses the same 259 that BtnAddNewTag_Click passes to Limit when the new name is saved.
        TxtNewTag.MaxLength = 259

    End Sub

    Public Property Manifest As IManifest

    Public Property Tags As IEntityCollection(Of Tag)

    ''' <summary>
    ''' Hiding these controls also makes BtnAddNewTag_Click return early, so Enter on the hidden
    ''' button does nothing.
    ''' </summary>
    <Browsable(True)>
    Public Property ShowAddNewTagControls As Boolean
        Get
            Return _showAddNewTagControls
        End Get
        Set(ByVal value As Boolean)
            _showAddNewTagControls = value
            TxtNewTag.Visible = value
            BtnAddNewTag.Visible = value
        End Set
    End Property


    Public Sub LoadTags()
        If Tags IsNot Nothing Then

            ' Tags is checked first, so a missing Manifest only throws once a Tags collection is
            ' bound.
            If Manifest Is Nothing Then
                Throw New NullReferenceException("Manifest cannot be nothing")
            End If

            Dim repo = DAL.Factory.GetTagRepositoryInstance(Manifest)
            visibleAvailableTags = repo.GetAll

            ' The filter is a case-insensitive substring match, so searching "inv" keeps "Invoice"
            ' and "ARCHIVE-INV", and the Info background shows that the list is filtered.
            If searchActive Then
                LstAvailableTags.BackColor = SystemColors.Info
                'Visible tags list is subset by applying the filter
                visibleAvailableTags = visibleAvailableTags.Select(Function(t) t).Where(Function(t) t.Name.IndexOf(TxtSearch.Text, StringComparison.OrdinalIgnoreCase) >= 0)
            Else
                LstAvailableTags.BackColor = SystemColors.Window
            End If


            LstAvailableTags.Tags = visibleAvailableTags
            LstAvailableTags.LoadList()

            LstSelectedTags.Tags = Tags
            LstSelectedTags.LoadList()

        End If

    End Sub

    Private Sub SearchStringChanged(sender As Object, e As EventArgs) Handles TxtSearch.TextChanged

        ' Whitespace-only text counts as no search, so "  " shows the full list with the normal
        ' background.
        If String.IsNullOrWhiteSpace(TxtSearch.Text) Then
            searchActive = False
        Else
            searchActive = True
        End If

        LoadTags()

    End Sub

    Private Sub BtnAddAll_Click(sender As System.Object, e As System.EventArgs) Handles BtnAddAll.Click

        ' Replaces the whole selection with the labels currently visible, which may be filtered,
        ' instead of merging with them.
        Tags.Clear()
        Tags.AddRange(visibleAvailableTags)
        LstSelectedTags.LoadList()

    End Sub

    Private Sub BtnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAdd.Click, LstAvailableTags.DoubleClick

        If LstAvailableTags.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim selectedTag As Tag
        For i = 0 To LstAvailableTags.SelectedItems.Count - 1
            selectedTag = CType(LstAvailableTags.SelectedItems(i).Tag, Tag)
            ' Labels already chosen are skipped, so adding the same label twice leaves one entry.
            If Not Tags.Contains(selectedTag) Then
                Tags.Add(selectedTag)
            End If
        Next

        LstSelectedTags.LoadList()

    End Sub

    Private Sub BtnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnRemove.Click, LstSelectedTags.DoubleClick

        If LstSelectedTags.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ' The list is redrawn only after the loop, so SelectedItems keeps the same entries while
        ' Tags shrinks.
        For i = 0 To LstSelectedTags.SelectedItems.Count - 1
            Tags.Remove(CType(LstSelectedTags.SelectedItems(i).Tag, Tag))
        Next

        LstSelectedTags.LoadList()

    End Sub

    Private Sub BtnRemoveAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnRemoveAll.Click

        Tags.Clear()
        LstSelectedTags.LoadList()

    End Sub

    Private Sub BtnAddNewTag_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddNewTag.Click

        If Not ShowAddNewTagControls Then
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(TxtNewTag.Text) Then
            MessageBox.Show(PleaseEnterANameForTheNewTag, Warning, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim repo = DAL.Factory.GetTagRepositoryInstance(Manifest)
        Dim tagName = TxtNewTag.Text.Limit(259)

        Dim newTag As New Tag() With {.Name = tagName}
        repo.Save(newTag)

        ' Reloading first makes the saved label show in the available list if it passes the
        ' filter; LoadList runs again afterwards because LoadTags drew the selected list before
        ' the label was added.
        LoadTags()

        Tags.Add(newTag)

        LstSelectedTags.LoadList()
        TxtNewTag.Text = Nothing


    End Sub

    Private Sub BtnAddNewTag_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles BtnAddNewTag.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' Enter on the focused button takes the same path as a click.
            BtnAddNewTag_Click(Me, e)
        End If

    End Sub

    Private Sub TagEditor_Layout(sender As Object, e As LayoutEventArgs) Handles MyBase.Layout

        ' Keeps the button as tall as the text box beside it whenever layout runs.
        BtnAddNewTag.Height = TxtNewTag.Height

    End Sub

    Private Sub LstSelectedTags_KeyDown(sender As Object, e As KeyEventArgs) Handles LstSelectedTags.KeyDown
        ' Left arrow moves the selected labels back, mirroring the Right arrow on the available
        ' list.
        If e.KeyCode = Keys.Left Then
            BtnRemove_Click(sender, e)
        End If
    End Sub

    Private Sub LstAvailableTags_KeyDown(sender As Object, e As KeyEventArgs) Handles LstAvailableTags.KeyDown
        If e.KeyCode = Keys.Right Then
            BtnAdd_Click(sender, e)
        End If
    End Sub
End Class
