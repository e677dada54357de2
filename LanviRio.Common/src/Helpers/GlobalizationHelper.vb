Namespace Helpers

    ''' <summary>
    ''' Returns the date and time format patterns of CurrentUICulture rather than CurrentCulture, so
    ''' they follow the UI language and not the regional settings.
    ''' </summary>
    Public Class GlobalizationHelper

        Public Shared Function ShortDatePattern() As String
            Return System.Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern
        End Function

        Public Shared Function LongTimePattern() As String
            Return System.Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.LongTimePattern
        End Function

        Public Shared Function ShortDateTimePattern() As String
            ' Joins the two patterns with one space; for en-US this gives "M/d/yyyy h:mm:ss tt".
            Return System.Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern & Space(1) & System.Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.LongTimePattern
        End Function

    End Class

End Namespace
