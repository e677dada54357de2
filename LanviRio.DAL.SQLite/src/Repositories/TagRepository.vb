Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Tag
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.Domain.Manifest

Namespace Repositories
    ''' <summary>
    ''' Manages tags: lists them all, fetches one by id, lists those linked to a given entity, and
    ''' saves or deletes them through manifest-bound query builders.
    ''' </summary>
    Public Class TagRepository

        Inherits BaseEntityRepository(Of Tag)

        Implements ITagRepository

        Sub New(ByVal manifest As IManifest)
            MyBase.New(manifest)
        End Sub

#Region " Fill methods "

        Public Overrides Function Fill(ByVal dR As SQLiteDataReader) As IEntityCollection(Of Domain.Tag.Tag)
            Dim result As New EntityCollection(Of Tag)

            ' Unlike the other converters, this one takes no manifest; it is created once and
            ' reused for every row, so an empty reader gives an empty collection.
            Dim c As New TagResultToEntityConverter()

            While dR.Read()

                result.Add(c.ConvertToEntityBase(dR))

            End While

            Return result
        End Function

#End Region

#Region " Get methods "

        Public Function GetAll() As IEntityCollection(Of Tag) Implements ITagRepository.GetAll

            Dim qb As New TagSelectQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetSelectQuery()

                ' The command stays alive until the base helper returns, and the Using disposes it
                ' afterwards.
                Return MyBase.ExecuteDataReader(sqCmd)

            End Using

        End Function

        Public Function GetBy(id As Integer) As Tag Implements ITagRepository.GetBy

            Dim qb As New TagSelectQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetSelectByIdQuery(id)

                ' Only the tag with the given id is selected, then converted by the single-row
                ' helper.
                Return Me.ExecuteDataReaderSingle(sqCmd)

            End Using

        End Function

        Public Function GetByEntity(ent As EntityBase) As IEntityCollection(Of Tag) Implements ITagRepository.GetByEntity

            Dim qb As New TagSelectQueryBuilder(Me.Manifest)

            ' The builder derives the filter from the entity passed in, and the matching tags come
            ' back as a collection through the same helper as GetAll.
            Using sqCmd As SQLiteCommand = qb.GetSelectByEntityQuery(ent)

                Return MyBase.ExecuteDataReader(sqCmd)

            End Using

        End Function

#End Region

#Region " Delete methods "

        Public Sub Delete(ent As Tag) Implements ITagRepository.Delete

            ' Only ent.Id is passed on, so the same command runs as when deleting by id directly.
            Delete(ent.Id)

        End Sub

        Public Sub Delete(id As Integer) Implements ITagRepository.Delete

            Dim qb As New TagDeleteQueryBuilder(Me.Manifest)

            Using sqCmd As SQLiteCommand = qb.GetDeleteQuery(id)

                Me.ExecuteNonQuery(sqCmd)

            End Using

        End Sub

#End Region

#Region " Save methods "

        Public Sub Save(ByVal ent As Tag) Implements ITagRepository.Save

            ' New tags get the insert commands and existing tags get the update commands; the tag
            ' is marked clean only after the command bundle has executed without an exception.
            If ent.IsNew Then

                ' Insert
                Dim qb As New TagInsertQueryBuilder(Me.Manifest)

                Using sqCmds As MultipleSQLiteCommand = qb.GetInsertQuery(ent)

                    ExecuteMultipleEntityQuery(sqCmds)

                End Using

            Else

                ' Update
                Dim qb As New TagUpdateQueryBuilder(Me.Manifest)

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
