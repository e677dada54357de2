Imports System.Xml
Imports LanviRio.Common.XsdBuilder

Namespace Toolbar

''' <summary>
''' Element name for this item type; no XsdRequiredAttribute or XsdOptionalAttribute is declared on
''' it.
''' </summary>
<XsdElement("SearchToolbarItemDefinition")>
Public Class SearchToolbarItemDefinition
    Inherits BaseToolbarItemDefinition
    Implements ISearchToolbarItemDefinition

    ''' <summary>
    ''' The node is parsed entirely by the base constructor.
    ''' </summary>
    Public Sub New(ByVal n As XmlNode)
        MyBase.New(n)
    End Sub

    Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
        Validate(Me, validationResult)
    End Sub

    ''' <summary>
    ''' Only the base checks run; without the cast this call would pick this overload again and
    ''' recurse.
    ''' </summary>
    Public Overloads Shared Sub Validate(ByVal obj As ISearchToolbarItemDefinition,
                                         ByVal validationResult As Common.ValidationResult)
        Validate(DirectCast(obj, IBaseToolbarItemDefinition), validationResult)
    End Sub

End Class

End Namespace
