Imports LanviRio.Domain.FieldDefinition

Namespace ExportCsv
    Partial Public Class ExportCsvEntityTable

        Private _name As String
        Private _description As String
        Private _dynamicColumns As Boolean
        Private _addHeaders As Boolean
        ''' <summary>
        ''' Delimiter and enclosing character are single Chars, so a multi-character separator
        ''' cannot be stored.
        ''' </summary>
        Private _delimiter As Char
        Private _enclosingChar As Char
        ''' <summary>
        ''' Direction paired with _sortField, the field the rows are sorted by.
        ''' </summary>
        Private _sortOrder As ComponentModel.ListSortDirection
        Private _sortField As IBaseFieldDefinition

    End Class

    Partial Public Class ExportCsvEntityTableColumn

        Private _field As IBaseFieldDefinition
        Private _customHeaderText As String
        ''' <summary>
        ''' The position EntityToCsvLoader sorts the columns by before emitting header and row code.
        ''' </summary>
        Private _order As Integer

    End Class
End Namespace
