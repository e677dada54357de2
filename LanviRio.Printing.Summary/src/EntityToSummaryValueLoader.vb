Imports LanviRio.Domain.Manifest
Imports LanviRio.Printing.Common

''' <summary>
''' Builds, per entity type, a subclass of BaseEntityToSummaryValue whose GetFieldValue is emitted
''' as IL (FieldValueTypeEmitter): FormatX(ent.Property) for a field id, Nothing for other ids.
''' </summary>
Public Class EntityToSummaryValueLoader

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property EntityType As Type

    Public Sub New(manifest As IManifest, entityType As Type)
        _Manifest = manifest
        _EntityType = entityType
    End Sub

    Public Function GetEntityToSummaryValueType() As Type
        Return FieldValueTypeEmitter.EmitType(Manifest, EntityType, GetType(BaseEntityToSummaryValue), {GetType(IManifest)},
                                              String.Format("{0}_EntityToSummaryValue", EntityType.Name))
    End Function

End Class
