Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Operator that checks if a tag collection contains at least one of the values listed in the value list.
    ''' </summary>
    <DisplayOrder(1)>
    <DatabaseId(301)>
    <LocOperatorName("ContainsOne")>
    Public Class TagContainsOneOperator
        Inherits TagMultipleValueOperator
    End Class


End Namespace
