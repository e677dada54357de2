Imports System.Collections.Generic
Imports System.Linq
Imports LanviRio.Common
Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.DAL
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Tag

''' <summary>
''' Menu over a set of entities. InitializeComponent supplies the fixed Add and Clear items, and one
''' remove item per tag is rebuilt each time Entities is assigned. Every tag change is saved entity
''' by entity through one repository, and EntityTagCollectionChanged is raised once afterwards.
''' </summary>
Public Class EntityTagContextMenu
    Inherits ContextMenuStrip

    ''' <summary>
    ''' Holds the per-tag items, or the single "no tags" placeholder, that follow the designer
    ''' items. They are kept here so the next rebuild can remove them from Items and detach their
    ''' Click handlers.
    ''' </summary>
    Private ReadOnly dynamicItems As New List(Of ToolStripMenuItem)

    Sub New(ByVal manifest As IManifest)
        Font = Helpers.FontSizePercentageHelper.AdjustFont(Font)

        InitializeComponent()
        _Manifest = manifest
    End Sub

    Public ReadOnly Property Manifest As IManifest

    Public Event EntityTagCollectionChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Property Entities As IEnumerable(Of DynamicEntityBase)
        Get
            Return _entities
        End Get
        Set(ByVal value As IEnumerable(Of DynamicEntityBase))
            ' Only assigning Entities rebuilds the menu. Changing the same collection later leaves
            ' the tag items as they were.
            _entities = value
            'dynamic menu items
            AddDropDownItems()
        End Set
    End Property

    Private Sub AddDropDownItems()
        'kill dynamic items
        For Each item In dynamicItems
            Items.Remove(item)
            ' Detaching here stops a discarded item from keeping its DeleteTag subscription.
            RemoveHandler item.Click, AddressOf DeleteTag
        Next
        dynamicItems.Clear()

        'add dynamic items if necessary
        If Manifest Is Nothing Then
            ' This check runs after the old items are already gone, so a failed rebuild leaves
            ' only the designer items.
            Throw New NullReferenceException("Manifest can not be nothing")
        End If

        ' When Entities is Nothing, the old items are removed but nothing is added. The Clear item
        ' and the first separator keep their previous visibility.
        If Me.Entities IsNot Nothing Then

            'get distinct tags
            Dim tags As New List(Of Tag)
            For Each t In Me.Entities
                tags.AddRange(t.Tags)
            Next
            ' Equal tags from different entities collapse into one item, by Tag's own equality.
            ' For example, entities holding {b, a} and {c, b} give the items a, b, c, sorted by
            ' Name.
            Dim distinctTags = tags.Distinct.OrderBy(Function(x) x.Name)

            Dim tagsAreThere As Boolean = distinctTags.Any
            CmsClearAllTags.Visible = tagsAreThere
            CmsSep1.Visible = tagsAreThere

            If tagsAreThere Then
                'add tags as dynamic items
                For Each tg As Tag In distinctTags

                    ' The label is cut by LimitWithDots(50), while the tooltip shows the full
                    ' display string.
                    Dim tgitem As New ToolStripMenuItem(tg.ToDisplayString.LimitWithDots(50))
                    tgitem.Image = My.Resources.BitmapResource16x16.page_tag_delete
                    tgitem.ToolTipText = String.Format(LangResource.RemoveTag0FromSelectedEntities, tg.ToDisplayString)
                    ' DeleteTag reads the clicked item's Tag back as the Tag to remove.
                    tgitem.Tag = tg
                    AddHandler tgitem.Click, AddressOf DeleteTag

                    dynamicItems.Add(tgitem)
                Next


            Else
                ' The placeholder gets no Click handler, so choosing it does nothing.
                Dim tmpitem As New ToolStripMenuItem(LangResource.NoTagsPresent)
                tmpitem.Font = Helpers.FontSizePercentageHelper.AdjustFont(New Font(tmpitem.Font, FontStyle.Italic))
                dynamicItems.Add(tmpitem)
            End If

            'add it
            Items.AddRange(dynamicItems.ToArray)
        End If
    End Sub

    Private Sub DeleteTag(ByVal sender As Object, ByVal e As EventArgs)
        ' Only the dynamic tag items are wired to this handler, so sender is always one of them
        ' and its Tag holds a Tag.
        Dim itm As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim tg As Tag = DirectCast(itm.Tag, Tag)

        RemoveTag(tg)
    End Sub

    Private _entities As IEnumerable(Of DynamicEntityBase)

    Private Sub RemoveAllTags() Handles CmsClearAllTags.Click
        If Entities Is Nothing Then Return
        ' One repository instance is reused for every entity in the loop.
        Dim rep As IEntityRepository = Factory.GetEntityRepositoryInstance(Manifest, Manifest.EntityType)
        For Each ent In Entities
            ent.Tags.Clear()

            'persist change
            SaveEntityOrDefault(rep, ent)
        Next

        ' Raised once after all entities are processed, whether or not each one was actually
        ' saved.
        RaiseEvent EntityTagCollectionChanged(Me, New EventArgs)
    End Sub

    Private Sub RemoveTag(ByVal tag As Tag)
        Dim rep As IEntityRepository = Factory.GetEntityRepositoryInstance(Manifest, Manifest.EntityType)
        For Each ent In Entities
            ' Each entity is saved after the Remove, even if it never held the tag.
            ent.Tags.Remove(tag)

            'persist change
            SaveEntityOrDefault(rep, ent)
        Next

        RaiseEvent EntityTagCollectionChanged(Me, New EventArgs)
    End Sub

    Private Sub AddTags() Handles CmsAddTags.Click
        Using frmAddTags As New FrmTagAddToEntities(Manifest)
            Select Case frmAddTags.ShowDialog()
                Case DialogResult.OK
                    ' Cancelling, or confirming with no tags chosen, changes nothing and raises no
                    ' event.
                    If frmAddTags.Tags.Any AndAlso Entities IsNot Nothing Then
                        Dim rep As IEntityRepository = Factory.GetEntityRepositoryInstance(Manifest, Manifest.EntityType)

                        For Each ent In Entities
                            ent.Tags.AddRange(frmAddTags.Tags)

                            'persist change
                            SaveEntityOrDefault(rep, ent)
                        Next

                        RaiseEvent EntityTagCollectionChanged(Me, New EventArgs)
                    End If
            End Select
        End Using

    End Sub

    ''' <summary>
    ''' Orphaned entities keep the in-memory tag change but are not written through the repository.
    ''' </summary>
    Private Sub SaveEntityOrDefault(ByVal rep As IEntityRepository, ByVal ent As DynamicEntityBase)
        If Not ent.IsOrphaned Then
            rep.Save(ent)
        End If
    End Sub

End Class
