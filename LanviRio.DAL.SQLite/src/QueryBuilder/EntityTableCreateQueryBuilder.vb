Imports System.Text
Imports LanviRio.DAL.SQLite.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.EntityAttribute
Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite

Namespace QueryBuilder
    ''' <summary>
    ''' Builds the CREATE TABLE statements for one entity type, using the table name, id column and
    ''' field attributes that EntityBaseQueryBuilder reads from the type and the manifest.
    ''' </summary>
    Public Class EntityTableCreateQueryBuilder
        Inherits EntityBaseQueryBuilder

        Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
            MyBase.New(manifest, entityType)
        End Sub

        ''' <summary>
        ''' Both statements go into one CommandText, one after the other. The entity table comes
        ''' first and the tag link table second, because the link table's foreign key refers to the
        ''' entity table.
        ''' </summary>
        Public Function GetCreateTableQuery() As SQLiteCommand
            Dim sb As New StringBuilder
            sb.AppendLine(GetDynamicEntityTableCreateQuery(GetDynamicEntityTableName(), GetDynamicEntityFieldAttributes(EntityType)))
            sb.AppendLine(GetDynamicEntityTagsCreateTableQuery())

            Dim command As New SQLiteCommand() With {
            .CommandText = sb.ToString()
        }
            Return command
        End Function

        ''' <summary>
        ''' Creates only the entity table, under the given name and with the same columns. No tag
        ''' link table is created here.
        ''' </summary>
        Public Function GetCustomCreateTableQuery(tableName As String) As SQLiteCommand
            Dim command As New SQLiteCommand() With {
                .CommandText = GetDynamicEntityTableCreateQuery(tableName, GetDynamicEntityFieldAttributes(EntityType))
            }
            Return command
        End Function

        ''' <summary>
        ''' The link table name and its entity column come from the manifest's tag mapping. The
        ''' entity column references the entity table's id column and tagId references tbl_tags.Id,
        ''' both with ON DELETE CASCADE, so deleting an entity or a tag removes its link rows. The
        ''' composite primary key keeps each entity–tag pair unique.
        ''' </summary>
        Private Function GetDynamicEntityTagsCreateTableQuery() As String
            Dim sbColumnExp As New StringBuilder
            Dim tableName As String = GetDynamicEntityTableName()

            Dim TagsTable As String = Manifest.EntityDefinition.DatabaseTableTagMapping.TableName
            ' Constraint names are derived from the link table name; for a link table T they are
            ' FK_T_Entity, FK_T_Tag and sqlite_autoindex_T.
            Dim FK_EntityToTag As String = String.Format("FK_{0}_Entity", TagsTable)
            Dim FK_TagToTag As String = String.Format("FK_{0}_Tag", TagsTable)
            Dim PK_EntityTag As String = String.Format("sqlite_autoindex_{0}", TagsTable)

            sbColumnExp.AppendLine(String.Format("CREATE TABLE [{0}] (", TagsTable))
            sbColumnExp.AppendLine(String.Format("[{0}] INTEGER NOT NULL CONSTRAINT [{3}] REFERENCES [{1}]([{2}]) ON DELETE CASCADE,",
                                                 Manifest.EntityDefinition.DatabaseTableTagMapping.ColumnNameA, Manifest.EntityDefinition.DatabaseTable,
                                                 GetDynamicEntityIdFieldName(), FK_EntityToTag))
            sbColumnExp.AppendLine(String.Format("[tagId] INTEGER NOT NULL CONSTRAINT [{0}] REFERENCES [tbl_tags]([Id]) ON DELETE CASCADE, ", FK_TagToTag))
            sbColumnExp.AppendLine(String.Format("CONSTRAINT [{0}] PRIMARY KEY ([{1}], [tagId]));", PK_EntityTag, Manifest.EntityDefinition.DatabaseTableTagMapping.ColumnNameA))
            Return sbColumnExp.ToString()
        End Function

    End Class

End Namespace
