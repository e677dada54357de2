Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes


Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a fields values is not null.
    ''' </summary>
    <DisplayOrder(11)>
    <DatabaseId(4)>
    <LocOperatorName("NotNull")>
    Public Class StringFieldIsNotNullOperator
        Inherits BaseOperator
        Implements IStringOperator
    End Class
End Namespace
