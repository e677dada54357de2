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
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class LangResource
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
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
        Friend Shared ReadOnly Property Column0ExceededPageBoundsAndWasIgnoredAllFurtherColumnsAreIgnoredAsWell() As String
            Get
                Return ResourceManager.GetString("Column0ExceededPageBoundsAndWasIgnoredAllFurtherColumnsAreIgnoredAsWell", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not find report with id {0}.
        '''</summary>
        Friend Shared ReadOnly Property CouldNotFindReportWithId0() As String
            Get
                Return ResourceManager.GetString("CouldNotFindReportWithId0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do you want to delete this report?.
        '''</summary>
        Friend Shared ReadOnly Property DoYouWantToDeleteThisReport() As String
            Get
                Return ResourceManager.GetString("DoYouWantToDeleteThisReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Finished report printing.
        '''</summary>
        Friend Shared ReadOnly Property FinishedReportPrinting() As String
            Get
                Return ResourceManager.GetString("FinishedReportPrinting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Less pages were print than predicted.
        '''</summary>
        Friend Shared ReadOnly Property LessPagesWerePrintThanPredicted() As String
            Get
                Return ResourceManager.GetString("LessPagesWerePrintThanPredicted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Margins are shown blue rectangle indicates physical printable area from printer driver for this paper.
        '''</summary>
        Friend Shared ReadOnly Property MarginsAreShownBlueRectangleIndicatesPhysicalPrintableAreaFromPrinterDriverForThisPaper() As String
            Get
                Return ResourceManager.GetString("MarginsAreShownBlueRectangleIndicatesPhysicalPrintableAreaFromPrinterDriverForThisPaper", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Margins are shown red rectangle indicates area used for printing can be adjusted by custom margins.
        '''</summary>
        Friend Shared ReadOnly Property MarginsAreShownRedRectangleIndicatesAreaUsedForPrintingCanBeAdjustedByCustomMargins() As String
            Get
                Return ResourceManager.GetString("MarginsAreShownRedRectangleIndicatesAreaUsedForPrintingCanBeAdjustedByCustomMargins", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My report.
        '''</summary>
        Friend Shared ReadOnly Property MyReport() As String
            Get
                Return ResourceManager.GetString("MyReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No columns present.
        '''</summary>
        Friend Shared ReadOnly Property NoColumnsPresent() As String
            Get
                Return ResourceManager.GetString("NoColumnsPresent", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No rows present.
        '''</summary>
        Friend Shared ReadOnly Property NoRowsPresent() As String
            Get
                Return ResourceManager.GetString("NoRowsPresent", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Page {0} of {1}.
        '''</summary>
        Friend Shared ReadOnly Property Page0Of1() As String
            Get
                Return ResourceManager.GetString("Page0Of1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print multiple entities in a tabular report.
        '''</summary>
        Friend Shared ReadOnly Property PrintMultipleEntitiesInATabularReport() As String
            Get
                Return ResourceManager.GetString("PrintMultipleEntitiesInATabularReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Printing.
        '''</summary>
        Friend Shared ReadOnly Property Printing() As String
            Get
                Return ResourceManager.GetString("Printing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Question.
        '''</summary>
        Friend Shared ReadOnly Property Question() As String
            Get
                Return ResourceManager.GetString("Question", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Report not found.
        '''</summary>
        Friend Shared ReadOnly Property ReportNotFound() As String
            Get
                Return ResourceManager.GetString("ReportNotFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Reporting.
        '''</summary>
        Friend Shared ReadOnly Property Reporting() As String
            Get
                Return ResourceManager.GetString("Reporting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started report printing.
        '''</summary>
        Friend Shared ReadOnly Property StartedReportPrinting() As String
            Get
                Return ResourceManager.GetString("StartedReportPrinting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tabular report.
        '''</summary>
        Friend Shared ReadOnly Property TabularReport() As String
            Get
                Return ResourceManager.GetString("TabularReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The report is no longer present in the database.
        '''</summary>
        Friend Shared ReadOnly Property TheReportIsNoLongerPresentInTheDatabase() As String
            Get
                Return ResourceManager.GetString("TheReportIsNoLongerPresentInTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error.
        '''</summary>
        Friend Shared ReadOnly Property _Error() As String
            Get
                Return ResourceManager.GetString("Error", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
