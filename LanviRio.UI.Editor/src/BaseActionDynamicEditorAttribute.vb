''' <summary>
''' Marks a property for ActionDynamicEditor; CntDynamicEditor matches this exact type.
''' </summary>
Public Class BaseActionDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    Public Sub New(className As String, propertyName As String)
        MyBase.New(className, propertyName)
    End Sub

End Class
