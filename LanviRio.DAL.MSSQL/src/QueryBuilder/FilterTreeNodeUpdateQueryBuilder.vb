Imports LanviRio.Common
Imports LanviRio.Domain.Base
Imports LanviRio.Domain.FilterTree
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

''' <summary>
''' Builds the command that saves edits to a filter tree node, including moving it to another
''' parent.
''' </summary>
Public Class FilterTreeNodeUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Writes name, description, parent and expanded state. Type, SortOrder and RowHeight are left
    ''' as stored, and no view columns are touched. The SELECT returns Id and Modified, or no row if
    ''' the id no longer exists.
    ''' </summary>
    Public Function GetUpdateQuery(ByVal ent As FilterTreeNode) As MultipleSQLCommand
        Dim result As New MultipleSQLCommand

        Dim sql As New SqlCommand
        sql.CommandText = "UPDATE tbl_filters SET name=@name,description=@description,parentId=@parentId,isExpanded=@isExpanded,Modified=GETDATE() WHERE Id=@id;SELECT Id,Modified FROM tbl_filters WHERE Id=@id"
        sql.Parameters.Add("@id", System.Data.SqlDbType.Int).Value = ent.Id
        sql.Parameters.Add("@name", System.Data.SqlDbType.NVarChar).Value = ent.Name.Limit(259)
        sql.Parameters.Add("@description", System.Data.SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(3000)
        sql.Parameters.Add("@isExpanded", System.Data.SqlDbType.Bit).Value = ent.IsExpanded
        ' Same parent rule as the insert: a ParentId of zero or less is written as NULL. Setting
        ' ParentId to 0 therefore moves the node to the root level.
        Dim parentParameter = sql.Parameters.Add("@parentId", System.Data.SqlDbType.Int)
        If ent.ParentId > 0 Then
            parentParameter.Value = ent.ParentId
        Else
            parentParameter.Value = DBNull.Value
        End If


        result.MainEntity = ent
        result.MainCommand = sql

        Return result
    End Function
End Class

End Namespace
