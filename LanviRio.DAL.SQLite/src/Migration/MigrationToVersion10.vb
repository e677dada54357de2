Imports System.Data.Common
Imports System.Data.SQLite
Imports System.IO
Imports System.Xml
Imports LanviRio.Domain.Migration
Imports LanviRio.Domain.Manifest
Imports LanviRio.Common
Imports LanviRio.DAL.SQLite.My.Resources
Imports LanviRio.Common.Helpers

Namespace Migration

    ''' <summary>
    ''' Raises the schema to version 10 by setting schemeversion and adding the Word field-merge and
    ''' SMTP export tables in one transaction; the rest of the manifest is written back as it was
    ''' read.
    ''' </summary>
    Public Class MigrationToVersion10
        Implements IMigrationProvider

#Region "Const"

        ''' <summary>
        ''' Becomes the attribute text "10" and is the argument to every progress message this step
        ''' adds.
        ''' </summary>
        Private Const CONST_TO_VERSION As Integer = 10

#End Region

#Region "Public Methods"

        Public Sub Migrate(manifestBase As IManifestBase, validationResult As ValidationResult) Implements IMigrationProvider.Migrate

            'Get the SQLite dataprovider
            Dim sqLiteFactory As SQLiteFactory = SQLiteFactory.Instance

            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.Migration, String.Format(LangResource.StartedMigrationToVersion0, CONST_TO_VERSION)))

            Using connection As DbConnection = sqLiteFactory.CreateConnection()

                'Set the connectionstring and open the connection.
                connection.ConnectionString = manifestBase.DatabaseConnection.ConnectionString
                connection.Open()

                ' The read, the table creation and the manifest replacement all happen within this
                ' transaction, and the only Commit comes at the end.
                Dim transaction As DbTransaction = connection.BeginTransaction

                Try

                    'Read the current manifest
                    Dim selectCommand As String = "SELECT Id,Manifest,Checksum FROM tbl_manifest LIMIT 1"
                    Dim currentManifestText As String
                    Using cmd As New SQLiteCommand(selectCommand, connection)
                        Using reader As SQLiteDataReader = cmd.ExecuteReader()
                            ' If tbl_manifest has no rows, Read returns False, GetString fails,
                            ' and the method exits before any change.
                            reader.Read()
                            currentManifestText = reader.GetString(1)
                        End Using
                    End Using

                    Dim xmldocument As New XmlDocument
                    xmldocument.LoadXml(currentManifestText)

                    ' A missing manifest root or schemeversion attribute gives Nothing here, and
                    ' the next statement then throws a NullReferenceException.
                    Dim manifestElement As XmlNode = xmldocument.SelectSingleNode("/manifest")

                    'Update the manifestelement with the new version.
                    manifestElement.Attributes.GetNamedItem("schemeversion").InnerText = CONST_TO_VERSION.ToString()

                    Dim xml As String

                    Using sw = New StringWriter()
                        ' The serialized text is what gets stored and hashed, so the stored
                        ' Checksum corresponds to exactly this string.
                        xmldocument.Save(sw)
                        xml = sw.ToString()
                    End Using

                    'Prepare the updatecommand
                    Dim updateCommand As New SQLiteCommand("DELETE FROM tbl_manifest;INSERT INTO tbl_manifest (Id,Manifest,Checksum) VALUES (@id,@manifestText,@checksum);")
                    ' The DELETE and INSERT together replace every existing manifest row with a
                    ' single row whose Id is 1.
                    updateCommand.Parameters.Add("@id", DbType.Int32).Value = 1
                    updateCommand.Parameters.Add("@manifestText", DbType.String).Value = xml
                    updateCommand.Parameters.Add("@checksum", DbType.String).Value = ChecksumHelper.GetHash(xml)

                    'Add the new tables to the current database
                    Dim tableCommand As String =
                    $"
/*-------------------------------------------------------------------------------*/
/* Export Word Field Merge */

CREATE TABLE [tbl_export_word_field_merge](
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT, 
    [Name] VARCHAR(255), 
    [Description] VARCHAR(255), 
    [TemplatePath] VARCHAR(255), 
    [SaveAsType] INTEGER NOT NULL, 
    [OpenAfterExport] BOOLEAN NOT NULL, 
    [UseTempPath] BOOLEAN NOT NULL, 
    [Modified] DATETIME NOT NULL);

/*-------------------------------------------------------------------------------*/
/* Export Email SMTP */

CREATE TABLE [tbl_export_email_smtp](
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT, 
    [Name] VARCHAR(255), 
    [Description] VARCHAR(255), 
    [Subject] VARCHAR(255), 
    [HtmlBodyTemplatePath] VARCHAR(255), 
    [TextBodyTemplatePath] VARCHAR(255), 
    [FromDisplayName] VARCHAR(255), 
    [FromEmailAddress] VARCHAR(255), 
    [ToDisplayNameFieldId] INTEGER NOT NULL, 
    [ToEmailAddressFieldId] INTEGER NOT NULL, 
    [ToMailToType] INTEGER NOT NULL, 
    [SmtpServerAddress] VARCHAR(255), 
    [SmtpServerPort] INTEGER NOT NULL, 
    [SmtpUseSsl] BOOLEAN NOT NULL, 
    [SmtpUsername] VARCHAR(255), 
    [Modified] DATETIME NOT NULL);
"

                    ' Both tables are created before the manifest row is rewritten. No foreign key
                    ' links them. Because neither uses IF NOT EXISTS, running this step against a
                    ' database that already has them throws here, outside the inner Catch.
                    Using createCommand As New SQLiteCommand(tableCommand, connection)
                        createCommand.ExecuteNonQuery()
                    End Using

                    Using command As SQLiteCommand = updateCommand

                        Try
                            command.Connection = connection
                            command.ExecuteNonQuery()

                            ' Committing only after the update succeeds keeps version 10 from
                            ' being recorded without its two tables.
                            transaction.Commit()
                            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.Migration, String.Format(LangResource.SuccesfullMigrationToVersion0, CONST_TO_VERSION)))

                        Catch ex As Exception
                            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.Migration, String.Format(LangResource.FailedMigrationToVersion0, CONST_TO_VERSION)))
                            'on error rollback
                            transaction.Rollback()
                            ' The wrapper carries the original exception plus the failing command
                            ' text.
                            Throw New SQLiteException(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & command.CommandText, ex)
                        End Try
                    End Using
                Finally
                    ' Disposes the transaction on every exit path, including exceptions thrown
                    ' before the inner Try.
                    transaction?.Dispose()
                End Try
            End Using
        End Sub

#End Region

    End Class

End Namespace
