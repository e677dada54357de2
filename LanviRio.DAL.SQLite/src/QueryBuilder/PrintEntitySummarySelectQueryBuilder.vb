Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class PrintEntitySummarySelectQueryBuilder
    Inherits BaseQueryBuilder

    ''' <summary>
    ''' The LEFT JOIN yields one result row per summary row and repeats the summary fields on each.
    ''' A summary with no rows still gives one row, with NULL row fields. RowCount tells a reader
    ''' how many joined rows belong to one summary, and both Modified values are shown in local time
    ''' with fractional seconds.
    ''' </summary>
    Private Const BASE_SELECT_SQL = "SELECT tbl_print_entity_summary.Id,Name,Description,EntityTitleFieldId,Landscape,AllowImageUpscaling," _
                          & "KeyColumnWidthAuto,KeyColumnWidthPercentage,PrintJobPerEntity," _
                          & "CustomMargins,CustomMarginsTop,CustomMarginsLeft,CustomMarginsRight,CustomMarginsBottom," _
                          & "strftime('%Y-%m-%d %H:%M:%f',tbl_print_entity_summary.Modified, 'localtime')," _
                          & "(SELECT COUNT(*) FROM tbl_print_entity_summary_rows c WHERE tbl_print_entity_summary.id=c.SummaryId) AS RowCount," _
                          & "rows.Id,rows.FieldId,rows.CustomHeaderText,rows.RowHeight,rows.[Order]," _
                         & "strftime('%Y-%m-%d %H:%M:%f',rows.Modified, 'localtime')" _
                         & " FROM tbl_print_entity_summary"
    Private Const BASE_JOIN_ENTITY_SQL = "LEFT JOIN tbl_print_entity_summary_rows AS rows ON tbl_print_entity_summary.Id = rows.SummaryId"

    ''' <summary>
    ''' Sorts by summary name only, so no order is imposed here on the joined rows of one summary.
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
        cmd.CommandText = String.Format("{0} {1} WHERE tbl_print_entity_summary.Id=@id {2}", BASE_SELECT_SQL, BASE_JOIN_ENTITY_SQL, BASE_ORDER_SQL)
        cmd.Parameters.Add("@id", Data.DbType.Int32).Value = id
        Return cmd
    End Function

End Class
End Namespace
