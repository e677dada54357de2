Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class FilterTreeNodeUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Returns one command holding two statements. The UPDATE stamps Modified with the current UTC
    ''' time to the millisecond. The SELECT then reads back Id and the new Modified for the same
    ''' row. If no row has that Id, nothing changes and the SELECT returns no rows.
    ''' </summary>
    Public Function GetUpdateQuery(ent As Domain.FilterTree.FilterTreeNode) As MultipleSQLiteCommand
        Dim retval As New MultipleSQLiteCommand
        Dim cmd As New SQLiteCommand

        Dim sbSql As New System.Text.StringBuilder
        sbSql.Append("UPDATE tbl_filters SET name=@name,description=@description,")
        sbSql.Append("parentId=@parentId,isExpanded=@isExpanded,")
        sbSql.Append("Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') ")
        sbSql.Append("WHERE Id=@id;")
        sbSql.Append("SELECT Id,Modified FROM tbl_filters WHERE Id=@id")
        cmd.CommandText = sbSql.ToString

        'Add parameters
        cmd.Parameters.Add("@id", DbType.Int32).Value = ent.Id
        cmd.Parameters.Add("@name", DbType.String).Value = ent.Name.Limit(259)
        cmd.Parameters.Add("@description", DbType.String).Value = ent.Description.Limit(3000)
        cmd.Parameters.Add("@isExpanded", DbType.Boolean).Value = ent.IsExpanded
        ' A ParentId of zero or below is written as NULL rather than as a number. For example,
        ' ParentId 0 leaves the row with no parent id, while ParentId 7 stores 7.
        With cmd.Parameters.Add("@parentId", DbType.Int32)
            If ent.ParentId > 0 Then
                .Value = ent.ParentId
            Else
                .Value = DBNull.Value
            End If
        End With

        retval.MainEntity = ent
        retval.MainCommand = cmd

        Return retval
    End Function
End Class
End Namespace
