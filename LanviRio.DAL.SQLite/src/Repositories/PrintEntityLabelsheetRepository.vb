Imports System.Data.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.SQLite.ResultToEntityConverter

Namespace Repositories
    ''' <summary>
    ''' Handles label sheet records the same way as the other entity repositories: a manifest-bound
    ''' builder supplies each command and an inherited helper executes it.
    ''' </summary>
    Public Class PrintEntityLabelsheetRepository

        Inherits BaseEntityRepository(Of PrintEntityLabelSheet)

        Implements IPrintEntityLabelSheetRepository

        Sub New(ByVal manifest As IManifest)
            MyBase.New(manifest)
        End Sub

#Region " Fill methods "

        Public Overrides Function Fill(
                ByVal dR As SQLiteDataReader) As IEntityCollection(Of PrintEntityLabelSheet)

            Dim result As New EntityCollection(Of PrintEntityLabelSheet)

            ' A single converter is created per Fill call and reused for all rows; if the reader
            ' has no rows, the result is an empty collection.
            Dim c As New PrintEntityLabelsheetResultToEntityConverter(Manifest)

            While dR.Read()

                result.Add(c.ConvertToEntityBase(dR))

            End While

            Return result
        End Function

#End Region

#Region " Get methods "

        Public Function GetAll() As IEntityCollection(Of PrintEntityLabelSheet) Implements IPrintEntityLabelSheetRepository.GetAll

            Dim qb As New PrintEntityLabelsheetSelectQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetSelectQuery()

                ' The command is disposed on leaving the Using even though the result is returned
                ' from inside it.
                Return MyBase.ExecuteDataReader(sqCmd)

            End Using

        End Function

        Public Function GetBy(id As Integer) As PrintEntityLabelSheet Implements IPrintEntityLabelSheetRepository.GetBy

            Dim qb As New PrintEntityLabelsheetSelectQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetSelectByIdQuery(id)

                ' Only the row whose id matches is requested, and the single-row helper turns it
                ' into one label sheet.
                Return Me.ExecuteDataReaderSingle(sqCmd)

            End Using

        End Function

#End Region

#Region " Delete methods "

        Public Sub Delete(ent As PrintEntityLabelSheet) Implements IPrintEntityLabelSheetRepository.Delete

            ' Only the Id of the passed entity is needed; deletion itself happens in the id
            ' overload.
            Delete(ent.Id)

        End Sub

        Public Sub Delete(id As Integer) Implements IPrintEntityLabelSheetRepository.Delete

            Dim qb As New PrintEntityLabelsheetDeleteQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetDeleteQuery(id)

                ' The delete runs as a non-query, so no rows are read back and nothing on any
                ' loaded entity is updated.
                Me.ExecuteNonQuery(sqCmd)

            End Using

        End Sub

#End Region

#Region " Save methods "

        Public Sub Save(ByVal ent As PrintEntityLabelSheet) Implements IPrintEntityLabelSheetRepository.Save

            ' An entity still flagged new gets insert commands, and any other entity gets update
            ' commands; MarkClean after the branch is reached only if the chosen commands complete
            ' without an exception.
            If ent.IsNew Then

                ' Insert
                Dim qb As New PrintEntityLabelsheetInsertQueryBuilder(Me.Manifest)

                Using sqCmds As MultipleSQLiteCommand = qb.GetInsertQuery(ent)

                    ExecuteMultipleEntityQuery(sqCmds)

                End Using

            Else

                ' Update
                Dim qb As New PrintEntityLabelsheetUpdateQueryBuilder(Me.Manifest)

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
