Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class PrintEntitySummaryDeleteQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Removes the summary row whose id matches; an id with no row deletes nothing and raises no
    ''' error. The rows keyed by SummaryId are not part of this statement.
    ''' </summary>
    Public Function GetDeleteQuery(id As Integer) As SQLiteCommand

        Dim cmd As New SQLiteCommand
        cmd.CommandText = "DELETE FROM tbl_print_entity_summary WHERE id=@id"
        cmd.Parameters.Add("@id", Data.DbType.Int32).Value = id
        Return cmd

    End Function
End Class
End Namespace
