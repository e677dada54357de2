Imports Microsoft.Data.SqlClient
Imports System.Text
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Namespace QueryBuilder
    ''' <summary>
    ''' Emits SQL Server DDL text for one record type. Every method returns a SqlCommand that holds
    ''' only CommandText, so the caller must supply the connection and any transaction before
    ''' executing it.
    ''' </summary>
    Public Class EntityTableCreateQueryBuilder

		Inherits EntityBaseQueryBuilder

        Public Sub New(manifest As IManifest, entityType As Type)
            MyBase.New(manifest, entityType)
        End Sub

        ''' <summary>
        ''' Builds one batch. It starts with the entity table, whose text from the base builder
        ''' already includes one enum-list foreign key per enum field, and then adds the tag-link
        ''' table. The order matters because the tag table's foreign key to the entity table is
        ''' checked when that statement runs, so the referenced table must exist earlier in the
        ''' batch.
        ''' </summary>
        Public Function GetCreateTableQuery() As SqlCommand

            Dim m As New StringBuilder

            m.AppendLine(GetDynamicEntityTableCreateQuery(GetDynamicEntityTableName(), GetDynamicEntityFieldAttributes(EntityType)))
            m.AppendLine(GetDynamicEntityTagsCreateTableQuery())

            Return New SqlCommand With {.CommandText = m.ToString()}

        End Function

        ''' <summary>
        ''' Produces the same columns and constraints as the main table, but under a caller-given
        ''' name and without the tag-link table. Constraint names are derived from tableName, so
        ''' they do not collide with the main table's.
        ''' </summary>
        Public Function GetCustomCreateTableQuery(tableName As String) As SqlCommand

            Return New SqlCommand With {.CommandText = GetDynamicEntityTableCreateQuery(tableName, GetDynamicEntityFieldAttributes(EntityType))}

        End Function

        Private Function GetDynamicEntityTagsCreateTableQuery() As String

            Dim tableName = GetDynamicEntityTableName()

            Dim tagtablename = Manifest.EntityDefinition.DatabaseTableTagMapping.TableName

            ' The link table's clustered key is the pair of record id and tagId, so a tag can be
            ' attached to a record only once. Both foreign keys cascade on delete, so removing a
            ' tag or a record removes its links. A tbl_tags table with an Id column must already
            ' exist.
            Return $"
CREATE TABLE [{tagtablename}](
	[{Manifest.EntityDefinition.DatabaseTableTagMapping.ColumnNameA}] [int] NOT NULL,
	[tagId] [int] NOT NULL,
 CONSTRAINT [PK_{tagtablename}] PRIMARY KEY CLUSTERED 
(
	[{Manifest.EntityDefinition.DatabaseTableTagMapping.ColumnNameA}] ASC,
	[tagId] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, OPTIMIZE_FOR_SEQUENTIAL_KEY = OFF) ON [PRIMARY]
) ON [PRIMARY]

ALTER TABLE [{tagtablename}]  WITH CHECK ADD  CONSTRAINT [FK_{tagtablename}_tbl_tags] FOREIGN KEY([tagId])
REFERENCES [tbl_tags] ([Id])
ON DELETE CASCADE

ALTER TABLE [{tagtablename}] CHECK CONSTRAINT [FK_{tagtablename}_tbl_tags]

ALTER TABLE [{tagtablename}]  WITH CHECK ADD  CONSTRAINT [FK_{tagtablename}_{Manifest.EntityDefinition.DatabaseTable}] FOREIGN KEY([{Manifest.EntityDefinition.DatabaseTableTagMapping.ColumnNameA}])
REFERENCES [{Manifest.EntityDefinition.DatabaseTable}] ([{GetDynamicEntityIdFieldName()}])
ON DELETE CASCADE

ALTER TABLE [{tagtablename}] CHECK CONSTRAINT [FK_{tagtablename}_{Manifest.EntityDefinition.DatabaseTable}]
"
        End Function

        ''' <summary>
        ''' For each enum field in the manifest, finds the list whose Id equals EnumListId and
        ''' appends an ADD and a CHECK statement; with no enum fields the command text is empty.
        ''' Example: table tbl_customer, list table tbl_status and column statusId give constraint
        ''' FK_tbl_customer_tbl_status_statusId.
        ''' </summary>
        Public Function GetCreateEnumForeignKeysQuery() As SqlCommand

            Dim m As New SqlCommand
            Dim t As New StringBuilder

            For Each baseFieldDefinition As IBaseFieldDefinition In Manifest.EntityDefinition.Fields
                If TypeOf baseFieldDefinition Is EnumFieldDefinition Then

                    Dim item As EnumFieldDefinition = baseFieldDefinition

                    Dim enumList As EnumFieldList = Nothing

                    For Each obj As EnumFieldList In Manifest.EnumLists
                        If obj.Id = item.EnumListId Then
                            enumList = obj
                            Exit For
                        End If
                    Next

                    t.Append($"
ALTER TABLE [{Manifest.EntityDefinition.DatabaseTable}]  WITH CHECK ADD  CONSTRAINT [FK_{Manifest.EntityDefinition.DatabaseTable}_{enumList.DatabaseTable}_{item.DatabaseColumn}] FOREIGN KEY([{item.DatabaseColumn}])
REFERENCES [{enumList.DatabaseTable}] ([Id])
ON UPDATE NO ACTION

ALTER TABLE [{Manifest.EntityDefinition.DatabaseTable}] CHECK CONSTRAINT [FK_{Manifest.EntityDefinition.DatabaseTable}_{enumList.DatabaseTable}_{item.DatabaseColumn}]")
                End If

            Next

            m.CommandText = t.ToString

            Return m

        End Function


    End Class
End Namespace
