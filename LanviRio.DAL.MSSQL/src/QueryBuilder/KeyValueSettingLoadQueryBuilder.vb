Imports LanviRio.Domain.KeyValueSetting
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

Public Class KeyValueSettingLoadQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Reads every row of the settings table with no filter. Each row carries its key and four
    ''' typed value columns, ValueBoolean, ValueInteger, ValueString and ValueDouble.
    ''' </summary>
    Public Function GetLoadQuery(ByVal ent As IKeyValueContainer) As SqlCommand
        Dim cmd As New SqlCommand
        cmd.CommandText = "SELECT [Key],ValueBoolean,ValueInteger,ValueString,ValueDouble " &
                          "FROM tbl_keyvalue_settings"

        Return cmd
    End Function

End Class

End Namespace
