Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

''' <summary>
''' Returns a details copier for one entity and builds its type only once for each entity type
''' and field list, like EntityViewToClipboardCreator does for lists.
''' </summary>
Public Class EntityDetailsToClipboardCreator
    Private Const CACHE_UI_ENTITY_DETAILS_TO_CLIPBOARD As String = "UI_EntityDetailsToClipboard"

    Public Shared Function GetEntityToClipboard(manifest As IManifest, entity As DynamicEntityBase, fields As IEnumerable(Of IBaseFieldDefinition)) As BaseEntityDetailsToClipboard
        ' The key uses the field Ids in order, for example UI_EntityDetailsToClipboard_Person_3.7,
        ' matching the name the loader gives the generated type.
        Dim key As String = $"{CACHE_UI_ENTITY_DETAILS_TO_CLIPBOARD}_{manifest.EntityType.Name}_{String.Join(".", fields.Select(Function(x) x.Id))}"
        Dim clipType As Type
        If manifest.DynamicObjectCache.ContainsKey(key) Then
            clipType = CType(manifest.DynamicObjectCache(key), Type)
        Else
            Dim loader As New EntityDetailsToClipboardLoader(manifest, manifest.EntityType, fields)
            clipType = loader.GetEntityToClipboardType()
            manifest.DynamicObjectCache.Add(key, clipType)
        End If
        ' The emitted constructor takes IManifest and the entity.
        Return CType(Activator.CreateInstance(clipType, {manifest, entity}), BaseEntityDetailsToClipboard)
    End Function
End Class
