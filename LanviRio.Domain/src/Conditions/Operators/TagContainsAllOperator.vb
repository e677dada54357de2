Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Operator that checks if a tag field contains all values listed in the value list.
    ''' </summary>
    <DisplayOrder(10)>
    <DatabaseId(302)>
    <LocOperatorName("ContainsAll")>
    Public Class TagContainsAllOperator
        Inherits TagMultipleValueOperator

    End Class
End Namespace
