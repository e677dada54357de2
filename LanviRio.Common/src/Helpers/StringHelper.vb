Imports System.Text

Namespace Helpers

    ''' <summary>
    ''' String checks and cleanups for menu tooltips, database names and column names.
    ''' </summary>
    Public Class StringHelper

        'Replace the multiline text: show the first occurence followed by ...
        'Useful for MenuStrip ToolTipText as it breaks its layout otherwise
        Public Shared Function RemoveMultilines(value As String) As String
            ' Only Environment.NewLine (CRLF on Windows) is detected, so a lone LF is kept. "a"
            ' CRLF "b" becomes "a ...", and Nothing is returned unchanged.
            If Not value Is Nothing AndAlso value.Contains(Environment.NewLine) Then
                value = value.Split(New String() {Environment.NewLine}, StringSplitOptions.None).FirstOrDefault()
                value = value & " ..."
            End If

            Return value
        End Function

        'Check string is a valid database name
        Public Shared Function IsValidDatabaseName(ByVal value As String) As Boolean
            ' Only ASCII letters, digits, underscore and hyphen pass; the * quantifier also lets
            ' an empty string pass.
            Dim RegexStr As String = "^[a-zA-Z0-9_-]*$"
            Return New System.Text.RegularExpressions.Regex(RegexStr).IsMatch(value)
        End Function

        'Clean DataTable.ColumnName to match the Excel column name strategy
        Public Shared Function CleanStringDatatableColumnName(value As String) As String
            ' Keeps only ASCII letters, digits and spaces, so "Unit-Price (€)" becomes "UnitPrice
            ' ".
            Return System.Text.RegularExpressions.Regex.Replace(value, "[^A-Za-z0-9 ]", String.Empty)
        End Function

    End Class

End Namespace
