Public Module Extensions

    <Runtime.CompilerServices.Extension>
    Public Function GetValueOrDbNull(ByVal val As String) As Object
        ' Maps a null string to DBNull.Value so it can be used as a SQL parameter value; every
        ' other string passes through unchanged.
        If val Is Nothing Then
            Return DBNull.Value
        Else
            Return val
        End If
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function GetValueOrDbNull(ByVal val As String, ByVal maxLength As Integer) As Object
        If val Is Nothing Then
            Return DBNull.Value
        ElseIf val.Length > maxLength Then
            Return val.Substring(0, maxLength)
        Else
            Return val
        End If
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function GetValueOrDbNull(ByVal val As Integer) As Object
        ' For an Integer, comparing with Nothing means comparing with 0, so a value of 0 is sent
        ' as DBNull rather than as 0.
        If val = Nothing Then
            Return DBNull.Value
        Else
            Return val
        End If
    End Function

End Module
