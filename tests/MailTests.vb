Imports System.Reflection

''' <summary>
''' Reminder mails: the service's pass with its Options switches, its installer, and the SMTP settings
''' screen, against SMTP peers on this machine.
''' </summary>
Public Class MailTests
    Inherits TestBase

    ''' <summary>
    ''' Log assertions read ServiceLog.txt from the test binaries' base directory, so they depend on
    ''' the service writing its log there.
    ''' </summary>
    Private Shared ReadOnly ServiceLog As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ServiceLog.txt")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. Deleting the log
    ''' lets each test's log assertions see only that test's lines. Turning logging on by default
    ''' means tests without an Options row still get a log, as the first two tests show.
    ''' </summary>
    Public Sub New()
        ' File.Delete does not throw when the file is absent, so the first run needs no existence
        ' check.
        IO.File.Delete(ServiceLog)
        ' The service keeps its log setting for ten minutes; each test starts with it unread.
        ServiceSetting("_LastLogSettingChecked").SetValue(Nothing, Date.MinValue)
        ServiceSetting("_bEnableServiceLog").SetValue(Nothing, True)
    End Sub

    ''' <summary>
    ''' Reaches the service module's private shared fields by reflection through the PAMails
    ''' assembly. An unmatched name returns Nothing, so the caller's SetValue then fails with a
    ''' NullReferenceException rather than a clear message.
    ''' </summary>
    Private Shared Function ServiceSetting(ByVal name As String) As FieldInfo
        Return GetType(OutlookPAMails.PAMails).Assembly.GetType("OutlookPAMails.mdlGeneral").GetField(name, BindingFlags.NonPublic Or BindingFlags.Static)
    End Function

    ''' <summary>
    ''' Adds an active loopback server with empty credentials. Each call adds another row, which the
    ''' refusing-server test relies on to offer the service a second server.
    ''' </summary>
    Private Shared Sub AddSmtpServer(ByVal port As Integer)
        DataHandler.ExecuteNonQuery("INSERT INTO SMTPSettings(SMTPServer, SMTPUser, SMTPPassword, SMTPPort, bActive, EmailFromName, EmailFromAddress) values('127.0.0.1', '', '', " & port & ", 1, 'Outlook PA', 'pa@example.com')")
    End Sub

    ''' <summary>
    ''' The address is also used as the receiver name. plainText and active are inserted as 0/1
    ''' flags.
    ''' </summary>
    Private Shared Sub AddRecipient(ByVal email As String, ByVal plainText As Integer, ByVal active As Integer)
        DataHandler.ExecuteNonQuery("INSERT INTO MailReceiver(ReceiverName, ReceiverEmail, ReceivePlainText, bActive) Values('" & email & "', '" & email & "', " & plainText & ", " & active & ")")
    End Sub

    ''' <summary>
    ''' The start time is written month-first with the invariant culture inside #…# Access date
    ''' literals, which are read month-first. Under a day-first machine culture, the day and month
    ''' cannot swap.
    ''' </summary>
    Private Shared Sub AddReminder(ByVal subject As String, ByVal start As Date)
        DataHandler.ExecuteNonQuery("INSERT INTO Reminders(MessageId, MessageSubject, ReminderSubject, ReminderDetails, ReminderStartTime, bActive, CreatedOn) Values ('id', 'mail', '" & subject & "', 'Bring the papers', #" & start.ToString("MM/dd/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "#, 1, #" & Date.Now & "#)")
    End Sub

    <Fact>
    Public Sub DueRemindersAreMailedOnceToEachActiveRecipientInItsFormat()
        ' Three recipients (HTML, plain and inactive) and two reminders (one due a minute ago, one
        ' due in an hour). Two mails in total means the due reminder reached each active recipient
        ' once, and the inactive recipient and the future reminder produced nothing.
        Using peer As New SmtpPeer()
            AddSmtpServer(peer.Port)
            AddRecipient("html@example.com", 0, 1)
            AddRecipient("plain@example.com", 1, 1)
            AddRecipient("away@example.com", 0, 0)
            AddReminder("Call the bank", Date.Now.AddMinutes(-1))
            AddReminder("Later", Date.Now.AddHours(1))

            ' Two separate instances run the pass. The second sending nothing shows that the sent
            ' state is kept in the database, not in the object.
            Call New OutlookPAMails.PAMails().SendReminderMails()
            Call New OutlookPAMails.PAMails().SendReminderMails()

            Assert.Equal(2, peer.Messages.Count)
            ' Each mail is picked out by its "<address>" in the raw SMTP text. Single also fails
            ' if one address received two mails.
            Dim html As String = peer.Messages.Single(Function(m) m.Contains("<html@example.com>"))
            Assert.Contains("Content-Type: text/html", html)
            ' The HTML body joins the details and the due line with <BR>; the plain body uses
            ' Environment.NewLine.
            Assert.Contains("Bring the papers<BR>Due On: ", html)
            Dim plain As String = peer.Messages.Single(Function(m) m.Contains("<plain@example.com>"))
            Assert.Contains("Content-Type: text/plain", plain)
            Assert.Contains("Bring the papers" & Environment.NewLine & "Due On: ", plain)
        End Using
        Assert.Equal(True, Rows("Select * From Reminders Where ReminderSubject='Call the bank'")(0)("ReminderSent"))
        ' The future reminder's flag stays DBNull, so the pass never wrote to it at all rather
        ' than storing False.
        Assert.Equal(DBNull.Value, Rows("Select * From Reminders Where ReminderSubject='Later'")(0)("ReminderSent"))
        Assert.Contains("Reminder sent to plain@example.com Successfully.", IO.File.ReadAllText(ServiceLog))
    End Sub

    <Fact>
    Public Sub ARefusingServerLeavesTheReminderForTheNextAnsweringOne()
        ' The first pass against the refusing server leaves ReminderSent unset and logs "NOT
        ' sent". After a second server row is added, the next pass delivers exactly one mail
        ' through the answering peer.
        Using refusing As New SmtpPeer(refuse:=True), answering As New SmtpPeer()
            AddSmtpServer(refusing.Port)
            AddRecipient("html@example.com", 0, 1)
            AddReminder("Call the bank", Date.Now.AddMinutes(-1))
            Call New OutlookPAMails.PAMails().SendReminderMails()
            Assert.Equal(DBNull.Value, Rows("Select * From Reminders")(0)("ReminderSent"))

            AddSmtpServer(answering.Port)
            Call New OutlookPAMails.PAMails().SendReminderMails()
            Assert.Equal(1, answering.Messages.Count)
            Assert.Equal(0, refusing.Messages.Count)
        End Using
        Assert.Equal(True, Rows("Select * From Reminders")(0)("ReminderSent"))
        Assert.Contains("Reminder NOT sent to html@example.com", IO.File.ReadAllText(ServiceLog))
    End Sub

    <Fact>
    Public Sub ServiceHonoursTheOptionsSwitches()
        ' bEnableReminderMails=0 stops the pass from mailing even with a due reminder and an
        ' active recipient. bEnableServiceLog=0 turns the service log off once the setting is
        ' read.
        DataHandler.ExecuteNonQuery("INSERT INTO Options(bEnableReminderMails, bEnableServiceLog, bEnableAddInLog) Values(0, 0, 1)")
        Using peer As New SmtpPeer()
            AddSmtpServer(peer.Port)
            AddRecipient("html@example.com", 0, 1)
            AddReminder("Call the bank", Date.Now.AddMinutes(-1))
            Call New OutlookPAMails.PAMails().SendReminderMails()
            Assert.Empty(peer.Messages)
        End Using

        ' The constructor cleared the check time, so this call reads Options and turns logging off
        ' before writing "first".
        OutlookPAMails.AddServiceLog(OutlookPAMails.LOG_TYPE.INFORMATION, "first")
        DataHandler.ExecuteNonQuery("UPDATE Options SET bEnableServiceLog=1")
        OutlookPAMails.AddServiceLog(OutlookPAMails.LOG_TYPE.INFORMATION, "within ten minutes")
        ' The constructor deleted the file, so its absence proves both lines were dropped. The
        ' update made within the ten-minute window was not picked up.
        Assert.False(IO.File.Exists(ServiceLog))
        ' Eleven minutes back puts the last check just outside the ten-minute window, forcing the
        ' next call to re-read Options.
        ServiceSetting("_LastLogSettingChecked").SetValue(Nothing, Date.Now.AddMinutes(-11))
        OutlookPAMails.AddServiceLog(OutlookPAMails.LOG_TYPE.INFORMATION, "after ten minutes")
        Assert.Contains("after ten minutes", IO.File.ReadAllText(ServiceLog))
    End Sub

    <Fact>
    Public Sub AFailingDatabaseIsLoggedAndTheServiceRunsOn()
        ' Without the database file every query fails. This exercises the error paths of a whole
        ' timer tick.
        IO.File.Delete(IO.Path.Combine(Folder, "OutlookPA.mdb"))
        Dim service As New OutlookPAMails.OutlookPAMails
        ' mTimer gets a timer whose due time and period are both Infinite. It never fires, so no
        ' tick runs on its own while the test calls TimerCallBack directly.
        GetType(OutlookPAMails.OutlookPAMails).GetField("mTimer", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(service, New Threading.Timer(Sub(state) Return, Nothing, Threading.Timeout.Infinite, Threading.Timeout.Infinite))
        Using dialogs As New Dialogs()
            service.TimerCallBack(Nothing)
            ' A failing non-query returns -1 instead of throwing. No captured dialogs means
            ' failures go only to the log.
            Assert.Equal(-1, OutlookPAMails.ExecuteNonQuery("Delete From Reminders"))
            Assert.Empty(dialogs.Texts)
        End Using
        ' Three log lines show the failed query, the failed mail pass and the failed non-query
        ' were each logged and the tick carried on.
        Dim log As String = IO.File.ReadAllText(ServiceLog)
        Assert.Contains("Error in Executing Query: ", log)
        Assert.Contains("Failed to send reminder mails. ", log)
        Assert.Contains("Error in Executing Non Query: ", log)
    End Sub

    <Fact>
    Public Sub InstallerRegistersAnAutomaticLocalSystemService()
        Dim installer As New OutlookPAMails.ProjectInstaller
        Assert.Equal("OutlookPAMails", installer.ServiceInstaller1.ServiceName)
        Assert.Equal(ServiceProcess.ServiceStartMode.Automatic, installer.ServiceInstaller1.StartType)
        Assert.Equal(ServiceProcess.ServiceAccount.LocalSystem, installer.ServiceProcessInstaller1.Account)
        Assert.Equal(2, installer.Installers.Count)
    End Sub

    ''' <summary>
    ''' Builds a dialog handler that fills the server, port and From fields, runs the given actions,
    ''' then closes the form so ShowDialog returns.
    ''' </summary>
    Private Shared Function SmtpSettings(ByVal server As String, ByVal port As String, ByVal from As String, ByVal act As Action(Of frmSMTPSettings)) As Action(Of Form)
        Return Sub(f)
                   Dim form As frmSMTPSettings = f
                   form.txtServer.Text = server
                   form.txtPort.Text = port
                   form.txtFromEmail.Text = from
                   act(form)
                   form.Close()
               End Sub
    End Function

    <Fact>
    Public Sub SmtpSettingsAreCheckedSavedAndTestedWithARealMail()
        Dim texts As New List(Of String)
        ' The port stays "port" through all three clicks, yet its message comes last. So Save
        ' checks the server first, then the password match, then the numeric port, and reports
        ' only the first failure.
        Dim tries As Action(Of frmSMTPSettings) =
            Sub(form)
                form.btnSave.PerformClick()
                form.txtPwd.Text = "one"
                form.txtPWd2.Text = "two"
                form.txtServer.Text = "127.0.0.1"
                form.btnSave.PerformClick()
                form.txtPWd2.Text = "one"
                form.btnSave.PerformClick()
            End Sub
        Using dialogs As New Dialogs(SmtpSettings("", "port", "nobody", tries))
            Call New frmSMTPSettings().ShowDialog()
            texts.AddRange(dialogs.Texts)
        End Using
        ' Skip(1) drops the first captured text, the settings window's own title (the Options test
        ' shows window titles are captured).
        Assert.Equal({"Please provide SMTP server address.", "Password do not match. Please try again.", "Please provide valid SMTP port (numeric only)."}, texts.Skip(1))

        ' The test mail goes to the From address, and index 1 skips the window title.
        Using peer As New SmtpPeer(), dialogs As New Dialogs(SmtpSettings("127.0.0.1", peer.Port.ToString(), "pa@example.com", Sub(form) ClickLink(form.btnTestsettings)))
            Call New frmSMTPSettings().ShowDialog()
            Assert.Equal("SMTP Server test was successfull. You can continue using these settings.", dialogs.Texts(1))
            Assert.Contains("To: pa@example.com", peer.Messages.Single())
            Assert.Contains("Test Email from Outlook Personal Assistant.", peer.Messages.Single())
        End Using
        ' A port taken from a peer that has already been disposed most likely has nothing
        ' listening, which drives the communication-failure message.
        Dim closedPort As Integer
        Using peer As New SmtpPeer()
            closedPort = peer.Port
        End Using
        Using dialogs As New Dialogs(SmtpSettings("127.0.0.1", closedPort.ToString(), "pa@example.com", Sub(form) ClickLink(form.btnTestsettings)))
            Call New frmSMTPSettings().ShowDialog()
            Assert.StartsWith("There was some problem in communicating with SMTP server.", dialogs.Texts(1))
        End Using

        ' Saving twice leaves one row holding the later port, so Save replaces the settings
        ' instead of adding a row. The port is compared as a Long, the type the column reads back
        ' as.
        For Each port As String In {"2525", "2526"}
            Using New Dialogs(SmtpSettings("127.0.0.1", port, "pa@example.com", Sub(form) form.btnSave.PerformClick()))
                Call New frmSMTPSettings().ShowDialog()
            End Using
        Next
        Assert.Equal(1, Rows("Select * From SMTPSettings").Count)
        Assert.Equal(2526L, Rows("Select * From SMTPSettings")(0)("SMTPPort"))
    End Sub
End Class
