Imports System.Xml
Imports LanviRio.Common.XsdBuilder

Namespace Toolbar

''' <summary>
''' Represents a toolbaritem which shows a dropdown of filters
''' for the rendering of all selected objects using
''' a direct printing filterplugin.
''' </summary>
<XsdElement("PrintSelectionDropdownToolbarItemDefinition")>
Public Class PrintSelectionDropdownToolbarItemDefinition
    Inherits BaseToolbarItemDefinition
    Implements IPrintSelectionDropdownToolbarItemDefinition

    ''' <summary>
    ''' Only the base constructor reads the node; this item defines no extra attributes.
    ''' </summary>
    Public Sub New(ByVal n As XmlNode)
        MyBase.New(n)
    End Sub


    Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
        Validate(Me, validationResult)
    End Sub

    ''' <summary>
    ''' Applies just the base rules, since the selection dropdown item adds no data that could be
    ''' invalid.
    ''' </summary>
    Public Overloads Shared Sub Validate(ByVal obj As IPrintSelectionDropdownToolbarItemDefinition,
                                         ByVal validationResult As Common.ValidationResult)
        ' The base-interface cast is what selects the base overload; calling Validate with obj as
        ' it stands would call this method again.
        Validate(DirectCast(obj, IBaseToolbarItemDefinition), validationResult)


    End Sub

End Class

End Namespace
