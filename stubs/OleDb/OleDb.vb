' Stand-in for System.Data.OleDb and the ACE provider, which Mono lacks: the program's
' OleDbConnection, OleDbCommand and OleDbDataAdapter are pointed here after compilation (Przepnij).
' It reads .xls and .xlsx with ExcelDataReader and does what the program's connection string and
' query ask of the provider: Data Source is the file, the columns are F1, F2, … with row 0 kept as
' data (HDR=No), every value is text (IMEX=1), FROM [name$] is the sheet, and WHERE fN <> '' drops
' the rows whose column is empty. A missing file or sheet throws, as the provider does.
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports ExcelDataReader

Namespace OleDb
    Public Class OleDbConnection
        Inherits DbConnection

        Private Stan As ConnectionState = ConnectionState.Closed
        ' The rows of each sheet, by sheet name.
        Friend ReadOnly Arkusze As New Dictionary(Of String, List(Of Object()))(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ConnectionString As String)
            Me.ConnectionString = ConnectionString
        End Sub

        Public Overrides Property ConnectionString As String
        Public Overrides ReadOnly Property Database As String = ""
        Public Overrides ReadOnly Property ServerVersion As String = ""

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return New DbConnectionStringBuilder() With {.ConnectionString = ConnectionString}("Data Source").ToString
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return Stan
            End Get
        End Property

        Public Overrides Sub Open()
            Arkusze.Clear()
            Using plik = File.OpenRead(DataSource), czytnik = ExcelReaderFactory.CreateReader(plik)
                Do
                    Dim wiersze As New List(Of Object())
                    While czytnik.Read()
                        Dim w(czytnik.FieldCount - 1) As Object
                        For i = 0 To w.Length - 1
                            Dim v = czytnik.GetValue(i)
                            w(i) = If(v Is Nothing OrElse v.ToString = "", DBNull.Value, Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
                        Next
                        wiersze.Add(w)
                    End While
                    Arkusze(czytnik.Name) = wiersze
                Loop While czytnik.NextResult()
            End Using
            Stan = ConnectionState.Open
        End Sub

        Public Overrides Sub Close()
            Stan = ConnectionState.Closed
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function
    End Class

    Public Class OleDbCommand
        Inherits DbCommand

        Public Sub New(CommandText As String, Connection As OleDbConnection)
            Me.CommandText = CommandText
            DbConnection = Connection
        End Sub

        Public Overrides Property CommandText As String
        Public Overrides Property CommandTimeout As Integer
        Public Overrides Property CommandType As CommandType
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource
        Protected Overrides Property DbConnection As DbConnection
        Protected Overrides Property DbTransaction As DbTransaction

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Throw New NotSupportedException()
            End Get
        End Property

        ' SELECT * FROM [sheet$] [WHERE fN <> '']: a table of text columns F1, F2, ….
        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Dim m = Regex.Match(CommandText, "FROM\s*\[(.+?)\$?\](?:\s*WHERE\s+F(\d+)\s*<>\s*'')?", RegexOptions.IgnoreCase)
            Dim wiersze As List(Of Object()) = Nothing
            If Not m.Success OrElse Not CType(DbConnection, OleDbConnection).Arkusze.TryGetValue(m.Groups(1).Value, wiersze) Then
                Throw New InvalidOperationException("The sheet '" & m.Groups(1).Value & "$' is not in the workbook.")
            End If
            Dim tabela As New DataTable
            For i = 1 To If(wiersze.Count = 0, 0, wiersze.Max(Function(w) w.Length))
                tabela.Columns.Add("F" & i, GetType(String))
            Next
            For Each w In wiersze
                If Not m.Groups(2).Success OrElse w(CInt(m.Groups(2).Value) - 1) IsNot DBNull.Value Then tabela.Rows.Add(w)
            Next
            Return tabela.CreateDataReader()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Throw New NotSupportedException()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Throw New NotSupportedException()
        End Function

        Public Overrides Sub Prepare()
        End Sub

        Public Overrides Sub Cancel()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Throw New NotSupportedException()
        End Function
    End Class

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Sub New(SelectCommand As OleDbCommand)
            Me.SelectCommand = SelectCommand
        End Sub
    End Class
End Namespace
