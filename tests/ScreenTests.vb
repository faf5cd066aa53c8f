Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The add-in's screens: Manage Reminders, Options and Mail Recipients.
''' </summary>
Public Class ScreenTests
    Inherits TestBase

    ''' <summary>
    ''' Creates the appointment through UpdateReminder, then inserts a matching row and sets the
    ''' mail's reminder property. This lets the screens find the reminder and lets a delete be seen
    ''' clearing the property. The # dates here use the current culture's format.
    ''' </summary>
    Private Shared Sub AddReminder(ByVal mail As Outlook.MailItem, ByVal subject As String, ByVal start As Date)
        Dim appointmentId As String = UpdateReminder("", subject, "details of " & subject, start, start.AddHours(1), True, False)
        DataHandler.ExecuteNonQuery("INSERT INTO Reminders(MessageId, MessageSubject, ReminderSubject, ReminderDetails, ReminderStartTime, bActive, CreatedOn, bALLDayEvent, ReminderEndTime, EntryID) Values ('" &
            mail.EntryID & "', '" & mail.Subject & "', '" & subject & "', 'details of " & subject & "', #" & start & "#, 1, #" & Date.Now & "#, 0, #" & start.AddHours(1) & "#, '" & appointmentId & "')")
        mail.UserProperties.Add(USER_PROPERTY_REMINDER, Outlook.OlUserPropertyType.olText).Value = subject
    End Sub

    ''' <summary>
    ''' Returns each listed reminder's subject, from the second column, in display order.
    ''' </summary>
    Private Shared Function Listed(ByVal form As frmManageReminders) As String()
        Return form.lvMain.Items.Cast(Of ListViewItem).Select(Function(item) item.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub ManageRemindersFiltersSortsAndDeletes()
        Dim app As Outlook.Application = StartOutlook()
        Dim mail As Outlook.MailItem = NewMail(app, "Quarterly report")
        ' The reminders fall tomorrow, two days ago and ten days ahead. Only the first two fall in
        ' the default view, and Pack appears once the end date is widened.
        AddReminder(mail, "Call the bank", Date.Today.AddDays(1).AddHours(9))
        AddReminder(NewMail(app, "Lunch plans"), "Book a table", Date.Today.AddDays(-2).AddHours(9))
        AddReminder(NewMail(app, "Holidays"), "Pack", Date.Today.AddDays(10))

        Dim form As New frmManageReminders
        form.Show()
        Assert.Equal({"Book a table", "Call the bank"}, Listed(form))
        ' The first click on the column keeps the ascending order; the second reverses it.
        Raise(form.lvMain, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal({"Book a table", "Call the bank"}, Listed(form))
        Raise(form.lvMain, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal({"Call the bank", "Book a table"}, Listed(form))
        form.dtTo.Value = Date.Today.AddDays(20)
        ' "a" appears in all three mail subjects, so the message filter keeps every reminder. The
        ' reminder filter "bank" then narrows the list to one.
        form.txtMsgSubject.Text = "a"
        form.btnRefresh.PerformClick()
        Assert.Equal({"Book a table", "Call the bank", "Pack"}, Listed(form))
        form.txtRemSubject.Text = "bank"
        form.btnRefresh.PerformClick()
        Assert.Equal({"Call the bank"}, Listed(form))

        form.lvMain.Items(0).Selected = True
        Using dialogs As New Dialogs(Dialogs.Press("Yes"))
            ' Deleting removes the row and the mail property and leaves the other two reminders.
            form.btnDelete.PerformClick()
        End Using
        Assert.Empty(Listed(form))
        Assert.Equal(0, Rows("Select * From Reminders Where ReminderSubject='Call the bank'").Count)
        Assert.Null(mail.UserProperties.Find(USER_PROPERTY_REMINDER))
        Assert.Equal(2, Rows("Select * From Reminders").Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub ManageRemindersDoubleClickEditsOrShowsTheMessage()
        Dim app As Outlook.Application = StartOutlook()
        Dim mail As Outlook.MailItem = NewMail(app, "Quarterly report")
        AddReminder(mail, "Call the bank", Date.Today.AddHours(9))
        Dim form As New frmManageReminders
        form.Show()
        form.lvMain.Items(0).Selected = True

        ' A double-click opens the linked mail by default. With rdoEdit checked, it opens the
        ' reminder form instead.
        Raise(form.lvMain, "OnDoubleClick", EventArgs.Empty)
        Assert.Same(mail, app.ActiveInspector.CurrentItem)

        form.rdoEdit.Checked = True
        Dim edited As String = ""
        Using New Dialogs(Sub(f)
                              edited = CType(f, frmAddReminder).txtTitle.Text
                              f.Close()
                          End Sub)
            Raise(form.lvMain, "OnDoubleClick", EventArgs.Empty)
        End Using
        Assert.Equal("Call the bank", edited)
        form.Close()
    End Sub

    <Fact>
    Public Sub OptionsAreInsertedThenUpdatedAndTheAddinLogFlagTakesEffect()
        ' Without an Options row, the form defaults to mails on and add-in log off. The first Save
        ' inserts a row, and later saves update it, so Single succeeds.
        Dim form As New frmOptions
        form.Show()
        Assert.True(form.chkEnableMails.Checked)
        Assert.False(form.chkEnableAddinLog.Checked)
        form.btnSave.PerformClick()
        Assert.False(bEnableLog)

        form = New frmOptions
        form.Show()
        form.chkEnableAddinLog.Checked = True
        form.chkEnableMails.Checked = False
        form.btnSave.PerformClick()
        Assert.True(bEnableLog)
        Dim row As DataRow = Rows("Select * From Options").Cast(Of DataRow).Single()
        ' The service-log box was never ticked, so it is stored as False.
        Assert.Equal({False, False, True}, {row("bEnableReminderMails"), row("bEnableServiceLog"), row("bEnableAddInLog")})

        form = New frmOptions
        form.Show()
        Using dialogs As New Dialogs()
            ' Each link opens its screen, and the screens' titles are captured.
            ClickLink(form.lblMailRecepients)
            ClickLink(form.lblMailSetting)
            Assert.Equal({"Reminder Mail Recipients", "Mail Server Settings"}, dialogs.Texts)
        End Using
        form.Close()
    End Sub

    <Fact>
    Public Sub RecipientsAreCheckedAddedTickedAndRemoved()
        Dim form As New frmMailRecepients
        form.Show()
        Dim grid As DataGridView = form.lstMain.Controls(0)
        Using dialogs As New Dialogs()
            form.txtName.Text = "Ann"
            ' The three saves produce an invalid-address message, an added row, and a
            ' duplicate-address message. Ticking plain text then allows the same address again,
            ' giving two rows. Remove with nothing selected only asks for a selection.
            form.txtEmail.Text = "not an address"
            form.btnSave.PerformClick()
            form.txtEmail.Text = "ann@example.com"
            form.btnSave.PerformClick()
            form.txtEmail.Text = "ann@example.com"
            form.btnSave.PerformClick()
            form.chkPlainText.Checked = True
            form.btnSave.PerformClick()
            form.lstMain.Focus()
            DoEvents()
            ClickLink(form.btnRemove)
            Assert.Equal({"Please write a valid email address for this receipient.", "There is already a receipient with this email address added and receiving non plain text format of reminder mail. Please either choose to receive reminders in plain text or write any other email address.", "Please select an item to remove."}, dialogs.Texts)
        End Using
        Assert.Equal({"ann@example.com", "ann@example.com"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(row) row.Cells(1).Value))

        ' Clicking the checkbox cell in column 3 of row 0 sets the non-plain row inactive in both
        ' the database and the grid.
        Raise(grid, "OnCellContentClick", New DataGridViewCellEventArgs(3, 0))
        Assert.Equal(False, Rows("Select * From MailReceiver Where ReceivePlainText=0")(0)("bActive"))
        Assert.Equal(False, grid.Rows(0).Cells(3).Value)

        ' The second row is selected and removal confirmed with Yes, leaving one row in both the
        ' table and the grid.
        grid.Rows(1).Selected = True
        Using New Dialogs(Dialogs.Press("Yes"))
            ClickLink(form.btnRemove)
        End Using
        Assert.Equal(1, Rows("Select * From MailReceiver").Count)
        Assert.Equal(1, grid.Rows.Count)
        form.Close()
    End Sub
End Class
