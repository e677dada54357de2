Imports System.Linq
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Domain.EntityAction
Imports LanviRio.Domain.Toolbar

Namespace Summary

	''' <summary>
	''' Built from one toolbar XML element. The constructor reads the toolbar's own attributes and
	''' turns each recognised child element into a typed item. Validate later checks the toolbar as
	''' a whole before handing each item its own check.
	''' </summary>
	Public Class ToolbarControlDefinition
		Implements IToolbarControlDefinition

		''' <summary>
		''' Upper bound checked in Validate: a toolbar with exactly 10 items passes and one with 11
		''' fails. The same value is inserted into the failure message.
		''' </summary>
		Private Const CONST_MAXIMUM_TOOLBARCONTROLS As Integer = 10

#Region "Properties"
		<XsdRequiredAttribute("Id", GetType(Integer))>
		Public ReadOnly Property Id As Integer Implements IToolbarControlDefinition.Id

		<XsdRequiredAttribute("Order", GetType(Integer))>
		Public ReadOnly Property Order As Integer Implements IToolbarControlDefinition.Order

		<XsdRequiredAttribute("Name", GetType(String))>
		Public ReadOnly Property Name As String Implements IToolbarControlDefinition.Name

		''' <summary>
		''' Holds the items sorted ascending by Order. It is never Nothing after construction, but
		''' it is empty when no child matched a known element name.
		''' </summary>
		Public ReadOnly Property ToolbarItemList As IEnumerable(Of IBaseToolbarItemDefinition) Implements IToolbarControlDefinition.ToolbarItemList

#End Region 'Properties

		''' <summary>
		''' The actions list goes only to ActionSelectionDirectToolbarItemDefinition, which needs it
		''' to resolve its ActionId. Every other item type is built from its XML node alone.
		''' </summary>
		Sub New(n As Xml.XmlNode, actions As List(Of IEntityActionDefinition))
			_Id = XmlHelper.GetAttributeValue(n, "Id")
			_Order = XmlHelper.GetAttributeValue(n, "Order")
			_Name = XmlHelper.GetAttributeValue(n, "Name")

			Dim newlist As New List(Of IBaseToolbarItemDefinition)

			'' cycle through the children

			For Each child As Xml.XmlNode In n.ChildNodes
				' Both sides are lowercased, so element names match regardless of case. Children
				' with any other name, including comment and text nodes, fall through because
				' there is no Case Else. A misspelt element therefore produces no item and no
				' validation error.
				Select Case child.Name.ToLowerInvariant()
					Case "ActionSelectionDirectToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New ActionSelectionDirectToolbarItemDefinition(child, actions))
					Case "ActionSelectionDropdownToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New ActionSelectionDropdownToolbarItemDefinition(child))
					Case "ClipboardFilterDropdownToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New ClipboardFilterDropdownToolbarItemDefinition(child))
					Case "ClipboardSelectionDropdownToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New ClipboardSelectionDropdownToolbarItemDefinition(child))
					Case "DeleteSelectionToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New DeleteSelectionToolbarItemDefinition(child))
					Case "ExportFilterDirectToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New ExportFilterDirectToolbarItemDefinition(child))
					Case "ExportFilterDropdownToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New ExportFilterDropdownToolbarItemDefinition(child))
					Case "ExportSelectionDirectToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New ExportSelectionDirectToolbarItemDefinition(child))
					Case "ExportSelectionDropdownToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New ExportSelectionDropdownToolbarItemDefinition(child))
					Case "ImportToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New ImportToolbarItemDefinition(child))
					Case "NewEntityToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New NewEntityToolbarItemDefinition(child))
					Case "PrintFilterDirectToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New PrintFilterDirectToolbarItemDefinition(child))
					Case "PrintFilterDropdownToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New PrintFilterDropdownToolbarItemDefinition(child))
					Case "PrintSelectionDirectToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New PrintSelectionDirectToolbarItemDefinition(child))
					Case "PrintSelectionDropdownToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New PrintSelectionDropdownToolbarItemDefinition(child))
					Case "QuickSearchToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New QuickSearchToolbarItemDefinition(child))
					Case "SearchToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New SearchToolbarItemDefinition(child))
					Case "SeperatorToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New SeperatorToolbarItemDefinition(child))
					Case "TagManagerToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New TagManagerToolbarItemDefinition(child))
					Case "RefreshFilterToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New RefreshFilterToolbarItemDefinition(child))
					Case "FilterColumnsToolbarItemDefinition".ToLowerInvariant()
						newlist.Add(New FilterColumnsToolbarItemDefinition(child))
				End Select
			Next
			' OrderBy is stable and deferred. Items with equal Order keep their XML document
			' order, and the sort over newlist runs again each time the list is enumerated, e.g.
			' by Any, Count and For Each in Validate.
			_ToolbarItemList = newlist.OrderBy(Function(x) x.Order)

		End Sub


#Region "Functions"

		''' <summary>
		''' Routes through the shared overload so the same checks apply to any
		''' IToolbarControlDefinition, not only to instances of this class.
		''' </summary>
		Public Sub Validate(validationResult As ValidationResult) Implements IToolbarControlDefinition.Validate
			Validate(Me, validationResult)
		End Sub

		Public Shared Sub Validate(obj As IToolbarControlDefinition, validationResult As ValidationResult)
			' Checked independently of the item list, so a negative Id and a list problem can both
			' be reported in one pass.
			If obj.Id < 0 Then _
				validationResult.Rules.Add(New ValidationRuleFailed(
					My.Resources.LangResource.General,
					My.Resources.LangResource.PropertyIdCannotBeNegative,
					FormatObjectMessage(obj)))

			If obj.ToolbarItemList.Any() Then
				' Exceeding the limit reports one failure and skips every item check. For 12 items
				' the result gains a single rule, and errors inside those items surface only once
				' the toolbar has 10 or fewer.
				If obj.ToolbarItemList.Count > CONST_MAXIMUM_TOOLBARCONTROLS Then
					validationResult.Rules.Add(New ValidationRuleFailed(
						My.Resources.LangResource.General,
						String.Format(My.Resources.LangResource.PropertySummaryTabListCannotContainMoreThan10Summarytabs, CONST_MAXIMUM_TOOLBARCONTROLS),
						FormatObjectMessage(obj)))
				Else
					' Each item appends its own failures to the same ValidationResult, in Order
					' sequence.
					For Each toolbarItem As IBaseToolbarItemDefinition In obj.ToolbarItemList
						toolbarItem.Validate(validationResult)
					Next
				End If
			Else
				' An empty toolbar is always a failure, including one whose children were all
				' unrecognised elements.
				validationResult.Rules.Add(New ValidationRuleFailed(
					My.Resources.LangResource.General,
					My.Resources.LangResource.PropertySummaryTabListMustContainAtLeast1Summarytab,
					FormatObjectMessage(obj)))
			End If

		End Sub

		''' <summary>
		''' Builds the location text attached to every failure from this type's name and the toolbar
		''' Id, with surrounding whitespace trimmed.
		''' </summary>
		Protected Shared Function FormatObjectMessage(obj As IToolbarControlDefinition) As String
			Return (String.Format(My.Resources.LangResource.Summarytabcontrol01,
				"ToolbarControlDefinition",
				obj.Id)).Trim
		End Function


#End Region 'Functions

	End Class
End Namespace
