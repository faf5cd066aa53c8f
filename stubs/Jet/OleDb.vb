' Stand-in for Jet's OLE DB provider (Microsoft.Jet.OLEDB.4.0), which is not to be had here: the
' System.Data.OleDb connection, command and adapter that the add-in and the service call, handing
' their SQL on to SQLite (Mono.Data.Sqlite) after translating the Jet syntax that SQLite does not read.
' It is compiled into each part as source, so that these types win over System.Data's own OleDb ones.
Imports System.Globalization
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Class OleDbConnection
        Friend ReadOnly Connection As SqliteConnection

        ''' <summary>
        ''' Only Data Source is taken, with Windows separators turned into this system's; a SQLite
        ''' file has no password.
        ''' </summary>
        Public Sub New(ByVal connectionString As String)
            Dim builder As New Common.DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            Dim path As String = CStr(builder("Data Source")).Replace("\"c, IO.Path.DirectorySeparatorChar)
            Connection = New SqliteConnection("Data Source=" & path)
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub
    End Class

    Friend Class OleDbCommand
        Implements IDisposable
        Friend ReadOnly Command As SqliteCommand

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            Command = New SqliteCommand(JetSql.ToSqlite(sql), connection.Connection)
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return Command.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Command.Dispose()
        End Sub
    End Class

    Friend Class OleDbDataAdapter
        Implements IDisposable
        Private ReadOnly Adapter As SqliteDataAdapter

        Public Sub New(ByVal command As OleDbCommand)
            Adapter = New SqliteDataAdapter(command.Command)
        End Sub

        Public Function Fill(ByVal table As DataTable) As Integer
            Return Adapter.Fill(table)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Adapter.Dispose()
        End Sub
    End Class

    Friend Module JetSql
        ''' <summary>
        ''' Outside quoted strings, #date# literals (month/day/year, as Jet reads them) become
        ''' 'yyyy-MM-dd HH:mm:ss' text, which keeps date order, and True/False become 1/0.
        ''' </summary>
        Public Function ToSqlite(ByVal sql As String) As String
            Dim result As New StringBuilder
            Dim quoted As Boolean = False
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                If c = "'"c Then
                    quoted = Not quoted
                ElseIf Not quoted AndAlso c = "#"c Then
                    Dim closing As Integer = sql.IndexOf("#"c, i + 1)
                    Dim value As Date = Date.Parse(sql.Substring(i + 1, closing - i - 1), CultureInfo.InvariantCulture)
                    result.Append(value.ToString("\'yyyy-MM-dd HH:mm:ss\'", CultureInfo.InvariantCulture))
                    i = closing + 1
                    Continue While
                ElseIf Not quoted AndAlso (Char.IsLetter(c) OrElse c = "_"c) Then
                    Dim wordEnd As Integer = i
                    While wordEnd < sql.Length AndAlso (Char.IsLetterOrDigit(sql(wordEnd)) OrElse sql(wordEnd) = "_"c)
                        wordEnd += 1
                    End While
                    Dim word As String = sql.Substring(i, wordEnd - i)
                    Select Case word.ToUpperInvariant()
                        Case "TRUE" : result.Append("1")
                        Case "FALSE" : result.Append("0")
                        Case Else : result.Append(word)
                    End Select
                    i = wordEnd
                    Continue While
                End If
                result.Append(c)
                i += 1
            End While
            Return result.ToString()
        End Function
    End Module

End Namespace
