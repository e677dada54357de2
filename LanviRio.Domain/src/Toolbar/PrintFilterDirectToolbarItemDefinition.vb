Imports System.Xml
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.XsdBuilder

Namespace Toolbar

''' <summary>
''' Represents a toolbaritem for printing using a direct printing filterplugin.
''' </summary>
<XsdElement("PrintFilterDirectToolbarItemDefinition")>
Public Class PrintFilterDirectToolbarItemDefinition
    Inherits BaseToolbarItemDefinition
    Implements IPrintFilterDirectToolbarItemDefinition


    ''' <summary>
    ''' Holds the PluginName attribute text, which validation reports when it is null, empty or
    ''' whitespace.
    ''' </summary>
    Private _PluginName As String
    ''' <summary>
    ''' Stays 0 when the PresetId attribute is absent, so a missing preset and an explicit PresetId
    ''' of 0 look the same.
    ''' </summary>
    Private _PresetId As Integer

    ''' <summary>
    ''' The base constructor reads the shared item data from the same node first; this one then
    ''' reads the plugin-specific attributes.
    ''' </summary>
    Public Sub New(ByVal n As XmlNode)
        MyBase.New(n)
        _PluginName = XmlHelper.GetAttributeValue(n, "PluginName")
        If XmlHelper.ContainsAttribute(n, "PresetId") Then
            ' CInt converts the attribute text, so "12" gives 12, while text such as "abc" throws
            ' and stops construction.
            _PresetId = CInt(XmlHelper.GetAttributeValue(n, "PresetId"))
        End If
    End Sub


    <XsdRequiredAttribute("PluginName", GetType(String))>
    Public ReadOnly Property PluginName As String Implements IPrintFilterDirectToolbarItemDefinition.PluginName
        Get
            Return _PluginName
        End Get
    End Property

    <XsdOptionalAttribute("PresetId", GetType(Integer))>
    Public ReadOnly Property PresetId As Integer Implements IPrintFilterDirectToolbarItemDefinition.PresetId
        Get
            Return _PresetId
        End Get
    End Property

    ''' <summary>
    ''' Passes itself to the shared overload, so validating an instance and validating any object
    ''' behind the interface apply the same rules.
    ''' </summary>
    Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
        Validate(Me, validationResult)
    End Sub

    Public Overloads Shared Sub Validate(ByVal obj As IPrintFilterDirectToolbarItemDefinition,
                                         ByVal validationResult As Common.ValidationResult)
        ' The cast selects the base-interface overload, so the base rules are added first; an
        ' uncast call would resolve back to this method and recurse.
        Validate(DirectCast(obj, IBaseToolbarItemDefinition), validationResult)

        ' Failures are added to validationResult.Rules instead of thrown, so one call gathers
        ' every broken rule for the item.
        If String.IsNullOrWhiteSpace(obj.PluginName) Then _
            validationResult.Rules.Add(New Common.ValidationRuleFailed(Common.Language.My.Resources.LangResource.General,
                                                                       Common.Language.My.Resources.LangResource.PropertyPluginNameIsEmpty,
                                                                       FormatObjectMessage(obj)))
    End Sub


    ''' <summary>
    ''' Returns _PluginName after StripFriendlyName; the stored name itself is left unchanged.
    ''' </summary>
    Public Function GetFullName() As String
        Return StripFriendlyName(_PluginName)
    End Function

End Class

End Namespace
