Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class FilterDirectorySelectQueryBuilder
    Inherits BaseQueryBuilder

#Region " Base queries "

    ''' <summary>
    ''' Has the same shape as the tree node query but without IsExpanded. From Modified onward, each
    ''' column therefore sits one ordinal earlier than in FilterTreeNodeSelectQueryBuilder, so one
    ''' reader cannot serve both.
    ''' </summary>
    Private Const BASE_SELECT_SQL As String = "SELECT Id,ParentId,Name,Type," &
                                               "strftime('%Y-%m-%d %H:%M:%f',Modified, 'localtime'),(SELECT COUNT(*) FROM tbl_filters g WHERE g.parentId = [tbl_filters].Id) AS ChildCount, (Type=1000) AS IsDirectory,Description" &
                                               " FROM tbl_filters"

#End Region

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Function GetSelectByIdQuery(id As Integer) As SQLiteCommand
        Dim r As New SQLiteCommand
        ' No ORDER BY is added because the result is filtered to a single Id. An unknown id gives
        ' an empty result.
        r.CommandText = BASE_SELECT_SQL & " WHERE Id=@id"
        r.Parameters.Add("@id", Data.DbType.Int32).Value = id
        Return r
    End Function

End Class
End Namespace
