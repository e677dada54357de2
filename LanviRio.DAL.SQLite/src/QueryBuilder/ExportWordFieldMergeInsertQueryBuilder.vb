Imports System.Data.SQLite
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.ExportWordFieldMerge
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class ExportWordFieldMergeInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Returns only a main command. The Word template has no dependent rows, so nothing needs the
    ''' new id beyond the read-back.
    ''' </summary>
    Public Function GetInsertQuery(ByVal ent As ExportWordFieldMerge) As MultipleSQLiteCommand
        Dim r As New MultipleSQLiteCommand

        Dim insertCommand As New SQLiteCommand
        ' The trailing SELECT uses last_insert_rowid(), so it must run in the same batch on the
        ' same connection to return this row's Id and the UTC Modified stamped by NOW.
        insertCommand.CommandText = "INSERT INTO tbl_export_word_field_merge (Name,Description,TemplatePath,SaveAsType,OpenAfterExport,UseTempPath,Modified) VALUES (@Name,@Description,@TemplatePath,@SaveAsType,@OpenAfterExport,@UseTempPath,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));SELECT Id,Modified FROM tbl_export_word_field_merge WHERE Id=last_insert_rowid()"
        insertCommand.Parameters.Add("@Name", Data.DbType.String).Value = ent.Name.Limit(255)
        insertCommand.Parameters.Add("@Description", Data.DbType.String).Value = ent.Description.Limit(255)
        insertCommand.Parameters.Add("@TemplatePath", Data.DbType.String).Value = ent.TemplatePath.limit(255)
        insertCommand.Parameters.Add("@SaveAsType", Data.DbType.Int32).Value = ent.SaveAsType
        insertCommand.Parameters.Add("@OpenAfterExport", Data.DbType.Boolean).Value = ent.OpenAfterExport
        insertCommand.Parameters.Add("@UseTempPath", Data.DbType.Boolean).Value = ent.UseTempPath

        r.MainCommand = insertCommand
        r.MainEntity = ent

        Return r
    End Function

End Class
End Namespace
