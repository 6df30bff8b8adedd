' Loads a monthly work plan from an Excel sheet into the shared DataTable dt, shows it in the
' grid, and then writes each row as the work plan of a matching employee in Optima. Wczytaj_XLS_PP
' runs as soon as a file is picked. It rebuilds dt as pracownik, akronim and one column per day
' named "[yyyy-MM-dd]", and it enables the save button only when the whole parse succeeds.
' Button_Zapisz_Click then walks dt row by row, finds the employee in the way the radio buttons
' choose, replaces each listed plan day, saves once per employee and records the outcome in a
' status column. Changing the company in the multi-company combo box reconnects the database and
' reloads the zone list that both steps use.
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.JK_Wielofirmowosc_Module
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Bibliotekax_4.JK_Module_Optima
Imports JK_Bibliotekax_4.Module_Komunikat
Imports JK_Bibliotekax_4.Module_JK_Licencja
Imports JK_Bibliotekax_4.JK_Reduktor_Pamieci
Imports CDNBase
Imports OP_KALBLib
Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta
    ''' <summary>
    ''' Shared between the import and the save. Each import replaces it with a new table, so the
    ''' grid and the save always work on the last file read. Columns 0 and 1 are pracownik and
    ''' akronim, and every later column is a day; the save appends a status column.
    ''' </summary>
    Dim dt As New DataTable


    ''' <summary>
    ''' After OK the path is shown in TextBox1 and the import runs at once. A cancelled dialog
    ''' leaves the current table and grid untouched.
    ''' </summary>
    Private Sub Button_Plik_Click(sender As Object, e As EventArgs) Handles Button_Plik.Click
        OpenFileDialog1.Filter = "Excel 97-2003|*.xls|Excel 2007|*.xlsx"
        ' The preset "*.xls" is one of the placeholder names that Wczytaj_XLS_PP treats as no file
        ' chosen.
        OpenFileDialog1.FileName = "*.xls"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = OpenFileDialog1.FileName
            Wczytaj_XLS_PP()

        End If
    End Sub
    ''' <summary>
    ''' Registers three extra parameters with their defaults: the sheet name "grafik" and two empty
    ''' code lists. They are read later through Rejestr_Odczytaj under exactly these texts, so a
    ''' name changed here must also change at the reads.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        MyApp_Par_Dodatkowe.AddNew("Nazwa arkusza z planem pracy", "grafik")
        MyApp_Par_Dodatkowe.AddNew("Dodatkowe dni wolne rozdzielone średnikiem", "")
        MyApp_Par_Dodatkowe.AddNew("Dodatkowe dni świąteczne rozdzielone średnikiem", "")
        ' The Tag checked on the next line is tested only after this setup call.
        Ustal_Connection(Me, True, "KB;KP", True)

        ' End stops the whole process at once, so a False Tag means the form is never shown.
        If Me.Tag = False Then End

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Prepares the form. It shows the status strip, loads the zone list, clears the grid and shows
    ''' the demo notice when the demo flag is set.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SS_Dolny.Visible = True

        _Czy_Wersja_Demo = _Czy_Wersja_Demo
        JK_OPT_Wielofirmowosc(Me, False)

        ' The zone chosen here is applied to every working-hour entry the save creates. Its
        ' SelectedValue is DST_DstId, not the shown name.
        ComboBox_Strefa.DataSource = Tabela_Select("DST_DstId, DST_Nazwa", "CDN.DefinicjeStref", "", "", False, 0)
        ComboBox_Strefa.DisplayMember = "DST_Nazwa"
        ComboBox_Strefa.ValueMember = "DST_DstId"
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        ' The save repeats this notice and also enforces the day limit itself.
        If _Czy_Wersja_Demo Then JK_Komunikat(_Tlo._Brak, _Ikona._Wykrzyknik1, "", "||Wersja DEMO zapisuje do Optimy Plan Pracy od 01 do 10 dnia miesiąca!")

    End Sub
    ''' <summary>
    ''' Builds dt from the Excel sheet and binds it to the grid. The sheet must hold the month in
    ''' its top-left cell, employee headers in the rest of the first row, and day numbers in the
    ''' first column below it. Each remaining cell holds the plan code for that employee and day.
    ''' </summary>
    Private Sub Wczytaj_XLS_PP()


        ' The form stays disabled during the import. Both try blocks catch every exception, so the
        ' code always reaches the re-enable at the end.
        Me.Enabled = False
        TS_ProgressBar.Visible = True
        Application.DoEvents()

        ' The grid is unbound and dt is recreated, so the day columns of a previous month
        ' disappear before the new ones are added.
        DataGridView1.AutoGenerateColumns = True
        DataGridView1.Columns.Clear()
        DataGridView1.DataSource = Nothing
        dt = New DataTable
        dt.Rows.Clear()
        dt.Columns.Clear()
        dt.Columns.Add("pracownik", Type.GetType("System.String"))
        dt.Columns.Add("akronim", Type.GetType("System.String"))


        ' Besides an empty name, the two placeholder patterns count as no file selected.
        If OpenFileDialog1.FileName <> "" And OpenFileDialog1.FileName <> "*.xls" And OpenFileDialog1.FileName <> "*.xlsx" Then
            DataGridView1.Visible = False
            Try

                Label_Ostatnio.Text = "plan pracy z pliku : " & OpenFileDialog1.FileName
                Dim rok_mc As String = ""
                Try
                    Dim dt_Excel As New DataTable
                    ' HDR=No makes ACE name the columns F1, F2 and so on, and it returns the
                    ' header row as data row 0. IMEX=1 reads mixed-type columns as text.
                    Dim str_polaczenia_Excel As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & OpenFileDialog1.FileName & ";Extended Properties='Excel 12.0;HDR=No;IMEX=1';"
                    ' The sheet name comes from the extra parameter (default "grafik"), and the
                    ' "$" suffix addresses the whole worksheet. Rows with an empty F1 are dropped,
                    ' so any row without a month or day number in the first column is ignored.
                    Dim str_polecenia_Excel As String = "SELECT * FROM [" & Rejestr_Odczytaj("Nazwa arkusza z planem pracy", False).Trim & "$] where f1 <> ''"

                    ' Using closes the workbook also when the sheet is missing or Fill throws.
                    Using Connection_Excel As New Data.OleDb.OleDbConnection(str_polaczenia_Excel)
                        Connection_Excel.Open()
                        Dim Command_Excel As New Data.OleDb.OleDbCommand(str_polecenia_Excel, Connection_Excel)
                        Dim adapter_Excel As New Data.OleDb.OleDbDataAdapter(Command_Excel)
                        adapter_Excel.Fill(dt_Excel)
                        adapter_Excel.Dispose()
                        Command_Excel.Dispose()
                        Connection_Excel.Close()
                        Connection_Excel.Dispose()
                    End Using

                    'wyliczenie okresu
                    Dim okres = Module_JK_Funkcje.JK_Data_Parse((dt_Excel.Rows(0).Item(0).ToString.ToLower & " 01").Replace(" ", "-"), "").Value
                    ' A parsed 2024-03-01 gives rok_mc "2024-03". This prefix starts every day
                    ' column name and is stripped from the grid headers below.
                    rok_mc = Format(Year(okres), "0000") & "-" & Format(Month(okres), "00")

                    'wyliczenie akronimu
                    For i As Integer = 1 To dt_Excel.Rows.Count - 1
                        ' Excel row i with 5 in F1 gives the column "[2024-03-05]". A non-numeric
                        ' F1 makes CInt throw, and a day number repeated in the sheet makes
                        ' Columns.Add throw on the duplicate name. Either way the import stops
                        ' with a message.
                        dt.Columns.Add("[" & rok_mc & "-" & Format(CInt(dt_Excel.Rows(i).Item("f1")), "00") & "]", Type.GetType("System.String"))
                    Next
                    Application.DoEvents()
                    ' One dt row is made per Excel column whose header cell is not empty. The
                    ' value in Excel row i of that column goes to dt column i + 1, because columns
                    ' 0 and 1 hold the names. That column is the day column built from the same
                    ' Excel row i.
                    For c As Integer = 1 To dt_Excel.Columns.Count - 1

                        If IsDBNull(dt_Excel.Rows(0).Item(c)) = False Then
                            Dim r As DataRow = dt.NewRow
                            For cc As Integer = 2 To dt.Columns.Count - 1
                                For i As Integer = 1 To dt_Excel.Rows.Count - 1
                                    r(i + 1) = dt_Excel.Rows(i).Item(c)
                                Next
                            Next
                            dt.Rows.Add(r)
                        End If
                    Next
                    Application.DoEvents()
                    ' The match mode picks where the header goes. With surname or first name, it
                    ' goes into pracownik. With code, it goes into akronim. With the combined
                    ' mode, it is split into both. Rows were added only for columns with a
                    ' header, so wiersz counts those columns and is the row that Excel column i
                    ' was turned into.
                    Dim wiersz As Integer = 0
                    ' The header is split at its last hyphen, so "Nowak-Kowalska Anna-NK01" gives
                    ' pracownik "Nowak-Kowalska Anna" and akronim "NK01". A header with no hyphen
                    ' makes InStrRev return 0 and Mid receive length -1, which throws and stops
                    ' the import with a message.
                    If RB_Nazwisko_Imie_Akronim.Checked Then
                        For i As Integer = 1 To dt_Excel.Columns.Count - 1
                            If IsDBNull(dt_Excel.Rows(0).Item(i)) = False Then
                                dt.Rows(wiersz).Item(0) = Mid(dt_Excel.Rows(0).Item(i), 1, InStrRev(dt_Excel.Rows(0).Item(i), "-") - 1)
                                dt.Rows(wiersz).Item(1) = Mid(dt_Excel.Rows(0).Item(i), InStrRev(dt_Excel.Rows(0).Item(i), "-") + 1)
                                wiersz += 1
                            End If
                        Next
                    ElseIf RB_Nazwisko.Checked Or RB_Imie.Checked Then
                        ' The whole header is stored as the name. The save compares it with
                        ' "surname first name" or "first name surname" built from Optima,
                        ' depending on the mode.
                        For i As Integer = 1 To dt_Excel.Columns.Count - 1
                            If IsDBNull(dt_Excel.Rows(0).Item(i)) = False Then
                                dt.Rows(wiersz).Item(0) = dt_Excel.Rows(0).Item(i)
                                wiersz += 1
                            End If
                        Next

                    Else
                        ' Code mode: the header must be the employee code exactly as the save
                        ' looks it up.
                        For i As Integer = 1 To dt_Excel.Columns.Count - 1
                            If IsDBNull(dt_Excel.Rows(0).Item(i)) = False Then
                                dt.Rows(wiersz).Item(1) = dt_Excel.Rows(0).Item(i)
                                wiersz += 1
                            End If
                        Next

                    End If
                    ' The save is enabled only after the whole parse reached this point. Nothing
                    ' in this file disables it again.
                    Button_Zapisz.Enabled = True


                Catch ex As Exception
                    ' The error is only reported. The code below still binds dt, so the grid can
                    ' show a partly built table.
                    JK_Komunikat(, _Ikona._Error, , ex.Message)

                End Try

                Application.DoEvents()
                DataGridView1.DataSource = dt
                Application.DoEvents()
                For Each c As DataGridViewColumn In DataGridView1.Columns

                    ' Reduces a day column's header to the day number. For example, "[2024-03-05]"
                    ' becomes "[-05]" without rok_mc, then "05]", then "05". The underlying column
                    ' name keeps the full date, which the save parses.
                    c.HeaderText = c.HeaderText.Replace(rok_mc, "").Replace("[-", "").Replace("]", "").Trim
                    c.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    c.DefaultCellStyle.ApplyStyle(c.DefaultCellStyle)
                Next
                Application.DoEvents()
                DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                DataGridView1.Visible = True
                DataGridView1.Invalidate()
            Catch ex As Exception
                ' Reached only by failures outside the Excel read, such as the grid binding or
                ' formatting.
                Label_Ostatnio.Text = "nie udało się zaimportować danych!"
            End Try

        Else
            ' The form is still re-enabled below on this path.
            Label_Ostatnio.Text = "nie wybrałeś pliku do zaimportowania!"


        End If
        TS_ProgressBar.Visible = False
        Application.DoEvents()
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Writes every dt row to Optima. It looks up the employee, rebuilds each day column as a plan
    ''' day, and saves once per employee. A per-row result goes into the status column, and rows
    ''' without success are coloured red at the end.
    ''' </summary>
    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        JK_Powiedz(True)

        If _Czy_Wersja_Demo Then JK_Komunikat(_Tlo._Brak, _Ikona._Wykrzyknik1, "", "||Wersja DEMO zapisuje do Optimy Plan Pracy od 01 do 10 dnia miesiąca!")
        TS_ProgressBar.Visible = True
        TSL_Status.Visible = True

        Dim Dodatkowe_dni_Wolne As New List(Of String)
        ' The list is trimmed only as a whole and then split on ";". Single items keep their
        ' spaces, so "X; Y" yields " Y", and a cell matches only when it is exactly equal,
        ' including case.
        Dim lista_wolne As String = Rejestr_Odczytaj("Dodatkowe dni wolne rozdzielone średnikiem", False).Trim
        If lista_wolne.Trim <> "" Then
            Dodatkowe_dni_Wolne.AddRange(lista_wolne.Trim.Split(";"))
        End If

        Dim Dodatkowe_dni_Swiateczne As New List(Of String)
        Dim lista_sw As String = Rejestr_Odczytaj("Dodatkowe dni świąteczne rozdzielone średnikiem", False).Trim
        If lista_sw.Trim <> "" Then
            Dodatkowe_dni_Swiateczne.AddRange(lista_sw.Trim.Split(";"))
        End If

        'sprawdzenie kolumny status
        If Not (TypeOf dt.Columns("status") Is DataColumn) Then
            Dim dt_col_status As New DataColumn("status")
            dt.Columns.Add(dt_col_status)
            DataGridView1.DataSource = dt
            ' Puts the status column first in the grid view.
            DataGridView1.Columns(dt_col_status.ColumnName).DisplayIndex = 0
        End If


        Try

            ' A zone is required because every working day entry is assigned the selected zone.
            If ComboBox_Strefa.Text <> "" Then

                TSL_Status.Text = "Logowanie do Optimy..."
                ' If the login fails, the row loop is skipped, and rows keep their previous status
                ' before the colouring below.
                If JK_CDN_Logowanie_OPT("KB;PK", ComboBox_Bazy_Wielofirmowosc, New CDNBase.ApplicationClass(), JK_OPT_Login, False, Nothing, True) Then
                    For Each w As DataRow In dt.Rows

                        ' Each row gets its own session and employee collection, so the Save
                        ' further down covers only that employee's days.
                        JK_OPT_Sesja = JK_OPT_Login.CreateSession
                        Dim JK_pracownicy As CDNPrac.Pracownicy = JK_OPT_Sesja.CreateObject("CDN.Pracownicy")

                        Dim JK_Pracownik As CDNPrac.Pracownik
                        Dim JK_Znaleziono_Pracownika As Boolean
                        JK_Znaleziono_Pracownika = False
                        If RB_Nazwisko.Checked Then
                            'sprawdzenie kodu pracownika po nazwisku
                            Dim JK_Pracownicy_SQL As DataTable = Tabela_Select("PRI_Kod as Pracownik", "CDN.Pracidx", "rtrim(PRI_Nazwisko) + N' ' + rtrim(PRI_Imie1) = '" & w.Item("pracownik").ToString.Trim.Replace("'", "''") & "'", "", False, 0)
                            If JK_Pracownicy_SQL.Rows.Count > 0 Then
                                ' The SQL lookup only supplies the code, and the employee object
                                ' is then fetched from the collection by PRA_Kod.
                                JK_Pracownik = JK_pracownicy.Item("PRA_Kod = '" & JK_Pracownicy_SQL.Rows(0).Item("Pracownik") & "'")
                                JK_Znaleziono_Pracownika = True
                            End If
                        ElseIf RB_Imie.Checked Then
                            'sprawdzenie kodu pracownika po imieniu
                            Dim JK_Pracownicy_SQL As DataTable = Tabela_Select("PRI_Kod as Pracownik", "CDN.Pracidx", "rtrim(PRI_Imie1) + N' ' + rtrim(PRI_Nazwisko) = '" & w.Item("pracownik").ToString.Trim.Replace("'", "''") & "'", "", False, 0)
                            If JK_Pracownicy_SQL.Rows.Count > 0 Then
                                JK_Pracownik = JK_pracownicy.Item("PRA_Kod = '" & JK_Pracownicy_SQL.Rows(0).Item("Pracownik") & "'")
                                JK_Znaleziono_Pracownika = True
                            End If
                        ElseIf RB_Akronim.Checked Then
                            'sprawdzenie kodu pracownika po manualnym wprowadzeniu
                            Dim JK_Pracownicy_SQL As DataTable = Tabela_Select("PRI_Kod as Pracownik", "CDN.Pracidx", "PRi_Kod = '" & w.Item("Akronim").ToString.Trim.Replace("'", "''") & "' ", "", False, 0)
                            If JK_Pracownicy_SQL.Rows.Count > 0 Then
                                JK_Pracownik = JK_pracownicy.Item("PRA_Kod = '" & w.Item("Akronim").ToString.Trim.Replace("'", "''") & "'")
                                JK_Znaleziono_Pracownika = True
                            End If
                        Else
                            'sprawdzenie kodu pracownika po manualnym wprowadzeniu
                            Dim JK_Pracownicy_SQL As DataTable = Tabela_Select("PRI_Kod as Pracownik", "CDN.Pracidx", "PRi_Kod = '" & w.Item("Akronim").ToString.Trim.Replace("'", "''") & "' ", "", False, 0)
                            If JK_Pracownicy_SQL.Rows.Count > 0 Then
                                JK_Pracownik = JK_pracownicy.Item("PRA_Kod = '" & w.Item("Akronim").ToString.Trim.Replace("'", "''") & "'")
                                JK_Znaleziono_Pracownika = True
                            End If
                        End If

                        ' Without a match nothing is written for this row.
                        If JK_Znaleziono_Pracownika Then

                            TSL_Status.Text = "Importuję dane pracownika" & vbNewLine & JK_Pracownik.ImieNazwiskoKod
                            w("status") = ""
                            ' Every column except status, pracownik and akronim is a day column,
                            ' and the names are compared without regard to case.
                            For Each r As DataColumn In dt.Columns
                                If r.ColumnName.ToUpper <> "status".ToUpper And r.ColumnName.ToUpper <> "pracownik".ToUpper And r.ColumnName.ToUpper <> "akronim".ToUpper Then
                                    ' The date comes from the column name. For example,
                                    ' "[2024-03-12]" gives day 12, which the demo version skips,
                                    ' so it writes only days 1 to 10. The full version writes
                                    ' every day.
                                    If _Czy_Wersja_Demo = False OrElse (_Czy_Wersja_Demo And CDate(r.ColumnName.Replace("[", "").Replace("]", "")).Day <= 10) Then
                                        Try
                                            ' The cell is read before the plan day is replaced, so
                                            ' a cell that cannot be written keeps the previous
                                            ' plan. An empty cell leaves the day as it is. A value
                                            ' that is no day-off code is read here as whole hours
                                            ' "from-to" of a day, so "7:30-15" or "8-24" fails here.
                                            If w(r.ColumnName) & "" = "" Then Continue For
                                            Dim godzina_od As Date
                                            Dim godzina_do As Date
                                            ' Built-in codes and the two extra lists mark free
                                            ' days. Any other value is split on "-": "7-15" gives
                                            ' "1899-12-30 07:00:00" and "1899-12-30 15:00:00",
                                            ' converted to Date. The time sits on the OLE
                                            ' Automation base date, the same date the free-day
                                            ' branches use for their zero hours.
                                            If Not {"WH", "W5", "ND", "ŚW", "WW", "WN", "WŚ"}.Contains(w(r.ColumnName)) And Not Dodatkowe_dni_Swiateczne.Contains(w(r.ColumnName)) And Not Dodatkowe_dni_Wolne.Contains(w(r.ColumnName)) Then
                                                godzina_od = "1899-12-30 " & Format(CInt(w(r.ColumnName).ToString.Split("-")(0)), "00") & ":00:00"
                                                godzina_do = "1899-12-30 " & Format(CInt(w(r.ColumnName).ToString.Split("-")(1)), "00") & ":00:00"
                                            End If

                                            Dim JPlanPracy As PlanPracy = JK_Pracownik.PlanPracy

                                            Dim JDzien As DzienPlanuClass
                                            Dim JDzien_Godziny As ClientCollectionClass

                                            Try
                                                ' Any exception while reading, deleting or re-adding
                                                ' the day falls to the catch, which only adds the
                                                ' day anew. On the normal path the day read here is
                                                ' replaced by the one AddNew returns.
                                                JDzien = JPlanPracy.Dzien(CDate(r.ColumnName.Replace("[", "").Replace("]", "")))


                                                JPlanPracy.Delete(CDate(r.ColumnName.Replace("[", "").Replace("]", "")))
                                                JDzien = JPlanPracy.AddNew(CDate(r.ColumnName.Replace("[", "").Replace("]", "")))
                                                ' Both paths set the same source value and take the
                                                ' hour collection of the new day.
                                                JDzien.IDzien_set_Zrodlo(0)
                                                JDzien_Godziny = JDzien.IDzien_get_Godziny()
                                            Catch ex As Exception
                                                JDzien = JPlanPracy.AddNew(CDate(r.ColumnName.Replace("[", "").Replace("]", "")))
                                                JDzien.IDzien_set_Zrodlo(0)
                                                JDzien_Godziny = JDzien.IDzien_get_Godziny()
                                            End Try


                                            ' Each free-day branch follows the same steps: set the
                                            ' day type, attach the free-day description with the
                                            ' matching ODW_Symbol, clear all hours and add one
                                            ' 00:00 to 00:00 entry with LP 1. Built-in codes are
                                            ' tested before the extra lists, so an extra code
                                            ' equal to a built-in one takes the built-in branch.
                                            If w(r.ColumnName) = "WH" Then
                                                JDzien.Typ = TypyDniEnum.TypyDni_DzienWolny
                                                Dim JOpisyDnia As OpisyDzienWolny = JK_OPT_Sesja.CreateObject("CDN.OpisyDzienWolny")
                                                Dim JDzienWolny As OpisDzienWolny = JOpisyDnia.Item(" ODW_Symbol = 'WH' ")
                                                JDzien.OpisDzienWolny = JDzienWolny

                                                'usuwanie wszystkich reszt z godzin
                                                If JDzien_Godziny.Count > 0 Then
                                                    ' Hours are deleted from the last index down, so
                                                    ' removing one never shifts the index of an entry
                                                    ' still waiting to be deleted.
                                                    For i As Integer = JDzien_Godziny.Count - 1 To 0 Step -1
                                                        Dim JGodzina As GodzinaPlanuClass = JDzien_Godziny.Item(i)
                                                        JDzien_Godziny.DeleteSoft(JGodzina)
                                                    Next
                                                End If

                                                'ustawianie godzin zerowych
                                                Dim JK_Godzina As GodzinaPlanuClass = JDzien_Godziny.AddNew()
                                                JK_Godzina.LP = 1
                                                JK_Godzina.IGodzina_set_OdGodziny("1899-12-30 00:00:00")
                                                JK_Godzina.IGodzina_set_DoGodziny("1899-12-30 00:00:00")


                                            ElseIf w(r.ColumnName) = "W5" Then
                                                ' Same steps as WH, with the W5 description.
                                                JDzien.Typ = TypyDniEnum.TypyDni_DzienWolny

                                                Dim JOpisyDnia As OpisyDzienWolny = JK_OPT_Sesja.CreateObject("CDN.OpisyDzienWolny")
                                                Dim JDzienWolny As OpisDzienWolny = JOpisyDnia.Item(" ODW_Symbol = 'W5' ")
                                                JDzien.OpisDzienWolny = JDzienWolny

                                                'usuwanie wszystkich reszt z godzin
                                                If JDzien_Godziny.Count > 0 Then
                                                    For i As Integer = JDzien_Godziny.Count - 1 To 0 Step -1
                                                        Dim JGodzina As GodzinaPlanuClass = JDzien_Godziny.Item(i)
                                                        JDzien_Godziny.DeleteSoft(JGodzina)
                                                    Next
                                                End If

                                                'ustawianie godzin zerowych
                                                Dim JK_Godzina As GodzinaPlanuClass = JDzien_Godziny.AddNew()
                                                JK_Godzina.LP = 1
                                                JK_Godzina.IGodzina_set_OdGodziny("1899-12-30 00:00:00")
                                                JK_Godzina.IGodzina_set_DoGodziny("1899-12-30 00:00:00")

                                            ElseIf w(r.ColumnName) = "ND" Then
                                                ' Same steps as WH, with the ND description.
                                                JDzien.Typ = TypyDniEnum.TypyDni_DzienWolny

                                                Dim JOpisyDnia As OpisyDzienWolny = JK_OPT_Sesja.CreateObject("CDN.OpisyDzienWolny")
                                                Dim JDzienWolny As OpisDzienWolny = JOpisyDnia.Item(" ODW_Symbol = 'ND' ")
                                                JDzien.OpisDzienWolny = JDzienWolny

                                                'usuwanie wszystkich reszt z godzin
                                                If JDzien_Godziny.Count > 0 Then
                                                    For i As Integer = JDzien_Godziny.Count - 1 To 0 Step -1
                                                        Dim JGodzina As GodzinaPlanuClass = JDzien_Godziny.Item(i)
                                                        JDzien_Godziny.DeleteSoft(JGodzina)
                                                    Next
                                                End If

                                                'ustawianie godzin zerowych
                                                Dim JK_Godzina As GodzinaPlanuClass = JDzien_Godziny.AddNew()
                                                JK_Godzina.LP = 1
                                                JK_Godzina.IGodzina_set_OdGodziny("1899-12-30 00:00:00")
                                                JK_Godzina.IGodzina_set_DoGodziny("1899-12-30 00:00:00")
                                            ElseIf w(r.ColumnName) = "ŚW" Then
                                                ' ŚW is the only built-in code that sets the
                                                ' statutory free-day type, and the other built-in
                                                ' codes set the ordinary free-day type.
                                                JDzien.Typ = TypyDniEnum.TypyDni_DzienWolnyUstawowo

                                                Dim JOpisyDnia As OpisyDzienWolny = JK_OPT_Sesja.CreateObject("CDN.OpisyDzienWolny")
                                                Dim JDzienWolny As OpisDzienWolny = JOpisyDnia.Item(" ODW_Symbol = 'ŚW' ")
                                                JDzien.OpisDzienWolny = JDzienWolny

                                                'usuwanie wszystkich reszt z godzin
                                                If JDzien_Godziny.Count > 0 Then
                                                    For i As Integer = JDzien_Godziny.Count - 1 To 0 Step -1
                                                        Dim JGodzina As GodzinaPlanuClass = JDzien_Godziny.Item(i)
                                                        JDzien_Godziny.DeleteSoft(JGodzina)
                                                    Next
                                                End If

                                                'ustawianie godzin zerowych
                                                Dim JK_Godzina As GodzinaPlanuClass = JDzien_Godziny.AddNew()
                                                JK_Godzina.LP = 1
                                                JK_Godzina.IGodzina_set_OdGodziny("1899-12-30 00:00:00")
                                                JK_Godzina.IGodzina_set_DoGodziny("1899-12-30 00:00:00")

                                            ElseIf w(r.ColumnName) = "WW" Then
                                                ' Same steps as WH, with the WW description.
                                                JDzien.Typ = TypyDniEnum.TypyDni_DzienWolny

                                                Dim JOpisyDnia As OpisyDzienWolny = JK_OPT_Sesja.CreateObject("CDN.OpisyDzienWolny")
                                                Dim JDzienWolny As OpisDzienWolny = JOpisyDnia.Item(" ODW_Symbol = 'WW' ")
                                                JDzien.OpisDzienWolny = JDzienWolny

                                                'usuwanie wszystkich reszt z godzin
                                                If JDzien_Godziny.Count > 0 Then
                                                    For i As Integer = JDzien_Godziny.Count - 1 To 0 Step -1
                                                        Dim JGodzina As GodzinaPlanuClass = JDzien_Godziny.Item(i)
                                                        JDzien_Godziny.DeleteSoft(JGodzina)
                                                    Next
                                                End If

                                                'ustawianie godzin zerowych
                                                Dim JK_Godzina As GodzinaPlanuClass = JDzien_Godziny.AddNew()
                                                JK_Godzina.LP = 1
                                                JK_Godzina.IGodzina_set_OdGodziny("1899-12-30 00:00:00")
                                                JK_Godzina.IGodzina_set_DoGodziny("1899-12-30 00:00:00")
                                            ElseIf w(r.ColumnName) = "WN" Then
                                                ' Same steps as WH, with the WN description.
                                                JDzien.Typ = TypyDniEnum.TypyDni_DzienWolny

                                                Dim JOpisyDnia As OpisyDzienWolny = JK_OPT_Sesja.CreateObject("CDN.OpisyDzienWolny")
                                                Dim JDzienWolny As OpisDzienWolny = JOpisyDnia.Item(" ODW_Symbol = 'WN' ")
                                                JDzien.OpisDzienWolny = JDzienWolny

                                                'usuwanie wszystkich reszt z godzin
                                                If JDzien_Godziny.Count > 0 Then
                                                    For i As Integer = JDzien_Godziny.Count - 1 To 0 Step -1
                                                        Dim JGodzina As GodzinaPlanuClass = JDzien_Godziny.Item(i)
                                                        JDzien_Godziny.DeleteSoft(JGodzina)
                                                    Next
                                                End If

                                                'ustawianie godzin zerowych
                                                Dim JK_Godzina As GodzinaPlanuClass = JDzien_Godziny.AddNew()
                                                JK_Godzina.LP = 1
                                                JK_Godzina.IGodzina_set_OdGodziny("1899-12-30 00:00:00")
                                                JK_Godzina.IGodzina_set_DoGodziny("1899-12-30 00:00:00")
                                            ElseIf w(r.ColumnName) = "WŚ" Then
                                                ' Same steps as WH, with the WŚ description, but the
                                                ' day type stays ordinary free day.
                                                JDzien.Typ = TypyDniEnum.TypyDni_DzienWolny

                                                Dim JOpisyDnia As OpisyDzienWolny = JK_OPT_Sesja.CreateObject("CDN.OpisyDzienWolny")
                                                Dim JDzienWolny As OpisDzienWolny = JOpisyDnia.Item(" ODW_Symbol = 'WŚ' ")
                                                JDzien.OpisDzienWolny = JDzienWolny

                                                'usuwanie wszystkich reszt z godzin
                                                If JDzien_Godziny.Count > 0 Then
                                                    For i As Integer = JDzien_Godziny.Count - 1 To 0 Step -1
                                                        Dim JGodzina As GodzinaPlanuClass = JDzien_Godziny.Item(i)
                                                        JDzien_Godziny.DeleteSoft(JGodzina)
                                                    Next
                                                End If

                                                'ustawianie godzin zerowych
                                                Dim JK_Godzina As GodzinaPlanuClass = JDzien_Godziny.AddNew()
                                                JK_Godzina.LP = 1
                                                JK_Godzina.IGodzina_set_OdGodziny("1899-12-30 00:00:00")
                                                JK_Godzina.IGodzina_set_DoGodziny("1899-12-30 00:00:00")
                                            ElseIf Dodatkowe_dni_Swiateczne.Contains(w(r.ColumnName)) Then
                                                ' Extra holiday codes also set the statutory type. A
                                                ' code listed in both extra lists lands here,
                                                ' because this test comes before the free-day list.
                                                JDzien.Typ = TypyDniEnum.TypyDni_DzienWolnyUstawowo

                                                Dim JOpisyDnia As OpisyDzienWolny = JK_OPT_Sesja.CreateObject("CDN.OpisyDzienWolny")
                                                ' The cell text itself is the symbol, so a free-day
                                                ' description with exactly this ODW_Symbol must
                                                ' exist in Optima.
                                                Dim JDzienWolny As OpisDzienWolny = JOpisyDnia.Item(" ODW_Symbol = '" & w(r.ColumnName) & "' ")
                                                JDzien.OpisDzienWolny = JDzienWolny

                                                'usuwanie wszystkich reszt z godzin
                                                If JDzien_Godziny.Count > 0 Then
                                                    For i As Integer = JDzien_Godziny.Count - 1 To 0 Step -1
                                                        Dim JGodzina As GodzinaPlanuClass = JDzien_Godziny.Item(i)
                                                        JDzien_Godziny.DeleteSoft(JGodzina)
                                                    Next
                                                End If

                                                'ustawianie godzin zerowych
                                                Dim JK_Godzina As GodzinaPlanuClass = JDzien_Godziny.AddNew()
                                                JK_Godzina.LP = 1
                                                JK_Godzina.IGodzina_set_OdGodziny("1899-12-30 00:00:00")
                                                JK_Godzina.IGodzina_set_DoGodziny("1899-12-30 00:00:00")
                                            ElseIf Dodatkowe_dni_Wolne.Contains(w(r.ColumnName)) Then
                                                ' Extra free-day codes set the ordinary free-day
                                                ' type and look up their description by the cell
                                                ' text, as the holiday branch does.
                                                JDzien.Typ = TypyDniEnum.TypyDni_DzienWolny

                                                Dim JOpisyDnia As OpisyDzienWolny = JK_OPT_Sesja.CreateObject("CDN.OpisyDzienWolny")
                                                Dim JDzienWolny As OpisDzienWolny = JOpisyDnia.Item(" ODW_Symbol = '" & w(r.ColumnName) & "' ")
                                                JDzien.OpisDzienWolny = JDzienWolny

                                                'usuwanie wszystkich reszt z godzin
                                                If JDzien_Godziny.Count > 0 Then
                                                    For i As Integer = JDzien_Godziny.Count - 1 To 0 Step -1
                                                        Dim JGodzina As GodzinaPlanuClass = JDzien_Godziny.Item(i)
                                                        JDzien_Godziny.DeleteSoft(JGodzina)
                                                    Next
                                                End If

                                                'ustawianie godzin zerowych
                                                Dim JK_Godzina As GodzinaPlanuClass = JDzien_Godziny.AddNew()
                                                JK_Godzina.LP = 1
                                                JK_Godzina.IGodzina_set_OdGodziny("1899-12-30 00:00:00")
                                                JK_Godzina.IGodzina_set_DoGodziny("1899-12-30 00:00:00")
                                            Else
                                                ' A working day gets exactly one hour entry, from
                                                ' the parsed start to the parsed end, in the
                                                ' selected zone.
                                                JDzien.Typ = TypyDniEnum.TypyDni_DzienPracujacy


                                                'usuwanie wszystkich reszt z godzin
                                                If JDzien_Godziny.Count > 0 Then
                                                    For i As Integer = JDzien_Godziny.Count - 1 To 0 Step -1
                                                        Dim JGodzina As GodzinaPlanuClass = JDzien_Godziny.Item(i)
                                                        JDzien_Godziny.DeleteSoft(JGodzina)
                                                    Next
                                                End If
                                                'ustawianie godzin
                                                Dim JK_Godzina As GodzinaPlanuClass = JDzien_Godziny.AddNew()
                                                JK_Godzina.LP = 1

                                                ' Any other value was read above as whole hours
                                                ' "from-to", so "7-15" gives 07:00 to 15:00. A value
                                                ' such as "7:30-15" or plain text threw there, before
                                                ' the day was touched.
                                                JK_Godzina.IGodzina_set_OdGodziny(godzina_od)
                                                JK_Godzina.IGodzina_set_DoGodziny(godzina_do)

                                                Dim JK_Strefy As Strefy = JK_OPT_Sesja.CreateObject("CDN.Strefy")
                                                ' The zone is read again for each working day, using
                                                ' the combo box's DST_DstId as a numeric filter.
                                                Dim JK_Strefa As Strefa = JK_Strefy.Item(" DST_DstId = " & ComboBox_Strefa.SelectedValue & " ")
                                                JK_Godzina.IGodzina_set_Strefa(JK_Strefa)

                                            End If
                                        Catch ex As Exception
                                            ' Only the last failing day's message stays, because
                                            ' each failure overwrites the status. Days of this
                                            ' employee written before or after the failure are
                                            ' still saved below.
                                            w("status") = "niepowodzenie! => " & ex.Message

                                        End Try

                                    End If
                                End If

                            Next
                            TSL_Status.Text = "Zapisuję dane pracownika" & vbNewLine & JK_Pracownik.ImieNazwiskoKod

                            ' One Save per employee, after all day columns. If Save throws,
                            ' control jumps to the outer catch, and the rows not yet processed are
                            ' left untouched.
                            JK_OPT_Sesja.Save()
                            ' A new session is opened right after saving, and the next row then
                            ' opens its own session again before use.
                            JK_OPT_Sesja = JK_OPT_Login.CreateSession
                            ' A day that failed keeps its "niepowodzenie" status.
                            If w("status") = "" Then w("status") = "zaimportowano"
                            JK_Redukuj_Pamiec()
                        Else
                            ' A row with no matching employee is not written, and its status
                            ' explains why.
                            w("status") = "pominięto!" & vbNewLine & "brak pracownika"
                            TSL_Status.Text = "Brak pracownika" & vbNewLine & "[" & w("akronim") & "] " & w("pracownik")
                        End If


                    Next
                End If

            Else
                Label_Ostatnio.Text = "nie wybrano strefy!"

            End If

            ' Rebinding shows the status values written during the loop.
            DataGridView1.DataSource = dt


        Catch ex As Exception
            Label_Ostatnio.Text = "nie udało się zapisać danych! " & ex.Message
        End Try

        ' Every row whose status is not exactly "zaimportowano" turns red. This covers failed and
        ' skipped rows, and rows never reached because of a missing zone, a failed login or an
        ' exception.
        For Each r As DataGridViewRow In DataGridView1.Rows
            DataGridView1.AutoResizeRow(r.Index, DataGridViewAutoSizeRowMode.AllCells)
            If r.Cells("status").Value & "" <> "zaimportowano" Then
                r.Cells("status").Style.BackColor = Color.Red
                r.Cells("status").Style.SelectionBackColor = Color.Red
                r.Cells("status").Style.ApplyStyle(r.Cells("status").Style)
            End If
        Next

        TS_ProgressBar.Visible = False
        ' The Optima logout runs on every path once the try block ends, including after errors.
        Wylogowanie(Nothing, True)
        TSL_Status.Text = "Koniec importu."
        JK_Powiedz(False)
    End Sub

    ''' <summary>
    ''' Switches the SQL connection to the company chosen in the combo box and then reloads the zone
    ''' list from that database.
    ''' </summary>
    Private Sub ComboBox_Bazy_Wielofirmowosc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Bazy_Wielofirmowosc.SelectedIndexChanged
        ' The connection switch applies only when the license version is above 1, but the zone
        ' reload below runs for every version.
        If _Licencja_WersjaNr > 1 Then
            Dim JK_Firma_Wybrana As String() = ComboBox_Bazy_Wielofirmowosc.Text.Split(";")
            ' The combo text is split on ";" and its second part is used as the database name. A
            ' text without ";" throws when index 1 is read. The server name and credentials come
            ' from shared values, using integrated security when that flag is set.
            Dim connection_string As String = "Data Source=" & _Serwer & ";Initial Catalog=" & JK_Firma_Wybrana(1) & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
            Try
                ' Errors while closing the old connection, such as one never opened, are ignored,
                ' so the switch always goes on to the new connection.
                Connection_Baza.Close()
            Catch ex As Exception

            End Try
            Connection_Baza = New Data.SqlClient.SqlConnection(connection_string)
            Connection_Baza.Open()
            ' The shared command object is rebound to the new connection, with a 15-second timeout
            ' for text commands.
            Tabela_WykonajPolecenie_Baza_Command = New SqlClient.SqlCommand()
            Tabela_WykonajPolecenie_Baza_Command.Connection = Connection_Baza
            Tabela_WykonajPolecenie_Baza_Command.CommandTimeout = 15
            Tabela_WykonajPolecenie_Baza_Command.CommandType = CommandType.Text
            Tabela_STAT()
        End If

        ' The zones are reloaded so that the zone chosen for working days belongs to the current
        ' company.
        ComboBox_Strefa.DataSource = Tabela_Select("DST_DstId, DST_Nazwa", "CDN.DefinicjeStref", "", "", False, 0)

    End Sub

End Class
