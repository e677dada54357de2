Namespace XsdBuilder
''' <summary>
''' Datatype must be a type XsdElementBuilder maps, or building throws.
''' </summary>
Public Interface IXsdAttribute
    ReadOnly Property Datatype As Type
    ReadOnly Property Name As String
End Interface
End Namespace
