''' <summary>
''' Carries a database file path into a DatabaseConnection; the path is not checked here.
''' </summary>
Public Class DatabaseConnectionInfo

    Sub New(path As String)
        _Path = path
    End Sub

    Public ReadOnly Property Path As String

End Class
