Namespace ResultToEntityConverter

    ''' <summary>
    ''' Creates a SchemeTableColumn from fixed ordinals, guarding the three nullable ones with
    ''' IsDBNull before reading them.
    ''' </summary>
    Public Class SchemeTableResultToEntityConverter : Inherits BaseResultToEntityConverter(Of Scheme.SchemeTableColumn)
        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As Scheme.SchemeTableColumn
            ' A NULL maximum length leaves this at 0, the Integer default, so 0 here also means no
            ' stated length.
            Dim characterMaximumLength As Integer
            If Not (dr.IsDBNull(3)) Then
                characterMaximumLength = MyBase.GetInteger(dr, 3)
            End If
            ' A NULL default or NULL referenced table name stays Nothing instead of being read, so
            ' rows that lack these values still convert.
            Dim columnDefault As String = Nothing
            If Not (dr.IsDBNull(5)) Then
                columnDefault = MyBase.GetString(dr, 5)
            End If
            Dim referencedTableName As String = Nothing
            If Not (dr.IsDBNull(7)) Then
                referencedTableName = MyBase.GetString(dr, 7)
            End If
            Return New Scheme.SchemeTableColumn(MyBase.GetInteger(dr, 0), MyBase.GetString(dr, 1), MyBase.GetString(dr, 2), characterMaximumLength, MyBase.GetBoolean(dr, 4), columnDefault, MyBase.GetBoolean(dr, 6), referencedTableName)
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As Scheme.SchemeTableColumn) As Scheme.SchemeTableColumn
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
