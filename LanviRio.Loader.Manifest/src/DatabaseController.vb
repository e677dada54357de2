Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL
Imports LanviRio.Common
Imports LanviRio.Loader.Manifest.My.Resources
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Templates
Imports LanviRio.Domain.KeyValueSetting
Imports System.Windows.Forms
Imports LanviRio.Settings
Imports LanviRio.Settings.Viewer.Database

''' <summary>
''' Holds at most one database at a time, and every public entry point resets or updates the
''' shared _State, _Manifest, _ValidationResult and _Cancelled. The controller never shows UI
''' itself: it raises the Show... events and reads the handlers' answers back from the event
''' args. A host must handle ShowLoadingDialog, or CreateDatabase throws, and should handle the
''' template, engine and migration dialogs, whose args default to cancelled.
''' </summary>
Public Class DatabaseController

    ''' <summary>
    ''' Raised after a successful open or create, and after a reload, once the new manifest's
    ''' session is open.
    ''' </summary>
    Public Event DatabaseOpened(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Handlers may set Cancel to veto the close; CloseReason.ApplicationExitCall tells them
    ''' the whole application is exiting rather than just switching databases.
    ''' </summary>
    Public Event DatabaseClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
    Public Event DatabaseClosed(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Raised while OpenDatabase validates a manifest whose version needs updating; the args
    ''' start with Cancel = True, so an unhandled event means the migration is refused.
    ''' </summary>
    Public Event ShowMigrationRequiredDialog(ByVal sender As Object, ByVal e As MigrationEventArgs)
    ''' <summary>
    ''' The handler fills in ManifestTemplate, ManifestInfo and DatabaseType and must clear
    ''' Cancel for creation to continue.
    ''' </summary>
    Public Event ShowNewDatabaseTemplateDialog(ByVal sender As Object, ByVal e As NewDatabaseTemplateEventArgs)
    Public Event ShowNewDatabaseEngineDialog(ByVal sender As Object, ByVal e As NewDatabaseEngineEventArgs)
    ''' <summary>
    ''' The handler is expected to run the passed Action synchronously, for example behind a
    ''' progress dialog; CreateDatabase checks afterwards that it actually ran.
    ''' </summary>
    Public Event ShowLoadingDialog(ByVal sender As Object, ByVal e As Action)

    ''' <summary>
    ''' The class only compares these values for equality; nothing here depends on their numeric
    ''' size.
    ''' </summary>
    Public Enum DatabaseState
        NoDatabaseOpen = 0
        DatabaseOpening = 20
        DatabaseOpen = 30
        DatabaseClosing = 40
    End Enum

    Private _State As DatabaseState = DatabaseState.NoDatabaseOpen
    Private _Manifest As EntityManifest
    ''' <summary>
    ''' Collects the failed and successful rules of the most recent operation; a fresh instance
    ''' replaces it at the start of each public operation, so callers read it after the call
    ''' returns.
    ''' </summary>
    Private _ValidationResult As ValidationResult
    ''' <summary>
    ''' True when the latest operation stopped because a dialog handler cancelled, which lets
    ''' callers tell a user cancel apart from a real failure in ValidationResult.
    ''' </summary>
    Private _Cancelled As Boolean

    Public ReadOnly Property State As DatabaseState
        Get
            Return _State
        End Get
    End Property

    Public ReadOnly Property Manifest As EntityManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property ValidationResult As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

    Public ReadOnly Property Cancelled As Boolean
        Get
            Return _Cancelled
        End Get
    End Property

    ' convenience property
    Public ReadOnly Property IsDatabaseOpen() As Boolean
        Get
            ' True only in the DatabaseOpen state; both the opening and closing phases report
            ' False.
            Return State = Loader.Manifest.DatabaseController.DatabaseState.DatabaseOpen
        End Get
    End Property

    ''' <summary>
    ''' Read inside MigrateDatabase's loading action; when False, the migration runs directly on
    ''' the database without first copying it to the migration backups directory.
    ''' </summary>
    Public Property BackupDatabaseBeforeMigration As Boolean = True

    ''' <summary>
    ''' Re-reads the manifest of the already open database and swaps sessions without going
    ''' through CloseDatabase, so no DatabaseClosing or DatabaseClosed events fire; when no
    ''' database is open, only the result and the cancel flag are reset.
    ''' </summary>
    Public Overridable Sub ReloadManifest()
        _ValidationResult = New ValidationResult
        _Cancelled = False

        If _State = DatabaseController.DatabaseState.DatabaseOpen Then
            Dim oldmanifest As EntityManifest = Manifest
            Dim databaseConnection As IDatabaseConnection = Manifest.DatabaseConnection
            Using loader As New XmlManifestLoader(databaseConnection)
                loader.Validate(_ValidationResult, True)
                ' On a failed validation the old manifest and its session stay in place and
                ' the state remains DatabaseOpen, so the caller keeps a working database and
                ' can inspect ValidationResult.
                If _ValidationResult.Valid = False Then
                    Return
                End If
                _Manifest = loader.Manifest

                ' open new session BEFORE closing old session (so we won't empty singleton unintentionally!!!
                Factory.GetDatabaseSessionInstance(Manifest).OpenSession()
                ' oldmanifest was captured before _Manifest was replaced, so this closes the
                ' previous session and not the one just opened.
                Factory.GetDatabaseSessionInstance(oldmanifest).CloseSession()
                oldmanifest = Nothing
            End Using

            RaiseEvent DatabaseOpened(Me, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Closes any open database first, as a normal close rather than an application exit, then
    ''' moves through DatabaseOpening; every failure path resets the state to NoDatabaseOpen and
    ''' returns with the reasons in ValidationResult.
    ''' </summary>
    Public Overridable Sub OpenDatabase(ByVal path As String)
        _ValidationResult = New ValidationResult
        _Cancelled = False

        If _State = DatabaseController.DatabaseState.DatabaseOpen Then
            CloseDatabase(False)
            If _State = DatabaseController.DatabaseState.DatabaseOpen Then
                _ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.Cancelled))
                _Cancelled = True
                Return
            End If
        End If
        _State = DatabaseState.DatabaseOpening

        ' get database connection to open from disk
        Dim databaseConnectionLoader As IDatabaseConnectionLoader = Factory.GetDatabaseConnectionLoaderInstance(path)
        ' The connection loader reports problems through _ValidationResult rather than by
        ' exception, so Valid must be checked before its DatabaseConnection is used.
        databaseConnectionLoader.TryGetDatabaseConnection(_ValidationResult)
        If _ValidationResult.Valid = False Then
            _State = DatabaseState.NoDatabaseOpen
            Return
        End If
        Dim databaseConnection As IDatabaseConnection = databaseConnectionLoader.DatabaseConnection

        ' retreive manifest info from database
        Using loader As New XmlManifestLoader(databaseConnection)
            ' Routes the loader's version-update request to MigrateDatabase, which writes into
            ' this same _ValidationResult, so the rules it adds are part of the result checked
            ' right after Validate.
            AddHandler loader.TryManifestVersionUpdate, AddressOf MigrateDatabase

            loader.Validate(_ValidationResult, True)
            If _ValidationResult.Valid = False Then
                _State = DatabaseState.NoDatabaseOpen
                Return
            End If
            _Manifest = loader.Manifest

            ' The session is opened while the loader is still in scope, and the state becomes
            ' DatabaseOpen only after this line.
            Factory.GetDatabaseSessionInstance(Manifest).OpenSession()
        End Using

        _State = DatabaseState.DatabaseOpen
        RaiseEvent DatabaseOpened(Me, New EventArgs)
    End Sub


    ''' <summary>
    ''' Interactive overload: a Nothing path makes the other overload ask for the template and
    ''' engine through events.
    ''' </summary>
    Public Overridable Sub CreateDatabase()

        CreateDatabase(Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' With a non-Nothing path, the caller must supply manifestTemplate and databaseAcces,
    ''' which are checked eagerly; manifestInfo may be Nothing, and then no name, description or
    ''' administrator is written. For example, CreateDatabase("x", conn, template, Nothing)
    ''' skips both dialogs and goes straight to the loading action.
    ''' </summary>
    Public Overridable Sub CreateDatabase(ByVal path As String, _
                                          ByVal databaseAcces As IDatabaseConnection, _
                                          ByVal manifestTemplate As IManifestTemplate, _
                                          ByVal manifestInfo As IManifestInfo)

        _ValidationResult = New ValidationResult
        _Cancelled = False

        If _State = DatabaseState.DatabaseOpen Then
            CloseDatabase(False)
            If _State = DatabaseState.DatabaseOpen Then
                _ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.Cancelled))
                _Cancelled = True
                Return
            End If
        End If
        _State = DatabaseState.DatabaseOpening

        ' determine manifest template and database type
        If path Is Nothing Then

            Dim templateEventArgs As New NewDatabaseTemplateEventArgs
            RaiseEvent ShowNewDatabaseTemplateDialog(Me, templateEventArgs)
            ' Records a failed Cancelled rule and sets _Cancelled, so callers can tell a user
            ' cancel from an error.
            If templateEventArgs.Cancel Then
                ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.Cancelled))
                _Cancelled = True
                _State = DatabaseState.NoDatabaseOpen
                Return
            End If
            manifestTemplate = templateEventArgs.ManifestTemplate
            manifestInfo = templateEventArgs.ManifestInfo

            ' The engine dialog receives the database type chosen together with the template,
            ' so its handler knows which kind of connection to build.
            Dim engineEventArgs As New NewDatabaseEngineEventArgs(templateEventArgs.DatabaseType)
            RaiseEvent ShowNewDatabaseEngineDialog(Me, engineEventArgs)
            If engineEventArgs.Cancel Then
                ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.Cancelled))
                _Cancelled = True
                _State = DatabaseState.NoDatabaseOpen
                Return
            End If
            databaseAcces = engineEventArgs.DatabaseAccess
        Else
            If manifestTemplate Is Nothing Then
                Throw New ArgumentException("ManifestTemplate cannot be Nothing")
            End If
            If databaseAcces Is Nothing Then
                Throw New ArgumentException("DatabaseAcces cannot be Nothing")
            End If
        End If

        ' everything determined; now create new database
        Dim done As Boolean = False
        ' The lambda sets done only after CreateNewDatabaseWork returns, so done still being
        ' False means no handler ran the action synchronously, and that is treated as an
        ' error.
        RaiseEvent ShowLoadingDialog(Me, Sub()
                                             CreateNewDatabaseWork(ValidationResult, databaseAcces, manifestTemplate, manifestInfo)
                                             done = True
                                         End Sub)
        If done = False Then
            Throw New Exception("Event 'ShowLoadingDialog' not handled")
        End If

        ' PostDatabaseCreation runs outside the loading action and receives the freshly loaded
        ' _Manifest; it runs only when creation, validation and session opening all left the
        ' result valid.
        If ValidationResult.Valid Then
            manifestTemplate.PostDatabaseCreation(ValidationResult, _Manifest)
        End If

        ' Checked again because PostDatabaseCreation may itself add failed rules.
        If ValidationResult.Valid = True Then
            _State = DatabaseState.DatabaseOpen
            RaiseEvent DatabaseOpened(Me, New EventArgs)
        Else
            _State = DatabaseState.NoDatabaseOpen
        End If
    End Sub

    ''' <summary>
    ''' Handlers of DatabaseClosing see the DatabaseClosing state, and a veto restores
    ''' DatabaseOpen with the manifest and session untouched. Otherwise the session is closed,
    ''' the manifest is dropped, and a full collection waits for finalizers, so objects tied to
    ''' the closed session are finalized before DatabaseClosed is raised.
    ''' </summary>
    Public Overridable Sub CloseDatabase(ByVal applicationClosing As Boolean)
        If State = DatabaseState.NoDatabaseOpen Then
            Return
        End If
        _State = DatabaseState.DatabaseClosing

        Dim formClosingEventArgs As FormClosingEventArgs
        If applicationClosing = True Then
            formClosingEventArgs = New FormClosingEventArgs(CloseReason.ApplicationExitCall, False)
        Else
            formClosingEventArgs = New FormClosingEventArgs(CloseReason.None, False)
        End If
        RaiseEvent DatabaseClosing(Me, formClosingEventArgs)
        If formClosingEventArgs.Cancel Then
            _State = DatabaseState.DatabaseOpen
            Return
        End If

        ' Must run before _Manifest is cleared, because the session instance is looked up by
        ' the manifest.
        Factory.GetDatabaseSessionInstance(Manifest).CloseSession()
        _Manifest = Nothing
        GCHelper.CollectAndWaitForPendingFinalizers()

        _State = DatabaseState.NoDatabaseOpen
        RaiseEvent DatabaseClosed(Me, New EventArgs)
    End Sub


    ''' <summary>
    ''' Backs the database of the given backup up into the Viewer's backups directory, where the
    ''' Viewer also counts and shows them; the outcome is added to validationResult.
    ''' </summary>
    Public Sub BackupDatabase(ByVal backup As DatabaseBackup, ByVal validationResult As ValidationResult)
        backup.BackupDatabase(validationResult, DataDirectoryHelper.GetViewerBackupsDir())
    End Sub

    ''' <summary>
    ''' Handles the loader's TryManifestVersionUpdate; both flags are set to their refusing
    ''' values before asking, so an unhandled ShowMigrationRequiredDialog counts as a cancel.
    ''' </summary>
    Private Sub MigrateDatabase(ByVal sender As Object, ByVal e As MigrationEventArgs)
        e.Success = False
        e.Cancel = True

        RaiseEvent ShowMigrationRequiredDialog(sender, e)
        If e.Cancel Then
            _ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.Migration, LangResource.MigrationCancelled))
            _Cancelled = True
            Return
        End If

        ' Backup and migration run inside the loading action and stop at the first failure, so
        ' a failed backup leaves the database unmigrated. Success becomes True only when both
        ' steps left _ValidationResult valid, and that flag is the answer handed back through
        ' e.
        e.Success = False
        RaiseEvent ShowLoadingDialog(Me, Sub()
                                             If BackupDatabaseBeforeMigration Then
                                                 Dim backup As New DatabaseBackup(e.ManifestBase)
                                                 backup.BackupDatabase(_ValidationResult, DataDirectoryHelper.GetMigrationBackupsDir)
                                             End If

                                             If _ValidationResult.Valid Then
                                                 Factory.GetMigrationControllerInstance(e.ManifestBase).Migrate(_ValidationResult)
                                             End If

                                             If _ValidationResult.Valid Then
                                                 e.Success = True
                                             End If
                                         End Sub)
        If e.Success = False Then
            _ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.Migration, LangResource.MigrationFailed))
        End If
    End Sub

    ''' <summary>
    ''' Runs inside the loading action. It validates the template text against the schema only,
    ''' creates the database, reloads the manifest from the new database with full validation,
    ''' writes the manifest info, reloads again so _Manifest reflects the saved info, and then
    ''' opens the session. Each step runs only while validationResult is still valid.
    ''' </summary>
    Private Overloads Sub CreateNewDatabaseWork(ByVal validationResult As ValidationResult, _
                                                ByVal dataAccessConnection As IDatabaseConnection, _
                                                ByVal manifestTemplate As IManifestTemplate, _
                                                ByVal manifestInfo As IManifestInfo)
        ' till we have the manifest, we have to work with ManifestBase objects, since these 
        ' provide the ConnectionString etc. ...
        Dim manifestBase As IManifest
        ' This loader reads the manifest from the template's text rather than from a database,
        ' because the database does not exist yet.
        Using loader As New XmlManifestLoader(dataAccessConnection, manifestTemplate.GetManifestText)
            loader.Validate(validationResult, False)  ' only check for xsd schema, since we haven't the database connected yet
            If validationResult.Valid = False Then
                Return
            End If
            manifestBase = loader.Manifest
        End Using

        ' Normal try/catch not required here, since errors are returned via the validationResult parameter
        Factory.GetDatabaseCreatorInstance(manifestBase).CreateDatabase(validationResult)

        If validationResult.Valid Then
            ' load manifest from database again, but now with full validation;
            Using loader As New XmlManifestLoader(dataAccessConnection)
                loader.Validate(validationResult, True)
                ' manifestBase is replaced by the manifest read back from the created
                ' database, and that is the one WiteInfoToDatabase writes through.
                manifestBase = loader.Manifest
            End Using

            If validationResult.Valid Then
                WiteInfoToDatabase(validationResult, manifestBase, manifestInfo)

                If validationResult.Valid Then
                    Using loader As New XmlManifestLoader(dataAccessConnection)
                        loader.Validate(validationResult, True)
                        ' Assigned even when validation fails; the session is opened only for
                        ' a valid manifest.
                        _Manifest = loader.Manifest
                        If validationResult.Valid = False Then
                            Return
                        End If
                        Factory.GetDatabaseSessionInstance(Manifest).OpenSession()
                    End Using
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes only when the manifest allows database overwrite and the caller supplied info;
    ''' otherwise it returns without adding any rule. Load runs first, so the shared
    ''' KeyValueSettings.Instance container holds the database's current settings before the
    ''' three ManifestInfo fields are overwritten and saved.
    ''' </summary>
    Private Sub WiteInfoToDatabase(validationResult As ValidationResult, manifest As IManifest, manifestInfo As IManifestInfo)
        If manifest.Info.AllowDatabaseOverwrite AndAlso manifestInfo IsNot Nothing Then
            Dim rootKeyValueContainer As RootKeyValueContainer = KeyValueSettings.Instance
            Dim keyValueSettingRepository As IKeyValueSettingRepository = Factory.GetKeyValueSettingRepositoryInstance(manifest, rootKeyValueContainer)
            Try
                keyValueSettingRepository.Load()
            Catch ex As Exception
                ' Exceptions become failed rules that carry the exception, matching how the
                ' rest of the class reports errors; a failed load skips the save.
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToLoadKeyValueSettingsFromDatabase, ex))
            End Try

            If validationResult.Valid Then
                rootKeyValueContainer.ManifestInfo.Name = manifestInfo.Name
                rootKeyValueContainer.ManifestInfo.Description = manifestInfo.Description
                rootKeyValueContainer.ManifestInfo.Administrator = manifestInfo.Administrator
                Try
                    keyValueSettingRepository.Save()
                Catch ex As Exception
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToSaveKeyValueSettingsFromDatabase, ex))
                End Try

                If validationResult.Valid Then
                    ' A success rule is added so the caller's result shows that the info was
                    ' stored.
                    validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General, LangResource.SuccessfullySavedManifestInfoIntoKeyValueSettingsInDatabase))
                End If
            End If
        End If
    End Sub

End Class

''' <summary>
''' Passed to ShowMigrationRequiredDialog; with the defaults Success = False and Cancel = True,
''' a handler must actively clear Cancel to allow the migration.
''' </summary>
Public Class MigrationEventArgs
    Inherits EventArgs

    Private _ManifestBase As EntityManifestBase
    Private _ValidationResult As ValidationResult
    Private _Success As Boolean = False
    Private _Cancel As Boolean = True

    Public Sub New(ByVal manifestBase As EntityManifestBase, ByVal validationResult As ValidationResult)
        MyBase.New()
        _ManifestBase = manifestBase
        _ValidationResult = validationResult
    End Sub

    Public ReadOnly Property ManifestBase As EntityManifestBase
        Get
            Return _ManifestBase
        End Get
    End Property

    Public ReadOnly Property ValidationResult As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

    Public Property Success As Boolean
        Get
            Return _Success
        End Get
        Set(value As Boolean)
            _Success = value
        End Set
    End Property
    Public Property Cancel As Boolean
        Get
            Return _Cancel
        End Get
        Set(value As Boolean)
            _Cancel = value
        End Set
    End Property
End Class

''' <summary>
''' Carries the connection type chosen with the template into the engine dialog and the built
''' connection back out; because Cancel starts True, the handler must set DatabaseAccess and
''' clear Cancel.
''' </summary>
Public Class NewDatabaseEngineEventArgs
    Inherits EventArgs

    Private _DatabaseType As IDatabaseConnectionType
    Private _Cancel As Boolean = True
    Private _DatabaseAccess As IDatabaseConnection = Nothing

    Public Sub New(ByVal databaseType As IDatabaseConnectionType)
        MyBase.New()
        _DatabaseType = databaseType
    End Sub

    Public ReadOnly Property DatabaseType As IDatabaseConnectionType
        Get
            Return _DatabaseType
        End Get
    End Property

    Public Property Cancel As Boolean
        Get
            Return _Cancel
        End Get
        Set(value As Boolean)
            _Cancel = value
        End Set
    End Property

    Public Property DatabaseAccess As IDatabaseConnection
        Get
            Return _DatabaseAccess
        End Get
        Set(value As IDatabaseConnection)
            _DatabaseAccess = value
        End Set
    End Property
End Class
