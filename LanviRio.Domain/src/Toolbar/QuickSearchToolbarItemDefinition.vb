Imports System.Xml
Imports LanviRio.Common.XsdBuilder

Namespace Toolbar

''' <summary>
''' XsdElement names the element for this item type; it adds no attributes of its own.
''' </summary>
<XsdElement("QuickSearchToolbarItemDefinition")>
Public Class QuickSearchToolbarItemDefinition
    Inherits BaseToolbarItemDefinition
    Implements IQuickSearchToolbarItemDefinition


    ''' <summary>
    ''' All of this item's XML data is read by the base constructor.
    ''' </summary>
    Public Sub New(ByVal n As XmlNode)
        MyBase.New(n)
    End Sub

    Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
        Validate(Me, validationResult)
    End Sub

    ''' <summary>
    ''' Only the base rules apply; the cast below chooses the base overload and avoids calling this
    ''' one again.
    ''' </summary>
    Public Overloads Shared Sub Validate(ByVal obj As IQuickSearchToolbarItemDefinition,
                                         ByVal validationResult As Common.ValidationResult)
        Validate(DirectCast(obj, IBaseToolbarItemDefinition), validationResult)
    End Sub

End Class

End Namespace
