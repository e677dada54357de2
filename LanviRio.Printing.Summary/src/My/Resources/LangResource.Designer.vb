'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Printing.Summary.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Printing.Summary.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Could not find summary with id {0}.
        '''</summary>
        Friend ReadOnly Property CouldNotFindSummaryWithId0() As String
            Get
                Return ResourceManager.GetString("CouldNotFindSummaryWithId0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete this summary?.
        '''</summary>
        Friend ReadOnly Property DoYouWantToDeleteThisSummary() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisSummary", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Finished summary printing.
        '''</summary>
        Friend ReadOnly Property FinishedSummaryPrinting() As String
            Get
                Return ResourceManager.GetString("FinishedSummaryPrinting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Margins are shown: the blue rectangle is the area the printer driver can print on this paper.
        '''</summary>
        Friend ReadOnly Property MarginsAreShownBlueRectangleIndicatesPhysicalPrintableAreaFromPrinterDriverForThisPaper() As String
            Get
                Return ResourceManager.GetString("MarginsAreShownBlueRectangleIndicatesPhysicalPrintableAreaFromPrinterDriverForThisPaper", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Margins are shown: the red rectangle is the area used for printing; custom margins adjust it.
        '''</summary>
        Friend ReadOnly Property MarginsAreShownRedRectangleIndicatesAreaUsedForPrintingCanBeAdjustedByCustomMargins() As String
            Get
                Return ResourceManager.GetString("MarginsAreShownRedRectangleIndicatesAreaUsedForPrintingCanBeAdjustedByCustomMargins", resourceCulture)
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
        '''  Looks up a localized string similar to No entities provided printing will be aborted.
        '''</summary>
        Friend ReadOnly Property NoEntitiesProvidedPrintingWillBeAborted() As String
            Get
                Return ResourceManager.GetString("NoEntitiesProvidedPrintingWillBeAborted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Page {0} of {1}.
        '''</summary>
        Friend ReadOnly Property Page0Of1() As String
            Get
                Return ResourceManager.GetString("Page0Of1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print an individual summary of each entity.
        '''</summary>
        Friend ReadOnly Property PrintInduvidualSummaryOfEachEntity() As String
            Get
                Return ResourceManager.GetString("PrintInduvidualSummaryOfEachEntity", resourceCulture)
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
        '''  Looks up a localized string similar to Question.
        '''</summary>
        Friend ReadOnly Property Question() As String
            Get
                Return ResourceManager.GetString("Question", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Reporting.
        '''</summary>
        Friend ReadOnly Property Reporting() As String
            Get
                Return ResourceManager.GetString("Reporting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started summary printing.
        '''</summary>
        Friend ReadOnly Property StartedSummaryPrinting() As String
            Get
                Return ResourceManager.GetString("StartedSummaryPrinting", resourceCulture)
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
        '''  Looks up a localized string similar to Summary not found.
        '''</summary>
        Friend ReadOnly Property SummaryNotFound() As String
            Get
                Return ResourceManager.GetString("SummaryNotFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The summary is no longer present in the database.
        '''</summary>
        Friend ReadOnly Property TheSummaryIsNoLongerPresentInTheDatabase() As String
            Get
                Return ResourceManager.GetString("TheSummaryIsNoLongerPresentInTheDatabase", resourceCulture)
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
