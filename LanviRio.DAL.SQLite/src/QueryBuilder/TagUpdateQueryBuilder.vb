Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Tag
Imports System.Data.SQLite

Namespace QueryBuilder
    Public Class TagUpdateQueryBuilder
        Inherits BaseQueryBuilder

        Public Sub New(ByVal manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        Public Function GetUpdateQuery(ByVal ent As Tag) As MultipleSQLiteCommand
            Dim returnValue As New MultipleSQLiteCommand

            Dim commandMain As New SQLiteCommand
            ' The update is followed by a reselect in the same text, so the executor reads back
            ' the Id and new Modified just as it does for an insert.
            commandMain.CommandText = "UPDATE tbl_tags SET name=@name,Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') WHERE Id=@id;SELECT Id,Modified FROM tbl_tags WHERE Id=@id"

            ' @id appears twice in the text but is bound once; SQLite uses the same named
            ' parameter for both the UPDATE and the SELECT.
            commandMain.Parameters.Add("@id", Data.DbType.Int32).Value = ent.Id
            commandMain.Parameters.Add("@name", Data.DbType.String).Value = ent.Name.Limit(259)

            ' After the save, the executor writes the reselected Id and modified date back into
            ' this entity.
            returnValue.MainEntity = ent
            returnValue.MainCommand = commandMain

            Return returnValue
        End Function
    End Class
End Namespace
