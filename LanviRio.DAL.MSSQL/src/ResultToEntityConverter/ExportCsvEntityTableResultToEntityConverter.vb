Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace ResultToEntityConverter
''' <summary>
''' Reads a CSV export definition and its columns from a flattened result. The table's own fields
''' come once from columns Offset+0 to Offset+9 of the current row, the number of column entries from
''' Offset+10, and each column entry comes from Offset+11 to Offset+15 of successive rows.
''' </summary>
Public Class ExportCsvEntityTableResultToEntityConverter
    Inherits BaseResultToEntityConverter(Of ExportCsvEntityTable)

    Sub New(manifest As IManifest)
        MyBase.New()
        Me.Manifest = manifest
    End Sub

    Public Overrides Function ConvertToEntityBase(dr As SqlDataReader) As ExportCsvEntityTable
        Dim row = New ExportCsvEntityTable

        row.Id = GetInteger(dr, 0 + Offset)

        row.Name = GetString(dr, 1 + Offset)
        row.Description = GetString(dr, 2 + Offset)
        row.AddHeader = GetBoolean(dr, 3 + Offset)
        ' A NULL delimiter or enclosing character becomes Chr(0).
        row.Delimiter = GetChar(dr, 4 + Offset)
        row.EnclosingChar = GetChar(dr, 5 + Offset)
        row.SortOrder = CType(GetInteger(dr, 6 + Offset), ComponentModel.ListSortDirection)
        Dim sortFieldAdded As Boolean = False
        Dim sortField = GetInteger(dr, 7 + Offset)
        If Manifest.EntityDefinition.FieldIdDict.ContainsKey(sortField) Then
            row.SortField = Manifest.EntityDefinition.FieldIdDict(sortField)
            sortFieldAdded = True
        End If
        ' An unknown sort field id, including a NULL read as 0, aborts the whole conversion.
        If Not sortFieldAdded Then Throw New NoNullAllowedException("Sort Field ID was not found in manifest")
        row.DynamicColumns = GetBoolean(dr, 8 + Offset)
        row.Modified = GetDate(dr, 9 + Offset)

        'Read children :
        Dim childCount = GetInteger(dr, 10 + Offset)
        ' Reads one column entry per row. The reader advances only while entries remain, so it is
        ' left on the last row consumed: e.g. a count of 3 reads the current row and two more with
        ' two Read calls, and a count of 0 reads none.
        While childCount > 0
            Dim childitem = New ExportCsvEntityTableColumn
            childitem.Id = GetInteger(dr, 11 + Offset)
            Dim fieldId = GetInteger(dr, 12 + Offset)
            childitem.CustomHeaderText = GetString(dr, 13 + Offset)
            childitem.Order = GetInteger(dr, 14 + Offset)
            childitem.Modified = GetDate(dr, 15 + Offset)
            Dim fieldAdded As Boolean = False
            If Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then
                childitem.Field = Manifest.EntityDefinition.FieldIdDict(fieldId)
                fieldAdded = True
            End If
            ' A column entry whose field id is not in the manifest throws, so no partial column
            ' list is returned.
            If Not fieldAdded Then Throw New Exception(String.Format("Entity field not found with ID {0}", fieldId))
            childitem.MarkClean()
            row.Columns.Add(childitem)
            childCount -= 1
            If childCount > 0 Then dr.Read()

        End While
        ' Each child was marked clean above; the table is marked last, after all Columns.Add
        ' calls.
        row.MarkClean()
        Return row
    End Function

    Public Overrides Function ConvertToEntityBase(dr As SqlDataReader, ent As ExportCsvEntityTable) As ExportCsvEntityTable
        Throw New NotImplementedException()
    End Function

    Property Manifest As IManifest
    ''' <summary>
    ''' Allows an offset to read values not from index 0,1,2... 
    ''' </summary>
    Public Property Offset As Integer = 0
End Class
End Namespace
