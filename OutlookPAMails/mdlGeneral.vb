' Writes timestamped lines to ServiceLog.txt in the application base folder, tagging each line
' with the calling method's name and its LOG_TYPE. Whether logging is on comes from the Options
' table and is reread at most every ten minutes; between reads, or when the read returns no row,
' the last known value is kept, starting as True.
Imports System.IO
Imports System.Reflection

Public Enum LOG_TYPE
    INFORMATION = 1
    ERROR_NORMAL = 2
    ERROR_CRITICAL = 3
    ERROR_CRASH = 4
End Enum

Module mdlGeneral
    Private _bEnableServiceLog As Boolean = True
    Private _LastLogSettingChecked As Date = Date.MinValue
    Public ReadOnly Property EnableServiceLog() As Boolean
        Get
            If _LastLogSettingChecked = Date.MinValue Or _LastLogSettingChecked.AddMinutes(10) < Date.Now Then
                ' The timestamp is set before the query. If the query fails and logs through
                ' AddServiceLog, the nested EnableServiceLog call then returns the cached value
                ' instead of querying again.
                _LastLogSettingChecked = Date.Now
                Dim sql As String = "Select bEnableServiceLog From Options"
                Dim options As DataTable = ExecuteQuery(sql)

                If options Is Nothing OrElse options.Rows.Count = 0 Then
                    Return _bEnableServiceLog
                Else
                    _bEnableServiceLog = CBool(options.Rows(0)("bEnableServiceLog"))
                    Return _bEnableServiceLog
                End If
            End If

            Return _bEnableServiceLog
        End Get
    End Property
    Public Sub AddServiceLog(ByVal entryType As LOG_TYPE, ByVal logText As String)
        If EnableServiceLog = False Then Exit Sub

        Dim methodName As String = ""

        Dim trace As New System.Diagnostics.StackTrace()
        ' Frame 1 is the method that called AddServiceLog, for example StartSendingMails, and its
        ' name is appended in brackets.
        Dim frame As System.Diagnostics.StackFrame = trace.GetFrame(1)
        Dim method As System.Reflection.MethodInfo = frame.GetMethod
        methodName = method.Name

        If methodName Is Nothing Then methodName = ""

        AddServiceLog(logText & " [" & methodName & "][" & entryType.ToString & "]")
    End Sub

    Private Sub AddServiceLog(ByVal logText As String)
        Dim writer As New StreamWriter(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ServiceLog.txt"), True)
        writer.WriteLine(Date.Now & " : " & logText)
        writer.Close()
    End Sub

End Module
