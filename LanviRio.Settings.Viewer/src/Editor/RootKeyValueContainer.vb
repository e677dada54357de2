Imports LanviRio.Domain.KeyValueSetting

Namespace Global.LanviRio.Settings.Editor.Local
    Public Class RootKeyValueContainer
        Implements IKeyValueContainer

        ''' <summary>
        ''' The only group; KeyValueSettings.ResetInstance replaces the root, bringing back these
        ''' defaults.
        ''' </summary>
        Public ReadOnly Property MainForm As New MainFormKeyValueContainer

    End Class
End Namespace
