Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Xml
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Migration

Namespace Migration

  ''' <summary>
  ''' Moves the schema from version 1 to 2 by adding the filter startup table and rewriting the
  ''' stored manifest to say version 2, all inside one transaction on its own connection.
  ''' </summary>
  Public Class MigrationToVersion02
    Implements IMigrationProvider

#Region " Constants "

    Const CONST_TO_VERSION As Integer = 2

#End Region

#Region " Methods "

#Region " Migrate "

    ''' <summary>
    ''' Statements run in this order: read the manifest, run the table script, replace the manifest
    ''' row, commit. SQLite transactions belong to the connection, so all of them fall under the
    ''' transaction begun here.
    ''' </summary>
    Public Sub Migrate(manifestBase As IManifestBase, validationResult As Common.ValidationResult) Implements Domain.Migration.IMigrationProvider.Migrate
      Dim factory As SQLiteFactory = SQLiteFactory.Instance

      validationResult.Rules.Add(New Common.ValidationRuleSucces(My.Resources.LangResource.Migration, String.Format(My.Resources.LangResource.StartedMigrationToVersion0, CONST_TO_VERSION)))

      ' define database connection
      Using connection As DbConnection = factory.CreateConnection

        ' prepare db connection
        connection.ConnectionString = manifestBase.DatabaseConnection.ConnectionString

        ' open db connection
        connection.Open()

        ' start a transaction
        Using transaction As DbTransaction = connection.BeginTransaction

          ' load manifest
          Dim manifestAsText As String
          Using infoReader As SQLiteCommand = New SQLiteCommand("SELECT Id,Manifest,Checksum FROM tbl_manifest LIMIT 1", connection)
            Using reader As SQLiteDataReader = infoReader.ExecuteReader
              reader.Read()
              ' Column 1 is Manifest; Id and Checksum are read but unused. If tbl_manifest is
              ' empty, Read returns False and GetString throws before anything is written.
              manifestAsText = reader.GetString(1)
            End Using
          End Using

          ' update manifest
          Dim manifest As New XmlDocument
          manifest.LoadXml(manifestAsText)
          ' The root element must be named manifest and carry a schemeversion attribute, otherwise
          ' this line throws; the attribute becomes the text 2.
          manifest.SelectSingleNode("/manifest").Attributes.GetNamedItem("schemeversion").InnerText = CONST_TO_VERSION.ToString
          Using output As New IO.StringWriter
            ' The checksum below is hashed from exactly this serialized text, so the stored text
            ' and checksum match.
            manifest.Save(output)
            manifestAsText = output.ToString
          End Using

          ' define command
          Using command As New SQLiteCommand("DELETE FROM tbl_manifest;" &
                                             "INSERT INTO tbl_manifest (Id,Manifest,Checksum) " &
                                             "VALUES (@id,@manifestText,@checksum);")
            ' DELETE then INSERT leaves tbl_manifest with exactly one row, always with Id 1.
            command.Parameters.Add("@id", DbType.Int32).Value = 1
            command.Parameters.Add("@manifestText", DbType.String).Value = manifestAsText
            command.Parameters.Add("@checksum", DbType.String).Value = Common.Helpers.ChecksumHelper.GetHash(manifestAsText)

            ' define table sql
            Using tableCMD As New SQLiteCommand("
/*-------------------------------------------------------------------------------*/
/* Filter Startup */

CREATE TABLE [tbl_filters_startup](
  [Filter_id] INTEGER PRIMARY KEY NOT NULL REFERENCES [tbl_filters]([Id]) ON DELETE CASCADE ON UPDATE CASCADE, 
  [Order] INTEGER, 
  [Modified] DATETIME NOT NULL);", connection)
              ' Filter_id is both the primary key and a reference to tbl_filters, so a filter has
              ' at most one startup row and loses it when the filter is deleted. An error here is
              ' thrown outside the Try below, so no failure rule is added; leaving the
              ' transaction's Using block without a commit discards the work.
              tableCMD.ExecuteNonQuery()
            End Using

            ' command was built without a connection, so it is attached here before it runs.
            Using cmd As SQLiteCommand = command
              Try
                ' Assign connection to command
                cmd.Connection = connection
                ' execute sql
                cmd.ExecuteNonQuery()

                ' commit transaction
                transaction.commit

                validationResult.Rules.Add(New Common.ValidationRuleSucces(My.Resources.LangResource.Migration, String.Format(My.Resources.LangResource.SuccesfullMigrationToVersion0, CONST_TO_VERSION)))
              Catch ex As Exception
                ' facility exception
                validationResult.Rules.Add(New Common.ValidationRuleFailed(My.Resources.LangResource.Migration, String.Format(My.Resources.LangResource.FailedMigrationToVersion0, CONST_TO_VERSION)))
                ' Discards both the new table and the manifest rewrite. The rethrown
                ' SQLiteException carries the manifest command's text and reaches the controller,
                ' which stops the remaining steps.
                transaction.Rollback()

                ' return exception
                Throw New SQLiteException(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & cmd.CommandText, ex)
              End Try
            End Using
          End Using

        End Using
      End Using

    End Sub

#End Region

#End Region

  End Class

End Namespace
