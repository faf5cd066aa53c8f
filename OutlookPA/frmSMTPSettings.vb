' Edits the single set of outgoing-mail settings kept in the SMTPSettings table, and checks them
' by sending a test message. On load, the first row's columns are copied into the text boxes.
' Saving and testing both run ValidateForm first. Saving then inserts a row if the table is empty,
' or updates it otherwise. Testing sends a plain-text message from the From address to itself
' through the server, port and credentials typed on the form.
Imports Dart.PowerTCP.Mail
Public Class frmSMTPSettings

    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Only row 0 is read, so if there are several rows the first one returned wins. The stored
    ''' password fills both password boxes, so the confirmation check passes until one of them is
    ''' edited.
    ''' </summary>
    Private Sub LoadSMTPSettings()
        Dim sSQL As String, rst As DataTable
        sSQL = "Select * From SMTPSettings"
        rst = DataHandler.ExecuteQuery(sSQL, "")
        ' With an empty table the boxes keep their designer defaults, and a later save takes the
        ' insert branch.
        If rst.Rows.Count = 0 Then Exit Sub
        txtServer.Text = rst.Rows(0).Item("SMTPServer")
        txtUser.Text = rst.Rows(0).Item("SMTPUser")
        txtPwd.Text = rst.Rows(0).Item("SMTPPassword")
        txtPWd2.Text = rst.Rows(0).Item("SMTPPassword")
        txtPort.Text = rst.Rows(0).Item("SMTPPort")
        txtFromName.Text = rst.Rows(0).Item("EmailFromName")
        txtFromEmail.Text = rst.Rows(0).Item("EmailFromAddress")
    End Sub
    Private Sub frmSMTPSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadSMTPSettings()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Checks run in a fixed order, and only the first failure is shown before returning False.
    ''' </summary>
    Private Function ValidateForm() As Boolean
        If txtServer.Text.Trim = "" Then
            MsgBox("Please provide SMTP server address.", MsgBoxStyle.Critical)
            Return False
        End If
        ' The confirmation box is only compared when the first password box is non-empty, so a
        ' blank password with text in the confirmation box still passes.
        If txtPwd.Text <> "" Then
            If txtPwd.Text <> txtPWd2.Text Then
                MsgBox("Password do not match. Please try again.", MsgBoxStyle.Critical)
                Return False
            End If
        End If
        ' IsNumeric accepts values like "25.5". The test send then passes this through Val and
        ' CInt, giving 26, while saving stores the text as typed.
        If Not IsNumeric(txtPort.Text) Then
            MsgBox("Please provide valid SMTP port (numeric only).", MsgBoxStyle.Critical)
            Return False
        End If
        '//Check email validation from address
        If Not ValidateEMail(txtFromEmail.Text) Then
            MsgBox("Invalid email from address. Please provide valid email address here.", MsgBoxStyle.Critical)
            Return False
        End If
        Return True
    End Function
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim sSQL As String, rst As DataTable
        If Not ValidateForm() Then Exit Sub
        ' The table is queried again here rather than relying on what was loaded, so an insert or
        ' update is chosen from the current row count.
        rst = DataHandler.ExecuteQuery("Select * From SMTPSettings", "")
        If rst.Rows.Count = 0 Then
            ' Each text value has its single quotes doubled so it stays inside its SQL literal,
            ' e.g. O'Neil becomes O''Neil. The port is quoted as in the update, and bActive is set
            ' to 1 only here on the first insert.
            sSQL = "INSERT INTO SMTPSettings(SMTPServer, SMTPUser, SMTPPassword, SMTPPort, bActive, EmailFromName, EmailFromAddress) values(" & "'" & txtServer.Text.Replace("'", "''") & "', '" & _
                txtUser.Text.Replace("'", "''") & "', '" & _
                txtPwd.Text.Replace("'", "''") & "', " & _
                "'" & txtPort.Text.Replace("'", "''") & "', " & _
                "1, '" & _
                txtFromName.Text.Replace("'", "''") & "', '" & _
                txtFromEmail.Text.Replace("'", "''") & "')"



        Else
            ' The statement has no WHERE clause, so every row in SMTPSettings receives these
            ' values. Unlike the insert, bActive is not changed.
            sSQL = "UPDATE SMTPSettings SET SMTPServer='" & txtServer.Text.Replace("'", "''") & "', "
            sSQL = sSQL & "SMTPUser='" & txtUser.Text.Replace("'", "''") & "', "
            sSQL = sSQL & "SMTPPassword='" & txtPwd.Text.Replace("'", "''") & "', "
            sSQL = sSQL & "SMTPPort='" & txtPort.Text.Replace("'", "''") & "', "
            sSQL = sSQL & "EmailFromName='" & txtFromName.Text.Replace("'", "''") & "', "
            sSQL = sSQL & "EmailFromAddress='" & txtFromEmail.Text.Replace("'", "''") & "' "
        End If
        ' A result above zero is treated as success, and the form closes. Any other result leaves
        ' the form open so the values can be corrected.
        If DataHandler.ExecuteNonQuery(sSQL, "") > 0 Then
            MsgBox("Settings updated successfully.", MsgBoxStyle.Information)
            Me.Close()
        Else
            MsgBox("Settings couldn't be saved.", MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub btnTestsettings_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnTestsettings.LinkClicked
        If Not ValidateForm() Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        '//Create a mail stream
        Dim objstrm As New Dart.PowerTCP.Mail.MessageStream
        With objstrm
            .Subject = "Test Mail From Outlook PA"
            ' The From address is also the only recipient, so Recipients(0) below refers to it.
            .From = New MailAddress(txtFromEmail.Text)
            .To.Add(New MailAddress(txtFromEmail.Text))
            .Charset = "ISO-8859-1"
            .Header.Add(HeaderLabelType.ContentType, "text/plain; charset=""ISO-8859-1""")
            .NonMime.Text = "Test Email from Outlook Personal Assistant."
        End With
        '//Set up SMTP
        Dim objSMTP As New Dart.PowerTCP.Mail.Smtp
        With objSMTP
            .Server = txtServer.Text
            .ServerPort = CInt(Val(txtPort.Text))
            .Username = txtUser.Text
            .Password = txtPwd.Text
        End With
        ' Both the normal path and the exception path reset the wait cursor set above.
        Try
            '//Send Mail
            Dim smtpResult As Dart.PowerTCP.Mail.SmtpResult = objSMTP.Send(objstrm)
            Me.Cursor = Cursors.Default
            ' 250 is the SMTP reply code for a completed action. Any other code is shown to the
            ' user together with the server's reply text.
            If smtpResult.Recipients(0).ServerResponse.Code = 250 Then
                MsgBox("SMTP Server test was successfull. You can continue using these settings.", MsgBoxStyle.Information)
            Else
                MsgBox("SMTP Server test was not successfull. Error is " & smtpResult.Recipients(0).ServerResponse.Text, MsgBoxStyle.Critical)
            End If
        Catch objex As Exception
            ' The exception is logged with its details, while the user only sees a general
            ' message.
            AddToLog(LOG_TYPE.ERROR_NORMAL, "Failed to send test mail. " & objex.Message, objex)
            Me.Cursor = Cursors.Default
            MsgBox("There was some problem in communicating with SMTP server. Please try again or contact support.", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub btnHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnHelp.LinkClicked
        OpenBrowser("http://www.helpdesk.example/SMTPSettings.aspx")
    End Sub
End Class
