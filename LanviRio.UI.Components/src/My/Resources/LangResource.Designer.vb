'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.UI.Components.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.UI.Components.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to A new version of {0} is available. Click here for details.
        '''</summary>
        Friend ReadOnly Property ANewVersionOf0IsAvailableClickHereForDetails() As String
            Get
                Return ResourceManager.GetString("ANewVersionOf0IsAvailableClickHereForDetails", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to About {0}.
        '''</summary>
        Friend ReadOnly Property About0() As String
            Get
                Return ResourceManager.GetString("About0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An error occurred during loading of filter {0}. Do you want to delete the broken filter?.
        '''</summary>
        Friend ReadOnly Property AnErrorOccuredDuringLoadingOfFilter0DoYouWantToDeleteTheBrokenFilter() As String
            Get
                Return ResourceManager.GetString("AnErrorOccuredDuringLoadingOfFilter0DoYouWantToDeleteTheBrokenFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Central database (several users).
        '''</summary>
        Friend ReadOnly Property CentralDatabaseMultiUser() As String
            Get
                Return ResourceManager.GetString("CentralDatabaseMultiUser", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Close.
        '''</summary>
        Friend ReadOnly Property Close() As String
            Get
                Return ResourceManager.GetString("Close", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create a central database on a Microsoft SQL Server in the network. The database is stored on the server, which must already be running and be reachable over the network. This database type is used where several computers use the database at the same time.
        '''</summary>
        Friend ReadOnly Property CreateACentralizedDatabaseOnANetworkBasedMicrosoftSQLServerTheDatabaseIsStoredOnTheNetworkServerTheMicrosoftSQLServerMustAlreadyBeRunningAndNetworkAccessableThisDatabaseTypeIsUsedInAMultiUserEnvironmentWhereMultipleComputersCanAccessTheDatabase() As String
            Get
                Return ResourceManager.GetString("CreateACentralizedDatabaseOnANetworkBasedMicrosoftSQLServerTheDatabaseIsStoredOnTheNetworkServerTheMicrosoftSQLServerMustAlreadyBeRunningAndNetworkAccessableThisDatabaseTypeIsUsedInAMultiUserEnvironmentWhereMultipleComputersCanAccessTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create a local database stored on this computer. The database is a single file that can be moved to other computers, for example on a USB stick. This database type is used by a single user. The database technology used is SQLite.
        '''</summary>
        Friend ReadOnly Property CreateALocalDatabaseStoredOnThisComputerTheDatabaseIsASingleFileThatCanBeMovedToOtherComputersViaRemovableDevicesThisDatabaseTypeIsUsedInASingleUserEnvironmentTheDatabaseTechnologyUsedIsSQLite() As String
            Get
                Return ResourceManager.GetString("CreateALocalDatabaseStoredOnThisComputerTheDatabaseIsASingleFileThatCanBeMovedToOtherComputersViaRemovableDevicesThisDatabaseTypeIsUsedInASingleUserEnvironmentTheDatabaseTechnologyUsedIsSQLite", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database.
        '''</summary>
        Friend ReadOnly Property Database() As String
            Get
                Return ResourceManager.GetString("Database", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database connection info validation.
        '''</summary>
        Friend ReadOnly Property DatabaseConnectionInfoValidation() As String
            Get
                Return ResourceManager.GetString("DatabaseConnectionInfoValidation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database connection test.
        '''</summary>
        Friend ReadOnly Property DatabaseConnectionTest() As String
            Get
                Return ResourceManager.GetString("DatabaseConnectionTest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Digital signature subject is not valid.
        '''</summary>
        Friend ReadOnly Property DigitalSigantureSubjectIsNotValid() As String
            Get
                Return ResourceManager.GetString("DigitalSigantureSubjectIsNotValid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Digital signature is missing.
        '''</summary>
        Friend ReadOnly Property DigitalSignatureIsMissing() As String
            Get
                Return ResourceManager.GetString("DigitalSignatureIsMissing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Digital signature is self signed.
        '''</summary>
        Friend ReadOnly Property DigitalSignatureIsSelfSigned() As String
            Get
                Return ResourceManager.GetString("DigitalSignatureIsSelfSigned", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Digital signature verification failed.
        '''</summary>
        Friend ReadOnly Property DigitalSignatureVerificationFailed() As String
            Get
                Return ResourceManager.GetString("DigitalSignatureVerificationFailed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete filter {0}?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteFilter0() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteFilter0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Editor application.
        '''</summary>
        Friend ReadOnly Property EditorApplication() As String
            Get
                Return ResourceManager.GetString("EditorApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enter name of new folder.
        '''</summary>
        Friend ReadOnly Property EnterNameOfNewFolder() As String
            Get
                Return ResourceManager.GetString("EnterNameOfNewFolder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error during downloading update.
        '''</summary>
        Friend ReadOnly Property ErrorDuringDownloadingUpdate() As String
            Get
                Return ResourceManager.GetString("ErrorDuringDownloadingUpdate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Failure.
        '''</summary>
        Friend ReadOnly Property Failure() As String
            Get
                Return ResourceManager.GetString("Failure", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Filter.
        '''</summary>
        Friend ReadOnly Property Filter() As String
            Get
                Return ResourceManager.GetString("Filter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Folder.
        '''</summary>
        Friend ReadOnly Property Folder() As String
            Get
                Return ResourceManager.GetString("Folder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Local database (single user).
        '''</summary>
        Friend ReadOnly Property LocalDatabaseSingleUser() As String
            Get
                Return ResourceManager.GetString("LocalDatabaseSingleUser", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Message.
        '''</summary>
        Friend ReadOnly Property Message() As String
            Get
                Return ResourceManager.GetString("Message", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to MyDatabase.
        '''</summary>
        Friend ReadOnly Property MyDatabaseWithoutSpaces() As String
            Get
                Return ResourceManager.GetString("MyDatabaseWithoutSpaces", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Not available.
        '''</summary>
        Friend ReadOnly Property NA() As String
            Get
                Return ResourceManager.GetString("NA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New folder.
        '''</summary>
        Friend ReadOnly Property NewFolderDefaultName() As String
            Get
                Return ResourceManager.GetString("NewFolderDefaultName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New folder.
        '''</summary>
        Friend ReadOnly Property NewFolderTitle() As String
            Get
                Return ResourceManager.GetString("NewFolderTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No {0} selected.
        '''</summary>
        Friend ReadOnly Property No0Selected() As String
            Get
                Return ResourceManager.GetString("No0Selected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No actions defined.
        '''</summary>
        Friend ReadOnly Property NoActionsDefined() As String
            Get
                Return ResourceManager.GetString("NoActionsDefined", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No address for the version information is set (setting VersionInformationUrl); no update check was made.
        '''</summary>
        Friend ReadOnly Property NoAddressForVersionInformationIsSetSettingVersionInformationUrl() As String
            Get
                Return ResourceManager.GetString("NoAddressForVersionInformationIsSetSettingVersionInformationUrl", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Open database.
        '''</summary>
        Friend ReadOnly Property OpenDatabase() As String
            Get
                Return ResourceManager.GetString("OpenDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please enter a name for the new tag.
        '''</summary>
        Friend ReadOnly Property PleaseEnterANameForTheNewTag() As String
            Get
                Return ResourceManager.GetString("PleaseEnterANameForTheNewTag", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Printer.
        '''</summary>
        Friend ReadOnly Property Printer() As String
            Get
                Return ResourceManager.GetString("Printer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Printing result.
        '''</summary>
        Friend ReadOnly Property PrintingResult() As String
            Get
                Return ResourceManager.GetString("PrintingResult", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Search queries.
        '''</summary>
        Friend ReadOnly Property SearchQueries() As String
            Get
                Return ResourceManager.GetString("SearchQueries", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Search queries.
        '''</summary>
        Friend ReadOnly Property SearchQueriesRoot() As String
            Get
                Return ResourceManager.GetString("SearchQueriesRoot", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Select path for new database.
        '''</summary>
        Friend ReadOnly Property SelectPathForNewDatabase() As String
            Get
                Return ResourceManager.GetString("SelectPathForNewDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successful.
        '''</summary>
        Friend ReadOnly Property Succesfull() As String
            Get
                Return ResourceManager.GetString("Succesfull", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully established connection to the SQL server.
        '''</summary>
        Friend ReadOnly Property SuccesfullyEstablishedConnectionToTheSQLServer() As String
            Get
                Return ResourceManager.GetString("SuccesfullyEstablishedConnectionToTheSQLServer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tags.
        '''</summary>
        Friend ReadOnly Property Tags() As String
            Get
                Return ResourceManager.GetString("Tags", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The entered value "{1}" was not a valid {0}.
        '''</summary>
        Friend ReadOnly Property TheEnteredValue1WasNotAValid0() As String
            Get
                Return ResourceManager.GetString("TheEnteredValue1WasNotAValid0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The update was saved as {0}. Run it to install the new version.
        '''</summary>
        Friend ReadOnly Property TheUpdateWasSavedAs0() As String
            Get
                Return ResourceManager.GetString("TheUpdateWasSavedAs0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to check for updates: {0}.
        '''</summary>
        Friend ReadOnly Property UnableToCheckForUpdates0() As String
            Get
                Return ResourceManager.GetString("UnableToCheckForUpdates0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The update file is invalid. Visit our website to download the most recent version.
        '''</summary>
        Friend ReadOnly Property UpdateFileIsInvalidVisitOurWebsiteToDownloadTheMostRecentVersion() As String
            Get
                Return ResourceManager.GetString("UpdateFileIsInvalidVisitOurWebsiteToDownloadTheMostRecentVersion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Version {0}.
        '''</summary>
        Friend ReadOnly Property Version0() As String
            Get
                Return ResourceManager.GetString("Version0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Viewer application.
        '''</summary>
        Friend ReadOnly Property ViewerApplication() As String
            Get
                Return ResourceManager.GetString("ViewerApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Warning.
        '''</summary>
        Friend ReadOnly Property Warning() As String
            Get
                Return ResourceManager.GetString("Warning", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to You are using the most recent version of {0}.
        '''</summary>
        Friend ReadOnly Property YouAreUsingTheMostRecentVersionOf0() As String
            Get
                Return ResourceManager.GetString("YouAreUsingTheMostRecentVersionOf0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error.
        '''</summary>
        Friend ReadOnly Property _Error() As String
            Get
                Return ResourceManager.GetString("Error", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
