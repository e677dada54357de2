Imports System.Linq
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Common.XsdBuilder
Imports LanviRio.Domain.EntityAction

Namespace Toolbar

#Region "Classes"

	''' <summary>
	''' Toolbar button that runs one entity action directly. It resolves its ActionId against the
	''' action definitions passed in by the owning toolbar.
	''' </summary>
	<XsdElementAttribute("ActionSelectionDirectToolbarItemDefinition")>
	Public Class ActionSelectionDirectToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements IActionSelectionDirectToolbarItemDefinition

#Region "Properties"
		''' <summary>
		''' Raw id from the XML, kept even when no matching action exists; Action holds the resolved
		''' reference.
		''' </summary>
		<XsdRequiredAttribute("ActionId", GetType(Integer))>
		Public ReadOnly Property ActionId As Integer
		Public ReadOnly Property Action As IEntityActionDefinition Implements IActionSelectionDirectToolbarItemDefinition.Action

#End Region 'Properties

		''' <summary>
		''' Linear search: the first action whose Id equals ActionId wins, so duplicate action ids
		''' resolve to the earliest one in the sequence. With no match, or an empty sequence, Action
		''' stays Nothing. That is reported later by Validate, not here.
		''' </summary>
		Public Sub New(n As Xml.XmlNode, actions As IEnumerable(Of IEntityActionDefinition))
			MyBase.New(n)
			_ActionId = XmlHelper.GetAttributeValue(n, "ActionId")
			For Each action As IEntityActionDefinition In actions
				If action.Id = ActionId Then
					_Action = action
					Exit For
				End If
			Next
		End Sub

#Region "Functions"

		Public Overrides Sub Validate(validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
			Validate(Me, validationResult)
		End Sub

		''' <summary>
		''' The base checks are called with the type name qualified, so the call does not resolve
		''' back to this more specific overload. The Id check runs first and the action check
		''' second, so one broken item can add two failures.
		''' </summary>
		Public Shared Overloads Sub Validate(obj As IActionSelectionDirectToolbarItemDefinition, validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)

			' Nothing here means construction found no action with this ActionId.
			If obj.Action Is Nothing Then _
					validationResult.Rules.Add(New ValidationRuleFailed(
						My.Resources.LangResource.General,
						My.Resources.LangResource.PropertyActionIdDoesReferenceAValidEntityActionDefinition,
						FormatObjectMessage(obj)))
		End Sub

#End Region 'Functions

	End Class

	''' <summary>
	''' Carries only the common attributes, and validation adds nothing beyond the base Id check.
	''' </summary>
	<XsdElementAttribute("ActionSelectionDropdownToolbarItemDefinition")>
	Public Class ActionSelectionDropdownToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements IActionSelectionDropdownToolbarItemDefinition

#Region "Properties"


#End Region 'Properties

		Public Sub New(n As Xml.XmlNode)
			MyBase.New(n)

		End Sub

#Region "Functions"

		Public Overrides Sub Validate(validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
			Validate(Me, validationResult)
		End Sub

		Public Shared Overloads Sub Validate(obj As IActionSelectionDropdownToolbarItemDefinition,
		                                   validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)


		End Sub

#End Region 'Functions

	End Class

	''' <summary>
	''' Common part of every toolbar item. It reads Id, Order and the optional display overrides
	''' from the element. It also supplies the Id check, the failure message text and the plugin
	''' name stripping used by the subclasses.
	''' </summary>
	Public MustInherit Class BaseToolbarItemDefinition
		Implements IBaseToolbarItemDefinition

#Region "Properties"

		<XsdRequiredAttribute("Id", GetType(Integer))>
		Public ReadOnly Property Id() As Integer Implements IBaseToolbarItemDefinition.Id

		<XsdRequiredAttribute("Order", GetType(Integer))>
		Public ReadOnly Property Order As Integer Implements IBaseToolbarItemDefinition.Order


		<XsdOptionalAttribute("CustomName", GetType(String))>
		Public ReadOnly Property CustomName As String Implements IBaseToolbarItemDefinition.CustomName

		<XsdOptionalAttribute("CustomToolTip", GetType(String))>
		Public ReadOnly Property CustomToolTip As String Implements IBaseToolbarItemDefinition.CustomToolTip


#End Region 'Properties


		''' <summary>
		''' Id and Order are read unconditionally. Order is only stored here; the owning toolbar
		''' sorts by it, and no Validate checks it.
		''' </summary>
		Public Sub New(n As Xml.XmlNode)
			_Id = XmlHelper.GetAttributeValue(n, "Id")
			_Order = XmlHelper.GetAttributeValue(n, "Order")

			' Both optional attributes are read only when present, so a missing CustomName or
			' CustomToolTip remains Nothing rather than an empty string.
			If XmlHelper.ContainsAttribute(n, "CustomName") Then _
				_CustomName = XmlHelper.GetAttributeValue(n, "CustomName")
			If XmlHelper.ContainsAttribute(n, "CustomToolTip") Then _
				_CustomToolTip = XmlHelper.GetAttributeValue(n, "CustomToolTip")
		End Sub

#Region "Functions"

		''' <summary>
		''' Adds no failures. Each subclass overrides it and calls the shared overload below for the
		''' Id check.
		''' </summary>
		Public Overridable Sub Validate(validationResult As ValidationResult) _
			Implements IBaseToolbarItemDefinition.Validate

		End Sub


		''' <summary>
		''' Only rule shared by all items: Id must be zero or greater, so Id 0 passes and -1 adds
		''' one failure.
		''' </summary>
		Public Shared Sub Validate(obj As IBaseToolbarItemDefinition, validationresult As ValidationResult)
			If obj.Id < 0 Then _
				validationresult.Rules.Add(New ValidationRuleFailed(
					My.Resources.LangResource.General,
					My.Resources.LangResource.PropertyIdCannotBeNegative,
					FormatObjectMessage(obj)))


		End Sub

		''' <summary>
		''' Identifies the item in failure messages by CustomName and Id. An absent CustomName is
		''' passed as Nothing, which String.Format renders as empty text.
		''' </summary>
		Protected Shared Function FormatObjectMessage(obj As IBaseToolbarItemDefinition) As String
			Return (String.Format(My.Resources.LangResource.MainformToolbarItem01,
				obj.CustomName,
				obj.Id)).Trim
		End Function

		''' <summary>
		''' Returns the text after the last pipe, trimmed: "Friendly | Full.Name" gives "Full.Name",
		''' and "a|b|c" gives "c". Text without a pipe comes back unchanged and untrimmed.
		''' </summary>
		Public Function StripFriendlyName(str As String) As String
			If str.Contains("|") Then
				Return str.Split("|").Last.Trim
			End If
			Return str

		End Function

#End Region 'Functions

	End Class

	''' <summary>
	''' Dropdown item with no attributes of its own; only the base Id check applies.
	''' </summary>
	<XsdElementAttribute("ClipboardFilterDropdownToolbarItemDefinition")>
	Public Class ClipboardFilterDropdownToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements IClipboardFilterDropdownToolbarItemDefinition

#Region "Properties"


#End Region 'Properties

		Public Sub New(n As Xml.XmlNode)
			MyBase.New(n)
		End Sub

#Region "Functions"

		Public Overrides Sub Validate(validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
			Validate(Me, validationResult)
		End Sub

		Public Shared Overloads Sub Validate(obj As IClipboardFilterDropdownToolbarItemDefinition,
		                                   validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)


		End Sub

#End Region 'Functions

	End Class

	''' <summary>
	''' Same shape as the filter clipboard item: base attributes only, and the base Id check only.
	''' </summary>
	<XsdElementAttribute("ClipboardSelectionDropdownToolbarItemDefinition")>
	Public Class ClipboardSelectionDropdownToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements IClipboardSelectionDropdownToolbarItemDefinition

#Region "Properties"


#End Region 'Properties

		Public Sub New(n As Xml.XmlNode)
			MyBase.New(n)
		End Sub

#Region "Functions"

		Public Overrides Sub Validate(validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
			Validate(Me, validationResult)
		End Sub

		Public Shared Overloads Sub Validate(obj As IClipboardSelectionDropdownToolbarItemDefinition,
		                                   validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)


		End Sub

#End Region 'Functions

	End Class

	''' <summary>
	''' Base attributes only; Validate reaches nothing beyond the Id check.
	''' </summary>
	<XsdElementAttribute("DeleteSelectionToolbarItemDefinition")>
	Public Class DeleteSelectionToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements IDeleteSelectionToolbarItemDefinition
#Region "Properties"


#End Region 'Properties


		Public Sub New(n As Xml.XmlNode)
			MyBase.New(n)
		End Sub

#Region "Functions"

		Public Overrides Sub Validate(validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
			Validate(Me, validationResult)
		End Sub

		Public Shared Overloads Sub Validate(obj As IDeleteSelectionToolbarItemDefinition,
		                                   validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)


		End Sub

#End Region 'Functions

	End Class

	''' <summary>
	''' Direct export button bound to one plugin by PluginName, optionally with a PresetId.
	''' </summary>
	<XsdElementAttribute("ExportFilterDirectToolbarItemDefinition")>
	Public Class ExportFilterDirectToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements IExportFilterDirectToolbarItemDefinition

#Region "Properties"
		<XsdRequiredAttribute("PluginName", GetType(String))>
		Public ReadOnly Property PluginName As String Implements IExportFilterDirectToolbarItemDefinition.PluginName

		<XsdOptionalAttribute("PresetId", GetType(Integer))>
		Public ReadOnly Property PresetId As Integer Implements IExportFilterDirectToolbarItemDefinition.PresetId

#End Region 'Properties


		Public Sub New(n As Xml.XmlNode)
			MyBase.New(n)
			_PluginName = XmlHelper.GetAttributeValue(n, "PluginName")

			' Without the attribute, PresetId keeps the Integer default 0, so an explicit
			' PresetId="0" and a missing one cannot be told apart.
			If XmlHelper.ContainsAttribute(n, "PresetId") Then
				_PresetId = XmlHelper.GetAttributeValue(n, "PresetId")
			End If
		End Sub

#Region "Functions"

		Public Overrides Sub Validate(validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
			Validate(Me, validationResult)
		End Sub

		Public Shared Overloads Sub Validate(obj As IExportFilterDirectToolbarItemDefinition,
		                                   validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)
			' Whitespace-only names fail as well as empty ones. Whether the named plugin exists is
			' not checked here.
			If String.IsNullOrWhiteSpace(obj.PluginName) Then _
				validationResult.Rules.Add(New ValidationRuleFailed(
					My.Resources.LangResource.General,
					My.Resources.LangResource.PropertyPluginNameIsEmpty,
					FormatObjectMessage(obj)))

		End Sub

		''' <summary>
		''' PluginName may carry a friendly prefix before a pipe, and only the part after the last
		''' pipe is returned, e.g. "Export | Lib.Exporter" gives "Lib.Exporter".
		''' </summary>
		Public Function GetFullName() As String
			Return StripFriendlyName(_PluginName)
		End Function

#End Region 'Functions

	End Class

	''' <summary>
	''' Base attributes only; validation is the base Id check.
	''' </summary>
	<XsdElementAttribute("ExportFilterDropdownToolbarItemDefinition")>
	Public Class ExportFilterDropdownToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements IExportFilterDropdownToolbarItemDefinition
#Region "Properties"

#End Region 'Properties


		Public Sub New(n As Xml.XmlNode)
			MyBase.New(n)

		End Sub

#Region "Functions"

		Public Overrides Sub Validate(validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
			Validate(Me, validationResult)
		End Sub

		Public Shared Overloads Sub Validate(obj As IExportFilterDropdownToolbarItemDefinition,
		                                   validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)


		End Sub

#End Region 'Functions

	End Class

	''' <summary>
	''' Same attributes, defaults and rules as ExportFilterDirectToolbarItemDefinition, applied to a
	''' selection button.
	''' </summary>
	<XsdElementAttribute("ExportSelectionDirectToolbarItemDefinition")>
	Public Class ExportSelectionDirectToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements IExportSelectionDirectToolbarItemDefinition
#Region "Properties"
		<XsdRequiredAttribute("PluginName", GetType(String))>
		Public ReadOnly Property PluginName As String Implements IExportSelectionDirectToolbarItemDefinition.PluginName

		<XsdOptionalAttribute("PresetId", GetType(Integer))>
		Public ReadOnly Property PresetId As Integer Implements IExportSelectionDirectToolbarItemDefinition.PresetId

#End Region 'Properties

#Region "Functions"

		Public Sub New(n As Xml.XmlNode)
			MyBase.New(n)
			_PluginName = XmlHelper.GetAttributeValue(n, "PluginName")
			' An absent PresetId leaves 0, as in the filter variant.
			If XmlHelper.ContainsAttribute(n, "PresetId") Then
				_PresetId = XmlHelper.GetAttributeValue(n, "PresetId")
			End If
		End Sub

		Public Overrides Sub Validate(validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
			Validate(Me, validationResult)
		End Sub

		Public Shared Overloads Sub Validate(obj As IExportSelectionDirectToolbarItemDefinition,
		                                   validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)
			' An empty or whitespace PluginName adds one failure, after any Id failure.
			If String.IsNullOrWhiteSpace(obj.PluginName) Then _
				validationResult.Rules.Add(New ValidationRuleFailed(
					My.Resources.LangResource.General,
					My.Resources.LangResource.PropertyPluginNameIsEmpty,
					FormatObjectMessage(obj)))

		End Sub

		''' <summary>
		''' Strips the friendly prefix from PluginName the same way as the filter variant.
		''' </summary>
		Function GetFullName() As String
			Return StripFriendlyName(_PluginName)
		End Function

#End Region 'Functions

	End Class

	<XsdElementAttribute("ExportSelectionDropdownToolbarItemDefinition")>
	Public Class ExportSelectionDropdownToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements IExportSelectionDropdownToolbarItemDefinition
#Region "Properties"


#End Region 'Properties


		Public Sub New(n As Xml.XmlNode)
			MyBase.New(n)

		End Sub

#Region "Functions"

		''' <summary>
		''' Calls the base check directly, so validating this item through the interface runs only
		''' the Id rule.
		''' </summary>
		Public Overrides Sub Validate(validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
			BaseToolbarItemDefinition.Validate(Me, validationResult)
		End Sub

		Public Shared Overloads Sub Validate(obj As IExportFilterDropdownToolbarItemDefinition,
		                                   validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)


		End Sub

#End Region 'Functions

	End Class

	''' <summary>
	''' Base attributes only; Validate adds nothing beyond the Id rule.
	''' </summary>
	<XsdElementAttribute("FilterColumnsToolbarItemDefinition")>
	Public Class FilterColumnsToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements IFilterColumnsToolbarItemDefinition

		Public Sub New(n As Xml.XmlNode)
			MyBase.New(n)
		End Sub

#Region "Functions"

		Public Overrides Sub Validate(validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
			Validate(Me, validationResult)
		End Sub

		Public Shared Overloads Sub Validate(obj As IFilterColumnsToolbarItemDefinition, validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)
		End Sub

#End Region 'Functions

	End Class

	''' <summary>
	''' Base attributes only.
	''' </summary>
	<XsdElementAttribute("ImportToolbarItemDefinition")>
	Public Class ImportToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements IImportToolbarItemDefinition

		Public Sub New(n As Xml.XmlNode)
			MyBase.New(n)

		End Sub

		''' <summary>
		''' Calls the base shared check directly, which gives the Id rule and nothing else.
		''' </summary>
		Public Overrides Sub Validate(validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(Me, validationResult)
		End Sub

		Public Shared Overloads Sub Validate(obj As IExportFilterDropdownToolbarItemDefinition,
		                                   validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)


		End Sub

	End Class

	''' <summary>
	''' Base attributes only; checked solely for a non-negative Id.
	''' </summary>
	<XsdElementAttribute("NewEntityToolbarItemDefinition")>
	Public Class NewEntityToolbarItemDefinition
		Inherits BaseToolbarItemDefinition
		Implements INewEntityToolbarItemDefinition
#Region "Properties"


#End Region 'Properties


		Public Sub New(n As Xml.XmlNode)
			MyBase.New(n)
		End Sub

#Region "Functions"

		Public Overrides Sub Validate(validationResult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
			Validate(Me, validationResult)
		End Sub

		Public Shared Overloads Sub Validate(obj As INewEntityToolbarItemDefinition, validationResult As ValidationResult)
			BaseToolbarItemDefinition.Validate(obj, validationResult)


		End Sub

#End Region 'Functions

	End Class

#End Region 'Classes

End Namespace
