Imports Xunit
Imports JK_Bibliotekax_4.JK_Module_Optima
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.Module_JK_Tabele

''' <summary>The library's rules that the jobs rest on.</summary>
<Collection("Serwer")>
Public Class Biblioteka
    <Theory>
    <InlineData("marzec-2026-01", "2026-03-01")>
    <InlineData("1 października 2026", "2026-10-01")>
    <InlineData("2026-12-24", "2026-12-24")>
    <InlineData("24.12.2026", "2026-12-24")>
    Public Sub JK_Data_Parse_reads_polish_month_names_and_numbers(Tekst As String, Data As String)
        ' JK_Data_Parse returns a nullable date, so .Value is read; a Nothing result would throw
        ' here instead of failing the comparison.
        Assert.Equal(Date.Parse(Data), JK_Data_Parse(Tekst, "").Value)
    End Sub

    <Fact>
    Public Sub JK_Data_Parse_gives_Nothing_for_what_it_cannot_read_and_keeps_to_a_given_format()
        ' A misspelt month name and a month of 13 both give Nothing, not an exception.
        Assert.Null(JK_Data_Parse("marc-2026-01", ""))
        Assert.Null(JK_Data_Parse("2026-13-01", ""))
        ' With a format given, the text is read by it, so 01/03/2026 is 1 March, and the ISO text
        ' in the next line is refused even though it parses without a format.
        Assert.Equal(#2026-03-01#, JK_Data_Parse("01/03/2026", "dd/MM/yyyy").Value)
        Assert.Null(JK_Data_Parse("2026-03-01", "dd/MM/yyyy"))
    End Sub

    <Fact>
    Public Sub Rejestr_Odczytaj_gives_the_saved_value_else_the_default()
        ' A fresh Guid keeps the name unknown to earlier runs, since saved values outlive the
        ' test.
        Dim nazwa = "Parametr testu " & Guid.NewGuid().ToString
        MyApp_Par_Dodatkowe.AddNew(nazwa, "domyślna")
        Assert.Equal("domyślna", Rejestr_Odczytaj(nazwa, False))
        ' A name that was never added or saved reads as an empty string.
        Assert.Equal("", Rejestr_Odczytaj("Parametr nieznany", False))
        Assert.Equal("domyślna", Rejestr_Odczytaj(nazwa, True))
        ' Adding the same name again does not replace the first default; only Rejestr_Zapisz
        ' changes what is read.
        MyApp_Par_Dodatkowe.AddNew(nazwa, "inna")
        Assert.Equal("domyślna", Rejestr_Odczytaj(nazwa, False))
        Rejestr_Zapisz(nazwa, "zapisana")
        Assert.Equal("zapisana", Rejestr_Odczytaj(nazwa, False))
    End Sub

    <Fact>
    Public Sub Tabela_Select_sends_the_where_and_the_order_only_when_given()
        ' The select calls need the connection set up first; the command it sends stays in
        ' Tabela_WykonajPolecenie_Baza_Command, which the asserts read.
        Ustal_Connection(New Form, False, "KB;KP", False)
        Dim t = Tabela_Select("PRI_Kod", "CDN.Pracidx", "PRI_Nazwisko <> 'Nowak'", "PRI_Kod DESC", False, 0)
        Assert.Equal("SELECT PRI_Kod FROM CDN.Pracidx WHERE PRI_Nazwisko <> 'Nowak' ORDER BY PRI_Kod DESC", Tabela_WykonajPolecenie_Baza_Command.CommandText)
        ' Of the three rows, the filter drops one and DESC puts P003 before P001.
        Assert.Equal({"P003", "P001"}, t.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
        ' Empty where and order texts leave both clauses out of the command.
        Assert.Equal(3, Tabela_Select("PRI_Kod", "CDN.Pracidx", "", "", False, 0).Rows.Count)
        Assert.Equal("SELECT PRI_Kod FROM CDN.Pracidx", Tabela_WykonajPolecenie_Baza_Command.CommandText)
        ' The condition goes to the server as written, so T-SQL functions and an N literal with
        ' Polish letters match one row.
        Assert.Equal(1, Tabela_Select("PRI_Kod", "CDN.Pracidx", "rtrim(PRI_Imie1) + N' ' + rtrim(PRI_Nazwisko) = 'Ewa Wiśniewska'", "", False, 0).Rows.Count)
    End Sub

    <Fact>
    Public Sub Ustal_Connection_tells_why_it_failed_and_retries_with_the_corrected_settings()
        ' Pilnuj starts the timer that closes the message and settings windows the failed
        ' connection opens.
        Pilnuj()
        Dim f As New Form
        Try
            ' Nothing listens on port 1, so the first attempt fails.
            Rejestr_Zapisz(Serwer_SQL.P_Serwer, "localhost,1")
            Ustal_Connection(f, True, "KB;KP", True)
            Assert.False(f.Tag)
            Assert.Contains(Komunikaty, Function(k) k.Contains("localhost,1"))
            ' The settings window shown on the retry gets the right address and saves it, so the
            ' second call succeeds.
            Ustawienia = Ustaw(Serwer_SQL.P_Serwer, "localhost," & Serwer_SQL.Port)
            Ustal_Connection(f, True, "KB;KP", True)
            Assert.True(f.Tag)
        Finally
            ' Restoring the address in Finally keeps later tests in the collection able to connect
            ' even when an assert fails.
            Rejestr_Zapisz(Serwer_SQL.P_Serwer, "localhost," & Serwer_SQL.Port)
        End Try
    End Sub
End Class
