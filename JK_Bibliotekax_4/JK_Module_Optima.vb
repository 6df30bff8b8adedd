Imports System.Data.SqlClient

''' <summary>
''' The connection to Optima's SQL Server and the login into Optima. The connection and the Optima
''' operator are parameters of the program's settings.
''' </summary>
Public Module JK_Module_Optima
    Public JK_OPT_Login As CDNBase.Login
    Public JK_OPT_Sesja As CDNBase.Sesja

    Private Const P_Serwer As String = "Serwer SQL"
    Private Const P_Serwer_User As String = "Użytkownik SQL"
    Private Const P_Serwer_Haslo As String = "Hasło użytkownika SQL"
    Private Const P_Serwer_Integrated_Security As String = "Logowanie zintegrowane Windows"
    Private Const P_Baza As String = "Baza danych firmy"
    Private Const P_Operator As String = "Operator Optimy"
    Private Const P_Operator_Haslo As String = "Hasło operatora Optimy"

    Public ReadOnly Property _Serwer As String
        Get
            Return Rejestr_Odczytaj(P_Serwer)
        End Get
    End Property

    Public ReadOnly Property _Serwer_User As String
        Get
            Return Rejestr_Odczytaj(P_Serwer_User)
        End Get
    End Property

    Public ReadOnly Property _Serwer_Haslo As String
        Get
            Return Rejestr_Odczytaj(P_Serwer_Haslo)
        End Get
    End Property

    Public ReadOnly Property _Serwer_Integrated_Security As Boolean
        Get
            Return CBool(Rejestr_Odczytaj(P_Serwer_Integrated_Security))
        End Get
    End Property

    Public ReadOnly Property _Baza As String
        Get
            Return Rejestr_Odczytaj(P_Baza)
        End Get
    End Property

    ''' <summary>The connection string to a database on the server of the settings.</summary>
    Friend Function Connection_String(Baza As String) As String
        Dim b As New SqlConnectionStringBuilder With {.DataSource = _Serwer, .InitialCatalog = Baza, .IntegratedSecurity = _Serwer_Integrated_Security}
        If Not b.IntegratedSecurity Then
            b.UserID = _Serwer_User
            b.Password = _Serwer_Haslo
        End If
        Return b.ConnectionString
    End Function

    ''' <summary>
    ''' Opens Connection_Baza from the settings and sets Forma.Tag to True. When it can't, it tells
    ''' the user why (Czy_Komunikat) and offers the settings window (Czy_Ustawienia) to try again;
    ''' when the user gives up, Forma.Tag is False. Moduly names the Optima modules of the program.
    ''' </summary>
    Public Sub Ustal_Connection(Forma As Form, Czy_Komunikat As Boolean, Moduly As String, Czy_Ustawienia As Boolean)
        MyApp_Par_Dodatkowe.AddNew(P_Serwer, "localhost")
        MyApp_Par_Dodatkowe.AddNew(P_Serwer_User, "sa")
        MyApp_Par_Dodatkowe.AddNew(P_Serwer_Haslo, "")
        MyApp_Par_Dodatkowe.AddNew(P_Serwer_Integrated_Security, "False")
        MyApp_Par_Dodatkowe.AddNew(P_Baza, "CDN_Firma_Demo")
        MyApp_Par_Dodatkowe.AddNew(P_Operator, "ADMIN")
        MyApp_Par_Dodatkowe.AddNew(P_Operator_Haslo, "")
        Do
            Try
                Connection_Baza = New SqlConnection(Connection_String(_Baza))
                Connection_Baza.Open()
                Tabela_STAT()
                Forma.Tag = True
                Return
            Catch ex As Exception
                If Czy_Komunikat Then JK_Komunikat(_Tlo._Czerwone, _Ikona._Error, "Brak połączenia z bazą danych",
                    "Nie udało się połączyć z bazą " & _Baza & " na serwerze " & _Serwer & ":|" & ex.Message & "||Popraw ustawienia połączenia.")
            End Try
        Loop While Czy_Ustawienia AndAlso JK_Ustawienia_Pokaz()
        Forma.Tag = False
    End Sub

    ''' <summary>
    ''' Logs into Optima with the operator of the settings (or Operator_), into the company chosen
    ''' in Combo_Firma ("Name;Database"). With Czy_Przeloguj a login already held is released first;
    ''' with Czy_Komunikat a failure is told to the user. True when logged in.
    ''' </summary>
    Public Function JK_CDN_Logowanie_OPT(Moduly As String, Combo_Firma As ComboBox, Aplikacja As CDNBase.ApplicationClass, ByRef Login As CDNBase.Login,
                                         Optional Czy_Przeloguj As Boolean = False, Optional Operator_ As String = Nothing, Optional Czy_Komunikat As Boolean = True) As Boolean
        If Czy_Przeloguj Then Wylogowanie(Nothing, True)
        Try
            Login = Aplikacja.Login(If(Operator_, Rejestr_Odczytaj(P_Operator)), Rejestr_Odczytaj(P_Operator_Haslo), Combo_Firma.Text.Split(";"c)(0), Moduly)
            Return True
        Catch ex As Exception
            If Czy_Komunikat Then JK_Komunikat(, _Ikona._Error, "Logowanie do Optimy", ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Logs out of Optima and releases the session and the login (with Czy_Zwolnij, the memory too).</summary>
    Public Sub Wylogowanie(Pasek As ToolStripStatusLabel, Czy_Zwolnij As Boolean)
        JK_OPT_Sesja = Nothing
        JK_OPT_Login = Nothing
        If Pasek IsNot Nothing Then Pasek.Text = "Wylogowano z Optimy."
        If Czy_Zwolnij Then JK_Redukuj_Pamiec()
    End Sub
End Module
