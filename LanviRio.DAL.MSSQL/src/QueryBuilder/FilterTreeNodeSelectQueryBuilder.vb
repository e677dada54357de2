Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

Public Class FilterTreeNodeSelectQueryBuilder
    Inherits BaseQueryBuilder

    ''' <summary>
    ''' Selects the same columns as the folder query plus IsExpanded. ChildCount counts direct
    ''' children only, and IsDirectory is bit 1 when Type is 1000.
    ''' </summary>
    Const BASE_SELECT_SQL As String = "SELECT Id,ParentId,Name,Type,IsExpanded,Modified,(SELECT COUNT(*) FROM tbl_filters g WHERE g.parentId = [tbl_filters].Id) AS ChildCount, (CASE WHEN Type = 1000 THEN cast(1 as bit) ELSE cast(0 as bit) END) AS IsDirectory,Description " &
                                      "FROM tbl_filters"
    ''' <summary>
    ''' IsDirectory DESC puts folders (1) before filters (0), then sorts each group by name. SQL
    ''' Server accepts the select alias in ORDER BY.
    ''' </summary>
    Const BASE_ORDER_SQL As String = "ORDER BY IsDirectory DESC, Name ASC"

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Function GetSelectQuery() As SqlCommand
        Dim result As New SqlCommand()
        result.CommandText = String.Format("{0} {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        Return result
    End Function

    Public Function GetSelectByIdQuery(ByVal id As Integer) As SqlCommand
        Dim sql As New SqlCommand
        sql.CommandText = String.Format("{0} WHERE Id=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        sql.Parameters.Add("@id", System.Data.SqlDbType.Int).Value = id
        Return sql
    End Function

    Public Function GetSelectByParentQuery(ByVal parentId As Integer) As SqlCommand
        Dim sql As New SqlCommand
        sql.CommandText = String.Format("{0} WHERE ParentId=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        sql.Parameters.Add("@id", System.Data.SqlDbType.Int).Value = parentId
        Return sql
    End Function

    ''' <summary>
    ''' Roots are the rows with a NULL ParentId, matching how the insert and update builders store a
    ''' ParentId of zero or less.
    ''' </summary>
    Public Function GetSelectByRootQuery() As SqlCommand
        Dim result As New SqlCommand
        result.CommandText = String.Format("{0} WHERE ParentId IS NULL {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        Return result
    End Function

End Class

End Namespace
