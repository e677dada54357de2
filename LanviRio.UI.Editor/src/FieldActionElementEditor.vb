''' <summary>
''' Editor for EntityLink on UI - Delegates the editing to AggregatedItemFieldEditor
''' </summary>
Public Class FieldActionElementEditor
    Inherits AggregatedItemFieldEditor

    ''' <summary>
    ''' Adds no behaviour of its own; all editing comes from AggregatedItemFieldEditor through
    ''' the base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

End Class
