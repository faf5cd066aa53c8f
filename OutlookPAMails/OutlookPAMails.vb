Imports System.ServiceProcess
Imports System.Threading

Public Class OutlookPAMails
    Inherits System.ServiceProcess.ServiceBase

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'OutlookPAMails overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add 
        ' another service to this process, change the following line to 
        ' create a second service object.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New OutlookPAMails}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        ' 
        'OutlookPAMails
        ' 
        Me.ServiceName = "OutlookPAMails"
    End Sub

    ''' <summary>
    ''' Held in a field so the timer stays referenced while the service runs.
    ''' </summary>
    Private mTimer As Threading.Timer

    Private Const TIMER_TICK_TIME_MINUTES As Integer = 0
    Private Const TIMER_TICK_TIME_SECONDS As Integer = 20

    Protected Overrides Sub OnStart(ByVal args() As String)
        Call AddServiceLog(LOG_TYPE.INFORMATION, "Service Started, Starting Thread.")
        Try
            ' One-shot timer: the first run starts 20 seconds after start-up, and the
            ' TimeSpan.Zero period means it does not repeat on its own.
            mTimer = New Timer(AddressOf Me.TimerCallBack, Nothing, New TimeSpan(0, TIMER_TICK_TIME_MINUTES, TIMER_TICK_TIME_SECONDS), TimeSpan.Zero)
            Call AddServiceLog(LOG_TYPE.INFORMATION, "Thread started, waiting for occuracne.")
        Catch ex As Exception
            AddServiceLog(LOG_TYPE.ERROR_CRASH, "Failed to start thread. " & ex.Message)
        End Try
    End Sub

    Protected Overrides Sub OnStop()
        AddServiceLog(LOG_TYPE.INFORMATION, "Service Stopped.")
    End Sub

    Sub TimerCallBack(ByVal data As Object)
        ' A new PAMails on each tick, so servers and receivers are read fresh on every run.
        Dim myPAMails As New PAMails
        Try
            myPAMails.SendReminderMails()
        Catch ex As Exception
            AddServiceLog(LOG_TYPE.ERROR_CRITICAL, "Failed to send reminder mails. " & ex.Message)
        End Try
        ' Re-armed only after the run finishes, failed or not, so runs never overlap. The 20
        ' seconds count from the end of one run.
        mTimer.Change(New TimeSpan(0, TIMER_TICK_TIME_MINUTES, TIMER_TICK_TIME_SECONDS), TimeSpan.Zero)
    End Sub
End Class
