Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports LanviRio.DAL.MSSQL.Scheme
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient
Imports System.Collections.Generic

Namespace Repositories

    ''' <summary>
    ''' Reads the foreign-key columns of the table behind one entity type. GetTableFKInfo builds a
    ''' scheme query with EntityTableSchemeQueryBuilder and passes it to the base reader helper,
    ''' which hands the reader to Fill for conversion into SchemeFKColumn entries. The manifest-only
    ''' constructor is private, so every instance carries the entity type the query builder needs.
    ''' </summary>
    Public Class EntityTableFKRepository
        Inherits BaseEntityRepository(Of SchemeFKColumn)

        Private Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' One SchemeFKResultToEntityConverter serves all rows; a table without foreign keys yields
        ''' an empty collection.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of SchemeFKColumn)
            Dim resultCollection = New EntityCollection(Of SchemeFKColumn)
            Dim converter = New SchemeFKResultToEntityConverter
            While dr.Read
                resultCollection.Add(converter.ConvertToEntityBase(dr))
            End While
            Return resultCollection
        End Function

        Public ReadOnly Property EntityType As Type
            Get
                Return _EntityType
            End Get
        End Property
        Private _EntityType As Type

        Public Sub New(manifest As IManifest, entityType As Type)
            MyBase.New(manifest)
            _EntityType = entityType
        End Sub

        ''' <summary>
        ''' Returns only what the schema query reports; nothing is added or filtered afterwards.
        ''' </summary>
        Public Function GetTableFKInfo() As IEnumerable(Of SchemeFKColumn)
            Dim qb = New EntityTableSchemeQueryBuilder(Manifest, EntityType)
            Using cmd = qb.GetTableFKSchemeQuery()
                Return ExecuteDataReader(cmd)
            End Using
        End Function

    End Class
End Namespace
