Imports System.Globalization
Imports System.Text.RegularExpressions

Public Module Module_JK_Funkcje
    ' Polish month names, in the nominative and the genitive.
    Private ReadOnly Miesiace As String()() = {
        New String() {"styczeń", "stycznia"}, New String() {"luty", "lutego"}, New String() {"marzec", "marca"},
        New String() {"kwiecień", "kwietnia"}, New String() {"maj", "maja"}, New String() {"czerwiec", "czerwca"},
        New String() {"lipiec", "lipca"}, New String() {"sierpień", "sierpnia"}, New String() {"wrzesień", "września"},
        New String() {"październik", "października"}, New String() {"listopad", "listopada"}, New String() {"grudzień", "grudnia"}}

    ''' <summary>
    ''' Parses a date in Format, or, without one, written with numbers or with a Polish month name in
    ''' any order of day-month-year, month-year-day or year-month-day ("marzec-2026-01", "1 marca 2026",
    ''' "2026-03-01"). Nothing when it can't be parsed.
    ''' </summary>
    Public Function JK_Data_Parse(Tekst As String, Optional Format As String = "") As Date?
        Dim data As Date
        If Format <> "" Then
            If Date.TryParseExact(Tekst, Format, CultureInfo.GetCultureInfo("pl-PL"), DateTimeStyles.None, data) Then Return data
            Return Nothing
        End If
        Dim t = Regex.Replace(Tekst.Trim.ToLower, "[\s./]+", "-")
        For m = 0 To 11
            For Each nazwa In Miesiace(m)
                t = Regex.Replace(t, "\b" & nazwa & "\b", (m + 1).ToString)
            Next
        Next
        If Date.TryParseExact(t, {"d-M-yyyy", "M-yyyy-d", "yyyy-M-d"}, CultureInfo.InvariantCulture, DateTimeStyles.None, data) Then Return data
        Return Nothing
    End Function
End Module
