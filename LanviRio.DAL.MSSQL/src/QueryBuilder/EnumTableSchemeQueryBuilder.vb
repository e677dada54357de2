Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
Public Class EnumTableSchemeQueryBuilder
	Inherits BaseQueryBuilder
	
	Private _EnumFieldList As EnumFieldList
		Public ReadOnly Property EnumFieldList As EnumFieldList
			Get
				Return _EnumFieldList
			End Get
		End Property

	Public Sub New(ByVal manifest As IManifest, ByVal enumFieldList As EnumFieldList)
		MyBase.New(manifest)
		_EnumFieldList = enumFieldList
	End Sub

	''' <summary>
	''' Returns one row per column, giving position, type, maximum length, a NOT_NULLABLE bit
	''' inverted from IS_NULLABLE, the default, a PK flag and the collation.
	''' </summary>
	Public Function GetTableSchemeQuery() As SqlCommand
		Dim CMD As New SqlCommand
		CMD.CommandText = GetDynamicEntityTableSchemeQuery()
		CMD.Parameters.Add("@tableName", SqlDbType.NVarChar).Value = EnumFieldList.DatabaseTable
		Return CMD
	End Function

	Public Function GetTableExistsQuery() As SqlCommand
		Dim CMD As New SqlCommand
		CMD.CommandText = GetTableExistsQueryCommandText()
		CMD.Parameters.Add("@tableName", SqlDbType.NVarChar).Value = EnumFieldList.DatabaseTable
		Return CMD
	End Function

	''' <summary>
	''' The PK flag compares each column with a scalar subquery over key columns whose constraint
	''' name starts with "PK". A primary key spanning several columns makes that subquery return
	''' multiple rows, and SQL Server then raises an error. Both lookups match on TABLE_NAME alone,
	''' in any schema.
	''' </summary>
	Private Function GetDynamicEntityTableSchemeQuery() As String
		Dim schemeSql As String = "
select ORDINAL_POSITION,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH,
(CASE WHEN IS_NULLABLE = 'NO' THEN cast(1 as bit) ELSE cast(0 as bit) END) AS NOT_NULLABLE, COLUMN_DEFAULT,
(CASE WHEN (select COLUMN_NAME
from INFORMATION_SCHEMA.KEY_COLUMN_USAGE
where TABLE_NAME=@tableName AND CONSTRAINT_NAME LIKE 'PK%') = COLUMN_NAME THEN CAST(1 AS BIT) else CAST(0 AS BIT) END) AS PK,
COLLATION_NAME
from INFORMATION_SCHEMA.COLUMNS
where TABLE_NAME=@tableName
"
		Return schemeSql
	End Function


End Class
End Namespace
