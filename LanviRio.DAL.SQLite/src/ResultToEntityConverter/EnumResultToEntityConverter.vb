Imports System.Data.SQLite
Imports LanviRio.Domain.FieldDefinition

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Turns a row with the item id in column 0 and its text in column 1 into a new EnumFieldItem.
    ''' A NULL id becomes 0 and NULL text becomes Nothing.
    ''' </summary>
    Public Class EnumResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of EnumFieldItem)

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As EnumFieldItem
            Return New EnumFieldItem(GetInteger(dr, 0), GetString(dr, 1))
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As EnumFieldItem) As EnumFieldItem
            Throw New NotImplementedException
        End Function

    End Class

End Namespace
