''' <summary>
''' Public fields pairing a field definition and cell value with its validation result and position.
''' </summary>
Public Class ValidateCellInfo
    Public [field] As Domain.FieldDefinition.IBaseFieldDefinition
    Public value As Object
    Public v As Common.ValidationResult
    Public rowNumber As Integer
    Public columnNumber As Integer 'number based on _xcel column
End Class
