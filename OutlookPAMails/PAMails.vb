Imports Dart.PowerTCP.Mail
Imports System.Text
Imports System.IO

Public Class PAMails
    Public Sub New()

    End Sub
    Public Sub Dispose()

    End Sub


    Private ReadOnly Property SMTPServers() As DataTable
        Get
            Dim sql As String = "Select * From SMTPSettings Where (bActive=1 Or bActive=True)"
            Return ExecuteQuery(sql)
        End Get
    End Property

    Private ReadOnly Property MailReceivers() As DataTable
        Get
            Dim sql As String = "SElect * From MailReceiver Where (bActive=1 Or bActive=True)"
            Return ExecuteQuery(sql)
        End Get
    End Property

    Public Sub SendReminderMails()
        ' Options "Enable reminder mails" switched off: nothing is sent. With no Options row it is on.
        Dim options As DataTable = ExecuteQuery("Select bEnableReminderMails From Options")
        If options.Rows.Count > 0 AndAlso Not CBool(options.Rows(0)("bEnableReminderMails")) Then Return

        ' Jet reads #...# date literals as month/day/year, so the invariant culture and the MM/dd
        ' pattern keep this filter correct under any regional setting. A NULL ReminderSent counts
        ' as unsent.
        Dim sql As String = "SElect * From Reminders Where (ReminderSent IS NULL Or ReminderSent=0) AND ReminderStartTime<=#" & Date.Now.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"
        Dim reminders As DataTable = ExecuteQuery(sql)


        ' With no due reminders, the servers and receivers are never queried.
        If reminders.Rows.Count = 0 Then
            Return
        End If

        Call StartSendingMails(reminders)

    End Sub

    Private Sub StartSendingMails(ByVal reminders As DataTable)
        Dim smtpServers As DataTable = Me.SMTPServers
        If smtpServers.Rows.Count = 0 Then
            AddServiceLog(LOG_TYPE.INFORMATION, "There is no active SMTP server configured. Can not send reminder mail")
            Return
        End If

        Dim mailReceivers As DataTable = Me.MailReceivers
        If mailReceivers.Rows.Count = 0 Then
            AddServiceLog(LOG_TYPE.INFORMATION, "There is no active mail receiver configured. Aborting sending reminder mail")
            Return
        End If

        ' Each reminder goes to every active receiver. A failure for one pair is logged, and the
        ' loop goes on with the next pair.
        For reminderIndex As Integer = 0 To reminders.Rows.Count - 1
            For userIndex As Integer = 0 To mailReceivers.Rows.Count - 1
                Try
                    SendReminderMail(mailReceivers.Rows(userIndex), reminders.Rows(reminderIndex))
                Catch ex As Exception
                    AddServiceLog(LOG_TYPE.ERROR_CRITICAL, "Unable to send email to user. " & ex.Message)
                End Try
            Next
        Next

    End Sub

    ''' <summary>
    ''' Tries the active servers in table order and stops at the first one that returns 250 for the
    ''' recipient. The server list is read again on every call.
    ''' </summary>
    Private Sub SendReminderMail(ByVal user As DataRow, ByVal reminder As DataRow)
        Dim smtpServers As DataTable = Me.SMTPServers
        Dim isSent As Boolean = False

        For i As Integer = 0 To smtpServers.Rows.Count - 1

            ' Create a message stream to act as the message.
            Dim message As New MessageStream
            ' Create and populate a MailAddress object for 
            ' the sender of the message.
            Dim from As New MailAddress(smtpServers.Rows(i)("EmailFromAddress"))
            from.Friendly = smtpServers.Rows(i)("EmailFromName")
            ' Create and Populate a MailAddress object for
            ' the receiver of the message.
            Dim [to] As New MailAddress(user("ReceiverEmail"))
            ' A null name or address column fails to convert here. The exception reaches the
            ' caller, which logs it.
            [to].Friendly = user("ReceiverName")

            ' Set the message header fields. Note that these 
            ' must use valid e-mail address formats.
            message.From = from
            message.To.Add([to])
            Dim subject As String = reminder("ReminderSubject")
            message.Subject = subject

            ' Set the message headers. These can be used to transmit 
            ' additional information about the sender and receiver.
            message.Header.Add("X-Sender: " & from.Address & "")
            message.Header.Add("X-Receiver: " & [to].Address & "")

            ' Set the character encoding so our non-ASCII 
            ' characters will show up correctly.
            message.Charset = "ISO-8859-1"
            ' Add the text of the message on the body.

            If user("ReceivePlainText") = False Then
                ' In the HTML body the due line is joined with <BR>, not a newline.
                Dim bodytext As String = reminder("ReminderDetails")
                message.Text = bodytext
                message.Text &= "<BR>Due On: " & reminder("ReminderStartTime")
                ' Set the content type on the body to text/html.
                message.Header.Add(HeaderLabelType.ContentType, "text/html; charset=""ISO-8859-1""")
            Else
                Dim bodytext As String = reminder("ReminderDetails")
                ' Set the content type on the body to text/plain.
                message.Header.Add(HeaderLabelType.ContentType, "text/plain; charset=""ISO-8859-1""")
                ' Plain-text receivers get a non-MIME body with a real line break.
                message.NonMime.Text = bodytext
                message.NonMime.Text &= Environment.NewLine & "Due On: " & reminder("ReminderStartTime")
            End If


            ' Create our TCP/IP layer.
            Dim smtp As New Smtp
            With smtp
                .Server = smtpServers.Rows(i)("SMTPServer")
                .Username = smtpServers.Rows(i)("SMTPUser")
                .Password = smtpServers.Rows(i)("SMTPPassword")
                .ServerPort = smtpServers.Rows(i)("SMTPPort")
            End With
            ' Send the message.
            Try
                Dim result As SmtpResult
                result = smtp.Send(message)

                ' The message has a single recipient, so Recipients(0) holds its result. 250 is
                ' the SMTP success code.
                If result.Recipients(0).ServerResponse.Code = 250 Then
                    AddServiceLog(LOG_TYPE.INFORMATION, "Reminder sent to " & [to].Address & " Successfully.")
                    isSent = True
                    ' The reminder is marked sent after the first receiver that succeeds. Later
                    ' receivers in this pass still get it, because the caller loops over the table
                    ' it has already read.
                    Dim sql As String = "UPDATE Reminders SET ReminderSent=1, ReminderSentOn=#" & Date.Now.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# Where ReminderId=" & reminder("ReminderId")
                    Call ExecuteNonQuery(sql)

                    ' Skip the remaining servers so the receiver gets one copy.
                    Exit For
                Else
                    AddServiceLog(LOG_TYPE.ERROR_NORMAL, "Reminder NOT sent to " & [to].Address & " Successfully using server " & smtp.Server & ".")
                End If
            Catch ex As Exception
                AddServiceLog(LOG_TYPE.ERROR_NORMAL, "Exception sending mail to " & [to].Address & " Using Server " & smtp.Server & ". Error is: " & ex.Message)
            End Try
        Next
        If isSent = False Then
            AddServiceLog(LOG_TYPE.ERROR_CRITICAL, "Unable to send mail to " & user("ReceiverEmail") & " using any SMTP server. See previous lines of log for more information")
        End If
    End Sub
End Class
