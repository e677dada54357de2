Imports System.Xml
Imports LanviRio.Common.XsdBuilder

Namespace Toolbar

''' <summary>
''' Represents a Toolbaritem for the refreshing of all currently active filters.
''' </summary>
<XsdElement("RefreshFilterToolbarItemDefinition")>
Public Class RefreshFilterToolbarItemDefinition
    Inherits BaseToolbarItemDefinition
    Implements IRefreshFilterToolbarItemDefinition

    ''' <summary>
    ''' Reads nothing beyond what the base constructor takes from the node.
    ''' </summary>
    Public Sub New(ByVal n As XmlNode)
        MyBase.New(n)
    End Sub

    ''' <summary>
    ''' Routes instance validation through the shared overload, so both paths give the same result.
    ''' </summary>
    Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
        Validate(Me, validationResult)
    End Sub

    ''' <summary>
    ''' Carries no rules of its own; the cast makes the call reach the base overload instead of
    ''' recursing here.
    ''' </summary>
    Public Overloads Shared Sub Validate(ByVal obj As IRefreshFilterToolbarItemDefinition,
                                         ByVal validationResult As Common.ValidationResult)
        Validate(DirectCast(obj, IBaseToolbarItemDefinition), validationResult)


    End Sub

End Class

End Namespace
