Imports System.Data.SQLite

Namespace QueryBuilder
Public Class FieldIdIntegrityConditionsQueryBuilder
    Inherits LanviRio.DAL.SQLite.QueryBuilder.EntityBaseQueryBuilder

    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest, entityType As Type)
        MyBase.New(manifest, entityType)
    End Sub

    Public Function GetFieldIdIntegrityCheckQuery() As SQLiteCommand
        Dim fields As String = Me.GetDynamicEntityFieldIdListSQLstring()

        ' Rows whose Entity_field_id is -1 are excluded before grouping, so they are never
        ' reported. Any other id missing from the current list is reported with its count; for
        ' example, 8 used twice gives 8 and 2.
        Return New SQLiteCommand With {
            .CommandText = String.Format("SELECT DISTINCT(Entity_field_id) AS UnknownFieldId, COUNT(Entity_field_id) AS UnknownFieldIdCount FROM tbl_conditions WHERE Entity_field_id not in {0} AND Entity_field_id <> -1 GROUP BY Entity_field_id", fields)
        }
    End Function

End Class
End Namespace
