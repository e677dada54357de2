Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityReport

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Converts a joined result set into one printed report layout and its columns. The reader must
    ''' be on the report's first row. Fields 0 to 17 hold the report and its column count, and
    ''' fields 18 to 23 hold one column, one row per column.
    ''' </summary>
    Public Class PrintEntityReportResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of PrintEntityReport)

        Public Property Manifest As IManifest
        ''' <summary>
        ''' Added to every field index, so the report's fields can start partway into a wider row.
        ''' </summary>
        Public Property Offset As Integer = 0

        Sub New(manifest As IManifest)
            Me.Manifest = manifest
        End Sub

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As PrintEntityReport
            Dim ent As New PrintEntityReport
            ent.Id = GetInteger(dr, 0 + Me.Offset)
            ent.Name = GetString(dr, 1 + Me.Offset)
            ent.Description = GetString(dr, 2 + Me.Offset)
            ent.Title = GetString(dr, 3 + Me.Offset)
            ent.Landscape = GetBoolean(dr, 4 + Me.Offset)
            ent.ColumnsSizeToFit = GetBoolean(dr, 5 + Me.Offset)
            ent.AllowImageUpscaling = GetBoolean(dr, 6 + Me.Offset)
            ent.RowHeight = GetInteger(dr, 7 + Me.Offset)
            ent.SortOrder = GetInteger(dr, 8 + Me.Offset)

            ' The sort field lookup result is kept in foundField, but the check is made only after
            ' the margins are read. Either way, an unknown id still throws before any column is
            ' read.
            Dim foundField As Boolean = False
            Dim sortFieldId As Integer = GetInteger(dr, 9 + Me.Offset)
            If Manifest.EntityDefinition.FieldIdDict.ContainsKey(sortFieldId) Then
                ent.SortField = Manifest.EntityDefinition.FieldIdDict(sortFieldId)
                foundField = True
            End If

            ' The four margin values are read whether or not CustomMargins is set.
            ent.CustomMargins = GetBoolean(dr, 10 + Me.Offset)
            ent.CustomMarginTop = GetInteger(dr, 11 + Me.Offset)
            ent.CustomMarginLeft = GetInteger(dr, 12 + Me.Offset)
            ent.CustomMarginRight = GetInteger(dr, 13 + Me.Offset)
            ent.CustomMarginBottom = GetInteger(dr, 14 + Me.Offset)

            If Not foundField Then
                Throw New NoNullAllowedException("Sort Field ID was not found in manifest")
            End If


            ent.DynamicColumns = GetBoolean(dr, 15 + Me.Offset)
            ent.Modified = GetDate(dr, 16 + Me.Offset)

            ' The column count drives how many rows belong to this report. For example, a count of
            ' 2 reads a column from the current row, calls Read once, and then reads the second.
            ' Zero skips the loop and leaves the reader in place.
            Dim Index As Integer = GetInteger(dr, 17 + Me.Offset) 'No. columns
            While Index > 0
                Dim column As New PrintEntityReportColumn
                column.Id = GetInteger(dr, 18 + Me.Offset)
                Dim fieldId As Integer = GetInteger(dr, 19 + Me.Offset)
                column.CustomHeaderText = GetString(dr, 20 + Me.Offset)
                column.Width = GetInteger(dr, 21 + Me.Offset)
                column.Order = GetInteger(dr, 22 + Me.Offset)
                column.Modified = GetDate(dr, 23 + Me.Offset)

                foundField = False
                ' Each column must map to a manifest field. An unknown id throws and discards the
                ' report.
                If Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then
                    column.Field = Manifest.EntityDefinition.FieldIdDict(fieldId)
                    foundField = True
                End If
                If Not foundField Then
                    Throw New Exception($"Entity field not found with ID {fieldId}")
                End If

                column.MarkClean()
                ent.Columns.Add(column)

                Index -= 1
                ' Read is called only while columns remain, so the reader ends on the report's
                ' last row and the caller's next Read reaches the following report.
                If Index > 0 Then
                    dr.Read()
                End If
            End While

            ent.MarkClean()
            Return ent
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As PrintEntityReport) As PrintEntityReport
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
