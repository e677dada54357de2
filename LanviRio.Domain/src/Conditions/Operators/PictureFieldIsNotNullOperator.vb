Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a fields value is not null.
    ''' </summary>
    <DisplayOrder(2)>
    <DatabaseId(702)>
    <LocOperatorName("NotNull")>
    Public Class PictureFieldIsNotNullOperator
        Inherits BaseOperator
        Implements IPictureOperator
    End Class
End Namespace
