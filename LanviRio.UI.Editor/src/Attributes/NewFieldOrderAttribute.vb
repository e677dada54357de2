Imports System.Resources

Namespace Attributes
''' <summary>
''' Holds a sort position for editor members. The value is stored as given, with no range check.
''' </summary>
Public Class EditorOrderAttribute
    Inherits Attribute

    Private _Order As Integer

    Public Sub New(ByVal order As Integer)
        MyBase.New
        Me._Order = order
    End Sub

    Public ReadOnly Property Order() As Integer
        Get
            Return Me._Order
        End Get
    End Property
End Class

''' <summary>
''' Ties a field type to its position in the new-field choices. Its three localized texts are looked
''' up in FieldNameResource by the type's short name plus a suffix.
''' </summary>
Public Class NewFieldOrderAttribute
    Inherits Attribute

    Private _FieldType As Type
    Private _Order As Integer

    Public Sub New(ByVal fieldType As Type, ByVal order As Integer)
        MyBase.New
        Me._FieldType = fieldType
        Me._Order = order
    End Sub

    Public ReadOnly Property FieldType() As Type
        Get
            Return Me._FieldType
        End Get
    End Property

    Public ReadOnly Property Order() As Integer
        Get
            Return Me._Order
        End Get
    End Property

    Public ReadOnly Property LocalizedFieldName() As String
        Get
            Dim resourceManager As ResourceManager
            resourceManager = My.Resources.FieldNameResource.ResourceManager
            ' For example, a FieldType named StringFieldDefinitionEditor looks up
            ' StringFieldDefinitionEditor_name. No culture is passed, so the current UI culture is
            ' used rather than FieldNameResource.Culture, and a missing key gives Nothing.
            Return resourceManager.GetString(Me.FieldType.Name & "_name")
        End Get
    End Property

    Public ReadOnly Property LocalizedFieldDescription() As String
        Get
            Dim resourceManager As ResourceManager
            resourceManager = My.Resources.FieldNameResource.ResourceManager
            Return resourceManager.GetString(Me.FieldType.Name & "_desc")
        End Get
    End Property

    Public ReadOnly Property LocalizedFieldExample() As String
        Get
            Dim resourceManager As ResourceManager
            resourceManager = My.Resources.FieldNameResource.ResourceManager
            Return resourceManager.GetString(Me.FieldType.Name & "_example")
        End Get
    End Property
End Class

''' <summary>
''' Stores a single order value, the same way EditorOrderAttribute does.
''' </summary>
Public Class NewToolbarItemOrderAttribute
    Inherits Attribute

    Private _Order As Integer

    Public Sub New(ByVal order As Integer)
        MyBase.New
        Me._Order = order
    End Sub

    Public ReadOnly Property Order() As Integer
        Get
            Return Me._Order
        End Get
    End Property
End Class
End Namespace
