Imports LanviRio.Domain.Dirty
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Entity
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Tag

Namespace Repositories
Public Class TagRepository
    Inherits BaseEntityRepository(Of Tag)
    Implements ITagRepository

#Region "Constructor"

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Reads all rows into tags. Unlike the other converters, this converter is created without the
    ''' manifest.
    ''' </summary>
    Public Overrides Function Fill(dr As SqlDataReader) As Domain.IEntityCollection(Of Tag)
        Dim entityCollection = New Domain.EntityCollection(Of Tag)
        Dim c As New TagResultToEntityConverter
        Do While (dr.Read())
            entityCollection.Add(c.ConvertToEntityBase(dr))
        Loop
        Return entityCollection
    End Function

    ''' <summary>
    ''' Returns every tag from the builder's unfiltered select; the command is disposed after
    ''' execution.
    ''' </summary>
    Public Function GetAll() As Domain.IEntityCollection(Of Tag) Implements ITagRepository.GetAll
        Dim b As New TagSelectQueryBuilder(Manifest)
        Dim res As Domain.IEntityCollection(Of Tag)
        Using cmd As SqlCommand = b.GetSelectQuery()
            res = ExecuteDataReader(cmd)
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Selects one tag by id and returns the entity that ExecuteDataReaderSingle produces.
    ''' </summary>
    Public Function GetBy(id As Integer) As Tag Implements ITagRepository.GetBy
        Dim b As New TagSelectQueryBuilder(Manifest)
        Dim res As Tag
        Using cmd As SqlCommand = b.GetSelectByIdQuery(id)
            res = ExecuteDataReaderSingle(cmd)
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Returns the collection of tags that the builder's entity-based select yields for ent. The
    ''' full reader path is used, so several tags can come back, or none.
    ''' </summary>
    Public Function GetByEntity(ent As EntityBase) As Domain.IEntityCollection(Of Tag) Implements ITagRepository.GetByEntity
        Dim b As New TagSelectQueryBuilder(Manifest)
        Dim res As Domain.IEntityCollection(Of Tag)
        Using cmd As SqlCommand = b.GetSelectByEntityQuery(ent)
            res = ExecuteDataReader(cmd)
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Passes the entity's Id to the id overload, so both delete forms share one query.
    ''' </summary>
    Public Sub Delete(ent As Tag) Implements ITagRepository.Delete
        Delete(ent.Id)
    End Sub

    Public Sub Delete(id As Integer) Implements ITagRepository.Delete
        Dim b As New TagDeleteQueryBuilder(Manifest)
        Using cmd As SqlCommand = b.GetDeleteQuery(id)
            ExecuteNonQuery(cmd)
        End Using
    End Sub

    ''' <summary>
    ''' IsNew selects the insert or the update builder; either MultipleSQLCommand is run by
    ''' ExecuteMultipleEntityQuery.
    ''' </summary>
    Public Sub Save(ent As Tag) Implements ITagRepository.Save
        If ent.IsNew Then
            Dim b As New TagInsertQueryBuilder(Manifest)
            Using cmd As MultipleSQLCommand = b.GetInsertQuery(ent)
                ExecuteMultipleEntityQuery(cmd)
            End Using
        Else
            Dim b As New TagUpdateQueryBuilder(Manifest)
            Using cmd As MultipleSQLCommand = b.GetUpdateQuery(ent)
                ExecuteMultipleEntityQuery(cmd)
            End Using
        End If
        ' Only reached when the command did not throw, so a failed save keeps the tag dirty for a
        ' retry.
        ent.MarkClean()
    End Sub

#End Region

End Class
End Namespace
