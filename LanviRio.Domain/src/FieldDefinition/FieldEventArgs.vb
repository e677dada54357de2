Namespace FieldDefinition
    ''' <summary>
    ''' EventArgs welche ein Feld tragen
    ''' </summary>
    Public Class FieldEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Holds the given field reference as is; Nothing is accepted without a check.
        ''' </summary>
        Public Sub New(field As IBaseFieldDefinition)
            _Field = field
        End Sub

        Public ReadOnly Property Field As IBaseFieldDefinition
    End Class
End Namespace
