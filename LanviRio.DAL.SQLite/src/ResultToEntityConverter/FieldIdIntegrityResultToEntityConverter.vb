Imports System.Data.SQLite
Imports LanviRio.Domain.FieldIdIntegrity

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Builds an IntegrityCheckId from the first two fields of the current row, in order. There is
    ''' no offset, so the query must return those two integers first.
    ''' </summary>
    Public Class FieldIdIntegrityResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of IntegrityCheckId)

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As IntegrityCheckId
            Return New IntegrityCheckId(GetInteger(dr, 0), GetInteger(dr, 1))
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As IntegrityCheckId) As IntegrityCheckId
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
