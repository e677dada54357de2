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
    ''' Performs the step to schema version 9 inside one transaction: it rewrites the stored
    ''' manifest XML and creates the export tables, and commits only after both have run.
    ''' </summary>
    Public Class MigrationToVersion09
        Implements IMigrationProvider

#Region "Const"

        ''' <summary>
        ''' Written into the manifest as the text "9" and passed to String.Format for the start,
        ''' success and failure messages.
        ''' </summary>
        Private Const CONST_TO_VERSION As Integer = 9

#End Region

#Region "Public Methods"

        Public Sub Migrate(manifestBase As IManifestBase, validationResult As ValidationResult) Implements IMigrationProvider.Migrate

            'Get the SQLite dataprovider
            Dim sqLiteFactory As SQLiteFactory = SQLiteFactory.Instance

            ' This rule is added before the connection opens, so it is recorded even when opening
            ' or any later step throws.
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.Migration, String.Format(LangResource.StartedMigrationToVersion0, CONST_TO_VERSION)))

            Using connection As DbConnection = sqLiteFactory.CreateConnection()

                'Set the connectionstring and open the connection.
                connection.ConnectionString = manifestBase.DatabaseConnection.ConnectionString
                connection.Open()

                ' The table creation and the manifest rewrite both run on this connection while
                ' the transaction is open, so they are committed or discarded together.
                Dim transaction As DbTransaction = connection.BeginTransaction

                Try

                    'Read the current manifest
                    Dim selectCommand As String = "SELECT Id,Manifest,Checksum FROM tbl_manifest LIMIT 1"
                    Dim currentManifestText As String
                    Using cmd As New SQLiteCommand(selectCommand, connection)
                        Using reader As SQLiteDataReader = cmd.ExecuteReader()
                            ' Only the Manifest column of the first row is used; if tbl_manifest
                            ' is empty, Read returns False and GetString(1) throws before anything
                            ' is changed.
                            reader.Read()
                            currentManifestText = reader.GetString(1)
                        End Using
                    End Using

                    Dim xmldocument As New XmlDocument
                    xmldocument.LoadXml(currentManifestText)

                    ' The root must be an element named manifest that carries a schemeversion
                    ' attribute; otherwise SelectSingleNode or GetNamedItem returns Nothing and
                    ' the next statement throws a NullReferenceException.
                    Dim manifestElement As XmlNode = xmldocument.SelectSingleNode("/manifest")

                    'Update the manifestelement with the new version.
                    manifestElement.Attributes.GetNamedItem("schemeversion").InnerText = CONST_TO_VERSION.ToString()

                    'Add the mainformtoolbars element to the document
                    Dim mainformtoolbaritemsElement As XmlElement = xmldocument.CreateElement("mainformtoolbaritems")
                    ' AppendChild places the new element after all existing children of the root,
                    ' and the version 11 step later finds it by the path
                    ' /manifest/mainformtoolbaritems. In the 17 definitions assigned next, id and
                    ' order match and run from 1 to 17, so the toolbar order follows document
                    ' order.
                    manifestElement.AppendChild(mainformtoolbaritemsElement)

                    'Fill the mainformtoolbaritems element with the toolbaritems.
                    mainformtoolbaritemsElement.InnerXml = $"
    <newentitytoolbaritemdefinition id=""1"" order=""1"" />
    <importtoolbaritemdefinition id=""2"" order=""2"" />
    <seperatortoolbaritemdefinition id=""3"" order=""3"" />
    <tagmanagertoolbaritemdefinition id=""4"" order=""4"" />
    <seperatortoolbaritemdefinition id=""5"" order=""5"" />
    <searchtoolbaritemdefinition id=""6"" order=""6"" />
    <quicksearchtoolbaritemdefinition id=""7"" order=""7"" />
    <seperatortoolbaritemdefinition id=""8"" order=""8"" />
    <exportfilterdropdowntoolbaritemdefinition id=""9"" order=""9"" />
    <printfilterdropdowntoolbaritemdefinition id=""10"" order=""10"" />
    <clipboardfilterdropdowntoolbaritemdefinition id=""11"" order=""11"" />
    <seperatortoolbaritemdefinition id=""12"" order=""12"" />
    <deleteselectiontoolbaritemdefinition id=""13"" order=""13"" />
    <exportselectiondropdowntoolbaritemdefinition id=""14"" order=""14"" />
    <printselectiondropdowntoolbaritemdefinition id=""15"" order=""15"" />
    <clipboardselectiondropdowntoolbaritemdefinition id=""16"" order=""16"" />
    <actionselectiondropdowntoolbaritemdefinition id=""17"" order=""17""/>
"

                    Dim xml As String

                    Using sw = New StringWriter()
                        ' The whole document, including the new version and toolbar items, is
                        ' serialized to one string; the checksum below is computed over exactly
                        ' this string.
                        xmldocument.Save(sw)
                        xml = sw.ToString()
                    End Using

                    'Prepare the updatecommand
                    Dim updateCommand As New SQLiteCommand("DELETE FROM tbl_manifest;INSERT INTO tbl_manifest (Id,Manifest,Checksum) VALUES (@id,@manifestText,@checksum);")
                    ' The command text empties tbl_manifest and inserts a single row, so after
                    ' commit the table holds exactly one manifest with Id 1, whatever it held
                    ' before. The command gets its connection only further down.
                    updateCommand.Parameters.Add("@id", DbType.Int32).Value = 1
                    updateCommand.Parameters.Add("@manifestText", DbType.String).Value = xml
                    updateCommand.Parameters.Add("@checksum", DbType.String).Value = ChecksumHelper.GetHash(xml)

                    'Add the new tables to the current database
                    Dim tableCommand As String =
                    $"
/*-------------------------------------------------------------------------------*/
/* Export Excel Entity Table */

CREATE TABLE [tbl_export_excel_entity_table](
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT, 
    [Name] VARCHAR(255), 
    [Description] VARCHAR(255), 
    [AddFilters] BOOLEAN NOT NULL, 
    [AddHeaders] BOOLEAN NOT NULL, 
    [ImageSizeToFit] BOOLEAN NOT NULL, 
    [RowHeight] INTEGER NOT NULL, 
    [SortOrder] INTEGER NOT NULL, 
    [SortField] INTEGER NOT NULL, 
    [Modified] DATETIME NOT NULL, 
	[DynamicColumns] BOOLEAN NOT NULL DEFAULT 0);

/*-------------------------------------------------------------------------------*/
/* Export Excel Entity Table Columns */

CREATE TABLE [tbl_export_excel_entity_table_columns] (
  [Id] INTEGER PRIMARY KEY AUTOINCREMENT, 
  [TableId] INTEGER NOT NULL CONSTRAINT [FK_export_excel_entity_table_id] REFERENCES [tbl_export_excel_entity_table]([Id]) ON DELETE CASCADE ON UPDATE CASCADE, 
  [FieldId] INTEGER NOT NULL, 
  [CustomHeaderText] VARCHAR(255), 
  [AutoWidth] BOOLEAN NOT NULL, 
  [Width] INTEGER NOT NULL, 
  [Order] INTEGER NOT NULL, 
  [Modified] DATETIME NOT NULL);

/*-------------------------------------------------------------------------------*/
/* Export Csv Entity Table */

CREATE TABLE [tbl_export_csv_entity_table](
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT, 
    [Name] VARCHAR(255), 
    [Description] VARCHAR(255), 
    [AddHeaders] BOOLEAN NOT NULL, 
    [Delimiter] VARCHAR(1) NOT NULL, 
    [EnclosingChar] VARCHAR(1) NOT NULL, 
    [SortOrder] INTEGER NOT NULL, 
    [SortField] INTEGER NOT NULL, 
    [Modified] DATETIME NOT NULL, 
	[DynamicColumns] BOOLEAN NOT NULL DEFAULT 0);

/*-------------------------------------------------------------------------------*/
/* Export Csv Entity Table Columns */

CREATE TABLE [tbl_export_csv_entity_table_columns] (
  [Id] INTEGER PRIMARY KEY AUTOINCREMENT, 
  [TableId] INTEGER NOT NULL CONSTRAINT [FK_export_csv_entity_table_id] REFERENCES [tbl_export_csv_entity_table]([Id]) ON DELETE CASCADE ON UPDATE CASCADE, 
  [FieldId] INTEGER NOT NULL, 
  [CustomHeaderText] VARCHAR(255), 
  [Order] INTEGER NOT NULL, 
  [Modified] DATETIME NOT NULL);

/*-------------------------------------------------------------------------------*/
/* Export Email App */

CREATE TABLE [tbl_export_email_app](
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT, 
    [Name] VARCHAR(255), 
    [Description] VARCHAR(255), 
    [FieldId] INTEGER NOT NULL, 
    [MailToType] INTEGER NOT NULL, 
    [AddressType] INTEGER NOT NULL, 
    [Subject] VARCHAR(255), 
    [Body] VARCHAR(255), 
    [AddressesPerEmail] INTEGER NOT NULL,
    [Modified] DATETIME NOT NULL);
"

                    ' All five CREATE TABLE statements run as a single command before the manifest
                    ' row is replaced. None uses IF NOT EXISTS, so an existing table makes this
                    ' throw; the exception leaves through the outer Try without reaching the Catch
                    ' below, and nothing is committed. Both column tables declare ON DELETE
                    ' CASCADE toward their parent tables.
                    Using createCommand As New SQLiteCommand(tableCommand, connection)
                        createCommand.ExecuteNonQuery()
                    End Using

                    Using command As SQLiteCommand = updateCommand

                        ' Only errors from the manifest update or the commit reach this Catch,
                        ' which records the failure rule, rolls back and rethrows.
                        Try
                            command.Connection = connection
                            command.ExecuteNonQuery()

                            ' The commit comes after both the tables and the manifest row are
                            ' written, so the new schemeversion is never stored without its
                            ' tables.
                            transaction.Commit()
                            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.Migration, String.Format(LangResource.SuccesfullMigrationToVersion0, CONST_TO_VERSION)))

                        Catch ex As Exception
                            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.Migration, String.Format(LangResource.FailedMigrationToVersion0, CONST_TO_VERSION)))
                            'on error rollback
                            transaction.Rollback()
                            ' The original exception is kept as InnerException, and the SQL that
                            ' failed is appended to the message.
                            Throw New SQLiteException(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & command.CommandText, ex)
                        End Try
                    End Using
                Finally
                    ' Runs on every way out: after a commit, after a rollback, or when an earlier
                    ' exception left the transaction open.
                    transaction?.Dispose()
                End Try
            End Using
        End Sub

#End Region

    End Class

End Namespace
