Imports System.Data.SQLite

Imports LanviRio.Domain.EntityProperty
Imports LanviRio.Domain.Entity
Imports System.ComponentModel
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportCsv

Namespace ResultToEntityConverter


    ''' <summary>
    ''' Builds a CSV export setting from rows that repeat the table fields on every row, with one
    ''' export column per row in columns 11 to 15. Column 10 says how many column rows belong to the
    ''' table, and the method moves the reader through them itself, leaving it on the last one. Sort
    ''' and column field ids are looked up in the manifest's FieldIdDict, and an unknown id throws.
    ''' Offset shifts every index so these fields can follow other columns in a wider row.
    ''' </summary>
    Public Class ExportCsvEntityTableResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of ExportCsvEntityTable)

        Public Property Manifest As IManifest
        ''' <summary>
        ''' Example: with Offset 5, Id comes from column 5 and the column count from column 15.
        ''' </summary>
        Public Property Offset As Integer = 0

        Public Sub New(manifest As IManifest)
            Me.Manifest = manifest
        End Sub

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As ExportCsvEntityTable
            Dim row As New ExportCsvEntityTable

            row.Id = GetInteger(dr, 0 + Offset)
            row.Name = GetString(dr, 1 + Offset)
            row.Description = GetString(dr, 2 + Offset)
            row.AddHeader = GetBoolean(dr, 3 + Offset)
            row.Delimiter = GetChar(dr, 4 + Offset)
            row.EnclosingChar = GetChar(dr, 5 + Offset)
            ' The integer is cast directly: 0 is Ascending, 1 is Descending, and other values are
            ' kept unchecked.
            row.SortOrder = CType(GetInteger(dr, 6 + Offset), ListSortDirection)
            Dim foundSortField As Boolean = False
            ' A NULL sort field reads as 0 and throws unless 0 is a key in FieldIdDict.
            Dim sortFieldDefinitionId As Integer = GetInteger(dr, 7 + Offset)
            If Manifest.EntityDefinition.FieldIdDict.ContainsKey(sortFieldDefinitionId) Then
                row.SortField = Manifest.EntityDefinition.FieldIdDict(sortFieldDefinitionId)
                foundSortField = True
            End If
            If Not foundSortField Then
                Throw New NoNullAllowedException("Sort Field ID was not found in manifest")
            End If
            row.DynamicColumns = GetBoolean(dr, 8 + Offset)
            row.Modified = GetDate(dr, 9 + Offset)

            ' A count of 0 or NULL adds no columns and leaves the reader where it is.
            Dim i As Integer = GetInteger(dr, 10 + Offset)
            Do While i > 0
                Dim subRow As New ExportCsvEntityTableColumn
                subRow.Id = GetInteger(dr, 11 + Offset)
                Dim fieldDefinitionId As Integer = GetInteger(dr, 12 + Offset)
                subRow.CustomHeaderText = GetString(dr, 13 + Offset)
                subRow.Order = GetInteger(dr, 14 + Offset)
                subRow.Modified = GetDate(dr, 15 + Offset)

                Dim found As Boolean = False
                If Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldDefinitionId) Then
                    subRow.Field = Manifest.EntityDefinition.FieldIdDict(fieldDefinitionId)
                    found = True
                End If

                If Not found Then
                    Throw New Exception($"Entity field not found with ID {fieldDefinitionId}")
                End If

                subRow.MarkClean()
                row.Columns.Add(subRow)
                i -= 1
                ' Example: a count of 3 reads the first column from the current row and calls Read
                ' twice.
                If i > 0 Then
                    dr.Read()
                End If
            Loop

            row.MarkClean()
            Return row
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As ExportCsvEntityTable) As ExportCsvEntityTable
            Throw New NotImplementedException
        End Function

    End Class

End Namespace
