'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Loader.Manifest.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Loader.Manifest.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Application scheme version {1} is newer than manifest scheme version {0}.
        '''</summary>
        Friend ReadOnly Property ApplicationSchemeVersion1IsNewerThanManifestSchemeVersion0() As String
            Get
                Return ResourceManager.GetString("ApplicationSchemeVersion1IsNewerThanManifestSchemeVersion0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cancelled.
        '''</summary>
        Friend ReadOnly Property Cancelled() As String
            Get
                Return ResourceManager.GetString("Cancelled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to skip loading key value settings from database all your current settings will be lost? This action cannot be undone.
        '''</summary>
        Friend ReadOnly Property DoYouWantToSkipLoadingKeyValueSettingsFromDatabaseAllYourCurrentSettingsWillBeLostThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToSkipLoadingKeyValueSettingsFromDatabaseAllYourCurrentSettingsWillBeLostThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Embedded XSD file not found {0}.
        '''</summary>
        Friend ReadOnly Property EmbeddedXSDFileNotFound0() As String
            Get
                Return ResourceManager.GetString("EmbeddedXSDFileNotFound0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Failed validation of information object.
        '''</summary>
        Friend ReadOnly Property FailedValidationOfInformationObject() As String
            Get
                Return ResourceManager.GetString("FailedValidationOfInformationObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to General.
        '''</summary>
        Friend ReadOnly Property General() As String
            Get
                Return ResourceManager.GetString("General", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Launching migration wizard.
        '''</summary>
        Friend ReadOnly Property LaunchingMigrationWizard() As String
            Get
                Return ResourceManager.GetString("LaunchingMigrationWizard", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest allows overwriting of information object data by database.
        '''</summary>
        Friend ReadOnly Property ManifestAllowsOverwritingOfInformationObjectDataByDatabase() As String
            Get
                Return ResourceManager.GetString("ManifestAllowsOverwritingOfInformationObjectDataByDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest does not allow overwriting of information object data by database.
        '''</summary>
        Friend ReadOnly Property ManifestDoesNotAllowOverwritingOfInformationObjectDataByDatabase() As String
            Get
                Return ResourceManager.GetString("ManifestDoesNotAllowOverwritingOfInformationObjectDataByDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest does not exists on disk.
        '''</summary>
        Friend ReadOnly Property ManifestDoesNotExistsOnDisk() As String
            Get
                Return ResourceManager.GetString("ManifestDoesNotExistsOnDisk", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest file successfully validated against full XSD.
        '''</summary>
        Friend ReadOnly Property ManifestFileSuccesfullyValidatedAgainstFullXSD() As String
            Get
                Return ResourceManager.GetString("ManifestFileSuccesfullyValidatedAgainstFullXSD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest file successfully validated against version XSD.
        '''</summary>
        Friend ReadOnly Property ManifestFileSuccesfullyValidatedAgainstVersionXSD() As String
            Get
                Return ResourceManager.GetString("ManifestFileSuccesfullyValidatedAgainstVersionXSD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest file unsuccesfully validated against full XSD.
        '''</summary>
        Friend ReadOnly Property ManifestFileUnsuccesfullyValidatedAgainstFullXSD() As String
            Get
                Return ResourceManager.GetString("ManifestFileUnsuccesfullyValidatedAgainstFullXSD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest file unsuccesfully validated against version XSD.
        '''</summary>
        Friend ReadOnly Property ManifestFileUnsuccesfullyValidatedAgainstVersionXSD() As String
            Get
                Return ResourceManager.GetString("ManifestFileUnsuccesfullyValidatedAgainstVersionXSD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest ID successfully read {0}.
        '''</summary>
        Friend ReadOnly Property ManifestIDSuccesfullyRead0() As String
            Get
                Return ResourceManager.GetString("ManifestIDSuccesfullyRead0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest must contain exactly one entity definition multiple entity definitions are NOT supported.
        '''</summary>
        Friend ReadOnly Property ManifestMustContainExactlyOneEntityDefinitionMultipleEntityDefinitionsAreNOTSupported() As String
            Get
                Return ResourceManager.GetString("ManifestMustContainExactlyOneEntityDefinitionMultipleEntityDefinitionsAreNOTSupported", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest scheme version {0} is newer than application scheme manifest version {1}. Try updating application.
        '''</summary>
        Friend ReadOnly Property ManifestSchemeVersion0IsNewerThanApplicationSchemeManifestVersion1TryUpdatingApplication() As String
            Get
                Return ResourceManager.GetString("ManifestSchemeVersion0IsNewerThanApplicationSchemeManifestVersion1TryUpdatingApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest scheme version matches with application scheme version {0}.
        '''</summary>
        Friend ReadOnly Property ManifestSchemeVersionMatchesWithApplicationSchemeVersion0() As String
            Get
                Return ResourceManager.GetString("ManifestSchemeVersionMatchesWithApplicationSchemeVersion0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest scheme version migrate failed.
        '''</summary>
        Friend ReadOnly Property ManifestSchemeVersionMigrateFailed() As String
            Get
                Return ResourceManager.GetString("ManifestSchemeVersionMigrateFailed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest scheme version successfully migrated to version {0}.
        '''</summary>
        Friend ReadOnly Property ManifestSchemeVersionSuccesfullyMigratedToVersion0() As String
            Get
                Return ResourceManager.GetString("ManifestSchemeVersionSuccesfullyMigratedToVersion0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest scheme version successfully read {0}.
        '''</summary>
        Friend ReadOnly Property ManifestSchemeVersionSuccesfullyRead0() As String
            Get
                Return ResourceManager.GetString("ManifestSchemeVersionSuccesfullyRead0", resourceCulture)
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
        '''  Looks up a localized string similar to Migration cancelled.
        '''</summary>
        Friend ReadOnly Property MigrationCancelled() As String
            Get
                Return ResourceManager.GetString("MigrationCancelled", resourceCulture)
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
        '''  Looks up a localized string similar to No data access connection provided.
        '''</summary>
        Friend ReadOnly Property NoDataAccessConnectionProvided() As String
            Get
                Return ResourceManager.GetString("NoDataAccessConnectionProvided", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Parameter error.
        '''</summary>
        Friend ReadOnly Property ParameterError() As String
            Get
                Return ResourceManager.GetString("ParameterError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property ID is empty.
        '''</summary>
        Friend ReadOnly Property PropertyIDIsEmpty() As String
            Get
                Return ResourceManager.GetString("PropertyIDIsEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property ID is not set.
        '''</summary>
        Friend ReadOnly Property PropertyIDIsNotSet() As String
            Get
                Return ResourceManager.GetString("PropertyIDIsNotSet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Question.
        '''</summary>
        Friend ReadOnly Property Question() As String
            Get
                Return ResourceManager.GetString("Question", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Re running all validation checks.
        '''</summary>
        Friend ReadOnly Property ReRunningAllValidationChecks() As String
            Get
                Return ResourceManager.GetString("ReRunningAllValidationChecks", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Skipped loading key value settings from database.
        '''</summary>
        Friend ReadOnly Property SkippedLoadingKeyValueSettingsFromDatabase() As String
            Get
                Return ResourceManager.GetString("SkippedLoadingKeyValueSettingsFromDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created and validated categories object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedAndValidatedCategoriesObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedAndValidatedCategoriesObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created and validated default columns object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedAndValidatedDefaultColumnsObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedAndValidatedDefaultColumnsObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created and validated entity action object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedAndValidatedEntityActionObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedAndValidatedEntityActionObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created and validated entity definition object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedAndValidatedEntityDefinitionObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedAndValidatedEntityDefinitionObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created and validated enum field lists object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedAndValidatedEnumFieldListsObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedAndValidatedEnumFieldListsObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created and validated fields object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedAndValidatedFieldsObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedAndValidatedFieldsObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created entity object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedEntityObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedEntityObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created information object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedInformationObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedInformationObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created manifest object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedManifestObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedManifestObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created summary definition object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedSummaryDefinitionObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedSummaryDefinitionObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created toolbar items definition object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedToolbarItemsDefinitionObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedToolbarItemsDefinitionObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully created XML document object from manifest file.
        '''</summary>
        Friend ReadOnly Property SuccesfullyCreatedXMLDocumentObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("SuccesfullyCreatedXMLDocumentObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully loaded key value settings from database.
        '''</summary>
        Friend ReadOnly Property SuccesfullyLoadedKeyValueSettingsFromDatabase() As String
            Get
                Return ResourceManager.GetString("SuccesfullyLoadedKeyValueSettingsFromDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully validated information object.
        '''</summary>
        Friend ReadOnly Property SuccesfullyValidatedInformationObject() As String
            Get
                Return ResourceManager.GetString("SuccesfullyValidatedInformationObject", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully saved manifest info into key value settings in database.
        '''</summary>
        Friend ReadOnly Property SuccessfullySavedManifestInfoIntoKeyValueSettingsInDatabase() As String
            Get
                Return ResourceManager.GetString("SuccessfullySavedManifestInfoIntoKeyValueSettingsInDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Summary definition cannot contain more than {0} summary controls.
        '''</summary>
        Friend ReadOnly Property SummaryDefinitionCannotContainMoreThan0SummaryControls() As String
            Get
                Return ResourceManager.GetString("SummaryDefinitionCannotContainMoreThan0SummaryControls", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Total amount of entity field categories {0} exceeds limit {1}.
        '''</summary>
        Friend ReadOnly Property TotalAmountOfEntityFieldCategories0ExceedsLimit1() As String
            Get
                Return ResourceManager.GetString("TotalAmountOfEntityFieldCategories0ExceedsLimit1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Total amount of entity fields {0} exceeds limit {1}.
        '''</summary>
        Friend ReadOnly Property TotalAmountOfEntityFields0ExceedsLimit1() As String
            Get
                Return ResourceManager.GetString("TotalAmountOfEntityFields0ExceedsLimit1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Total amount of entity fields of type enum field definition {0} exceeds limit {1}.
        '''</summary>
        Friend ReadOnly Property TotalAmountOfEntityFieldsOfTypeEnumFieldDefinition0ExceedsLimit1() As String
            Get
                Return ResourceManager.GetString("TotalAmountOfEntityFieldsOfTypeEnumFieldDefinition0ExceedsLimit1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Total amount of fields {0} in category {2} exceeds limit {1}.
        '''</summary>
        Friend ReadOnly Property TotalAmountOfFields0InCategory2ExceedsLimit1() As String
            Get
                Return ResourceManager.GetString("TotalAmountOfFields0InCategory2ExceedsLimit1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two categories with same ID detected {0} ID must be unique.
        '''</summary>
        Friend ReadOnly Property TwoCategoriesWithSameIDDetected0IDMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoCategoriesWithSameIDDetected0IDMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two categories with same ORDER detected {0} ORDER must be unique.
        '''</summary>
        Friend ReadOnly Property TwoCategoriesWithSameORDERDetected0ORDERMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoCategoriesWithSameORDERDetected0ORDERMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two entity actions with same ID detected {0} ID must be unique.
        '''</summary>
        Friend ReadOnly Property TwoEntityActionsWithSameIDDetected0IDMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoEntityActionsWithSameIDDetected0IDMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two entity actions with same ORDER detected {0} ORDER must be unique.
        '''</summary>
        Friend ReadOnly Property TwoEntityActionsWithSameORDERDetected0ORDERMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoEntityActionsWithSameORDERDetected0ORDERMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two enumitems with same ID detected {0} ID must be unique.
        '''</summary>
        Friend ReadOnly Property TwoEnumitemsWithSameIDDetected0IDMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoEnumitemsWithSameIDDetected0IDMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two enumlists with same ID detected {0} ID must be unique.
        '''</summary>
        Friend ReadOnly Property TwoEnumlistsWithSameIDDetected0IDMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoEnumlistsWithSameIDDetected0IDMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two fields with same databasecolumn detected {0} databasecolumn must be unique.
        '''</summary>
        Friend ReadOnly Property TwoFieldsWithSameDatabasecolumnDetected0DatabasecolumnMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoFieldsWithSameDatabasecolumnDetected0DatabasecolumnMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two fields with same ID detected {0} ID must be unique.
        '''</summary>
        Friend ReadOnly Property TwoFieldsWithSameIDDetected0IDMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoFieldsWithSameIDDetected0IDMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two fields with same name detected {0} name must be unique.
        '''</summary>
        Friend ReadOnly Property TwoFieldsWithSameNameDetected0NameMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoFieldsWithSameNameDetected0NameMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two fields with same ORDER within the same category detected {0} ORDER must be unique within the category.
        '''</summary>
        Friend ReadOnly Property TwoFieldsWithSameORDERWithinTheSameCategoryDetected0ORDERMustBeUniqueWithinTheCategory() As String
            Get
                Return ResourceManager.GetString("TwoFieldsWithSameORDERWithinTheSameCategoryDetected0ORDERMustBeUniqueWithinTheCategory", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two summarytabcontrols with same ID detected {0} ID must be unique.
        '''</summary>
        Friend ReadOnly Property TwoSummarytabcontrolsWithSameIDDetected0IDMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoSummarytabcontrolsWithSameIDDetected0IDMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two summarytabcontrols with same ORDER detected {0} ORDER must be unique.
        '''</summary>
        Friend ReadOnly Property TwoSummarytabcontrolsWithSameORDERDetected0ORDERMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoSummarytabcontrolsWithSameORDERDetected0ORDERMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two toolbar items with same ID detected {0} ID must be unique.
        '''</summary>
        Friend ReadOnly Property TwoToolbarItemsWithSameIDDetected0IDMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoToolbarItemsWithSameIDDetected0IDMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Two toolbar items with same ORDER detected {0} ORDER must be unique.
        '''</summary>
        Friend ReadOnly Property TwoToolbarItemsWithSameORDERDetected0ORDERMustBeUnique() As String
            Get
                Return ResourceManager.GetString("TwoToolbarItemsWithSameORDERDetected0ORDERMustBeUnique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create category object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateCategoryObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateCategoryObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create default columns object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateDefaultColumnsObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateDefaultColumnsObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create entity action object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateEntityActionObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateEntityActionObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create entity definition object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateEntityDefinitionObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateEntityDefinitionObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create entity object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateEntityObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateEntityObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create enum field item object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateEnumFieldItemObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateEnumFieldItemObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create enum field list object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateEnumFieldListObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateEnumFieldListObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create field object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateFieldObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateFieldObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create information object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateInformationObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateInformationObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create manifest object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateManifestObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateManifestObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create summary definition object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateSummaryDefinitionObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateSummaryDefinitionObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create toolbar item definition object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateToolbarItemDefinitionObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateToolbarItemDefinitionObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create XML document object from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToCreateXMLDocumentObjectFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToCreateXMLDocumentObjectFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to load key value settings from database.
        '''</summary>
        Friend ReadOnly Property UnableToLoadKeyValueSettingsFromDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToLoadKeyValueSettingsFromDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to read ID from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToReadIDFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToReadIDFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to read scheme version from manifest file.
        '''</summary>
        Friend ReadOnly Property UnableToReadSchemeVersionFromManifestFile() As String
            Get
                Return ResourceManager.GetString("UnableToReadSchemeVersionFromManifestFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to save key value settings from database.
        '''</summary>
        Friend ReadOnly Property UnableToSaveKeyValueSettingsFromDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToSaveKeyValueSettingsFromDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Valid data access connection provided.
        '''</summary>
        Friend ReadOnly Property ValidDataAccessConnectionProvided() As String
            Get
                Return ResourceManager.GetString("ValidDataAccessConnectionProvided", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to XSD validation: {0} {1}.
        '''</summary>
        Friend ReadOnly Property XSDValidation01() As String
            Get
                Return ResourceManager.GetString("XSDValidation01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to XSD validation fatal error {0}.
        '''</summary>
        Friend ReadOnly Property XSDValidationFatalError0() As String
            Get
                Return ResourceManager.GetString("XSDValidationFatalError0", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
