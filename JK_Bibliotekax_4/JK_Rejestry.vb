Imports Microsoft.Win32

''' <summary>
''' The program's parameters: each is registered with its default, and what the user saves in the
''' settings window is kept in the current user's registry, under a key of this program.
''' </summary>
Public Module JK_Rejestry
    Public Class JK_Parametry
        Inherits Dictionary(Of String, String)

        ''' <summary>Registers a parameter and its default, in the order shown in the settings.</summary>
        Public Sub AddNew(Nazwa As String, Domyslna As String)
            Me(Nazwa) = Domyslna
        End Sub
    End Class

    Public ReadOnly MyApp_Par_Dodatkowe As New JK_Parametry
    Private ReadOnly Klucz As String = "Software\JK\" & Application.ProductName

    ''' <summary>
    ''' The saved value of a parameter, else its registered default. With Zapisz_Domyslna the
    ''' default is saved when nothing was.
    ''' </summary>
    Public Function Rejestr_Odczytaj(Nazwa As String, Optional Zapisz_Domyslna As Boolean = False) As String
        Using k = Registry.CurrentUser.CreateSubKey(Klucz)
            Dim wartosc = k.GetValue(Nazwa)
            If wartosc Is Nothing Then
                Dim domyslna As String = ""
                MyApp_Par_Dodatkowe.TryGetValue(Nazwa, domyslna)
                wartosc = If(domyslna, "")
                If Zapisz_Domyslna Then k.SetValue(Nazwa, wartosc)
            End If
            Return wartosc.ToString
        End Using
    End Function

    Public Sub Rejestr_Zapisz(Nazwa As String, Wartosc As String)
        Using k = Registry.CurrentUser.CreateSubKey(Klucz)
            k.SetValue(Nazwa, Wartosc)
        End Using
    End Sub

    ''' <summary>
    ''' The settings window: every registered parameter with its current value, editable; "Zapisz"
    ''' saves them all. True when the user saved.
    ''' </summary>
    Public Function JK_Ustawienia_Pokaz() As Boolean
        Using f As New Form With {.Name = "Form_Ustawienia", .Text = "Ustawienia", .Size = New Size(600, 360), .StartPosition = FormStartPosition.CenterScreen}
            Dim siatka As New DataGridView With {.Name = "DataGridView_Parametry", .Dock = DockStyle.Fill, .AllowUserToAddRows = False,
                .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
            siatka.Columns.Add("Parametr", "Parametr")
            siatka.Columns.Add("Wartosc", "Wartość")
            siatka.Columns(0).ReadOnly = True
            For Each nazwa In MyApp_Par_Dodatkowe.Keys
                siatka.Rows.Add(nazwa, Rejestr_Odczytaj(nazwa))
            Next
            Dim zapisz As New Button With {.Name = "Button_Zapisz", .Text = "Zapisz", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            f.Controls.AddRange({siatka, zapisz})
            If f.ShowDialog() <> DialogResult.OK Then Return False
            siatka.EndEdit()
            For Each r As DataGridViewRow In siatka.Rows
                Rejestr_Zapisz(r.Cells(0).Value, r.Cells(1).Value & "")
            Next
            Return True
        End Using
    End Function
End Module
