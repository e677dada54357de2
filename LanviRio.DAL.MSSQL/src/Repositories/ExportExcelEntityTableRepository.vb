Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.ExportExcel
Imports LanviRio.Domain

Namespace Repositories
    ''' <summary>
    ''' Repository for ExportExcelEntityTable records. Reads, deletes and saves each go through
    ''' their own query builder, created with the Manifest this repository was given, and the
    ''' command is disposed when the call ends.
    ''' </summary>
    Public Class ExportExcelEntityTableRepository
        Inherits BaseEntityRepository(Of ExportExcelEntityTable)
        Implements IExportExcelEntityTableRepository

        Public Sub New(manifest As Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' The loop advances the reader until no rows are left, so the reader is exhausted when
        ''' this returns; every row becomes one entity, in reader order.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of ExportExcelEntityTable)
            Dim items As New EntityCollection(Of ExportExcelEntityTable)
            Dim c As New ResultToEntityConverter.ExportExcelEntityTableResultToEntityConverter(Manifest)
            Do While dr.Read()
                Dim item = c.ConvertToEntityBase(dr)
                items.Add(item)
            Loop
            Return items
        End Function

        ''' <summary>
        ''' The command comes from the select builder's parameterless query and is disposed after
        ''' ExecuteDataReader returns its collection.
        ''' </summary>
        Public Function GetAll() As IEntityCollection(Of ExportExcelEntityTable) Implements IExportExcelEntityTableRepository.GetAll
            Dim cSB As New QueryBuilder.ExportExcelEntityTableSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetSelectQuery
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Builds the select-by-id command for this id and returns the single entity from
        ''' ExecuteDataReaderSingle.
        ''' </summary>
        Public Function GetBy(id As Integer) As ExportExcelEntityTable Implements IExportExcelEntityTableRepository.GetBy
            Dim cSB As New QueryBuilder.ExportExcelEntityTableSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(cmd)
            End Using
        End Function

        Public Overloads Sub Delete(ent As ExportExcelEntityTable) Implements IExportExcelEntityTableRepository.Delete
            Delete(ent.Id)
        End Sub

        ''' <summary>
        ''' Creates a delete command for the id and runs it as a non-query; no result is returned to
        ''' the caller.
        ''' </summary>
        Public Overloads Sub Delete(id As Integer) Implements IExportExcelEntityTableRepository.Delete
            Dim cSB As New QueryBuilder.ExportExcelEntityTableDeleteQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetDeleteQuery(id)
                ExecuteNonQuery(cmd)
            End Using
        End Sub

        ''' <summary>
        ''' IsNew decides between inserting and updating; the two branches differ only in the
        ''' builder, and both run a MultipleSQLCommand through ExecuteMultipleEntityQuery.
        ''' </summary>
        Public Sub Save(ent As ExportExcelEntityTable) Implements IExportExcelEntityTableRepository.Save
            If ent.IsNew Then
                Dim uSB As New QueryBuilder.ExportExcelEntityTableInsertQueryBuilder(Manifest)
                Using sqlCommand As MultipleSQLCommand = uSB.GetInsertQuery(ent)
                    ExecuteMultipleEntityQuery(sqlCommand)
                End Using
            Else
                Dim uSB As New QueryBuilder.ExportExcelEntityTableUpdateQueryBuilder(Manifest)
                Using sqlCommand As MultipleSQLCommand = uSB.GetUpdateQuery(ent)
                    ExecuteMultipleEntityQuery(sqlCommand)
                End Using
            End If

            ' Marks the entity clean after either branch; an exception in the query skips this, so
            ' the entity stays flagged for saving.
            ent.MarkClean
        End Sub
    End Class
End Namespace
