'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.UI.Templates.Simple.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.UI.Templates.Simple.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Addressbook.
        '''</summary>
        Friend ReadOnly Property Addressbook() As String
            Get
                Return ResourceManager.GetString("Addressbook", resourceCulture)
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
        '''  Looks up a localized string similar to All fields.
        '''</summary>
        Friend ReadOnly Property AllFields() As String
            Get
                Return ResourceManager.GetString("AllFields", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Basic.
        '''</summary>
        Friend ReadOnly Property Basic() As String
            Get
                Return ResourceManager.GetString("Basic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Basic report.
        '''</summary>
        Friend ReadOnly Property BasicReport() As String
            Get
                Return ResourceManager.GetString("BasicReport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Basic report landscape.
        '''</summary>
        Friend ReadOnly Property BasicReportLandscape() As String
            Get
                Return ResourceManager.GetString("BasicReportLandscape", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Basic report portrait.
        '''</summary>
        Friend ReadOnly Property BasicReportPortrait() As String
            Get
                Return ResourceManager.GetString("BasicReportPortrait", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Blank.
        '''</summary>
        Friend ReadOnly Property Blank() As String
            Get
                Return ResourceManager.GetString("Blank", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Blank database that can be completely arranged according to your wishes.
        '''</summary>
        Friend ReadOnly Property BlankDatabaseThatCanBeCompletelyArrangedAccordingToYourWishes() As String
            Get
                Return ResourceManager.GetString("BlankDatabaseThatCanBeCompletelyArrangedAccordingToYourWishes", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Coin collection.
        '''</summary>
        Friend ReadOnly Property CoinCollection() As String
            Get
                Return ResourceManager.GetString("CoinCollection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Database Application Pro.
        '''</summary>
        Friend ReadOnly Property DummyDataDatabaseApplicationPro() As String
            Get
                Return ResourceManager.GetString("DummyDataDatabaseApplicationPro", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to https://databaseapplicationpro.net.
        '''</summary>
        Friend ReadOnly Property DummyDataHttpsDatabaseapplicationproNet() As String
            Get
                Return ResourceManager.GetString("DummyDataHttpsDatabaseapplicationproNet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to info@databaseapplicationpro.net.
        '''</summary>
        Friend ReadOnly Property DummyDataInfoDatabaseapplicationproNet() As String
            Get
                Return ResourceManager.GetString("DummyDataInfoDatabaseapplicationproNet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to to.
        '''</summary>
        Friend ReadOnly Property DummyDataTo() As String
            Get
                Return ResourceManager.GetString("DummyDataTo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Welcome.
        '''</summary>
        Friend ReadOnly Property DummyDataWelcome() As String
            Get
                Return ResourceManager.GetString("DummyDataWelcome", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export current fields in the view.
        '''</summary>
        Friend ReadOnly Property ExportCurrentFieldsInTheView() As String
            Get
                Return ResourceManager.GetString("ExportCurrentFieldsInTheView", resourceCulture)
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
        '''  Looks up a localized string similar to Keep track of your phone numbers with this simple phone book.
        '''</summary>
        Friend ReadOnly Property KeepTrackOfYourPhoneNumbersWithThisSimplePhoneBook() As String
            Get
                Return ResourceManager.GetString("KeepTrackOfYourPhoneNumbersWithThisSimplePhoneBook", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage your coin collection easily with this database template.
        '''</summary>
        Friend ReadOnly Property ManageYourCoinCollectionEasilyWithThisDatabaseTemplate() As String
            Get
                Return ResourceManager.GetString("ManageYourCoinCollectionEasilyWithThisDatabaseTemplate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Manage your contacts easily and quickly in this address book.
        '''</summary>
        Friend ReadOnly Property ManageYourContactsEasilyAndQuicklyInThisAddressBook() As String
            Get
                Return ResourceManager.GetString("ManageYourContactsEasilyAndQuicklyInThisAddressBook", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print the provided columns to a report in landscape orientation.
        '''</summary>
        Friend ReadOnly Property PrintTheProvidedColumnsToAReportInLandscapeOrientation() As String
            Get
                Return ResourceManager.GetString("PrintTheProvidedColumnsToAReportInLandscapeOrientation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print the provided columns to a report in portrait orientation.
        '''</summary>
        Friend ReadOnly Property PrintTheProvidedColumnsToAReportInPortraitOrientation() As String
            Get
                Return ResourceManager.GetString("PrintTheProvidedColumnsToAReportInPortraitOrientation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Prints all fields of the entity.
        '''</summary>
        Friend ReadOnly Property PrintsAllFieldsOfTheEntity() As String
            Get
                Return ResourceManager.GetString("PrintsAllFieldsOfTheEntity", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully added default CSV export to the database.
        '''</summary>
        Friend ReadOnly Property SuccesfullyAddedDefaultCSVExportToTheDatabase() As String
            Get
                Return ResourceManager.GetString("SuccesfullyAddedDefaultCSVExportToTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully added default e-mail application export to the database.
        '''</summary>
        Friend ReadOnly Property SuccesfullyAddedDefaultEmailApplicationExportToTheDatabase() As String
            Get
                Return ResourceManager.GetString("SuccesfullyAddedDefaultEmailApplicationExportToTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully added default Excel export to the database.
        '''</summary>
        Friend ReadOnly Property SuccesfullyAddedDefaultExcelExportToTheDatabase() As String
            Get
                Return ResourceManager.GetString("SuccesfullyAddedDefaultExcelExportToTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully added default print entity reports to the database.
        '''</summary>
        Friend ReadOnly Property SuccesfullyAddedDefaultPrintEntityReportsToTheDatabase() As String
            Get
                Return ResourceManager.GetString("SuccesfullyAddedDefaultPrintEntityReportsToTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully added default print entity summary to the database.
        '''</summary>
        Friend ReadOnly Property SuccesfullyAddedDefaultPrintEntitySummaryToTheDatabase() As String
            Get
                Return ResourceManager.GetString("SuccesfullyAddedDefaultPrintEntitySummaryToTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully added dummy data.
        '''</summary>
        Friend ReadOnly Property SuccesfullyAddedDummyData() As String
            Get
                Return ResourceManager.GetString("SuccesfullyAddedDummyData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully set filter as startup filter.
        '''</summary>
        Friend ReadOnly Property SuccesfullySetFilterAsStartupFilter() As String
            Get
                Return ResourceManager.GetString("SuccesfullySetFilterAsStartupFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Successfully added empty filter to database.
        '''</summary>
        Friend ReadOnly Property SuccessfullyAddedEmptyFilterToDatabase() As String
            Get
                Return ResourceManager.GetString("SuccessfullyAddedEmptyFilterToDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Telephonelist.
        '''</summary>
        Friend ReadOnly Property Telephonelist() As String
            Get
                Return ResourceManager.GetString("Telephonelist", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to add default CSV export to the database.
        '''</summary>
        Friend ReadOnly Property UnableToAddDefaultCSVExportToTheDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToAddDefaultCSVExportToTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to add default e-mail application export to the database.
        '''</summary>
        Friend ReadOnly Property UnableToAddDefaultEmailApplicationExportToTheDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToAddDefaultEmailApplicationExportToTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to add default Excel export to the database.
        '''</summary>
        Friend ReadOnly Property UnableToAddDefaultExcelExportToTheDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToAddDefaultExcelExportToTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to add default print entity reports to database.
        '''</summary>
        Friend ReadOnly Property UnableToAddDefaultPrintEntityReportsToDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToAddDefaultPrintEntityReportsToDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to add default print entity summary to the database.
        '''</summary>
        Friend ReadOnly Property UnableToAddDefaultPrintEntitySummaryToTheDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToAddDefaultPrintEntitySummaryToTheDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to add dummy data.
        '''</summary>
        Friend ReadOnly Property UnableToAddDummyData() As String
            Get
                Return ResourceManager.GetString("UnableToAddDummyData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to add empty filter to database.
        '''</summary>
        Friend ReadOnly Property UnableToAddEmptyFilterToDatabase() As String
            Get
                Return ResourceManager.GetString("UnableToAddEmptyFilterToDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to set filter as startup filter.
        '''</summary>
        Friend ReadOnly Property UnableToSetFilterAsStartupFilter() As String
            Get
                Return ResourceManager.GetString("UnableToSetFilterAsStartupFilter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Use the default e-mail program as defined in Windows.
        '''</summary>
        Friend ReadOnly Property UseTheDefaultEmailProgramAsDefinedInWindows() As String
            Get
                Return ResourceManager.GetString("UseTheDefaultEmailProgramAsDefinedInWindows", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
