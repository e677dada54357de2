Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a fields value is in the value list. 
    ''' </summary>
    <DisplayOrder(30)>
    <DatabaseId(5)>
    <LocOperatorName("In")>
    Public Class StringFieldInOperator
        Inherits StringFieldMultipleValueOperator
    End Class
End Namespace
