Namespace FieldDefinition
    Partial Public Class EnumFieldItem

        ''' <summary>
        ''' Integer key paired with its display text in _Value.
        ''' </summary>
        Private _Key As Integer
        Private _Value As String

    End Class
End Namespace
