Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Tag
Imports System.Data.SQLite

Namespace QueryBuilder
    Public Class TagInsertQueryBuilder
        Inherits BaseQueryBuilder

        Public Sub New(ByVal manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        Public Function GetInsertQuery(ByVal ent As Tag) As MultipleSQLiteCommand
            Dim returnValue As New MultipleSQLiteCommand

            Dim commandMain As New SQLiteCommand
            ' The insert and a follow-up SELECT share one command text, so the reader yields the
            ' new row's Id and Modified from the same execution; last_insert_rowid() refers to
            ' this connection's most recent insert, and STRFTIME with 'NOW' stores UTC text with
            ' fractional seconds.
            commandMain.CommandText = "INSERT INTO tbl_tags (name,Modified) VALUES (@name,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));SELECT Id,Modified FROM tbl_tags WHERE Id=last_insert_rowid()"
            commandMain.Parameters.Add("@name", Data.DbType.String).Value = ent.Name.Limit(259)

            ' The executor later writes the returned Id and modified date back into this entity.
            returnValue.MainEntity = ent
            returnValue.MainCommand = commandMain

            Return returnValue
        End Function
    End Class
End Namespace
