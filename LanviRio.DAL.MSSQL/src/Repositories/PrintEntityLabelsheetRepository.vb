Imports LanviRio.Domain.Dirty
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports Microsoft.Data.SqlClient
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityLabelsheet

Namespace Repositories
Public Class PrintEntityLabelsheetRepository
    Inherits BaseEntityRepository(Of PrintEntityLabelSheet)
    Implements IPrintEntityLabelSheetRepository

#Region "Constructor"

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

#End Region


#Region "Methods"

    ''' <summary>
    ''' Reads every remaining row and turns each into a label sheet through a converter built with
    ''' the manifest. The result is an empty collection when the query returns no rows.
    ''' </summary>
    Public Overrides Function Fill(dr As SqlDataReader) As Domain.IEntityCollection(Of PrintEntityLabelSheet)
        Dim entityCollection = New Domain.EntityCollection(Of PrintEntityLabelSheet)
        Dim c As New PrintEntityLabelsheetResultToEntityConverter(Manifest)
        Do While (dr.Read())
            entityCollection.Add(c.ConvertToEntityBase(dr))
        Loop

        Return entityCollection
    End Function

    ''' <summary>
    ''' Runs the unfiltered select and returns its collection; the command is disposed once
    ''' ExecuteDataReader has returned.
    ''' </summary>
    Public Function GetAll() As Domain.IEntityCollection(Of PrintEntityLabelSheet) Implements IPrintEntityLabelSheetRepository.GetAll
        Dim b As New PrintEntityLabelsheetSelectQueryBuilder(Manifest)
        Dim res As Domain.IEntityCollection(Of PrintEntityLabelSheet)
        Using cmd As SqlCommand = b.GetSelectQuery()
            res = ExecuteDataReader(cmd)
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Selects by id and returns whatever single entity ExecuteDataReaderSingle produces from the
    ''' result.
    ''' </summary>
    Public Function GetBy(id As Integer) As PrintEntityLabelSheet Implements IPrintEntityLabelSheetRepository.GetBy
        Dim b As New PrintEntityLabelsheetSelectQueryBuilder(Manifest)
        Dim res As PrintEntityLabelSheet
        Using cmd As SqlCommand = b.GetSelectByIdQuery(id)
            res = ExecuteDataReaderSingle(cmd)
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Forwards to the id overload so that both delete paths run the same query.
    ''' </summary>
    Public Sub Delete(ent As PrintEntityLabelSheet) Implements IPrintEntityLabelSheetRepository.Delete
        Delete(ent.Id)
    End Sub

    Public Sub Delete(id As Integer) Implements IPrintEntityLabelSheetRepository.Delete
        Dim b As New PrintEntityLabelsheetDeleteQueryBuilder(Manifest)
        Using cmd As SqlCommand = b.GetDeleteQuery(id)
            ExecuteNonQuery(cmd)
        End Using
    End Sub

    ''' <summary>
    ''' IsNew chooses between insert and update. Both builders return a MultipleSQLCommand, which
    ''' ExecuteMultipleEntityQuery runs.
    ''' </summary>
    Public Sub Save(ent As PrintEntityLabelSheet) Implements IPrintEntityLabelSheetRepository.Save
        If ent.IsNew Then
            Dim b As New PrintEntityLabelsheetInsertQueryBuilder(Manifest)
            Using cmd As MultipleSQLCommand = b.GetInsertQuery(ent)
                ExecuteMultipleEntityQuery(cmd)
            End Using
        Else
            Dim b As New PrintEntityLabelsheetUpdateQueryBuilder(Manifest)
            Using cmd As MultipleSQLCommand = b.GetUpdateQuery(ent)
                ExecuteMultipleEntityQuery(cmd)
            End Using
        End If
        ' Reached only when the command did not throw, so a failed save leaves the entity dirty
        ' and a retry makes the same insert or update choice.
        ent.MarkClean()
    End Sub

#End Region

End Class
End Namespace
