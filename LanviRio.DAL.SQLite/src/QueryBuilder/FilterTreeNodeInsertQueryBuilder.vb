Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.FilterTree
Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class FilterTreeNodeInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' The main insert stores the node using defaults from the manifest. For a Filter node, a
    ''' deferred sub-command also creates its view rows from the default column set once the new id
    ''' is known.
    ''' </summary>
    Public Function GetInsertQuery(ByVal ent As FilterTreeNode) As MultipleSQLiteCommand
        Dim r As New MultipleSQLiteCommand

        ' Insert the node
        Dim insertCommand As New SQLiteCommand
        insertCommand.CommandText = "INSERT INTO tbl_filters (name,description,parentId,Type,SortOrder,isExpanded,RowHeight,Modified) VALUES (@name,@description,@parentId,@type,@sortOrder,@isExpanded,@rowheight,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));SELECT Id,Modified FROM tbl_filters WHERE Id=last_insert_rowid()"
        insertCommand.Parameters.Add("@name", Data.DbType.String).Value = ent.Name.Limit(259)
        insertCommand.Parameters.Add("@description", Data.DbType.String).Value = ent.Description.Limit(3000)
        insertCommand.Parameters.Add("@type", Data.DbType.Int32).Value = ent.Type
        insertCommand.Parameters.Add("@isExpanded", Data.DbType.Boolean).Value = ent.IsExpanded
        ' SortOrder and RowHeight come from the manifest's default entity table, not from the
        ' node, so every new node starts with the same values.
        insertCommand.Parameters.Add("@sortOrder", Data.DbType.Int32).Value = CInt(Me.Manifest.EntityDefinition.DefaultColumnsEntityTable.SortOrder)
        insertCommand.Parameters.Add("@rowheight", Data.DbType.Int32).Value = Me.Manifest.EntityDefinition.DefaultColumnsEntityTable.RowHeight
        Dim paramParentId As SQLiteParameter = insertCommand.Parameters.Add("@parentId", Data.DbType.Int32)
        ' A zero or negative ParentId is stored as NULL, which marks a root node.
        ' GetSelectByRootQuery finds such rows with ParentId IS NULL.
        If ent.ParentId > 0 Then
            paramParentId.Value = ent.ParentId
        Else
            paramParentId.Value = DBNull.Value
        End If

        r.MainEntity = ent
        r.MainCommand = insertCommand

        'insert the views when filter
        If ent.Type = Domain.Filter.Filter.FilterType.Filter Then

            Dim filterQueryBuilder As New LanviRio.DAL.SQLite.QueryBuilder.EntityFilterUpdateQueryBuilder(Me.Manifest)
            ' The default column collection is fetched once, here, when the command is built, and
            ' the lambda reuses that same instance whenever it runs.
            Dim colCollection As LanviRio.Domain.EntityListColumnCollectionDynamic = Me.Manifest.EntityDefinition.GetNewDefaultEntityColumnCollection
            r.SubCommandsRequiresId.Add(Function(newId) filterQueryBuilder.GetViewUpdateQueries(colCollection, newId))
        End If

        Return r
    End Function



End Class
End Namespace
