Imports LanviRio.Common
Imports LanviRio.Domain

Imports Microsoft.Data.SqlClient

''' <summary>
''' Wraps one DatabaseConnectionInfo and builds two SQL Server connection strings from it once, in
''' the constructor, so later changes to the info object do not reach ConnectionString or
''' ConnectionStringNew.
''' </summary>
Public Class DatabaseConnection
    Implements IDatabaseConnection

    Public Sub New(info As DatabaseConnectionInfo)
        Me._Info = info

        Me._Path = info.Path

        ' Username and password are applied only when non-null, so an absent value leaves the
        ' builder's default in place rather than writing an empty entry.
        Dim builder As New SqlConnectionStringBuilder()
        builder.DataSource = info.DataSource
        builder.IntegratedSecurity = info.IntegratedSecurity
        builder.TrustServerCertificate = info.TrustServerCertificate

        If info.InitialCatalog IsNot Nothing Then
            builder.InitialCatalog = info.InitialCatalog
        End If

        If info.Username IsNot Nothing Then
            builder.UserID = info.Username
        End If

        If info.Password IsNot Nothing Then
            builder.Password = info.Password
        End If

        Me._ConnectionString = builder.ToString

        ' A fresh builder is used so that no InitialCatalog carries over; ConnectionStringNew
        ' therefore reaches the server without selecting a database.
        builder = New SqlConnectionStringBuilder()
        builder.DataSource = info.DataSource
        builder.IntegratedSecurity = info.IntegratedSecurity
        builder.TrustServerCertificate = info.TrustServerCertificate

        'NO INITIALCATALOG
        If info.Username IsNot Nothing Then
            builder.UserID = info.Username
        End If
        If info.Password IsNot Nothing Then
            builder.Password = info.Password
        End If

        Me._ConnectionStringNew = builder.ToString
    End Sub

    ''' <summary>
    ''' The loader compares this against a lowercased file extension, so it has to stay lowercase
    ''' for any file to pass.
    ''' </summary>
    Public Const CONST_EXTENSION As String = ".dbx2"
    Public Const CONST_DATABASE_ENGINE_NAME As String = "MSSQL"

    Public ReadOnly Property Path As String Implements IDatabaseConnection.Path

    Public ReadOnly Property ConnectionString As String Implements IDatabaseConnection.ConnectionString

    Public ReadOnly Property ConnectionStringNew As String
    Public ReadOnly Property Info As DatabaseConnectionInfo

    Public ReadOnly Property SupportBackups As Boolean = False Implements IDatabaseConnection.SupportBackups

    ''' <summary>
    ''' Extension and DatabaseEngineName are private and reachable only through the
    ''' IDatabaseConnection interface.
    ''' </summary>
    Private ReadOnly Property Extension As String Implements IDatabaseConnection.Extension
        Get
            Return CONST_EXTENSION
        End Get
    End Property

    Private ReadOnly Property DatabaseEngineName As String Implements IDatabaseConnection.DatabaseEngineName
        Get
            Return CONST_DATABASE_ENGINE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Validation is delegated entirely to the connection info passed to the constructor.
    ''' </summary>
    Public Sub Validate(validationresult As ValidationResult) Implements IDatabaseConnection.Validate
        Me.Info.Validate(validationresult)
    End Sub

End Class
