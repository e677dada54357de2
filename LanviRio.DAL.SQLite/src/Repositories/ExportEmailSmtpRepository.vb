Imports System.Data.SQLite
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.ExportEmailSmtp
Imports LanviRio.Domain.Manifest

Namespace Repositories
    ''' <summary>
    ''' Loads, saves and deletes e-mail export settings in SQLite by pairing per-entity query
    ''' builders with the execute helpers inherited from BaseEntityRepository. Each public call
    ''' creates a fresh builder from the shared Manifest, takes a command from it and runs that
    ''' command inside Using, so the command is disposed even if the call throws. Fill turns reader
    ''' rows into entities. Save picks insert or update from the entity's IsNew flag and marks the
    ''' entity clean only after the command has run.
    ''' </summary>
    Public Class ExportEmailSmtpRepository
        Inherits BaseEntityRepository(Of ExportEmailSmtp)
        Implements IExportEmailSmtpRepository

#Region " Constructors "

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

#End Region

        ''' <summary>
        ''' Reads until the reader is exhausted and reuses one converter for every row. With no rows
        ''' it returns an empty collection, not Nothing.
        ''' </summary>
        Public Overrides Function Fill(dr As System.Data.SQLite.SQLiteDataReader) As IEntityCollection(Of ExportEmailSmtp)
            Dim col As New EntityCollection(Of ExportEmailSmtp)
            Dim conv As New ExportEmailSmtpResultToEntityConverter(Manifest)
            While dr.Read()
                col.Add(conv.ConvertToEntityBase(dr))
            End While
            Return col
        End Function

        Public Function GetAll() As IEntityCollection(Of ExportEmailSmtp) Implements IExportEmailSmtpRepository.GetAll
            Dim qb As New ExportEmailSmtpSelectQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetSelectQuery
                Return ExecuteDataReader(comm)
            End Using
        End Function

        Public Function GetBy(ByVal id As Int32) As ExportEmailSmtp Implements IExportEmailSmtpRepository.GetBy
            Dim qb As New ExportEmailSmtpSelectQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(comm)
            End Using
        End Function

        ''' <summary>
        ''' Only ent.Id is read, so passing Nothing throws a NullReferenceException before any
        ''' builder is created.
        ''' </summary>
        Public Sub Delete(ByVal ent As ExportEmailSmtp) Implements IExportEmailSmtpRepository.Delete
            Delete(ent.Id)
        End Sub

        Public Sub Delete(ByVal id As Int32) Implements IExportEmailSmtpRepository.Delete
            Dim qb As New ExportEmailSmtpDeleteQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetDeleteQuery(id)
                ExecuteNonQuery(comm)
            End Using
        End Sub

        ''' <summary>
        ''' Both branches go through MultipleSQLiteCommand because the insert and update builders
        ''' return that type rather than a single SQLiteCommand.
        ''' </summary>
        Public Sub Save(ByVal ent As ExportEmailSmtp) Implements IExportEmailSmtpRepository.Save
            If ent.IsNew Then
                Dim qb As New ExportEmailSmtpInsertQueryBuilder(Manifest)
                Using comm As MultipleSQLiteCommand = qb.GetInsertQuery(ent)
                    ExecuteMultipleEntityQuery(comm)
                End Using
            Else
                Dim qb As New ExportEmailSmtpUpdateQueryBuilder(Manifest)
                Using comm As MultipleSQLiteCommand = qb.GetUpdateQuery(ent)
                    ExecuteMultipleEntityQuery(comm)
                End Using
            End If
            ' If ExecuteMultipleEntityQuery throws, this line is skipped and the entity is not
            ' marked clean.
            ent.MarkClean()
        End Sub
    End Class

End Namespace
