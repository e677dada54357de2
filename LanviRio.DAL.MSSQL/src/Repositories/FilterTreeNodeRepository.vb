Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.FilterTree
Imports LanviRio.Domain

Namespace Repositories
    ''' <summary>
    ''' Repository for FilterTreeNode records. Nodes can be read all at once, by id, by parent or at
    ''' root level, and each read uses a new select builder created from Manifest.
    ''' </summary>
    Public Class FilterTreeNodeRepository
        Inherits BaseEntityRepository(Of FilterTreeNode)
        Implements IFilterTreeNodeRepository

        Public Sub New(manifest As Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Maps the rows one by one with a converter created without the Manifest; an empty result
        ''' gives an empty collection.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of FilterTreeNode)
            Dim items As New EntityCollection(Of FilterTreeNode)
            Dim c As New ResultToEntityConverter.FilterTreeNodeResultToEntityConverter
            Do While dr.Read()
                Dim item = c.ConvertToEntityBase(dr)
                items.Add(item)
            Loop
            Return items
        End Function

        ''' <summary>
        ''' Returns every node that the unfiltered select command gives, as one collection.
        ''' </summary>
        Public Function GetAll() As IEntityCollection(Of FilterTreeNode) Implements IFilterTreeNodeRepository.GetAll
            Dim cSB As New QueryBuilder.FilterTreeNodeSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetSelectQuery
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Returns the single node that ExecuteDataReaderSingle produces for this id.
        ''' </summary>
        Public Function GetBy(id As Integer) As FilterTreeNode Implements IFilterTreeNodeRepository.GetBy
            Dim cSB As New QueryBuilder.FilterTreeNodeSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Only the Id of the given parent node reaches the query, so the parent's other properties
        ''' are ignored; a Nothing parent throws NullReferenceException before the command is built.
        ''' </summary>
        Public Function GetByParent(ent As FilterTreeNode) As IEntityCollection(Of FilterTreeNode) Implements IFilterTreeNodeRepository.GetByParent
            Dim sB As New QueryBuilder.FilterTreeNodeSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = sB.GetSelectByParentQuery(ent.Id)
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Takes no argument; which nodes count as root level is decided entirely by the builder's
        ''' root query.
        ''' </summary>
        Public Function GetByRoot() As IEntityCollection(Of FilterTreeNode) Implements IFilterTreeNodeRepository.GetByRoot
            Dim sB As New QueryBuilder.FilterTreeNodeSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = sB.GetSelectByRootQuery
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Forwards ent.Id to the id overload, so both Delete overloads run the same command.
        ''' </summary>
        Public Overloads Sub Delete(ent As FilterTreeNode) Implements IFilterTreeNodeRepository.Delete
            Delete(ent.Id)
        End Sub

        ''' <summary>
        ''' Runs one delete command for this id; the method itself does nothing to any other node.
        ''' </summary>
        Public Overloads Sub Delete(id As Integer) Implements IFilterTreeNodeRepository.Delete
            Dim cSB As New QueryBuilder.FilterTreeNodeDeleteQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetDeleteQuery(id)
                ExecuteNonQuery(cmd)
            End Using
        End Sub

        ''' <summary>
        ''' A new node is written through the insert builder and an existing one through the update
        ''' builder, each as a MultipleSQLCommand.
        ''' </summary>
        Public Sub Save(ent As FilterTreeNode) Implements IFilterTreeNodeRepository.Save
            If ent.IsNew Then
                Dim uSB As New QueryBuilder.FilterTreeNodeInsertQueryBuilder(Manifest)
                Using sqlCommand As MultipleSQLCommand = uSB.GetInsertQuery(ent)
                    ExecuteMultipleEntityQuery(sqlCommand)
                End Using
            Else
                Dim uSB As New QueryBuilder.FilterTreeNodeUpdateQueryBuilder(Manifest)
                Using sqlCommand As MultipleSQLCommand = uSB.GetUpdateQuery(ent)
                    ExecuteMultipleEntityQuery(sqlCommand)
                End Using
            End If

            ' Runs only if the write did not throw, so a failed save leaves the node new or dirty.
            ent.MarkClean
        End Sub
    End Class
End Namespace
