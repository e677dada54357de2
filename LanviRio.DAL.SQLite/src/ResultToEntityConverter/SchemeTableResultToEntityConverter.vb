Imports System.Data.SQLite
Imports LanviRio.DAL.SQLite.Scheme

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Converts one table schema row into a SchemeTableColumn. It has no offset, so the six fields
    ''' must come first and in order.
    ''' </summary>
    Public Class SchemeTableResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of SchemeTableColumn)

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As SchemeTableColumn
            Dim defaultValue As String = Nothing
            ' The default value is the only field checked for null. A null field becomes Nothing
            ' instead of being passed to GetString.
            If Not dr.IsDBNull(4) Then defaultValue = GetString(dr, 4)
            ' Fields 3 and 5 are read as booleans for the not-null and primary-key flags.
            Return New SchemeTableColumn(
                GetInteger(dr, 0),
                GetString(dr, 1),
                GetString(dr, 2),
                GetBoolean(dr, 3),
                defaultValue,
                GetBoolean(dr, 5)
            )
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As SchemeTableColumn) As SchemeTableColumn
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
