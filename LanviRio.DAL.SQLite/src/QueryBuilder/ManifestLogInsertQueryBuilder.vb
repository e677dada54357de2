Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest
Imports LanviRio.Common

Namespace QueryBuilder
Public Class ManifestLogInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' One command inserts a log row with the raw manifest contents and the application version,
    ''' then reads back its Id and Inserted time. It then deletes every row whose Id is not among
    ''' the 10 highest. For example, with rows 1 to 12 present after inserting Id 12, rows 1 and 2
    ''' are removed. The SELECT runs before the DELETE, so the new row is read back before pruning.
    ''' </summary>
    Public Function GetInsertQuery() As SQLiteCommand
        Dim cmd As New SQLiteCommand
        cmd.CommandText = vbCrLf + "INSERT INTO tbl_manifest_log (Manifest,AppVersion,Inserted) VALUES (@manifest,@appversion,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" + vbCrLf +
        "SELECT Id,Inserted FROM tbl_manifest_log WHERE Id=last_insert_rowid();" + vbCrLf +
        "DELETE FROM " + vbCrLf +
        "       tbl_manifest_log       " + vbCrLf +
        "WHERE" + vbCrLf +
        "     id NOT IN (" + vbCrLf +
        "                SELECT " + vbCrLf +
        "                      id      " + vbCrLf +
        "                FROM" + vbCrLf +
        "                    tbl_manifest_log    " + vbCrLf +
        "                ORDER BY" + vbCrLf +
        "                      Id DESC     " + vbCrLf +
        "                LIMIT 10" + vbCrLf +
        "                );"
        cmd.Parameters.Add("@appversion", DbType.String).Value = My.Application.Info.Version.ToString.Limit(50)
        cmd.Parameters.Add("@manifest", DbType.String).Value = Manifest.ManifestRawContents

        Return cmd
    End Function
End Class
End Namespace
