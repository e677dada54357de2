Namespace AttributeExtensions

    ''' <summary>
    ''' Marks a property of a hand-written entity as the field with the given id, a GUID in its text
    ''' form.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class EntityFieldAttribute
        Inherits Attribute

        Public Sub New(id As String)
            _Id = New Guid(id)
        End Sub

        Public ReadOnly Property Id As Guid

    End Class

End Namespace
