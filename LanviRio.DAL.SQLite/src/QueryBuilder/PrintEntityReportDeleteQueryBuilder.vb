Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class PrintEntityReportDeleteQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Deletes the report row with the given id, bound as a parameter. An id that matches no row
    ''' deletes nothing, and the SQL raises no error.
    ''' </summary>
    Public Function GetDeleteQuery(id As Integer) As SQLiteCommand
        Dim cmd As New SQLiteCommand
        cmd.CommandText = "DELETE FROM tbl_print_entity_report WHERE id=@id"
        cmd.Parameters.Add("@id", DbType.Int32).Value = id

        Return cmd
    End Function
End Class
End Namespace
