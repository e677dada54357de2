Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class PrintEntityReportSelectQueryBuilder
    Inherits BaseQueryBuilder

    ''' <summary>
    ''' The LEFT JOIN yields one result row per report column and repeats the report fields on each.
    ''' A report with no columns still gives one row, with NULL column fields. ColumnCount tells a
    ''' reader how many joined rows belong to one report, and both Modified values are turned from
    ''' stored time into local time with fractional seconds.
    ''' </summary>
    Private Const BASE_SELECT_SQL = "SELECT tbl_print_entity_report.Id,Name,Description,Title,Landscape,ColumnsSizeToFit,AllowImageUpscaling," _
                          & "RowHeight,tbl_print_entity_report.SortOrder,tbl_print_entity_report.SortField,CustomMargins,CustomMarginsTop," _
                          & "CustomMarginsLeft,CustomMarginsRight,CustomMarginsBottom,DynamicColumns," _
                          & "strftime('%Y-%m-%d %H:%M:%f',tbl_print_entity_report.Modified, 'localtime'),(SELECT COUNT(*) FROM tbl_print_entity_report_columns c WHERE tbl_print_entity_report.id=c.ReportId) AS ColumnCount," _
                          & "clns.Id,clns.FieldId,clns.CustomHeaderText,clns.Width,clns.[Order]," _
                          & "strftime('%Y-%m-%d %H:%M:%f',clns.Modified, 'localtime')" _
                          & " FROM tbl_print_entity_report"
    Private Const BASE_JOIN_ENTITY_SQL = "LEFT JOIN tbl_print_entity_report_columns AS clns ON tbl_print_entity_report.Id = clns.ReportId"

    ''' <summary>
    ''' Sorts by report name only, so no order is imposed here on the joined column rows of one
    ''' report.
    ''' </summary>
    Private Const BASE_ORDER_SQL = "ORDER BY Name COLLATE NOCASE ASC"

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Function GetSelectQuery() As SQLiteCommand
        Dim cmd As New SQLiteCommand
        cmd.CommandText = String.Format("{0} {1} {2}", BASE_SELECT_SQL, BASE_JOIN_ENTITY_SQL, BASE_ORDER_SQL)
        Return cmd
    End Function

    Public Function GetSelectByIdQuery(id As Integer) As SQLiteCommand
        Dim cmd As New SQLiteCommand

        ' The filter sits between the join and ORDER BY, as SQL grammar requires.
        cmd.CommandText = String.Format("{0} {1} WHERE tbl_print_entity_report.Id=@id {2}", BASE_SELECT_SQL, BASE_JOIN_ENTITY_SQL, BASE_ORDER_SQL)
        cmd.Parameters.Add("@id", Data.DbType.Int32).Value = id
        Return cmd
    End Function


End Class
End Namespace
