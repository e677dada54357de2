Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.ExportEmailApp
Imports LanviRio.Domain

Namespace Repositories
    ''' <summary>
    ''' Repository for ExportEmailApp records; every public method creates its own query builder
    ''' from the shared Manifest, and each SqlCommand lives inside a Using block, so it is disposed
    ''' even when Return happens inside that block.
    ''' </summary>
    Public Class ExportEmailAppRepository
        Inherits BaseEntityRepository(Of ExportEmailApp)
        Implements IExportEmailAppRepository

        Public Sub New(manifest As Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Reads the rows forward-only until Read returns False, and reuses one converter for every
        ''' row; a result with no rows gives an empty collection, not Nothing.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of ExportEmailApp)
            Dim items As New EntityCollection(Of ExportEmailApp)
            Dim c As New ResultToEntityConverter.ExportEmailAppResultToEntityConverter(Manifest)
            Do While dr.Read()
                Dim item = c.ConvertToEntityBase(dr)
                items.Add(item)
            Loop
            Return items
        End Function

        Public Function GetAll() As IEntityCollection(Of ExportEmailApp) Implements IExportEmailAppRepository.GetAll
            Dim cSB As New QueryBuilder.ExportEmailAppSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetSelectQuery
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Returns whatever ExecuteDataReaderSingle produces for the select-by-id command built for
        ''' this id.
        ''' </summary>
        Public Function GetBy(id As Integer) As ExportEmailApp Implements IExportEmailAppRepository.GetBy
            Dim cSB As New QueryBuilder.ExportEmailAppSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Forwards to the id overload, so only ent.Id is used; a Nothing entity throws
        ''' NullReferenceException before any SQL is built.
        ''' </summary>
        Public Overloads Sub Delete(ent As ExportEmailApp) Implements IExportEmailAppRepository.Delete
            Delete(ent.Id)
        End Sub

        Public Overloads Sub Delete(id As Integer) Implements IExportEmailAppRepository.Delete
            Dim cSB As New QueryBuilder.ExportEmailAppDeleteQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetDeleteQuery(id)
                ExecuteNonQuery(cmd)
            End Using
        End Sub

        ''' <summary>
        ''' IsNew chooses the insert builder or the update builder; both give a MultipleSQLCommand
        ''' that ExecuteMultipleEntityQuery runs.
        ''' </summary>
        Public Sub Save(ent As ExportEmailApp) Implements IExportEmailAppRepository.Save
            If ent.IsNew Then
                Dim uSB As New QueryBuilder.ExportEmailAppInsertQueryBuilder(Manifest)
                Using sqlCommand As MultipleSQLCommand = uSB.GetInsertQuery(ent)
                    ExecuteMultipleEntityQuery(sqlCommand)
                End Using
            Else
                Dim uSB As New QueryBuilder.ExportEmailAppUpdateQueryBuilder(Manifest)
                Using sqlCommand As MultipleSQLCommand = uSB.GetUpdateQuery(ent)
                    ExecuteMultipleEntityQuery(sqlCommand)
                End Using
            End If

            ' Reached only when the query did not throw, so a failed save leaves the entity still
            ' new or dirty and it can be saved again.
            ent.MarkClean
        End Sub
    End Class
End Namespace
