Imports System.Data.SQLite
Imports LanviRio.Domain.Filter

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Maps a filter row into a directory entry. It reads the fields out of order: 0 is the id, 2
    ''' the name, 4 the modified date and 7 the description. Fields 1, 5 and 6 are not used here.
    ''' </summary>
    Public Class FilterDirectoryResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of FilterDirectory)

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As FilterDirectory
            ' Only the directory type code 1000 is accepted. Any other type throws before an
            ' entity is built, so the query must return directory rows only.
            Dim tmp As Integer = GetInteger(dr, 3) 'FilterType, should be 1000
            If tmp <> Filter.FilterType.Directory Then Throw New ArgumentOutOfRangeException("Database did not return correct type")

            Dim ent As New FilterDirectory
            ent.Id = GetInteger(dr, 0)
            ent.Modified = GetDate(dr, 4)
            ent.Name = GetString(dr, 2)
            ent.Description = GetString(dr, 7)
            ent.MarkClean()
            Return ent
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As FilterDirectory) As FilterDirectory
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
