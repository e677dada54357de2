'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Export.Word.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Export.Word.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Could not find Microsoft Word on this computer. Make sure Word desktop application is installed.
        '''</summary>
        Friend ReadOnly Property CouldNotFindMicrosoftWordOnThisComputerMakeSureWordDesktopApplicationIsInstalled() As String
            Get
                Return ResourceManager.GetString("CouldNotFindMicrosoftWordOnThisComputerMakeSureWordDesktopApplicationIsInstalled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not find Word field merge with id {0}.
        '''</summary>
        Friend ReadOnly Property CouldNotFindWordFieldMergeWithId0() As String
            Get
                Return ResourceManager.GetString("CouldNotFindWordFieldMergeWithId0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to [Current date].
        '''</summary>
        Friend ReadOnly Property CurrentDateBrackets() As String
            Get
                Return ResourceManager.GetString("CurrentDateBrackets", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to [Current date and time].
        '''</summary>
        Friend ReadOnly Property CurrentDateTimeBrackets() As String
            Get
                Return ResourceManager.GetString("CurrentDateTimeBrackets", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to [Current time].
        '''</summary>
        Friend ReadOnly Property CurrentTimeBrackets() As String
            Get
                Return ResourceManager.GetString("CurrentTimeBrackets", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete this Word field merge?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteThisWordFieldMerge() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisWordFieldMerge", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when launching exported file {0}.
        '''</summary>
        Friend ReadOnly Property ErrorWhenLaunchingExportedFile0() As String
            Get
                Return ResourceManager.GetString("ErrorWhenLaunchingExportedFile0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Field merge.
        '''</summary>
        Friend ReadOnly Property FieldMerge() As String
            Get
                Return ResourceManager.GetString("FieldMerge", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Fill Word template with entity data.
        '''</summary>
        Friend ReadOnly Property FillWordTemplateWithEntityData() As String
            Get
                Return ResourceManager.GetString("FillWordTemplateWithEntityData", resourceCulture)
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
        '''  Looks up a localized string similar to Path to Word template file cannot be empty.
        '''</summary>
        Friend ReadOnly Property PathToWordTemplateFileCannotBeEmpty() As String
            Get
                Return ResourceManager.GetString("PathToWordTemplateFileCannotBeEmpty", resourceCulture)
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
        '''  Looks up a localized string similar to Successfully saved the Word file(s).
        '''</summary>
        Friend ReadOnly Property SuccesfullySavedWordFileS() As String
            Get
                Return ResourceManager.GetString("SuccesfullySavedWordFileS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Text.
        '''</summary>
        Friend ReadOnly Property Text() As String
            Get
                Return ResourceManager.GetString("Text", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The Word field merge is no longer present in the database.
        '''</summary>
        Friend ReadOnly Property TheWordFieldMergeIsNoLongerPresentInTheDatabase() As String
            Get
                Return ResourceManager.GetString("TheWordFieldMergeIsNoLongerPresentInTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to copy text to clipboard.
        '''</summary>
        Friend ReadOnly Property UnableToCopyTextToClipboard() As String
            Get
                Return ResourceManager.GetString("UnableToCopyTextToClipboard", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Word field merge.
        '''</summary>
        Friend ReadOnly Property WordFieldMerge() As String
            Get
                Return ResourceManager.GetString("WordFieldMerge", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Word field merge export.
        '''</summary>
        Friend ReadOnly Property WordFieldMergeExport() As String
            Get
                Return ResourceManager.GetString("WordFieldMergeExport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Word template file does not exist.
        '''</summary>
        Friend ReadOnly Property WordTemplateFileDoesNotExist() As String
            Get
                Return ResourceManager.GetString("WordTemplateFileDoesNotExist", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Word template file does not have a valid file extension.
        '''</summary>
        Friend ReadOnly Property WordTemplateFileDoesNotHaveAValidFileExtension() As String
            Get
                Return ResourceManager.GetString("WordTemplateFileDoesNotHaveAValidFileExtension", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} {1} failure exporting entity to Word file.
        '''</summary>
        Friend ReadOnly Property _01FailureExportingEntityToWordFile() As String
            Get
                Return ResourceManager.GetString("01FailureExportingEntityToWordFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} {1} successfully exported entity to Word file.
        '''</summary>
        Friend ReadOnly Property _01SuccesfullyExportedEntityToWordFile() As String
            Get
                Return ResourceManager.GetString("01SuccesfullyExportedEntityToWordFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} {1} unable to open Word document.
        '''</summary>
        Friend ReadOnly Property _01UnableToOpenWordDocument() As String
            Get
                Return ResourceManager.GetString("01UnableToOpenWordDocument", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} {1} unable to process merge field.
        '''</summary>
        Friend ReadOnly Property _01UnableToProcessMergeField() As String
            Get
                Return ResourceManager.GetString("01UnableToProcessMergeField", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} {1} unable to save Word document.
        '''</summary>
        Friend ReadOnly Property _01UnableToSaveWordDocument() As String
            Get
                Return ResourceManager.GetString("01UnableToSaveWordDocument", resourceCulture)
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
