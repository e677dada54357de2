'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Printing.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Printing.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Browse.
        '''</summary>
        Friend ReadOnly Property Browse() As String
            Get
                Return ResourceManager.GetString("Browse", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error when retrieving list of installed printers.
        '''</summary>
        Friend ReadOnly Property ErrorWhenRetrievingListOfInstalledPrinters() As String
            Get
                Return ResourceManager.GetString("ErrorWhenRetrievingListOfInstalledPrinters", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Finished loading default printer.
        '''</summary>
        Friend ReadOnly Property FinishedLoadingDefaultPrinter() As String
            Get
                Return ResourceManager.GetString("FinishedLoadingDefaultPrinter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Finished loading selected printer.
        '''</summary>
        Friend ReadOnly Property FinishedLoadingSelectedPrinter() As String
            Get
                Return ResourceManager.GetString("FinishedLoadingSelectedPrinter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No paper sizes found for default printer.
        '''</summary>
        Friend ReadOnly Property NoPaperSizesFoundForDefaultPrinter() As String
            Get
                Return ResourceManager.GetString("NoPaperSizesFoundForDefaultPrinter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No paper sizes found for selected printer.
        '''</summary>
        Friend ReadOnly Property NoPaperSizesFoundForSelectedPrinter() As String
            Get
                Return ResourceManager.GetString("NoPaperSizesFoundForSelectedPrinter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No print options available.
        '''</summary>
        Friend ReadOnly Property NoPrintOptionsAvailable() As String
            Get
                Return ResourceManager.GetString("NoPrintOptionsAvailable", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No printers found.
        '''</summary>
        Friend ReadOnly Property NoPrintersFound() As String
            Get
                Return ResourceManager.GetString("NoPrintersFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print.
        '''</summary>
        Friend ReadOnly Property Print() As String
            Get
                Return ResourceManager.GetString("Print", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Printing.
        '''</summary>
        Friend ReadOnly Property Printing() As String
            Get
                Return ResourceManager.GetString("Printing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started loading default printer.
        '''</summary>
        Friend ReadOnly Property StartedLoadingDefaultPrinter() As String
            Get
                Return ResourceManager.GetString("StartedLoadingDefaultPrinter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started loading selected printer.
        '''</summary>
        Friend ReadOnly Property StartedLoadingSelectedPrinter() As String
            Get
                Return ResourceManager.GetString("StartedLoadingSelectedPrinter", resourceCulture)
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
    End Module
End Namespace
