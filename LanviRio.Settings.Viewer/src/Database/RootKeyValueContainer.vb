Imports LanviRio.Domain.KeyValueSetting

Namespace Database
    ''' <summary>
    ''' One group per area; the repository stores each value under its lower-cased path, such as
    ''' "summarypane.visible".
    ''' </summary>
    Public Class RootKeyValueContainer
        Implements IKeyValueContainer

        Public ReadOnly Property SummaryPane As New SummaryPaneyKeyValueContainer
        Public ReadOnly Property NavigationPane As New NavigationPanelKeyValueContainer
        Public ReadOnly Property EntityForm As New EntityFormKeyValueContainer
        Public ReadOnly Property ManifestInfo As New ManifestInfoKeyValueContainer
        Public ReadOnly Property SmtpExport As New SmtpExportKeyValueContainer

    End Class
End Namespace
