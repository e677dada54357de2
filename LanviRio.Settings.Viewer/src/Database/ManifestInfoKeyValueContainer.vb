Imports LanviRio.Domain.KeyValueSetting

Namespace Database
    ''' <summary>
    ''' The information object values the database holds when its manifest allows them to be
    ''' overwritten.
    ''' </summary>
    Public Class ManifestInfoKeyValueContainer
        Implements IKeyValueContainer

        Public Property Name As String = String.Empty
        Public Property Description As String = String.Empty
        Public Property Administrator As String = String.Empty
    End Class
End Namespace
