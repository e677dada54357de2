Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportWordFieldMerge
Imports LanviRio.Domain.Manifest
''' <summary>
''' Subclass of BaseEntityToWordFieldMerge that answers two field names: "%F1%" with fixed text
''' and "%F2%" with the entity's z_StringTest1. Any other name yields Nothing, which makes the
''' base class delete the field.
''' </summary>
Public Class TestEntityToWordFieldMerge
    Inherits BaseEntityToWordFieldMerge

    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), wordFieldMerge As ExportWordFieldMerge, outputDirPath As String)
        MyBase.New(manifest, entities, wordFieldMerge, outputDirPath)
    End Sub
    Public Overrides Function GetDynamicMergeFieldValue(fieldName As String, ent As DynamicEntityBase) As Object
        If fieldName.Equals("%F1%") Then
            Return FormatString("sadsadsadas")
        ElseIf fieldName.Equals("%F2%") Then
            Return FormatString(ent.z_StringTest1)
        End If
        Return Nothing
    End Function
End Class
