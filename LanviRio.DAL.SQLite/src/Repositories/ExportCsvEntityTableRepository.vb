Imports System.Data.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter

Namespace Repositories
''' <summary>
''' Stores the CSV export settings as ExportCsvEntityTable records. Select, insert, update and
''' delete query builders, all bound to the manifest, produce the commands, and the base
''' repository's helpers run them. Fill converts rows with a converter that also receives the
''' manifest. Save chooses insert or update from IsNew and marks the record clean afterwards.
''' </summary>
Public Class ExportCsvEntityTableRepository
    Inherits BaseEntityRepository(Of ExportCsvEntityTable)
    Implements IExportCsvEntityTableRepository

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Overrides Function Fill(dr As SQLiteDataReader) As IEntityCollection(Of ExportCsvEntityTable)
        Dim ret As New EntityCollection(Of ExportCsvEntityTable)
        Dim convertor As New ExportCsvEntityTableResultToEntityConverter(Manifest)
        While dr.Read()
            Dim ent = convertor.ConvertToEntityBase(dr)
            ret.Add(ent)
        End While
        Return ret
    End Function

    ''' <summary>
    ''' Returns every stored settings record; the command is disposed once the result has been
    ''' returned.
    ''' </summary>
    Public Function GetAll() As IEntityCollection(Of ExportCsvEntityTable) Implements IExportCsvEntityTableRepository.GetAll
        Dim qb As New ExportCsvEntityTableSelectQueryBuilder(Manifest)
        Using sqlCmd As SQLiteCommand = qb.GetSelectQuery()
            Return ExecuteDataReader(sqlCmd)
        End Using
    End Function

    ''' <summary>
    ''' Looks up one settings record by id through ExecuteDataReaderSingle.
    ''' </summary>
    Public Function GetBy(id As Integer) As ExportCsvEntityTable Implements IEntitySingleIdRepository(Of ExportCsvEntityTable).GetBy
        Dim qb As New ExportCsvEntityTableSelectQueryBuilder(Manifest)
        Using sqlCmd As SQLiteCommand = qb.GetSelectByIdQuery(id)
            Return ExecuteDataReaderSingle(sqlCmd)
        End Using
    End Function

    ''' <summary>
    ''' Deletes by the record's Id alone; no other value on the passed object is consulted.
    ''' </summary>
    Public Sub Delete(ent As ExportCsvEntityTable) Implements IEntitySingleIdRepository(Of ExportCsvEntityTable).Delete
        Delete(ent.Id)
    End Sub

    Public Sub Delete(id As Integer) Implements IEntitySingleIdRepository(Of ExportCsvEntityTable).Delete
        Dim qb As New ExportCsvEntityTableDeleteQueryBuilder(Manifest)
        Using sqlCmd As SQLiteCommand = qb.GetDeleteQuery(id)
            ExecuteNonQuery(sqlCmd)
        End Using
    End Sub

    ''' <summary>
    ''' Any record that is not new is updated. MarkClean follows the execution, so a failing query
    ''' leaves the record dirty. The builders return a multiple command that
    ''' ExecuteMultipleEntityQuery runs and the Using disposes.
    ''' </summary>
    Public Sub Save(ent As ExportCsvEntityTable) Implements IEntitySingleIdRepository(Of ExportCsvEntityTable).Save
        If ent.IsNew Then
            Dim qb As New ExportCsvEntityTableInsertQueryBuilder(Manifest)
            Using multipleCmd = qb.GetInsertQuery(ent)
                ExecuteMultipleEntityQuery(multipleCmd)
            End Using
        Else
            Dim qb As New ExportCsvEntityTableUpdateQueryBuilder(Manifest)
            Using multipleCmd = qb.GetUpdateQuery(ent)
                ExecuteMultipleEntityQuery(multipleCmd)
            End Using
        End If
        ent.MarkClean()
    End Sub

End Class
End Namespace
