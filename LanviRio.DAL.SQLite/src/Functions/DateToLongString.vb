Imports LanviRio.Common.Helpers
Imports System.Data.SQLite

Namespace Functions

    <SQLiteFunction(Name:="DateToLongString", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class DateToLongString
        Inherits SQLiteFunction

        ''' <summary>
        ''' Parses the single SQL argument as a date and formats it with
        ''' GlobalizationHelper.ShortDateTimePattern. Unparseable text, or an SQL NULL, returns
        ''' Nothing, which reaches SQL as NULL. The DateTime.Now start value is never returned.
        ''' </summary>
        Public Overrides Function Invoke(args() As Object) As Object
            Dim result = DateTime.Now

            If DateTime.TryParse(args(0).ToString, result) Then
                Return result.ToString(GlobalizationHelper.ShortDateTimePattern)
            End If

            Return Nothing
        End Function

    End Class


End Namespace
