' Provides the service's OleDb access to the Access database OutlookPA.mdb, which is looked for in
' the folder of the running assembly. The Jet connection string is built from that path.
' ExecuteQuery and ExecuteNonQuery each open their own connection per call and close it before
' returning, so no connection is shared between calls. Failures are written through AddServiceLog
' rather than thrown. GetNextId builds on ExecuteQuery to derive the next integer key for a table.
Imports System.Data.OleDb


Module mdlData
    Private Const DB_PASSWORD As String = "YOUR_DB_PASSWORD"
    Private mAsm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
    ''' <summary>
    ''' Always ends with a backslash, so callers can append a file name directly; for example C:\Svc
    ''' becomes C:\Svc\, while a drive root such as C:\ is returned unchanged.
    ''' </summary>
    Public ReadOnly Property AddinRoot() As String
        Get
            Dim root As String = New System.IO.FileInfo(mAsm.Location).Directory.FullName
            If root.EndsWith("\") Then
                Return root
            Else
                Return root & "\"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same folder as AddinRoot and adds a separator only when one is missing before the
    ''' file name.
    ''' </summary>
    Public ReadOnly Property DBPath() As String
        Get
            Dim root As String = New System.IO.FileInfo(mAsm.Location).Directory.FullName
            If root.EndsWith("\") Then
                root &= "OutlookPA.mdb"
            Else
                root &= "\OutlookPA.mdb"
            End If
            Return root
        End Get
    End Property

    Private ReadOnly Property ConnectionString() As String
        Get
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DBPath & ";Jet OLEDB:Database Password=" & DB_PASSWORD & ";"
        End Get
    End Property

    ''' <summary>
    ''' An empty conString uses the Jet connection to DBPath. On any failure this logs the error to
    ''' the service log and returns Nothing, not an empty table, so a caller that reads Rows gets a
    ''' NullReferenceException.
    ''' </summary>
    Public Function ExecuteQuery(ByVal sql As String, Optional ByVal conString As String = "") As DataTable
        Dim con As OleDbConnection
        If conString = "" Then
            con = New OleDbConnection(ConnectionString)
        Else
            con = New OleDbConnection(conString)
        End If
        ' The Finally block closes the connection even when Open or Fill throws; calling Close on
        ' an already closed OleDbConnection does nothing.
        Try
            con.Open()
            Dim table As New DataTable
            Dim cmd As New OleDbCommand(sql, con)
            Dim da As New OleDbDataAdapter(cmd)
            da.Fill(table)
            da.Dispose()
            cmd.Dispose()
            con.Close()
            Return table
        Catch ex As Exception
            AddServiceLog(LOG_TYPE.ERROR_CRITICAL, "Error in Executing Query: " & ex.Message & vbCrLf & "Query: " & sql)
            Return Nothing
        Finally
            con.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of affected rows, or -1 on failure, which is logged to the service log.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal sql As String, Optional ByVal conString As String = "") As Integer
        Dim con As OleDbConnection
        If conString = "" Then
            con = New OleDbConnection(ConnectionString)
        Else
            con = New OleDbConnection(conString)
        End If
        Try
            con.Open()
            Dim cmd As New OleDbCommand(sql, con)
            Dim result As Integer = cmd.ExecuteNonQuery()
            cmd.Dispose()
            con.Close()
            Return result
        Catch ex As Exception
            AddServiceLog(LOG_TYPE.ERROR_CRITICAL, "Error in Executing Non Query: " & ex.Message & vbCrLf & "Query: " & sql)
            Return -1
        Finally
            con.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the column's maximum plus one, so ids 1, 2 and 7 give 8. On an empty table Max
    ''' returns DBNull, so the first id is 1. The table and column names are placed into the SQL
    ''' text as given.
    ''' </summary>
    Public Function GetNextId(ByVal table As String, ByVal col As String) As Integer
        Dim sql As String = "Select Max(" & col & ") from " & table
        Dim dt As DataTable = ExecuteQuery(sql)

        If dt.Rows(0)(0) Is DBNull.Value Then
            Return 1
        Else
            Return Val(dt.Rows(0)(0)) + 1
        End If
    End Function
End Module
