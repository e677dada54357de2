'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.UI.Viewer.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.UI.Viewer.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Action
        '''selection.
        '''</summary>
        Friend ReadOnly Property Action0Selection() As String
            Get
                Return ResourceManager.GetString("Action0Selection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Action selection.
        '''</summary>
        Friend ReadOnly Property ActionSelection() As String
            Get
                Return ResourceManager.GetString("ActionSelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Action selection{0}{1}.
        '''</summary>
        Friend ReadOnly Property ActionSelection01() As String
            Get
                Return ResourceManager.GetString("ActionSelection01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Action selection with {0}.
        '''</summary>
        Friend ReadOnly Property ActionSelectionWith0() As String
            Get
                Return ResourceManager.GetString("ActionSelectionWith0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Clipboard
        '''filter.
        '''</summary>
        Friend ReadOnly Property Clipboard0Filter() As String
            Get
                Return ResourceManager.GetString("Clipboard0Filter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Clipboard
        '''selection.
        '''</summary>
        Friend ReadOnly Property Clipboard0Selection() As String
            Get
                Return ResourceManager.GetString("Clipboard0Selection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Clipboard filter.
        '''</summary>
        Friend ReadOnly Property ClipboardFilter() As String
            Get
                Return ResourceManager.GetString("ClipboardFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Clipboard selection.
        '''</summary>
        Friend ReadOnly Property ClipboardSelection() As String
            Get
                Return ResourceManager.GetString("ClipboardSelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Columns.
        '''</summary>
        Friend ReadOnly Property Columns() As String
            Get
                Return ResourceManager.GetString("Columns", resourceCulture)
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
        '''  Looks up a localized string similar to Ctrl double click to edit this data.
        '''</summary>
        Friend ReadOnly Property CtrlDoubleClickToEditThisData() As String
            Get
                Return ResourceManager.GetString("CtrlDoubleClickToEditThisData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database backup results.
        '''</summary>
        Friend ReadOnly Property DatabaseBackupResults() As String
            Get
                Return ResourceManager.GetString("DatabaseBackupResults", resourceCulture)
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
        '''  Looks up a localized string similar to {0} - Fatal error.
        '''</summary>
        Friend ReadOnly Property DatabaseProgrammaProFatalError() As String
            Get
                Return ResourceManager.GetString("DatabaseProgrammaProFatalError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Delete
        '''selection.
        '''</summary>
        Friend ReadOnly Property Delete0Selection() As String
            Get
                Return ResourceManager.GetString("Delete0Selection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Delete selection.
        '''</summary>
        Friend ReadOnly Property DeleteSelection() As String
            Get
                Return ResourceManager.GetString("DeleteSelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Disabled.
        '''</summary>
        Friend ReadOnly Property Disabled() As String
            Get
                Return ResourceManager.GetString("Disabled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete tag {0}?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteTag0() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteTag0", resourceCulture)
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
        '''  Looks up a localized string similar to Enter name of new tag.
        '''</summary>
        Friend ReadOnly Property EnterNameOfNewTag() As String
            Get
                Return ResourceManager.GetString("EnterNameOfNewTag", resourceCulture)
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
        '''  Looks up a localized string similar to Excessive amount of database backups detected.
        '''</summary>
        Friend ReadOnly Property ExcessiveAmountOfDatabaseBackupsDetected() As String
            Get
                Return ResourceManager.GetString("ExcessiveAmountOfDatabaseBackupsDetected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export
        '''filter.
        '''</summary>
        Friend ReadOnly Property Export0Filter() As String
            Get
                Return ResourceManager.GetString("Export0Filter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export
        '''selection.
        '''</summary>
        Friend ReadOnly Property Export0Selection() As String
            Get
                Return ResourceManager.GetString("Export0Selection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export filter.
        '''</summary>
        Friend ReadOnly Property ExportFilter() As String
            Get
                Return ResourceManager.GetString("ExportFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export filter{0}{1}.
        '''</summary>
        Friend ReadOnly Property ExportFilter01() As String
            Get
                Return ResourceManager.GetString("ExportFilter01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export filter with {0}.
        '''</summary>
        Friend ReadOnly Property ExportFilterWith0() As String
            Get
                Return ResourceManager.GetString("ExportFilterWith0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export selection.
        '''</summary>
        Friend ReadOnly Property ExportSelection() As String
            Get
                Return ResourceManager.GetString("ExportSelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export selection{0}{1}.
        '''</summary>
        Friend ReadOnly Property ExportSelection01() As String
            Get
                Return ResourceManager.GetString("ExportSelection01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export selection with {0}.
        '''</summary>
        Friend ReadOnly Property ExportSelectionWith0() As String
            Get
                Return ResourceManager.GetString("ExportSelectionWith0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Filters.
        '''</summary>
        Friend ReadOnly Property Filters() As String
            Get
                Return ResourceManager.GetString("Filters", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Import {0}.
        '''</summary>
        Friend ReadOnly Property Import0() As String
            Get
                Return ResourceManager.GetString("Import0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Import
        '''entities.
        '''</summary>
        Friend ReadOnly Property Import01() As String
            Get
                Return ResourceManager.GetString("Import01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Information.
        '''</summary>
        Friend ReadOnly Property Information() As String
            Get
                Return ResourceManager.GetString("Information", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Import {0}...
        '''</summary>
        Friend ReadOnly Property MenuImport0() As String
            Get
                Return ResourceManager.GetString("MenuImport0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New {0}...
        '''</summary>
        Friend ReadOnly Property MenuNew0() As String
            Get
                Return ResourceManager.GetString("MenuNew0", resourceCulture)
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
        '''  Looks up a localized string similar to My search.
        '''</summary>
        Friend ReadOnly Property MySearch() As String
            Get
                Return ResourceManager.GetString("MySearch", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New
        '''entity.
        '''</summary>
        Friend ReadOnly Property New01() As String
            Get
                Return ResourceManager.GetString("New01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New {0}.
        '''</summary>
        Friend ReadOnly Property New0ToolTip() As String
            Get
                Return ResourceManager.GetString("New0ToolTip", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New filter.
        '''</summary>
        Friend ReadOnly Property NewFilterDefaultName() As String
            Get
                Return ResourceManager.GetString("NewFilterDefaultName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New tag.
        '''</summary>
        Friend ReadOnly Property NewTag() As String
            Get
                Return ResourceManager.GetString("NewTag", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No backup directory for this database found.
        '''</summary>
        Friend ReadOnly Property NoBackupDirectoryForThisDatabaseFound() As String
            Get
                Return ResourceManager.GetString("NoBackupDirectoryForThisDatabaseFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No recently opened paths.
        '''</summary>
        Friend ReadOnly Property NoRecentlyOpenedPaths() As String
            Get
                Return ResourceManager.GetString("NoRecentlyOpenedPaths", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No tags present.
        '''</summary>
        Friend ReadOnly Property NoTagsPresent() As String
            Get
                Return ResourceManager.GetString("NoTagsPresent", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print
        '''filter.
        '''</summary>
        Friend ReadOnly Property Print0Filter() As String
            Get
                Return ResourceManager.GetString("Print0Filter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print
        '''selection.
        '''</summary>
        Friend ReadOnly Property Print0Selection() As String
            Get
                Return ResourceManager.GetString("Print0Selection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print filter.
        '''</summary>
        Friend ReadOnly Property PrintFilter() As String
            Get
                Return ResourceManager.GetString("PrintFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print filter{0}{1}.
        '''</summary>
        Friend ReadOnly Property PrintFilter01() As String
            Get
                Return ResourceManager.GetString("PrintFilter01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print filter with {0}.
        '''</summary>
        Friend ReadOnly Property PrintFilterWith0() As String
            Get
                Return ResourceManager.GetString("PrintFilterWith0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print selection.
        '''</summary>
        Friend ReadOnly Property PrintSelection() As String
            Get
                Return ResourceManager.GetString("PrintSelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print selection{0}{1}.
        '''</summary>
        Friend ReadOnly Property PrintSelection01() As String
            Get
                Return ResourceManager.GetString("PrintSelection01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print selection with {0}.
        '''</summary>
        Friend ReadOnly Property PrintSelectionWith0() As String
            Get
                Return ResourceManager.GetString("PrintSelectionWith0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Properties of {0} {1} ({2}).
        '''</summary>
        Friend ReadOnly Property PropertiesOf012() As String
            Get
                Return ResourceManager.GetString("PropertiesOf012", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Quick search
        '''database.
        '''</summary>
        Friend ReadOnly Property QuickSearch0Database() As String
            Get
                Return ResourceManager.GetString("QuickSearch0Database", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Quick search database.
        '''</summary>
        Friend ReadOnly Property QuickSearchDatabase() As String
            Get
                Return ResourceManager.GetString("QuickSearchDatabase", resourceCulture)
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
        '''  Looks up a localized string similar to Refresh.
        '''</summary>
        Friend ReadOnly Property Refesh() As String
            Get
                Return ResourceManager.GetString("Refesh", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Remove tag {0} from selected entities.
        '''</summary>
        Friend ReadOnly Property RemoveTag0FromSelectedEntities() As String
            Get
                Return ResourceManager.GetString("RemoveTag0FromSelectedEntities", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Search
        '''database.
        '''</summary>
        Friend ReadOnly Property Search0Database() As String
            Get
                Return ResourceManager.GetString("Search0Database", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Search database.
        '''</summary>
        Friend ReadOnly Property SearchDatabase() As String
            Get
                Return ResourceManager.GetString("SearchDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Select field.
        '''</summary>
        Friend ReadOnly Property SelectField() As String
            Get
                Return ResourceManager.GetString("SelectField", resourceCulture)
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
        '''  Looks up a localized string similar to Summary of {0} {1}.
        '''</summary>
        Friend ReadOnly Property SummaryOf01() As String
            Get
                Return ResourceManager.GetString("SummaryOf01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tag
        '''manager.
        '''</summary>
        Friend ReadOnly Property Tag0Manager() As String
            Get
                Return ResourceManager.GetString("Tag0Manager", resourceCulture)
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
        '''  Looks up a localized string similar to This filter is dependant on the current date time.
        '''</summary>
        Friend ReadOnly Property ThisFilterIsDependantOnTheCurrentDateTime() As String
            Get
                Return ResourceManager.GetString("ThisFilterIsDependantOnTheCurrentDateTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Too many {0} selected.
        '''</summary>
        Friend ReadOnly Property TooMany0Selected() As String
            Get
                Return ResourceManager.GetString("TooMany0Selected", resourceCulture)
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
        '''  Looks up a localized string similar to Unnamed database.
        '''</summary>
        Friend ReadOnly Property UnnamedDatabase() As String
            Get
                Return ResourceManager.GetString("UnnamedDatabase", resourceCulture)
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
        '''  Looks up a localized string similar to Welcome.
        '''</summary>
        Friend ReadOnly Property Welcome() As String
            Get
                Return ResourceManager.GetString("Welcome", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
