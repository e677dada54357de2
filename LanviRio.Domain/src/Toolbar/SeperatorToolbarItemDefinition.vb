Imports System.Xml
Imports LanviRio.Common.XsdBuilder


Namespace Toolbar

''' <summary>
''' Represents a toolbaritem for display of a seperator.
''' </summary>
<XsdElement("SeperatorToolbarItemDefinition")>
Public Class SeperatorToolbarItemDefinition
    Inherits BaseToolbarItemDefinition
    Implements ISeperatorToolbarItemDefinition

    ''' <summary>
    ''' A separator stores no data of its own, so only the base constructor reads the node.
    ''' </summary>
    Public Sub New(ByVal n As XmlNode)
        MyBase.New(n)
    End Sub


    ''' <summary>
    ''' Sends itself to the shared overload, keeping instance and interface validation identical.
    ''' </summary>
    Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
        Validate(Me, validationResult)
    End Sub

    ''' <summary>
    ''' Adds no rules; the cast below directs the call to the base overload rather than back to this
    ''' one.
    ''' </summary>
    Public Overloads Shared Sub Validate(ByVal obj As ISeperatorToolbarItemDefinition,
                                         ByVal validationResult As Common.ValidationResult)
        Validate(DirectCast(obj, IBaseToolbarItemDefinition), validationResult)


    End Sub

End Class

End Namespace
