Imports LanviRio.Common.DbConnection

Public Module Extensions

    ''' <summary>
    ''' Open comes first because functions are bound to the live connection. It then registers the
    ''' three date and time scalar functions, so SQL run on this connection can call
    ''' DateToShortString, DateToLongString and TimeToLongString by name.
    ''' </summary>
    Public Sub OpenWithBindFunctions(connection As Data.SQLite.SQLiteConnection)
        connection.Open()
        BindFunction(connection, New Functions.DateToShortString())
        BindFunction(connection, New Functions.DateToLongString())
        BindFunction(connection, New Functions.TimeToLongString())
    End Sub

    ''' <summary>
    ''' Reads the SQLiteFunctionAttribute on the function's class to get its SQL name, argument
    ''' count and kind. Only the first attribute found is used. A class without one throws
    ''' InvalidOperationException before anything is bound.
    ''' </summary>
    Public Sub BindFunction(connection As Data.SQLite.SQLiteConnection, [function] As Data.SQLite.SQLiteFunction)
        Dim attributes As Data.SQLite.SQLiteFunctionAttribute() = [function].GetType().GetCustomAttributes(GetType(Data.SQLite.SQLiteFunctionAttribute), True).Cast(Of Data.SQLite.SQLiteFunctionAttribute)().ToArray()

        If attributes.Length = 0 Then
            Throw New InvalidOperationException($"SQLiteFunction doesn't have SQLiteFunctionAttribute")
        End If

        connection.BindFunction(attributes(0), [function])

    End Sub

End Module
