' Stand-in for the SQL Server that holds Optima's databases: SQL Server can't be had here. It listens
' on loopback (port 1433, or the first argument) and speaks as much of TDS 7.4 as SqlClient uses for
' the program's statements: pre-login without encryption, login, SQL batches, result sets and errors.
' Each catalog is a SQLite database built at start from dane/<catalog>.sql and attached as the schema
' CDN; each statement is handed to it, changed only where the program's T-SQL needs what SQLite lacks.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Module SqlServer
    ReadOnly Katalogi As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(args As String())
        ' The catalogs are rebuilt from the scripts into a new folder for this process at each
        ' start, so nothing a client writes survives a restart, unlike SQL Server, which keeps its
        ' databases.
        Dim folder = Path.Combine(Path.GetTempPath(), "SqlServer-stand-in-" & Environment.ProcessId)
        Directory.CreateDirectory(folder)
        For Each skrypt In Directory.GetFiles(Path.Combine(AppContext.BaseDirectory, "dane"), "*.sql")
            Dim plik = Path.Combine(folder, Path.GetFileNameWithoutExtension(skrypt) & ".db")
            Using baza = Otworz(plik), polecenie = baza.CreateCommand()
                polecenie.CommandText = File.ReadAllText(skrypt)
                polecenie.ExecuteNonQuery()
            End Using
            Katalogi(Path.GetFileNameWithoutExtension(skrypt)) = plik
        Next
        Dim nasluch As New TcpListener(IPAddress.Loopback, If(args.Length > 0, CInt(args(0)), 1433))
        nasluch.Start()
        Console.WriteLine("SQL Server stand-in on port {0}, catalogs: {1}", CType(nasluch.LocalEndpoint, IPEndPoint).Port, String.Join(", ", Katalogi.Keys))
        Do
            Dim klient = nasluch.AcceptTcpClient()
            Dim watek As New Threading.Thread(Sub() Obsluz(klient)) With {.IsBackground = True}
            watek.Start()
        Loop
    End Sub

    ' An empty SQLite connection with the catalog's file attached as the schema CDN.
    Function Otworz(Plik As String) As SqliteConnection
        Dim baza As New SqliteConnection("Data Source=:memory:")
        baza.Open()
        Using polecenie = baza.CreateCommand()
            polecenie.CommandText = "ATTACH DATABASE $plik AS CDN"
            polecenie.Parameters.AddWithValue("$plik", Plik)
            polecenie.ExecuteNonQuery()
        End Using
        Return baza
    End Function

    Sub Obsluz(Klient As TcpClient)
        Dim baza As SqliteConnection = Nothing
        Try
            Using strumien = Klient.GetStream()
                Do
                    Dim typ As Byte
                    Dim dane = Czytaj(strumien, typ)
                    If dane Is Nothing Then Exit Do
                    Dim odp As New BinaryWriter(New MemoryStream)
                    Select Case typ
                        Case &H12 ' pre-login: version 14.0, no encryption
                            Dim opcje = {({0, 14, 0, 0, 0, 0, 0}), ({1, 2}), ({2, 0}), ({4, 0})}
                            Dim poz = opcje.Length * 5 + 1
                            For Each o In opcje
                                odp.Write({CByte(o(0)), CByte(poz >> 8), CByte(poz And 255), 0, CByte(o.Length - 1)})
                                poz += o.Length - 1
                            Next
                            odp.Write(CByte(255))
                            For Each o In opcje
                                odp.Write(o.Skip(1).Select(Function(b) CByte(b)).ToArray())
                            Next
                        Case &H10 ' login: the catalog is the database field
                            Dim katalog = Encoding.Unicode.GetString(dane, BitConverter.ToUInt16(dane, 68), BitConverter.ToUInt16(dane, 70) * 2)
                            ' Only the database name is read from the login: the user name and
                            ' password are never checked, whereas SQL Server refuses a login it
                            ' cannot authenticate.
                            If Not Katalogi.ContainsKey(katalog) Then
                                Blad(odp, 4060, "Cannot open database """ & katalog & """ requested by the login. The login failed.")
                                Wyslij(strumien, odp)
                                Exit Do
                            End If
                            baza = Otworz(Katalogi(katalog))
                            Zmiana(odp, 1, Tekst(katalog), Tekst(""))
                            Zmiana(odp, 4, Tekst("4096"), Tekst("4096"))
                            Zmiana(odp, 7, {CByte(5)}.Concat(Collation).ToArray(), {CByte(0)})
                            Dim ack As New BinaryWriter(New MemoryStream)
                            ack.Write({CByte(1), &H74, 0, 0, 4})
                            ack.Write(Tekst("SQL Server stand-in"))
                            ack.Write({CByte(14), 0, 0, 0})
                            Token(odp, &HAD, ack)
                            Koniec(odp, 0, 0, 0)
                        Case &H1 ' SQL batch, after its headers
                            Wykonaj(baza, Encoding.Unicode.GetString(dane, BitConverter.ToInt32(dane, 0), dane.Length - BitConverter.ToInt32(dane, 0)), odp)
                        Case &H6 ' attention
                            Koniec(odp, &H20, 0, 0)
                        ' A command with parameters, which SqlClient sends as an RPC request, gets
                        ' this error here, where SQL Server would run it.
                        Case Else
                            Blad(odp, 50000, "Request type " & typ & " is not supported by the stand-in.")
                    End Select
                    Wyslij(strumien, odp)
                Loop
            End Using
        Catch ex As IOException
        Finally
            baza?.Dispose()
            Klient.Dispose()
        End Try
    End Sub

    ' What SQLite lacks of the program's T-SQL: N'…' literals become '…', and + beside a string ||.
    Function Przetlumacz(Sql As String) As String
        Return Regex.Replace(Sql, "(?<!\w)N?'(?:[^']|'')*'|\+", Function(m)
                                                                      If m.Value <> "+" Then Return m.Value.TrimStart("N"c, "n"c)
                                                                      Dim przed = Sql.Substring(0, m.Index).TrimEnd(), po = Sql.Substring(m.Index + 1).TrimStart()
                                                                      ' + becomes || only beside a quoted literal; between
                                                                      ' two text columns it stays +, which SQLite
                                                                      ' evaluates as numeric addition, where SQL Server
                                                                      ' would join the strings.
                                                                      Return If(przed.EndsWith("'") OrElse Regex.IsMatch(po, "^N?'", RegexOptions.IgnoreCase), "||", "+")
                                                                  End Function, RegexOptions.IgnoreCase)
    End Function

    Sub Wykonaj(Baza As SqliteConnection, Sql As String, Odp As BinaryWriter)
        Try
            Using polecenie = Baza.CreateCommand()
                polecenie.CommandText = Przetlumacz(Sql)
                Using czytnik = polecenie.ExecuteReader()
                    Dim zestawy = 0
                    Do While czytnik.FieldCount > 0
                        Dim wiersze As New List(Of Object())
                        While czytnik.Read()
                            Dim w(czytnik.FieldCount - 1) As Object
                            czytnik.GetValues(w)
                            wiersze.Add(w)
                        End While
                        ' A column's type: its declared type, else that of its first value.
                        Dim typy = Enumerable.Range(0, czytnik.FieldCount).Select(Function(i)
                                Dim nazwa = czytnik.GetDataTypeName(i).ToUpperInvariant()
                                Dim wartosc = wiersze.Select(Function(w) w(i)).FirstOrDefault(Function(v) v IsNot DBNull.Value)
                                If nazwa.Contains("INT") OrElse nazwa = "" AndAlso TypeOf wartosc Is Long Then Return "I"
                                If nazwa.Contains("REAL") OrElse nazwa.Contains("FLOA") OrElse nazwa = "" AndAlso TypeOf wartosc Is Double Then Return "F"
                                ' Every other column, dates included, goes out as nvarchar text,
                                ' so SqlClient reads a date as a String rather than the DateTime
                                ' SQL Server would send.
                                Return "N"
                            End Function).ToArray()
                        Dim meta As New BinaryWriter(New MemoryStream)
                        meta.Write(CUShort(typy.Length))
                        For i = 0 To typy.Length - 1
                            meta.Write(0)
                            meta.Write(CUShort(1))
                            Select Case typy(i)
                                Case "I" : meta.Write({CByte(&H26), 4})
                                Case "F" : meta.Write({CByte(&H6D), 8})
                                Case Else
                                    meta.Write(CByte(&HE7))
                                    meta.Write(CUShort(8000))
                                    meta.Write(Collation)
                            End Select
                            meta.Write(Tekst(czytnik.GetName(i)))
                        Next
                        Odp.Write(CByte(&H81))
                        Odp.Write(CType(meta.BaseStream, MemoryStream).ToArray())
                        For Each w In wiersze
                            Odp.Write(CByte(&HD1))
                            For i = 0 To typy.Length - 1
                                If w(i) Is DBNull.Value Then
                                    If typy(i) = "N" Then Odp.Write(UShort.MaxValue) Else Odp.Write(CByte(0))
                                ElseIf typy(i) = "I" Then
                                    Odp.Write(CByte(4))
                                    Odp.Write(Convert.ToInt32(w(i)))
                                ElseIf typy(i) = "F" Then
                                    Odp.Write(CByte(8))
                                    Odp.Write(Convert.ToDouble(w(i)))
                                Else
                                    Dim bajty = Encoding.Unicode.GetBytes(Convert.ToString(w(i), Globalization.CultureInfo.InvariantCulture))
                                    Odp.Write(CUShort(bajty.Length))
                                    Odp.Write(bajty)
                                End If
                            Next
                        Next
                        zestawy += 1
                        Dim dalej = czytnik.NextResult()
                        Koniec(Odp, If(dalej, &H11, &H10), &HC1, wiersze.Count)
                        If Not dalej Then Exit Do
                    Loop
                    If zestawy = 0 Then Koniec(Odp, &H10, 0, Math.Max(czytnik.RecordsAffected, 0))
                End Using
            End Using
        Catch ex As SqliteException
            Blad(Odp, 50000, ex.Message)
        End Try
    End Sub

    ' B_VARCHAR: a length in characters, then UTF-16.
    Function Tekst(S As String) As Byte()
        Return {CByte(S.Length)}.Concat(Encoding.Unicode.GetBytes(S)).ToArray()
    End Function

    Sub Token(Odp As BinaryWriter, Typ As Byte, Tresc As BinaryWriter)
        Dim bajty = CType(Tresc.BaseStream, MemoryStream).ToArray()
        Odp.Write(Typ)
        Odp.Write(CUShort(bajty.Length))
        Odp.Write(bajty)
    End Sub

    Sub Zmiana(Odp As BinaryWriter, Typ As Byte, Nowa As Byte(), Stara As Byte())
        Dim t As New BinaryWriter(New MemoryStream)
        t.Write(Typ)
        t.Write(Nowa)
        t.Write(Stara)
        Token(Odp, &HE3, t)
    End Sub

    Sub Koniec(Odp As BinaryWriter, Stan As UShort, Polecenie As UShort, Wiersze As Long)
        Odp.Write(CByte(&HFD))
        Odp.Write(Stan)
        Odp.Write(Polecenie)
        Odp.Write(Wiersze)
    End Sub

    Sub Blad(Odp As BinaryWriter, Numer As Integer, Komunikat As String)
        Dim t As New BinaryWriter(New MemoryStream)
        t.Write(Numer)
        t.Write({CByte(1), 16})
        t.Write(CUShort(Komunikat.Length))
        t.Write(Encoding.Unicode.GetBytes(Komunikat))
        t.Write(Tekst("SqlServer"))
        t.Write(Tekst(""))
        t.Write(1)
        Token(Odp, &HAA, t)
        Koniec(Odp, 2, 0, 0)
    End Sub

    ' One message: the packets up to the one marked last; Nothing when the client has gone.
    Function Czytaj(Strumien As Stream, ByRef Typ As Byte) As Byte()
        Dim dane As New MemoryStream
        Do
            Dim naglowek = Dokladnie(Strumien, 8)
            If naglowek Is Nothing Then Return Nothing
            Typ = naglowek(0)
            dane.Write(Dokladnie(Strumien, naglowek(2) * 256 + naglowek(3) - 8))
            If (naglowek(1) And 1) = 1 Then Return dane.ToArray()
        Loop
    End Function

    Function Dokladnie(Strumien As Stream, Ile As Integer) As Byte()
        Dim bufor(Ile - 1) As Byte
        Dim jest = 0
        While jest < Ile
            Dim n = Strumien.Read(bufor, jest, Ile - jest)
            If n = 0 Then Return Nothing
            jest += n
        End While
        Return bufor
    End Function

    ' Sends a reply as tabular-result packets of at most 4096 bytes.
    Sub Wyslij(Strumien As Stream, Odp As BinaryWriter)
        Dim dane = CType(Odp.BaseStream, MemoryStream).ToArray()
        Dim poz = 0, nr = 1
        Do
            Dim ile = Math.Min(4088, dane.Length - poz)
            Dim ostatni = poz + ile = dane.Length
            Strumien.Write({CByte(4), If(ostatni, 1, 0), CByte((ile + 8) >> 8), CByte((ile + 8) And 255), 0, 0, CByte(nr And 255), 0})
            Strumien.Write(dane, poz, ile)
            poz += ile
            nr += 1
            If ostatni Then Exit Do
        Loop
    End Sub
End Module
