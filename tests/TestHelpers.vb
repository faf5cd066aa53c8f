' What every test starts from: this run's own registry (never this machine's trial), a fresh
' OutlookPA.mdb from the shipped schema, Outlook with the add-in loaded as the example loads it, and
' an answerer for the windows the code opens modally.
Imports System.IO
Imports System.Reflection
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared state for every test: the shared constructor runs once per run, and the instance
''' constructor runs before each test to reset windows, database, log and trial. Tests run one at a
''' time because they share these files, this registry and the open forms.
''' </summary>
Public MustInherit Class TestBase
    ''' <summary>
    ''' Folder is the test assembly's directory. The registry, the database and the log all live
    ''' there.
    ''' </summary>
    Protected Shared ReadOnly Folder As String = Path.GetDirectoryName(GetType(TestBase).Assembly.Location)
    ''' <summary>
    ''' RepoRoot is two directories above Folder. The schema and the seed script are found from it.
    ''' </summary>
    Protected Shared ReadOnly RepoRoot As String = Path.GetFullPath(Path.Combine(Folder, "..", ".."))

    Shared Sub New()
        Dim registry As String = Path.Combine(Folder, "registry")
        ' Deleting a registry left by an earlier run means no old values carry over into this one.
        If Directory.Exists(registry) Then Directory.Delete(registry, True)
        ' This is set at process level before the script starts, so the child process inherits it
        ' and writes into the same registry.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registry)
        ' UseShellExecute False runs sh directly with this process's environment. WaitForExit
        ' makes sure the script has finished before any test runs, but its exit code is not
        ' checked.
        Dim seed As Process = Process.Start(New ProcessStartInfo("sh", Path.Combine(RepoRoot, "stubs", "Windows", "seed-productid.sh")) With {.UseShellExecute = False})
        seed.WaitForExit()
    End Sub

    Protected Sub New()
        ' ToList takes a snapshot first, because closing a form removes it from OpenForms while
        ' the loop is still going.
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToList()
            window.Close()
        Next
        Dim database As String = Path.Combine(Folder, "OutlookPA.mdb")
        ' File.Delete does nothing when the file is missing, so the first test also starts from an
        ' empty file.
        File.Delete(database)
        Using connection As New SqliteConnection("Data Source=" & database)
            connection.Open()
            ' The whole schema script is sent as one command, so each test gets a freshly built
            ' database.
            Using command As New SqliteCommand(File.ReadAllText(Path.Combine(RepoRoot, "OutlookPA", "OutlookPA.sql")), connection)
                command.ExecuteNonQuery()
            End Using
        End Using
        ' The log is removed so that each test only sees lines it wrote itself.
        File.Delete(Path.Combine(Folder, "AddinLog.txt"))
        bEnableLog = True
        ' Each test starts with a trial that began today; a test can call StartTrial again to move
        ' the dates back.
        StartTrial(0)
    End Sub

    Protected Shared Function Rows(ByVal sql As String) As DataRowCollection
        ' Reads go through DataHandler.ExecuteQuery rather than a separate connection.
        Return DataHandler.ExecuteQuery(sql).Rows
    End Function

    ''' <summary>
    ''' A trial that began the given number of days ago on this run's registry.
    ''' </summary>
    Protected Shared Sub StartTrial(ByVal daysAgo As Integer)
        ' Passing False means no error when the key does not exist yet.
        Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(RegistryManager.REGISTRY_ROOT, False)
        ' One LicenseManager is built on the empty key, and a second one only after both dates are
        ' written.
        _License = New LicenseManager
        ' For example, daysAgo 31 writes a date and time 31 days before now to both values, in the
        ' current culture's format.
        RegistryManager.WriteRegistryValue("InstallDate", CStr(Date.Now.AddDays(-daysAgo)))
        RegistryManager.WriteRegistryValue("LastExecutedOn", CStr(Date.Now.AddDays(-daysAgo)))
        _License = New LicenseManager
    End Sub

    ''' <summary>
    ''' Outlook with the add-in loaded.
    ''' </summary>
    Protected Shared Function StartOutlook() As Outlook.Application
        Dim app As New Outlook.Application
        Example.Program.LoadAddIn(app)
        Return app
    End Function

    Protected Shared Function NewMail(ByVal app As Outlook.Application, ByVal subject As String) As Outlook.MailItem
        Dim mail As Outlook.MailItem = app.CreateItem(Outlook.OlItemType.olMailItem)
        mail.Subject = subject
        ' Saving the item means it exists in the store before it is opened or used.
        mail.Save()
        Return mail
    End Function

    ''' <summary>
    ''' Opens the item's window and lets it be activated.
    ''' </summary>
    Protected Shared Function Open(ByVal app As Outlook.Application, ByVal item As Outlook.OutlookItem) As Outlook.Inspector
        item.Display()
        ' Pumping messages lets the window open and become active before ActiveInspector is read.
        DoEvents()
        Return app.ActiveInspector()
    End Function
    Protected Shared Sub DoEvents()
        ' Five passes with 20 ms sleeps give about 100 ms of message pumping.
        For i As Integer = 1 To 5
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    Protected Shared Sub CloseWindow(ByVal title As String)
        ' First throws if no open form has exactly this title.
        Application.OpenForms.Cast(Of Form)().First(Function(form) form.Text = title).Close()
        DoEvents()
    End Sub

    ''' <summary>
    ''' Raises a control's event as a click on it does, through its On... method.
    ''' </summary>
    Protected Shared Sub Raise(ByVal control As Control, ByVal method As String, ByVal args As EventArgs)
        ' This looks up a non-public instance method whose single parameter is the runtime type of
        ' args, for example OnLinkClicked taking LinkLabelLinkClickedEventArgs.
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(control, {args})
        DoEvents()
    End Sub

    Protected Shared Sub ClickLink(ByVal link As LinkLabel)
        ' Only the label's first link is clicked.
        Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
    End Sub

    Protected Shared Function Button(ByVal bars As Microsoft.Office.Core.CommandBars, ByVal bar As String, ByVal tag As String) As Microsoft.Office.Core.CommandBarButton
        ' FindControl is given only the tag, so it searches the named bar by tag.
        Return bars.Item(bar).FindControl(, , tag)
    End Function
End Class

''' <summary>
''' While it lives, each window the code opens modally (a form or a message box) is handed in turn to
''' the next handler, or closed when none is left; the texts of all of them are kept.
''' </summary>
Public Class Dialogs
    Implements IDisposable
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, and only while messages are being pumped, as
    ''' they are inside a modal loop or during DoEvents.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' Handlers are used in the order the windows appear.
    ''' </summary>
    Private ReadOnly handlers As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' A form that is still open on later ticks is answered only once.
    ''' </summary>
    Private ReadOnly seen As New HashSet(Of Form)
    Public ReadOnly Texts As New List(Of String)

    Public Sub New(ParamArray handlers() As Action(Of Form))
        For Each handler As Action(Of Form) In handlers
            Me.handlers.Enqueue(handler)
        Next
        AddHandler timer.Tick, AddressOf Answer
        timer.Start()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Hidden and non-modal forms are left to the test itself.
            If seen.Contains(form) OrElse Not form.Visible OrElse Not form.Modal Then Continue For
            seen.Add(form)
            Texts.Add(TextOf(form))
            ' Once the queue is empty, each further window is simply closed.
            Dim handler As Action(Of Form) = If(handlers.Count > 0, handlers.Dequeue(), Sub(f) f.Close())
            ' BeginInvoke posts the handler so that Tick returns first. If a handler throws, its
            ' message is kept and the window is closed, so the modal loop does not stay open.
            form.BeginInvoke(New MethodInvoker(Sub()
                                                   Try
                                                       handler(form)
                                                   Catch ex As Exception
                                                       Texts.Add("Handler failed: " & ex.Message)
                                                       form.Close()
                                                   End Try
                                               End Sub))
            ' Only one window is taken per tick, so the next one waits at least another 50 ms.
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' A message box's message, or a form's title.
    ''' </summary>
    Private Shared Function TextOf(ByVal form As Form) As String
        ' A form that has this private field is treated as a message box.
        Dim message As FieldInfo = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(message Is Nothing, form.Text, CStr(message.GetValue(form)))
    End Function

    ''' <summary>
    ''' Clicks the message box button with this text.
    ''' </summary>
    Public Shared Function Press(ByVal text As String) As Action(Of Form)
        Return Sub(form)
                   ' Entries in the buttons array may be Nothing. The ampersand is removed before
                   ' comparing, so "&Yes" matches "Yes".
                   Dim buttons As Button() = form.GetType().GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
                   buttons.First(Function(b) b IsNot Nothing AndAlso b.Text.Replace("&", "") = text).PerformClick()
               End Sub
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' After Dispose, no further windows are answered.
        timer.Dispose()
    End Sub
End Class

''' <summary>
''' A listening SMTP peer on 127.0.0.1 that keeps the messages it is given, or refuses every
''' recipient.
''' </summary>
Public Class SmtpPeer
    Implements IDisposable
    ''' <summary>
    ''' Port 0 lets the system choose a free port, which is read back through Port.
    ''' </summary>
    Private ReadOnly listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
    Private ReadOnly refuse As Boolean
    Public ReadOnly Messages As New List(Of String)

    Public Sub New(Optional ByVal refuse As Boolean = False)
        Me.refuse = refuse
        listener.Start()
        ' A background thread does not keep the test process alive.
        Dim serving As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        serving.Start()
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        End Get
    End Property

    Private Sub Serve()
        Try
            While True
                ' Clients are served one at a time, each until QUIT or until its connection ends.
                Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                    Dim reader As New StreamReader(client.GetStream())
                    Dim writer As New StreamWriter(client.GetStream()) With {.NewLine = vbCrLf, .AutoFlush = True}
                    ' The client waits for this 220 greeting before it sends anything.
                    writer.WriteLine("220 localhost ready")
                    Dim line As String = reader.ReadLine()
                    While line IsNot Nothing
                        ' The first word of the line, upper-cased, selects the reply; for example
                        ' "rcpt TO:<a@b>" becomes "RCPT".
                        Select Case line.Split(" "c)(0).ToUpperInvariant()
                            Case "RCPT" : writer.WriteLine(If(refuse, "550 5.1.1 No such user here", "250 2.1.5 Recipient ok"))
                            Case "DATA"
                                writer.WriteLine("354 Go ahead")
                                Dim message As New Text.StringBuilder
                                line = reader.ReadLine()
                                ' Every line up to a lone "." is part of the message body.
                                While line <> "."
                                    message.AppendLine(line)
                                    line = reader.ReadLine()
                                End While
                                ' The lock is there because tests read Messages from their own
                                ' thread.
                                SyncLock Messages
                                    Messages.Add(message.ToString())
                                End SyncLock
                                writer.WriteLine("250 2.0.0 Queued")
                            Case "QUIT"
                                writer.WriteLine("221 Bye")
                                ' Exit While leaves only the command loop; the client is closed
                                ' and the next connection is accepted.
                                Exit While
                            ' Every other command, such as EHLO or MAIL, is accepted with 250.
                            Case Else : writer.WriteLine("250 OK")
                        End Select
                        line = reader.ReadLine()
                    End While
                End Using
            End While
        Catch ex As Exception
            ' The listener was stopped.
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the listener makes AcceptTcpClient throw, which ends the serving thread.
        listener.Stop()
    End Sub
End Class
