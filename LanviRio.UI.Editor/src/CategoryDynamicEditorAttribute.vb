''' <summary>
''' Marks a property for CategoryDynamicEditor; CntDynamicEditor matches this exact type.
''' </summary>
Public Class CategoryDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    Public Sub New(className As String, propertyName As String)
        MyBase.New(className, propertyName)
    End Sub

End Class
