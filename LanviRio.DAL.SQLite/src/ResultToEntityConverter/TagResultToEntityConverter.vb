Imports System.Data.SQLite
Imports LanviRio.Domain.Tag

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Maps a row into a Tag using three fields: 0 is the id, 1 the name and 2 the modified date.
    ''' </summary>
    Public Class TagResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of Tag)

        ''' <summary>
        ''' Added to each field index, so a tag's three fields can be read from a joined row where
        ''' they do not start at field 0.
        ''' </summary>
        Public Property Offset As Integer = 0

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As Tag
            Dim ent As New Tag
            ent.Id = GetInteger(dr, 0 + Me.Offset)
            ent.Modified = GetDate(dr, 2 + Me.Offset)
            ent.Name = GetString(dr, 1 + Me.Offset)
            ' Marking the tag clean after loading keeps it from counting as changed.
            ent.MarkClean()
            Return ent
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As Tag) As Tag
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
