Namespace XsdBuilder
''' <summary>
''' Marks a class for XsdElementBuilder; Name, lowercased, becomes the element name, and inherited
''' markers are ignored.
''' </summary>
Public Class XsdElementAttribute
    Inherits Attribute

    Private _Name As String

    Public Sub New(name As String)
        _Name = name
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property
End Class
End Namespace
