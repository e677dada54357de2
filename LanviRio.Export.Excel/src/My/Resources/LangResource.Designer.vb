'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Export.Excel.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Export.Excel.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Could not find Microsoft Excel on this computer. Make sure Excel desktop application is installed.
        '''</summary>
        Friend ReadOnly Property CouldNotFindMicrosoftExcelOnThisComputerMakeSureExcelDesktopApplicationIsInstalled() As String
            Get
                Return ResourceManager.GetString("CouldNotFindMicrosoftExcelOnThisComputerMakeSureExcelDesktopApplicationIsInstalled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not find table with id {0}.
        '''</summary>
        Friend ReadOnly Property CouldNotFindTableWithId0() As String
            Get
                Return ResourceManager.GetString("CouldNotFindTableWithId0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete this report?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteThisReport() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete this table?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteThisTable() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisTable", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Dynamic.
        '''</summary>
        Friend ReadOnly Property Dynamic() As String
            Get
                Return ResourceManager.GetString("Dynamic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when trying to save Excel file to disk.
        '''</summary>
        Friend ReadOnly Property ErrorWhenTryingToSaveExcelFileToDisk() As String
            Get
                Return ResourceManager.GetString("ErrorWhenTryingToSaveExcelFileToDisk", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Excel.
        '''</summary>
        Friend ReadOnly Property Excel() As String
            Get
                Return ResourceManager.GetString("Excel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Excel export.
        '''</summary>
        Friend ReadOnly Property ExcelExport() As String
            Get
                Return ResourceManager.GetString("ExcelExport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Excel file.
        '''</summary>
        Friend ReadOnly Property ExcelFile() As String
            Get
                Return ResourceManager.GetString("ExcelFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export multiple entities to one Excel file.
        '''</summary>
        Friend ReadOnly Property ExportMultipleEntitiesToOneExcelFile() As String
            Get
                Return ResourceManager.GetString("ExportMultipleEntitiesToOneExcelFile", resourceCulture)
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
        '''  Looks up a localized string similar to Microsoft Excel could not be found on this computer install Microsoft Excel and try again.
        '''</summary>
        Friend ReadOnly Property MicrosoftExcelCouldNotBeFoundOnThisComputerInstallMicrosoftExcelAndTryAgain() As String
            Get
                Return ResourceManager.GetString("MicrosoftExcelCouldNotBeFoundOnThisComputerInstallMicrosoftExcelAndTryAgain", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to NA.
        '''</summary>
        Friend ReadOnly Property NA() As String
            Get
                Return ResourceManager.GetString("NA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No entities provided. Export will be aborted.
        '''</summary>
        Friend ReadOnly Property NoEntitiesProvidedExportWillBeAborted() As String
            Get
                Return ResourceManager.GetString("NoEntitiesProvidedExportWillBeAborted", resourceCulture)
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
        '''  Looks up a localized string similar to Report not found.
        '''</summary>
        Friend ReadOnly Property ReportNotFound() As String
            Get
                Return ResourceManager.GetString("ReportNotFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Spreadsheet.
        '''</summary>
        Friend ReadOnly Property Spreadsheet() As String
            Get
                Return ResourceManager.GetString("Spreadsheet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Static text.
        '''</summary>
        Friend ReadOnly Property StaticText() As String
            Get
                Return ResourceManager.GetString("StaticText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully saved Excel file.
        '''</summary>
        Friend ReadOnly Property SuccesfullySavedExcelFile() As String
            Get
                Return ResourceManager.GetString("SuccesfullySavedExcelFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Table must contain at least one column.
        '''</summary>
        Friend ReadOnly Property TableMustContainAtLeastOneColumn() As String
            Get
                Return ResourceManager.GetString("TableMustContainAtLeastOneColumn", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The table is no longer present in the database.
        '''</summary>
        Friend ReadOnly Property TheTableIsNoLongerPresentInTheDatabase() As String
            Get
                Return ResourceManager.GetString("TheTableIsNoLongerPresentInTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Auto.
        '''</summary>
        Friend ReadOnly Property _Auto() As String
            Get
                Return ResourceManager.GetString("_Auto", resourceCulture)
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
