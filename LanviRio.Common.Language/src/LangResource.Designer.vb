'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Common.Language.LangResource.resources (LangResource.resx beside this file).
' <generated-by-resources-helper/>
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Imports System

Namespace LanviRio.Common.Language.My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Public Module LangResource
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Common.Language.LangResource", GetType(LangResource).Assembly)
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
        Public Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An error occurred during printing.
        '''</summary>
        Public ReadOnly Property AnErrorOccuredDuringPrinting() As String
            Get
                Return ResourceManager.GetString("AnErrorOccuredDuringPrinting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Ascending.
        '''</summary>
        Public ReadOnly Property Ascending() As String
            Get
                Return ResourceManager.GetString("Ascending", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to At least one field mapping is required to start the import.
        '''</summary>
        Public ReadOnly Property AtLeastOneFieldMappingIsRequiredToStartTheImport() As String
            Get
                Return ResourceManager.GetString("AtLeastOneFieldMappingIsRequiredToStartTheImport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Automatic.
        '''</summary>
        Public ReadOnly Property Automatic() As String
            Get
                Return ResourceManager.GetString("Automatic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cannot launch editor application executable file not found.
        '''</summary>
        Public ReadOnly Property CannotLanuchEditorApplicationExecutableFileNotFound() As String
            Get
                Return ResourceManager.GetString("CannotLanuchEditorApplicationExecutableFileNotFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Check network connectivity.
        '''</summary>
        Public ReadOnly Property CheckNetworkConnectivity() As String
            Get
                Return ResourceManager.GetString("CheckNetworkConnectivity", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Check user account permissions on SQL server.
        '''</summary>
        Public ReadOnly Property CheckUserAccountPermissionsOnSQLServer() As String
            Get
                Return ResourceManager.GetString("CheckUserAccountPermissionsOnSQLServer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Copy.
        '''</summary>
        Public ReadOnly Property Copy() As String
            Get
                Return ResourceManager.GetString("Copy", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Copy view.
        '''</summary>
        Public ReadOnly Property CopyView() As String
            Get
                Return ResourceManager.GetString("CopyView", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not find entitylabelsheet with id {0}.
        '''</summary>
        Public ReadOnly Property CouldNotFindEntitylabelsheetWithId0() As String
            Get
                Return ResourceManager.GetString("CouldNotFindEntitylabelsheetWithId0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not find printer on this computer {0}. Check pre configured printer settings in labelsheet.
        '''</summary>
        Public ReadOnly Property CouldNotFindPrinterOnThisComputer0CheckPreConfiguredPrinterSettingsInLabelsheet() As String
            Get
                Return ResourceManager.GetString("CouldNotFindPrinterOnThisComputer0CheckPreConfiguredPrinterSettingsInLabelsheet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Custom.
        '''</summary>
        Public ReadOnly Property Custom() As String
            Get
                Return ResourceManager.GetString("Custom", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Dark.
        '''</summary>
        Public ReadOnly Property Dark() As String
            Get
                Return ResourceManager.GetString("Dark", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database already exists. Choose a file location that does not exist yet.
        '''</summary>
        Public ReadOnly Property DatabaseAlreadyExistsChooseAFileLocationThatDoesNotExistYet() As String
            Get
                Return ResourceManager.GetString("DatabaseAlreadyExistsChooseAFileLocationThatDoesNotExistYet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database file does not exist.
        '''</summary>
        Public ReadOnly Property DatabaseFileDoesNotExist() As String
            Get
                Return ResourceManager.GetString("DatabaseFileDoesNotExist", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database file exists.
        '''</summary>
        Public ReadOnly Property DatabaseFileExists() As String
            Get
                Return ResourceManager.GetString("DatabaseFileExists", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database file has correct extension.
        '''</summary>
        Public ReadOnly Property DatabaseFileHasCorrectExtension() As String
            Get
                Return ResourceManager.GetString("DatabaseFileHasCorrectExtension", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Descending.
        '''</summary>
        Public ReadOnly Property Descending() As String
            Get
                Return ResourceManager.GetString("Descending", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete enumeration {0}? This action cannot be undone.
        '''</summary>
        Public ReadOnly Property DoYouWantToDeleteEnumeration0ThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteEnumeration0ThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete tab {0}? This action cannot be undone.
        '''</summary>
        Public ReadOnly Property DoYouWantToDeleteTab0ThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteTab0ThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete tabcontrol? All underlying tabs will be deleted as well. This action cannot be undone.
        '''</summary>
        Public ReadOnly Property DoYouWantToDeleteTabcontrolAllUnderlyingTabsWillBeDeletedAsWellThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteTabcontrolAllUnderlyingTabsWillBeDeletedAsWellThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete this report?.
        '''</summary>
        Public ReadOnly Property DoYouWantToDeleteThisReport() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete this table?.
        '''</summary>
        Public ReadOnly Property DoYouWantToDeleteThisTable() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisTable", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to open the database again {0}?.
        '''</summary>
        Public ReadOnly Property DoYouWantToOpenTheDatabaseAgain0() As String
            Get
                Return ResourceManager.GetString("DoYouWantToOpenTheDatabaseAgain0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Dynamic.
        '''</summary>
        Public ReadOnly Property Dynamic() As String
            Get
                Return ResourceManager.GetString("Dynamic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Dynamic entity database table does not exist.
        '''</summary>
        Public ReadOnly Property DynamicEntityDatabaseTableDoesNotExist() As String
            Get
                Return ResourceManager.GetString("DynamicEntityDatabaseTableDoesNotExist", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Entity default columns.
        '''</summary>
        Public ReadOnly Property EntityDefaultColumns() As String
            Get
                Return ResourceManager.GetString("EntityDefaultColumns", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Entity field {0} with column name {1} does not have a correct foreign key constraint with enum table {2} ({3}).
        '''</summary>
        Public ReadOnly Property EntityField0WithColumnName1DoesNotHaveCorrectForeignKeyConstraintWithEnumTable23() As String
            Get
                Return ResourceManager.GetString("EntityField0WithColumnName1DoesNotHaveCorrectForeignKeyConstraintWithEnumTable23", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Entity field {0} with column name {1} not present in dynamic entity table.
        '''</summary>
        Public ReadOnly Property EntityField0WithColumnName1NotPresentInDynamicEntityTable() As String
            Get
                Return ResourceManager.GetString("EntityField0WithColumnName1NotPresentInDynamicEntityTable", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Entitylabelsheet not found.
        '''</summary>
        Public ReadOnly Property EntitylabelsheetNotFound() As String
            Get
                Return ResourceManager.GetString("EntitylabelsheetNotFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enum database table {0} column count not valid.
        '''</summary>
        Public ReadOnly Property EnumDatabaseTable0ColumnCountNotValid() As String
            Get
                Return ResourceManager.GetString("EnumDatabaseTable0ColumnCountNotValid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enum database table {0} column ID not valid.
        '''</summary>
        Public ReadOnly Property EnumDatabaseTable0ColumnIDNotValid() As String
            Get
                Return ResourceManager.GetString("EnumDatabaseTable0ColumnIDNotValid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enum database table {0} column VALUE not valid.
        '''</summary>
        Public ReadOnly Property EnumDatabaseTable0ColumnVALUENotValid() As String
            Get
                Return ResourceManager.GetString("EnumDatabaseTable0ColumnVALUENotValid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enum database table {0} does not exist.
        '''</summary>
        Public ReadOnly Property EnumDatabaseTable0DoesNotExist() As String
            Get
                Return ResourceManager.GetString("EnumDatabaseTable0DoesNotExist", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enum database table {0} item {1} ({2}) does not match with manifest item {3} ({4}), list index {5}.
        '''</summary>
        Public ReadOnly Property EnumDatabaseTable0Item12DoesNotMatchWithManifestItem34ListIdex5() As String
            Get
                Return ResourceManager.GetString("EnumDatabaseTable0Item12DoesNotMatchWithManifestItem34ListIdex5", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enum database table {0} item count {1} does not match with manifest count {2}.
        '''</summary>
        Public ReadOnly Property EnumDatabaseTable0ItemCount1DoesNotMatchWithManifestCount2() As String
            Get
                Return ResourceManager.GetString("EnumDatabaseTable0ItemCount1DoesNotMatchWithManifestCount2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Excel export.
        '''</summary>
        Public ReadOnly Property ExcelExport() As String
            Get
                Return ResourceManager.GetString("ExcelExport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Failed to send e-mail to {0}.
        '''</summary>
        Public ReadOnly Property FailedToSendEmailTo0() As String
            Get
                Return ResourceManager.GetString("FailedToSendEmailTo0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Failure during caching result to entity converter.
        '''</summary>
        Public ReadOnly Property FailureDuringCachingResultToEntityConverter() As String
            Get
                Return ResourceManager.GetString("FailureDuringCachingResultToEntityConverter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to General.
        '''</summary>
        Public ReadOnly Property General() As String
            Get
                Return ResourceManager.GetString("General", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Images.
        '''</summary>
        Public ReadOnly Property Images() As String
            Get
                Return ResourceManager.GetString("Images", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Import.
        '''</summary>
        Public ReadOnly Property Import() As String
            Get
                Return ResourceManager.GetString("Import", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Label sheet.
        '''</summary>
        Public ReadOnly Property LabelSheet() As String
            Get
                Return ResourceManager.GetString("LabelSheet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Light default.
        '''</summary>
        Public ReadOnly Property LightDefault() As String
            Get
                Return ResourceManager.GetString("LightDefault", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to MSSQL.
        '''</summary>
        Public ReadOnly Property MSSQL() As String
            Get
                Return ResourceManager.GetString("MSSQL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest XML checksum failure database has been tampered with.
        '''</summary>
        Public ReadOnly Property ManifestXMLChecksumFailureDatabaseHasBeenTamperedWith() As String
            Get
                Return ResourceManager.GetString("ManifestXMLChecksumFailureDatabaseHasBeenTamperedWith", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Message.
        '''</summary>
        Public ReadOnly Property Message() As String
            Get
                Return ResourceManager.GetString("Message", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My CSV export.
        '''</summary>
        Public ReadOnly Property MyCsvExport() As String
            Get
                Return ResourceManager.GetString("MyCsvExport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My database.
        '''</summary>
        Public ReadOnly Property MyDatabase() As String
            Get
                Return ResourceManager.GetString("MyDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to NA.
        '''</summary>
        Public ReadOnly Property NA() As String
            Get
                Return ResourceManager.GetString("NA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New container.
        '''</summary>
        Public ReadOnly Property NewContainer() As String
            Get
                Return ResourceManager.GetString("NewContainer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No data present.
        '''</summary>
        Public ReadOnly Property NoDataPresent() As String
            Get
                Return ResourceManager.GetString("NoDataPresent", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No e-mail address supplied for {0}.
        '''</summary>
        Public ReadOnly Property NoEmailAddressSuppliedFor0() As String
            Get
                Return ResourceManager.GetString("NoEmailAddressSuppliedFor0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No entities provided. Export will be aborted.
        '''</summary>
        Public ReadOnly Property NoEntitiesProvidedExportWillBeAborted() As String
            Get
                Return ResourceManager.GetString("NoEntitiesProvidedExportWillBeAborted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No file path provided.
        '''</summary>
        Public ReadOnly Property NoFilePathProvided() As String
            Get
                Return ResourceManager.GetString("NoFilePathProvided", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No items present.
        '''</summary>
        Public ReadOnly Property NoItemsPresent() As String
            Get
                Return ResourceManager.GetString("NoItemsPresent", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Not all required items are present data source initial catalog integrated security.
        '''</summary>
        Public ReadOnly Property NotAllRequiredItemsArePresentDataSourceInitialCatalogIntegratedSecurity() As String
            Get
                Return ResourceManager.GetString("NotAllRequiredItemsArePresentDataSourceInitialCatalogIntegratedSecurity", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Opening labelsheet container.
        '''</summary>
        Public ReadOnly Property OpeningLabelsheetContainer() As String
            Get
                Return ResourceManager.GetString("OpeningLabelsheetContainer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Pattern.
        '''</summary>
        Public ReadOnly Property Pattern() As String
            Get
                Return ResourceManager.GetString("Pattern", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print multiple entities on label sheets.
        '''</summary>
        Public ReadOnly Property PrintMultipleEntitiesOnLabelSheets() As String
            Get
                Return ResourceManager.GetString("PrintMultipleEntitiesOnLabelSheets", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Printer was found on this computer {0} could not find paper within the printer {1}. Check pre configured printer settings in labelsheet.
        '''</summary>
        Public ReadOnly Property PrinterWasFoundOnThisComputer0CouldNotFindPaperWithinThePrinter1CheckPreConfiguredPrinterSettingsInLabelsheet() As String
            Get
                Return ResourceManager.GetString("PrinterWasFoundOnThisComputer0CouldNotFindPaperWithinThePrinter1CheckPreConfiguredPrinterSettingsInLabelsheet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Printing.
        '''</summary>
        Public ReadOnly Property Printing() As String
            Get
                Return ResourceManager.GetString("Printing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property column field is not set.
        '''</summary>
        Public ReadOnly Property PropertyColumnFieldIsNotSet() As String
            Get
                Return ResourceManager.GetString("PropertyColumnFieldIsNotSet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property Columns must contain at least 1 default column.
        '''</summary>
        Public ReadOnly Property PropertyColumnsMustContainAtLeast1DefaultColumn() As String
            Get
                Return ResourceManager.GetString("PropertyColumnsMustContainAtLeast1DefaultColumn", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property plugin name is empty.
        '''</summary>
        Public ReadOnly Property PropertyPluginNameIsEmpty() As String
            Get
                Return ResourceManager.GetString("PropertyPluginNameIsEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property RowHeight cannot be less than {0}.
        '''</summary>
        Public ReadOnly Property PropertyRowHeightCannotBeLesThan0() As String
            Get
                Return ResourceManager.GetString("PropertyRowHeightCannotBeLesThan0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property sort column is not part of columns collection.
        '''</summary>
        Public ReadOnly Property PropertySortColumnIsNotPartOfColumnsCollection() As String
            Get
                Return ResourceManager.GetString("PropertySortColumnIsNotPartOfColumnsCollection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property sort column is not set.
        '''</summary>
        Public ReadOnly Property PropertySortColumnIsNotSet() As String
            Get
                Return ResourceManager.GetString("PropertySortColumnIsNotSet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Provided path has invalid extension.
        '''</summary>
        Public ReadOnly Property ProvidedPathHasInvalidExtension() As String
            Get
                Return ResourceManager.GetString("ProvidedPathHasInvalidExtension", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Question.
        '''</summary>
        Public ReadOnly Property Question() As String
            Get
                Return ResourceManager.GetString("Question", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Reporting.
        '''</summary>
        Public ReadOnly Property Reporting() As String
            Get
                Return ResourceManager.GetString("Reporting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to SMTP mass e-mail.
        '''</summary>
        Public ReadOnly Property SMTPMassEmail() As String
            Get
                Return ResourceManager.GetString("SMTPMassEmail", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to SQLite.
        '''</summary>
        Public ReadOnly Property SQLite() As String
            Get
                Return ResourceManager.GetString("SQLite", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Select picture from disk.
        '''</summary>
        Public ReadOnly Property SelectPictureFromDisk() As String
            Get
                Return ResourceManager.GetString("SelectPictureFromDisk", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Size.
        '''</summary>
        Public ReadOnly Property Size() As String
            Get
                Return ResourceManager.GetString("Size", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sort order ascending.
        '''</summary>
        Public ReadOnly Property SortOrderAscending() As String
            Get
                Return ResourceManager.GetString("SortOrderAscending", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sort order descending.
        '''</summary>
        Public ReadOnly Property SortOrderDescending() As String
            Get
                Return ResourceManager.GetString("SortOrderDescending", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started altering database.
        '''</summary>
        Public ReadOnly Property StartedAlteringDatabase() As String
            Get
                Return ResourceManager.GetString("StartedAlteringDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Static text.
        '''</summary>
        Public ReadOnly Property StaticText() As String
            Get
                Return ResourceManager.GetString("StaticText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully altered database.
        '''</summary>
        Public ReadOnly Property SuccesfullyAlteredDatabase() As String
            Get
                Return ResourceManager.GetString("SuccesfullyAlteredDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully cached result to entity converter.
        '''</summary>
        Public ReadOnly Property SuccesfullyCachedResultToEntityConverter() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCachedResultToEntityConverter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully checked field id integrity in database data.
        '''</summary>
        Public ReadOnly Property SuccesfullyCheckedFieldIdIntegrityInDatabaseData() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCheckedFieldIdIntegrityInDatabaseData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully checked manifest XML checksum.
        '''</summary>
        Public ReadOnly Property SuccesfullyCheckedManifestXMLChecksum() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCheckedManifestXMLChecksum", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created database connection object.
        '''</summary>
        Public ReadOnly Property SuccesfullyCreatedDatabaseConnectionObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedDatabaseConnectionObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created file info object from path.
        '''</summary>
        Public ReadOnly Property SuccesfullyCreatedFileInfoObjectFromPath() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedFileInfoObjectFromPath", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully established connection to the SQL server.
        '''</summary>
        Public ReadOnly Property SuccesfullyEstablishedConnectionToTheSQLServer() As String
            Get
                Return ResourceManager.GetString("SuccesfullyEstablishedConnectionToTheSQLServer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully imported {0} entities.
        '''</summary>
        Public ReadOnly Property SuccesfullyImported0Entities() As String
            Get
                Return ResourceManager.GetString("SuccesfullyImported0Entities", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully matched dynamic entity table with entity definition from manifest.
        '''</summary>
        Public ReadOnly Property SuccesfullyMatchedDynamicEntityTableWithEntityDefinitionFromManifest() As String
            Get
                Return ResourceManager.GetString("SuccesfullyMatchedDynamicEntityTableWithEntityDefinitionFromManifest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully parsed XML from database file.
        '''</summary>
        Public ReadOnly Property SuccesfullyParsedXMLFromDatabaseFile() As String
            Get
                Return ResourceManager.GetString("SuccesfullyParsedXMLFromDatabaseFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully read MSSQL connection info from manifest.
        '''</summary>
        Public ReadOnly Property SuccesfullyReadMSSQLConnectionInfoFromManifest() As String
            Get
                Return ResourceManager.GetString("SuccesfullyReadMSSQLConnectionInfoFromManifest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully read manifest XML from database.
        '''</summary>
        Public ReadOnly Property SuccesfullyReadManifestXMLFromDatabase() As String
            Get
                Return ResourceManager.GetString("SuccesfullyReadManifestXMLFromDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully read SQLite connection info from manifest.
        '''</summary>
        Public ReadOnly Property SuccesfullyReadSqliteConnectionInfoFromManifest() As String
            Get
                Return ResourceManager.GetString("SuccesfullyReadSqliteConnectionInfoFromManifest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully read XML from database file.
        '''</summary>
        Public ReadOnly Property SuccesfullyReadXMLFromDatabaseFile() As String
            Get
                Return ResourceManager.GetString("SuccesfullyReadXMLFromDatabaseFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully send e-mail to {0}.
        '''</summary>
        Public ReadOnly Property SuccesfullySendEmailTo0() As String
            Get
                Return ResourceManager.GetString("SuccesfullySendEmailTo0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to System.
        '''</summary>
        Public ReadOnly Property System() As String
            Get
                Return ResourceManager.GetString("System", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tab container.
        '''</summary>
        Public ReadOnly Property Tabcontainer() As String
            Get
                Return ResourceManager.GetString("Tabcontainer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Table conditions contains unknown field id {0} ({1} times).
        '''</summary>
        Public ReadOnly Property TableConditionsContainsUnknownFieldId01Times() As String
            Get
                Return ResourceManager.GetString("TableConditionsContainsUnknownFieldId01Times", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Table entity filters contains unknown field id {0} ({1} times).
        '''</summary>
        Public ReadOnly Property TableEntityFiltersContainsUnknownFieldId01Times() As String
            Get
                Return ResourceManager.GetString("TableEntityFiltersContainsUnknownFieldId01Times", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Table print entity report columns contains unknown field id {0} ({1} times).
        '''</summary>
        Public ReadOnly Property TablePrintEntityReportColumnsContainsUnknownFieldId01Times() As String
            Get
                Return ResourceManager.GetString("TablePrintEntityReportColumnsContainsUnknownFieldId01Times", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Table print entity summary rows contains unknown field id {0} ({1} times).
        '''</summary>
        Public ReadOnly Property TablePrintEntitySummaryRowsContainsUnknownFieldId01Times() As String
            Get
                Return ResourceManager.GetString("TablePrintEntitySummaryRowsContainsUnknownFieldId01Times", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The table is no longer present in the database.
        '''</summary>
        Public ReadOnly Property TheTableIsNoLongerPresentInTheDatabase() As String
            Get
                Return ResourceManager.GetString("TheTableIsNoLongerPresentInTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Too many failures. E-mail sending aborted.
        '''</summary>
        Public ReadOnly Property TooManyFailuresEmailSendingAborted() As String
            Get
                Return ResourceManager.GetString("TooManyFailuresEmailSendingAborted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} total, {1} selected.
        '''</summary>
        Public ReadOnly Property Total0Selected1() As String
            Get
                Return ResourceManager.GetString("Total0Selected1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to alter database structure.
        '''</summary>
        Public ReadOnly Property UnableToAlterDatabaseStructure() As String
            Get
                Return ResourceManager.GetString("UnableToAlterDatabaseStructure", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to connect to SMTP server.
        '''</summary>
        Public ReadOnly Property UnableToConnectToSMTPServer() As String
            Get
                Return ResourceManager.GetString("UnableToConnectToSMTPServer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create database.
        '''</summary>
        Public ReadOnly Property UnableToCreateDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToCreateDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create directory for custom labelsheet templates.
        '''</summary>
        Public ReadOnly Property UnableToCreateDirectoryForCustomLabelsheetTemplates() As String
            Get
                Return ResourceManager.GetString("UnableToCreateDirectoryForCustomLabelsheetTemplates", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create dynamic database DDL.
        '''</summary>
        Public ReadOnly Property UnableToCreateDynamicDatabaseDDL() As String
            Get
                Return ResourceManager.GetString("UnableToCreateDynamicDatabaseDDL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create static database DDL.
        '''</summary>
        Public ReadOnly Property UnableToCreateStaticDatabaseDDL() As String
            Get
                Return ResourceManager.GetString("UnableToCreateStaticDatabaseDDL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to disconnect from SMTP server.
        '''</summary>
        Public ReadOnly Property UnableToDisconnectFromSMTPServer() As String
            Get
                Return ResourceManager.GetString("UnableToDisconnectFromSMTPServer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to establish connection to the SQL server.
        '''</summary>
        Public ReadOnly Property UnableToEstablishConnectionToTheSQLServer() As String
            Get
                Return ResourceManager.GetString("UnableToEstablishConnectionToTheSQLServer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to get file info object from path.
        '''</summary>
        Public ReadOnly Property UnableToGetFileInfoObjectFromPath() As String
            Get
                Return ResourceManager.GetString("UnableToGetFileInfoObjectFromPath", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to import row {0}.
        '''</summary>
        Public ReadOnly Property UnableToImportRow0() As String
            Get
                Return ResourceManager.GetString("UnableToImportRow0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to load picture from disk.
        '''</summary>
        Public ReadOnly Property UnableToLoadPictureFromDisk() As String
            Get
                Return ResourceManager.GetString("UnableToLoadPictureFromDisk", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to match dynamic entity table with entity definition from manifest.
        '''</summary>
        Public ReadOnly Property UnableToMatchDynamicEntityTableWithEntityDefinitionFromManifest() As String
            Get
                Return ResourceManager.GetString("UnableToMatchDynamicEntityTableWithEntityDefinitionFromManifest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to parse field integrated security not a valid boolean value.
        '''</summary>
        Public ReadOnly Property UnableToParseFieldIntegratedSecurityNotAValidBooleanValue() As String
            Get
                Return ResourceManager.GetString("UnableToParseFieldIntegratedSecurityNotAValidBooleanValue", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to parse field trust server certificate not a valid boolean value.
        '''</summary>
        Public ReadOnly Property UnableToParseFieldTrustServerCertificateNotAValidBooleanValue() As String
            Get
                Return ResourceManager.GetString("UnableToParseFieldTrustServerCertificateNotAValidBooleanValue", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to parse XML from database file.
        '''</summary>
        Public ReadOnly Property UnableToParseXMLFromDatabaseFile() As String
            Get
                Return ResourceManager.GetString("UnableToParseXMLFromDatabaseFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to read MSSQL connection info from manifest.
        '''</summary>
        Public ReadOnly Property UnableToReadMSSQLConnectionInfoFromManifest() As String
            Get
                Return ResourceManager.GetString("UnableToReadMSSQLConnectionInfoFromManifest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to read manifest XML from database.
        '''</summary>
        Public ReadOnly Property UnableToReadManifestXMLFromDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToReadManifestXMLFromDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to read SQLite connection info from manifest.
        '''</summary>
        Public ReadOnly Property UnableToReadSqliteConnectionInfoFromManifest() As String
            Get
                Return ResourceManager.GetString("UnableToReadSqliteConnectionInfoFromManifest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to read XML from database file.
        '''</summary>
        Public ReadOnly Property UnableToReadXMLFromDatabaseFile() As String
            Get
                Return ResourceManager.GetString("UnableToReadXMLFromDatabaseFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to verify dynamic tables in database.
        '''</summary>
        Public ReadOnly Property UnableToVerifyDynamicTablesInDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToVerifyDynamicTablesInDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unknown column with name {0} CID {1} present in dynamic entity table.
        '''</summary>
        Public ReadOnly Property UnknownColumnWithName0CID1PresentInDynamicEntityTable() As String
            Get
                Return ResourceManager.GetString("UnknownColumnWithName0CID1PresentInDynamicEntityTable", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Value.
        '''</summary>
        Public ReadOnly Property Value() As String
            Get
                Return ResourceManager.GetString("Value", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to View exception.
        '''</summary>
        Public ReadOnly Property ViewException() As String
            Get
                Return ResourceManager.GetString("ViewException", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to When using a PDF printer and overwriting an existing file, make sure the file is not used by another program.
        '''</summary>
        Public ReadOnly Property WhenUsingAPDFPrinterAndOverwritingAnExistingFileMakeSureTheFileIsNotUsedByAnotherProgram() As String
            Get
                Return ResourceManager.GetString("WhenUsingAPDFPrinterAndOverwritingAnExistingFileMakeSureTheFileIsNotUsedByAnotherProgram", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} too many validation errors occurred. Aborting validation.
        '''</summary>
        Public ReadOnly Property _0TooManyValidationErrorsOccuredAbortingValidation() As String
            Get
                Return ResourceManager.GetString("0TooManyValidationErrorsOccuredAbortingValidation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {4}: error on row {0}, column {1}: enum value {2} is not present in enum list {3}.
        '''</summary>
        Public ReadOnly Property _4ErrorOnRow0Column1EnumValue2IsNotPresentInEnumList3() As String
            Get
                Return ResourceManager.GetString("4ErrorOnRow0Column1EnumValue2IsNotPresentInEnumList3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {4}: error on row {0}, column {1}: value {2} cannot be converted to datatype {3}.
        '''</summary>
        Public ReadOnly Property _4ErrorOnRow0Column1Value2CannotBeConvertedToDatatype3() As String
            Get
                Return ResourceManager.GetString("4ErrorOnRow0Column1Value2CannotBeConvertedToDatatype3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error.
        '''</summary>
        Public ReadOnly Property _Error() As String
            Get
                Return ResourceManager.GetString("Error", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property.
        '''</summary>
        Public ReadOnly Property _Property() As String
            Get
                Return ResourceManager.GetString("Property", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
