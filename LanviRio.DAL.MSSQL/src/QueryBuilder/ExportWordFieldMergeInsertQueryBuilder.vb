Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

''' <summary>
''' Builds the command that stores a new Word field-merge template.
''' </summary>
Public Class ExportWordFieldMergeInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' The result holds only a main command with no sub-commands, because this template has no
    ''' child rows. The entity travels with the command as MainEntity.
    ''' </summary>
    Public Function GetInsertQuery(ByVal ent As LanviRio.Domain.ExportWordFieldMerge.ExportWordFieldMerge) As MultipleSQLCommand
        Dim result As New MultipleSQLCommand

        Dim sql As New SqlCommand()
        ' After the INSERT, SCOPE_IDENTITY() selects the row just created, so the caller gets back
        ' the new Id and the server-set Modified in the same round trip.
        sql.CommandText = "INSERT INTO tbl_export_word_field_merge (Name,Description,TemplatePath,SaveAsType,OpenAfterExport,UseTempPath,Modified) " &
                          "VALUES (@Name,@Description,@TemplatePath,@SaveAsType,@OpenAfterExport,@UseTempPath,GETDATE());" &
                          "SELECT Id,Modified FROM tbl_export_word_field_merge WHERE Id=SCOPE_IDENTITY()"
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
