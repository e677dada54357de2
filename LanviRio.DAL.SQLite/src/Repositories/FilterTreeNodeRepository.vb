Imports System.Data.SQLite
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.FilterTree
Imports LanviRio.Domain.Manifest

Namespace Repositories
    ''' <summary>
    ''' Stores the filter tree as individual nodes. It reads all nodes, one node by id, the nodes
    ''' under a given parent node, or the root level. Every read creates a new select builder from
    ''' the Manifest, runs the command under Using and gets its entities through Fill. Writes follow
    ''' the same split as the export repositories: Delete by entity forwards to Delete by id, and
    ''' Save chooses insert or update from IsNew before marking the node clean.
    ''' </summary>
    Public Class FilterTreeNodeRepository
        Inherits BaseEntityRepository(Of FilterTreeNode)
        Implements IFilterTreeNodeRepository

#Region " Constructors "

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

#End Region

        ''' <summary>
        ''' Reuses one converter for all rows and returns an empty collection when the reader has
        ''' none.
        ''' </summary>
        Public Overrides Function Fill(dr As System.Data.SQLite.SQLiteDataReader) As IEntityCollection(Of FilterTreeNode)
            Dim col As New EntityCollection(Of FilterTreeNode)
            Dim conv As New FilterTreeNodeResultToEntityConverter
            While dr.Read()
                col.Add(conv.ConvertToEntityBase(dr))
            End While
            Return col
        End Function

        Public Function GetAll() As IEntityCollection(Of FilterTreeNode) Implements IFilterTreeNodeRepository.GetAll
            Dim qb As New FilterTreeNodeSelectQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetSelectQuery
                Return ExecuteDataReader(comm)
            End Using
        End Function

        Public Function GetBy(id As Integer) As FilterTreeNode Implements IFilterTreeNodeRepository.GetBy
            Dim qb As New FilterTreeNodeSelectQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(comm)
            End Using
        End Function

        ''' <summary>
        ''' Only the parent's Id is passed to the builder; no other property of the node is read. A
        ''' Nothing argument throws before any query runs.
        ''' </summary>
        Public Function GetByParent(ent As FilterTreeNode) As IEntityCollection(Of FilterTreeNode) Implements IFilterTreeNodeRepository.GetByParent
            Dim qb As New FilterTreeNodeSelectQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetSelectByParentQuery(ent.Id)
                Return ExecuteDataReader(comm)
            End Using
        End Function

        ''' <summary>
        ''' Takes no argument, so which nodes count as the root level is decided entirely inside the
        ''' builder's root query.
        ''' </summary>
        Public Function GetByRoot() As IEntityCollection(Of FilterTreeNode) Implements IFilterTreeNodeRepository.GetByRoot
            Dim qb As New FilterTreeNodeSelectQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetSelectByRootQuery
                Return ExecuteDataReader(comm)
            End Using
        End Function

        Public Sub Delete(ByVal ent As FilterTreeNode) Implements IFilterTreeNodeRepository.Delete
            Delete(ent.Id)
        End Sub

        ''' <summary>
        ''' Removes the row for this id through one command. Whether child nodes are affected
        ''' depends on that query, not on this method.
        ''' </summary>
        Public Sub Delete(ByVal id As Int32) Implements IFilterTreeNodeRepository.Delete
            Dim qb As New FilterTreeNodeDeleteQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetDeleteQuery(id)
                ExecuteNonQuery(comm)
            End Using
        End Sub

        Public Sub Save(ByVal ent As FilterTreeNode) Implements IFilterTreeNodeRepository.Save
            ' IsNew alone selects the insert builder. All other nodes are updated in place.
            If ent.IsNew Then
                Dim qb As New FilterTreeNodeInsertQueryBuilder(Manifest)
                Using comm As MultipleSQLiteCommand = qb.GetInsertQuery(ent)
                    ExecuteMultipleEntityQuery(comm)
                End Using
            Else
                Dim qb As New FilterTreeNodeUpdateQueryBuilder(Manifest)
                Using comm As MultipleSQLiteCommand = qb.GetUpdateQuery(ent)
                    ExecuteMultipleEntityQuery(comm)
                End Using
            End If
            ' Reached only when the insert or update command returns without throwing.
            ent.MarkClean()
        End Sub
    End Class
End Namespace
