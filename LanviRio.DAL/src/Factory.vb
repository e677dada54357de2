Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Database
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.ExportEmailApp
Imports LanviRio.Domain.ExportEmailSmtp
Imports LanviRio.Domain.ExportExcel
Imports LanviRio.Domain.ExportWordFieldMerge
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.KeyValueSetting
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Migration
Imports LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.Domain.PrintEntityReport
Imports LanviRio.Domain.PrintEntitySummary
Imports LanviRio.Domain.Tag

''' <summary>
''' Hands out the data access objects of the database engine a connection belongs to. The engine is
''' chosen by the connection's file extension: ".dbx2" is the MSSQL engine (LanviRio.DAL.MSSQL), every other
''' extension the SQLite engine (LanviRio.DAL.SQLite), whose loaders report a wrong extension as a failed rule.
''' </summary>
Public NotInheritable Class Factory

    ''' <summary>
    ''' The constructor is private and every member is Shared, so the class is never instantiated
    ''' and callers reach each loader or repository through Factory directly.
    ''' </summary>
    Private Sub New()
    End Sub

#Region "Engine selection"

    ''' <summary>
    ''' The comparison is ordinal and ignores case, so an extension that differs from
    ''' CONST_EXTENSION only in letter case still selects MSSQL. A Nothing extension is unequal to a
    ''' non-Nothing constant and falls to SQLite.
    ''' </summary>
    Private Shared Function IsMssql(extension As String) As Boolean
        Return String.Equals(extension, MSSQL.DatabaseConnection.CONST_EXTENSION, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The connection and manifest overloads both end in the extension overload, so every factory
    ''' method picks its engine by the same comparison. Reading Extension or DatabaseConnection from
    ''' a Nothing argument throws a NullReferenceException before any choice is made.
    ''' </summary>
    Private Shared Function IsMssql(connection As IDatabaseConnection) As Boolean
        Return IsMssql(connection.Extension)
    End Function

    Private Shared Function IsMssql(manifest As IManifestBase) As Boolean
        Return IsMssql(manifest.DatabaseConnection)
    End Function

#End Region

#Region "Database"

    ''' <summary>
    ''' One entry per engine, in the order the new-database dialogs list them.
    ''' </summary>
    Public Shared Function GetDataConnectionFileExtensions() As IEnumerable(Of IDatabaseConnectionType)
        ' Each engine reports its connection type through a Shared GetDatabaseType call, so no
        ' loader object is created here.
        Return New List(Of IDatabaseConnectionType) From {
            SQLite.DatabaseConnectionLoader.GetDatabaseType(),
            MSSQL.DatabaseConnectionLoader.GetDatabaseType()}
    End Function

    ''' <summary>
    ''' The path is only tested for its extension and is never opened here. For example, a path
    ''' ending in ".db" gives an extension unequal to the MSSQL constant and gets a SQLite loader. A
    ''' Nothing path skips the test and is handed to the SQLite loader as it is.
    ''' </summary>
    Public Shared Function GetDatabaseConnectionLoaderInstance(path As String) As IDatabaseConnectionLoader
        If path IsNot Nothing AndAlso IsMssql(IO.Path.GetExtension(path)) Then
            Return New MSSQL.DatabaseConnectionLoader(path)
        End If
        Return New SQLite.DatabaseConnectionLoader(path)
    End Function

    ''' <summary>
    ''' Unlike the path overload, this decides from the already loaded connection's Extension
    ''' property rather than from a file name.
    ''' </summary>
    Public Shared Function GetDatabaseManifestLoaderInstance(connection As IDatabaseConnection) As IDatabaseManifestLoader
        If IsMssql(connection) Then Return New MSSQL.DatabaseManifestLoader(connection)
        Return New SQLite.DatabaseManifestLoader(connection)
    End Function

    ''' <summary>
    ''' The creator receives the whole manifest, and the engine is taken from the manifest's
    ''' DatabaseConnection.
    ''' </summary>
    Public Shared Function GetDatabaseCreatorInstance(manifest As IManifest) As IDatabaseCreator
        If IsMssql(manifest) Then Return New MSSQL.Database.DatabaseCreator(manifest)
        Return New SQLite.Database.DatabaseCreator(manifest)
    End Function

    Public Shared Function GetDatabaseSessionInstance(manifest As IManifest) As IDatabaseSession
        If IsMssql(manifest) Then Return New MSSQL.DatabaseSession(manifest)
        Return New SQLite.DatabaseSession(manifest)
    End Function

    ''' <summary>
    ''' The SQLite validator records each check as a success or failure rule and stops at the first
    ''' step that leaves the result invalid. An exception from its field id integrity step still
    ''' reaches the caller of Validate.
    ''' </summary>
    Public Shared Function GetDatabaseValidationInstance(manifest As IManifest) As IDatabaseValidation
        If IsMssql(manifest) Then Return New MSSQL.Validator.DatabaseValidator(manifest)
        Return New SQLite.Validator.DatabaseValidator(manifest)
    End Function

    ''' <summary>
    ''' Both engines return the same IDatabaseModifer interface, so callers never branch on the
    ''' engine themselves.
    ''' </summary>
    Public Shared Function GetDatabaseModifierInstance(manifest As IManifest) As IDatabaseModifer
        If IsMssql(manifest) Then Return New MSSQL.DatabaseModifier(manifest)
        Return New SQLite.DatabaseModifier(manifest)
    End Function

    ''' <summary>
    ''' Only the SQLite engine has migration steps; an MSSQL database is never migrated.
    ''' </summary>
    Public Shared Function GetMigrationControllerInstance(manifestBase As IManifestBase) As IMigrationController
        ' An MSSQL manifest gets an exception rather than Nothing, so callers must avoid asking
        ' for a controller for that engine. The message reads DatabaseEngineName from the
        ' manifest's connection.
        If IsMssql(manifestBase) Then
            Throw New NotSupportedException($"The database engine '{manifestBase.DatabaseConnection.DatabaseEngineName}' has no migrations.")
        End If
        Return New SQLite.Migration.MigrationController(manifestBase)
    End Function

    ''' <summary>
    ''' The choice is made from the connection alone, so a backup can be made without a loaded
    ''' manifest.
    ''' </summary>
    Public Shared Function GetDatabaseBackupInstance(connection As IDatabaseConnection) As IDatabaseBackup
        If IsMssql(connection) Then Return New MSSQL.DatabaseBackup(connection)
        Return New SQLite.DatabaseBackup(connection)
    End Function

#End Region

#Region "Repositories"

    ''' <summary>
    ''' entityType is passed to the repository unchanged; the SQLite validator builds the same
    ''' SQLite repository from manifest.EntityType.
    ''' </summary>
    Public Shared Function GetEntityRepositoryInstance(manifest As IManifest, entityType As Type) As IEntityRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.EntityRepository(manifest, entityType)
        Return New SQLite.Repositories.EntityRepository(manifest, entityType)
    End Function

    ''' <summary>
    ''' keyValueContainer is handed unchanged to whichever engine's repository is built.
    ''' </summary>
    Public Shared Function GetKeyValueSettingRepositoryInstance(manifest As IManifest, keyValueContainer As IKeyValueContainer) As IKeyValueSettingRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.KeyValueSettingRepository(manifest, keyValueContainer)
        Return New SQLite.Repositories.KeyValueSettingRepository(manifest, keyValueContainer)
    End Function

    Public Shared Function GetManifestLogRepositoryInstance(manifest As IManifest) As IManifestLogRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.ManifestLogRepository(manifest)
        Return New SQLite.Repositories.ManifestLogRepository(manifest)
    End Function

    ''' <summary>
    ''' From here on every repository method follows one pattern: an MSSQL manifest gets the MSSQL
    ''' class and any other gets the SQLite class, both behind the same interface.
    ''' </summary>
    Public Shared Function GetEntityFilterRepositoryInstance(manifest As IManifest) As IEntityFilterRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.EntityFilterRepository(manifest)
        Return New SQLite.Repositories.EntityFilterRepository(manifest)
    End Function

    Public Shared Function GetFilterTreeNodeRepositoryInstance(manifest As IManifest) As IFilterTreeNodeRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.FilterTreeNodeRepository(manifest)
        Return New SQLite.Repositories.FilterTreeNodeRepository(manifest)
    End Function

    Public Shared Function GetFilterDirectoryRepositoryInstance(manifest As IManifest) As IFilterDirectoryRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.FilterDirectoryRepository(manifest)
        Return New SQLite.Repositories.FilterDirectoryRepository(manifest)
    End Function

    Public Shared Function GetTagRepositoryInstance(manifest As IManifest) As ITagRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.TagRepository(manifest)
        Return New SQLite.Repositories.TagRepository(manifest)
    End Function

    ''' <summary>
    ''' The CSV and Excel export repositories are chosen separately, even though both take only the
    ''' manifest.
    ''' </summary>
    Public Shared Function GetExportCsvEntityTableRepositoryInstance(manifest As IManifest) As IExportCsvEntityTableRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.ExportCsvEntityTableRepository(manifest)
        Return New SQLite.Repositories.ExportCsvEntityTableRepository(manifest)
    End Function

    Public Shared Function GetExportEmailAppRepositoryInstance(manifest As IManifest) As IExportEmailAppRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.ExportEmailAppRepository(manifest)
        Return New SQLite.Repositories.ExportEmailAppRepository(manifest)
    End Function

    Public Shared Function GetExportEmailSmtpRepositoryInstance(manifest As IManifest) As IExportEmailSmtpRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.ExportEmailSmtpRepository(manifest)
        Return New SQLite.Repositories.ExportEmailSmtpRepository(manifest)
    End Function

    Public Shared Function GetExportExcelEntityTableRepositoryInstance(manifest As IManifest) As IExportExcelEntityTableRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.ExportExcelEntityTableRepository(manifest)
        Return New SQLite.Repositories.ExportExcelEntityTableRepository(manifest)
    End Function

    Public Shared Function GetExportWordFieldMergeRepositoryInstance(manifest As IManifest) As IExportWordFieldMergeRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.ExportWordFieldMergeRepository(manifest)
        Return New SQLite.Repositories.ExportWordFieldMergeRepository(manifest)
    End Function

    ''' <summary>
    ''' The class names use "Labelsheet" while the interface is IPrintEntityLabelSheetRepository;
    ''' both engines' classes are returned as that interface.
    ''' </summary>
    Public Shared Function GetPrintEntityLabelsheetRepositoryInstance(manifest As IManifest) As IPrintEntityLabelSheetRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.PrintEntityLabelsheetRepository(manifest)
        Return New SQLite.Repositories.PrintEntityLabelsheetRepository(manifest)
    End Function

    Public Shared Function GetPrintEntityReportRepositoryInstance(manifest As IManifest) As IPrintEntityReportRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.PrintEntityReportRepository(manifest)
        Return New SQLite.Repositories.PrintEntityReportRepository(manifest)
    End Function

    ''' <summary>
    ''' This is the last engine switch; a new repository type needs its own pair of MSSQL and SQLite
    ''' branches added in the same way.
    ''' </summary>
    Public Shared Function GetPrintEntitySummaryRepositoryInstance(manifest As IManifest) As IPrintEntitySummaryRepository
        If IsMssql(manifest) Then Return New MSSQL.Repositories.PrintEntitySummaryRepository(manifest)
        Return New SQLite.Repositories.PrintEntitySummaryRepository(manifest)
    End Function

#End Region

End Class
