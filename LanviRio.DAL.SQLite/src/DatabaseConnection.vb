Imports LanviRio.Common
Imports LanviRio.DAL.SQLite.My.Resources
Imports System.Data.Common
''' <summary>
''' Holds the file path and a prebuilt SQLite connection string for one database file, plus the
''' extension and engine-name constants that the loader and type descriptor also read.
''' </summary>
Public Class DatabaseConnection
    Implements LanviRio.Domain.IDatabaseConnection

    Public Const CONST_EXTENSION As String = ".dbx1"
    Public Const CONST_DATABASE_ENGINE_NAME = "SQLite"
    ''' <summary>
    ''' Upper bound used by Validate; a longer connection string is reported, never truncated.
    ''' </summary>
    Public Const CONST_MAX_CONNECTIONSTRING_LENGTH = 255

    Public ReadOnly Property Path As String Implements Domain.IDatabaseConnection.Path
    Public ReadOnly Property SupportBackups As Boolean = True Implements Domain.IDatabaseConnection.SupportBackups
    Public ReadOnly Property ConnectionString As String Implements Domain.IDatabaseConnection.ConnectionString

    Sub New(info As DatabaseConnectionInfo)
        _Path = info.Path

        ' The builder starts from a string that caps the pool at 64 connections, and the
        ' properties below are set on top of it.
        Dim builder As New System.Data.SQLite.SQLiteConnectionStringBuilder("Max Pool Size=64")

        builder.DataSource = Me.Path.Replace("\\", "\\\")
        ' With FailIfMissing off, opening this string creates the file when it is absent,
        ' which the backup target relies on.
        builder.FailIfMissing = False
        builder.Pooling = True
        ' Keeps the data source as given instead of expanding it to an absolute path.
        builder.ToFullPath = False
        ' Every connection opened from this string enforces foreign key constraints.
        builder.ForeignKeys = True

        _ConnectionString = builder.ToString

    End Sub

    ''' <summary>
    ''' Implemented privately, so it is reachable only through the interface; other code reads
    ''' CONST_EXTENSION directly.
    ''' </summary>
    Private ReadOnly Property Extension As String Implements Domain.IDatabaseConnection.Extension
        Get
            Return CONST_EXTENSION
        End Get
    End Property


    Private ReadOnly Property DatabaseEngineName As String Implements Domain.IDatabaseConnection.DatabaseEngineName
        Get
            Return CONST_DATABASE_ENGINE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Adds only a failure rule, never a success rule. For example, a 270-character string
    ''' reports length 270 against the maximum of 255.
    ''' </summary>
    Public Sub Validate(validationresult As ValidationResult) Implements Domain.IDatabaseConnection.Validate
        Dim length As Integer = Me.ConnectionString.Length

        If length > CONST_MAX_CONNECTIONSTRING_LENGTH Then
            validationresult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, String.Format(LangResource.DatabaseConnectionStringIsTooLongSelectAShorterDatabaseFilePathCurrentLenth0MaximumLength1, length, CONST_MAX_CONNECTIONSTRING_LENGTH)))
        End If
    End Sub

End Class
