Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportExcel
Imports LanviRio.Domain.Manifest
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' Minimal exporter on top of the base export. Its header writes the same label into columns 1
''' to 3, and each row writes only the entity's z_StringTest1 into column 1, both through
''' SetCellString so that a leading "=" is escaped.
''' </summary>
Public Class TestEntityToExcel
    Inherits BaseEntityToExcel

    Sub New(manifest As IManifest,
            entities As IEnumerable(Of DynamicEntityBase),
            table As ExportExcelEntityTable,
            directSavePath As String)

        MyBase.New(manifest, entities, table, directSavePath)

    End Sub

    Public Overrides Sub InsertHeader(cells As Range, rowNum As Integer)
        Me.SetCellString(cells, rowNum, 1, "Field 1")
        Me.SetCellString(cells, rowNum, 2, "Field 1")
        Me.SetCellString(cells, rowNum, 3, "Field 1")
    End Sub
    Public Overrides Sub InsertRow(cells As Range, rowNum As Integer, ent As DynamicEntityBase)
        Me.SetCellString(cells, rowNum, 1, ent.z_StringTest1)
    End Sub

End Class
