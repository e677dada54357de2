Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.PrintEntityLabelsheet
Imports System.Text.RegularExpressions
Imports LanviRio.Domain.Manifest

''' <summary>
''' Turns a collection of entities into one TextContent per printed label, filling the label sheet's
''' template text from each entity and applying the sheet's alignment, font and fit settings.
''' </summary>
Public Class LabelContentFactory

    ''' <summary>
    ''' Cache key template: the entity definition name fills {0}, so each entity definition gets its
    ''' own cached replacer type in the manifest's DynamicObjectCache.
    ''' </summary>
    Const CONST_PRINTLABEL_TYPE As String = "PRINT_LABELS_EntityToPlaceholderReplace_{0}"

    Private _Manifest As IManifest
    Private _Entities As IEnumerable(Of DynamicEntityBase)
    Private _EntityLabelSheet As PrintEntityLabelSheet
    Private _Preview As Boolean
    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), entityLabelSheet As PrintEntityLabelSheet)
        _Manifest = manifest
        _Entities = entities
        _EntityLabelSheet = entityLabelSheet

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


    Public ReadOnly Property EntityLabelSheet As PrintEntityLabelSheet
        Get
            Return _EntityLabelSheet
        End Get
    End Property

    ''' <summary>
    ''' When true, every label produced by GetLabelContent gets a dotted border so the label
    ''' outlines can be seen in a preview.
    ''' </summary>
    Public Property Preview As Boolean
        Get
            Return _Preview
        End Get
        Set(value As Boolean)
            _Preview = value
        End Set
    End Property

    Public Function GetLabelContent() As IList(Of Library.Content.IContent)

        'As all our entities and placeholders are instantiated, we simply call ReplacePlaceholders() for each entity to get the 
        'Address Block for each element

        'We have to create a PlaceholderReplacement instance based on the configured entity type

        Dim placeholderToValue = GetEntityToPlaceholderReplaceInstance()

        ' Entities are ordered by the sheet's SortField and SortOrder first, so the label order
        ' follows that sort.
        Dim sortedEntities = Domain.Entity.DynamicEntitySorter.SortOrDefault(Me.Manifest.EntityType, Me.Entities, Me.EntityLabelSheet.SortField, Me.EntityLabelSheet.SortOrder)

        Dim contentList As New List(Of Library.Content.IContent)
        Dim objectIndex As Integer
        ' The font is fetched once and the same instance is shared by every label content.
        Dim font = Me.EntityLabelSheet.GetFont
        For Each entity In sortedEntities

            ' Each entity yields CopiesPerLabel consecutive labels: with entities A and B and 3
            ' copies the list is A, A, A, B, B, B; a value of zero or less produces no labels for
            ' that entity.
            For objectIndex = 0 To Me.EntityLabelSheet.CopiesPerLabel - 1

                Dim text = placeholderToValue.ReplacePlaceholders(entity)
                ' Runs of two or more spaces are collapsed to one, so "Anna   Smith" becomes "Anna
                ' Smith"; tabs and line breaks are left as they are.
                text = Regex.Replace(text, " {2,}", " ")

                Dim tC = New Library.Content.TextContent(text)
                tC.AlignmentV = Me.EntityLabelSheet.TextVerticalAlignment
                tC.AlignmentH = Me.EntityLabelSheet.TextHorizontalAlignment
                tC.SizeToFit = Me.EntityLabelSheet.TextSizeToFit
                tC.Font = font
                tC.ShowBorder = Me.Preview

                contentList.Add(tC)
            Next

        Next
        Return contentList

    End Function

    ''' <summary>
    ''' Resolves Entity to Placeholder based
    ''' </summary>
    Public Function GetEntityToPlaceholderReplaceInstance() As BaseEntityToPlaceholderReplace

        Dim cacheName As String = String.Format(CONST_PRINTLABEL_TYPE, Manifest.EntityDefinition.Name)
        Dim eToPType As Type

        ' The replacer Type is built once per entity definition name and then reused from the
        ' manifest cache; only the Type is cached, and a new instance is created on every call.
        If Manifest.DynamicObjectCache.ContainsKey(cacheName) Then
            eToPType = DirectCast(Manifest.DynamicObjectCache(cacheName), Type)
        Else
            'Not cached, create it based on the entity type
            Dim creator As New EntityToPlaceholderReplaceLoader(Manifest, Manifest.EntityType)
            eToPType = creator.GetEntityToPlaceholderReplaceType()

            Manifest.DynamicObjectCache.Add(cacheName, eToPType)

        End If

        ' The replacer type needs a constructor taking the manifest and the sheet's template text,
        ' in that order; Activator throws if none matches.
        Return DirectCast(Activator.CreateInstance(eToPType, New Object() {Manifest, EntityLabelSheet.Text}), BaseEntityToPlaceholderReplace)

    End Function

End Class
