''' <summary>
''' Editor for StaticActionElement on UI - Delegates the editing to AggregatedItemFieldEditor
''' </summary>
Public Class StaticActionElementEditor
    Inherits AggregatedItemFieldEditor

    ''' <summary>
    ''' Has no members of its own, so every editing step is inherited unchanged from
    ''' AggregatedItemFieldEditor's constructor and logic.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

End Class
