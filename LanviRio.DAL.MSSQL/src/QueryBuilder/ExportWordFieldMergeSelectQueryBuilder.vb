Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

Public Class ExportWordFieldMergeSelectQueryBuilder
    Inherits BaseQueryBuilder

    ''' <summary>
    ''' Both queries share this column list, so every reader of the results sees the same column
    ''' order.
    ''' </summary>
    Const BASE_SELECT_SQL As String = "SELECT Id,Name,Description,TemplatePath,SaveAsType,OpenAfterExport,UseTempPath,Modified " &
                                   "FROM tbl_export_word_field_merge"

    Const BASE_ORDER_SQL As String = "ORDER BY Name ASC"

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Function GetSelectQuery() As SqlCommand
        Dim result As New SqlCommand()
        ' Loads every template, sorted by name.
        result.CommandText = String.Format("{0} {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        Return result
    End Function

    Public Function GetSelectByIdQuery(ByVal id As Integer) As SqlCommand
        Dim sql As New SqlCommand
        ' The WHERE clause goes between FROM and ORDER BY, giving "... FROM
        ' tbl_export_word_field_merge WHERE tbl_export_word_field_merge.Id=@id ORDER BY Name ASC".
        ' At most one row comes back.
        sql.CommandText = String.Format("{0} WHERE tbl_export_word_field_merge.Id=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        sql.Parameters.Add("@id", System.Data.SqlDbType.Int).Value = id
        Return sql
    End Function

End Class

End Namespace
