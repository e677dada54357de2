Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class FilterTreeNodeSelectQueryBuilder
    Inherits BaseQueryBuilder

#Region " Base queries "

    ''' <summary>
    ''' IsDirectory is 1 for Type 1000 and 0 otherwise. ChildCount counts the tbl_filters rows whose
    ''' parentId is this row's Id, so a folder holding two filters reports 2.
    ''' </summary>
    Private Const BASE_SELECT_SQL As String = "SELECT Id,ParentId,Name,Type,IsExpanded," &
                                               "strftime('%Y-%m-%d %H:%M:%f',Modified, 'localtime'),(SELECT COUNT(*) FROM tbl_filters g WHERE g.parentId = [tbl_filters].Id) AS ChildCount, (Type=1000) AS IsDirectory,Description" &
                                               " FROM tbl_filters"

    ''' <summary>
    ''' IsDirectory DESC puts folders before other nodes, and names then sort case-insensitively.
    ''' Every query in this class therefore lists folders first.
    ''' </summary>
    Private Const BASE_ORDER_SQL As String = "ORDER BY IsDirectory DESC, Name COLLATE NOCASE ASC"

#End Region

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Function GetSelectQuery() As SQLiteCommand
        Dim r As New SQLiteCommand
        r.CommandText = String.Format("{0} {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        Return r
    End Function

    Public Function GetSelectByIdQuery(id As Integer) As SQLiteCommand
        Dim r As New SQLiteCommand
        r.CommandText = String.Format("{0} WHERE Id=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        r.Parameters.Add("@id", Data.DbType.Int32).Value = id
        Return r
    End Function

    Public Function GetSelectByParentQuery(parentId As Integer) As SQLiteCommand
        Dim r As New SQLiteCommand
        r.CommandText = String.Format("{0} WHERE ParentId=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        r.Parameters.Add("@id", Data.DbType.Int32).Value = parentId
        Return r
    End Function

    ''' <summary>
    ''' Root nodes are those with a NULL ParentId, which is what FilterTreeNodeInsertQueryBuilder
    ''' stores when ParentId is zero or negative. Roots are therefore fetched here, not through
    ''' GetSelectByParentQuery(0).
    ''' </summary>
    Public Function GetSelectByRootQuery() As SQLiteCommand
        Dim r As New SQLiteCommand
        r.CommandText = String.Format("{0} WHERE ParentId IS NULL {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        Return r
    End Function

End Class
End Namespace
