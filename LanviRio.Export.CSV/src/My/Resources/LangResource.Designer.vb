'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Export.CSV.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Export.CSV.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to CSV.
        '''</summary>
        Friend ReadOnly Property CSV() As String
            Get
                Return ResourceManager.GetString("CSV", resourceCulture)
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
        '''  Looks up a localized string similar to CSV file.
        '''</summary>
        Friend ReadOnly Property CsvFile() As String
            Get
                Return ResourceManager.GetString("CsvFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when trying to delete existing CSV file.
        '''</summary>
        Friend ReadOnly Property ErrorWhenTryingToDeleteExistingCSVFile() As String
            Get
                Return ResourceManager.GetString("ErrorWhenTryingToDeleteExistingCSVFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when trying to save CSV file to disk.
        '''</summary>
        Friend ReadOnly Property ErrorWhenTryingToSaveCSVFileToDisk() As String
            Get
                Return ResourceManager.GetString("ErrorWhenTryingToSaveCSVFileToDisk", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export multiple entities to one CSV file.
        '''</summary>
        Friend ReadOnly Property ExportMultipleEntitiesToOneCsvFile() As String
            Get
                Return ResourceManager.GetString("ExportMultipleEntitiesToOneCsvFile", resourceCulture)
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
        '''  Looks up a localized string similar to Successfully deleted existing CSV file.
        '''</summary>
        Friend ReadOnly Property SuccesfullyDeletedExistingCSVFile() As String
            Get
                Return ResourceManager.GetString("SuccesfullyDeletedExistingCSVFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully saved CSV file.
        '''</summary>
        Friend ReadOnly Property SuccesfullySavedCSVFile() As String
            Get
                Return ResourceManager.GetString("SuccesfullySavedCSVFile", resourceCulture)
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
    End Module
End Namespace
