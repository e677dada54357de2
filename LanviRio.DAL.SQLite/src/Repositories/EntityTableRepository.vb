Imports System.Data.SQLite
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.DAL.SQLite.Scheme
Imports LanviRio.Common.Exceptions

Namespace Repositories
''' <summary>
''' Reads and changes the table layout behind one entity type. GetTableInfo merges the columns
''' reported by the database with synthetic columns, which GetCalculatedFieldDefinitionInstance
''' derives from the manifest's field definitions. TableExists, CreateTable and AlterTable each get
''' their command from a scheme, create or alter query builder and run it once.
''' </summary>
Public Class EntityTableRepository
    Inherits BaseEntityRepository(Of SchemeTableColumn)

    Private Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Sub New(manifest As IManifest, entityType As Type)
        MyBase.New(manifest)
        _EntityType = entityType
    End Sub

    Public ReadOnly Property EntityType As Type

    Public Overrides Function Fill(dr As SQLiteDataReader) As IEntityCollection(Of SchemeTableColumn)
        Dim ret As New EntityCollection(Of SchemeTableColumn)
        Dim convertor As New SchemeTableResultToEntityConverter()
        While dr.Read()
            Dim ent = convertor.ConvertToEntityBase(dr)
            ret.Add(ent)
        End While
        Return ret
    End Function

    ''' <summary>
    ''' The manifest parameter has the same name as the Manifest property and, since VB names ignore
    ''' case, hides it here, so both the query builder and the field loop use the passed manifest
    ''' rather than the one given at construction. For example, fields Id, Name and Age give the
    ''' database's columns followed by one extra INTEGER column for Age.
    ''' </summary>
    Public Function GetTableInfo(manifest As IManifest) As IEnumerable(Of SchemeTableColumn)
        Dim qb As New EntityTableSchemeQueryBuilder(manifest, EntityType)
        Dim ret As IEntityCollection(Of SchemeTableColumn)
        Using sqlCmd = qb.GetTableSchemeQuery()
            ret = ExecuteDataReader(sqlCmd)
        End Using
        ' Synthetic columns are appended after all database columns, in the order of the field
        ' definitions.
        For Each field In manifest.EntityDefinition.Fields
            Dim calculatedFieldDefinitionInstance = GetCalculatedFieldDefinitionInstance(field.GetType(), field)
            If calculatedFieldDefinitionInstance IsNot Nothing Then
                ret.Add(calculatedFieldDefinitionInstance)
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' The count is converted to Boolean on return: 0 gives False and anything else gives True.
    ''' </summary>
    Public Function TableExists() As Boolean
        Dim qb As New EntityTableSchemeQueryBuilder(Manifest, EntityType)
        Dim existsCount As Integer
        Using sqlCmd = qb.GetTableExistsQuery()
            existsCount = ExecuteScalar(sqlCmd)
        End Using
        Return existsCount
    End Function

    Public Sub CreateTable()
        Dim qb As New EntityTableCreateQueryBuilder(Manifest, EntityType)
        Using sqlCmd As SQLiteCommand = qb.GetCreateTableQuery()
            ExecuteNonQuery(sqlCmd)
        End Using
    End Sub

    ''' <summary>
    ''' Manifest describes the current layout and modifiedManifest the target layout, and the
    ''' builder derives the alter commands from both.
    ''' </summary>
    Public Sub AlterTable(modifiedManifest As IManifest)
        Dim qb As New EntityTableAlterQueryBuilder(Manifest, EntityType)
        Dim multi As AlterEntityTableSQLiteCommands = qb.GetAlterColumnQuery(modifiedManifest)
        ExecuteAlterEntityTableQuery(multi)
        ' Runs only after the alter commands have executed, so the forced collection and the
        ' pending finalizers finish before the method returns.
        Call GCHelper.CollectAndWaitForPendingFinalizers()
    End Sub

    ''' <summary>
    ''' Maps a field's runtime type to a synthetic column. Stored kinds return Nothing; Age becomes
    ''' INTEGER, Concat becomes VARCHAR(255) and Anniversary becomes DATE, each named by the field's
    ''' DatabaseColumn. Types are matched exactly, so a subclass of a listed definition reaches Case
    ''' Else.
    ''' </summary>
    Public Function GetCalculatedFieldDefinitionInstance(fieldType As System.Type, field As IBaseFieldDefinition) As SchemeTableColumn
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
                Return New SchemeTableColumn(-1, field.DatabaseColumn, "INTEGER", False, Nothing, False)
            Case GetType(ConcatFieldDefinition)
                Return New SchemeTableColumn(-1, field.DatabaseColumn, "VARCHAR(255)", False, Nothing, False)
            Case GetType(AnniversaryFieldDefinition)
                Return New SchemeTableColumn(-1, field.DatabaseColumn, "DATE", False, Nothing, False)
            ' Any type not listed throws SelectCaseNotImplementedException, which also aborts
            ' GetTableInfo for the whole manifest.
            Case Else
                Throw New SelectCaseNotImplementedException($"Type: {fieldType.Name} is not implemented")
        End Select
    End Function

End Class
End Namespace
