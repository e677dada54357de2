Imports LanviRio.Common
Imports LanviRio.Domain
Imports Microsoft.Data.SqlClient
Imports LangResource = LanviRio.Common.Language.My.Resources.LangResource

Public Class DatabaseConnectionTest
    ''' <summary>
    ''' Opens and immediately disposes a connection built from ConnectionStringNew. The cast sits
    ''' inside the Try, so a non-DatabaseConnection argument is reported like any connection error.
    ''' A failure adds one failed rule and two warnings, while success adds one success rule.
    ''' </summary>
    Public Shared Sub TestConnection(databaseDonnection As IDatabaseConnection, validationResult As ValidationResult)
        Try
            Dim dbConnection As DatabaseConnection = DirectCast(databaseDonnection, DatabaseConnection)
            Using connection As SqlConnection = New SqlConnection(dbConnection.ConnectionStringNew)
                connection.Open()
            End Using
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL, LangResource.SuccesfullyEstablishedConnectionToTheSQLServer))
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToEstablishConnectionToTheSQLServer, ex))
            validationResult.Rules.Add(New ValidationRuleWarning(LangResource.MSSQL, LangResource.CheckNetworkConnectivity))
            validationResult.Rules.Add(New ValidationRuleWarning(LangResource.MSSQL, LangResource.CheckUserAccountPermissionsOnSQLServer))
        End Try
    End Sub
End Class
