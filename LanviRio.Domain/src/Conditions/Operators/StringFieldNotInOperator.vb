Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes


Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a fields value is not in the value list.
    ''' </summary>
    <DisplayOrder(31)>
    <DatabaseId(6)>
    <LocOperatorName("NotIn")>
    Public Class StringFieldNotInOperator
        Inherits StringFieldMultipleValueOperator
    End Class
End Namespace
