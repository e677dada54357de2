Imports LanviRio.UI.Editor.Attributes

''' <summary>
''' Marks a property for ActionArgumentDynamicEditor, carrying the class and property names used for
''' its label and description.
''' </summary>
Public Class ActionArgumentDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    Sub New(ByVal className As String, ByVal propertyName As String)
        MyBase.New(className, propertyName)
    End Sub
End Class
