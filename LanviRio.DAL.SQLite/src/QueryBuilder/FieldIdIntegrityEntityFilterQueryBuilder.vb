Imports System.Data.SQLite

Namespace QueryBuilder
Public Class FieldIdIntegrityEntityFilterQueryBuilder
    Inherits LanviRio.DAL.SQLite.QueryBuilder.EntityBaseQueryBuilder

    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest, entityType As Type)
        MyBase.New(manifest, entityType)
    End Sub

    ''' <summary>
    ''' Reports each field_id in tbl_filters_view that is missing from the entity's current field
    ''' list, with its usage count. For example, field_id 12 used by four views and absent from the
    ''' list yields 12 with count 4.
    ''' </summary>
    Public Function GetFieldIdIntegrityCheckQuery() As SQLiteCommand
        Dim fields As String = Me.GetDynamicEntityFieldIdListSQLstring()

        Return New SQLiteCommand() With {
            .CommandText = String.Format("SELECT DISTINCT(field_id) AS UnknownFieldId, COUNT(field_id) AS UnknownFieldIdCount FROM tbl_filters_view WHERE field_id NOT IN {0} GROUP BY field_id", fields)
        }
    End Function

End Class
End Namespace
