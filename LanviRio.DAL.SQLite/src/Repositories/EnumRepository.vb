Imports System.Data.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter

Namespace Repositories
''' <summary>
''' Loads the items of one choice list. The enum select query builder makes a command for the list
''' definition it is given, and Fill converts each result row into an IEnumFieldItem with a single
''' converter.
''' </summary>
Public Class EnumRepository
    Inherits BaseEntityRepository(Of IEnumFieldItem)

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Overrides Function Fill(dr As SQLiteDataReader) As IEntityCollection(Of IEnumFieldItem)
        Dim ret As New EntityCollection(Of IEnumFieldItem)
        Dim convertor As New EnumResultToEntityConverter()
        While dr.Read()
            ret.Add(convertor.ConvertToEntityBase(dr))
        End While
        Return ret
    End Function

    ''' <summary>
    ''' The list to read is passed with each call instead of being fixed at construction, so one
    ''' instance can read several lists.
    ''' </summary>
    Public Function GetByEnumDefinition(enumDef As EnumFieldList) As IEntityCollection(Of IEnumFieldItem)
        Dim qb As New EnumSelectQueryBuilder(Manifest, enumDef)
        Using sqlCmd As SQLiteCommand = qb.GetSelectQuery()
            Return ExecuteDataReader(sqlCmd)
        End Using
    End Function

End Class
End Namespace
