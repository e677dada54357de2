Namespace XsdBuilder
''' <summary>
''' Applied to properties; XsdElementBuilder writes it as use="optional" with Name lowercased, and
''' Datatype must be one of the six types the builder maps, or the builder throws.
''' </summary>
Public Class XsdOptionalAttributeAttribute
    Inherits Attribute
    Implements IXsdAttribute

    Private _Name As String
    Private _Datatype As Type

    Public Sub New(name As String, datatype As Type)
        _Name = name
        _Datatype = datatype
    End Sub

    Public ReadOnly Property Name As String Implements IXsdAttribute.Name
        Get
            Return _Name
        End Get
    End Property

    Public ReadOnly Property Datatype As Type Implements IXsdAttribute.Datatype
        Get
            Return _Datatype
        End Get
    End Property
End Class
End Namespace
