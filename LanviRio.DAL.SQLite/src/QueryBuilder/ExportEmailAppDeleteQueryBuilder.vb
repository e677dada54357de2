Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
    ''' <summary>
    ''' Builds the command that removes one mail-program export setting.
    ''' </summary>
    Public Class ExportEmailAppDeleteQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        Public Function GetDeleteQuery(ByVal id As Integer) As SQLiteCommand
            Dim deleteCmd As SQLiteCommand = New SQLiteCommand()
            ' The command deletes at most one row, because it matches on Id. An unknown id deletes
            ' nothing and raises no error.
            deleteCmd.CommandText = "DELETE FROM tbl_export_email_app WHERE id=@id"
            deleteCmd.Parameters.Add("@id", System.Data.DbType.Int32).Value = id
            Return deleteCmd
        End Function
    End Class
End Namespace
