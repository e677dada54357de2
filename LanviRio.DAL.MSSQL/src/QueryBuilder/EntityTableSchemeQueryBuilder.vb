Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Manifest
Namespace QueryBuilder
    Public Class EntityTableSchemeQueryBuilder

		Inherits EntityBaseQueryBuilder

        Public Sub New(manifest As IManifest, entityType As Type)
            MyBase.New(manifest, entityType)
        End Sub

        Public Function GetTableSchemeQuery() As SqlCommand

            Dim m As New SqlCommand With {.CommandText = GetDynamicEntityTableSchemeQuery()}
            m.Parameters.Add("@tableName", SqlDbType.NVarChar).Value = GetDynamicEntityTableName()

            Return m

        End Function

        Public Function GetTableFKSchemeQuery() As SqlCommand

            Dim m As New SqlCommand With {.CommandText = GetDynamicEntityTableFKSchemeQuery()}
            m.Parameters.Add("@tableName", SqlDbType.NVarChar).Value = GetDynamicEntityTableName()

            Return m

        End Function

        Public Function GetTableExistsQuery() As SqlCommand

            Dim m As New SqlCommand With {.CommandText = GetTableExistsQueryCommandText()}
            Dim tableName = GetDynamicEntityTableName()
            m.Parameters.Add("@tableName", SqlDbType.NVarChar).Value = tableName

            Return m

        End Function

        Private Function GetDynamicEntityTableSchemeQuery() As String

            ' Returns one row per column from INFORMATION_SCHEMA.COLUMNS. IS_NULLABLE is turned
            ' into a NOT_NULLABLE bit, and PK is set to 1 where the column equals the column of a
            ' key constraint whose name starts with PK. Both lookups filter on TABLE_NAME alone,
            ' not on schema.
            Return "
select ORDINAL_POSITION,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH,
(CASE WHEN IS_NULLABLE = 'NO' THEN CAST(1 AS BIT) ELSE CAST(0 AS BIT) END) AS NOT_NULLABLE, COLUMN_DEFAULT,
(CASE WHEN (select COLUMN_NAME
from INFORMATION_SCHEMA.KEY_COLUMN_USAGE
where TABLE_NAME=@tableName AND CONSTRAINT_NAME LIKE 'PK%') = COLUMN_NAME THEN CAST(1 AS BIT) else CAST(0 AS BIT) END) AS PK,
COLLATION_NAME
from INFORMATION_SCHEMA.COLUMNS
where TABLE_NAME=@tableName"

        End Function

        Private Function GetDynamicEntityTableFKSchemeQuery() As String

            ' sp_fkeys with @fktable_name lists the foreign keys defined on this table, one row
            ' per key column. This includes the enum-list keys that the create builders add.
            Return "EXEC sp_fkeys @fktable_name=@tableName"

        End Function
    End Class
End Namespace
