Imports LanviRio.Common
Imports LanviRio.Common.Theme
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.Common.Helpers

Namespace Forms.Managers
Public Class FrmTagManager

    ''' <summary>
    ''' Every method reads and writes this collection. RefreshTags replaces it, and because it is
    ''' declared WithEvents, the Handles Tags.* handlers below move to each new collection
    ''' automatically.
    ''' </summary>
    Private WithEvents Tags As EntityCollection(Of Domain.Tag.Tag)
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)
    Private _tag As Domain.Tag.Tag
    Private ReadOnly TagImages As New ImageList
    Private ReadOnly TagImagesScaled As New ImageList
    Private _Manifest As IManifest

    ''' <summary>
    ''' Order matters here. The image list must be attached before RefreshTags fills the list,
    ''' because LoadTags sets ImageIndex on each row.
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest)
        InitializeComponent()
        If ThemeHelper.IsDarkMode Then
            Me.LstTags.GridLines = False
        End If
        AdjustFonts()
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)
        Dim g As System.Drawing.Graphics = Me.CreateGraphics
        ImageScalingHelper.ScaleToolStrip(TlbTag, g)
        ImageScalingHelper.ScaleStatusStrip(StaTag, g)
        Me._Manifest = manifest

        Me.TagImages.ColorDepth = ColorDepth.Depth32Bit
        ' Index 0 is the image for a saved tag and index 1 is the image for a new tag. LoadTags
        ' depends on this order.
        Me.TagImages.Images.Add(My.Resources.BitmapResource16x16.tag_blue)
        Me.TagImages.Images.Add(My.Resources.BitmapResource16x16.tag_blue_new)
        ImageScalingHelper.ScaleImageList(Me.TagImages, Me.TagImagesScaled, g)
        g.Dispose()
        Me.LstTags.SmallImageList = Me.TagImagesScaled

        Me.RefreshTags()
        Me.LoadTags()
    End Sub

    Public ReadOnly Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    ''' <summary>
    ''' Assigning this property raises SelectedTagChanged, which refreshes the enabled state of
    ''' Delete and Rename. Setting it to Nothing therefore disables both buttons.
    ''' </summary>
    Private Property SelectedTag() As Domain.Tag.Tag
        Get
            Return _tag
        End Get
        Set(ByVal value As Domain.Tag.Tag)
            _tag = value
            OnSelectedTagChanged()
        End Set
    End Property

    Private Event SelectedTagChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub OnSelectedTagChanged()
        RaiseEvent SelectedTagChanged(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Runs on OK together with BtnOk_Click, and also on Ctrl+S and from the closing helper. It
    ''' saves only dirty tags, deletes everything in RemovedItems by Id, then reloads. The reload
    ''' starts a fresh, clean collection, so the dirty marker clears.
    ''' </summary>
    Protected Sub SaveTags() Handles BtnOk.Click
        Dim rep As Domain.Tag.ITagRepository = DAL.Factory.GetTagRepositoryInstance(Me.Manifest)
        For Each record As Domain.Tag.Tag In Tags
            If record.IsDirty Then rep.Save(record)
        Next
        For Each record As Domain.Tag.Tag In Tags.RemovedItems
            rep.Delete(record.Id())
        Next
        RefreshTags()
    End Sub

    ''' <summary>
    ''' InputBox returns an empty string when the user cancels, so nothing is added and the result
    ''' is False. Names are cut to 259 characters, the same cap the label editor enforces. LoadTags
    ''' rebuilds every row, so the selection is cleared.
    ''' </summary>
    Protected Function NewTag() As Boolean Handles TlbTagNew.Click
        Dim tagName As String = InputBox(My.Resources.LangResource.EnterNameOfNewTag, My.Resources.LangResource.Message, My.Resources.LangResource.NewTag)
        If Not String.IsNullOrEmpty(tagName) Then
            tagName = tagName.Limit(259)
            Dim Tag As New Domain.Tag.Tag
            Tag.Name = tagName
            Tags.Add(Tag)
            LoadTags()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only the matching row is removed, so the list is not rebuilt. The tag is removed from Tags,
    ''' and SaveTags later deletes whatever RemovedItems holds.
    ''' </summary>
    Protected Sub DeleteTag() Handles TlbTagDelete.Click
        If Not SelectedTag Is Nothing Then
            If System.Windows.Forms.MessageBox.Show(String.Format(My.Resources.LangResource.DoYouWantToDeleteTag0, SelectedTag.Name), My.Resources.LangResource.Warning, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                Me.GetTagRow(SelectedTag).Remove()
                Tags.Remove(SelectedTag)
                ' Clearing the selection already raises SelectedTagChanged, which disables the
                ' toolbar buttons.
                SelectedTag = Nothing
                RefreshToolBarState()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the collection with repository data and discards any unsaved edits without asking.
    ''' Events are suppressed during AddRange so that loading does not count as editing. MarkClean
    ''' then resets the dirty marker.
    ''' </summary>
    Protected Sub RefreshTags() Handles TlbTagRefresh.Click
        Dim rep As Domain.Tag.ITagRepository = DAL.Factory.GetTagRepositoryInstance(Me.Manifest)
        Me.Tags = New EntityCollection(Of Domain.Tag.Tag)
        Me.Tags.SusspressOnPropertyChangedEvents = True
        Me.Tags.AddRange(rep.GetAll().ToList)
        Me.Tags.SusspressOnPropertyChangedEvents = False
        Me.Tags.MarkClean()
        LoadTags()
    End Sub

    ''' <summary>
    ''' Rebuilds every row from Tags and clears the selection. Each row keeps its Tag entity in
    ''' ListViewItem.Tag, which GetTagRow and the list handlers read back.
    ''' </summary>
    Protected Sub LoadTags()
        Me.LstTags.BeginUpdate()
        Me.LstTags.Items.Clear()
        Me.SelectedTag = Nothing
        For Each record As Domain.Tag.Tag In Tags
            Dim item As New ListViewItem
            item.Text = record.Name
            If record.IsNew Then
                item.ImageIndex = 1
            Else
                item.ImageIndex = 0
            End If
            item.SubItems.Add(String.Empty)
            item.Tag = record
            Me.LstTags.Items.Add(item)
        Next
        Me.LstTags.EndUpdate()
        Me.StaTagCount.Text = Tags.Count.ToString
    End Sub

    Protected Sub RefreshToolBarState()
        Me.TlbTagDelete.Enabled = Not SelectedTag Is Nothing
        Me.TlbTagRename.Enabled = Not SelectedTag Is Nothing
    End Sub

    Private Sub AdjustFonts()
        For Each ctl As Control In Me.Controls
            ctl.Font = FontSizePercentageHelper.AdjustFont(ctl.Font)
        Next
    End Sub
#Region "GUI Events"

    Private Sub RenameTag(ByVal ent As Domain.Tag.Tag)
        If Not (ent Is Nothing) Then
            Me.GetTagRow(ent).BeginEdit()
        End If
    End Sub

    ''' <summary>
    ''' Matches by reference, not by name, and returns Nothing when no row holds the entity.
    ''' </summary>
    Private Function GetTagRow(ByVal ent As Domain.Tag.Tag) As System.Windows.Forms.ListViewItem
        Dim result As System.Windows.Forms.ListViewItem = Nothing
        For i As Integer = 0 To Me.LstTags.Items.Count - 1
            If Me.LstTags.Items(i).Tag Is ent Then
                result = Me.LstTags.Items(i)
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' These shortcuts reach the form even when the list has focus because KeyPreview is on. Ctrl+S
    ''' saves without closing. F2 with no selection does nothing because RenameTag ignores Nothing.
    ''' </summary>
    Private Sub FrmCategoryManager_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If e.ControlOnly() And e.KeyCode = Keys.S Then
            SaveTags()
        ElseIf e.ControlOnly() And e.KeyCode = Keys.N Then
            NewTag()
        ElseIf e.ControlOnly() And e.KeyCode = Keys.Delete Then
            DeleteTag()
        ElseIf e.KeyCode = Keys.F5 Then
            RefreshTags()
        ElseIf e.KeyCode = Keys.F2 Then
            RenameTag(SelectedTag)
        End If
    End Sub

    Private Sub FrmCategoryManager_SelectedCategoryChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedTagChanged
        RefreshToolBarState()
    End Sub

    ''' <summary>
    ''' e.Label is Nothing when the user leaves the text unchanged or cancels, so the old name is
    ''' kept. An empty name, or one of 260 or more characters, is also rejected. Otherwise the
    ''' entity's Name is updated and the row keeps the new text.
    ''' </summary>
    Private Sub LstCategories_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles LstTags.AfterLabelEdit
        If String.IsNullOrEmpty(e.Label) Then
            e.CancelEdit = True
            Return
        End If
        If e.Label.Length > 259 Then
            e.CancelEdit = True
            Return
        End If
        CType(Me.LstTags.Items(e.Item).Tag, Domain.Tag.Tag).Name = e.Label
        e.CancelEdit = False
    End Sub

    ''' <summary>
    ''' When the selection is cleared the count is 0, so SelectedTag keeps the last tag selected.
    ''' </summary>
    Private Sub LstCategories_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstTags.SelectedIndexChanged
        If Me.LstTags.SelectedItems.Count <> 0 Then SelectedTag = CType(Me.LstTags.SelectedItems(0).Tag, Domain.Tag.Tag)
    End Sub

    Private Sub TlbCategoryRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbTagRename.Click
        RenameTag(SelectedTag)
    End Sub

    ''' <summary>
    ''' Closing here triggers FrmTagManager_FormClosing, which checks Tags.IsDirty before the form
    ''' closes.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Despite its name, this only cancels and closes. Unsaved changes are then handled by
    ''' FormClosing.
    ''' </summary>
    Private Sub SaveCategories(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' The status label is enabled only while the collection reports itself dirty.
    ''' </summary>
    Private Sub Tags_DirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tags.MarkedDirty, Tags.MarkedClean, Tags.CollectionChanged
        Me.StaTagIsDirty.Enabled = Me.Tags.IsDirty
    End Sub

    ''' <summary>
    ''' An edit to a single item can only turn the marker on. The collection events above turn it
    ''' off again.
    ''' </summary>
    Private Sub Tags_ItemPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles Tags.ItemPropertyChanged
        If TypeOf (sender) Is LanviRio.Domain.Entity.StaticEntityBase AndAlso CType(sender, LanviRio.Domain.Entity.StaticEntityBase).IsDirty Then
            Me.StaTagIsDirty.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Asks only when Tags is dirty and the user setting allows the confirmation. If the user
    ''' chooses to save, the helper calls SaveTags through the SaveChanges event.
    ''' </summary>
    Private Sub FrmTagManager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Tags.IsDirty And LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim closingHelper = New FormClosingHelper(Me)
            AddHandler closingHelper.SaveChanges, AddressOf SaveTags
            closingHelper.OnClosing(sender, e)
        End If
    End Sub

#End Region

End Class
End Namespace
