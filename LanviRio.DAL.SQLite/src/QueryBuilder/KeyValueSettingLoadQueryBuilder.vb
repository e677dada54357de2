Imports System.Data.SQLite
Imports LanviRio.Domain.KeyValueSetting
Imports LanviRio.Common
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class KeyValueSettingLoadQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Reads every row of the settings table with no filter. Each row has only the value column for
    ''' its key's type filled, because the save builder writes one value column per row, so a reader
    ''' must pick the column by type.
    ''' </summary>
    Public Function GetLoadQuery(ent As IKeyValueContainer) As SQLiteCommand
        Dim cmd As New SQLiteCommand
        cmd.CommandText = "SELECT Key,ValueBoolean,ValueInteger,ValueString,ValueDouble FROM tbl_keyvalue_settings"
        Return cmd
    End Function
End Class
End Namespace
