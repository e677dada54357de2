Imports Microsoft.Data.SqlClient
Imports System.Text
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
    Public Class EntityTableDropQueryBuilder

		Inherits EntityBaseQueryBuilder

        Public Sub New(manifest As IManifest, entityType As Type)
            MyBase.New(manifest, entityType)
        End Sub

        Public Function GetDropTableQuery() As SqlCommand

            Dim m As New SqlCommand
            Dim tableName = GetDynamicEntityTableName()
            ' The table name is placed in the text unbracketed, exactly as the EntityAttribute
            ' supplies it.
            m.CommandText = $"DROP TABLE {tableName}"

            Return m

        End Function

        ''' <summary>
        ''' Appends one ALTER TABLE ... DROP CONSTRAINT per enum field, each ended with a semicolon.
        ''' Names follow the FK_&lt;table&gt;_&lt;list table&gt;_&lt;column&gt; pattern the create
        ''' builders use, with the list table read from the field's EnumList. With no enum fields
        ''' the text is empty.
        ''' </summary>
        Public Function GetDropEnumForeignKeysQuery() As SqlCommand
            Dim m As New SqlCommand
            Dim c As New StringBuilder

            For Each baseFieldDefinition As IBaseFieldDefinition In Manifest.EntityDefinition.Fields
                If TypeOf baseFieldDefinition Is EnumFieldDefinition Then

                    Dim item As EnumFieldDefinition = baseFieldDefinition
                    c.AppendLine($"ALTER TABLE {Manifest.EntityDefinition.DatabaseTable} DROP CONSTRAINT FK_{Manifest.EntityDefinition.DatabaseTable}_{item.EnumList.DatabaseTable}_{item.DatabaseColumn};")

                End If

            Next

            m.CommandText = c.ToString


            Return m

        End Function


    End Class
End Namespace
