Imports LanviRio.Common
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Common.Helpers.XmlHelper
Imports LanviRio.Common.XsdBuilder
Imports System.Xml
Imports LanviRio.Domain.My.Resources

Namespace Summary
''' <summary>
''' SummaryControl is the container for the SummaryTabs.
''' </summary>
Public Class SummaryControl
  Implements ISummaryControl

#Region "Constants"
  ''' <summary>
  ''' Upper bound on the number of tabs accepted by Validate. The same value is also formatted into
  ''' that failure message.
  ''' </summary>
  Private Const CONST_MAXIMUM_SUMMARYTABS As Integer = 10
#End Region

#Region "Members"
  Private _Id As Integer
  Private _Order As Integer
  ''' <summary>
  ''' Holds the deferred LINQ query built in the constructor, not a materialized list. Every
  ''' enumeration, including Any and Count in Validate, sorts the captured list again.
  ''' </summary>
  Private _SummaryTabList As IEnumerable(Of IBaseSummaryTab)
#End Region

#Region "Construction"
  ''' <summary>
  ''' Parses the control's attributes and then its child elements into tabs. The cats and fields
  ''' dictionaries are only passed on to the tab constructors, which resolve their references from
  ''' them.
  ''' </summary>
  Public Sub New(ByVal n As XmlNode, ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition), ByVal fields As Dictionary(Of String, IBaseFieldDefinition))
    ' CInt throws if the attribute text is not a valid integer, so a malformed Id or Order stops
    ' construction.
    _Id = CInt(GetAttributeValue(n, "Id"))
    _Order = CInt(GetAttributeValue(n, "Order"))

    Dim list As New List(Of IBaseSummaryTab)
    ' Child nodes include comments and text, whose names match none of the cases below. Those
    ' nodes and any unrecognized element names are skipped without error.
    For Each n2 As XmlNode In n.ChildNodes
      ' Both sides are lowercased, so element names match without regard to case. For example,
      ' "tagssummarytab" and "TagsSummaryTab" both create a TagsSummaryTab.
      Dim lowerCasedName As String = n2.Name.ToLower
      If lowerCasedName = "FieldCategorySummaryTab".ToLower Then
        list.Add(New FieldCategorySummaryTab(n2, cats))
      ElseIf lowerCasedName = "PictureFieldSummaryTab".ToLower Then
        list.Add(New PictureFieldSummaryTab(n2, fields))
      ElseIf lowerCasedName = "TagsSummaryTab".ToLower Then
        list.Add(New TagsSummaryTab(n2))
      ElseIf lowerCasedName = "TextFieldSummaryTab".ToLower Then
        list.Add(New TextFieldSummaryTab(n2, fields))
      End If
    Next

    ' LINQ Order By is a stable sort, so tabs with equal Order keep their document order. For
    ' example, tabs with Order 2, 1, 1 come out as the two 1s in XML order, then the 2.
    _SummaryTabList = From f In list
        Order By f.Order
  End Sub
#End Region

#Region "Properties"
  ''' <summary>
  ''' Must be set
  ''' </summary>
  <XsdRequiredAttribute("Id", GetType(Integer))> _
  Public ReadOnly Property Id() As Integer Implements ISummaryControl.Id
    Get
      Return _Id
    End Get
  End Property

  <XsdRequiredAttribute("Order", GetType(Integer))> _
  Public ReadOnly Property Order() As Integer Implements ISummaryControl.Order
    Get
      Return _Order
    End Get
  End Property

  ''' <summary>
  ''' Must be set
  ''' </summary>
  Public ReadOnly Property SummaryTabList() As IEnumerable(Of IBaseSummaryTab) Implements ISummaryControl.SummaryTabList
    Get
      Return _SummaryTabList
    End Get

  End Property
#End Region

#Region "Methods"
  ''' <summary>
  ''' Validates the system.
  ''' </summary>
  ''' <param name="validationResult">The validation result.</param>
  Public Sub Validate(ByVal validationResult As ValidationResult) Implements ISummaryControl.Validate
    Validate(Me, validationResult)
  End Sub

  ''' <summary>
  ''' Checks whether the given SummaryControl is valid (i.e. it contains a id).
  ''' </summary>
  ''' <param name="obj">The object.</param>
  ''' <param name="validationResult">The validation result.</param>
  Public Shared Sub Validate(ByVal obj As ISummaryControl, ByVal validationResult As ValidationResult)
    ' Zero is accepted; only negative ids fail.
    If obj.Id < 0 Then
      validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyIdCannotBeNegative, _
                                FormatObjectMessage(obj)))
    End If
    ' With no tabs the Else branch adds one failure. With tabs present, the count and each tab are
    ' checked.
    If obj.SummaryTabList.Any Then
      ' For example, 11 tabs gives 11 > 10 and one failure; exactly 10 passes.
      If obj.SummaryTabList.Count > CONST_MAXIMUM_SUMMARYTABS Then
        validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, _
                                  String.Format(LangResource.PropertySummaryTabListCannotContainMoreThan10Summarytabs, CONST_MAXIMUM_SUMMARYTABS), _
                                  FormatObjectMessage(obj)))
        ' Returning here means no tab of an oversized list is validated. Only the count failure is
        ' reported.
        Exit Sub
      End If

      ' Each tab appends its own failures to the same ValidationResult, so the caller gets one
      ' combined list in the sorted tab order.
      For Each item As IBaseSummaryTab In obj.SummaryTabList
        item.Validate(validationResult)
      Next

    Else
      validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertySummaryTabListMustContainAtLeast1Summarytab, _
                                FormatObjectMessage(obj)))

    End If
  End Sub

#Region "Internals"

  ''' <summary>
  ''' This method is used to consolidate the messages written by the writetolog-functions.
  ''' </summary>
  Protected Shared Function FormatObjectMessage(ByVal obj As ISummaryControl) As String
    ' Formats the localized pattern with the type name and Id and trims surrounding whitespace.
    ' Every SummaryControl failure carries the same identifying text.
    Return String.Format(LangResource.Summarytabcontrol01, "SummaryControl", obj.Id).Trim
  End Function
#End Region
#End Region
End Class
End Namespace
