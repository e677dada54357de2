Imports LanviRio.Domain.KeyValueSetting

Namespace Local
    Public Class RootKeyValueContainer
        Implements IKeyValueContainer

        ''' <summary>
        ''' Created inline with the root and ReadOnly, so the same MainForm object stays in place;
        ''' its settings are changed on that object.
        ''' </summary>
        Public ReadOnly Property MainForm As New MainFormKeyValueContainer

    End Class
End Namespace
