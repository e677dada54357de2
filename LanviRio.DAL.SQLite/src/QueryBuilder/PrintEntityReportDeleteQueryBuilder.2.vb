Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class PrintEntityReportDeleteQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Removes the report row whose id matches; an id with no row deletes nothing and raises no
    ''' error. The column rows keyed by ReportId are not part of this statement.
    ''' </summary>
    Public Function GetDeleteQuery(id As Integer) As SQLiteCommand

        Dim cmd As New SQLiteCommand
        cmd.CommandText = "DELETE FROM tbl_print_entity_report WHERE id=@id"
        cmd.Parameters.Add("@id", Data.DbType.Int32).Value = id
        Return cmd

    End Function
End Class
End Namespace
