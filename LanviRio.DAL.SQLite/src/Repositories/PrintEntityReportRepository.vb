Imports System.Data.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.PrintEntityReport
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.SQLite.ResultToEntityConverter

Namespace Repositories
    ''' <summary>
    ''' Reads, writes and deletes PrintEntityReport records; every operation asks a query builder
    ''' bound to the manifest for a command and runs it through the inherited repository helpers.
    ''' </summary>
    Public Class PrintEntityReportRepository

        Inherits BaseEntityRepository(Of PrintEntityReport)

        Implements IPrintEntityReportRepository

        Sub New(ByVal manifest As IManifest)
            MyBase.New(manifest)
        End Sub

#Region " Fill methods "

        Public Overrides Function Fill(ByVal dR As SQLiteDataReader) As IEntityCollection(Of LanviRio.Domain.PrintEntityReport.PrintEntityReport)
            ' One converter serves every row of the read; a reader with no rows yields an empty
            ' collection rather than Nothing.
            Dim result As New EntityCollection(Of PrintEntityReport)

            Dim c As New PrintEntityReportResultToEntityConverter(Manifest)

            While dR.Read()

                result.Add(c.ConvertToEntityBase(dR))

            End While

            Return result
        End Function

#End Region

#Region " Get methods "

        Public Function GetAll() As IEntityCollection(Of PrintEntityReport) Implements IPrintEntityReportRepository.GetAll

            Dim qb As New PrintEntityReportSelectQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetSelectQuery()

                ' Returning inside Using still disposes the command, after the base helper has
                ' returned its collection.
                Return MyBase.ExecuteDataReader(sqCmd)

            End Using

        End Function

        Public Function GetBy(id As Integer) As PrintEntityReport Implements IPrintEntityReportRepository.GetBy

            Dim qb As New PrintEntityReportSelectQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetSelectByIdQuery(id)

                ' The command is built for one id and goes to the single-row helper instead of the
                ' collection helper used by GetAll.
                Return Me.ExecuteDataReaderSingle(sqCmd)

            End Using

        End Function

#End Region

#Region " Delete methods "

        Public Sub Delete(ent As PrintEntityReport) Implements IPrintEntityReportRepository.Delete

            ' Forwards to the id overload; only ent.Id is used, and the entity object itself is
            ' left unchanged.
            Delete(ent.Id)

        End Sub

        Public Sub Delete(id As Integer) Implements IPrintEntityReportRepository.Delete

            Dim qb As New PrintEntityReportDeleteQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetDeleteQuery(id)

                Me.ExecuteNonQuery(sqCmd)

            End Using

        End Sub

#End Region

#Region " Save methods "

        Public Sub Save(ByVal ent As PrintEntityReport) Implements IPrintEntityReportRepository.Save

            ' IsNew picks insert or update; both builders return a bundle of commands run
            ' together, and the entity is marked clean only after they run without throwing.
            If ent.IsNew Then

                ' Insert
                Dim qb As New PrintEntityReportInsertQueryBuilder(Me.Manifest)

                ' The Using disposes the whole command bundle once it has executed.
                Using sqCmds As MultipleSQLiteCommand = qb.GetInsertQuery(ent)

                    ExecuteMultipleEntityQuery(sqCmds)

                End Using

            Else

                ' Update
                Dim qb As New PrintEntityReportUpdateQueryBuilder(Me.Manifest)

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
