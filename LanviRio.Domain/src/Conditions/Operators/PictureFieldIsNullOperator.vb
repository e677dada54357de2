Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a fields value is null.
    ''' </summary>
    <DisplayOrder(1)>
    <DatabaseId(701)>
    <LocOperatorName("Null")>
    Public Class PictureFieldIsNullOperator
        Inherits BaseOperator
        Implements IPictureOperator
    End Class
End Namespace
