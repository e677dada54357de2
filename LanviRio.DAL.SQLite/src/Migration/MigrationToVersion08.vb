Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Migration
Imports System.IO
Imports System.Xml
Imports LanviRio.Common.Helpers

Namespace Migration
  ''' <summary>
  ''' Version 8 upgrade: sets the manifest version and adds a DynamicColumns column to
  ''' tbl_print_entity_report, both on one connection after the transaction begins.
  ''' </summary>
  Public Class MigrationToVersion08
    Implements IMigrationProvider

#Region " Constants "

    ''' <summary>
    ''' Used for the schemeversion value and for the three progress messages.
    ''' </summary>
    Private Const CONST_TO_VERSION As Integer = 8

#End Region

    ''' <summary>
    ''' The manifest rewrite and the schema change share one connection and transaction. Only the
    ''' delete/insert and the commit are inside the Try that records a failure entry.
    ''' </summary>
    Public Sub Migrate(manifestBase As IManifestBase, validationResult As ValidationResult) Implements IMigrationProvider.Migrate
      Dim factory As SQLiteFactory = SQLiteFactory.Instance

      validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Migration,
                                                          String.Format(My.Resources.LangResource.StartedMigrationToVersion0,
                                                                        CONST_TO_VERSION)))
      Using connection = factory.CreateConnection
        connection.ConnectionString = manifestBase.DatabaseConnection.ConnectionString
        connection.Open()

        Using transaction = connection.BeginTransaction()
          Dim manifestText As String              ' the manifest xml while being manipulated

          ' Retreive current manifest
          Using command As New SQLiteCommand("SELECT Id,Manifest,Checksum FROM tbl_manifest LIMIT 1", connection)
            Using reader = command.ExecuteReader()
              reader.Read()
              manifestText = reader.GetString(1)
            End Using
          End Using

          Dim manifest As New XmlDocument
          manifest.LoadXml(manifestText)

          ' Only the version attribute changes, so the rest of the manifest XML is stored as it
          ' was.
          Dim versionNode As XmlNode = manifest.SelectSingleNode("/manifest").Attributes.GetNamedItem("schemeversion")
          versionNode.InnerText = CONST_TO_VERSION.ToString

          Using manifestWriter As StringWriter = New StringWriter
            manifest.Save(manifestWriter)
            manifestText = manifestWriter.ToString
          End Using

          ' The checksum is taken from the serialized text that will be stored.
          Dim updateCommand As New SQLiteCommand("DELETE FROM tbl_manifest;" &
                                                 "INSERT INTO tbl_manifest (Id,Manifest,Checksum) VALUES (@id,@manifestText,@checksum);")
          updateCommand.Parameters.Add("@id", DbType.Int32).Value = 1
          updateCommand.Parameters.Add("@manifestText", DbType.String).Value = manifestText
          updateCommand.Parameters.Add("@checksum", DbType.String).Value = ChecksumHelper.GetHash(manifestText)

          ' NOT NULL DEFAULT 0 gives every existing report row a false DynamicColumns value, so
          ' the column can be added to a table that already has rows.
          Dim updateDbStructure As String = "
/*-------------------------------------------------------------------------------*/
/* Update Print Entity Report */
ALTER TABLE tbl_print_entity_report
  ADD [DynamicColumns] BOOLEAN NOT NULL DEFAULT 0;
"
          ' The ALTER runs after BeginTransaction on the same connection. If it throws, the
          ' exception leaves the Using block before the Try, so no failure entry is added and the
          ' uncommitted transaction is disposed.
          Using createStructure As New SQLiteCommand(updateDbStructure, connection)
            createStructure.ExecuteNonQuery()
          End Using

          Using uc = updateCommand
            Try
              uc.Connection = connection
              ' The table still holds exactly one manifest row, with id 1, after this delete and
              ' insert.
              uc.ExecuteNonQuery()

              ' This single commit makes the column and the new manifest permanent together.
              transaction.Commit()
              validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Migration,
                                                                  String.Format(My.Resources.LangResource.SuccesfullMigrationToVersion0,
                                                                                CONST_TO_VERSION)))
            Catch ex As Exception
              validationResult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.Migration,
                                                                  String.Format(My.Resources.LangResource.FailedMigrationToVersion0,
                                                                                CONST_TO_VERSION)))
              ' Rolling back here undoes both the manifest replacement and the added column,
              ' because the ALTER ran earlier in the same transaction.
              transaction.Rollback()
              Throw New SQLiteException(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & uc.CommandText, ex)
            End Try
          End Using
        End Using
      End Using
    End Sub


  End Class
End Namespace
