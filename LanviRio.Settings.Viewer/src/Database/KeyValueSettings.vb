Imports LanviRio.Domain.KeyValueSetting

Namespace Database
    ''' <summary>
    ''' The settings the open database keeps in its own key/value table. The manifest loader resets
    ''' them before it loads the database's values through the key/value setting repository.
    ''' </summary>
    Public Class KeyValueSettings

        Public Shared ReadOnly Property Instance As New RootKeyValueContainer

        ''' <summary>
        ''' Swaps in fresh defaults; references taken earlier still point to the old root.
        ''' </summary>
        Public Shared Sub ResetInstance()
            _Instance = New RootKeyValueContainer
        End Sub

    End Class
End Namespace
