Imports System.Data.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.PrintEntitySummary
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.SQLite.ResultToEntityConverter

Namespace Repositories
    ''' <summary>
    ''' Gives load, save and delete access to PrintEntitySummary records, with each method pairing a
    ''' dedicated query builder for the manifest with an inherited execution helper.
    ''' </summary>
    Public Class PrintEntitySummaryRepository

        Inherits BaseEntityRepository(Of PrintEntitySummary)

        Implements IPrintEntitySummaryRepository

        Sub New(ByVal manifest As IManifest)
            MyBase.New(manifest)
        End Sub

#Region " Fill methods "

        Public Overrides Function Fill(
                ByVal dR As SQLiteDataReader) As IEntityCollection(Of PrintEntitySummary)

            Dim result As New EntityCollection(Of PrintEntitySummary)

            ' The converter takes the manifest and is built once, then applied to every row as the
            ' reader advances; zero rows give an empty collection.
            Dim c As New PrintEntitySummaryResultToEntityConverter(Manifest)

            While dR.Read()

                result.Add(c.ConvertToEntityBase(dR))

            End While

            Return result
        End Function

#End Region

#Region " Get methods "

        Public Function GetAll() As IEntityCollection(Of PrintEntitySummary) Implements IPrintEntitySummaryRepository.GetAll

            Dim qb As New PrintEntitySummarySelectQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetSelectQuery()

                ' The base helper reads the rows and returns the collection, and the Using then
                ' disposes the select command.
                Return MyBase.ExecuteDataReader(sqCmd)

            End Using

        End Function

        Public Function GetBy(id As Integer) As PrintEntitySummary Implements IPrintEntitySummaryRepository.GetBy

            Dim qb As New PrintEntitySummarySelectQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetSelectByIdQuery(id)

                ' A select narrowed to the given id goes to the single-entity helper rather than
                ' the collection one.
                Return Me.ExecuteDataReaderSingle(sqCmd)

            End Using

        End Function

#End Region

#Region " Delete methods "

        Public Sub Delete(ent As PrintEntitySummary) Implements IPrintEntitySummaryRepository.Delete

            ' Delegates to the id overload, so deleting by entity and deleting by id run the same
            ' command.
            Delete(ent.Id)

        End Sub

        Public Sub Delete(id As Integer) Implements IPrintEntitySummaryRepository.Delete

            Dim qb As New PrintEntitySummaryDeleteQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetDeleteQuery(id)

                ' This executes without reading results, and it leaves any summary objects already
                ' in memory untouched.
                Me.ExecuteNonQuery(sqCmd)

            End Using

        End Sub

#End Region

#Region " Save methods "

        Public Sub Save(ByVal ent As PrintEntitySummary) Implements IPrintEntitySummaryRepository.Save

            ' Whether the summary is new decides between the insert and update builders; the
            ' resulting command bundle runs as one call, and MarkClean is skipped if that call
            ' throws.
            If ent.IsNew Then

                ' Insert
                Dim qb As New PrintEntitySummaryInsertQueryBuilder(Me.Manifest)

                Using sqCmds As MultipleSQLiteCommand = qb.GetInsertQuery(ent)

                    ExecuteMultipleEntityQuery(sqCmds)

                End Using

            Else

                ' Update
                Dim qb As New PrintEntitySummaryUpdateQueryBuilder(Me.Manifest)

                Using sqCmds As MultipleSQLiteCommand = qb.GetUpdateQuery(ent)

                    ExecuteMultipleEntityQuery(sqCmds)

                End Using

            End If

            ' Mark clean
            ent.MarkClean()

        End Sub

#End Region

    End Class
End Namespace
