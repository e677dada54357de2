Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

''' <summary>
''' Returns a list copier for the given entities and builds its type only once for each entity type
''' and field list.
''' </summary>
Public Class EntityViewToClipboardCreator
    Private Const CACHE_UI_ENTITY_TO_CLIPBOARD As String = "UI_EntityToClipboard"

    Public Shared Function GetEntityToClipboard(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), fields As IEnumerable(Of IBaseFieldDefinition)) As BaseViewEntityToClipboard
        ' The key uses the field Ids in order, for example UI_EntityToClipboard_Person_3.7; the
        ' same fields in another order give another key and another generated type.
        Dim key As String = $"{CACHE_UI_ENTITY_TO_CLIPBOARD}_{manifest.EntityType.Name}_{String.Join(".", fields.Select(Function(x) x.Id))}"
        Dim clipType As Type
        If manifest.DynamicObjectCache.ContainsKey(key) Then
            clipType = CType(manifest.DynamicObjectCache(key), Type)
        Else
            Dim loader As New EntityViewToClipboardLoader(manifest, manifest.EntityType, fields)
            clipType = loader.GetEntityToClipboardType()
            manifest.DynamicObjectCache.Add(key, clipType)
        End If
        ' The arguments must match the emitted constructor, which takes IManifest and a sequence
        ' of entities.
        Return CType(Activator.CreateInstance(clipType, {manifest, entities}), BaseViewEntityToClipboard)
    End Function
End Class
