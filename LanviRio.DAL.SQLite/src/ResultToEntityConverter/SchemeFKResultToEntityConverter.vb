Imports System.Data.SQLite
Imports LanviRio.DAL.SQLite.Scheme

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Converts one foreign key row into a SchemeFKColumn. It has no offset and does not call
    ''' MarkClean.
    ''' </summary>
    Public Class SchemeFKResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of SchemeFKColumn)

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As SchemeFKColumn
            ' Fields 0 to 7 are passed by position, so the query's column order must match the
            ' constructor's parameter order exactly.
            Return New SchemeFKColumn(
                GetInteger(dr, 0),
                GetInteger(dr, 1),
                GetString(dr, 2),
                GetString(dr, 3),
                GetString(dr, 4),
                GetString(dr, 5),
                GetString(dr, 6),
                GetString(dr, 7)
            )
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As SchemeFKColumn) As SchemeFKColumn
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
