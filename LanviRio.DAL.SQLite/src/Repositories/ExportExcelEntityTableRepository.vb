Imports System.Data.SQLite
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.ExportExcel
Imports LanviRio.Domain.Manifest

Namespace Repositories
    ''' <summary>
    ''' Persists spreadsheet export entity-table settings through builders for select, insert,
    ''' update and delete, all created from the Manifest held by the base repository. Reads pass
    ''' their command to the inherited reader helpers, and Fill converts the rows. Writes pass
    ''' theirs to the non-query or multiple-command helpers. Every command lives only for one call
    ''' inside Using. Save is the only place that decides between inserting and updating, based on
    ''' IsNew, and the entity is cleaned only after the database call returns.
    ''' </summary>
    Public Class ExportExcelEntityTableRepository
        Inherits BaseEntityRepository(Of ExportExcelEntityTable)
        Implements IExportExcelEntityTableRepository

#Region " Constructors "

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

#End Region

        ''' <summary>
        ''' Creates a converter bound to the Manifest and appends one entity per row in reader
        ''' order. A reader with no rows gives an empty collection.
        ''' </summary>
        Public Overrides Function Fill(dr As System.Data.SQLite.SQLiteDataReader) As IEntityCollection(Of ExportExcelEntityTable)
            Dim col As New EntityCollection(Of ExportExcelEntityTable)
            Dim conv As New ExportExcelEntityTableResultToEntityConverter(Manifest)
            While dr.Read()
                col.Add(conv.ConvertToEntityBase(dr))
            End While
            Return col
        End Function

        Public Function GetAll() As IEntityCollection(Of ExportExcelEntityTable) Implements IExportExcelEntityTableRepository.GetAll
            Dim qb As New ExportExcelEntityTableSelectQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetSelectQuery
                Return ExecuteDataReader(comm)
            End Using
        End Function

        ''' <summary>
        ''' The result is computed before the Using block disposes the command, so returning from
        ''' inside the block is fine.
        ''' </summary>
        Public Function GetBy(ByVal id As Int32) As ExportExcelEntityTable Implements IExportExcelEntityTableRepository.GetBy
            Dim qb As New ExportExcelEntityTableSelectQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(comm)
            End Using
        End Function

        ''' <summary>
        ''' Delegates to the id overload, so both overloads issue the same delete command. A Nothing
        ''' argument fails on ent.Id.
        ''' </summary>
        Public Sub Delete(ByVal ent As ExportExcelEntityTable) Implements IExportExcelEntityTableRepository.Delete
            Delete(ent.Id)
        End Sub

        Public Sub Delete(ByVal id As Int32) Implements IExportExcelEntityTableRepository.Delete
            Dim qb As New ExportExcelEntityTableDeleteQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetDeleteQuery(id)
                ExecuteNonQuery(comm)
            End Using
        End Sub

        Public Sub Save(ByVal ent As ExportExcelEntityTable) Implements IExportExcelEntityTableRepository.Save
            ' New entities go to the insert builder and all others to the update builder. An
            ' entity that is wrongly flagged would be written with the wrong statement.
            If ent.IsNew Then
                Dim qb As New ExportExcelEntityTableInsertQueryBuilder(Manifest)
                Using comm As MultipleSQLiteCommand = qb.GetInsertQuery(ent)
                    ExecuteMultipleEntityQuery(comm)
                End Using
            Else
                Dim qb As New ExportExcelEntityTableUpdateQueryBuilder(Manifest)
                Using comm As MultipleSQLiteCommand = qb.GetUpdateQuery(ent)
                    ExecuteMultipleEntityQuery(comm)
                End Using
            End If
            ' Runs only after the insert or update call returns without throwing.
            ent.MarkClean()
        End Sub
    End Class

End Namespace
