Imports LanviRio.Common
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Common.Helpers.XmlHelper
Imports LanviRio.Common.XsdBuilder
Imports System.Xml
Imports LanviRio.Domain.My.Resources

Namespace Summary
''' <summary>
''' Base class for SummaryTab
''' </summary>
Public MustInherit Class BaseSummaryTab
  Implements IBaseSummaryTab

#Region "Members"
  ''' <summary>
  ''' Shared by every tab kind. Id is checked by Validate, and Order is the key SummaryControl sorts
  ''' tabs by.
  ''' </summary>
  Private _Id As Integer
  Private _Order As Integer
#End Region

#Region "Construction"
  ''' <summary>
  ''' Each derived tab constructor calls this first, so Id and Order are read before any
  ''' kind-specific attribute. CInt throws if either value is not a valid integer.
  ''' </summary>
  Public Sub New(ByVal n As XmlNode)
    _Id = CInt(GetAttributeValue(n, "Id"))
    _Order = CInt(GetAttributeValue(n, "Order"))
  End Sub
#End Region

#Region "Properties"
  ''' <summary>
  ''' Must be set
  ''' </summary>
  <XsdRequiredAttribute("Id", GetType(Integer))> _
  Public ReadOnly Property Id() As Integer Implements IBaseSummaryTab.Id
    Get
      Return _Id
    End Get
  End Property

  <XsdRequiredAttribute("Order", GetType(Integer))> _
  Public ReadOnly Property Order() As Integer Implements IBaseSummaryTab.Order
    Get
      Return _Order
    End Get
  End Property


#End Region

#Region "Methods"
  ''' <summary>
  ''' Validates the result.
  ''' </summary>
  ''' <param name="validationResult">The validation result.</param>
  Public Overridable Sub Validate(ByVal validationResult As ValidationResult) Implements IBaseSummaryTab.Validate
  End Sub

  ''' <summary>
  ''' Names the tab kind in lists.
  ''' </summary>
  Public Overridable Function ToDisplayString() As String Implements IBaseSummaryTab.ToDisplayString
    Return Me.GetType.Name
  End Function

  ''' <summary>
  ''' Checks whether the given SummaryTab is valid (i.e. its id is not negative).
  ''' </summary>
  Public Shared Sub Validate(ByVal obj As IBaseSummaryTab, ByVal validationResult As ValidationResult)
    ' Zero is accepted; only a negative Id fails. This is the only check TagsSummaryTab gets.
    If obj.Id < 0 Then
      validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyIdCannotBeNegative, _
                                FormatObjectMessage(obj)))
    End If
  End Sub


#Region "Internals"

  ''' <summary>
  ''' This method is used to consolidate the messages written by the writetolog-functions.
  ''' </summary>
  Protected Shared Function FormatObjectMessage(ByVal obj As IBaseSummaryTab) As String
    ' Always uses the text "BaseSummaryTab", even for derived tabs, so messages from every tab
    ' kind are told apart only by Id. The formatted result is trimmed.
    Return String.Format(LangResource.Summarytab01, "BaseSummaryTab", obj.Id).Trim
  End Function
#End Region
#End Region

End Class

''' <summary>
''' Summarytab for FieldCategory-listing
''' </summary>
<XsdElement("FieldCategorySummaryTab")> _
Public Class FieldCategorySummaryTab
  Inherits BaseSummaryTab
  Implements IFieldCategorySummaryTab

#Region "Members"
  ''' <summary>
  ''' Identifier of the category this tab refers to. The initial 0 is always overwritten by the
  ''' constructor.
  ''' </summary>
  Private _FieldCategoryId As Integer = 0
  ''' <summary>
  ''' The resolved category, or Nothing when no entry in the dictionary has a matching Id. That
  ''' Nothing is what Validate reports.
  ''' </summary>
  Private _FieldCategory As IFieldCategoryDefinition
#End Region

#Region "Construction"
  Public Sub New(ByVal n As XmlNode, ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition))
    MyBase.New(n)
    ' CInt throws if FieldCategoryId is missing or not numeric, so construction stops instead of
    ' leaving an unresolved reference.
    _FieldCategoryId = CInt(GetAttributeValue(n, "FieldCategoryId"))
    ' Matches on each value's Id, not the dictionary key, with a linear scan that stops at the
    ' first match. For example, with FieldCategoryId="3", the first category whose Id is 3 is
    ' taken, whatever key it is stored under.
    For Each kvp As KeyValuePair(Of Integer, IFieldCategoryDefinition) In cats
      If kvp.Value.Id = _FieldCategoryId Then
        _FieldCategory = kvp.Value
        Exit For
      End If
    Next kvp
  End Sub
#End Region

  <XsdRequiredAttribute("FieldCategoryId", GetType(Integer))> _
  Public ReadOnly Property FieldCategoryId() As Integer
    Get
      Return _FieldCategoryId
    End Get

  End Property

  Public ReadOnly Property FieldCategory() As IFieldCategoryDefinition Implements IFieldCategorySummaryTab.FieldCategory
    Get
      Return _FieldCategory
    End Get
  End Property

#Region "Methods"
  ''' <summary>
  ''' Validates the result.
  ''' </summary>
  ''' <param name="validationResult">The validation result.</param>
  Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
    ' Overload resolution picks the shared overload whose parameter is IFieldCategorySummaryTab,
    ' so the category check runs as well as the base Id check.
    Validate(Me, validationResult)
  End Sub

  ''' <summary>
  ''' Checks whether the given SummaryTab is valid.
  ''' </summary>
  Public Overloads Shared Sub Validate(ByVal obj As IFieldCategorySummaryTab, ByVal validationResult As ValidationResult)
    ' The Id check runs first, so its failure, if any, comes before the reference failure. Both
    ' can be reported for one tab.
    BaseSummaryTab.Validate(obj, validationResult)

    ' Nothing here means the constructor found no category with this Id. The tab still exists and
    ' only fails at validation.
    If obj.FieldCategory Is Nothing Then
      validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyFieldCategoryIdDoesReferenceAValidFieldCategoryDefinition, _
                                FormatObjectMessage(obj)))
    End If

  End Sub

#End Region

End Class

''' <summary>
''' Summarytab for PictureFields
''' </summary>
<XsdElement("PictureFieldSummaryTab")> _
Public Class PictureFieldSummaryTab
  Inherits BaseSummaryTab
  Implements IPictureFieldSummaryTab

#Region "Members"
  ''' <summary>
  ''' Identifier of the picture field. The initial 0 is always replaced by the constructor.
  ''' </summary>
  Private _PictureFieldId As Integer = 0
  ''' <summary>
  ''' The resolved field, or Nothing when no field in the dictionary has a matching Id.
  ''' </summary>
  Private _PictureField As IPictureFieldDefinition
#End Region


#Region "Construction"
  Public Sub New(ByVal n As XmlNode, ByVal fields As Dictionary(Of String, IBaseFieldDefinition))
    MyBase.New(n)
    ' CInt throws if PictureFieldId is not a valid integer.
    _PictureFieldId = CInt(GetAttributeValue(n, "PictureFieldId"))
    ' The dictionary holds fields of every kind keyed by String, so the scan compares each value's
    ' Id and stops at the first match.
    For Each kvp As KeyValuePair(Of String, IBaseFieldDefinition) In fields
      If kvp.Value.Id = _PictureFieldId Then
        ' DirectCast throws InvalidCastException when the first field with this Id does not
        ' implement IPictureFieldDefinition, so such a mismatch fails construction rather than
        ' validation.
        _PictureField = DirectCast(kvp.Value, IPictureFieldDefinition)
        Exit For
      End If
    Next kvp
  End Sub
#End Region

  <XsdRequiredAttribute("PictureFieldId", GetType(Integer))> _
  Public ReadOnly Property PictureFieldId() As Integer
    Get
      Return _PictureFieldId
    End Get

  End Property

  Public ReadOnly Property PictureField() As IPictureFieldDefinition Implements IPictureFieldSummaryTab.PictureField
    Get
      Return _PictureField
    End Get
  End Property

#Region "Methods"
  ''' <summary>
  ''' Validates the result.
  ''' </summary>
  ''' <param name="validationResult">The validation result.</param>
  Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
    ' Resolves to the shared overload taking IPictureFieldSummaryTab, which runs the base Id check
    ' and the picture-field check.
    Validate(Me, validationResult)
  End Sub

  ''' <summary>
  ''' Checks whether the given SummaryTab is valid.
  ''' </summary>
  Public Overloads Shared Sub Validate(ByVal obj As IPictureFieldSummaryTab, ByVal validationResult As ValidationResult)
    ' Base Id check first. Its failure, if any, precedes the reference failure in the result.
    BaseSummaryTab.Validate(obj, validationResult)

    ' Only a missing match reaches this check, because a match of the wrong type has already
    ' thrown in the constructor.
    If obj.PictureField Is Nothing Then
      validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyPictureFieldIdDoesReferenceAValidPictureFieldDefinition, _
                                FormatObjectMessage(obj)))
    End If

  End Sub

#End Region
End Class

''' <summary>
''' Summarytab for Tag-listing
''' </summary>
<XsdElement("TagsSummaryTab")> _
Public Class TagsSummaryTab
  Inherits BaseSummaryTab
  Implements ITagsSummaryTab

#Region "Construction"
  ''' <summary>
  ''' Reads only the common Id and Order attributes. This tab kind has no reference to resolve.
  ''' </summary>
  Public Sub New(ByVal n As XmlNode)
    MyBase.New(n)
  End Sub
#End Region

#Region "Methods"
  ''' <summary>
  ''' Validates the result.
  ''' </summary>
  ''' <param name="validationResult">The validation result.</param>
  Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
    ' Resolves to the shared overload taking ITagsSummaryTab.
    Validate(Me, validationResult)
  End Sub

  ''' <summary>
  ''' Checks whether the given SummaryTab is valid.
  ''' </summary>
  Public Overloads Shared Sub Validate(ByVal obj As ITagsSummaryTab, ByVal validationResult As ValidationResult)
    ' Only the base Id check applies, so a tags tab fails validation only when its Id is negative.
    BaseSummaryTab.Validate(obj, validationResult)

  End Sub

#End Region

End Class

''' <summary>
''' Summarytab for TextFields
''' </summary>
<XsdElement("TextFieldSummaryTab")> _
Public Class TextFieldSummaryTab
  Inherits BaseSummaryTab
  Implements ITextFieldSummaryTab

#Region "Members"
  ''' <summary>
  ''' Identifier of the text field. The initial 0 is always replaced by the constructor.
  ''' </summary>
  Private _TextFieldId As Integer = 0
  ''' <summary>
  ''' The resolved field, or Nothing when no field in the dictionary has a matching Id.
  ''' </summary>
  Private _TextField As ITextFieldDefinition

#End Region
#Region "Construction"
  Public Sub New(ByVal n As XmlNode, ByVal fields As Dictionary(Of String, IBaseFieldDefinition))
    MyBase.New(n)
    ' CInt throws if TextFieldId is not a valid integer.
    _TextFieldId = CInt(GetAttributeValue(n, "TextFieldId"))
    ' Linear scan over all fields comparing value Ids, stopping at the first match. The String
    ' keys are ignored.
    For Each kvp As KeyValuePair(Of String, IBaseFieldDefinition) In fields
      If kvp.Value.Id = _TextFieldId Then
        ' DirectCast throws InvalidCastException when the first field with this Id does not
        ' implement ITextFieldDefinition, which fails construction.
        _TextField = DirectCast(kvp.Value, ITextFieldDefinition)
        Exit For
      End If
    Next kvp
  End Sub

#End Region
  <XsdRequiredAttribute("TextFieldId", GetType(Integer))> _
  Public ReadOnly Property TextFieldId() As Integer
    Get
      Return _TextFieldId
    End Get
  End Property

  Public ReadOnly Property TextField() As ITextFieldDefinition Implements ITextFieldSummaryTab.TextField
    Get
      Return _TextField
    End Get
  End Property

#Region "Methods"
  ''' <summary>
  ''' Validates the result.
  ''' </summary>
  ''' <param name="validationResult">The validation result.</param>
  Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
    ' Resolves to the shared overload taking ITextFieldSummaryTab, so the text-field check runs
    ' after the base Id check.
    Validate(Me, validationResult)
  End Sub

  ''' <summary>
  ''' Checks whether the given SummaryTab is valid.
  ''' </summary>
  Public Overloads Shared Sub Validate(ByVal obj As ITextFieldSummaryTab, ByVal validationResult As ValidationResult)
    ' The Id failure, if any, is added before the reference failure.
    BaseSummaryTab.Validate(obj, validationResult)

    ' Nothing here means the constructor found no field with this Id. Type mismatches have already
    ' thrown, so this reports only the unmatched case.
    If obj.TextField Is Nothing Then
      validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyTextFieldIdDoesReferenceAValidTextFieldDefinition, _
                                FormatObjectMessage(obj)))
    End If
  End Sub

#End Region

End Class

End Namespace
