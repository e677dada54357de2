Imports LanviRio.Domain.Dirty
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports Microsoft.Data.SqlClient
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.Domain.Manifest

Namespace Repositories
Public Class PrintEntitySummaryRepository
    Inherits BaseEntityRepository(Of Domain.PrintEntitySummary.PrintEntitySummary)
    Implements Domain.PrintEntitySummary.IPrintEntitySummaryRepository

#Region "Constructor"

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Builds one summary per row with a converter created from the manifest, adding them in the
    ''' order the reader returns them; no rows yields an empty collection.
    ''' </summary>
    Public Overrides Function Fill(dr As SqlDataReader) As Domain.IEntityCollection(Of Domain.PrintEntitySummary.PrintEntitySummary)
        Dim entityCollection = New Domain.EntityCollection(Of Domain.PrintEntitySummary.PrintEntitySummary)
        Dim c As New PrintEntitySummaryResultToEntityConverter(Manifest)
        Do While (dr.Read())
            entityCollection.Add(c.ConvertToEntityBase(dr))
        Loop
        Return entityCollection
    End Function

    ''' <summary>
    ''' Fetches every summary with the builder's plain select query; the command is disposed by the
    ''' Using block before the collection is returned.
    ''' </summary>
    Public Function GetAll() As Domain.IEntityCollection(Of Domain.PrintEntitySummary.PrintEntitySummary) Implements Domain.PrintEntitySummary.IPrintEntitySummaryRepository.GetAll
        Dim b As New PrintEntitySummarySelectQueryBuilder(Manifest)
        Dim res As Domain.IEntityCollection(Of Domain.PrintEntitySummary.PrintEntitySummary)
        Using cmd As SqlCommand = b.GetSelectQuery()
            res = ExecuteDataReader(cmd)
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Selects the summary with the given id, and ExecuteDataReaderSingle turns the result into a
    ''' single entity.
    ''' </summary>
    Public Function GetBy(id As Integer) As Domain.PrintEntitySummary.PrintEntitySummary Implements Domain.PrintEntitySummary.IPrintEntitySummaryRepository.GetBy
        Dim b As New PrintEntitySummarySelectQueryBuilder(Manifest)
        Dim res As Domain.PrintEntitySummary.PrintEntitySummary
        Using cmd As SqlCommand = b.GetSelectByIdQuery(id)
            res = ExecuteDataReaderSingle(cmd)
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Delegates to Delete(id), so only the entity's Id matters and the delete query is the same as
    ''' when deleting by id directly.
    ''' </summary>
    Public Sub Delete(ent As Domain.PrintEntitySummary.PrintEntitySummary) Implements Domain.PrintEntitySummary.IPrintEntitySummaryRepository.Delete
        Delete(ent.Id)
    End Sub

    ''' <summary>
    ''' Issues the builder's delete-by-id command as a non-query; no result is read back.
    ''' </summary>
    Public Sub Delete(id As Integer) Implements Domain.PrintEntitySummary.IPrintEntitySummaryRepository.Delete
        Dim b As New PrintEntitySummaryDeleteQueryBuilder(Manifest)
        Using cmd As SqlCommand = b.GetDeleteQuery(id)
            ExecuteNonQuery(cmd)
        End Using
    End Sub

    ''' <summary>
    ''' IsNew decides whether the insert or the update builder produces the MultipleSQLCommand, and
    ''' ExecuteMultipleEntityQuery runs it in either case.
    ''' </summary>
    Public Sub Save(ent As Domain.PrintEntitySummary.PrintEntitySummary) Implements Domain.PrintEntitySummary.IPrintEntitySummaryRepository.Save
        If ent.IsNew Then
            Dim b As New PrintEntitySummaryInsertQueryBuilder(Manifest)
            Using cmd As MultipleSQLCommand = b.GetInsertQuery(ent)
                ExecuteMultipleEntityQuery(cmd)
            End Using
        Else
            Dim b As New PrintEntitySummaryUpdateQueryBuilder(Manifest)
            Using cmd As MultipleSQLCommand = b.GetUpdateQuery(ent)
                ExecuteMultipleEntityQuery(cmd)
            End Using
        End If
        ' Runs only after the command completed without an exception, so a failed save leaves the
        ' summary marked dirty and a later save takes the same branch again.
        ent.MarkClean()
    End Sub

#End Region

End Class
End Namespace
