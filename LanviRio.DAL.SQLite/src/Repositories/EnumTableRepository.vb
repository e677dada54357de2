Imports System.Data.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.DAL.SQLite.Scheme

Namespace Repositories
''' <summary>
''' Reads, checks and creates the table that stores one choice list, fixed by the EnumFieldList
''' given at construction. Each method asks an enum table scheme or create query builder for its
''' commands and runs them through the base repository's helpers, while Fill turns layout rows into
''' SchemeTableColumn objects.
''' </summary>
Public Class EnumTableRepository
    Inherits BaseEntityRepository(Of SchemeTableColumn)

    Private Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Sub New(manifest As IManifest, enumFieldList As EnumFieldList)
        MyBase.New(manifest)
        ' The parameter shares its name with the read-only property and hides it here, so the
        ' passed list goes straight into the backing field.
        _enumFieldList = enumFieldList
    End Sub

    Public ReadOnly Property enumFieldList As EnumFieldList

    Public Overrides Function Fill(dr As SQLiteDataReader) As IEntityCollection(Of SchemeTableColumn)
        Dim ret As New EntityCollection(Of SchemeTableColumn)
        Dim convertor As New SchemeTableResultToEntityConverter()
        While dr.Read()
            Dim ent = convertor.ConvertToEntityBase(dr)
            ret.Add(ent)
        End While
        Return ret
    End Function

    Public Function GetTableInfo() As IEnumerable(Of SchemeTableColumn)
        Dim qb As New EnumTableSchemeQueryBuilder(Manifest, enumFieldList)
        Using sqlCmd = qb.GetTableSchemeQuery()
            Return ExecuteDataReader(sqlCmd)
        End Using
    End Function

    ''' <summary>
    ''' The count is converted to Boolean on return: 0 gives False and any other value gives True.
    ''' </summary>
    Public Function TableExists() As Boolean
        Dim qb As New EnumTableSchemeQueryBuilder(Manifest, enumFieldList)
        Dim existsCount As Integer
        Using sqlCmd = qb.GetTableExistsQuery()
            existsCount = ExecuteScalar(sqlCmd)
        End Using
        Return existsCount
    End Function

    Public Sub CreateTable()
        Dim qb As New EnumTableCreateQueryBuilder(Manifest, enumFieldList)
        ' The create builder yields a list of commands, so they run through ExecuteListNonQuery
        ' rather than a single ExecuteNonQuery.
        Me.ExecuteListNonQuery(qb.GetCreateTableQuery())
    End Sub

End Class
End Namespace
