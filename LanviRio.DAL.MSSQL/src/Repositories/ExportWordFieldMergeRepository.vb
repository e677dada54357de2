Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.ExportWordFieldMerge
Imports LanviRio.Domain

Namespace Repositories
    ''' <summary>
    ''' Repository for ExportWordFieldMerge records. Each operation creates a query builder from
    ''' Manifest, gets a command from it and hands that command to a base-class execution method
    ''' inside a Using block.
    ''' </summary>
    Public Class ExportWordFieldMergeRepository
        Inherits BaseEntityRepository(Of ExportWordFieldMerge)
        Implements IExportWordFieldMergeRepository

        Public Sub New(manifest As Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' A single converter, built with the Manifest, maps every row to an ExportWordFieldMerge
        ''' in the order the reader returns them; zero rows give an empty collection.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of ExportWordFieldMerge)
            Dim items As New EntityCollection(Of ExportWordFieldMerge)
            Dim c As New ResultToEntityConverter.ExportWordFieldMergeResultToEntityConverter(Manifest)
            Do While dr.Read()
                Dim item = c.ConvertToEntityBase(dr)
                items.Add(item)
            Loop
            Return items
        End Function

        ''' <summary>
        ''' Returns the ExecuteDataReader result for the builder's general select command; the
        ''' command is disposed once the collection has been obtained.
        ''' </summary>
        Public Function GetAll() As IEntityCollection(Of ExportWordFieldMerge) Implements IExportWordFieldMergeRepository.GetAll
            Dim cSB As New QueryBuilder.ExportWordFieldMergeSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetSelectQuery
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Returns the one entity that ExecuteDataReaderSingle yields for the select-by-id command.
        ''' </summary>
        Public Function GetBy(id As Integer) As ExportWordFieldMerge Implements IExportWordFieldMergeRepository.GetBy
            Dim cSB As New QueryBuilder.ExportWordFieldMergeSelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Delegates to Delete(id) with ent.Id, so both overloads run the same delete query.
        ''' </summary>
        Public Overloads Sub Delete(ent As ExportWordFieldMerge) Implements IExportWordFieldMergeRepository.Delete
            Delete(ent.Id)
        End Sub

        Public Overloads Sub Delete(id As Integer) Implements IExportWordFieldMergeRepository.Delete
            Dim cSB As New QueryBuilder.ExportWordFieldMergeDeleteQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetDeleteQuery(id)
                ExecuteNonQuery(cmd)
            End Using
        End Sub

        ''' <summary>
        ''' The IsNew flag chooses the insert or the update builder; calling Save again after a
        ''' successful insert therefore takes the update path, because MarkClean has run.
        ''' </summary>
        Public Sub Save(ent As ExportWordFieldMerge) Implements IExportWordFieldMergeRepository.Save
            If ent.IsNew Then
                Dim uSB As New QueryBuilder.ExportWordFieldMergeInsertQueryBuilder(Manifest)
                Using sqlCommand As MultipleSQLCommand = uSB.GetInsertQuery(ent)
                    ExecuteMultipleEntityQuery(sqlCommand)
                End Using
            Else
                Dim uSB As New QueryBuilder.ExportWordFieldMergeUpdateQueryBuilder(Manifest)
                Using sqlCommand As MultipleSQLCommand = uSB.GetUpdateQuery(ent)
                    ExecuteMultipleEntityQuery(sqlCommand)
                End Using
            End If

            ' Runs only after a successful query; a thrown exception leaves the entity's state
            ' unchanged.
            ent.MarkClean
        End Sub
    End Class
End Namespace
