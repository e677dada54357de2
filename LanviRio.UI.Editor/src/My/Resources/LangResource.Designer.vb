'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.UI.Editor.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.UI.Editor.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Action button for the selection.
        '''</summary>
        Friend ReadOnly Property ActionDirectOnEntitySelection() As String
            Get
                Return ResourceManager.GetString("ActionDirectOnEntitySelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Actions menu for the selection.
        '''</summary>
        Friend ReadOnly Property ActionDropdownOnEntitySelection() As String
            Get
                Return ResourceManager.GetString("ActionDropdownOnEntitySelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Actions.
        '''</summary>
        Friend ReadOnly Property Actions() As String
            Get
                Return ResourceManager.GetString("Actions", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add new field.
        '''</summary>
        Friend ReadOnly Property AddNewField() As String
            Get
                Return ResourceManager.GetString("AddNewField", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add new toolbar item.
        '''</summary>
        Friend ReadOnly Property AddNewToolbarItem() As String
            Get
                Return ResourceManager.GetString("AddNewToolbarItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All {0}.
        '''</summary>
        Friend ReadOnly Property All0() As String
            Get
                Return ResourceManager.GetString("All0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An error occurred while altering the database; the database could be corrupt now. Do you want to open the folder with its backup?
        '''</summary>
        Friend ReadOnly Property AnErrorOccuredDuringAlteringTheDatabaseTheDatabaseCouldBeCorruptNow() As String
            Get
                Return ResourceManager.GetString("AnErrorOccuredDuringAlteringTheDatabaseTheDatabaseCouldBeCorruptNow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Automatic.
        '''</summary>
        Friend ReadOnly Property Automatic() As String
            Get
                Return ResourceManager.GetString("Automatic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Blank database detected: updated the name and the columns of the initial filter.
        '''</summary>
        Friend ReadOnly Property BlankDatabaseDetectedUpdatedNameAndColumnsOfInitialFilter() As String
            Get
                Return ResourceManager.GetString("BlankDatabaseDetectedUpdatedNameAndColumnsOfInitialFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cannot delete this category because it contains a system field. First move those fields to another category and try again.
        '''</summary>
        Friend ReadOnly Property CannotDeleteThisCategoryBecauseItContainsASystemFieldFirstMoveThoseFieldsToAnotherCategoryAndTryAgain() As String
            Get
                Return ResourceManager.GetString("CannotDeleteThisCategoryBecauseItContainsASystemFieldFirstMoveThoseFieldsToAnotherCategoryAndTryAgain", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Category {0}.
        '''</summary>
        Friend ReadOnly Property Category0() As String
            Get
                Return ResourceManager.GetString("Category0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Clipboard menu for the filter.
        '''</summary>
        Friend ReadOnly Property ClipboardDropdownOnEntityFilter() As String
            Get
                Return ResourceManager.GetString("ClipboardDropdownOnEntityFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Clipboard menu for the selection.
        '''</summary>
        Friend ReadOnly Property ClipboardDropdownOnEntitySelection() As String
            Get
                Return ResourceManager.GetString("ClipboardDropdownOnEntitySelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Commandline parameters.
        '''</summary>
        Friend ReadOnly Property CommandlineParameters() As String
            Get
                Return ResourceManager.GetString("CommandlineParameters", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Custom.
        '''</summary>
        Friend ReadOnly Property Custom() As String
            Get
                Return ResourceManager.GetString("Custom", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Dark.
        '''</summary>
        Friend ReadOnly Property Dark() As String
            Get
                Return ResourceManager.GetString("Dark", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database backup available at.
        '''</summary>
        Friend ReadOnly Property DatabaseBackupAvailableAt() As String
            Get
                Return ResourceManager.GetString("DatabaseBackupAvailableAt", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database creation results.
        '''</summary>
        Friend ReadOnly Property DatabaseCreationResults() As String
            Get
                Return ResourceManager.GetString("DatabaseCreationResults", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} - Editor.
        '''</summary>
        Friend ReadOnly Property DatabaseProgrammaProEditor() As String
            Get
                Return ResourceManager.GetString("DatabaseProgrammaProEditor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} - Editor - {1}.
        '''</summary>
        Friend ReadOnly Property DatabaseProgrammaProEditor0() As String
            Get
                Return ResourceManager.GetString("DatabaseProgrammaProEditor0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} - Fatal error.
        '''</summary>
        Friend ReadOnly Property DatabaseProgrammaProFatalError() As String
            Get
                Return ResourceManager.GetString("DatabaseProgrammaProFatalError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Default columns.
        '''</summary>
        Friend ReadOnly Property DefaultColumns() As String
            Get
                Return ResourceManager.GetString("DefaultColumns", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Delete entity selection.
        '''</summary>
        Friend ReadOnly Property DeleteEntitySelection() As String
            Get
                Return ResourceManager.GetString("DeleteEntitySelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete action {0}? This action cannot be undone.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteAction0ThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteAction0ThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete category {0}? All underlying fields will be deleted as well. This action cannot be undone.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteCategory0AllUnderlyingFieldsWillBeDeletedAsWellThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteCategory0AllUnderlyingFieldsWillBeDeletedAsWellThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete field {0}? This action cannot be undone.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteField0ThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteField0ThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete selected concatenate item? This action cannot be undone.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteSelectedConcatenateItemThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteSelectedConcatenateItemThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete the selected argument? This action cannot be undone.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteTheSelectedArgumentThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteTheSelectedArgumentThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete the selected column? This action cannot be undone.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteTheSelectedColumnThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteTheSelectedColumnThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete the selected enumeration item? This action cannot be undone.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteTheSelectedEnumerationItemThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteTheSelectedEnumerationItemThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete the selected toolbar item {0}? This action cannot be undone.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteTheSelectedToolbarItemThisActionCannotBeUndone() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteTheSelectedToolbarItemThisActionCannotBeUndone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Edit argument item.
        '''</summary>
        Friend ReadOnly Property EditArgumentItem() As String
            Get
                Return ResourceManager.GetString("EditArgumentItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Edit concat item.
        '''</summary>
        Friend ReadOnly Property EditConcatItem() As String
            Get
                Return ResourceManager.GetString("EditConcatItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Edit default column.
        '''</summary>
        Friend ReadOnly Property EditDefaultColumn() As String
            Get
                Return ResourceManager.GetString("EditDefaultColumn", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Edit enumeration item.
        '''</summary>
        Friend ReadOnly Property EditEnumerationItem() As String
            Get
                Return ResourceManager.GetString("EditEnumerationItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Edit filter columns.
        '''</summary>
        Friend ReadOnly Property EditFilterColumns() As String
            Get
                Return ResourceManager.GetString("EditFilterColumns", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Editor.
        '''</summary>
        Friend ReadOnly Property Editor() As String
            Get
                Return ResourceManager.GetString("Editor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Entities.
        '''</summary>
        Friend ReadOnly Property Entities() As String
            Get
                Return ResourceManager.GetString("Entities", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Entity.
        '''</summary>
        Friend ReadOnly Property Entity() As String
            Get
                Return ResourceManager.GetString("Entity", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Entity definition.
        '''</summary>
        Friend ReadOnly Property EntityDefinition() As String
            Get
                Return ResourceManager.GetString("EntityDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Entity tags tab.
        '''</summary>
        Friend ReadOnly Property EntityTagsTab() As String
            Get
                Return ResourceManager.GetString("EntityTagsTab", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enumerations.
        '''</summary>
        Friend ReadOnly Property Enumerations() As String
            Get
                Return ResourceManager.GetString("Enumerations", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when converting manifest object model to manifest XML.
        '''</summary>
        Friend ReadOnly Property ErrorWhenConvertingManifestObjectModelToManifestXML() As String
            Get
                Return ResourceManager.GetString("ErrorWhenConvertingManifestObjectModelToManifestXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export button for the filter.
        '''</summary>
        Friend ReadOnly Property ExportDirectOnEntityFilter() As String
            Get
                Return ResourceManager.GetString("ExportDirectOnEntityFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export button for the selection.
        '''</summary>
        Friend ReadOnly Property ExportDirectOnEntitySelection() As String
            Get
                Return ResourceManager.GetString("ExportDirectOnEntitySelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export menu for the filter.
        '''</summary>
        Friend ReadOnly Property ExportDropdownOnEntityFilter() As String
            Get
                Return ResourceManager.GetString("ExportDropdownOnEntityFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export menu for the selection.
        '''</summary>
        Friend ReadOnly Property ExportDropdownOnEntitySelection() As String
            Get
                Return ResourceManager.GetString("ExportDropdownOnEntitySelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Failed validating manifest object model.
        '''</summary>
        Friend ReadOnly Property FailedValidatingManifestObjectModel() As String
            Get
                Return ResourceManager.GetString("FailedValidatingManifestObjectModel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Failure during saving changes.
        '''</summary>
        Friend ReadOnly Property FailureDuringSavingChanges() As String
            Get
                Return ResourceManager.GetString("FailureDuringSavingChanges", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Field category tab.
        '''</summary>
        Friend ReadOnly Property FieldCategoryTab() As String
            Get
                Return ResourceManager.GetString("FieldCategoryTab", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Field of type &apos;{0}&apos; cannot be deleted.
        '''</summary>
        Friend ReadOnly Property FieldOfType0CannotBeDeleted() As String
            Get
                Return ResourceManager.GetString("FieldOfType0CannotBeDeleted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Fields.
        '''</summary>
        Friend ReadOnly Property Fields() As String
            Get
                Return ResourceManager.GetString("Fields", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Import entities.
        '''</summary>
        Friend ReadOnly Property ImportEntities() As String
            Get
                Return ResourceManager.GetString("ImportEntities", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Light default.
        '''</summary>
        Friend ReadOnly Property LightDefault() As String
            Get
                Return ResourceManager.GetString("LightDefault", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Main form toolbar.
        '''</summary>
        Friend ReadOnly Property MainformToolbar() As String
            Get
                Return ResourceManager.GetString("MainformToolbar", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage entity action.
        '''</summary>
        Friend ReadOnly Property ManageEntityAction() As String
            Get
                Return ResourceManager.GetString("ManageEntityAction", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage entity actions.
        '''</summary>
        Friend ReadOnly Property ManageEntityActions() As String
            Get
                Return ResourceManager.GetString("ManageEntityActions", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage entity default columns.
        '''</summary>
        Friend ReadOnly Property ManageEntityDefaultColumns() As String
            Get
                Return ResourceManager.GetString("ManageEntityDefaultColumns", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage entity definition.
        '''</summary>
        Friend ReadOnly Property ManageEntityDefinition() As String
            Get
                Return ResourceManager.GetString("ManageEntityDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage entity field.
        '''</summary>
        Friend ReadOnly Property ManageEntityField() As String
            Get
                Return ResourceManager.GetString("ManageEntityField", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage entity fields.
        '''</summary>
        Friend ReadOnly Property ManageEntityFields() As String
            Get
                Return ResourceManager.GetString("ManageEntityFields", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage entity summary definition.
        '''</summary>
        Friend ReadOnly Property ManageEntitySummaryDefinition() As String
            Get
                Return ResourceManager.GetString("ManageEntitySummaryDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage entity summary tab.
        '''</summary>
        Friend ReadOnly Property ManageEntitySummaryTab() As String
            Get
                Return ResourceManager.GetString("ManageEntitySummaryTab", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage enumeration.
        '''</summary>
        Friend ReadOnly Property ManageEnumeration() As String
            Get
                Return ResourceManager.GetString("ManageEnumeration", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage enumerations.
        '''</summary>
        Friend ReadOnly Property ManageEnumerations() As String
            Get
                Return ResourceManager.GetString("ManageEnumerations", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage main form toolbar item.
        '''</summary>
        Friend ReadOnly Property ManageMainformToolbarItem() As String
            Get
                Return ResourceManager.GetString("ManageMainformToolbarItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage main form toolbar items.
        '''</summary>
        Friend ReadOnly Property ManageMainformToolbarItems() As String
            Get
                Return ResourceManager.GetString("ManageMainformToolbarItems", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage manifest information.
        '''</summary>
        Friend ReadOnly Property ManageManifestInformation() As String
            Get
                Return ResourceManager.GetString("ManageManifestInformation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manifest information.
        '''</summary>
        Friend ReadOnly Property ManifestInformation() As String
            Get
                Return ResourceManager.GetString("ManifestInformation", resourceCulture)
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
        '''  Looks up a localized string similar to My action.
        '''</summary>
        Friend ReadOnly Property MyAction() As String
            Get
                Return ResourceManager.GetString("MyAction", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My enumeration.
        '''</summary>
        Friend ReadOnly Property MyEnumeration() As String
            Get
                Return ResourceManager.GetString("MyEnumeration", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My enumeration item.
        '''</summary>
        Friend ReadOnly Property MyEnumerationItem() As String
            Get
                Return ResourceManager.GetString("MyEnumerationItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My toolbar.
        '''</summary>
        Friend ReadOnly Property MyToolbar() As String
            Get
                Return ResourceManager.GetString("MyToolbar", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New argument item.
        '''</summary>
        Friend ReadOnly Property NewArgumentItem() As String
            Get
                Return ResourceManager.GetString("NewArgumentItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New category.
        '''</summary>
        Friend ReadOnly Property NewCategory() As String
            Get
                Return ResourceManager.GetString("NewCategory", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New concat item.
        '''</summary>
        Friend ReadOnly Property NewConcatItem() As String
            Get
                Return ResourceManager.GetString("NewConcatItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New default column.
        '''</summary>
        Friend ReadOnly Property NewDefaultColumn() As String
            Get
                Return ResourceManager.GetString("NewDefaultColumn", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New entity.
        '''</summary>
        Friend ReadOnly Property NewEntity() As String
            Get
                Return ResourceManager.GetString("NewEntity", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New enumeration item.
        '''</summary>
        Friend ReadOnly Property NewEnumerationItem() As String
            Get
                Return ResourceManager.GetString("NewEnumerationItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New enumeration items bulk.
        '''</summary>
        Friend ReadOnly Property NewEnumerationItemsBulk() As String
            Get
                Return ResourceManager.GetString("NewEnumerationItemsBulk", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New field.
        '''</summary>
        Friend ReadOnly Property NewField() As String
            Get
                Return ResourceManager.GetString("NewField", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No action selected.
        '''</summary>
        Friend ReadOnly Property NoActionSelected() As String
            Get
                Return ResourceManager.GetString("NoActionSelected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No category selected.
        '''</summary>
        Friend ReadOnly Property NoCategorySelected() As String
            Get
                Return ResourceManager.GetString("NoCategorySelected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No description available.
        '''</summary>
        Friend ReadOnly Property NoDescriptionAvailable() As String
            Get
                Return ResourceManager.GetString("NoDescriptionAvailable", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No enumeration item selected.
        '''</summary>
        Friend ReadOnly Property NoEnumerationItemSelected() As String
            Get
                Return ResourceManager.GetString("NoEnumerationItemSelected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No enumeration list selected.
        '''</summary>
        Friend ReadOnly Property NoEnumerationListSelected() As String
            Get
                Return ResourceManager.GetString("NoEnumerationListSelected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No field selected.
        '''</summary>
        Friend ReadOnly Property NoFieldSelected() As String
            Get
                Return ResourceManager.GetString("NoFieldSelected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Not set.
        '''</summary>
        Friend ReadOnly Property NotSet() As String
            Get
                Return ResourceManager.GetString("NotSet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Picture field {0}.
        '''</summary>
        Friend ReadOnly Property PictureField0() As String
            Get
                Return ResourceManager.GetString("PictureField0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Picture field tab.
        '''</summary>
        Friend ReadOnly Property PictureFieldTab() As String
            Get
                Return ResourceManager.GetString("PictureFieldTab", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print button for the filter.
        '''</summary>
        Friend ReadOnly Property PrintDirectOnEntityFilter() As String
            Get
                Return ResourceManager.GetString("PrintDirectOnEntityFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print button for the selection.
        '''</summary>
        Friend ReadOnly Property PrintDirectOnEntitySelection() As String
            Get
                Return ResourceManager.GetString("PrintDirectOnEntitySelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print menu for the filter.
        '''</summary>
        Friend ReadOnly Property PrintDropdownOnEntityFilter() As String
            Get
                Return ResourceManager.GetString("PrintDropdownOnEntityFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print menu for the selection.
        '''</summary>
        Friend ReadOnly Property PrintDropdownOnEntitySelection() As String
            Get
                Return ResourceManager.GetString("PrintDropdownOnEntitySelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Quick search.
        '''</summary>
        Friend ReadOnly Property QuickSearch() As String
            Get
                Return ResourceManager.GetString("QuickSearch", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Read manifest from database results.
        '''</summary>
        Friend ReadOnly Property ReadManifestFromDatabaseResults() As String
            Get
                Return ResourceManager.GetString("ReadManifestFromDatabaseResults", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Refresh filter.
        '''</summary>
        Friend ReadOnly Property RefreshFilter() As String
            Get
                Return ResourceManager.GetString("RefreshFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Saving.
        '''</summary>
        Friend ReadOnly Property Saving() As String
            Get
                Return ResourceManager.GetString("Saving", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Search.
        '''</summary>
        Friend ReadOnly Property Search() As String
            Get
                Return ResourceManager.GetString("Search", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Select enumeration list first.
        '''</summary>
        Friend ReadOnly Property SelectEnumerationListFirst() As String
            Get
                Return ResourceManager.GetString("SelectEnumerationListFirst", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Separator.
        '''</summary>
        Friend ReadOnly Property Seperator() As String
            Get
                Return ResourceManager.GetString("Seperator", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started modifying database structure.
        '''</summary>
        Friend ReadOnly Property StartedModifyingDatabaseStructure() As String
            Get
                Return ResourceManager.GetString("StartedModifyingDatabaseStructure", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started re opening database to reflect changes.
        '''</summary>
        Friend ReadOnly Property StartedReOpeningDatabaseToReflectChanges() As String
            Get
                Return ResourceManager.GetString("StartedReOpeningDatabaseToReflectChanges", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started saving changes.
        '''</summary>
        Friend ReadOnly Property StartedSavingChanges() As String
            Get
                Return ResourceManager.GetString("StartedSavingChanges", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started validation of manifest object model.
        '''</summary>
        Friend ReadOnly Property StartedValidationOfManifestObjectModel() As String
            Get
                Return ResourceManager.GetString("StartedValidationOfManifestObjectModel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started validation of manifest XML.
        '''</summary>
        Friend ReadOnly Property StartedValidationOfManifestXML() As String
            Get
                Return ResourceManager.GetString("StartedValidationOfManifestXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully modified database structure.
        '''</summary>
        Friend ReadOnly Property SuccesfullyModifiedDatabaseStructure() As String
            Get
                Return ResourceManager.GetString("SuccesfullyModifiedDatabaseStructure", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully re opened database.
        '''</summary>
        Friend ReadOnly Property SuccesfullyReOpenedDatabase() As String
            Get
                Return ResourceManager.GetString("SuccesfullyReOpenedDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully saved changes.
        '''</summary>
        Friend ReadOnly Property SuccesfullySavedChanges() As String
            Get
                Return ResourceManager.GetString("SuccesfullySavedChanges", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully converted manifest object model to manifest XML.
        '''</summary>
        Friend ReadOnly Property SuccessfullyConvertedManifestObjectModelToManifestXML() As String
            Get
                Return ResourceManager.GetString("SuccessfullyConvertedManifestObjectModelToManifestXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully validated manifest object model.
        '''</summary>
        Friend ReadOnly Property SuccessfullyValidatedManifestObjectModel() As String
            Get
                Return ResourceManager.GetString("SuccessfullyValidatedManifestObjectModel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully validated manifest XML.
        '''</summary>
        Friend ReadOnly Property SuccessfullyValidatedManifestXML() As String
            Get
                Return ResourceManager.GetString("SuccessfullyValidatedManifestXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Summary.
        '''</summary>
        Friend ReadOnly Property Summary() As String
            Get
                Return ResourceManager.GetString("Summary", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to System.
        '''</summary>
        Friend ReadOnly Property System() As String
            Get
                Return ResourceManager.GetString("System", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tag manager.
        '''</summary>
        Friend ReadOnly Property TagManager() As String
            Get
                Return ResourceManager.GetString("TagManager", resourceCulture)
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
        '''  Looks up a localized string similar to Text field {0}.
        '''</summary>
        Friend ReadOnly Property TextField0() As String
            Get
                Return ResourceManager.GetString("TextField0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Text field tab.
        '''</summary>
        Friend ReadOnly Property TextFieldTab() As String
            Get
                Return ResourceManager.GetString("TextFieldTab", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create data directory {0}. The application will now exit.
        '''</summary>
        Friend ReadOnly Property UnableToCreateDataDirectory0TheApplicationWillNowExit() As String
            Get
                Return ResourceManager.GetString("UnableToCreateDataDirectory0TheApplicationWillNowExit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to create editor backup directory {0}. The application will now exit.
        '''</summary>
        Friend ReadOnly Property UnableToCreateEditorBackupDirectory0TheApplicationWillNowExit() As String
            Get
                Return ResourceManager.GetString("UnableToCreateEditorBackupDirectory0TheApplicationWillNowExit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to open backup location.
        '''</summary>
        Friend ReadOnly Property UnableToOpenBackupLocation() As String
            Get
                Return ResourceManager.GetString("UnableToOpenBackupLocation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Validation.
        '''</summary>
        Friend ReadOnly Property Validation() As String
            Get
                Return ResourceManager.GetString("Validation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Validation successful.
        '''</summary>
        Friend ReadOnly Property ValidationSuccessfull() As String
            Get
                Return ResourceManager.GetString("ValidationSuccessfull", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Validation successful, no errors.
        '''</summary>
        Friend ReadOnly Property ValidationSuccessfullNoErrors() As String
            Get
                Return ResourceManager.GetString("ValidationSuccessfullNoErrors", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Welcome.
        '''</summary>
        Friend ReadOnly Property Welcome() As String
            Get
                Return ResourceManager.GetString("Welcome", resourceCulture)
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
