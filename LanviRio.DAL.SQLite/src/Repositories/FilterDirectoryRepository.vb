Imports System.Data.SQLite
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest

Namespace Repositories
    ''' <summary>
    ''' Reads filter folders by id and writes changes to existing ones. This repository offers no
    ''' listing and no delete. Save rejects new folders with NotImplementedException and otherwise
    ''' always issues an update, marking the folder clean only after that update succeeds.
    ''' </summary>
    Public Class FilterDirectoryRepository
        Inherits BaseEntityRepository(Of FilterDirectory)
        Implements IFilterDirectoryRepository

#Region " Constructors "

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

#End Region

        Public Overrides Function Fill(dr As System.Data.SQLite.SQLiteDataReader) As IEntityCollection(Of FilterDirectory)
            Dim col As New EntityCollection(Of FilterDirectory)
            ' This converter takes no Manifest. One FilterDirectory is added per row until the
            ' reader ends.
            Dim conv As New FilterDirectoryResultToEntityConverter
            While dr.Read()
                col.Add(conv.ConvertToEntityBase(dr))
            End While
            Return col
        End Function

        Public Function GetBy(ByVal id As Int32) As FilterDirectory Implements IFilterDirectoryRepository.GetBy
            Dim qb As New FilterDirectorySelectQueryBuilder(Manifest)
            Using comm As SQLiteCommand = qb.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(comm)
            End Using
        End Function

        ''' <summary>
        ''' Callers must pass a folder whose IsNew is False. A new folder throws before any builder
        ''' or command is created.
        ''' </summary>
        Public Sub Save(ByVal ent As FilterDirectory) Implements IFilterDirectoryRepository.Save
            'Insert is only called during merge, so insert is handeled via update
            If ent.IsNew Then Throw New NotImplementedException
            Dim qb As New FilterDirectoryUpdateQueryBuilder(Manifest)
            Using comm As MultipleSQLiteCommand = qb.GetUpdateQuery(ent)
                ExecuteMultipleEntityQuery(comm)
            End Using
            ' Not reached if the exception above is thrown or if the update fails.
            ent.MarkClean()
        End Sub
    End Class
End Namespace
