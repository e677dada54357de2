Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class TagDeleteQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Removes the tag row whose id matches; an id with no row deletes nothing and raises no error.
    ''' Links to the tag in relation tables are not part of this statement.
    ''' </summary>
    Public Function GetDeleteQuery(id As Integer) As SQLiteCommand

        Dim cmd As New SQLiteCommand
        cmd.CommandText = "DELETE FROM tbl_tags WHERE id=@id"
        cmd.Parameters.Add("@id", Data.DbType.Int32).Value = id
        Return cmd

    End Function
End Class
End Namespace
