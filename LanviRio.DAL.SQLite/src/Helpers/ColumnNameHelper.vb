Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition

Namespace Helpers

    Public Class ColumnNameHelper

        ''' <summary>
        ''' Joins table and column with a dot and adds no quoting, so ("Contacts", "Name") gives
        ''' "Contacts.Name".
        ''' </summary>
        Public Shared Function GetFullyQualifiedColumnName(entityTableName As String, columnName As String) As String
            Return String.Format("{0}.{1}", entityTableName, columnName)
        End Function

        ''' <summary>
        ''' Formula fields return DatabaseColumn as it stands, with no table prefix. Modified fields
        ''' are wrapped in strftime with 'localtime', which treats the stored value as UTC and reads
        ''' it back as local time with fractional seconds.
        ''' </summary>
        Public Shared Function GetFullyQualifiedColumnName(entityTableName As String, field As IBaseFieldDefinition) As String
            If field.IsFormula Then
                Return field.DatabaseColumn
            ElseIf TypeOf field Is ModifiedFieldDefinition Then
                Return String.Format("strftime('%Y-%m-%d %H:%M:%f',{0}.{1}, 'localtime')", entityTableName, field.DatabaseColumn)
            Else
                Return String.Format("{0}.{1}", entityTableName, field.DatabaseColumn)
            End If
        End Function

    End Class
End Namespace
