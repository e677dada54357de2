Imports LanviRio.Domain.KeyValueSetting

Namespace Database
    ''' <summary>
    ''' The entity form's placement (a Width or Height of 0 lets the form compute its own size) and
    ''' the backup options of the database.
    ''' </summary>
    Public Class EntityFormKeyValueContainer
        Implements IKeyValueContainer
        Implements IFormAppearanceSettings

        Public Property Width As Integer = 0 Implements IFormAppearanceSettings.Width
        Public Property Height As Integer = 0 Implements IFormAppearanceSettings.Height
        Public Property Maximized As Boolean = False Implements IFormAppearanceSettings.Maximized
        Public Property X As Integer Implements IFormAppearanceSettings.X
        Public Property Y As Integer Implements IFormAppearanceSettings.Y

        Public Property BackupOnDatabaseOpen As Boolean = True
        Public Property BackupNotifyOnExcessiveAmount As Boolean = True
    End Class
End Namespace
