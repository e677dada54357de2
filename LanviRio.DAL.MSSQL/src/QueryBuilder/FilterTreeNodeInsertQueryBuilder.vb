Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

''' <summary>
''' Builds the commands that create a filter tree node and, for filters, its initial view columns.
''' </summary>
Public Class FilterTreeNodeInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' The main command inserts the node row and returns the new Id and Modified. Its SortOrder and
    ''' RowHeight come from the manifest's default entity table, not from ent, so every new node
    ''' starts with those defaults.
    ''' </summary>
    Public Function GetInsertQuery(ByVal ent As LanviRio.Domain.FilterTree.FilterTreeNode) As MultipleSQLCommand
        Dim result As New MultipleSQLCommand

        Dim sql As New SqlCommand
        sql.CommandText = "INSERT INTO tbl_filters (name,description,parentId,Type,SortOrder,isExpanded,RowHeight,Modified) " &
                          "VALUES (@name,@description,@parentId,@type,@sortOrder,@isExpanded,@rowheight,GETDATE());" &
                          "SELECT Id,Modified FROM tbl_filters WHERE Id=SCOPE_IDENTITY()"
        sql.Parameters.Add("@name", System.Data.SqlDbType.NVarChar).Value = ent.Name.Limit(259)
        sql.Parameters.Add("@description", System.Data.SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(3000)
        sql.Parameters.Add("@type", System.Data.SqlDbType.Int).Value = ent.Type
        sql.Parameters.Add("@isExpanded", System.Data.SqlDbType.Bit).Value = ent.IsExpanded
        sql.Parameters.Add("@sortOrder", System.Data.SqlDbType.Int).Value = CInt(Manifest.EntityDefinition.DefaultColumnsEntityTable.SortOrder)
        sql.Parameters.Add("@rowheight", System.Data.SqlDbType.Int).Value = Manifest.EntityDefinition.DefaultColumnsEntityTable.RowHeight

        ' A ParentId of zero or less is stored as NULL, which makes the node a root. For example,
        ' ParentId 0 is saved as NULL and is then found by GetSelectByRootQuery, not by
        ' GetSelectByParentQuery(0).
        Dim parentParameter = sql.Parameters.Add("@parentId", System.Data.SqlDbType.Int)
        If ent.ParentId > 0 Then
            parentParameter.Value = ent.ParentId
        Else
            parentParameter.Value = DBNull.Value
        End If

        result.MainEntity = ent
        result.MainCommand = sql

        ' Only filter nodes get columns. The view commands cannot be built yet because they need
        ' the new row's Id, so a function is queued that receives newId once the insert has
        ' returned it.
        If ent.Type = LanviRio.Domain.Filter.Filter.FilterType.Filter Then
            Dim entityFilterUpdateQueryBuilder As New EntityFilterUpdateQueryBuilder(Manifest)
            ' The default column collection is created now, when the command is built, and is
            ' captured by the lambda, not created again when the lambda runs.
            Dim defaultColumns = Manifest.EntityDefinition.GetNewDefaultEntityColumnCollection()
            result.SubCommandsRequiresId.Add(Function(newId) entityFilterUpdateQueryBuilder.GetViewUpdateQueries(defaultColumns, newId))
        End If


        Return result
    End Function

End Class

End Namespace
