' Holds state shared across the add-in, plus the database helpers the rest of the code goes
' through. Paths are resolved from the folder of the running assembly, and the database is the
' OutlookPA.mdb file beside it, opened through the Jet OLE DB provider with a password.
' ExecuteQuery and ExecuteNonQuery each open a fresh connection per call, run the SQL text as
' given, and close it. On failure they show a message box, log, and return Nothing or -1 rather
' than throwing. oApplication and ProgId are filled in by Connect.OnConnection.
Imports System.IO
Imports System.Data.OleDb
Imports System.Reflection
Imports Outlook = Microsoft.Office.Interop.Outlook
Module DataHandler
    ''' <summary>
    ''' Appends a backslash only when it is missing, so a folder X\Bin becomes X\Bin\ and callers
    ''' can append file names directly.
    ''' </summary>
    Public ReadOnly Property AddinRoot() As String
        Get
            Dim callingRoot As String
            callingRoot = New FileInfo(Assembly.GetExecutingAssembly().Location).Directory.FullName

            If callingRoot.EndsWith("\") Then
                Return callingRoot
            Else
                Return callingRoot & "\"
            End If

        End Get
    End Property

    ''' <summary>
    ''' Same folder as AddinRoot, with the database file name joined by exactly one backslash.
    ''' </summary>
    Public ReadOnly Property DBPath() As String
        Get
            Dim callingRoot As String
            callingRoot = New FileInfo(Assembly.GetExecutingAssembly().Location).Directory.FullName
            If callingRoot.EndsWith("\") Then
                callingRoot &= "OutlookPA.mdb"
            Else
                callingRoot &= "\OutlookPA.mdb"
            End If
            Return callingRoot
        End Get
    End Property

    Dim mAsm As [Assembly]

    Public oApplication As Outlook.Application
    Public ProgId As String = ""

    Private Const DB_PASSWORD As String = "<DB_PASSWORD>"

    ''' <summary>
    ''' Rebuilt from DBPath on each call, so it always points at the database beside the loaded
    ''' assembly.
    ''' </summary>
    Private ReadOnly Property ConnectionString() As String
        Get
            Dim mPath As String = DBPath
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mPath & ";Jet OLEDB:Database Password=" & DB_PASSWORD & ";"
        End Get
    End Property

    Public Function ExecuteQuery(ByVal sql As String, Optional ByVal conString As String = "") As DataTable
        Dim mConnection As OleDbConnection
        ' An empty conString selects the add-in's own database; any other value is used as the
        ' whole connection string.
        If conString = "" Then
            mConnection = New OleDbConnection(ConnectionString)
        Else
            mConnection = New OleDbConnection(conString)
        End If

        Try
            mConnection.Open()
            Dim dt As New DataTable      'Create a new DataTable to fill.
            Dim cmd As New OleDbCommand(sql, mConnection)    'Configure a new Command.
            Dim da As New OleDbDataAdapter(cmd)              'Configure a new Adapter.
            da.Fill(dt)                                      'Fill the DataTable.
            da.Dispose()
            cmd.Dispose()
            ' Closing again in Finally does no harm, as Close on an already closed connection does
            ' nothing.
            mConnection.Close()
            Return dt
        Catch ex As Exception
            MsgBox("Error in Executing Query: " & ex.Message & vbCrLf & _
                "Query: " & sql)

            AddToLog(LOG_TYPE.ERROR_CRITICAL, "Failed to execute query: " & sql & vbCrLf & "Error message is: " & ex.Message, Nothing)
            ' Callers receive Nothing here and must check for it before reading Rows.
            Return Nothing
        Finally
            mConnection.Close()
        End Try

    End Function

    Public Function ExecuteNonQuery(ByVal sql As String, Optional ByVal conString As String = "") As Integer
        Dim mConnection As OleDbConnection
        If conString = "" Then
            mConnection = New OleDbConnection(ConnectionString)
        Else
            mConnection = New OleDbConnection(conString)
        End If

        Try
            mConnection.Open()
            Dim cmd As New OleDbCommand(sql, mConnection)
            Dim cnt As Integer
            cnt = cmd.ExecuteNonQuery()
            cmd.Dispose()
            mConnection.Close()
            Return cnt
        Catch ex As Exception
            MsgBox("Error in Executing Non Query: " & ex.Message & vbCrLf & _
                "Query: " & sql)
            AddToLog(LOG_TYPE.ERROR_CRITICAL, "Failed to execute non query: " & sql & vbCrLf & "Error message is: " & ex.Message, Nothing)

            ' -1 marks failure, which keeps it distinct from a successful statement that affected
            ' 0 rows.
            Return -1
        Finally
            mConnection.Close()
        End Try
    End Function

    Public Function GetNextId(ByVal table As String, ByVal col As String) As Integer
        Dim dt As DataTable
        Dim sSql As String

        ' table and col are spliced into the SQL text, so they must be plain identifier names.
        sSql = "Select Max(" & col & ") from " & table

        dt = ExecuteQuery(sSql)

        ' MAX over an empty table yields one row holding DBNull, so the first id is 1; otherwise a
        ' maximum of 41 gives 42.
        If dt.Rows(0).Item(0) Is DBNull.Value Then Return 1
        Return CInt(Val(dt.Rows(0).Item(0)) + 1)
    End Function
End Module
