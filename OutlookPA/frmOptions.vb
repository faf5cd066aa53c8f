''' <summary>
''' Shows the add-in's three on/off options and saves them to a one-row Options table through
''' DataHandler. On load, the checkboxes are filled from that row, or from defaults when the table
''' is empty. Save reads the table again, then inserts or updates the row, refreshes the shared
''' bEnableLog flag and closes the form. The two links open the recipient and SMTP dialogs modally;
''' those dialogs are separate from this form's save.
''' </summary>
Public Class frmOptions

    ''' <summary>
    ''' Only the first row is read. With no row, the defaults are reminder mails on and both logs
    ''' off, which Save would then insert unchanged.
    ''' </summary>
    Private Sub LoadOptions()
        Dim sSQL As String
        sSQL = "Select * From Options"
        Dim dtOptions As DataTable = DataHandler.ExecuteQuery(sSQL, "")
        If dtOptions.Rows.Count = 0 Then
            chkEnableMails.Checked = True
            chkEnableMailsLog.Checked = False
            chkEnableAddinLog.Checked = False
        Else
            ' Stored values are assigned straight to Checked, so they must convert to Boolean.
            chkEnableAddinLog.Checked = dtOptions.Rows(0).Item("bEnableAddInLog")
            chkEnableMails.Checked = dtOptions.Rows(0).Item("bEnableReminderMails")
            chkEnableMailsLog.Checked = dtOptions.Rows(0).Item("bEnableServiceLog")
        End If
    End Sub

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadOptions()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub lblMailRecepients_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMailRecepients.LinkClicked
        Dim objMailRecepientsForm As New frmMailRecepients
        ' ShowDialog blocks until the recipients dialog closes; the checkboxes here are not reread
        ' afterwards.
        Call objMailRecepientsForm.ShowDialog()
        objMailRecepientsForm = Nothing
    End Sub

    Private Sub lblMailSetting_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMailSetting.LinkClicked
        Dim SMTPSettingForm As New frmSMTPSettings
        Call SMTPSettingForm.ShowDialog()
        SMTPSettingForm = Nothing
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Dim sSQL As String
        sSQL = "Select * From Options"
        Dim dtOptions As DataTable = DataHandler.ExecuteQuery(sSQL, "")
        ' An empty table gets an INSERT, otherwise an UPDATE with no WHERE clause, which rewrites
        ' every row present.
        If dtOptions.Rows.Count = 0 Then
            sSQL = "INSERT INTO Options(bEnableReminderMails, bEnableServiceLog, bEnableAddInLog) Values("
            ' A checked box becomes 1 and an unchecked one "0"; mails on with both logs off gives
            ' Values(1, 0, 0).
            sSQL = sSQL & IIf(chkEnableMails.Checked, 1, "0") & ", " & IIf(chkEnableMailsLog.Checked, 1, "0") & ", " & IIf(chkEnableAddinLog.Checked, 1, "0") & ")"

        Else
            sSQL = "UPDATE Options SET "
            sSQL = sSQL & "bEnableReminderMails=" & IIf(chkEnableMails.Checked, 1, "0") & ", "
            sSQL = sSQL & "bEnableServiceLog=" & IIf(chkEnableMailsLog.Checked, 1, "0") & ", "
            sSQL = sSQL & "bEnableAddInLog=" & IIf(chkEnableAddinLog.Checked, 1, "0") & " "
        End If
        Call DataHandler.ExecuteNonQuery(sSQL, "")
        ' The shared flag is updated from the checkbox so code reading bEnableLog sees the new
        ' choice without querying Options again.
        bEnableLog = chkEnableAddinLog.Checked
        Me.Close()
    End Sub

End Class
