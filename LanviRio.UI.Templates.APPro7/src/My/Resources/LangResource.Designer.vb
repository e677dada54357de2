'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.UI.Templates.APPro7.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.UI.Templates.APPro7.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to APPro7 conversion.
        '''</summary>
        Friend ReadOnly Property APPro7Conversion() As String
            Get
                Return ResourceManager.GetString("APPro7Conversion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Adressen Programma Pro 7 database conversion.
        '''</summary>
        Friend ReadOnly Property AdressenProgrammaPro7DatabaseConversion() As String
            Get
                Return ResourceManager.GetString("AdressenProgrammaPro7DatabaseConversion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Category mapping the given key {0} was not present in the dictionary mapping category old id new id.
        '''</summary>
        Friend ReadOnly Property CategoryMappingTheGivenKey0WasNotPresentInTheDictionaryMappingCategoryOldIdNewId() As String
            Get
                Return ResourceManager.GetString("CategoryMappingTheGivenKey0WasNotPresentInTheDictionaryMappingCategoryOldIdNewId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Category mapping the given key {0} was not present in the dictionary mapping group old id new id.
        '''</summary>
        Friend ReadOnly Property CategoryMappingTheGivenKey0WasNotPresentInTheDictionaryMappingGroupOldIdNewId() As String
            Get
                Return ResourceManager.GetString("CategoryMappingTheGivenKey0WasNotPresentInTheDictionaryMappingGroupOldIdNewId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Category the given key {0} was not present in the dictionary mapping contact old id new id.
        '''</summary>
        Friend ReadOnly Property CategoryTheGivenKey0WasNotPresentInTheDictionaryMappingContactOldIdNewId() As String
            Get
                Return ResourceManager.GetString("CategoryTheGivenKey0WasNotPresentInTheDictionaryMappingContactOldIdNewId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Convert an Adressen Programma Pro 7 address book into a new database for Database Application Pro. All contacts, tags, categories and groups will be converted. From contacts all data, the default e-mail address and job data will be converted.
        '''</summary>
        Friend ReadOnly Property ConvertAnAdressenProgrammaPro7AddressbookIntoANewDatabaseForDatabaseApplicationProAllContactsTagsCategoriesAndGroupsWillBeConvertedFromContactsAllDataDefaultEmailAddressAndJobDataWillBeConverted() As String
            Get
                Return ResourceManager.GetString("ConvertAnAdressenProgrammaPro7AddressbookIntoANewDatabaseForDatabaseApplicationProAllContactsTagsCategoriesAndGroupsWillBeConvertedFromContactsAllDataDefaultEmailAddressAndJobDataWillBeConverted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enum criteria on filter {0} is not converted. This is not supported.
        '''</summary>
        Friend ReadOnly Property EnumCriteriaOnFilter0IsNotConvertedThisIsNotSupported() As String
            Get
                Return ResourceManager.GetString("EnumCriteriaOnFilter0IsNotConvertedThisIsNotSupported", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error during converting of criteria.
        '''</summary>
        Friend ReadOnly Property ErrorDuringConvertingOfCriteria() As String
            Get
                Return ResourceManager.GetString("ErrorDuringConvertingOfCriteria", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Finished with conversion procedure of Adressen Programma Pro 7 address book.
        '''</summary>
        Friend ReadOnly Property FinishedWithConversionProcedureOfAdressenProgrammaPro7Addressbook() As String
            Get
                Return ResourceManager.GetString("FinishedWithConversionProcedureOfAdressenProgrammaPro7Addressbook", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Group the given key {0} was not present in the dictionary mapping group old id new id.
        '''</summary>
        Friend ReadOnly Property GroupTheGivenKey0WasNotPresentInTheDictionaryMappingGroupOldIdNewId() As String
            Get
                Return ResourceManager.GetString("GroupTheGivenKey0WasNotPresentInTheDictionaryMappingGroupOldIdNewId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No Adressen Programma Pro 7 address book file selected.
        '''</summary>
        Friend ReadOnly Property NoAdressenProgrammaPro7AddressbookFileSelected() As String
            Get
                Return ResourceManager.GetString("NoAdressenProgrammaPro7AddressbookFileSelected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No name.
        '''</summary>
        Friend ReadOnly Property NoName() As String
            Get
                Return ResourceManager.GetString("NoName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Select an Adressen Programma Pro 7 address book.
        '''</summary>
        Friend ReadOnly Property SelectAAdressenProgrammaPro7Addressbook() As String
            Get
                Return ResourceManager.GetString("SelectAAdressenProgrammaPro7Addressbook", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started with conversion procedure of Adressen Programma Pro 7 address book.
        '''</summary>
        Friend ReadOnly Property StartedWithConversionProcedureOfAdressenProgrammaPro7Addressbook() As String
            Get
                Return ResourceManager.GetString("StartedWithConversionProcedureOfAdressenProgrammaPro7Addressbook", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tag mapping the given key {0} was not present in the dictionary mapping group old id new id.
        '''</summary>
        Friend ReadOnly Property TagMappingTheGivenKey0WasNotPresentInTheDictionaryMappingGroupOldIdNewId() As String
            Get
                Return ResourceManager.GetString("TagMappingTheGivenKey0WasNotPresentInTheDictionaryMappingGroupOldIdNewId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tag mapping the given key {0} was not present in the dictionary mapping tag old id new id.
        '''</summary>
        Friend ReadOnly Property TagMappingTheGivenKey0WasNotPresentInTheDictionaryMappingTagOldIdNewId() As String
            Get
                Return ResourceManager.GetString("TagMappingTheGivenKey0WasNotPresentInTheDictionaryMappingTagOldIdNewId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tag the given key {0} was not present in the dictionary mapping contact old id new id.
        '''</summary>
        Friend ReadOnly Property TagTheGivenKey0WasNotPresentInTheDictionaryMappingContactOldIdNewId() As String
            Get
                Return ResourceManager.GetString("TagTheGivenKey0WasNotPresentInTheDictionaryMappingContactOldIdNewId", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
