Imports LanviRio.Domain.StandardEntities

Namespace EntityForm
Partial Public Class FrmTest
    Inherits FrmEntityBase


    Private tabPage1 As TabPage
    Private tabPage1Layout As TableLayoutPanel

    Private stringField1 As EntityFormField.stringEntityFormField
    Private integerField1 As EntityFormField.IntegerEntityFormField
    Private dateTimeField1 As EntityFormField.DateEntityFormField
    Private colorField1 As EntityFormField.ColorEntityFormField
    Private idField1 As EntityFormField.IdEntityFormField
    Private modifiedField1 As EntityFormField.ModifiedEntityFormField
    Private doubleField1 As EntityFormField.DoubleEntityFormField

End Class
End Namespace
