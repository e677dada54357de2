Imports System.Data.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.ExportEmailApp
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter

Namespace Repositories
''' <summary>
''' Stores the e-mail export settings as ExportEmailApp records. Each operation gets its command
''' from a select, insert, update or delete query builder bound to the manifest and runs it through
''' the base repository's helpers. Rows are read back with a converter built from the manifest, and
''' saving picks insert or update from IsNew.
''' </summary>
Public Class ExportEmailAppRepository
    Inherits BaseEntityRepository(Of ExportEmailApp)
    Implements IExportEmailAppRepository

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Overrides Function Fill(dr As SQLiteDataReader) As IEntityCollection(Of ExportEmailApp)
        Dim ret As New EntityCollection(Of ExportEmailApp)
        Dim convertor As New ExportEmailAppResultToEntityConverter(Manifest)
        While dr.Read()
            Dim ent = convertor.ConvertToEntityBase(dr)
            ret.Add(ent)
        End While
        Return ret
    End Function

    ''' <summary>
    ''' Returns all e-mail export records, and the Using disposes the command after the result has
    ''' been produced.
    ''' </summary>
    Public Function GetAll() As IEntityCollection(Of ExportEmailApp) Implements IExportEmailAppRepository.GetAll
        Dim qb As New ExportEmailAppSelectQueryBuilder(Manifest)
        Using sqlCmd As SQLiteCommand = qb.GetSelectQuery()
            Return ExecuteDataReader(sqlCmd)
        End Using
    End Function

    ''' <summary>
    ''' Reads at most the single record matched by the id query.
    ''' </summary>
    Public Function GetBy(id As Integer) As ExportEmailApp Implements IEntitySingleIdRepository(Of ExportEmailApp).GetBy
        Dim qb As New ExportEmailAppSelectQueryBuilder(Manifest)
        Using sqlCmd As SQLiteCommand = qb.GetSelectByIdQuery(id)
            Return ExecuteDataReaderSingle(sqlCmd)
        End Using
    End Function

    ''' <summary>
    ''' Only the Id of the passed record is used to build the delete.
    ''' </summary>
    Public Sub Delete(ent As ExportEmailApp) Implements IEntitySingleIdRepository(Of ExportEmailApp).Delete
        Delete(ent.Id)
    End Sub

    Public Sub Delete(id As Integer) Implements IEntitySingleIdRepository(Of ExportEmailApp).Delete
        Dim qb As New ExportEmailAppDeleteQueryBuilder(Manifest)
        Using sqlCmd As SQLiteCommand = qb.GetDeleteQuery(id)
            ExecuteNonQuery(sqlCmd)
        End Using
    End Sub

    ''' <summary>
    ''' IsNew alone decides the path, so a record that is not new is always updated. MarkClean comes
    ''' after the query, so the record stays dirty when execution throws.
    ''' </summary>
    Public Sub Save(ent As ExportEmailApp) Implements IEntitySingleIdRepository(Of ExportEmailApp).Save
        If ent.IsNew Then
            Dim qb As New ExportEmailAppInsertQueryBuilder(Manifest)
            Using multipleCmd = qb.GetInsertQuery(ent)
                ExecuteMultipleEntityQuery(multipleCmd)
            End Using
        Else
            Dim qb As New ExportEmailAppUpdateQueryBuilder(Manifest)
            Using multipleCmd = qb.GetUpdateQuery(ent)
                ExecuteMultipleEntityQuery(multipleCmd)
            End Using
        End If
        ent.MarkClean()
    End Sub

End Class
End Namespace
