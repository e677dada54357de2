Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain

Namespace Repositories
    ''' <summary>
    ''' Repository for FilterDirectory that reads one directory by id and saves existing directories
    ''' through an update query.
    ''' </summary>
    Public Class FilterDirectoryRepository
        Inherits BaseEntityRepository(Of FilterDirectory)
        Implements IFilterDirectoryRepository

        Public Sub New(manifest As Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Maps every row with a converter created without the Manifest; reading stops when Read
        ''' returns False, and no rows give an empty collection.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of FilterDirectory)
            Dim items As New EntityCollection(Of FilterDirectory)
            Dim c As New ResultToEntityConverter.FilterDirectoryResultToEntityConverter
            Do While dr.Read()
                Dim item = c.ConvertToEntityBase(dr)
                items.Add(item)
            Loop
            Return items
        End Function

        ''' <summary>
        ''' Returns the one FilterDirectory that ExecuteDataReaderSingle produces for the
        ''' select-by-id command.
        ''' </summary>
        Public Function GetBy(id As Integer) As FilterDirectory Implements IFilterDirectoryRepository.GetBy
            Dim cSB As New QueryBuilder.FilterDirectorySelectQueryBuilder(Manifest)
            Using cmd As SqlCommand = cSB.GetSelectByIdQuery(id)
                Return ExecuteDataReaderSingle(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Only directories that are already stored are accepted; for a new one, Save throws before
        ''' any query builder is created, so nothing is written and MarkClean is not reached.
        ''' </summary>
        Public Sub Save(ent As FilterDirectory) Implements IFilterDirectoryRepository.Save
            If ent.IsNew Then
                Throw New NotImplementedException
            End If
            Dim uSB As New QueryBuilder.FilterDirectoryUpdateQueryBuilder(Manifest)
            Using sqlCommand As MultipleSQLCommand = uSB.GetUpdateQuery(ent)
                ExecuteMultipleEntityQuery(sqlCommand)
            End Using
            ' Reached only after the update query ran without throwing.
            ent.MarkClean()
        End Sub
    End Class
End Namespace
