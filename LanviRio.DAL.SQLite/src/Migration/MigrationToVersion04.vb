Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Xml
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Migration

Namespace Migration

  ''' <summary>
  ''' Moves the schema from version 3 to 4 by adding a per-entity print job flag to the print entity
  ''' summary table and recording version 4 in the manifest, in one transaction.
  ''' </summary>
  Public Class MigrationToVersion04
    Implements IMigrationProvider

#Region " Constants "

    Const CONST_TO_VERSION As Integer = 4

#End Region

#Region " Methods "

#Region " Migrate "

    ''' <summary>
    ''' Same sequence as the other steps: read the manifest, run the schema script, replace the
    ''' manifest row, commit, all on this method's own connection.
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
              ' Reads the Manifest column. An empty tbl_manifest makes Read return False and this
              ' call throw before any change.
              manifestAsText = reader.GetString(1)
            End Using
          End Using

          ' update manifest
          Dim manifest As New XmlDocument
          manifest.LoadXml(manifestAsText)
          ' The root manifest element's schemeversion attribute becomes the text 4; a missing root
          ' or attribute throws here.
          manifest.SelectSingleNode("/manifest").Attributes.GetNamedItem("schemeversion").InnerText = CONST_TO_VERSION.ToString
          Using output As New IO.StringWriter
            manifest.Save(output)
            manifestAsText = output.ToString
          End Using

          ' define command
          Using command As New SQLiteCommand("DELETE FROM tbl_manifest;" &
                                             "INSERT INTO tbl_manifest (Id,Manifest,Checksum) " &
                                             "VALUES (@id,@manifestText,@checksum);")
            ' The DELETE before the INSERT keeps exactly one manifest row, with Id 1, whose
            ' checksum is hashed from the text just serialized.
            command.Parameters.Add("@id", DbType.Int32).Value = 1
            command.Parameters.Add("@manifestText", DbType.String).Value = manifestAsText
            command.Parameters.Add("@checksum", DbType.String).Value = Common.Helpers.ChecksumHelper.GetHash(manifestAsText)

            ' define table sql
            Using tableCMD As New SQLiteCommand("
/*-------------------------------------------------------------------------------*/
/* Update Print Entity Summary */
ALTER TABLE tbl_print_entity_summary
  ADD [PrintJobPerEntity] BOOLEAN NOT NULL DEFAULT 1;

", connection)
              ' SQLite only accepts a NOT NULL added column if it has a non-null default, so
              ' DEFAULT 1 is required, and every existing summary row gets PrintJobPerEntity = 1.
              ' The table must already exist from the step to version 3. Failures here occur
              ' outside the Try, so no failure rule is added.
              tableCMD.ExecuteNonQuery()
            End Using

            ' Attaches the connection that the manifest command was created without, then writes
            ' and commits.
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
                ' Undoes the new column and the manifest rewrite, then rethrows with the command
                ' text so the controller stops the chain.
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
