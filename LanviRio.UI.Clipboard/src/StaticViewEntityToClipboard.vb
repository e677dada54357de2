Imports System.Text
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest

''' <summary>
''' Fills each row with four cells in a fixed order: z_StringTest1, the literal "XYZ",
''' z_IntegerTest1 and the literal 123, whatever the manifest defines.
''' </summary>
Public Class StaticViewEntityToClipboard : Inherits BaseViewEntityToClipboard

    Public Sub New(ByVal manifest As IManifest, ByVal entities As IEnumerable(Of DynamicEntityBase))
        MyBase.New(manifest, entities)
    End Sub

    Public Overrides Sub InsertRow(ByVal sb As StringBuilder, ByVal ent As DynamicEntityBase)
        AppendStringCell(sb, ent.z_StringTest1)
        AppendStringCell(sb, "XYZ")
        AppendIntegerCell(sb, ent.z_IntegerTest1)
        AppendIntegerCell(sb, 123)
    End Sub

End Class
