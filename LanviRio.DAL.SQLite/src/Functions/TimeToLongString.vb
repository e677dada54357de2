Imports LanviRio.Common.Helpers
Imports System.Data.SQLite

Namespace Functions

    <SQLiteFunction(Name:="TimeToLongString", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class TimeToLongString
        Inherits SQLiteFunction

        ''' <summary>
        ''' Parses the argument as a TimeOnly and returns it in the current culture's long time
        ''' form. Input that TimeOnly.TryParse rejects yields NULL, and the TimeOnly.Now start value
        ''' is never returned.
        ''' </summary>
        Public Overrides Function Invoke(args() As Object) As Object
            Dim result = TimeOnly.Now

            If TimeOnly.TryParse(args(0).ToString, result) Then
                Return result.ToLongTimeString()
            End If

            Return Nothing
        End Function

    End Class


End Namespace
