Imports LanviRio.Domain.Filter

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Reads a filter directory from a filter row at fixed ordinals, with no Offset. Ordinals 1, 5
    ''' and 6 are not read by this converter.
    ''' </summary>
    Public Class FilterDirectoryResultToEntityConverter : Inherits BaseResultToEntityConverter(Of FilterDirectory)
        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As FilterDirectory
            ' The type column is checked before anything else is read, so a row of any other
            ' filter type throws ArgumentOutOfRangeException instead of producing a directory
            ' object.
            Dim filterTypeId = MyBase.GetInteger(dr, 3)
            If filterTypeId <> Filter.FilterType.Directory Then Throw New ArgumentOutOfRangeException("Database did not return correct type")
            Dim returnval As New Domain.Filter.FilterDirectory()
            returnval.Id = MyBase.GetInteger(dr, 0)
            returnval.Modified = MyBase.GetDate(dr, 4)
            returnval.Name = MyBase.GetString(dr, 2)
            returnval.Description = MyBase.GetString(dr, 7)
            returnval.MarkClean()
            Return returnval
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As FilterDirectory) As FilterDirectory
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
