''' <summary>
''' Marks a property for BooleanDynamicEditor; CntDynamicEditor matches this exact type.
''' </summary>
Public Class BooleanDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    Public Sub New(className As String, propertyName As String)
        MyBase.New(className, propertyName)
    End Sub

End Class
