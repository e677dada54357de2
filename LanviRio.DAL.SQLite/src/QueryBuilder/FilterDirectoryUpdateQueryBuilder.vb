Imports System.Data.SQLite
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class FilterDirectoryUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Only name, description and Modified change. ParentId, Type and the other columns keep their
    ''' stored values, so this builder cannot move or retype a folder. No sub-commands are set.
    ''' </summary>
    Public Function GetUpdateQuery(ByVal ent As FilterDirectory) As MultipleSQLiteCommand
        Dim r As New MultipleSQLiteCommand

        ' Update the basic record values
        Dim updateCommand As New SQLiteCommand
        ' The SELECT after the semicolon returns the row's Id and new UTC Modified, or no row when
        ' @id matches nothing.
        updateCommand.CommandText = "UPDATE tbl_filters SET name=@name,description=@description,Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') WHERE Id=@id;" &
                                    "SELECT Id,Modified FROM tbl_filters WHERE Id=@id"
        updateCommand.Parameters.Add("@id", Data.DbType.Int32).Value = ent.Id
        ' Name and Description use the same limits as the tree node insert, 259 and 3000.
        updateCommand.Parameters.Add("@name", Data.DbType.String).Value = ent.Name.Limit(259)
        updateCommand.Parameters.Add("@description", Data.DbType.String).Value = ent.Description.Limit(3000)

        r.MainEntity = ent
        r.MainCommand = updateCommand

        Return r
    End Function

End Class
End Namespace
