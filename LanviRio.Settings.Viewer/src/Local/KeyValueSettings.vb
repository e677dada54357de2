Imports LanviRio.Domain.KeyValueSetting

Namespace Local
    Public Class KeyValueSettings

        ''' <summary>
        ''' Shared property backed by the implicit _Instance field, which ResetInstance reassigns;
        ''' ReadOnly only blocks assignment from outside.
        ''' </summary>
        Public Shared ReadOnly Property Instance As New RootKeyValueContainer

        ''' <summary>
        ''' Swaps in fresh defaults; references taken earlier still point to the old root.
        ''' </summary>
        Public Shared Sub ResetInstance()
            _Instance = New RootKeyValueContainer
        End Sub

    End Class
End Namespace
