Imports LanviRio.Common
Imports LanviRio.Domain.Base
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

''' <summary>
''' Builds the command that renames a filter folder or changes its description.
''' </summary>
Public Class FilterDirectoryUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Only name, description and Modified are written. ParentId and Type stay as stored, so moving
    ''' a folder needs FilterTreeNodeUpdateQueryBuilder instead.
    ''' </summary>
    Public Function GetUpdateQuery(ByVal ent As FilterDirectory) As MultipleSQLCommand
        Dim result As New MultipleSQLCommand

        Dim sql As New SqlCommand
        ' The trailing SELECT returns Id and the new Modified, and returns no row if the id no
        ' longer exists.
        sql.CommandText = "UPDATE tbl_filters SET name=@name,description=@description,Modified=GETDATE() WHERE Id=@id;SELECT Id,Modified FROM tbl_filters WHERE Id=@id"
        sql.Parameters.Add("@id", System.Data.SqlDbType.Int).Value = ent.Id
        sql.Parameters.Add("@name", System.Data.SqlDbType.NVarChar).Value = ent.Name.Limit(259)
        sql.Parameters.Add("@description", System.Data.SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(3000)

        result.MainEntity = ent
        result.MainCommand = sql

        Return result
    End Function
End Class

End Namespace
