Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Xml
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Migration

Namespace Migration

  ''' <summary>
  ''' Moves the schema from version 2 to 3. It adds a time value column to condition values and
  ''' creates the print entity summary table with its rows table, then records version 3 in the
  ''' manifest, all in one transaction.
  ''' </summary>
  Public Class MigrationToVersion03
    Implements IMigrationProvider

#Region " Constants "

    Const CONST_TO_VERSION As Integer = 3

#End Region

#Region " Methods "

#Region " Migrate "

    ''' <summary>
    ''' Follows the same order as the other steps: read, script, manifest rewrite, commit. Its
    ''' progress messages are literal English strings rather than LangResource entries.
    ''' </summary>
    Public Sub Migrate(manifestBase As IManifestBase, validationResult As Common.ValidationResult) Implements Domain.Migration.IMigrationProvider.Migrate
      Dim factory As SQLiteFactory = SQLiteFactory.Instance

      validationResult.Rules.Add(New Common.ValidationRuleSucces(My.Resources.LangResource.Migration, String.Format("Started migration to version {0}", CONST_TO_VERSION)))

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
              ' Column 1 holds the manifest XML. With an empty tbl_manifest, Read returns False
              ' and this throws before any change.
              manifestAsText = reader.GetString(1)
            End Using
          End Using

          ' update manifest
          Dim manifest As New XmlDocument
          manifest.LoadXml(manifestAsText)
          ' Requires a manifest root with a schemeversion attribute; the attribute is set to the
          ' text 3.
          manifest.SelectSingleNode("/manifest").Attributes.GetNamedItem("schemeversion").InnerText = CONST_TO_VERSION.ToString
          Using output As New IO.StringWriter
            manifest.Save(output)
            ' This exact text is what GetHash receives below, which keeps the stored text and
            ' checksum paired.
            manifestAsText = output.ToString
          End Using

          ' define command
          Using command As New SQLiteCommand("DELETE FROM tbl_manifest;" &
                                             "INSERT INTO tbl_manifest (Id,Manifest,Checksum) " &
                                             "VALUES (@id,@manifestText,@checksum);")
            ' Replacing all rows with a single row whose Id is 1 keeps the manifest table at one
            ' row.
            command.Parameters.Add("@id", DbType.Int32).Value = 1
            command.Parameters.Add("@manifestText", DbType.String).Value = manifestAsText
            command.Parameters.Add("@checksum", DbType.String).Value = Common.Helpers.ChecksumHelper.GetHash(manifestAsText)

            ' define table sql
            Using tableCMD As New SQLiteCommand("
/*-------------------------------------------------------------------------------*/
/* Update Condition Values */
ALTER TABLE tbl_conditions_values
  ADD ValueTime TIME;

/*-------------------------------------------------------------------------------*/
/* Print Entity Summary */

CREATE TABLE [tbl_print_entity_summary](
    [id] INTEGER PRIMARY KEY AUTOINCREMENT, 
    [Name] VARCHAR(255), 
    [Description] VARCHAR(255), 
    [EntityTitleFieldId] INTEGER NOT NULL, 
    [Landscape] BOOLEAN NOT NULL, 
    [AllowImageUpscaling] BOOLEAN NOT NULL, 
    [KeyColumnWidthAuto] BOOLEAN NOT NULL, 
    [KeyColumnWidthPercentage] INTEGER NOT NULL, 
    [Modified] DATETIME NOT NULL);

/*-------------------------------------------------------------------------------*/
/* Print Entity Summary Rows */

CREATE TABLE [tbl_print_entity_summary_rows](
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT, 
    [SummaryId] INTEGER NOT NULL REFERENCES [tbl_print_entity_summary]([id]) ON DELETE CASCADE ON UPDATE CASCADE, 
    [FieldId] INTEGER NOT NULL, 
    [CustomHeaderText] VARCHAR(255), 
    [RowHeight] INTEGER NOT NULL, 
    [Order] INTEGER NOT NULL, 
    [Modified] DATETIME NOT NULL);", connection)
              ' ExecuteNonQuery runs every statement in the script in order, and existing
              ' condition value rows get NULL for the new ValueTime column. If a later statement
              ' fails, the earlier ones have run but are not committed; because this call sits
              ' outside the Try, no failure rule is recorded. Later steps alter
              ' tbl_print_entity_summary, so they rely on this table existing.
              tableCMD.ExecuteNonQuery()
            End Using

            ' The manifest command gets its connection here, since it was created without one.
            Using cmd As SQLiteCommand = command
              Try
                ' Assign connection to command
                cmd.Connection = connection
                ' execute sql
                cmd.ExecuteNonQuery()

                ' commit transaction
                transaction.commit

                validationResult.Rules.Add(New Common.ValidationRuleSucces(My.Resources.LangResource.Migration, String.Format("Succesfull migration to version {0}", CONST_TO_VERSION)))
              Catch ex As Exception
                ' facility exception
                validationResult.Rules.Add(New Common.ValidationRuleFailed(My.Resources.LangResource.Migration, String.Format("Failed migration to version {0}", CONST_TO_VERSION)))
                ' Discards the ALTER, both new tables and the manifest rewrite together, then
                ' rethrows with the manifest command text so the controller records the failure.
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
