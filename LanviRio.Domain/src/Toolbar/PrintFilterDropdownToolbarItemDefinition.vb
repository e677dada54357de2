Imports System.Xml
Imports LanviRio.Common.XsdBuilder

Namespace Toolbar

''' <summary>
''' Represents a toolbaritem wich shows a dropdown list of filters 
''' for printing using a direct printing filterplugin.
''' </summary>
<XsdElement("PrintFilterDropdownToolbarItemDefinition")>
Public Class PrintFilterDropdownToolbarItemDefinition
    Inherits BaseToolbarItemDefinition
    Implements IPrintFilterDropdownToolbarItemDefinition

    ''' <summary>
    ''' Reads no attributes of its own, so all of its XML data comes from the base constructor.
    ''' </summary>
    Public Sub New(ByVal n As XmlNode)
        MyBase.New(n)
    End Sub


    Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
        Validate(Me, validationResult)
    End Sub

    ''' <summary>
    ''' Adds no rules beyond the base ones, because this item stores nothing of its own to check.
    ''' </summary>
    Public Overloads Shared Sub Validate(ByVal obj As IPrintFilterDropdownToolbarItemDefinition,
                                         ByVal validationResult As Common.ValidationResult)
        ' The cast picks the base-interface overload; without it the call would resolve to this
        ' same method and recurse.
        Validate(DirectCast(obj, IBaseToolbarItemDefinition), validationResult)


    End Sub

End Class

End Namespace
