Imports Microsoft.Data
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder

    ''' <summary>
    ''' Builds the batch that replaces the stored list of startup filters. The commands must run in
    ''' list order, so the table is cleared before the inserts.
    ''' </summary>
    Public Class EntityFilterInsertQueryBuilder
        Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        Public Function GetInsertStartupFiltersQuery(filters As IEnumerable(Of EntityFilter)) As List(Of SqlClient.SqlCommand)
            Dim cmds = New List(Of SqlClient.SqlCommand)

            Dim delCmd As New SqlClient.SqlCommand
            delCmd.CommandText = "DELETE FROM tbl_filters_startup;"
            cmds.Add(delCmd)

            Dim idx = 0
            ' Each filter gets its position as [order]. The NOT EXISTS guard skips repeated ids,
            ' so ids 5, 8, 5 store (5,0) and (8,1), and the third insert adds nothing.
            For Each filter In filters
                Dim cmd = New SqlClient.SqlCommand
                cmd.CommandText = "INSERT INTO tbl_filters_startup (filter_id,[order],modified) " &
                    "SELECT @filter_id,@order,GETDATE() " &
                    "WHERE (NOT EXISTS (SELECT * " &
                    "FROM tbl_filters_startup " &
                    "WHERE filter_id=@filter_id))"
                cmd.Parameters.Add("@filter_id", SqlDbType.Int).Value = filter.Id
                cmd.Parameters.Add("@order", SqlDbType.Int).Value = idx
                cmds.Add(cmd)

                idx += 1
            Next

            Return cmds
        End Function

    End Class
End Namespace
