Imports System.Data.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.DAL.SQLite.Scheme

Namespace Repositories
''' <summary>
''' Reads the foreign-key layout of the table behind one entity type. The scheme query builder,
''' given the manifest and the EntityType fixed at construction, supplies the command. Fill turns
''' each result row into a SchemeFKColumn through one converter shared by all rows.
''' </summary>
Public Class EntityTableFKRepository
    Inherits BaseEntityRepository(Of SchemeFKColumn)

    ''' <summary>
    ''' Private, so every instance carries an entity type.
    ''' </summary>
    Private Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Sub New(manifest As IManifest, entityType As Type)
        MyBase.New(manifest)
        _EntityType = entityType
    End Sub

    Public ReadOnly Property EntityType As Type

    Public Overrides Function Fill(dr As SQLiteDataReader) As IEntityCollection(Of SchemeFKColumn)
        Dim ret As New EntityCollection(Of SchemeFKColumn)
        Dim convertor As New SchemeFKResultToEntityConverter
        While dr.Read()
            Dim ent = convertor.ConvertToEntityBase(dr)
            ret.Add(ent)
        End While
        Return ret
    End Function

    ''' <summary>
    ''' The table to inspect comes from the EntityType given at construction; the command is
    ''' disposed once the result has been returned.
    ''' </summary>
    Public Function GetTableFKInfo() As IEnumerable(Of SchemeFKColumn)
        Dim qb As New EntityTableSchemeQueryBuilder(Manifest, EntityType)
        Using sqlCmd = qb.GetTableFKSchemeQuery()
            Return ExecuteDataReader(sqlCmd)
        End Using
    End Function

End Class
End Namespace
