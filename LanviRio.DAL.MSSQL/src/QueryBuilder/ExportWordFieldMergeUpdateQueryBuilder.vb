Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

''' <summary>
''' Builds the command that saves changes to an existing Word field-merge template.
''' </summary>
Public Class ExportWordFieldMergeUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Mirrors the insert builder but identifies the row by ent.Id. All editable columns are
    ''' overwritten every time, not only the ones that changed, and Modified is reset by the server.
    ''' </summary>
    Public Function GetUpdateQuery(ByVal ent As LanviRio.Domain.ExportWordFieldMerge.ExportWordFieldMerge) As MultipleSQLCommand
        Dim result As New MultipleSQLCommand

        Dim sql As New SqlCommand()
        ' The SELECT reads the row back by @Id. If ent.Id matches no row, the UPDATE affects
        ' nothing and the SELECT returns an empty result, so the caller gets no Id or Modified
        ' back.
        sql.CommandText = "UPDATE tbl_export_word_field_merge " &
                          "SET Name=@Name,Description=@Description,TemplatePath=@TemplatePath,SaveAsType=@SaveAsType,OpenAfterExport=@OpenAfterExport,UseTempPath=@UseTempPath," &
                          "Modified=GETDATE() " &
                          "WHERE Id=@Id;" &
                          "SELECT Id,Modified FROM tbl_export_word_field_merge WHERE Id=@Id"
        sql.Parameters.Add("@Id", System.Data.SqlDbType.Int).Value = ent.Id
        sql.Parameters.Add("@Name", System.Data.SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        sql.Parameters.Add("@Description", System.Data.SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        sql.Parameters.Add("@TemplatePath", System.Data.SqlDbType.NVarChar).Value = ent.TemplatePath.GetValueOrDbNull(255)
        sql.Parameters.Add("@SaveAsType", System.Data.SqlDbType.Int).Value = ent.SaveAsType
        sql.Parameters.Add("@OpenAfterExport", System.Data.SqlDbType.Bit).Value = ent.OpenAfterExport
        sql.Parameters.Add("@UseTempPath", System.Data.SqlDbType.Bit).Value = ent.UseTempPath

        result.MainCommand = sql
        result.MainEntity = ent

        Return result
    End Function

End Class

End Namespace
