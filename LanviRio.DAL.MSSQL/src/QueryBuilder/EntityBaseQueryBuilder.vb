Imports System.Reflection
Imports System.Text
Imports LanviRio.Common
Imports LanviRio.DAL.MSSQL.Helpers
Imports LanviRio.DAL.MSSQL.ParameterConverter
Imports LanviRio.Domain.EntityAttribute
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Namespace QueryBuilder
    ''' <summary>
    ''' Shared helpers for the record-type builders. Values derived by reflection are kept in
    ''' Manifest.DynamicObjectCache under the constant prefix plus EntityType.Name, e.g.
    ''' "MSSQL_EntityTableNameSql_Customer". As a result, two types with the same simple name share
    ''' cache entries.
    ''' </summary>
    Public MustInherit Class EntityBaseQueryBuilder

		Inherits BaseQueryBuilder

        Private Const CACHE_MSSQL_ENTITY_PARAMETER_TYPE As String = "MSSQL_ParameterConvertorType"
        Private Const CACHE_MSSQL_ENTITY_TABLE_NAME As String = "MSSQL_EntityTableNameSql"
        Private Const CACHE_MSSQL_ENTITY_ID_FIELD_NAME As String = "MSSQL_EntityIdFieldNameSql"
        Private Const CACHE_MSSQL_ENTITY_MODIFIED_FIELD_NAME As String = "MSSQL_EntityModifiedFieldNameSql"
        Private Const CACHE_MSSQL_ENTITY_FIELD_ID_LIST As String = "MSSQL_EntityFieldIdList"
        Private Const CACHE_MSSQL_ENTITY_FIELD_ID_LIST_SQL_STRING As String = "MSSQL_EntityFieldIdListSqlString"

        Private _EntityType As Type

        Public Sub New(manifest As IManifest, entityType As Type)
            MyBase.New(manifest)
            _EntityType = entityType
        End Sub

        Public ReadOnly Property EntityType As Type
            Get
                Return _EntityType
            End Get
        End Property

        ''' <summary>
        ''' Scans the type's properties in SortByName order and takes DatabaseColumn from the
        ''' IdFieldAttribute; if several properties carry one, the last scanned wins. Throws when
        ''' none is found. Only a found name is cached, so a failed lookup is repeated on every
        ''' call.
        ''' </summary>
        Friend Function GetDynamicEntityIdFieldName() As String
            Dim name As String = Nothing

            Dim key As String = $"{CACHE_MSSQL_ENTITY_ID_FIELD_NAME}_{EntityType.Name}"

            If Manifest.DynamicObjectCache.ContainsKey(key) Then
                name = Manifest.DynamicObjectCache.Item(key)
            Else
                For Each _p As Reflection.PropertyInfo In EntityType.GetProperties.SortByName
                    Dim att As IdFieldAttribute = _p.GetCustomAttribute(Of IdFieldAttribute)
                    If att IsNot Nothing Then
                        name = att.DatabaseColumn
                    End If
                Next
                If name = Nothing Then
                    Throw New Exception("No ID column was found in EntityDefinition")
                End If
                Manifest.DynamicObjectCache.Add(key, name)
            End If

            Return name
        End Function

        ''' <summary>
        ''' Uses the same lookup and caching as the id column, but for ModifiedFieldAttribute, with
        ''' its own cache key and error message.
        ''' </summary>
        Friend Function GetDynamicEntityModifiedFieldName() As String
            Dim name As String = Nothing

            Dim key As String = $"{CACHE_MSSQL_ENTITY_MODIFIED_FIELD_NAME}_{EntityType.Name}"

            If Manifest.DynamicObjectCache.ContainsKey(key) Then
                name = Manifest.DynamicObjectCache.Item(key)
            Else
                For Each _p As Reflection.PropertyInfo In EntityType.GetProperties.SortByName
                    Dim att As ModifiedFieldAttribute = _p.GetCustomAttribute(Of ModifiedFieldAttribute)
                    If att IsNot Nothing Then
                        name = att.DatabaseColumn
                    End If
                Next
                If name = Nothing Then
                    Throw New Exception("No modified column was found in EntityDefinition")
                End If
                Manifest.DynamicObjectCache.Add(key, name)
            End If

            Return name
        End Function

        Friend Function GetDynamicEntityTableName() As String
            Dim name As String

            Dim key As String = $"{CACHE_MSSQL_ENTITY_TABLE_NAME}_{EntityType.Name}"

            If Manifest.DynamicObjectCache.ContainsKey(key) Then
                name = Manifest.DynamicObjectCache.Item(key)
            Else
                ' The type must carry an EntityAttribute; otherwise reading DatabaseTable from the
                ' Nothing result throws before anything is cached.
                name = EntityType.GetCustomAttribute(Of EntityAttribute).DatabaseTable
                Manifest.DynamicObjectCache.Add(key, name)
            End If

            Return name
        End Function

        ''' <summary>
        ''' Only the converter's Type is cached. Activator creates a new instance on every call,
        ''' passing Manifest as the single constructor argument, so the converter type needs a
        ''' public constructor accepting it.
        ''' </summary>
        Friend Function GetParameterConverter() As EntityParameterConverter
            Dim parameterConverterType As Type = Nothing

            Dim key As String = $"{CACHE_MSSQL_ENTITY_PARAMETER_TYPE}_{EntityType.Name}"

            If Manifest.DynamicObjectCache.ContainsKey(key) Then
                parameterConverterType = Manifest.DynamicObjectCache.Item(key)
            Else
                Dim _pl As New ParameterConverterLoader(Manifest, Manifest.EntityType)
                parameterConverterType = _pl.GetParameterConverterType()
                Manifest.DynamicObjectCache.Add(key, parameterConverterType)
            End If

            Return Activator.CreateInstance(parameterConverterType, Manifest)
        End Function

        ''' <summary>
        ''' Enthält alle IDs der Felder, die in der Entity definiert sind (siehe Relation über Manifest)
        ''' </summary>
        Friend Function GetDynamicEntityFieldIdList() As IEnumerable(Of Integer)
            ' Collects the Id of every field definition in manifest order. The cached List itself
            ' is returned, so all callers for this type share the same instance.
            Dim result As New List(Of Integer)

            Dim key As String = $"{CACHE_MSSQL_ENTITY_FIELD_ID_LIST}_{EntityType.Name}"

            If Manifest.DynamicObjectCache.ContainsKey(key) Then
                result = Manifest.DynamicObjectCache.Item(key)
            Else
                For Each _d As IBaseFieldDefinition In Manifest.EntityDefinition.Fields
                    result.Add(_d.Id)
                Next
                Manifest.DynamicObjectCache.Add(key, result)
            End If

            Return result
        End Function

        Friend Function GetDynamicEntityFieldIdListSqlString() As String
            Dim result As String

            Dim key As String = $"{CACHE_MSSQL_ENTITY_FIELD_ID_LIST_SQL_STRING}_{EntityType.Name}"

            If Manifest.DynamicObjectCache.ContainsKey(key) Then
                result = Manifest.DynamicObjectCache.Item(key)
            Else
                ' Builds an SQL IN-list from the field Ids, e.g. Ids 3, 7 and 12 give "(3,7,12)".
                ' The first flag puts a comma before every Id except the first; with no fields the
                ' result is "()".
                Dim sb As New StringBuilder()
                Dim first As Boolean = True

                sb.Append("("c)
                For Each _d As IBaseFieldDefinition In Manifest.EntityDefinition.Fields
                    If Not first Then sb.Append(","c)
                    sb.Append(_d.Id)
                    first = False
                Next
                sb.Append(")"c)

                result = sb.ToString
                Manifest.DynamicObjectCache.Add(key, result)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Erzeugt das Create Table statement für die Tabelle die der übergebenen Entity zugeordnet ist
        ''' </summary>
        Friend Function GetDynamicEntityTableCreateQuery(tableName As String, atts As IEnumerable(Of BaseFieldAttribute)) As String
            ' Returns a single batch text: the CREATE TABLE, then an ADD and a CHECK foreign-key
            ' statement for each enum attribute. atts is enumerated twice, so it must yield the
            ' same items both times.
            Dim m As New StringBuilder

            Dim first As Boolean = True

            Dim idAtt As IdFieldAttribute = Nothing
            ' Each attribute's SQL type comes from FieldTypeHelper, and every column after the
            ' first is prefixed with a comma. The last IdFieldAttribute seen becomes the clustered
            ' primary key column.
            For Each _att As BaseFieldAttribute In atts
                If TypeOf _att Is IdFieldAttribute Then
                    idAtt = _att
                End If
                If Not first Then
                    m.Append(","c)
                End If
                Dim type As String = FieldTypeHelper.SwitchFieldDatatypeCreateTable(Manifest, _att.GetType, _att)
                m.Append($"[{_att.DatabaseColumn}] {type}")
                m.AppendLine()
                first = False
            Next

            Dim t As New StringBuilder

            ' The column list already ends with a line break, so the constraint follows directly.
            ' atts must contain at least one IdFieldAttribute, because idAtt.DatabaseColumn is
            ' read here.
            t.Append($"
CREATE TABLE [{tableName}](
{m}  
CONSTRAINT [PK_{tableName}] PRIMARY KEY CLUSTERED 
(
	[{idAtt.DatabaseColumn}] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, OPTIMIZE_FOR_SEQUENTIAL_KEY = OFF) ON [PRIMARY]
) ON [PRIMARY]")


            ' Each enum attribute's list is found in Manifest.EnumLists by matching Id to
            ' EnumListId. The foreign key references that list table's Id column with ON UPDATE NO
            ' ACTION, and the CHECK statement enables it. Example: table tbl_order, list
            ' tbl_status and column status yield FK_tbl_order_tbl_status_status.
            For Each _att As BaseFieldAttribute In atts
                If TypeOf _att Is EnumFieldAttribute Then

                    Dim item As EnumFieldAttribute = _att

                    Dim enumList As EnumFieldList = Nothing

                    For Each obj As EnumFieldList In Manifest.EnumLists
                        If obj.Id = item.EnumListId Then
                            enumList = obj
                            Exit For
                        End If
                    Next

                    t.Append($"
ALTER TABLE [{tableName}]  WITH CHECK ADD  CONSTRAINT [FK_{tableName}_{enumList.DatabaseTable}_{item.DatabaseColumn}] FOREIGN KEY([{item.DatabaseColumn}])
REFERENCES [{enumList.DatabaseTable}] ([Id])
ON UPDATE NO ACTION

ALTER TABLE [{tableName}] CHECK CONSTRAINT [FK_{tableName}_{enumList.DatabaseTable}_{item.DatabaseColumn}]")
                End If

            Next

            Return t.ToString
        End Function

        ''' <summary>
        ''' Keeps, in SortByName order, each property whose BaseFieldAttribute is present and not a
        ''' formula, so formula fields get no column in created tables. Asking for the base
        ''' attribute type also matches derived attributes such as IdFieldAttribute and
        ''' EnumFieldAttribute, which the create query then tells apart.
        ''' </summary>
        Friend Function GetDynamicEntityFieldAttributes(entityType As Type) As IEnumerable(Of BaseFieldAttribute)
            Dim result As New List(Of BaseFieldAttribute)

            For Each _p As Reflection.PropertyInfo In entityType.GetProperties.SortByName
                Dim att As BaseFieldAttribute = _p.GetCustomAttribute(Of BaseFieldAttribute)
                If att IsNot Nothing AndAlso Not att.IsFormula Then
                    result.Add(att)
                End If
            Next

            Return result
        End Function

    End Class
End Namespace
