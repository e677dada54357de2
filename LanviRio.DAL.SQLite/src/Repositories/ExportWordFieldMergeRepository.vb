Imports System.Data.SQLite
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.ExportWordFieldMerge
Imports LanviRio.Domain.Manifest

Namespace Repositories
    ''' <summary>
    ''' Handles word field-merge export settings with the same per-call pattern as the other export
    ''' repositories. Every operation builds a fresh builder from the Manifest and runs the
    ''' resulting command inside Using. Fill turns the read rows into ExportWordFieldMerge entities.
    ''' Delete by entity forwards to Delete by id. Save relies on IsNew to choose between the insert
    ''' and update builders, then marks the entity clean, so callers should not clear that flag
    ''' themselves before saving.
    ''' </summary>
    Public Class ExportWordFieldMergeRepository
        Inherits BaseEntityRepository(Of ExportWordFieldMerge)
        Implements IExportWordFieldMergeRepository

#Region " Constructors "

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

#End Region

        ''' <summary>
        ''' The converter needs the Manifest and is created once per call, not once per row. Rows
        ''' are added in the order the reader returns them.
        ''' </summary>
        Public Overrides Function Fill(dr As System.Data.SQLite.SQLiteDataReader) As IEntityCollection(Of ExportWordFieldMerge)
            Dim col As New EntityCollection(Of ExportWordFieldMerge)
            Dim conv As New ExportWordFieldMergeResultToEntityConverter(Manifest)
            While dr.Read()
                col.Add(conv.ConvertToEntityBase(dr))
            End While
            Return col
        End Function

        Public Function GetAll() As IEntityCollection(Of ExportWordFieldMerge) Implements IExportWordFieldMergeRepository.GetAll
            Dim qb As New ExportWordFieldMergeSelectQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetSelectQuery
                Return ExecuteDataReader(comm)
            End Using
        End Function

        ''' <summary>
        ''' Uses the same select builder as GetAll, but asks it for the by-id command.
        ''' </summary>
        Public Function GetBy(ByVal id As Int32) As ExportWordFieldMerge Implements IExportWordFieldMergeRepository.GetBy
            Dim qb As New ExportWordFieldMergeSelectQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(comm)
            End Using
        End Function

        Public Sub Delete(ByVal ent As ExportWordFieldMerge) Implements IExportWordFieldMergeRepository.Delete
            Delete(ent.Id)
        End Sub

        ''' <summary>
        ''' Runs a single non-query command built for this id. The command is disposed on exit
        ''' whether or not the delete succeeds.
        ''' </summary>
        Public Sub Delete(ByVal id As Int32) Implements IExportWordFieldMergeRepository.Delete
            Dim qb As New ExportWordFieldMergeDeleteQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetDeleteQuery(id)
                ExecuteNonQuery(comm)
            End Using
        End Sub

        ''' <summary>
        ''' Both write paths use MultipleSQLiteCommand, which ExecuteMultipleEntityQuery receives as
        ''' one unit.
        ''' </summary>
        Public Sub Save(ByVal ent As ExportWordFieldMerge) Implements IExportWordFieldMergeRepository.Save
            If ent.IsNew Then
                Dim qb As New ExportWordFieldMergeInsertQueryBuilder(Manifest)
                Using comm As MultipleSQLiteCommand = qb.GetInsertQuery(ent)
                    ExecuteMultipleEntityQuery(comm)
                End Using
            Else
                Dim qb As New ExportWordFieldMergeUpdateQueryBuilder(Manifest)
                Using comm As MultipleSQLiteCommand = qb.GetUpdateQuery(ent)
                    ExecuteMultipleEntityQuery(comm)
                End Using
            End If
            ' Is skipped when the query throws, so a failed save does not mark the entity clean.
            ent.MarkClean()
        End Sub
    End Class

End Namespace
