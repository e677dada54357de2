Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntitySummary

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Converts a joined result set into one printed summary and its rows. The summary is built
    ''' with the manifest. Fields 0 to 15 hold the summary and its row count, and fields 16 to 21
    ''' hold one summary row, each on its own database row.
    ''' </summary>
    Public Class PrintEntitySummaryResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of PrintEntitySummary)

        Public Property Manifest As IManifest
        ''' <summary>
        ''' Added to every field index, so the summary's fields can start partway into a wider row.
        ''' </summary>
        Public Property Offset As Integer = 0

        Sub New(manifest As IManifest)
            Me.Manifest = manifest
        End Sub

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As PrintEntitySummary
            Dim ent As New PrintEntitySummary(Manifest)
            ent.Id = GetInteger(dr, 0 + Me.Offset)
            ent.Name = GetString(dr, 1 + Me.Offset)
            ent.Description = GetString(dr, 2 + Me.Offset)
            ' The title field id is read now but resolved only after the margins. An id missing
            ' from the manifest throws a general Exception.
            Dim entityTitleFieldId As Integer = GetInteger(dr, 3 + Me.Offset)
            ent.Landscape = GetBoolean(dr, 4 + Me.Offset)
            ent.AllowImageUpscaling = GetBoolean(dr, 5 + Me.Offset)
            ent.KeyColumnWidthAuto = GetBoolean(dr, 6 + Me.Offset)
            ent.KeyColumnWidthPercentage = GetInteger(dr, 7 + Me.Offset)
            ent.PrintJobPerEntity = GetBoolean(dr, 8 + Me.Offset)
            ent.CustomMargins = GetBoolean(dr, 9 + Me.Offset)
            ent.CustomMarginTop = GetInteger(dr, 10 + Me.Offset)
            ent.CustomMarginLeft = GetInteger(dr, 11 + Me.Offset)
            ent.CustomMarginRight = GetInteger(dr, 12 + Me.Offset)
            ent.CustomMarginBottom = GetInteger(dr, 13 + Me.Offset)

            Dim foundField As Boolean = False
            If Manifest.EntityDefinition.FieldIdDict.ContainsKey(entityTitleFieldId) Then
                ent.EntityTitleField = Manifest.EntityDefinition.FieldIdDict(entityTitleFieldId)
                foundField = True
            End If
            If Not foundField Then
                Throw New Exception($"Entity field not found with ID {entityTitleFieldId}")
            End If
            ent.Modified = GetDate(dr, 14 + Me.Offset)

            ' The count says how many following rows belong to this summary. For example, 3 reads
            ' items from the current row and from two more rows reached by Read. Zero leaves Rows
            ' empty.
            Dim Index As Integer = GetInteger(dr, 15 + Me.Offset) 'No. items
            While Index > 0
                Dim row As New PrintEntitySummaryRow
                row.Id = GetInteger(dr, 16 + Me.Offset)
                Dim fieldId As Integer = GetInteger(dr, 17 + Me.Offset)
                row.CustomHeaderText = GetString(dr, 18 + Me.Offset)
                row.RowHeight = GetInteger(dr, 19 + Me.Offset)
                row.Order = GetInteger(dr, 20 + Me.Offset)
                row.Modified = GetDate(dr, 21 + Me.Offset)

                foundField = False
                ' Each item must map to a manifest field. An unknown id throws and discards the
                ' summary.
                If Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then
                    row.Field = Manifest.EntityDefinition.FieldIdDict(fieldId)
                    foundField = True
                End If
                If Not foundField Then
                    Throw New Exception($"Entity field not found with ID {fieldId}")
                End If

                row.MarkClean()
                ent.Rows.Add(row)

                Index -= 1
                ' Read is skipped after the last item, so the reader stays on this summary's final
                ' row for the caller's next Read.
                If Index > 0 Then
                    dr.Read()
                End If
            End While

            ent.MarkClean()
            Return ent
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As PrintEntitySummary) As PrintEntitySummary
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
