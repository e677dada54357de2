Namespace ResultToEntityConverter

    ''' <summary>
    ''' Passes fourteen columns at fixed ordinals straight into the SchemeFKColumn constructor, in
    ''' ordinal order. Ordinals 8, 9, 10 and 13 are read as 16-bit integers and the rest as strings,
    ''' so the query must return those SQL types in that order.
    ''' </summary>
    Public Class SchemeFKResultToEntityConverter : Inherits BaseResultToEntityConverter(Of Scheme.SchemeFKColumn)
        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As Scheme.SchemeFKColumn
            Return New Scheme.SchemeFKColumn(MyBase.GetString(dr, 0), MyBase.GetString(dr, 1), MyBase.GetString(dr, 2), MyBase.GetString(dr, 3), MyBase.GetString(dr, 4), MyBase.GetString(dr, 5), MyBase.GetString(dr, 6), MyBase.GetString(dr, 7), MyBase.GetInt16(dr, 8), MyBase.GetInt16(dr, 9), MyBase.GetInt16(dr, 10), MyBase.GetString(dr, 11), MyBase.GetString(dr, 12), MyBase.GetInt16(dr, 13))
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As Scheme.SchemeFKColumn) As Scheme.SchemeFKColumn
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
