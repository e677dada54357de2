Imports System.Data.Common
Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL.SQLite.My.Resources
Imports LanviRio.Domain

''' <summary>
''' Reads the stored manifest and its checksum from an existing database, then checks that the
''' manifest text still hashes to the stored checksum.
''' </summary>
Public Class DatabaseManifestLoader : Implements IDatabaseManifestLoader

#Region "Member"

    Public ReadOnly Property DatabaseConnection As IDatabaseConnection
    ''' <summary>
    ''' Set by ReadManifestXml and Nothing until a read succeeds.
    ''' </summary>
    Public ReadOnly Property ManifestXml As String Implements Domain.IDatabaseManifestLoader.ManifestXml
    Public ReadOnly Property ManifestChecksum As String Implements Domain.IDatabaseManifestLoader.ManifestChecksum

#End Region

#Region "Constructor"
    Sub New(databaseConnection As IDatabaseConnection)
        _DatabaseConnection = databaseConnection
    End Sub

#End Region

#Region "Methods"

    Public Delegate Sub ValidationMethodDelegate(validationResult As ValidationResult)

    Public Sub TryGetManifestXml(validationResult As ValidationResult) Implements Domain.IDatabaseManifestLoader.TryGetManifestXml

        ' ValidateChecksum runs only when the read succeeded, because the loop stops at the
        ' first invalid state.
        Dim validationMethods As List(Of ValidationMethodDelegate) = New List(Of ValidationMethodDelegate) From {
            AddressOf Me.ReadManifestXml,
            AddressOf Me.ValidateChecksum}

        For Each validationMethod As ValidationMethodDelegate In validationMethods
            validationMethod.Invoke(validationResult)
            If validationResult.Valid = False Then
                Exit For
            End If
        Next

    End Sub

    Private Sub ReadManifestXml(validationResult As ValidationResult)
        Try

            'create connection string
            Dim builder As New SQLiteConnectionStringBuilder("Max Pool Size=64")
            builder.DataSource = Me.DatabaseConnection.Path.Replace("\\", "\\\")
            ' Builds its own connection string instead of using the connection's. It is
            ' read-only with FailIfMissing on, so a missing file throws instead of creating an
            ' empty database.
            builder.FailIfMissing = True
            builder.ReadOnly = True
            ' Without pooling, the file is released as soon as the Using block ends.
            builder.Pooling = False
            builder.ToFullPath = False
            builder.ForeignKeys = True

            'create connection
            Dim sConnectionString As String = builder.ToString
            
            Using connection As DbConnection = SQLiteFactory.Instance.CreateConnection
                'open connection
                connection.ConnectionString = sConnectionString

                'open connection
                connection.Open()

                ' Only the first row of tbl_manifest is read, and the selected Id column is
                ' not used.
                Using command As New SQLiteCommand("SELECT Id,Manifest,Checksum FROM tbl_manifest LIMIT 1", connection)
                    Using reader As SQLiteDataReader = command.ExecuteReader

                        'read manifest xml
                        reader.Read()
                        ' The Read result is not checked. With no rows or a NULL column,
                        ' GetString throws and the read is reported as a failed rule.
                        _ManifestXml = reader.GetString(1)
                        _ManifestChecksum = reader.GetString(2)
                    End Using
                End Using

            End Using
            sConnectionString = Nothing

            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.SQLite, LangResource.SuccesfullyReadManifestXMLFromDatabase))

        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, LangResource.UnableToReadManifestXMLFromDatabase, ex))
        End Try
    End Sub

    Private Sub ValidateChecksum(validationResult As ValidationResult)
        ' Both checksums come from ChecksumHelper.GetHash on the raw manifest text, so any
        ' change to either the text or the stored checksum gives a mismatch.
        Dim calculatedChecksum As String = ChecksumHelper.GetHash(Me.ManifestXml)

        If (calculatedChecksum = Me.ManifestChecksum) Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.SQLite, LangResource.SuccesfullyCheckedManifestXMLChecksum))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, LangResource.ManifestXMLChecksumFailureDatabaseHasBeenTamperedWith))
        End If
    End Sub

#End Region

End Class
