Imports LanviRio.Domain.KeyValueSetting

Namespace Global.LanviRio.Settings.Editor.Local
    ''' <summary>
    ''' The Editor's local settings, kept in settingsEditor.xml in the data directory.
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
