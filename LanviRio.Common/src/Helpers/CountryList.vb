Imports System.Globalization

Namespace Helpers

    ''' <summary>
    ''' The predefined countries (LanviRio.Common.Language's CountryListPredifined resource, one entry per lower-case
    ''' ISO code) with their names in the current UI language; codes with no translation for that
    ''' language keep the neutral (English) name.
    ''' </summary>
    Public Class CountryList

        ''' <summary>
        ''' The names alone, sorted alphabetically for the current UI language.
        ''' </summary>
        Public Shared Function GetCountryListLocalized() As List(Of String)
            Dim names As List(Of String) = GetCountryListLocalizedDictionary().Values.ToList()
            names.Sort(StringComparer.Create(CultureInfo.CurrentUICulture, True))
            Return names
        End Function

        ''' <summary>
        ''' ISO code to localized name, e.g. "nl" to "Netherlands".
        ''' </summary>
        Public Shared Function GetCountryListLocalizedDictionary() As IDictionary(Of String, String)
            Dim rm As Global.System.Resources.ResourceManager = Global.My.Resources.CountryListPredifined.ResourceManager
            Dim countries As New Dictionary(Of String, String)
            For Each entry As DictionaryEntry In rm.GetResourceSet(CultureInfo.InvariantCulture, True, True)
                countries.Add(CStr(entry.Key), rm.GetString(CStr(entry.Key), CultureInfo.CurrentUICulture))
            Next
            Return countries
        End Function

    End Class

End Namespace
