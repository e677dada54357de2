'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Printing.Reporting.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Printing.Reporting.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Column {0} exceeded page bounds and was ignored. All further columns are ignored as well.
        '''</summary>
        Friend ReadOnly Property Column0ExceededPageBoundsAndWasIgnoredAllFurtherColumnsAreIgnoredAsWell() As String
            Get
                Return ResourceManager.GetString("Column0ExceededPageBoundsAndWasIgnoredAllFurtherColumnsAreIgnoredAsWell", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not find report with id {0}.
        '''</summary>
        Friend ReadOnly Property CouldNotFindReportWithId0() As String
            Get
                Return ResourceManager.GetString("CouldNotFindReportWithId0", resourceCulture)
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
        '''  Looks up a localized string similar to Finished report printing.
        '''</summary>
        Friend ReadOnly Property FinishedReportPrinting() As String
            Get
                Return ResourceManager.GetString("FinishedReportPrinting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Less pages were print than predicted.
        '''</summary>
        Friend ReadOnly Property LessPagesWerePrintThanPredicted() As String
            Get
                Return ResourceManager.GetString("LessPagesWerePrintThanPredicted", resourceCulture)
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
        '''  Looks up a localized string similar to My report.
        '''</summary>
        Friend ReadOnly Property MyReport() As String
            Get
                Return ResourceManager.GetString("MyReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No columns present.
        '''</summary>
        Friend ReadOnly Property NoColumnsPresent() As String
            Get
                Return ResourceManager.GetString("NoColumnsPresent", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No rows present.
        '''</summary>
        Friend ReadOnly Property NoRowsPresent() As String
            Get
                Return ResourceManager.GetString("NoRowsPresent", resourceCulture)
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
        '''  Looks up a localized string similar to Print multiple entities in a tabular report.
        '''</summary>
        Friend ReadOnly Property PrintMultipleEntitiesInATabularReport() As String
            Get
                Return ResourceManager.GetString("PrintMultipleEntitiesInATabularReport", resourceCulture)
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
        '''  Looks up a localized string similar to Report not found.
        '''</summary>
        Friend ReadOnly Property ReportNotFound() As String
            Get
                Return ResourceManager.GetString("ReportNotFound", resourceCulture)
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
        '''  Looks up a localized string similar to Started report printing.
        '''</summary>
        Friend ReadOnly Property StartedReportPrinting() As String
            Get
                Return ResourceManager.GetString("StartedReportPrinting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tabular report.
        '''</summary>
        Friend ReadOnly Property TabularReport() As String
            Get
                Return ResourceManager.GetString("TabularReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The report is no longer present in the database.
        '''</summary>
        Friend ReadOnly Property TheReportIsNoLongerPresentInTheDatabase() As String
            Get
                Return ResourceManager.GetString("TheReportIsNoLongerPresentInTheDatabase", resourceCulture)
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
