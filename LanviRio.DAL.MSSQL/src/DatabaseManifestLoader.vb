Imports LanviRio.Common
Imports LanviRio.Domain
Imports Microsoft.Data.SqlClient

''' <summary>
''' Runs a fixed sequence of validation steps against the database and records each outcome as a
''' rule on the caller's ValidationResult. ManifestXml and ManifestChecksum expose the two values
''' the checksum step compares.
''' </summary>
Public Class DatabaseManifestLoader
    Implements IDatabaseManifestLoader

    ''' <summary>
    ''' Supplied by the constructor and used by the connection test and the manifest read, through
    ''' the DatabaseConnection property.
    ''' </summary>
    Private _DatabaseConnection As IDatabaseConnection
    ''' <summary>
    ''' Only read in this class: ValidateChecksum hashes this text and compares the result with
    ''' _ManifestChecksum.
    ''' </summary>
    Private _ManifestXml As String
    Private _ManifestChecksum As String

    Public Sub New(ByVal databaseConnection As IDatabaseConnection)
        _DatabaseConnection = databaseConnection
    End Sub

    Public ReadOnly Property DatabaseConnection As IDatabaseConnection
        Get
            Return _DatabaseConnection
        End Get
    End Property

    Public ReadOnly Property ManifestXml As String Implements IDatabaseManifestLoader.ManifestXml
        Get
            Return _ManifestXml
        End Get
    End Property

    Public ReadOnly Property ManifestChecksum As String Implements IDatabaseManifestLoader.ManifestChecksum
        Get
            Return _ManifestChecksum
        End Get
    End Property

    Public Sub TryGetManifestXml(validationResult As ValidationResult) Implements IDatabaseManifestLoader.TryGetManifestXml
        'Create the delegate list
        Dim methods As New List(Of ValidationMethodDelegate) From {
            New ValidationMethodDelegate(AddressOf TryConnection),
             New ValidationMethodDelegate(AddressOf ReadManifestXml),
             New ValidationMethodDelegate(AddressOf ValidateChecksum)
        }
        'Go through list and stop at the first failure
        For Each method In methods
            ' Every step appends rules to the same ValidationResult, and Valid is checked after
            ' each one, so a failed connection test means the later steps never run.
            method.Invoke(validationResult)
            If validationResult.Valid = False Then Exit Sub 'Aborts
        Next
    End Sub

    ''' <summary>
    ''' Delegates method to test connection
    ''' </summary>
    Private Sub TryConnection(validationResult As ValidationResult)
        ' Passes validationResult straight through, so the outcome of DatabaseConnectionTest
        ' decides whether TryGetManifestXml continues to the next step.
        DatabaseConnectionTest.TestConnection(DatabaseConnection, validationResult)
    End Sub

    Private Sub ReadManifestXml(validationResult As ValidationResult)
        Try
            Using connection As New SqlConnection(DatabaseConnection.ConnectionString)
                connection.Open()
                Using command As New SqlCommand("SELECT TOP 1 Id,Manifest,Checksum FROM tbl_manifest", connection)
                    Using reader As SqlDataReader = command.ExecuteReader
                        reader.Read()
                        _ManifestXml = reader.GetString(1)
                        _ManifestChecksum = reader.GetString(2)
                    End Using
                End Using
            End Using
            validationResult.Rules.Add(New ValidationRuleSucces(Common.Language.My.Resources.LangResource.MSSQL, Common.Language.My.Resources.LangResource.SuccesfullyReadManifestXMLFromDatabase))
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(Common.Language.My.Resources.LangResource.MSSQL, Common.Language.My.Resources.LangResource.UnableToReadManifestXMLFromDatabase, ex))
        End Try
    End Sub

    Private Sub ValidateChecksum(validationResult As ValidationResult)
        ' Hashes the current ManifestXml with ChecksumHelper.GetHash and compares it as a string
        ' with the stored checksum; any difference produces the failed rule instead of the success
        ' rule.
        Dim checksum = Common.Helpers.ChecksumHelper.GetHash(ManifestXml)
        If checksum = _ManifestChecksum Then
            validationResult.Rules.Add(New ValidationRuleSucces(Common.Language.My.Resources.LangResource.MSSQL, Common.Language.My.Resources.LangResource.SuccesfullyCheckedManifestXMLChecksum))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(Common.Language.My.Resources.LangResource.MSSQL, Common.Language.My.Resources.LangResource.ManifestXMLChecksumFailureDatabaseHasBeenTamperedWith))
        End If
    End Sub

    ''' <summary>
    ''' Signature that every validation step must match to be placed in the TryGetManifestXml list.
    ''' </summary>
    Public Delegate Sub ValidationMethodDelegate(validationResult As ValidationResult)

End Class
