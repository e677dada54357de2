Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

Public Class FilterDirectorySelectQueryBuilder
    Inherits BaseQueryBuilder

    ''' <summary>
    ''' ChildCount comes from a correlated subquery that counts rows whose parentId equals this
    ''' row's Id. IsDirectory is computed rather than stored, as bit 1 exactly when Type is 1000.
    ''' </summary>
    Const BASE_SELECT_SQL As String = "SELECT Id,ParentId,Name,Type,Modified,(SELECT COUNT(*) FROM tbl_filters g WHERE g.parentId = [tbl_filters].Id) AS ChildCount, (CASE WHEN Type = 1000 THEN cast(1 as bit) ELSE cast(0 as bit) END) AS IsDirectory,Description " &
                                      "FROM tbl_filters"

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Has no ORDER BY because at most one row matches the id.
    ''' </summary>
    Public Function GetSelectByIdQuery(ByVal id As Integer) As SqlCommand
        Dim sql As New SqlCommand
        sql.CommandText = BASE_SELECT_SQL & " WHERE Id=@id"
        sql.Parameters.Add("@id", System.Data.SqlDbType.Int).Value = id
        Return sql
    End Function
End Class
End Namespace
