Imports LanviRio.Domain.Dirty
Imports Microsoft.Data.SqlClient
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityReport
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter

Namespace Repositories
Public Class PrintEntityReportRepository
    Inherits BaseEntityRepository(Of PrintEntityReport)
    Implements IPrintEntityReportRepository

#Region "Constructor"

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Converts each row read from the reader into a report through a converter that is given the
    ''' manifest, collecting them in read order; with no rows the result is an empty collection.
    ''' </summary>
    Public Overrides Function Fill(dr As SqlDataReader) As Domain.IEntityCollection(Of PrintEntityReport)
        Dim entityCollection = New Domain.EntityCollection(Of PrintEntityReport)
        Dim c As New PrintEntityReportResultToEntityConverter(Manifest)
        Do While (dr.Read())
            entityCollection.Add(c.ConvertToEntityBase(dr))
        Loop
        Return entityCollection
    End Function

    ''' <summary>
    ''' Executes the select without a filter; the Using block disposes the command after the reader
    ''' result is captured in res.
    ''' </summary>
    Public Function GetAll() As Domain.IEntityCollection(Of PrintEntityReport) Implements IPrintEntityReportRepository.GetAll
        Dim b As New PrintEntityReportSelectQueryBuilder(Manifest)
        Dim res As Domain.IEntityCollection(Of PrintEntityReport)
        Using cmd As SqlCommand = b.GetSelectQuery()
            res = ExecuteDataReader(cmd)
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Builds a select filtered by id and hands it to ExecuteDataReaderSingle, which yields one
    ''' report.
    ''' </summary>
    Public Function GetBy(id As Integer) As PrintEntityReport Implements IPrintEntityReportRepository.GetBy
        Dim b As New PrintEntityReportSelectQueryBuilder(Manifest)
        Dim res As PrintEntityReport
        Using cmd As SqlCommand = b.GetSelectByIdQuery(id)
            res = ExecuteDataReaderSingle(cmd)
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Uses only the entity's Id, so deleting by entity and by id issue the same delete query.
    ''' </summary>
    Public Sub Delete(ent As PrintEntityReport) Implements IPrintEntityReportRepository.Delete
        Delete(ent.Id)
    End Sub

    Public Sub Delete(id As Integer) Implements IPrintEntityReportRepository.Delete
        Dim b As New PrintEntityReportDeleteQueryBuilder(Manifest)
        Using cmd As SqlCommand = b.GetDeleteQuery(id)
            ExecuteNonQuery(cmd)
        End Using
    End Sub

    ''' <summary>
    ''' A new report is inserted and an existing one is updated; both paths run as a
    ''' MultipleSQLCommand through ExecuteMultipleEntityQuery.
    ''' </summary>
    Public Sub Save(ent As PrintEntityReport) Implements IPrintEntityReportRepository.Save
        If ent.IsNew Then
            Dim b As New PrintEntityReportInsertQueryBuilder(Manifest)
            Using cmd As MultipleSQLCommand = b.GetInsertQuery(ent)
                ExecuteMultipleEntityQuery(cmd)
            End Using
        Else
            Dim b As New PrintEntityReportUpdateQueryBuilder(Manifest)
            Using cmd As MultipleSQLCommand = b.GetUpdateQuery(ent)
                ExecuteMultipleEntityQuery(cmd)
            End Using
        End If
        ' Skipped if the insert or update throws, so the report keeps its dirty state and stays
        ' eligible for another save.
        ent.MarkClean()
    End Sub

#End Region

End Class
End Namespace
