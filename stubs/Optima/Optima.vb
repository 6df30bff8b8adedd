' Stand-in for Optima's COM type libraries CDNBase, CDNPrac and OP_KALBLib: Optima is a host program
' that can't be had here, and there is no COM. It holds only what the program and its library call.
' Each employee's plan days are kept for the life of the process; what a session changes counts after
' Save, which prints each saved day on standard output. Every value comes from the calls.
Imports System.Text.RegularExpressions

Namespace CDNBase
    Public Class ApplicationClass
        ''' <summary>
        ''' Every argument is ignored and a login is always returned, so a wrong operator, password
        ''' or company never fails here as it would in Optima.
        ''' </summary>
        Public Function Login(Operator_ As String, Haslo As String, Firma As String, Moduly As String) As Login
            Return New Login()
        End Function
    End Class

    Public Class Login
        Public Function CreateSession() As Sesja
            Return New Sesja()
        End Function
    End Class

    Public Class Sesja
        ' The days this session changed, by employee code and date; Nothing marks a deleted day.
        Friend ReadOnly Zmiany As New Dictionary(Of String, OP_KALBLib.DzienPlanuClass)

        Public Function CreateObject(ProgId As String) As Object
            Select Case ProgId
                Case "CDN.Pracownicy" : Return New CDNPrac.Pracownicy(Me)
                Case "CDN.OpisyDzienWolny" : Return New OP_KALBLib.OpisyDzienWolny()
                Case "CDN.Strefy" : Return New OP_KALBLib.Strefy()
            End Select
            Throw New ArgumentException("Nieznany obiekt: " & ProgId)
        End Function

        Public Sub Save()
            For Each z In Zmiany
                If z.Value Is Nothing Then
                    OP_KALBLib.PlanPracy.Zapisane.Remove(z.Key)
                    Continue For
                End If
                OP_KALBLib.PlanPracy.Zapisane(z.Key) = z.Value
                Dim d = z.Value
                Dim godziny = String.Join(" ", d.Godziny.Elementy.Cast(Of OP_KALBLib.GodzinaPlanuClass).Select(
                    Function(g) g.Od.ToString("HH:mm") & "-" & g.Do_.ToString("HH:mm") & If(g.Strefa Is Nothing, "", "@" & g.Strefa.Id)))
                Console.WriteLine("PLAN {0} {1:yyyy-MM-dd} {2} {3} {4}", z.Key.Split("|"c)(0), d.Data, d.Typ,
                                  If(d.OpisDzienWolny Is Nothing, "-", d.OpisDzienWolny.Symbol), godziny)
            Next
            Zmiany.Clear()
        End Sub
    End Class

    Public Class ClientCollectionClass
        Friend ReadOnly Elementy As New List(Of Object)

        Public ReadOnly Property Count As Integer
            Get
                Return Elementy.Count
            End Get
        End Property

        Public Function Item(Index As Integer) As Object
            Return Elementy(Index)
        End Function

        Public Function AddNew() As Object
            Dim g As New OP_KALBLib.GodzinaPlanuClass()
            Elementy.Add(g)
            Return g
        End Function

        Public Sub DeleteSoft(Element As Object)
            Elementy.Remove(Element)
        End Sub
    End Class

    Friend Module Filtry
        ' The value of a filter such as "PRA_Kod = 'K1'" or " DST_DstId = 3 ".
        Friend Function Wartosc(Filtr As String) As String
            Dim m = Regex.Match(Filtr, "=\s*(?:'(.*)'|(\S+))\s*$")
            If Not m.Success Then Throw New ArgumentException("Niepoprawny filtr: " & Filtr)
            Return If(m.Groups(1).Success, m.Groups(1).Value.Replace("''", "'"), m.Groups(2).Value)
        End Function
    End Module
End Namespace

Namespace CDNPrac
    Public Class Pracownicy
        Private ReadOnly Sesja As CDNBase.Sesja

        Friend Sub New(Sesja As CDNBase.Sesja)
            Me.Sesja = Sesja
        End Sub

        Public Function Item(Filtr As String) As Pracownik
            Return New Pracownik With {.Sesja = Sesja, .Kod = CDNBase.Wartosc(Filtr)}
        End Function
    End Class

    Public Class Pracownik
        Friend Sesja As CDNBase.Sesja
        Friend Kod As String

        Public ReadOnly Property PlanPracy As OP_KALBLib.PlanPracy
            Get
                Return New OP_KALBLib.PlanPracy(Sesja, Kod)
            End Get
        End Property

        Public ReadOnly Property ImieNazwiskoKod As String
            Get
                Return Kod
            End Get
        End Property
    End Class
End Namespace

Namespace OP_KALBLib
    Public Enum TypyDniEnum
        TypyDni_DzienPracujacy = 1
        TypyDni_DzienWolny = 2
        TypyDni_DzienWolnyUstawowo = 3
    End Enum

    Public Class PlanPracy
        ' The saved days of every employee, by "code|date".
        Friend Shared ReadOnly Zapisane As New Dictionary(Of String, DzienPlanuClass)
        Private ReadOnly Sesja As CDNBase.Sesja
        Private ReadOnly Kod As String

        Friend Sub New(Sesja As CDNBase.Sesja, Kod As String)
            Me.Sesja = Sesja
            Me.Kod = Kod
        End Sub

        Private Function Klucz(Data As Date) As String
            Return Kod & "|" & Data.ToString("yyyy-MM-dd")
        End Function

        Public Function Dzien(Data As Date) As DzienPlanuClass
            Dim d As DzienPlanuClass = Nothing
            If Not Sesja.Zmiany.TryGetValue(Klucz(Data), d) AndAlso Not Zapisane.TryGetValue(Klucz(Data), d) OrElse d Is Nothing Then
                Throw New ArgumentException("Brak dnia " & Data.ToString("yyyy-MM-dd") & " w planie pracownika " & Kod)
            End If
            Return d
        End Function

        Public Sub Delete(Data As Date)
            Sesja.Zmiany(Klucz(Data)) = Nothing
        End Sub

        Public Function AddNew(Data As Date) As DzienPlanuClass
            Dim d As New DzienPlanuClass With {.Data = Data}
            Sesja.Zmiany(Klucz(Data)) = d
            Return d
        End Function
    End Class

    Public Class DzienPlanuClass
        Friend Data As Date
        Friend ReadOnly Godziny As New CDNBase.ClientCollectionClass
        Public Property Typ As TypyDniEnum
        Public Property OpisDzienWolny As OpisDzienWolny

        Public Sub IDzien_set_Zrodlo(Zrodlo As Integer)
        End Sub

        Public Function IDzien_get_Godziny() As CDNBase.ClientCollectionClass
            Return Godziny
        End Function
    End Class

    Public Class GodzinaPlanuClass
        Friend Od, Do_ As Date
        Friend Strefa As Strefa
        Public Property LP As Integer

        Public Sub IGodzina_set_OdGodziny(Godzina As Date)
            Od = Godzina
        End Sub

        Public Sub IGodzina_set_DoGodziny(Godzina As Date)
            Do_ = Godzina
        End Sub

        Public Sub IGodzina_set_Strefa(Strefa As Strefa)
            Me.Strefa = Strefa
        End Sub
    End Class

    Public Class OpisyDzienWolny
        Public Function Item(Filtr As String) As OpisDzienWolny
            Return New OpisDzienWolny With {.Symbol = CDNBase.Wartosc(Filtr)}
        End Function
    End Class

    Public Class OpisDzienWolny
        Friend Symbol As String
    End Class

    Public Class Strefy
        Public Function Item(Filtr As String) As Strefa
            Return New Strefa With {.Id = CDNBase.Wartosc(Filtr)}
        End Function
    End Class

    Public Class Strefa
        Friend Id As String
    End Class
End Namespace
