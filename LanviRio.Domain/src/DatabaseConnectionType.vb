''' <summary>
''' Holds a file extension and a database engine name. Both are set once by the constructor and
''' only exposed read-only through IDatabaseConnectionType.
''' </summary>
Public Class DatabaseConnectionType
    Implements IDatabaseConnectionType

    Private _Extension As String
    Private _DatabaseEngineName As String

    Public Sub New(extension As String, databaseEngineName As String)
        Me._Extension = extension
        Me._DatabaseEngineName = databaseEngineName
    End Sub

    Public ReadOnly Property Extension As String Implements IDatabaseConnectionType.Extension
        Get
            Return Me._Extension
        End Get
    End Property

    Public ReadOnly Property DatabaseEngineName As String Implements IDatabaseConnectionType.DatabaseEngineName
        Get
            Return Me._DatabaseEngineName
        End Get
    End Property

End Class
