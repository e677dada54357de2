Imports System.Data.SQLite
Imports LanviRio.Domain.ExportExcel
Imports LanviRio.Domain.Manifest

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Converts a joined result set into one spreadsheet export layout and its columns. The reader
    ''' must already be on the layout's first row. Fields 0 to 11 hold the layout and its column
    ''' count. Fields 12 to 18 hold one column, and each further row of the same layout carries the
    ''' next column.
    ''' </summary>
    Public Class ExportExcelEntityTableResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of ExportExcelEntityTable)

        Public Property Manifest As IManifest
        ''' <summary>
        ''' Added to every field index this converter reads, so the same mapping works when the
        ''' layout's fields start partway into a wider row. Zero means they start at the first
        ''' field.
        ''' </summary>
        Public Property Offset As Integer = 0

        Sub New(manifest As IManifest)
            Me.Manifest = manifest
        End Sub

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As ExportExcelEntityTable
            Dim ent As New ExportExcelEntityTable
            ent.Id = GetInteger(dr, 0 + Me.Offset)
            ent.Name = GetString(dr, 1 + Me.Offset)
            ent.Description = GetString(dr, 2 + Me.Offset)
            ent.AddFilters = GetBoolean(dr, 3 + Me.Offset)
            ent.AddHeader = GetBoolean(dr, 4 + Me.Offset)
            ent.ImageSizeToFitCell = GetBoolean(dr, 5 + Me.Offset)
            ent.RowHeight = GetInteger(dr, 6 + Me.Offset)
            ent.SortOrder = GetInteger(dr, 7 + Me.Offset)

            Dim foundField As Boolean = False
            Dim sortFieldId As Integer = GetInteger(dr, 8 + Me.Offset)
            ' The sort field id must resolve through the manifest's field dictionary. An id that
            ' is not there aborts the whole conversion instead of leaving SortField empty.
            If Manifest.EntityDefinition.FieldIdDict.ContainsKey(sortFieldId) Then
                ent.SortField = Manifest.EntityDefinition.FieldIdDict(sortFieldId)
                foundField = True
            End If
            If Not foundField Then
                Throw New NoNullAllowedException("Sort Field ID was not found in manifest")
            End If

            ent.DynamicColumns = GetBoolean(dr, 9 + Me.Offset)
            ent.Modified = GetDate(dr, 10 + Me.Offset)

            ' Each column of the layout sits on its own row. For example, a count of 3 reads a
            ' column from the current row, calls Read, reads the second, calls Read again and
            ' reads the third. Zero or a negative count skips the loop, leaving Columns empty and
            ' the reader where it was.
            Dim Index As Integer = GetInteger(dr, 11 + Me.Offset) 'No. columns
            While Index > 0
                Dim column As New ExportExcelEntityTableColumn
                column.Id = GetInteger(dr, 12 + Me.Offset)
                Dim fieldId As Integer = GetInteger(dr, 13 + Me.Offset)
                column.CustomHeaderText = GetString(dr, 14 + Me.Offset)
                column.AutoWidth = GetBoolean(dr, 15 + Me.Offset)
                column.Width = GetInteger(dr, 16 + Me.Offset)
                column.Order = GetInteger(dr, 17 + Me.Offset)
                column.Modified = GetDate(dr, 18 + Me.Offset)

                foundField = False
                ' Every column must map to a known manifest field. An unknown id throws and
                ' discards the partly built layout.
                If Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then
                    column.Field = Manifest.EntityDefinition.FieldIdDict(fieldId)
                    foundField = True
                End If
                If Not foundField Then
                    Throw New Exception($"Entity field not found with ID {fieldId}")
                End If

                ' Marking the column and then the layout clean after loading means a freshly read
                ' object does not count as changed.
                column.MarkClean()
                ent.Columns.Add(column)

                Index -= 1
                ' Read is called only while columns remain. This leaves the reader on the layout's
                ' last row, so the caller's next Read moves on to the following layout instead of
                ' skipping one.
                If Index > 0 Then
                    dr.Read()
                End If
            End While

            ent.MarkClean()
            Return ent
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As ExportExcelEntityTable) As ExportExcelEntityTable
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
