Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes


Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a fields values is null.
    ''' </summary>
    <DisplayOrder(10)>
    <DatabaseId(3)>
    <LocOperatorName("Null")>
    Public Class StringFieldIsNullOperator
        Inherits BaseOperator
        Implements IStringOperator
    End Class
End Namespace
