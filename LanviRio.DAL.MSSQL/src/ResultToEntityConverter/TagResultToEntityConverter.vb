Imports LanviRio.Domain.Tag

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Reads a tag's Id, Name and Modified from three consecutive ordinals starting at Offset, then
    ''' marks the tag clean.
    ''' </summary>
    Public Class TagResultToEntityConverter : Inherits BaseResultToEntityConverter(Of Domain.Tag.Tag)
        ''' <summary>
        ''' Lets the tag columns sit later in a wider row. With Offset 5, Id is at ordinal 5, Name
        ''' at 6 and Modified at 7.
        ''' </summary>
        Public Property Offset As Integer = 0

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As Domain.Tag.Tag
            Dim returnval As New Domain.Tag.Tag()
            returnval.Id = MyBase.GetInteger(dr, 0 + Me.Offset)
            returnval.Modified = MyBase.GetDate(dr, 2 + Me.Offset)
            returnval.Name = MyBase.GetString(dr, 1 + Me.Offset)
            returnval.MarkClean()
            Return returnval
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As Domain.Tag.Tag) As Domain.Tag.Tag
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
