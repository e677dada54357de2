'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.DAL.SQLite.LangResource.resources (LangResource.resx beside this file).
' <generated-by-resources-helper/>
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module LangResource
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.DAL.SQLite.LangResource", GetType(LangResource).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Backup failed because backup target file already exists {0}.
        '''</summary>
        Friend ReadOnly Property BackupFailedBecauseBackupTargetFileAlreadyExists0() As String
            Get
                Return ResourceManager.GetString("BackupFailedBecauseBackupTargetFileAlreadyExists0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database connection string is too long select a shorter database file path current length {0} maximum length {1}.
        '''</summary>
        Friend ReadOnly Property DatabaseConnectionStringIsTooLongSelectAShorterDatabaseFilePathCurrentLenth0MaximumLength1() As String
            Get
                Return ResourceManager.GetString("DatabaseConnectionStringIsTooLongSelectAShorterDatabaseFilePathCurrentLenth0MaximumLength1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database currently exist.
        '''</summary>
        Friend ReadOnly Property DatabaseCurrentlyExist() As String
            Get
                Return ResourceManager.GetString("DatabaseCurrentlyExist", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database directory does not exists {0}.
        '''</summary>
        Friend ReadOnly Property DatabaseDirectoryDoesNotExists0() As String
            Get
                Return ResourceManager.GetString("DatabaseDirectoryDoesNotExists0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database directory exists.
        '''</summary>
        Friend ReadOnly Property DatabaseDirectoryExists() As String
            Get
                Return ResourceManager.GetString("DatabaseDirectoryExists", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database does not exist.
        '''</summary>
        Friend ReadOnly Property DatabaseDoesNotExist() As String
            Get
                Return ResourceManager.GetString("DatabaseDoesNotExist", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database file has correct extension.
        '''</summary>
        Friend ReadOnly Property DatabaseFileHasCorrectExtension() As String
            Get
                Return ResourceManager.GetString("DatabaseFileHasCorrectExtension", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database file is marked as READONLY check permissions.
        '''</summary>
        Friend ReadOnly Property DatabaseFileIsMarkedAsREADONLYCheckPermissions() As String
            Get
                Return ResourceManager.GetString("DatabaseFileIsMarkedAsREADONLYCheckPermissions", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database file is not marked as READONLY.
        '''</summary>
        Friend ReadOnly Property DatabaseFileIsNotMarkedAsREADONLY() As String
            Get
                Return ResourceManager.GetString("DatabaseFileIsNotMarkedAsREADONLY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database file is writeable.
        '''</summary>
        Friend ReadOnly Property DatabaseFileIsWriteable() As String
            Get
                Return ResourceManager.GetString("DatabaseFileIsWriteable", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database folder is writeable.
        '''</summary>
        Friend ReadOnly Property DatabaseFolderIsWriteable() As String
            Get
                Return ResourceManager.GetString("DatabaseFolderIsWriteable", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when reading database table {0}.
        '''</summary>
        Friend ReadOnly Property ErrorWhenReadingDatabaseTable0() As String
            Get
                Return ResourceManager.GetString("ErrorWhenReadingDatabaseTable0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when reading database version {0}.
        '''</summary>
        Friend ReadOnly Property ErrorWhenReadingDatabaseVersion0() As String
            Get
                Return ResourceManager.GetString("ErrorWhenReadingDatabaseVersion0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when searching database tables {0}.
        '''</summary>
        Friend ReadOnly Property ErrorWhenSearchingDatabaseTables0() As String
            Get
                Return ResourceManager.GetString("ErrorWhenSearchingDatabaseTables0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Failed migration to version {0}.
        '''</summary>
        Friend ReadOnly Property FailedMigrationToVersion0() As String
            Get
                Return ResourceManager.GetString("FailedMigrationToVersion0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to File locked by {0} (PID {1}).
        '''</summary>
        Friend ReadOnly Property FileLockedBy0PID1() As String
            Get
                Return ResourceManager.GetString("FileLockedBy0PID1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest XML checksum failure database has been tampered with.
        '''</summary>
        Friend ReadOnly Property ManifestXMLChecksumFailureDatabaseHasBeenTamperedWith() As String
            Get
                Return ResourceManager.GetString("ManifestXMLChecksumFailureDatabaseHasBeenTamperedWith", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Migration.
        '''</summary>
        Friend ReadOnly Property Migration() As String
            Get
                Return ResourceManager.GetString("Migration", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Migration controller finished successfully.
        '''</summary>
        Friend ReadOnly Property MigrationControllerFinishedSuccesfully() As String
            Get
                Return ResourceManager.GetString("MigrationControllerFinishedSuccesfully", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Migration controller started.
        '''</summary>
        Friend ReadOnly Property MigrationControllerStarted() As String
            Get
                Return ResourceManager.GetString("MigrationControllerStarted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Migration failed.
        '''</summary>
        Friend ReadOnly Property MigrationFailed() As String
            Get
                Return ResourceManager.GetString("MigrationFailed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No database migration available to get from version {0} to {1}.
        '''</summary>
        Friend ReadOnly Property NoDatabaseMigrationAvailableToGetFromVersion0To1() As String
            Get
                Return ResourceManager.GetString("NoDatabaseMigrationAvailableToGetFromVersion0To1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No file path provided.
        '''</summary>
        Friend ReadOnly Property NoFilePathProvided() As String
            Get
                Return ResourceManager.GetString("NoFilePathProvided", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No write access to database directory check permissions.
        '''</summary>
        Friend ReadOnly Property NoWriteAccessToDatabaseDirectoryCheckPermissions() As String
            Get
                Return ResourceManager.GetString("NoWriteAccessToDatabaseDirectoryCheckPermissions", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No write access to database file check permissions.
        '''</summary>
        Friend ReadOnly Property NoWriteAccessToDatabaseFileCheckPermissions() As String
            Get
                Return ResourceManager.GetString("NoWriteAccessToDatabaseFileCheckPermissions", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to PID of this application {0}.
        '''</summary>
        Friend ReadOnly Property PIDOfThisApplication0() As String
            Get
                Return ResourceManager.GetString("PIDOfThisApplication0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Provided path has invalid extension.
        '''</summary>
        Friend ReadOnly Property ProvidedPathHasInvalidExtension() As String
            Get
                Return ResourceManager.GetString("ProvidedPathHasInvalidExtension", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to SQLite.
        '''</summary>
        Friend ReadOnly Property SQLite() As String
            Get
                Return ResourceManager.GetString("SQLite", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to SQLite import.
        '''</summary>
        Friend ReadOnly Property SQLiteImport() As String
            Get
                Return ResourceManager.GetString("SQLiteImport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started migration to version {0}.
        '''</summary>
        Friend ReadOnly Property StartedMigrationToVersion0() As String
            Get
                Return ResourceManager.GetString("StartedMigrationToVersion0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successful migration to version {0}.
        '''</summary>
        Friend ReadOnly Property SuccesfullMigrationToVersion0() As String
            Get
                Return ResourceManager.GetString("SuccesfullMigrationToVersion0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully checked manifest XML checksum.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCheckedManifestXMLChecksum() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCheckedManifestXMLChecksum", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created database backup {0}.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedDatabaseBackup0() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedDatabaseBackup0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created file info object from path.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedFileInfoObjectFromPath() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedFileInfoObjectFromPath", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully read manifest XML from database.
        '''</summary>
        Friend ReadOnly Property SuccesfullyReadManifestXMLFromDatabase() As String
            Get
                Return ResourceManager.GetString("SuccesfullyReadManifestXMLFromDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The database can only be opened by one user at any time (PID {0}).
        '''</summary>
        Friend ReadOnly Property TheDatabaseCanOnlyBeOpenedByOneUserAtAnyTime() As String
            Get
                Return ResourceManager.GetString("TheDatabaseCanOnlyBeOpenedByOneUserAtAnyTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The database you try to open is stored on a NETWORK location (PID {0}).
        '''</summary>
        Friend ReadOnly Property TheDatabaseYouTryToOpenIsStoredOnANETWORKLocation() As String
            Get
                Return ResourceManager.GetString("TheDatabaseYouTryToOpenIsStoredOnANETWORKLocation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Toolbar control filter.
        '''</summary>
        Friend ReadOnly Property ToolbarControlFilter() As String
            Get
                Return ResourceManager.GetString("ToolbarControlFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Toolbar control selection.
        '''</summary>
        Friend ReadOnly Property ToolbarControlSelection() As String
            Get
                Return ResourceManager.GetString("ToolbarControlSelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create database backup.
        '''</summary>
        Friend ReadOnly Property UnableToCreateDatabaseBackup() As String
            Get
                Return ResourceManager.GetString("UnableToCreateDatabaseBackup", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create directory info object from database location.
        '''</summary>
        Friend ReadOnly Property UnableToCreateDirectoryInfoObjectFromDatabaseLocation() As String
            Get
                Return ResourceManager.GetString("UnableToCreateDirectoryInfoObjectFromDatabaseLocation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to get file info object from path.
        '''</summary>
        Friend ReadOnly Property UnableToGetFileInfoObjectFromPath() As String
            Get
                Return ResourceManager.GetString("UnableToGetFileInfoObjectFromPath", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to read manifest XML from database.
        '''</summary>
        Friend ReadOnly Property UnableToReadManifestXMLFromDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToReadManifestXMLFromDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Version of database is not valid. Make sure the database can be opened with Adressen Programma Pro version 7.03.11.
        '''</summary>
        Friend ReadOnly Property VersionOfDatabaseIsNotValidMakeSureTheDatabaseCanBeOpenedWithAdressenProgrammaProVersion70311() As String
            Get
                Return ResourceManager.GetString("VersionOfDatabaseIsNotValidMakeSureTheDatabaseCanBeOpenedWithAdressenProgrammaProVersion70311", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
