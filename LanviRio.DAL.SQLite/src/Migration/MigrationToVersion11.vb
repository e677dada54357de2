Imports System.Data.Common
Imports System.Data.SQLite
Imports System.IO
Imports System.Security
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL.SQLite.My.Resources
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Migration

Namespace Migration
    ''' <summary>
    ''' Moves the schema to version 11 by raising schemeversion and regrouping the main window's
    ''' toolbar items into three named toolbars; unlike the two earlier steps it creates no tables.
    ''' </summary>
    Public Class MigrationToVersion11
        Implements IMigrationProvider

#Region "Const"

        ''' <summary>
        ''' Stored as "11" and passed to each progress message.
        ''' </summary>
        Private Const CONST_TO_VERSION As Integer = 11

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

                ' Everything up to the Commit below runs inside this transaction, so a failure
                ' leaves the stored manifest as it was.
                Dim transaction As DbTransaction = connection.BeginTransaction

                Try

                    'Read the current manifest
                    Dim selectCommand As String = "SELECT Id,Manifest,Checksum FROM tbl_manifest LIMIT 1"
                    Dim currentManifestText As String
                    Using cmd As New SQLiteCommand(selectCommand, connection)
                        Using reader As SQLiteDataReader = cmd.ExecuteReader()
                            reader.Read()
                            ' An empty tbl_manifest makes Read return False and GetString throw
                            ' here, before any change.
                            currentManifestText = reader.GetString(1)
                        End Using
                    End Using

                    Dim xmldocument As New XmlDocument
                    xmldocument.LoadXml(currentManifestText)

                    Dim manifestElement As XmlNode = xmldocument.SelectSingleNode("/manifest")

                    'Update the manifestelement with the new version.
                    manifestElement.Attributes.GetNamedItem("schemeversion").InnerText = CONST_TO_VERSION.ToString()

                    'Replace the mainformtoolbaritems with the new toolbars
                    Dim entityNameItem As XmlNode = xmldocument.SelectSingleNode("/manifest/entities/entity").Attributes.GetNamedItem("name")
                    ' This step relies on two elements being present: at least one
                    ' /manifest/entities/entity element with a name attribute, whose value becomes
                    ' the first toolbar's name, and the mainformtoolbaritems element that the
                    ' version 9 step appends. If either is missing, a NullReferenceException is
                    ' thrown before anything is written.
                    Dim mainformtoolbaritemsElement As XmlNode = xmldocument.SelectSingleNode("/manifest/mainformtoolbaritems")
                    ' Assigning InnerXml replaces all existing toolbar items rather than adding to
                    ' them. The entity name is escaped; the two localized names are inserted into
                    ' attribute values without escaping, so a localized name containing a double
                    ' quote, < or & makes the fragment invalid and InnerXml throws an XmlException.
                    mainformtoolbaritemsElement.InnerXml = $"{Environment.NewLine}    <mainformtoolbar id=""1"" order=""1"" name=""{SecurityElement.Escape(entityNameItem.Value)}"">
      <newentitytoolbaritemdefinition id=""1"" order=""1"" />
      <importtoolbaritemdefinition id=""2"" order=""2"" />
      <seperatortoolbaritemdefinition id=""3"" order=""3"" />
      <tagmanagertoolbaritemdefinition id=""4"" order=""4"" />
      <seperatortoolbaritemdefinition id=""5"" order=""5"" />
      <searchtoolbaritemdefinition id=""6"" order=""6"" />
      <quicksearchtoolbaritemdefinition id=""7"" order=""7"" />
    </mainformtoolbar>
    <mainformtoolbar id=""2"" order=""2"" name=""{LangResource.ToolbarControlFilter}"">
      <refreshfiltertoolbaritemdefinition id=""8"" order=""8"" />
      <filtercolumnstoolbaritemdefinition id=""9"" order=""9"" />
      <seperatortoolbaritemdefinition id=""10"" order=""10"" />
      <exportfilterdropdowntoolbaritemdefinition id=""11"" order=""11"" />
      <printfilterdropdowntoolbaritemdefinition id=""12"" order=""12"" />
      <clipboardfilterdropdowntoolbaritemdefinition id=""13"" order=""13"" />
    </mainformtoolbar>
    <mainformtoolbar id=""3"" order=""3"" name=""{LangResource.ToolbarControlSelection}"">
      <deleteselectiontoolbaritemdefinition id=""15"" order=""16"" />
      <seperatortoolbaritemdefinition id=""16"" order=""17"" />
      <exportselectiondropdowntoolbaritemdefinition id=""17"" order=""18"" />
      <printselectiondropdowntoolbaritemdefinition id=""18"" order=""20"" />
      <clipboardselectiondropdowntoolbaritemdefinition id=""19"" order=""21"" />
      <seperatortoolbaritemdefinition id=""20"" order=""22"" />
      <actionselectiondropdowntoolbaritemdefinition id=""21"" order=""23"" />
    </mainformtoolbar>{Environment.NewLine}"

                    Dim xml As String

                    Using sw = New StringWriter()
                        xmldocument.Save(sw)
                        ' The text saved here is the text hashed and stored below, which keeps
                        ' Manifest and Checksum consistent.
                        xml = sw.ToString()
                    End Using

                    'Prepare the updatecommand
                    Dim updateCommand As New SQLiteCommand("DELETE FROM tbl_manifest;INSERT INTO tbl_manifest (Id,Manifest,Checksum) VALUES (@id,@manifestText,@checksum);")
                    ' The DELETE and INSERT leave tbl_manifest with one row whose Id is 1.
                    updateCommand.Parameters.Add("@id", DbType.Int32).Value = 1
                    updateCommand.Parameters.Add("@manifestText", DbType.String).Value = xml
                    updateCommand.Parameters.Add("@checksum", DbType.String).Value = ChecksumHelper.GetHash(xml)

                    Using command As SQLiteCommand = updateCommand

                        ' Only errors from the update or the commit are caught here; after the
                        ' failure rule is added and the rollback runs, the exception is rethrown.
                        Try
                            command.Connection = connection
                            command.ExecuteNonQuery()

                            ' The commit comes last, so a failed update never leaves a manifest
                            ' that says version 11.
                            transaction.Commit()
                            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.Migration, String.Format(LangResource.SuccesfullMigrationToVersion0, CONST_TO_VERSION)))

                        Catch ex As Exception
                            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.Migration, String.Format(LangResource.FailedMigrationToVersion0, CONST_TO_VERSION)))
                            'on error rollback
                            transaction.Rollback()
                            Throw New SQLiteException(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & command.CommandText, ex)
                        End Try
                    End Using
                Finally
                    ' Disposes the transaction whether it was committed, rolled back or abandoned
                    ' by an earlier exception.
                    transaction?.Dispose()
                End Try
            End Using
        End Sub

#End Region

    End Class
End Namespace
