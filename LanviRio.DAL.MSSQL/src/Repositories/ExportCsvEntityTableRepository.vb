Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace Repositories
    ''' <summary>
    ''' Reads, deletes and saves CSV export table settings as ExportCsvEntityTable records, relying
    ''' on BaseEntityRepository for running commands. Each operation builds its SqlCommand with a
    ''' dedicated select, insert, update or delete query builder that receives the manifest,
    ''' disposes the command through Using, and hands it to a base execute helper. Read helpers pass
    ''' their reader to Fill, which turns each row into an entity through
    ''' ExportCsvEntityTableResultToEntityConverter. Save chooses insert or update from IsNew and
    ''' marks the entity clean afterwards.
    ''' </summary>
    Public Class ExportCsvEntityTableRepository
        Inherits BaseEntityRepository(Of ExportCsvEntityTable)
        Implements IExportCsvEntityTableRepository

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

#Region "IRepository"
        ''' <summary>
        ''' Reads until the reader is exhausted and reuses one converter for every row, so a query
        ''' with no rows yields an empty collection rather than Nothing.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of ExportCsvEntityTable)
            Dim resultCollection = New EntityCollection(Of ExportCsvEntityTable)
            Dim converter = New ExportCsvEntityTableResultToEntityConverter(Manifest)
            While dr.Read
                resultCollection.Add(converter.ConvertToEntityBase(dr))
            End While
            Return resultCollection
        End Function

        Public Function GetAll() As IEntityCollection(Of ExportCsvEntityTable) Implements IExportCsvEntityTableRepository.GetAll
            Dim qb As New ExportCsvEntityTableSelectQueryBuilder(Manifest)
            Using cmd = qb.GetSelectQuery
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        ''' <summary>
        ''' ExecuteDataReaderSingle reduces the reader result to one ExportCsvEntityTable instead of
        ''' a collection.
        ''' </summary>
        Public Function GetBy(id As Integer) As ExportCsvEntityTable Implements IExportCsvEntityTableRepository.GetBy
            Dim qb As New ExportCsvEntityTableSelectQueryBuilder(Manifest)
            Using cmd = qb.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Only the entity's Id is used; the call forwards to the id overload.
        ''' </summary>
        Public Sub Delete(ent As ExportCsvEntityTable) Implements IExportCsvEntityTableRepository.Delete
            Delete(ent.Id)
        End Sub

        Public Sub Delete(id As Integer) Implements IExportCsvEntityTableRepository.Delete
            Dim qb As New ExportCsvEntityTableDeleteQueryBuilder(Manifest)
            Using cmd = qb.GetDeleteQuery(id)
                ExecuteNonQuery(cmd)
            End Using
        End Sub

        ''' <summary>
        ''' Both branches run through ExecuteMultipleEntityQuery. MarkClean is reached only after
        ''' the query returns, so if it throws the entity stays new or dirty and a later Save
        ''' repeats the same insert or update.
        ''' </summary>
        Public Sub Save(ent As ExportCsvEntityTable) Implements IExportCsvEntityTableRepository.Save
            If ent.IsNew Then
                Dim qb As New ExportCsvEntityTableInsertQueryBuilder(Manifest)
                Using cmd = qb.GetInsertQuery(ent)
                    ExecuteMultipleEntityQuery(cmd)
                End Using
            Else 'Update
                Dim qb As New ExportCsvEntityTableUpdateQueryBuilder(Manifest)
                Using cmd = qb.GetUpdateQuery(ent)
                    ExecuteMultipleEntityQuery(cmd)
                End Using
            End If
            ent.MarkClean()
        End Sub

#End Region

    End Class

End Namespace
