Imports System.Data.SQLite
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.ExportWordFieldMerge
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class ExportWordFieldMergeUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Builds a single main command with no sub-commands. It updates every editable column of the
    ''' row matching ent.Id and then reads back that row's Id and Modified in the same batch.
    ''' </summary>
    Public Function GetUpdateQuery(ByVal ent As ExportWordFieldMerge) As MultipleSQLiteCommand
        Dim r As New MultipleSQLiteCommand

        Dim updateCommand As New SQLiteCommand
        ' Modified is set from SQLite's NOW, which is UTC, with fractional seconds. If no record
        ' has @Id, the trailing SELECT returns no row, so nothing comes back for a missing entity.
        updateCommand.CommandText = "UPDATE tbl_export_word_field_merge SET Name=@Name,Description=@Description,TemplatePath=@TemplatePath,SaveAsType=@SaveAsType,OpenAfterExport=@OpenAfterExport,UseTempPath=@UseTempPath,Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') WHERE Id=@Id;SELECT Id,Modified FROM tbl_export_word_field_merge WHERE Id=@Id"
        updateCommand.Parameters.Add("@Id", Data.DbType.Int32).Value = ent.Id
        updateCommand.Parameters.Add("@Name", Data.DbType.String).Value = ent.Name.Limit(255)
        updateCommand.Parameters.Add("@Description", Data.DbType.String).Value = ent.Description.Limit(255)
        updateCommand.Parameters.Add("@TemplatePath", Data.DbType.String).Value = ent.TemplatePath.limit(255)
        updateCommand.Parameters.Add("@SaveAsType", Data.DbType.Int32).Value = ent.SaveAsType
        updateCommand.Parameters.Add("@OpenAfterExport", Data.DbType.Boolean).Value = ent.OpenAfterExport
        updateCommand.Parameters.Add("@UseTempPath", Data.DbType.Boolean).Value = ent.UseTempPath

        r.MainCommand = updateCommand
        r.MainEntity = ent

        Return r
    End Function

End Class
End Namespace
