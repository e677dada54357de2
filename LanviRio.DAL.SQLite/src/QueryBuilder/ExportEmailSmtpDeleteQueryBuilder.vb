Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
    ''' <summary>
    ''' Builds the command that removes one mail-server export setting.
    ''' </summary>
    Public Class ExportEmailSmtpDeleteQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        Public Function GetDeleteQuery(ByVal id As Integer) As SQLiteCommand
            Dim deleteCmd As SQLiteCommand = New SQLiteCommand()
            ' The command matches on Id, so it removes at most one row. An unknown id leaves the
            ' table unchanged.
            deleteCmd.CommandText = "DELETE FROM tbl_export_email_smtp WHERE id=@id"
            deleteCmd.Parameters.Add("@id", System.Data.DbType.Int32).Value = id
            Return deleteCmd
        End Function
    End Class
End Namespace
