Imports LanviRio.Common.Helpers
Imports System.Data.SQLite

Namespace Functions

    <SQLiteFunction(Name:="DateToShortString", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class DateToShortString
        Inherits SQLiteFunction

        ''' <summary>
        ''' Parses the argument as a date and returns only its date part, in the current culture's
        ''' short date form. Text that DateTime cannot parse, or an SQL NULL, yields NULL instead of
        ''' an error.
        ''' </summary>
        Public Overrides Function Invoke(args() As Object) As Object
            Dim result = DateTime.Now

            If DateTime.TryParse(args(0).ToString, result) Then
                Return result.ToShortDateString()
            End If

            Return Nothing
        End Function

    End Class


End Namespace
