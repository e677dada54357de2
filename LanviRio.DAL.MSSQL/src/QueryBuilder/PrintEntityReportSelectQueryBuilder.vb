Imports LanviRio.DAL.Contract
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityReport
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Builds read commands for print reports. Each query left-joins a report to its columns, so the
''' reader gets one result row per column with the report's own fields repeated on each. ColumnCount
''' carries that report's column total, and results are sorted by report name.
''' </summary>
Public Class PrintEntityReportSelectQueryBuilder
    Inherits BaseQueryBuilder

#Region "Declarations"

    ''' <summary>
    ''' A report with three columns yields three rows, each carrying ColumnCount 3. A report with no
    ''' columns still yields a single row, with ColumnCount 0 and null clns values.
    ''' </summary>
    Private Const BASE_SELECT_SQL As String = "SELECT tbl_print_entity_report.Id,Name,Description,Title,Landscape,ColumnsSizeToFit,AllowImageUpscaling,RowHeight,tbl_print_entity_report.SortOrder,tbl_print_entity_report.SortField,CustomMargins,CustomMarginsTop,CustomMarginsLeft,CustomMarginsRight,CustomMarginsBottom,tbl_print_entity_report.Modified,(SELECT COUNT(*) FROM tbl_print_entity_report_columns c WHERE tbl_print_entity_report.id=c.ReportId) AS ColumnCount,clns.Id,clns.FieldId,clns.CustomHeaderText,clns.Width,clns.[Order],clns.Modified,tbl_print_entity_report.DynamicColumns FROM tbl_print_entity_report"

    Private Const BASE_JOIN_ENTITY_SQL As String = "LEFT JOIN tbl_print_entity_report_columns AS clns ON tbl_print_entity_report.Id = clns.ReportId"

    Private Const BASE_ORDER_SQL As String = "ORDER BY Name ASC"

#End Region

#Region "Routines"

    Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

#End Region

#Region "Methods"

    Function GetSelectQuery() As SqlCommand

        Dim sqlCommand = New SqlCommand
        sqlCommand.CommandText = $"{BASE_SELECT_SQL} {BASE_JOIN_ENTITY_SQL} {BASE_ORDER_SQL}"

        Return sqlCommand

    End Function

    Function GetSelectByIdQuery(id As Integer) As SqlCommand

        Dim sqlCommand = New SqlCommand
        ' The WHERE clause sits between the join and ORDER BY, as SQL requires. The id is bound as
        ' an Int parameter rather than spliced into the text.
        sqlCommand.CommandText = $"{BASE_SELECT_SQL} {BASE_JOIN_ENTITY_SQL} WHERE tbl_print_entity_report.Id=@id {BASE_ORDER_SQL}"
        sqlCommand.Parameters.Add("@id", SqlDbType.Int).Value = id

        Return sqlCommand

    End Function

#End Region

End Class
End Namespace
