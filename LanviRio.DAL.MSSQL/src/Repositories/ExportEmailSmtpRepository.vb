Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.ExportEmailSmtp
Imports LanviRio.Domain

Namespace Repositories
    ''' <summary>
    ''' Repository for ExportEmailSmtp records. It has the same shape as the other export
    ''' repositories: a fresh query builder per call, built from Manifest, and a command disposed by
    ''' Using.
    ''' </summary>
    Public Class ExportEmailSmtpRepository
        Inherits BaseEntityRepository(Of ExportEmailSmtp)
        Implements IExportEmailSmtpRepository

        Public Sub New(manifest As Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Turns each remaining row of the reader into an ExportEmailSmtp with one converter that
        ''' takes the Manifest; if the reader has no rows, the collection returned is empty.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of ExportEmailSmtp)
            Dim items As New EntityCollection(Of ExportEmailSmtp)
            Dim c As New ResultToEntityConverter.ExportEmailSmtpResultToEntityConverter(Manifest)
            Do While dr.Read()
                Dim item = c.ConvertToEntityBase(dr)
                items.Add(item)
            Loop
            Return items
        End Function

        ''' <summary>
        ''' Returns the collection that ExecuteDataReader produces for the builder's unfiltered
        ''' select command.
        ''' </summary>
        Public Function GetAll() As IEntityCollection(Of ExportEmailSmtp) Implements IExportEmailSmtpRepository.GetAll
            Dim cSB As New QueryBuilder.ExportEmailSmtpSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetSelectQuery
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        Public Function GetBy(id As Integer) As ExportEmailSmtp Implements IExportEmailSmtpRepository.GetBy
            Dim cSB As New QueryBuilder.ExportEmailSmtpSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Only the Id of the entity is passed on, so the entity's other properties have no effect
        ''' on what is deleted; ent must not be Nothing.
        ''' </summary>
        Public Overloads Sub Delete(ent As ExportEmailSmtp) Implements IExportEmailSmtpRepository.Delete
            Delete(ent.Id)
        End Sub

        Public Overloads Sub Delete(id As Integer) Implements IExportEmailSmtpRepository.Delete
            Dim cSB As New QueryBuilder.ExportEmailSmtpDeleteQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetDeleteQuery(id)
                ExecuteNonQuery(cmd)
            End Using
        End Sub

        ''' <summary>
        ''' A new entity goes through the insert builder and an existing one through the update
        ''' builder; either way a single MultipleSQLCommand is executed.
        ''' </summary>
        Public Sub Save(ent As ExportEmailSmtp) Implements IExportEmailSmtpRepository.Save
            If ent.IsNew Then
                Dim uSB As New QueryBuilder.ExportEmailSmtpInsertQueryBuilder(Manifest)
                Using sqlCommand As MultipleSQLCommand = uSB.GetInsertQuery(ent)
                    ExecuteMultipleEntityQuery(sqlCommand)
                End Using
            Else
                Dim uSB As New QueryBuilder.ExportEmailSmtpUpdateQueryBuilder(Manifest)
                Using sqlCommand As MultipleSQLCommand = uSB.GetUpdateQuery(ent)
                    ExecuteMultipleEntityQuery(sqlCommand)
                End Using
            End If

            ' Clears the change state only after the write succeeded; if
            ' ExecuteMultipleEntityQuery throws, this line is skipped and IsNew stays as it was.
            ent.MarkClean
        End Sub
    End Class
End Namespace
