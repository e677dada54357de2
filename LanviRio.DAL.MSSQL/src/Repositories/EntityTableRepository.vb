Imports LanviRio.Common.Exceptions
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
    ''' Inspects, creates and alters the SQL table of one entity type. GetTableInfo merges the real
    ''' columns from the schema query, converted in Fill, with synthetic entries for calculated
    ''' field kinds produced by GetCalculatedFieldDefinitionInstance, so callers see both in one
    ''' list. TableExists, CreateTable and AlterTable each build a command with a scheme, create or
    ''' alter query builder for EntityType and hand it to a base execute helper.
    ''' </summary>
    Public Class EntityTableRepository
        Inherits BaseEntityRepository(Of SchemeTableColumn)

        ''' <summary>
        ''' Private so every instance is created with an entity type.
        ''' </summary>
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
        ''' Uses the manifest argument, not the repository's own Manifest, for both the schema query
        ''' and the field list. Calculated entries are appended after the database columns in field
        ''' order; a definition with String, Age and Concat fields adds two entries, INT and
        ''' NVARCHAR(255).
        ''' </summary>
        Public Function GetTableInfo(manifest As IManifest) As IEnumerable(Of SchemeTableColumn)
            Dim qb = New EntityTableSchemeQueryBuilder(manifest, EntityType)
            Dim tableInfo As IEntityCollection(Of SchemeTableColumn)
            Using cmd = qb.GetTableSchemeQuery()
                tableInfo = ExecuteDataReader(cmd)
            End Using
            For Each field In manifest.EntityDefinition.Fields
                ' Passes the exact runtime type, so a subclass of a listed definition falls
                ' through to Case Else and throws.
                Dim tableColInfo = GetCalculatedFieldDefinitionInstance(field.GetType, field)
                If tableColInfo IsNot Nothing Then tableInfo.Add(tableColInfo)
            Next
            Return tableInfo
        End Function

        ''' <summary>
        ''' Any non-zero scalar from the existence query means the table exists.
        ''' </summary>
        Public Function TableExists() As Boolean
            Dim qb = New EntityTableSchemeQueryBuilder(Manifest, EntityType)
            Using cmd = qb.GetTableExistsQuery()
                Return CInt(ExecuteScalar(cmd)) <> 0
            End Using
        End Function

        Public Sub CreateTable()
            Dim qb = New EntityTableCreateQueryBuilder(Manifest, EntityType)
            Using cmd = qb.GetCreateTableQuery()
                ExecuteNonQuery(cmd)
            End Using
        End Sub

        ''' <summary>
        ''' The alter command is built from both the repository's Manifest and modifiedManifest and
        ''' runs through ExecuteAlterEntityTableQuery rather than ExecuteNonQuery.
        ''' </summary>
        Public Sub AlterTable(modifiedManifest As IManifest)
            Dim qb = New EntityTableAlterQueryBuilder(Manifest, EntityType)
            Dim cmd = qb.GetAlterColumnQuery(modifiedManifest)
            ExecuteAlterEntityTableQuery(cmd)
        End Sub

        ''' <summary>
        ''' Select Case on a Type compares by equality, so only exact types match. Stored field
        ''' kinds return Nothing and add nothing to the table info; Age, Concat and Anniversary
        ''' return a SchemeTableColumn named after field.DatabaseColumn with a fixed SQL type. Any
        ''' other type throws SelectCaseNotImplementedException, so a new field definition class
        ''' needs a case here before GetTableInfo can handle it.
        ''' </summary>
        Public Function GetCalculatedFieldDefinitionInstance(fieldType As Type, field As IBaseFieldDefinition) As SchemeTableColumn
            Select Case fieldType
                Case GetType(IdFieldDefinition)
                    Return Nothing
                Case GetType(ModifiedFieldDefinition)
                    Return Nothing
                Case GetType(StringFieldDefinition)
                    Return Nothing
                Case GetType(IntegerFieldDefinition)
                    Return Nothing
                Case GetType(DoubleFieldDefinition)
                    Return Nothing
                Case GetType(DateFieldDefinition)
                    Return Nothing
                Case GetType(TimeFieldDefinition)
                    Return Nothing
                Case GetType(ColorFieldDefinition)
                    Return Nothing
                Case GetType(BooleanFieldDefinition)
                    Return Nothing
                Case GetType(PictureFieldDefinition)
                    Return Nothing
                Case GetType(EnumFieldDefinition)
                    Return Nothing
                Case GetType(TextFieldDefinition)
                    Return Nothing
                Case GetType(AgeFieldDefinition)
                    Return New SchemeTableColumn(-1, field.DatabaseColumn, "INT", 0, False, Nothing, False, Nothing)
                Case GetType(ConcatFieldDefinition)
                    ' The only calculated entry given a collation; Age and Anniversary pass
                    ' Nothing there.
                    Return New SchemeTableColumn(-1, field.DatabaseColumn, "NVARCHAR(255)", 0, False, Nothing, False, "Latin1_General_CI_AS")
                Case GetType(AnniversaryFieldDefinition)
                    Return New SchemeTableColumn(-1, field.DatabaseColumn, "DATE", 0, False, Nothing, False, Nothing)
                Case Else
                    Throw New SelectCaseNotImplementedException(String.Format("Type: {0} is not implemented", fieldType.Name))
            End Select
        End Function

    End Class

End Namespace
