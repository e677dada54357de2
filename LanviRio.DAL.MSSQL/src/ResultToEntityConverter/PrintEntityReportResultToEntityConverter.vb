Imports LanviRio.Domain.PrintEntityReport

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Builds a PrintEntityReport and its columns from a joined result. Each row repeats the report
    ''' settings and carries one column, and the converter resolves the sort field and each column's
    ''' field through the manifest.
    ''' </summary>
    Public Class PrintEntityReportResultToEntityConverter : Inherits ResultToEntityConverter.BaseResultToEntityConverter(Of Domain.PrintEntityReport.PrintEntityReport)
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
        ''' Shifts every ordinal of both the report and column parts. With Offset 2, the column
        ''' count comes from ordinal 18 and the first column's Id from 19.
        ''' </summary>
        Public Property Offset As Integer = 0

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As Domain.PrintEntityReport.PrintEntityReport
            Dim obj As New Domain.PrintEntityReport.PrintEntityReport()
            obj.Id = MyBase.GetInteger(dr, 0 + Me.Offset)
            obj.Name = MyBase.GetString(dr, 1 + Me.Offset)
            obj.Description = MyBase.GetString(dr, 2 + Me.Offset)
            obj.Title = MyBase.GetString(dr, 3 + Me.Offset)
            obj.Landscape = MyBase.GetBoolean(dr, 4 + Me.Offset)
            obj.ColumnsSizeToFit = MyBase.GetBoolean(dr, 5 + Me.Offset)
            obj.AllowImageUpscaling = MyBase.GetBoolean(dr, 6 + Me.Offset)
            obj.RowHeight = MyBase.GetInteger(dr, 7 + Me.Offset)
            obj.SortOrder = MyBase.GetInteger(dr, 8 + Me.Offset)
            ' The sort field lookup result is recorded here but checked only after the margins are
            ' read. A miss then throws NoNullAllowedException.
            Dim fieldFound As Boolean = False
            Dim fieldId = MyBase.GetInteger(dr, 9 + Me.Offset)
            If Me.Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then
                obj.SortField = Me.Manifest.EntityDefinition.FieldIdDict(fieldId)
                fieldFound = True
            End If
            obj.CustomMargins = MyBase.GetBoolean(dr, 10 + Me.Offset)
            obj.CustomMarginTop = MyBase.GetInteger(dr, 11 + Me.Offset)
            obj.CustomMarginLeft = MyBase.GetInteger(dr, 12 + Me.Offset)
            obj.CustomMarginRight = MyBase.GetInteger(dr, 13 + Me.Offset)
            obj.CustomMarginBottom = MyBase.GetInteger(dr, 14 + Me.Offset)
            If fieldFound = False Then Throw New Data.NoNullAllowedException("Sort Field ID was not found in manifest")
            obj.DynamicColumns = MyBase.GetBoolean(dr, 23 + Me.Offset)
            obj.Modified = MyBase.GetDate(dr, 15 + Me.Offset)

            ' Ordinal 16 holds the number of column rows for this report. A count of 0 adds no
            ' columns and leaves the reader where it is.
            Dim currentColumnCount As Integer = MyBase.GetInteger(dr, 16 + Me.Offset)
            While 0 < currentColumnCount
                Dim item As New Domain.PrintEntityReport.PrintEntityReportColumn()
                item.Id = MyBase.GetInteger(dr, 17 + Me.Offset)
                Dim currentFieldId As Integer = MyBase.GetInteger(dr, 18 + Me.Offset)
                item.CustomHeaderText = MyBase.GetString(dr, 19 + Me.Offset)
                item.Width = MyBase.GetInteger(dr, 20 + Me.Offset)
                item.Order = MyBase.GetInteger(dr, 21 + Me.Offset)
                item.Modified = MyBase.GetDate(dr, 22 + Me.Offset)
                ' A column whose field ID is missing from the manifest throws a plain Exception
                ' naming the ID, which abandons the whole report.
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
                ' Read is called only between columns, so the reader ends on this report's last
                ' row and the caller's next Read reaches the next report. With a count of 2, one
                ' Read occurs. The rows for a report must be contiguous, and their number must
                ' match the count.
                If 0 < currentColumnCount Then
                    dr.Read()
                End If
            End While
            ' Marked clean once the columns are in place, so the added columns are part of the
            ' loaded state.
            obj.MarkClean()

            Return obj
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As Domain.PrintEntityReport.PrintEntityReport) As Domain.PrintEntityReport.PrintEntityReport
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
