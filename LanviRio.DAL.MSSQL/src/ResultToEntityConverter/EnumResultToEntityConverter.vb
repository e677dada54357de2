Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition

Namespace ResultToEntityConverter
''' <summary>
''' Builds an EnumFieldItem from the id in column 0 and the text in column 1; a NULL id becomes 0
''' and NULL text becomes Nothing.
''' </summary>
Public Class EnumResultToEntityConverter
    Inherits BaseResultToEntityConverter(Of EnumFieldItem)

    Public Overrides Function ConvertToEntityBase(dr As SqlDataReader) As EnumFieldItem
        Return New EnumFieldItem(GetInteger(dr, 0), GetString(dr, 1))

    End Function

    ''' <summary>
    ''' Only new items are produced; this overload always throws.
    ''' </summary>
    Public Overrides Function ConvertToEntityBase(dr As SqlDataReader, ent As EnumFieldItem) As EnumFieldItem
        Throw New NotImplementedException()
    End Function
End Class
End Namespace
