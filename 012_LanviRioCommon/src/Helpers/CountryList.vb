Imports System.Globalization

Namespace Helpers

    ''' <summary>
    ''' The predefined country names (002's CountryListPredifined resource, one entry per ISO
    ''' code) in the current UI language, sorted alphabetically for that language.
    ''' </summary>
    Public Class CountryList

        Public Shared Function GetCountryListLocalized() As List(Of String)
            Dim rm As Global.System.Resources.ResourceManager = Global.My.Resources.CountryListPredifined.ResourceManager
            Dim culture As CultureInfo = CultureInfo.CurrentUICulture
            ' Codes with no translation for the culture fall back to the neutral (English) name.
            Dim names As New List(Of String)
            For Each entry As DictionaryEntry In rm.GetResourceSet(CultureInfo.InvariantCulture, True, True)
                names.Add(rm.GetString(CStr(entry.Key), culture))
            Next
            names.Sort(StringComparer.Create(culture, True))
            Return names
        End Function

    End Class

End Namespace
