Imports System.Data.SqlClient

''' <summary>The companies of the Optima installation, read from its configuration database.</summary>
Public Module JK_Wielofirmowosc_Module
    Private Const Baza_Konfiguracyjna As String = "CDN_KNF_Konfiguracja"

    ''' <summary>
    ''' Fills the form's ComboBox_Bazy_Wielofirmowosc with "Name;Database" for each company and
    ''' selects the connected one. With Czy_Komunikat a failure is told to the user.
    ''' </summary>
    Public Sub JK_OPT_Wielofirmowosc(Forma As Form, Czy_Komunikat As Boolean)
        Dim combo As ComboBox = Forma.Controls.Find("ComboBox_Bazy_Wielofirmowosc", True)(0)
        combo.Items.Clear()
        Try
            Dim firmy As New DataTable
            Using polaczenie As New SqlConnection(Connection_String(Baza_Konfiguracyjna)),
                  adapter As New SqlDataAdapter("SELECT Baz_Nazwa, Baz_NazwaBazy FROM CDN.Bazy ORDER BY Baz_Nazwa", polaczenie)
                adapter.Fill(firmy)
            End Using
            For Each r As DataRow In firmy.Rows
                combo.Items.Add(r(0) & ";" & r(1))
                If String.Equals(r(1).ToString, Connection_Baza.Database, StringComparison.OrdinalIgnoreCase) Then combo.SelectedIndex = combo.Items.Count - 1
            Next
        Catch ex As Exception
            If Czy_Komunikat Then JK_Komunikat(, _Ikona._Error, "Lista firm", ex.Message)
        End Try
    End Sub
End Module
