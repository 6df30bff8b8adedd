Imports System.IO
Imports Xunit
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Import_DorreLor_PP

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The SQL Server stand-in, started once for the tests on its own port, with the settings pointed at it.
''' </summary>
Public Class Serwer_SQL
    Implements IDisposable

    Public Const Port As Integer = 14331
    Public Const P_Serwer As String = "Serwer SQL"
    Public Const P_Arkusz As String = "Nazwa arkusza z planem pracy"
    Public Const P_Swieta As String = "Dodatkowe dni świąteczne rozdzielone średnikiem"
    Public Const P_Wolne As String = "Dodatkowe dni wolne rozdzielone średnikiem"
    Private ReadOnly Proces As Process

    Public Sub New()
        Rejestr_Zapisz(P_Serwer, "localhost," & Port)
        Rejestr_Zapisz(P_Swieta, "")
        Rejestr_Zapisz(P_Wolne, "")
        Dim bin = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
        Dim serwer = Path.Combine(bin, "..", "..", "..", "..", "stubs", "SqlServer", "bin", Path.GetFileName(Path.GetDirectoryName(bin)), "net10.0", "SqlServer.dll")
        Proces = Process.Start(New ProcessStartInfo("dotnet", """" & serwer & """ " & Port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Proces.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Proces.Kill()
    End Sub
End Class

<CollectionDefinition("Serwer")>
Public Class Serwer_Kolekcja
    Implements ICollectionFixture(Of Serwer_SQL)
End Class

''' <summary>
''' Plays the user at the windows the program opens: reads and closes each message, chooses Plik in
''' the file dialog, and does Ustawienia in the settings window (closes it when Nothing).
''' </summary>
Public Module Uzytkownik
    Public ReadOnly Komunikaty As New List(Of String)
    Public Plik As String
    Public Ustawienia As Action(Of Form)
    Private Zegar As Timer

    Public Sub Pilnuj()
        Zegar?.Dispose()
        Komunikaty.Clear()
        Ustawienia = Nothing
        Zegar = New Timer With {.Interval = 50}
        AddHandler Zegar.Tick, AddressOf Zajrzyj
        Zegar.Start()
    End Sub

    Private Sub Zajrzyj(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            If f.Name = "Form_Komunikat" Then
                Komunikaty.Add(f.Controls("Label_Tekst").Text)
                CType(f.Controls("Button_OK"), Button).PerformClick()
            ElseIf f.Name = "Form_Ustawienia" Then
                If Ustawienia Is Nothing Then f.Close() Else Ustawienia(f)
            ElseIf f.GetType().Name = "DialogForm" Then
                f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Plik
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
            End If
        Next
    End Sub

    ''' <summary>In the settings window: sets a parameter and saves.</summary>
    Public Function Ustaw(Nazwa As String, Wartosc As String) As Action(Of Form)
        Return Sub(f)
                   Dim siatka As DataGridView = f.Controls("DataGridView_Parametry")
                   siatka.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = Nazwa).Cells(1).Value = Wartosc
                   CType(f.Controls("Button_Zapisz"), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>Form1 as the program starts it: constructed, shown and loaded.</summary>
    Public Function Otworz_Form1() As Form1
        Pilnuj()
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function
End Module
