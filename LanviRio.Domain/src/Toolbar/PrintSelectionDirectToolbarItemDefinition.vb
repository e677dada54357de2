Imports System.Xml
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.XsdBuilder

Namespace Toolbar

''' <summary>
''' Represents a toolbaritem for the rendering of all selected objects using
''' a direct printing filterplugin.
''' </summary>
<XsdElement("PrintSelectionDirectToolbarItemDefinition")>
Public Class PrintSelectionDirectToolbarItemDefinition
    Inherits BaseToolbarItemDefinition
    Implements IPrintSelectionDirectToolbarItemDefinition


    ''' <summary>
    ''' Holds the PluginName attribute text; the shared Validate reports it when it is null, empty
    ''' or whitespace.
    ''' </summary>
    Private _PluginName As String
    ''' <summary>
    ''' Left at 0 when the node has no PresetId attribute, so 0 also means that no preset was given.
    ''' </summary>
    Private _PresetId As Integer

    ''' <summary>
    ''' The base constructor parses the common item data first, then the plugin name and optional
    ''' preset are read from the same node.
    ''' </summary>
    Public Sub New(ByVal n As XmlNode)
        MyBase.New(n)
        _PluginName = XmlHelper.GetAttributeValue(n, "PluginName")
        If XmlHelper.ContainsAttribute(n, "PresetId") Then
            ' CInt turns text such as "3" into 3; text that is not a number throws here, during
            ' construction.
            _PresetId = CInt(XmlHelper.GetAttributeValue(n, "PresetId"))
        End If
    End Sub


    <XsdRequiredAttribute("PluginName", GetType(String))>
    Public ReadOnly Property PluginName As String Implements IPrintSelectionDirectToolbarItemDefinition.PluginName
        Get
            Return _PluginName
        End Get
    End Property

    <XsdOptionalAttribute("PresetId", GetType(Integer))>
    Public ReadOnly Property PresetId As Integer Implements IPrintSelectionDirectToolbarItemDefinition.PresetId
        Get
            Return _PresetId
        End Get
    End Property

    ''' <summary>
    ''' Hands itself to the shared overload, so the instance and interface paths share a single rule
    ''' set.
    ''' </summary>
    Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
        Validate(Me, validationResult)
    End Sub

    Public Overloads Shared Sub Validate(ByVal obj As IPrintSelectionDirectToolbarItemDefinition,
                                         ByVal validationResult As Common.ValidationResult)
        ' Casting to the base interface runs the base rules first and avoids resolving back to
        ' this overload, which would recurse.
        Validate(DirectCast(obj, IBaseToolbarItemDefinition), validationResult)

        ' A blank plugin name is recorded as a failed rule with a formatted description of the
        ' item, rather than raising an exception.
        If String.IsNullOrWhiteSpace(obj.PluginName) Then _
            validationResult.Rules.Add(New Common.ValidationRuleFailed(Common.Language.My.Resources.LangResource.General,
                                                                       Common.Language.My.Resources.LangResource.PropertyPluginNameIsEmpty,
                                                                       FormatObjectMessage(obj)))
    End Sub


    ''' <summary>
    ''' Yields the plugin name run through StripFriendlyName; _PluginName keeps its original text.
    ''' </summary>
    Public Function GetFullName() As String
        Return StripFriendlyName(_PluginName)
    End Function

End Class


End Namespace
