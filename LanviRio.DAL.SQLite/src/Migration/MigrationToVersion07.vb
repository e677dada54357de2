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
  ''' Version 7 upgrade: only the manifest's schemeversion changes. No table structure or other
  ''' manifest content is touched.
  ''' </summary>
  Public Class MigrationToVersion07
    Implements IMigrationProvider

#Region " Constants "

    ''' <summary>
    ''' Written to schemeversion and used in the progress messages recorded in validationResult.
    ''' </summary>
    Private Const CONST_TO_VERSION As Integer = 7

#End Region

    ''' <summary>
    ''' Reads the first manifest row, sets its version to 7, and replaces the stored row inside one
    ''' transaction. Success and failure are recorded as rules.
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

          ' The root element must have schemeversion. If it is absent, GetNamedItem returns
          ' Nothing and the assignment throws before any write.
          Dim versionNode As XmlNode = manifest.SelectSingleNode("/manifest").Attributes.GetNamedItem("schemeversion")
          versionNode.InnerText = CONST_TO_VERSION.ToString

          ' The XML is serialized once so that the stored text and its checksum come from the same
          ' string.
          Using manifestWriter As StringWriter = New StringWriter
            manifest.Save(manifestWriter)
            manifestText = manifestWriter.ToString
          End Using

          ' The existing rows are replaced by a single row with id 1 holding the new manifest.
          Dim updateCommand As New SQLiteCommand("DELETE FROM tbl_manifest;" &
                                                 "INSERT INTO tbl_manifest (Id,Manifest,Checksum) VALUES (@id,@manifestText,@checksum);")
          updateCommand.Parameters.Add("@id", DbType.Int32).Value = 1
          updateCommand.Parameters.Add("@manifestText", DbType.String).Value = manifestText
          ' The hash is computed over the final text. Any later change to manifestText would leave
          ' the stored checksum stale.
          updateCommand.Parameters.Add("@checksum", DbType.String).Value = ChecksumHelper.GetHash(manifestText)
          Using uc = updateCommand
            Try
              uc.Connection = connection
              uc.ExecuteNonQuery()

              ' The success entry is added only after the commit returns.
              transaction.Commit()
              validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Migration,
                                                                  String.Format(My.Resources.LangResource.SuccesfullMigrationToVersion0,
                                                                                CONST_TO_VERSION)))
            Catch ex As Exception
              validationResult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.Migration,
                                                                  String.Format(My.Resources.LangResource.FailedMigrationToVersion0,
                                                                                CONST_TO_VERSION)))
              ' Rollback keeps the previous manifest row. The wrapped exception adds the command
              ' text to the message and keeps the cause as its inner exception.
              transaction.Rollback()
              Throw New SQLiteException(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & uc.CommandText, ex)
            End Try
          End Using
        End Using
      End Using
    End Sub


  End Class
End Namespace
