Imports LanviRio.Domain.ExportExcel

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Builds one ExportExcelEntityTable with its columns from a joined result. Each reader row
    ''' repeats the table settings and carries one column's data, and the converter consumes as many
    ''' rows as the column count says.
    ''' </summary>
    Public Class ExportExcelEntityTableResultToEntityConverter : Inherits ResultToEntityConverter.BaseResultToEntityConverter(Of Domain.ExportExcel.ExportExcelEntityTable)
        Private _Manifest As Domain.Manifest.IManifest
        Public Property Manifest As Domain.Manifest.IManifest
            Get
                Return Me._Manifest
            End Get
            Set(value As Domain.Manifest.IManifest)
                Me._Manifest = value
            End Set
        End Property

        Public Sub New(ByVal manifest As Domain.Manifest.IManifest)
            Me.Manifest = manifest
        End Sub

        ''' <summary>
        ''' Shifts every ordinal, for the table and its columns alike. With Offset 2, the column
        ''' count is read from ordinal 13 and the column Id from 14.
        ''' </summary>
        Public Property Offset As Integer = 0

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As Domain.ExportExcel.ExportExcelEntityTable
            Dim obj As New Domain.ExportExcel.ExportExcelEntityTable()
            obj.Id = MyBase.GetInteger(dr, 0 + Me.Offset)
            obj.Name = MyBase.GetString(dr, 1 + Me.Offset)
            obj.Description = MyBase.GetString(dr, 2 + Me.Offset)
            obj.AddFilters = MyBase.GetBoolean(dr, 3 + Me.Offset)
            obj.AddHeader = MyBase.GetBoolean(dr, 4 + Me.Offset)
            obj.ImageSizeToFitCell = MyBase.GetBoolean(dr, 5 + Me.Offset)
            obj.RowHeight = MyBase.GetInteger(dr, 6 + Me.Offset)
            obj.SortOrder = MyBase.GetInteger(dr, 7 + Me.Offset)
            ' The sort field is stored as a field ID and resolved through the manifest. An unknown
            ' ID throws NoNullAllowedException.
            Dim fieldFound As Boolean = False
            Dim fieldId = MyBase.GetInteger(dr, 8 + Me.Offset)
            If Me.Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then
                obj.SortField = Me.Manifest.EntityDefinition.FieldIdDict(fieldId)
                fieldFound = True
            End If
            If fieldFound = False Then Throw New Data.NoNullAllowedException("Sort Field ID was not found in manifest")
            obj.DynamicColumns = MyBase.GetBoolean(dr, 9 + Me.Offset)
            obj.Modified = MyBase.GetDate(dr, 10 + Me.Offset)

            ' Ordinal 11 holds how many column rows belong to this table, and it drives the loop.
            ' With 0, the table gets no columns and the reader is not advanced.
            Dim currentColumnCount As Integer = MyBase.GetInteger(dr, 11 + Me.Offset)
            While 0 < currentColumnCount
                Dim item As New Domain.ExportExcel.ExportExcelEntityTableColumn()
                item.Id = MyBase.GetInteger(dr, 12 + Me.Offset)
                Dim currentFieldId As Integer = MyBase.GetInteger(dr, 13 + Me.Offset)
                item.CustomHeaderText = MyBase.GetString(dr, 14 + Me.Offset)
                item.AutoWidth = MyBase.GetBoolean(dr, 15 + Me.Offset)
                item.Width = MyBase.GetInteger(dr, 16 + Me.Offset)
                item.Order = MyBase.GetInteger(dr, 17 + Me.Offset)
                item.Modified = MyBase.GetDate(dr, 18 + Me.Offset)
                ' Each column's field ID must exist in the manifest, or the whole conversion
                ' throws an exception that names the missing ID.
                Dim fieldLookupcheck As Boolean = False
                If Me.Manifest.EntityDefinition.FieldIdDict.ContainsKey(currentFieldId) Then
                    item.Field = Me.Manifest.EntityDefinition.FieldIdDict(currentFieldId)
                    fieldLookupcheck = True
                End If
                If fieldLookupcheck = False Then
                    Throw New Exception($"Entity field not found with ID {currentFieldId}")
                End If
                item.MarkClean()
                obj.Columns.Add(item)
                currentColumnCount -= 1
                ' The reader moves on only between columns, never after the last one, so it is
                ' left on this table's final row and the caller's next Read lands on the following
                ' table. With a count of 3, the first column comes from the current row, then two
                ' Read calls bring in the second and third. The rows for one table must arrive
                ' together, and their number must match the count.
                If 0 < currentColumnCount Then
                    dr.Read()
                End If
            End While
            ' Marked clean after the columns are added, so the added columns are part of the
            ' loaded state.
            obj.MarkClean()

            Return obj
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As Domain.ExportExcel.ExportExcelEntityTable) As Domain.ExportExcel.ExportExcelEntityTable
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
