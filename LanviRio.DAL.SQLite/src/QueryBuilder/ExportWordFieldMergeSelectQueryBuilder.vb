Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class ExportWordFieldMergeSelectQueryBuilder
    Inherits BaseQueryBuilder

#Region " Base queries "

    ''' <summary>
    ''' The column order here fixes the ordinal positions that readers see. Modified is stored as
    ''' UTC and converted to local time, with fractional seconds, on the way out.
    ''' </summary>
    Private Const BASE_SELECT_SQL As String = "SELECT Id,Name,Description,TemplatePath,SaveAsType,OpenAfterExport,UseTempPath," &
                                               "strftime('%Y-%m-%d %H:%M:%f',Modified, 'localtime')" &
                                               " FROM tbl_export_word_field_merge"
    Private Const BASE_ORDER_SQL As String = "ORDER BY Name COLLATE NOCASE ASC"

#End Region

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Function GetSelectQuery() As SQLiteCommand
        Dim r As New SQLiteCommand
        r.CommandText = String.Format("{0} {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        Return r
    End Function

    ''' <summary>
    ''' Uses the same columns and ordering as GetSelectQuery, so one row reader fits both. An
    ''' unknown id returns an empty result.
    ''' </summary>
    Public Function GetSelectByIdQuery(id As Integer) As SQLiteCommand
        Dim r As New SQLiteCommand
        r.CommandText = String.Format("{0} WHERE tbl_export_word_field_merge.Id=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        r.Parameters.Add("@id", Data.DbType.Int32).Value = id
        Return r
    End Function

End Class
End Namespace
