Imports LanviRio.DAL.MSSQL.QueryBuilder.EntityColumnExpression
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace Helpers
Public Class ColumnNameHelper

    ''' <summary>
    ''' Gets the column name in a table or as an alias of a table
    ''' </summary>
    Public Shared Function GetFullyQualifiedColumnName(entityTableName As String, columnName As String) As String
        ' Joins the two names with a dot and adds no brackets or quoting, e.g. Person and Name
        ' give Person.Name.
        Return $"{entityTableName}.{columnName}"
    End Function

    Public Shared Function GetFullyQualifiedColumnName(manifest As IManifest, entityTableName As String, field As IBaseFieldDefinition) As String
        ' Formula fields are resolved to the expression EntityColumnExpressionBuilder builds for
        ' them, with entityTableName as the table alias, instead of a plain column reference on
        ' DatabaseColumn.
        If field.IsFormula Then
            Return EntityColumnExpressionBuilder.GetColumnExpression(manifest, field, entityTableName, False).ColumnColumnExpression
        Else
            Return $"{entityTableName}.{field.DatabaseColumn}"
        End If
    End Function

End Class
End Namespace
