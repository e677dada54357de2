Imports LanviRio.DAL.Contract
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntitySummary
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Builds read commands for summary printouts. Each query left-joins a summary to its rows, so the
''' reader gets one result row per summary row with the summary's fields repeated on each. RowTotal
''' carries the row count, and results are sorted by name.
''' </summary>
Public Class PrintEntitySummarySelectQueryBuilder
    Inherits BaseQueryBuilder

#Region "Declarations"

    ''' <summary>
    ''' A summary with two rows yields two result rows, each with RowTotal 2. A summary without rows
    ''' still yields one row, with RowTotal 0 and null values from rows.
    ''' </summary>
    Private Const BASE_SELECT_SQL As String = "SELECT tbl_print_entity_summary.Id,Name,Description,EntityTitleFieldId,Landscape,AllowImageUpscaling,KeyColumnWidthAuto,KeyColumnWidthPercentage,PrintJobPerEntity,CustomMargins,CustomMarginsTop,CustomMarginsLeft,CustomMarginsRight,CustomMarginsBottom,tbl_print_entity_summary.Modified,(SELECT COUNT(*) FROM tbl_print_entity_summary_rows c WHERE tbl_print_entity_summary.id=c.SummaryId) AS RowTotal,rows.Id,rows.FieldId,rows.CustomHeaderText,rows.RowHeight,rows.[Order],rows.Modified FROM tbl_print_entity_summary"

    Private Const BASE_JOIN_ENTITY_SQL As String = "LEFT JOIN tbl_print_entity_summary_rows AS rows ON tbl_print_entity_summary.Id = rows.SummaryId"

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
        ' The id is bound as an Int parameter and filtered before ORDER BY, so only rows belonging
        ' to that summary come back.
        sqlCommand.CommandText = $"{BASE_SELECT_SQL} {BASE_JOIN_ENTITY_SQL} WHERE tbl_print_entity_summary.Id=@id {BASE_ORDER_SQL}"
        sqlCommand.Parameters.Add("@id", SqlDbType.Int).Value = id

        Return sqlCommand

    End Function

#End Region

End Class
End Namespace
