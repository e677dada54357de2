Imports LanviRio.Domain.FieldIdIntegrity

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Turns each row's first two columns, read as integers at fixed ordinals 0 and 1, into an
    ''' IntegrityCheckId through its constructor. There is no Offset and no MarkClean call, so the
    ''' row must start with those two values.
    ''' </summary>
    Public Class FieldIdIntegrityResultToEntityConverter : Inherits ResultToEntityConverter.BaseResultToEntityConverter(Of IntegrityCheckId)
        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As IntegrityCheckId
            Return New IntegrityCheckId(MyBase.GetInteger(dr, 0), MyBase.GetInteger(dr, 1))
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As IntegrityCheckId) As IntegrityCheckId
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
