Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace Repositories
    ''' <summary>
    ''' Reads the items of one enum value list. GetByEnumDefinition builds a select for the given
    ''' EnumFieldList with EnumSelectQueryBuilder and runs it through the base reader helper, which
    ''' passes the reader to Fill for conversion into IEnumFieldItem objects.
    ''' </summary>
    Public Class EnumRepository
        Inherits BaseEntityRepository(Of IEnumFieldItem)

#Region "IRepository"

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' One EnumResultToEntityConverter serves all rows; an empty list yields an empty
        ''' collection.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of IEnumFieldItem)
            Dim resultCollection = New EntityCollection(Of IEnumFieldItem)
            Dim converter = New EnumResultToEntityConverter
            While dr.Read
                resultCollection.Add(converter.ConvertToEntityBase(dr))
            End While
            Return resultCollection
        End Function

        Public Function GetByEnumDefinition(enumDef As EnumFieldList) As IEntityCollection(Of IEnumFieldItem)
            Dim qb = New EnumSelectQueryBuilder(Manifest, enumDef)
            Using cmd = qb.GetSelectQuery()
                Return ExecuteDataReader(cmd)
            End Using
        End Function

#End Region

    End Class


End Namespace
