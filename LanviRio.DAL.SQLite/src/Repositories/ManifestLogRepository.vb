Imports System.Data.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.Dirty
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.Domain.Manifest

Namespace Repositories
    ''' <summary>
    ''' Save writes one log record per call, and the insert is built entirely from the manifest
    ''' passed to the constructor, so the caller supplies no data.
    ''' </summary>
    Public Class ManifestLogRepository

        Inherits BaseEntityRepository(Of LanviRio.Domain.Dirty.DirtyBase)

        Implements IManifestLogRepository

        Sub New(ByVal manifest As IManifest)
            MyBase.New(manifest)
        End Sub

#Region " Fill methods "

        ''' <summary>
        ''' Fill returns Nothing without reading any rows.
        ''' </summary>
        Public Overrides Function Fill(ByVal dR As SQLiteDataReader) As IEntityCollection(Of DirtyBase)
            Return Nothing
        End Function

#End Region

#Region " Save "

        Public Sub Save() Implements IManifestLogRepository.Save

            Dim qb As New ManifestLogInsertQueryBuilder(Me.Manifest)

            ' The Using block disposes the command once the insert has run, even if it throws.
            Using sqCmd As SQLiteCommand = qb.GetInsertQuery()

                ExecuteNonQuery(sqCmd)
            End Using

        End Sub

#End Region

    End Class
End Namespace
