'------------------------------------------------------------------------------
' Strongly typed resource class for LanviRio.Domain.LangResource.resources (LangResource.resx beside this file).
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanviRio.Domain.LangResource", GetType(LangResource).Assembly)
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
        '''  Looks up a localized string similar to Concat string cannot contain another concat field.
        '''</summary>
        Friend ReadOnly Property ConcatStringCannotContainAnotherConcatField() As String
            Get
                Return ResourceManager.GetString("ConcatStringCannotContainAnotherConcatField", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Concat string cannot contain itself as a field.
        '''</summary>
        Friend ReadOnly Property ConcatStringCannotContainItselfAsAField() As String
            Get
                Return ResourceManager.GetString("ConcatStringCannotContainItselfAsAField", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Concat string cannot contain picture fields.
        '''</summary>
        Friend ReadOnly Property ConcatStringCannotContainPictureFields() As String
            Get
                Return ResourceManager.GetString("ConcatStringCannotContainPictureFields", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Concat string does not point to an entity field.
        '''</summary>
        Friend ReadOnly Property ConcatStringDoesNotPointToAnEntityField() As String
            Get
                Return ResourceManager.GetString("ConcatStringDoesNotPointToAnEntityField", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Current date.
        '''</summary>
        Friend ReadOnly Property CurrentDate() As String
            Get
                Return ResourceManager.GetString("CurrentDate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Current date {0} / {1}.
        '''</summary>
        Friend ReadOnly Property CurrentDate01() As String
            Get
                Return ResourceManager.GetString("CurrentDate01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Current date {0} days.
        '''</summary>
        Friend ReadOnly Property CurrentDateMinus0Days() As String
            Get
                Return ResourceManager.GetString("CurrentDateMinus0Days", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Current date +{0} days.
        '''</summary>
        Friend ReadOnly Property CurrentDatePlus0Days() As String
            Get
                Return ResourceManager.GetString("CurrentDatePlus0Days", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Action &apos;{0}&apos; (Id {1}).
        '''</summary>
        Friend ReadOnly Property EntityAction01() As String
            Get
                Return ResourceManager.GetString("EntityAction01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Category &apos;{0}&apos; (Id {1}).
        '''</summary>
        Friend ReadOnly Property EntityCategory01() As String
            Get
                Return ResourceManager.GetString("EntityCategory01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Entity definition format object message.
        '''</summary>
        Friend ReadOnly Property EntityDefinitionFormatObjectMessage() As String
            Get
                Return ResourceManager.GetString("EntityDefinitionFormatObjectMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Field &apos;{0}&apos; (Id {1}).
        '''</summary>
        Friend ReadOnly Property EntityField01() As String
            Get
                Return ResourceManager.GetString("EntityField01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enum list contains item with key {0} that exceeds the maximum character limit of {1}.
        '''</summary>
        Friend ReadOnly Property EnumListContainsItemWithKey0ThatExceedMaximumCharachterLimitOf0() As String
            Get
                Return ResourceManager.GetString("EnumListContainsItemWithKey0ThatExceedMaximumCharachterLimitOf0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enum list contains items with duplicate key {0}.
        '''</summary>
        Friend ReadOnly Property EnumListContainsItemsWithDuplicateKey0() As String
            Get
                Return ResourceManager.GetString("EnumListContainsItemsWithDuplicateKey0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enum list must contain at least one item.
        '''</summary>
        Friend ReadOnly Property EnumListMustContainAtLeastOneItem() As String
            Get
                Return ResourceManager.GetString("EnumListMustContainAtLeastOneItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enumeration &apos;{0}&apos; (Id {1}).
        '''</summary>
        Friend ReadOnly Property Enumeration01() As String
            Get
                Return ResourceManager.GetString("Enumeration01", resourceCulture)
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
        '''  Looks up a localized string similar to Toolbar item &apos;{0}&apos; (Id {1}).
        '''</summary>
        Friend ReadOnly Property MainformToolbarItem01() As String
            Get
                Return ResourceManager.GetString("MainformToolbarItem01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} days.
        '''</summary>
        Friend ReadOnly Property Minus0Days() As String
            Get
                Return ResourceManager.GetString("Minus0Days", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My category.
        '''</summary>
        Friend ReadOnly Property MyCategory() As String
            Get
                Return ResourceManager.GetString("MyCategory", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My CSV export.
        '''</summary>
        Friend ReadOnly Property MyCsvExport() As String
            Get
                Return ResourceManager.GetString("MyCsvExport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My e-mail app.
        '''</summary>
        Friend ReadOnly Property MyEmailApp() As String
            Get
                Return ResourceManager.GetString("MyEmailApp", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My entity label sheet.
        '''</summary>
        Friend ReadOnly Property MyEntityLabelSheet() As String
            Get
                Return ResourceManager.GetString("MyEntityLabelSheet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My Excel export.
        '''</summary>
        Friend ReadOnly Property MyExcelExport() As String
            Get
                Return ResourceManager.GetString("MyExcelExport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My field merge export.
        '''</summary>
        Friend ReadOnly Property MyFieldMergeExport() As String
            Get
                Return ResourceManager.GetString("MyFieldMergeExport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My label sheet.
        '''</summary>
        Friend ReadOnly Property MyLabelSheet() As String
            Get
                Return ResourceManager.GetString("MyLabelSheet", resourceCulture)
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
        '''  Looks up a localized string similar to My SMTP e-mail.
        '''</summary>
        Friend ReadOnly Property MySMTPEmail() As String
            Get
                Return ResourceManager.GetString("MySMTPEmail", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My summary.
        '''</summary>
        Friend ReadOnly Property MySummary() As String
            Get
                Return ResourceManager.GetString("MySummary", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Place your text and placeholders here.
        '''</summary>
        Friend ReadOnly Property PlaceYourTextAndPlaceholdersHere() As String
            Get
                Return ResourceManager.GetString("PlaceYourTextAndPlaceholdersHere", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to +{0} days.
        '''</summary>
        Friend ReadOnly Property Plus0Days() As String
            Get
                Return ResourceManager.GetString("Plus0Days", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Properties filename and arguments are empty the action is doing nothing.
        '''</summary>
        Friend ReadOnly Property PropertiesFilenameAndArgumentsAreEmptyTheActionIsDoingNothing() As String
            Get
                Return ResourceManager.GetString("PropertiesFilenameAndArgumentsAreEmptyTheActionIsDoingNothing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property action id does not reference a valid entity action definition.
        '''</summary>
        Friend ReadOnly Property PropertyActionIdDoesReferenceAValidEntityActionDefinition() As String
            Get
                Return ResourceManager.GetString("PropertyActionIdDoesReferenceAValidEntityActionDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property age end field definition cannot reference the same field as property age source field definition.
        '''</summary>
        Friend ReadOnly Property PropertyAgeEndFieldDefinitionCannotReferenceTheSameFieldAsPropertyAgeSourceFieldDefinition() As String
            Get
                Return ResourceManager.GetString("PropertyAgeEndFieldDefinitionCannotReferenceTheSameFieldAsPropertyAgeSourceFieldDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property age end field definition must be of the same fieldtype as property age source field definition.
        '''</summary>
        Friend ReadOnly Property PropertyAgeEndFieldDefinitionMustBeOfTheSameFieldtypeAsPropertyAgeSourceFieldDefinition() As String
            Get
                Return ResourceManager.GetString("PropertyAgeEndFieldDefinitionMustBeOfTheSameFieldtypeAsPropertyAgeSourceFieldDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property anniversary source field id does not reference a valid date field definition.
        '''</summary>
        Friend ReadOnly Property PropertyAnniversarySourceFieldIdDoesReferenceAValidDateFieldDefinition() As String
            Get
                Return ResourceManager.GetString("PropertyAnniversarySourceFieldIdDoesReferenceAValidDateFieldDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property Categories must contain at least 1 category.
        '''</summary>
        Friend ReadOnly Property PropertyCategoriesMustContainAtLeast1Category() As String
            Get
                Return ResourceManager.GetString("PropertyCategoriesMustContainAtLeast1Category", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property concat string id does not reference a valid concat field string.
        '''</summary>
        Friend ReadOnly Property PropertyConcatStringIdDoesReferenceAValidConcatFieldString() As String
            Get
                Return ResourceManager.GetString("PropertyConcatStringIdDoesReferenceAValidConcatFieldString", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property concat string id points to an empty concat field string.
        '''</summary>
        Friend ReadOnly Property PropertyConcatStringIdPointsToAnEmptyConcatFieldString() As String
            Get
                Return ResourceManager.GetString("PropertyConcatStringIdPointsToAnEmptyConcatFieldString", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property database column contains invalid character(s).
        '''</summary>
        Friend ReadOnly Property PropertyDatabaseColumnContainsInvalidCharacterS() As String
            Get
                Return ResourceManager.GetString("PropertyDatabaseColumnContainsInvalidCharacterS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property database column is empty.
        '''</summary>
        Friend ReadOnly Property PropertyDatabaseColumnIsEmpty() As String
            Get
                Return ResourceManager.GetString("PropertyDatabaseColumnIsEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property database table contains invalid character(s).
        '''</summary>
        Friend ReadOnly Property PropertyDatabaseTableContainsInvalidCharacterS() As String
            Get
                Return ResourceManager.GetString("PropertyDatabaseTableContainsInvalidCharacterS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property database table is empty.
        '''</summary>
        Friend ReadOnly Property PropertyDatabaseTableIsEmpty() As String
            Get
                Return ResourceManager.GetString("PropertyDatabaseTableIsEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property date time field id does not reference a valid date field definition.
        '''</summary>
        Friend ReadOnly Property PropertyDateTimeFieldIdDoesReferenceAValidDateFieldDefinition() As String
            Get
                Return ResourceManager.GetString("PropertyDateTimeFieldIdDoesReferenceAValidDateFieldDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property default text length cannot be larger than max lenght.
        '''</summary>
        Friend ReadOnly Property PropertyDefaultTextLengthCannotBeLargerThanMaxLenght() As String
            Get
                Return ResourceManager.GetString("PropertyDefaultTextLengthCannotBeLargerThanMaxLenght", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property default value is nothing.
        '''</summary>
        Friend ReadOnly Property PropertyDefaultValueIsNothing() As String
            Get
                Return ResourceManager.GetString("PropertyDefaultValueIsNothing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property default value key with key {0} is not present in enum list.
        '''</summary>
        Friend ReadOnly Property PropertyDefaultValueKeyWithKey0IsNotPresentInEnumList() As String
            Get
                Return ResourceManager.GetString("PropertyDefaultValueKeyWithKey0IsNotPresentInEnumList", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property default value must be larger than min.
        '''</summary>
        Friend ReadOnly Property PropertyDefaultValueMustBeLargerThanMin() As String
            Get
                Return ResourceManager.GetString("PropertyDefaultValueMustBeLargerThanMin", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property default value must be smaller than max.
        '''</summary>
        Friend ReadOnly Property PropertyDefaultValueMustBeSmallerThanMax() As String
            Get
                Return ResourceManager.GetString("PropertyDefaultValueMustBeSmallerThanMax", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property default value with key {0} is not present in enum list.
        '''</summary>
        Friend ReadOnly Property PropertyDefaultValueWithKey0IsNotPresentInEnumList() As String
            Get
                Return ResourceManager.GetString("PropertyDefaultValueWithKey0IsNotPresentInEnumList", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property display name field is not set.
        '''</summary>
        Friend ReadOnly Property PropertyDisplayNameFieldIsNotSet() As String
            Get
                Return ResourceManager.GetString("PropertyDisplayNameFieldIsNotSet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property enum definition is nothing.
        '''</summary>
        Friend ReadOnly Property PropertyEnumDefinitionIsNothing() As String
            Get
                Return ResourceManager.GetString("PropertyEnumDefinitionIsNothing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property field category id does not reference a valid field category definition.
        '''</summary>
        Friend ReadOnly Property PropertyFieldCategoryIdDoesReferenceAValidFieldCategoryDefinition() As String
            Get
                Return ResourceManager.GetString("PropertyFieldCategoryIdDoesReferenceAValidFieldCategoryDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property Fields must contain 1 field of type IdFieldDefinition.
        '''</summary>
        Friend ReadOnly Property PropertyFieldsMustContain1FieldOfTypeIdFieldDefinition() As String
            Get
                Return ResourceManager.GetString("PropertyFieldsMustContain1FieldOfTypeIdFieldDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property Fields must contain 1 field of type ModifiedFieldDefinition.
        '''</summary>
        Friend ReadOnly Property PropertyFieldsMustContain1FieldOfTypeModifiedFieldDefinition() As String
            Get
                Return ResourceManager.GetString("PropertyFieldsMustContain1FieldOfTypeModifiedFieldDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property Fields must contain at least 1 field.
        '''</summary>
        Friend ReadOnly Property PropertyFieldsMustContainAtLeast1Field() As String
            Get
                Return ResourceManager.GetString("PropertyFieldsMustContainAtLeast1Field", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property id cannot be negative.
        '''</summary>
        Friend ReadOnly Property PropertyIdCannotBeNegative() As String
            Get
                Return ResourceManager.GetString("PropertyIdCannotBeNegative", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property MaximumHeight must be larger than or equal to 1.
        '''</summary>
        Friend ReadOnly Property PropertyMaximumHeightMustBeLargerOrEqualThan1() As String
            Get
                Return ResourceManager.GetString("PropertyMaximumHeightMustBeLargerOrEqualThan1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property MaximumWidth must be larger than or equal to 1.
        '''</summary>
        Friend ReadOnly Property PropertyMaximumWidthMustBeLargerOrEqualThan1() As String
            Get
                Return ResourceManager.GetString("PropertyMaximumWidthMustBeLargerOrEqualThan1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property min must be smaller or equal than max.
        '''</summary>
        Friend ReadOnly Property PropertyMinMustBeSmallerOrEqualThanMax() As String
            Get
                Return ResourceManager.GetString("PropertyMinMustBeSmallerOrEqualThanMax", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property name contains invalid character(s).
        '''</summary>
        Friend ReadOnly Property PropertyNameContainsInvalidCharacterS() As String
            Get
                Return ResourceManager.GetString("PropertyNameContainsInvalidCharacterS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property name is empty.
        '''</summary>
        Friend ReadOnly Property PropertyNameIsEmpty() As String
            Get
                Return ResourceManager.GetString("PropertyNameIsEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property name plural is empty.
        '''</summary>
        Friend ReadOnly Property PropertyNamePluralIsEmpty() As String
            Get
                Return ResourceManager.GetString("PropertyNamePluralIsEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property picture field id does not reference a valid picture field definition.
        '''</summary>
        Friend ReadOnly Property PropertyPictureFieldIdDoesReferenceAValidPictureFieldDefinition() As String
            Get
                Return ResourceManager.GetString("PropertyPictureFieldIdDoesReferenceAValidPictureFieldDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property plugin name is empty.
        '''</summary>
        Friend ReadOnly Property PropertyPluginNameIsEmpty() As String
            Get
                Return ResourceManager.GetString("PropertyPluginNameIsEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property SummaryTabList cannot contain more than {0} summary tabs.
        '''</summary>
        Friend ReadOnly Property PropertySummaryTabListCannotContainMoreThan10Summarytabs() As String
            Get
                Return ResourceManager.GetString("PropertySummaryTabListCannotContainMoreThan10Summarytabs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property SummaryTabList must contain at least 1 summary tab.
        '''</summary>
        Friend ReadOnly Property PropertySummaryTabListMustContainAtLeast1Summarytab() As String
            Get
                Return ResourceManager.GetString("PropertySummaryTabListMustContainAtLeast1Summarytab", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Property text field id does not reference a valid text field definition.
        '''</summary>
        Friend ReadOnly Property PropertyTextFieldIdDoesReferenceAValidTextFieldDefinition() As String
            Get
                Return ResourceManager.GetString("PropertyTextFieldIdDoesReferenceAValidTextFieldDefinition", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Summary tab &apos;{0}&apos; (Id {1}).
        '''</summary>
        Friend ReadOnly Property Summarytab01() As String
            Get
                Return ResourceManager.GetString("Summarytab01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Summary tab control &apos;{0}&apos; (Id {1}).
        '''</summary>
        Friend ReadOnly Property Summarytabcontrol01() As String
            Get
                Return ResourceManager.GetString("Summarytabcontrol01", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unknown key.
        '''</summary>
        Friend ReadOnly Property UnknownKey() As String
            Get
                Return ResourceManager.GetString("UnknownKey", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
