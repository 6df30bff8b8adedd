Imports System.IO
Imports System.Reflection
Imports Xunit
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Import_DorreLor_PP

''' <summary>The program's jobs, through Form1 against the stand-ins.</summary>
<Collection("Serwer")>
Public Class Zadania
    ''' <summary>
    ''' The workbook sits in Dane beside the test binaries.
    ''' </summary>
    Private Shared ReadOnly Plan As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dane", "plan.xlsx")

    ' Each test starts from the default sheet.
    Public Sub New()
        ' xUnit builds a new instance for each test, so this resets the sheet name that several
        ' tests change in the saved settings.
        Rejestr_Zapisz(Serwer_SQL.P_Arkusz, "grafik")
    End Sub

    ''' <summary>
    ''' Calling the private loader by reflection, with the file name set beforehand, skips the file
    ''' dialog that Button_Plik opens.
    ''' </summary>
    Private Shared Sub Wczytaj(f As Form1, Plik As String)
        f.OpenFileDialog1.FileName = Plik
        GetType(Form1).GetMethod("Wczytaj_XLS_PP", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
    End Sub

    Private Shared Function Kolumna(f As Form1, Nazwa As String) As String()
        ' Cells are read by column name; & "" turns an unset value into an empty string.
        Return Enumerable.Range(0, f.DataGridView1.Rows.Count).Select(Function(i) CStr(f.DataGridView1.Rows(i).Cells(Nazwa).Value & "")).ToArray()
    End Function

    ' Clicks "Rozpocznij import"; the days that the Optima stand-in saved.
    Private Shared Function Importuj(f As Form1) As String()
        ' The saved days arrive as console lines starting with "PLAN ", so output is captured
        ' while the button runs.
        Dim konsola = Console.Out, wyjscie As New StringWriter
        Console.SetOut(wyjscie)
        Try
            f.Button_Zapisz.PerformClick()
        Finally
            ' Restored in Finally so a throwing click does not leave later output captured.
            Console.SetOut(konsola)
        End Try
        ' Splitting on both CR and LF and dropping empty entries gives one line for each saved day
        ' whatever the line ending.
        Return wyjscie.ToString.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("PLAN ")).ToArray()
    End Function

    <Fact>
    Public Sub Start_lists_the_companies_and_the_zones_of_the_databases()
        Using f = Otworz_Form1()
            ' Companies appear as name;database pairs, and the first is selected on start.
            Assert.Equal({"Firma Demo;CDN_Firma_Demo", "Firma Druga;CDN_Firma_Druga"}, f.ComboBox_Bazy_Wielofirmowosc.Items.Cast(Of String))
            Assert.Equal("Firma Demo;CDN_Firma_Demo", f.ComboBox_Bazy_Wielofirmowosc.Text)
            Assert.Equal({"Czas pracy", "Praca zdalna"}, CType(f.ComboBox_Strefa.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("DST_Nazwa").ToString))
            Assert.Contains(Komunikaty, Function(k) k.Contains("Wersja DEMO"))
        End Using
    End Sub

    <Fact>
    Public Sub Settings_saved_in_the_options_window_name_the_sheet_that_is_read()
        Using f = Otworz_Form1()
            ' Set before the click, because the timer acts on the settings window once it opens.
            Ustawienia = Ustaw(Serwer_SQL.P_Arkusz, "kody")
            f._Form_Opcje.PerformClick()
            Assert.Equal("kody", Rejestr_Odczytaj(Serwer_SQL.P_Arkusz))
            f.RB_Akronim.Checked = True
            Wczytaj(f, Plan)
            ' P999 is read from the sheet even though no such employee exists; the import later
            ' skips it.
            Assert.Equal({"P001", "P002", "P999"}, Kolumna(f, "akronim"))
        End Using
    End Sub

    <Fact>
    Public Sub Load_puts_the_employees_by_days_into_the_grid()
        Using f = Otworz_Form1()
            ' The timer types Plik into the file dialog that the button opens.
            Plik = Plan
            f.Button_Plik.PerformClick()
            Assert.Equal({"Kowalski Jan", "Nowak Anna", "Zielony Adam"}, Kolumna(f, "pracownik"))
            ' The first two columns hold the employee; the rest are days 1 to 11, headed 01 to 11.
            Assert.Equal(Enumerable.Range(1, 11).Select(Function(d) d.ToString("00")), f.DataGridView1.Columns.Cast(Of DataGridViewColumn).Skip(2).Select(Function(c) c.HeaderText))
            ' Day columns are named by their date in brackets.
            Assert.Equal("ŚW", Kolumna(f, "[2026-03-05]")(0))
        End Using
    End Sub

    <Fact>
    Public Sub Load_splits_the_combined_header_and_reports_what_it_cannot_read()
        Using f = Otworz_Form1()
            Rejestr_Zapisz(Serwer_SQL.P_Arkusz, "lacznie")
            f.RB_Nazwisko_Imie_Akronim.Checked = True
            Wczytaj(f, Plan)
            ' Splitting the joined header leaves a trailing space on the name and a leading one on
            ' the acronym.
            Assert.Equal({"Kowalski Jan ", "Nowak Anna ", "Zielony Adam "}, Kolumna(f, "pracownik"))
            Assert.Equal({" P001", " P002", " P999"}, Kolumna(f, "akronim"))
            ' A bare wildcard is taken as no file chosen.
            Wczytaj(f, "*.xls")
            Assert.Equal("nie wybrałeś pliku do zaimportowania!", f.Label_Ostatnio.Text)
            ' A sheet name not in the workbook makes the load fail with its own message.
            Rejestr_Zapisz(Serwer_SQL.P_Arkusz, "brak")
            Wczytaj(f, Plan)
            Assert.Equal("nie udało się zaimportować danych!", f.Label_Ostatnio.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Import_writes_each_day_into_the_work_plan_in_Optima()
        ' UR and DW, added as extra holiday and day-off codes, come out below as
        ' DzienWolnyUstawowo and DzienWolny.
        Rejestr_Zapisz(Serwer_SQL.P_Swieta, "UR")
        Rejestr_Zapisz(Serwer_SQL.P_Wolne, "DW")
        Using f = Otworz_Form1()
            Wczytaj(f, Plan)
            Dim zapisane = Importuj(f)
            ' Working days carry "-" and their hours; days off carry their code and 00:00-00:00.
            Assert.Equal({
                "PLAN P001 2026-03-01 TypyDni_DzienPracujacy - 07:00-15:00@1",
                "PLAN P001 2026-03-02 TypyDni_DzienWolny WH 00:00-00:00",
                "PLAN P001 2026-03-03 TypyDni_DzienWolny W5 00:00-00:00",
                "PLAN P001 2026-03-04 TypyDni_DzienWolny ND 00:00-00:00",
                "PLAN P001 2026-03-05 TypyDni_DzienWolnyUstawowo ŚW 00:00-00:00",
                "PLAN P001 2026-03-06 TypyDni_DzienWolny WW 00:00-00:00",
                "PLAN P001 2026-03-07 TypyDni_DzienWolny WN 00:00-00:00",
                "PLAN P001 2026-03-08 TypyDni_DzienWolnyUstawowo UR 00:00-00:00",
                "PLAN P001 2026-03-09 TypyDni_DzienWolny DW 00:00-00:00",
                "PLAN P001 2026-03-10 TypyDni_DzienPracujacy - 08:00-16:00@1"}, zapisane.Where(Function(l) l.StartsWith("PLAN P001")))
            ' Nowak Anna's "7:30-15", "8-24" and empty cells leave those days as they were.
            Assert.Equal({"PLAN P002 2026-03-02 TypyDni_DzienPracujacy - 08:00-16:00@1"}, zapisane.Where(Function(l) l.StartsWith("PLAN P002")))
            ' Row statuses: the first employee imported, the second failed with a reason and a red
            ' cell, the third skipped as unknown.
            Dim stan = Kolumna(f, "status")
            Assert.Equal("zaimportowano", stan(0))
            Assert.StartsWith("niepowodzenie! => ", stan(1))
            Assert.Equal("pominięto!" & vbNewLine & "brak pracownika", stan(2))
            Assert.Equal(Color.Red, f.DataGridView1.Rows(1).Cells("status").Style.BackColor)
            ' A second import writes the same days again.
            Assert.Equal(zapisane, Importuj(f))
            ' With no zone chosen, nothing is written and the label says why.
            f.ComboBox_Strefa.SelectedIndex = -1
            Assert.Empty(Importuj(f))
            Assert.Equal("nie wybrano strefy!", f.Label_Ostatnio.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Import_finds_the_employee_by_each_identification_mode()
        Using f = Otworz_Form1()
            ' Each sheet's header suits the mode whose radio button is paired with it.
            For Each tryb In {("imie", f.RB_Imie), ("kody", f.RB_Akronim), ("lacznie", f.RB_Nazwisko_Imie_Akronim)}
                Rejestr_Zapisz(Serwer_SQL.P_Arkusz, tryb.Item1)
                tryb.Item2.Checked = True
                Wczytaj(f, Plan)
                Assert.Contains("PLAN P001 2026-03-01 TypyDni_DzienPracujacy - 07:00-15:00@1", Importuj(f))
                Assert.Equal("pominięto!" & vbNewLine & "brak pracownika", Kolumna(f, "status")(2))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Company_switch_reloads_the_zone_list()
        Using f = Otworz_Form1()
            ' Clearing the list first shows that the company change refilled it rather than
            ' leaving the one from start.
            f.ComboBox_Strefa.DataSource = Nothing
            ' The second company's database has two zones.
            f.ComboBox_Bazy_Wielofirmowosc.SelectedIndex = 1
            Assert.Equal(2, CType(f.ComboBox_Strefa.DataSource, DataTable).Rows.Count)
        End Using
    End Sub
End Class
