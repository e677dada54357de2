Imports LanviRio.Domain.Manifest
Imports LanviRio.Printing.Common

''' <summary>
''' Builds, per entity type, a subclass of BaseEntityToPlaceholderReplace whose GetFieldValue is
''' emitted as IL (FieldValueTypeEmitter): FormatX(ent.Property) for a field id, Nothing for other
''' ids.
''' </summary>
Public Class EntityToPlaceholderReplaceLoader

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property EntityType As Type

    Public Sub New(manifest As IManifest, entityType As Type)
        _Manifest = manifest
        _EntityType = entityType
    End Sub

    Public Function GetEntityToPlaceholderReplaceType() As Type
        Return FieldValueTypeEmitter.EmitType(Manifest, EntityType, GetType(BaseEntityToPlaceholderReplace), {GetType(IManifest), GetType(String)},
                                              String.Format("{0}_EntityToPlaceholderReplace", EntityType.Name))
    End Function

End Class
