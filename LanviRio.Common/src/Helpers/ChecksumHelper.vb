Imports System.Security.Cryptography
Imports System.Text

Namespace Helpers

    ''' <summary>
    ''' Checksum of a text (the stored manifest), so a change to the text or to its stored
    ''' checksum is detected: SHA-256 of the UTF-8 bytes as 64 lower-case hex digits.
    ''' </summary>
    Public Class ChecksumHelper

        Public Shared Function GetHash(value As String) As String
            Using sha As SHA256 = SHA256.Create()
                Return String.Concat(sha.ComputeHash(Encoding.UTF8.GetBytes(value)).Select(Function(b) b.ToString("x2")))
            End Using
        End Function

    End Class

End Namespace
