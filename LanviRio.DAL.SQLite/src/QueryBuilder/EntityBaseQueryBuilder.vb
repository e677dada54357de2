Imports System.Reflection
Imports System.Text
Imports LanviRio.Common
Imports LanviRio.DAL.SQLite.ParameterConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.EntityAttribute
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
    ''' <summary>
    ''' Resolves per-entity metadata and keeps it in Manifest.DynamicObjectCache: table name, id and
    ''' modified column names, the parameter converter type, and field id lists. It also builds
    ''' CREATE TABLE text. The cache is shared by every builder on the same manifest, and each key
    ''' ends in EntityType.Name, so the reflection in these lookups runs once per type name.
    ''' </summary>
    Public MustInherit Class EntityBaseQueryBuilder
        Inherits BaseQueryBuilder

        ''' <summary>
        ''' Each prefix is joined to the type name with an underscore; for a type named Person the
        ''' table-name key is SQLITE_EntityTableNameSql_Person.
        ''' </summary>
        Private Const CACHE_SQLITE_ENTITY_PARAMETER_TYPE As String = "SQLITE_ParameterConvertorType"
        Private Const CACHE_SQLITE_ENTITY_TABLE_NAME As String = "SQLITE_EntityTableNameSql"
        Private Const CACHE_SQLITE_ENTITY_ID_FIELD_NAME As String = "SQLITE_EntityIdFieldNameSql"
        Private Const CACHE_SQLITE_ENTITY_MODIFIED_FIELD_NAME As String = "SQLITE_EntityModifiedFieldNameSql"
        Private Const CACHE_SQLITE_ENTITY_FIELD_ID_LIST As String = "SQLITE_EntityFieldIdList"
        Private Const CACHE_SQLITE_ENTITY_FIELD_ID_LIST_SQL_STRING As String = "SQLITE_EntityFieldIdListSqlString"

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
        ''' Walks the public properties in name order and keeps the DatabaseColumn of the last one
        ''' marked with IdFieldAttribute, so if several are marked, the one whose name sorts last
        ''' wins. Only a found name is cached, so a failed lookup repeats the scan and throws again
        ''' on every call.
        ''' </summary>
        Friend Function GetDynamicEntityIdFieldName() As String
            Dim customIdFieldName As String = Nothing
            Dim cacheKey As String = String.Format("{0}_{1}", CACHE_SQLITE_ENTITY_ID_FIELD_NAME, EntityType.Name)
            If Manifest.DynamicObjectCache.ContainsKey(cacheKey) Then
                customIdFieldName = CStr(Manifest.DynamicObjectCache.Item(cacheKey))
            Else
                For Each p In EntityType.GetProperties.SortByName
                    Dim attID As IdFieldAttribute = p.GetCustomAttribute(Of IdFieldAttribute)()
                    If Not attID Is Nothing Then
                        customIdFieldName = attID.DatabaseColumn
                    End If
                Next

                ' In VB, comparing a String with Nothing is also True for an empty string, so an
                ' IdFieldAttribute whose DatabaseColumn is empty also throws.
                If customIdFieldName = Nothing Then
                    Throw New Exception("No ID column was found in EntityDefinition")
                End If
                Manifest.DynamicObjectCache.Add(cacheKey, customIdFieldName)
            End If
            Return customIdFieldName
        End Function

        ''' <summary>
        ''' Works like GetDynamicEntityIdFieldName but looks for ModifiedFieldAttribute. The same
        ''' last-wins order applies, and an empty column name also throws.
        ''' </summary>
        Friend Function GetDynamicEntityModifiedFieldName() As String
            Dim customModifiedFieldName As String = Nothing
            Dim cacheKey As String = String.Format("{0}_{1}", CACHE_SQLITE_ENTITY_MODIFIED_FIELD_NAME, EntityType.Name)
            If Manifest.DynamicObjectCache.ContainsKey(cacheKey) Then
                customModifiedFieldName = CStr(Manifest.DynamicObjectCache.Item(cacheKey))
            Else
                For Each p In EntityType.GetProperties.SortByName
                    Dim attModified As ModifiedFieldAttribute = p.GetCustomAttribute(Of ModifiedFieldAttribute)()
                    If Not attModified Is Nothing Then
                        customModifiedFieldName = attModified.DatabaseColumn
                    End If
                Next

                If customModifiedFieldName = Nothing Then
                    Throw New Exception("No modified column was found in EntityDefinition")
                End If
                Manifest.DynamicObjectCache.Add(cacheKey, customModifiedFieldName)
            End If
            Return customModifiedFieldName
        End Function

        ''' <summary>
        ''' The type must carry an EntityAttribute. If it has none, GetCustomAttribute returns
        ''' Nothing, reading DatabaseTable throws, and nothing is cached.
        ''' </summary>
        Friend Function GetDynamicEntityTableName() As String
            Dim entityTableName As String
            Dim cacheKey As String = String.Format("{0}_{1}", CACHE_SQLITE_ENTITY_TABLE_NAME, EntityType.Name)
            If Manifest.DynamicObjectCache.ContainsKey(cacheKey) Then
                entityTableName = CStr(Manifest.DynamicObjectCache.Item(cacheKey))
            Else
                Dim entityAttribute As EntityAttribute = EntityType.GetCustomAttribute(Of EntityAttribute)()
                entityTableName = entityAttribute.DatabaseTable
                Manifest.DynamicObjectCache.Add(cacheKey, entityTableName)
            End If
            Return entityTableName
        End Function

        ''' <summary>
        ''' Only the converter's Type is cached. Every call creates a new instance through
        ''' Activator, passing the manifest as the single constructor argument, so the converter
        ''' type needs a public constructor that takes the manifest.
        ''' </summary>
        Friend Function GetParameterConverter() As EntityParameterConverter
            Dim parameterConverterType As Type = Nothing
            Dim cacheKey As String = String.Format("{0}_{1}", CACHE_SQLITE_ENTITY_PARAMETER_TYPE, EntityType.Name)
            If Manifest.DynamicObjectCache.ContainsKey(cacheKey) Then
                parameterConverterType = DirectCast(Manifest.DynamicObjectCache.Item(cacheKey), Type)
            Else
                Dim tsLoader As New ParameterConverterLoader(Manifest, Manifest.EntityType)
                parameterConverterType = tsLoader.GetParameterConverterType
                Manifest.DynamicObjectCache.Add(cacheKey, parameterConverterType)
            End If
            Return DirectCast(Activator.CreateInstance(parameterConverterType, Manifest), EntityParameterConverter)
        End Function

        ''' <summary>
        ''' Gathers the Id of every field in the manifest's entity definition, in definition order.
        ''' The list stored in the cache is the same object that is returned, so any change a caller
        ''' makes to it is seen by later calls.
        ''' </summary>
        Friend Function GetDynamicEntityFieldIdList() As IEnumerable(Of Integer)
            Dim tList As New List(Of Integer)
            Dim cacheKey As String = String.Format("{0}_{1}", CACHE_SQLITE_ENTITY_FIELD_ID_LIST, EntityType.Name)
            If Manifest.DynamicObjectCache.ContainsKey(cacheKey) Then
                tList = DirectCast(Manifest.DynamicObjectCache.Item(cacheKey), List(Of Integer))
            Else
                For Each [field] As IBaseFieldDefinition In Manifest.EntityDefinition.Fields
                    tList.Add([field].Id)
                Next
                Manifest.DynamicObjectCache.Add(cacheKey, tList)
            End If
            Return tList
        End Function

        ''' <summary>
        ''' Produces a parenthesised, comma-separated id list for use in an SQL IN test. For
        ''' example, fields with ids 3, 7 and 12 give (3,7,12). An entity with no fields gives ().
        ''' </summary>
        Friend Function GetDynamicEntityFieldIdListSqlString() As String
            Dim fieldIdsSql As String
            Dim cacheKey As String = String.Format("{0}_{1}", CACHE_SQLITE_ENTITY_FIELD_ID_LIST_SQL_STRING, EntityType.Name)
            If Manifest.DynamicObjectCache.ContainsKey(cacheKey) Then
                fieldIdsSql = CStr(Manifest.DynamicObjectCache.Item(cacheKey))
            Else
                Dim sbColumnExp As New StringBuilder()

                Dim firstColumn As Boolean = True
                sbColumnExp.Append("("c)
                For Each [field] As IBaseFieldDefinition In Manifest.EntityDefinition.Fields
                    If Not firstColumn Then sbColumnExp.Append(","c)
                    sbColumnExp.Append([field].Id)
                    firstColumn = False
                Next
                sbColumnExp.Append(")"c)

                fieldIdsSql = sbColumnExp.ToString
                Manifest.DynamicObjectCache.Add(cacheKey, fieldIdsSql)
            End If
            Return fieldIdsSql
        End Function

        ''' <summary>
        ''' Each attribute becomes one line of the form [column] type postfix, and every column
        ''' except the first is preceded by a comma. FieldTypeHelper picks the type from the
        ''' attribute's class, and the postfix (constraints) from the manifest and the attribute.
        ''' Two attributes a and b give CREATE TABLE [t], then a new line, then ([a] … and a new
        ''' line ,[b] …, followed by a new line and );.
        ''' </summary>
        Friend Function GetDynamicEntityTableCreateQuery(tableName As String, atts As IEnumerable(Of BaseFieldAttribute)) As String
            Dim sbColumnExp As New StringBuilder

            Dim firstColumn As Boolean = True
            For Each att In atts
                If Not firstColumn Then sbColumnExp.Append(","c)
                Dim datatype As String = FieldTypeHelper.SwitchFieldDatatype(att.GetType, att)
                Dim postfix As String = FieldTypeHelper.SwitchFieldDatatypePostfix(Manifest, att)
                sbColumnExp.Append(String.Format("[{0}] {1} {2}", att.DatabaseColumn, datatype, postfix))
                sbColumnExp.AppendLine()
                firstColumn = False
            Next

            Dim sb As New StringBuilder
            sb.Append("CREATE TABLE [")
            sb.Append(tableName)
            sb.Append("]"c)
            sb.AppendLine()
            sb.Append("("c)
            sb.Append(sbColumnExp)
            sb.Append(")"c)
            sb.Append(";"c)

            Return sb.ToString
        End Function

        ''' <summary>
        ''' Returns the BaseFieldAttribute of each property in name order. Properties without one
        ''' are skipped, and so are formula fields, which therefore get no column in the created
        ''' table.
        ''' </summary>
        Friend Function GetDynamicEntityFieldAttributes(entityType As Type) As IEnumerable(Of BaseFieldAttribute)
            Dim retAtts As New List(Of BaseFieldAttribute)
            For Each p In entityType.GetProperties.SortByName
                Dim att As BaseFieldAttribute = p.GetCustomAttribute(Of BaseFieldAttribute)()
                If Not att Is Nothing Then
                    If Not att.IsFormula Then
                        retAtts.Add(att)
                    End If
                End If
            Next
            Return retAtts
        End Function

    End Class
End Namespace
