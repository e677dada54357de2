Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class FilterTreeNodeDeleteQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Deletes only the row with this id, bound as a parameter. An id with no matching row affects
    ''' zero rows and raises no error.
    ''' </summary>
    Public Function GetDeleteQuery(id As Integer) As SQLiteCommand
        Dim r As New SQLiteCommand
        ' Delete everything within tbl_filter (filter, folder and alike)
        r.CommandText = "DELETE FROM tbl_filters WHERE id=@id"
        r.Parameters.Add("@id", Data.DbType.Int32).Value = id
        Return r
    End Function

End Class
End Namespace
