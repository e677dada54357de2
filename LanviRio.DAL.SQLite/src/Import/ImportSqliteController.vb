Imports System.Data.Common
Imports LanviRio.Common
Imports LanviRio.Common.DbConnection
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL.SQLite.My.Resources
Imports System.Data.SQLite


Namespace Import
''' <summary>
''' Reads any SQLite file. It lists the user tables or loads a whole table into a DataTable. Each
''' call records its own outcome in ValidationResult.
''' </summary>
Public Class ImportSqliteController

    Private _Path As String
    Public ReadOnly Property Path() As String
        Get
            Return _Path
        End Get
    End Property

    Private _ValidationResult As ValidationResult
    Public ReadOnly Property ValidationResult() As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

    Public Sub New(path As String)
        _Path = path
    End Sub

    ''' <summary>
    ''' Asks sqlite_master for entries of type 'table', so views and indexes are left out. An
    ''' exception returns Nothing. Failed validation without an exception returns an empty list
    ''' instead.
    ''' </summary>
    Public Function GetDatabaseTables() As IEnumerable(Of String)
        Dim validationResult As New ValidationResult
        Dim result As New List(Of String)
        Dim command As New SQLiteCommand()

        ' In LIKE, '_' matches any single character, so names such as "sqliteXdata" are excluded
        ' along with SQLite's internal tables.
        command.CommandText = "SELECT name FROM sqlite_master WHERE type ='table' AND name NOT LIKE 'sqlite_%';"

        Try
            Dim sourceDatabaseConnection = New DatabaseConnection(New DatabaseConnectionInfo(_Path))
            sourceDatabaseConnection.Validate(validationResult)

            If validationResult.Valid Then
                Using connection As DbConnection = SQLiteFactory.Instance.CreateConnection()
                    connection.ConnectionString = sourceDatabaseConnection.ConnectionString
                    connection.Open()

                    Using command
                        command.Connection = connection

                        Using dr As SQLiteDataReader = command.ExecuteReader
                            Do While dr.Read
                                ' Names come in the order sqlite_master returns them, since the
                                ' query has no ORDER BY.
                                result.Add(dr.GetString(0))
                            Loop
                        End Using
                    End Using
                End Using
            End If

        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLiteImport, String.Format(LangResource.ErrorWhenSearchingDatabaseTables0, ex.Message), ex))
            result = Nothing
        End Try

        _ValidationResult = validationResult
        Return result

    End Function

    ''' <summary>
    ''' Loads every row of the named table. The name is wrapped in double quotes with each embedded
    ''' quote doubled, so it is read as one identifier: my"tab becomes "my""tab". Failed validation
    ''' returns an empty table with no columns, while an exception returns Nothing.
    ''' </summary>
    Public Function GetDatatable(table As String) As Data.DataTable
        Dim validationResult As New ValidationResult
        Dim result As New Data.DataTable
        Dim command As New SQLiteCommand()
        command.CommandText = "SELECT * FROM """ & Replace(table, """", """""") & """"

        Try
            Dim sourceDatabaseConnection = New DatabaseConnection(New DatabaseConnectionInfo(_Path))
            sourceDatabaseConnection.Validate(validationResult)

            If validationResult.Valid Then
                Using connection As DbConnection = SQLiteFactory.Instance.CreateConnection()
                    ' The connection string comes from a second DatabaseConnection built from the
                    ' same _Path as the validated one.
                    connection.ConnectionString = New DatabaseConnection(New DatabaseConnectionInfo(_Path)).ConnectionString
                    connection.Open()
                    Using command
                        command.Connection = connection
                        Using adapter As New SQLiteDataAdapter(command)
                            adapter.Fill(result)
                        End Using
                    End Using
                End Using
                'clean up all datatable column names
                For Each column As Data.DataColumn In result.Columns
                    ' Column names are cleaned only after a successful Fill, the same way the
                    ' Appro7 import does it.
                    column.ColumnName = StringHelper.CleanStringDatatableColumnName(column.ColumnName)
                Next
            End If

        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLiteImport, String.Format(LangResource.ErrorWhenReadingDatabaseTable0, ex.Message), ex))
            result = Nothing
        End Try

        _ValidationResult = validationResult
        Return result

    End Function

End Class
End Namespace
