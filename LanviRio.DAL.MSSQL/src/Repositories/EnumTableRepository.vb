Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports LanviRio.DAL.MSSQL.Scheme
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient
Imports System.Collections.Generic

Namespace Repositories
    ''' <summary>
    ''' Inspects and creates the SQL table behind one enum value list. Schema queries come from
    ''' EnumTableSchemeQueryBuilder and their rows return through Fill as SchemeTableColumn entries.
    ''' CreateTable runs a list of commands from EnumTableCreateQueryBuilder. The enum list is fixed
    ''' at construction, because the manifest-only constructor is private.
    ''' </summary>
    Public Class EnumTableRepository
        Inherits BaseEntityRepository(Of SchemeTableColumn)

        Private Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of SchemeTableColumn)
            Dim resultCollection = New EntityCollection(Of SchemeTableColumn)
            Dim converter = New SchemeTableResultToEntityConverter

            While dr.Read
                resultCollection.Add(converter.ConvertToEntityBase(dr))
            End While
            Return resultCollection
        End Function

        Public ReadOnly Property enumFieldList As EnumFieldList
            Get
                Return _enumFieldList
            End Get
        End Property
        Private _enumFieldList As EnumFieldList

        Public Sub New(manifest As IManifest, enumFieldList As EnumFieldList)
            MyBase.New(manifest)
            _enumFieldList = enumFieldList
        End Sub

        ''' <summary>
        ''' Returns only the database columns; unlike the entity table, no calculated entries are
        ''' appended.
        ''' </summary>
        Public Function GetTableInfo() As IEnumerable(Of SchemeTableColumn)
            Dim qb = New EnumTableSchemeQueryBuilder(Manifest, enumFieldList)
            Using cmd = qb.GetTableSchemeQuery()
                Return ExecuteDataReader(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Any non-zero scalar from the existence query means the table exists.
        ''' </summary>
        Public Function TableExists() As Boolean
            Dim qb = New EnumTableSchemeQueryBuilder(Manifest, enumFieldList)
            Using cmd = qb.GetTableExistsQuery()
                Return CInt(ExecuteScalar(cmd)) <> 0
            End Using
        End Function

        ''' <summary>
        ''' Table creation is a list of commands run by ExecuteListNonQuery, not a single command as
        ''' for entity tables.
        ''' </summary>
        Public Sub CreateTable()
            Dim qb = New EnumTableCreateQueryBuilder(Manifest, enumFieldList)
            ExecuteListNonQuery(qb.GetCreateTableQuery)
        End Sub

    End Class

End Namespace
