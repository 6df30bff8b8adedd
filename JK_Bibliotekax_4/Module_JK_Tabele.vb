Imports System.Data.SqlClient

''' <summary>The connection to the company database and the tables read from it.</summary>
Public Module Module_JK_Tabele
    Public Connection_Baza As SqlConnection
    Public Tabela_WykonajPolecenie_Baza_Command As SqlCommand

    ''' <summary>
    ''' Reads "SELECT [DISTINCT] [TOP n] columns FROM table [WHERE …] [ORDER BY …]" from the
    ''' current database through the shared command.
    ''' </summary>
    Public Function Tabela_Select(Kolumny As String, Tabela As String, Warunek As String, Sortowanie As String,
                                  Optional Czy_Distinct As Boolean = False, Optional Top As Integer = 0) As DataTable
        Tabela_WykonajPolecenie_Baza_Command.CommandText = "SELECT " & If(Czy_Distinct, "DISTINCT ", "") & If(Top > 0, "TOP " & Top & " ", "") &
            Kolumny & " FROM " & Tabela & If(Warunek.Trim = "", "", " WHERE " & Warunek) & If(Sortowanie.Trim = "", "", " ORDER BY " & Sortowanie)
        Dim wynik As New DataTable
        Using adapter As New SqlDataAdapter(Tabela_WykonajPolecenie_Baza_Command)
            adapter.Fill(wynik)
        End Using
        Return wynik
    End Function

    ''' <summary>Readies the shared command for Connection_Baza, as after a change of company.</summary>
    Public Sub Tabela_STAT()
        If Tabela_WykonajPolecenie_Baza_Command Is Nothing Then Tabela_WykonajPolecenie_Baza_Command = New SqlCommand With {.CommandTimeout = 15}
        Tabela_WykonajPolecenie_Baza_Command.Connection = Connection_Baza
    End Sub
End Module
