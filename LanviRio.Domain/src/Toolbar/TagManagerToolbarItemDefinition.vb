Imports System.Xml
Imports LanviRio.Common.XsdBuilder

Namespace Toolbar

<XsdElement("TagManagerToolbarItemDefinition")>
Public Class TagManagerToolbarItemDefinition
    Inherits BaseToolbarItemDefinition
    Implements ITagManagerToolbarItemDefinition

    ''' <summary>
    ''' All XML parsing for this item happens in the base constructor.
    ''' </summary>
    Public Sub New(ByVal n As XmlNode)
        MyBase.New(n)
    End Sub


    ''' <summary>
    ''' Validation goes through the shared overload with itself as the argument.
    ''' </summary>
    Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
        Validate(Me, validationResult)
    End Sub

    ''' <summary>
    ''' Only the base rules apply; calling without the cast would re-enter this method.
    ''' </summary>
    Public Overloads Shared Sub Validate(ByVal obj As ITagManagerToolbarItemDefinition,
                                         ByVal validationResult As Common.ValidationResult)
        Validate(DirectCast(obj, IBaseToolbarItemDefinition), validationResult)


    End Sub

End Class

End Namespace
