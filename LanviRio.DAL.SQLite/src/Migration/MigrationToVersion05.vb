Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Xml
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Migration

Namespace Migration

  ''' <summary>
  ''' Moves the schema from version 4 to 5 by adding margin and printer settings to both print
  ''' entity tables and recording version 5 in the manifest, in one transaction.
  ''' </summary>
  Public Class MigrationToVersion05
    Implements IMigrationProvider

#Region " Constants "

    Const CONST_TO_VERSION As Integer = 5

#End Region

#Region " Methods "

#Region " Migrate "

    ''' <summary>
    ''' Same sequence as the other steps: read the manifest, run the schema script, replace the
    ''' manifest row, commit. All statements share the transaction because it belongs to the
    ''' connection.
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
              ' Index 1 is the Manifest column. An empty tbl_manifest makes Read return False and
              ' this throw with nothing changed.
              manifestAsText = reader.GetString(1)
            End Using
          End Using

          ' update manifest
          Dim manifest As New XmlDocument
          manifest.LoadXml(manifestAsText)
          ' Sets the root schemeversion attribute to the text 5; the manifest must have that root
          ' and attribute.
          manifest.SelectSingleNode("/manifest").Attributes.GetNamedItem("schemeversion").InnerText = CONST_TO_VERSION.ToString
          Using output As New IO.StringWriter
            manifest.Save(output)
            ' Captures the serialized text from which both the stored row and its GetHash checksum
            ' are built.
            manifestAsText = output.ToString
          End Using

          ' define command
          Using command As New SQLiteCommand("DELETE FROM tbl_manifest;" &
                                             "INSERT INTO tbl_manifest (Id,Manifest,Checksum) " &
                                             "VALUES (@id,@manifestText,@checksum);")
            ' DELETE then INSERT leaves one manifest row, always with Id 1.
            command.Parameters.Add("@id", DbType.Int32).Value = 1
            command.Parameters.Add("@manifestText", DbType.String).Value = manifestAsText
            command.Parameters.Add("@checksum", DbType.String).Value = Common.Helpers.ChecksumHelper.GetHash(manifestAsText)

            ' define table sql
            Using tableCMD As New SQLiteCommand("
/*-------------------------------------------------------------------------------*/
/* Update Print Entity Summary */
ALTER TABLE tbl_print_entity_summary
  ADD [CustomMargins] BOOLEAN NOT NULL DEFAULT 0;

ALTER TABLE tbl_print_entity_summary
  ADD [CustomMarginsTop] INTEGER NOT NULL DEFAULT 100;

ALTER TABLE tbl_print_entity_summary
  ADD [CustomMarginsLeft] INTEGER NOT NULL DEFAULT 100;

ALTER TABLE tbl_print_entity_summary
  ADD [CustomMarginsRight] INTEGER NOT NULL DEFAULT 100;

ALTER TABLE tbl_print_entity_summary
  ADD [CustomMarginsBottom] INTEGER NOT NULL DEFAULT 100;

ALTER TABLE tbl_print_entity_summary
  ADD [IsPrinterConfigured] BOOLEAN NOT NULL DEFAULT 0;

ALTER TABLE tbl_print_entity_summary
  ADD [PrinterName] VARCHAR(100);

ALTER TABLE tbl_print_entity_summary
  ADD [PaperName] VARCHAR(100);

/*-------------------------------------------------------------------------------*/
/* Update Print Entity Report */
ALTER TABLE tbl_print_entity_report
  ADD [CustomMargins] BOOLEAN NOT NULL DEFAULT 0;

ALTER TABLE tbl_print_entity_report
  ADD [CustomMarginsTop] INTEGER NOT NULL DEFAULT 100;

ALTER TABLE tbl_print_entity_report
  ADD [CustomMarginsLeft] INTEGER NOT NULL DEFAULT 100;

ALTER TABLE tbl_print_entity_report
  ADD [CustomMarginsRight] INTEGER NOT NULL DEFAULT 100;

ALTER TABLE tbl_print_entity_report
  ADD [CustomMarginsBottom] INTEGER NOT NULL DEFAULT 100;

ALTER TABLE tbl_print_entity_report
  ADD [IsPrinterConfigured] BOOLEAN NOT NULL DEFAULT 0;

ALTER TABLE tbl_print_entity_report
  ADD [PrinterName] VARCHAR(100);

ALTER TABLE tbl_print_entity_report
  ADD [PaperName] VARCHAR(100);

", connection)
              ' SQLite's ADD COLUMN takes one column per statement, hence sixteen ALTERs. Existing
              ' rows in both tables get CustomMargins 0, each margin 100, IsPrinterConfigured 0,
              ' and NULL printer and paper names. tbl_print_entity_report must already exist. If,
              ' say, the ninth ALTER fails, the first eight have run but are uncommitted; the
              ' error is thrown outside the Try, so no failure rule is added, and leaving the
              ' transaction's Using without a commit discards them.
              tableCMD.ExecuteNonQuery()
            End Using

            ' The manifest command was created without a connection and gets it here before it
            ' runs.
            Using cmd As SQLiteCommand = command
              Try
                ' Assign connection to command
                cmd.Connection = connection
                ' execute sql
                cmd.ExecuteNonQuery()

                ' commit transaction
                transaction.commit

                ' Added only after Commit returns, so a success message means version 5 is stored.
                validationResult.Rules.Add(New Common.ValidationRuleSucces(My.Resources.LangResource.Migration, String.Format(My.Resources.LangResource.SuccesfullMigrationToVersion0, CONST_TO_VERSION)))
              Catch ex As Exception
                ' facility exception
                validationResult.Rules.Add(New Common.ValidationRuleFailed(My.Resources.LangResource.Migration, String.Format(My.Resources.LangResource.FailedMigrationToVersion0, CONST_TO_VERSION)))
                ' Undoes all sixteen columns and the manifest rewrite together, then rethrows with
                ' the manifest command text for the controller to record.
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
