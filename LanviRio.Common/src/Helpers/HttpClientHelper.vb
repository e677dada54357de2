Imports System.Net.Http

Namespace Helpers

    ''' <summary>
    ''' Lazily creates one HttpClient on first access and hands that same instance to every caller.
    ''' </summary>
    Public Class HttpClientHelper

        ' Singleton pattern
        Public Shared ReadOnly Property GetInstance As HttpClient
            Get
                If (client Is Nothing) Then
                    client = New HttpClient()
                    ' The header is added only at creation, and any later change to
                    ' DefaultRequestHeaders by one caller affects all the others.
                    client.DefaultRequestHeaders.Add("User-Agent", ".NET Framework LanviRio")
                End If
                Return client
            End Get
        End Property

        Private Shared client As HttpClient

    End Class

End Namespace
