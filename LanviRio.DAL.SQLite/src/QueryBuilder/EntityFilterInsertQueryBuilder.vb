Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite

Namespace QueryBuilder

    Public Class EntityFilterInsertQueryBuilder
        Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' The commands must run in list order. The delete empties the startup table, so the
        ''' inserts replace the list rather than add to it, and an empty sequence leaves it empty.
        ''' Filters get order 0, 1, 2 by their position in the sequence.
        ''' </summary>
        Public Function GetInsertStartupFiltersQuery(filters As IEnumerable(Of EntityFilter)) As List(Of SQLiteCommand)

            Dim result As New List(Of SQLiteCommand)

            'First delete all items from startup (this sets the new startup list)
            Dim deleteCmd As New SQLiteCommand
            deleteCmd.CommandText = "DELETE FROM tbl_filters_startup;"

            result.Add(deleteCmd)

            'Add filter with given ids
            Dim order = 0
            For Each flt As EntityFilter In filters

                Dim insertCmd As New SQLiteCommand
                ' A row skipped by OR IGNORE still uses up its order number. The modified value is
                ' the current UTC time with milliseconds.
                insertCmd.CommandText = "INSERT OR IGNORE INTO tbl_filters_startup (filter_id,[order],modified) VALUES (@filter_id,@order,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));"

                insertCmd.Parameters.Add("@filter_id", DbType.Int32).Value = flt.Id
                insertCmd.Parameters.Add("@order", DbType.Int32).Value = order

                result.Add(insertCmd)
                order += 1
            Next

            Return result

        End Function

    End Class

End Namespace
