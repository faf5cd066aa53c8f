Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The add-in in Outlook: its start and its item-window buttons.
''' </summary>
Public Class OutlookTests
    Inherits TestBase

    ''' <summary>
    ''' Buttons are found by these tags, which must match the add-in's tags character for character.
    ''' </summary>
    Private Const ADD_REMINDER As String = "OutlookPA.MessgaeWindow.Add/Edit Reminder"
    Private Const REMOVE_REMINDER As String = "OutlookPA.MessgaeWindow.Remove Reminder"
    Private Const VIEW_MESSAGE As String = "OutlookPA.ShowMessage.View Message"
    Private Const ADD_COMMENTS As String = "OutlookPA.MessgaeWindow.Add/Edit Comments"

    <Fact>
    Public Sub ConnectAddsTheToolbarAndStartsTheTrial()
        ' Removing the add-in's registry tree makes this a first start, so a trial begins. False
        ' means no exception if the key is already absent.
        Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(RegistryManager.REGISTRY_ROOT, False)
        Dim app As Outlook.Application = StartOutlook()

        Dim bar As Microsoft.Office.Core.CommandBar = app.ActiveExplorer.CommandBars.Item("Outlook PA")
        Assert.True(bar.Visible)
        For Each button As String() In {({"Manage Reminders", "OutlookPA.ManageReminders"}), ({"Options", "OutlookPA.Options"}), ({"About", "OutlookPA.About"})}
            Assert.Equal(button(0), bar.FindControl(, , button(1)).Caption)
            ' "!<OutlookPA.Connect>" is the Office OnAction form that routes each click to the COM
            ' add-in with that ProgID.
            Assert.Equal("!<OutlookPA.Connect>", bar.FindControl(, , button(1)).OnAction)
        Next
        Assert.IsType(Of OutlookPA.Connect)(app.COMAddIns.Item("OutlookPA.Connect").Object)
        Assert.True(_License.IsTrialVersion)
        ' The trial runs 14 days from today; only the date part is compared, so the time of start
        ' does not matter.
        Assert.Equal(Date.Today.AddDays(14), _License.TrialExpireDate.Date)
        Assert.DoesNotContain("ERROR", IO.File.ReadAllText(IO.Path.Combine(Folder, "AddinLog.txt")))
    End Sub

    <Fact>
    Public Sub AddinLogFollowsOptionsAndIsMovedAsideWhenFull()
        ' An Options row with the add-in log off means starting Outlook must create no
        ' AddinLog.txt.
        DataHandler.ExecuteNonQuery("INSERT INTO Options(bEnableReminderMails, bEnableServiceLog, bEnableAddInLog) Values(1, 0, 0)")
        StartOutlook()
        Assert.False(IO.File.Exists(IO.Path.Combine(Folder, "AddinLog.txt")))

        ' The flag is set directly, skipping Options. A log already at MAX_LOG_SIZE and an
        ' existing AddinLog_1.txt push the next line aside.
        bEnableLog = True
        IO.File.WriteAllText(IO.Path.Combine(Folder, "AddinLog_1.txt"), "")
        IO.File.WriteAllText(IO.Path.Combine(Folder, "AddinLog.txt"), New String("x"c, MAX_LOG_SIZE))
        AddToLog(LOG_TYPE.INFORMATION, "one line too many")
        ' The line lands in AddinLog_2.txt, the first free number since _1 exists, and
        ' AddinLog.txt is gone.
        Assert.True(IO.File.ReadAllText(IO.Path.Combine(Folder, "AddinLog_2.txt")).Contains("one line too many"))
        Assert.False(IO.File.Exists(IO.Path.Combine(Folder, "AddinLog.txt")))
        ' Both numbered files are removed so later tests start with no old logs in the folder.
        IO.File.Delete(IO.Path.Combine(Folder, "AddinLog_1.txt"))
        IO.File.Delete(IO.Path.Combine(Folder, "AddinLog_2.txt"))
    End Sub

    <Fact>
    Public Sub MailWindowsGetReminderButtonsUntilTheyClose()
        Dim app As Outlook.Application = StartOutlook()
        Dim window As Outlook.Inspector = Open(app, NewMail(app, "Quarterly report"))

        Assert.Equal("Add/Edit Reminder", Button(window.CommandBars, "Standard", ADD_REMINDER).Caption)
        Assert.Equal("Remove Reminder", Button(window.CommandBars, "Standard", REMOVE_REMINDER).Caption)

        ' Back in the older of two mail windows, its button acts on its own mail.
        Open(app, NewMail(app, "Lunch plans"))
        ' Raising OnActivated on the older mail's window makes it current again. The button
        ' clicked next must act on that mail, not on the newest one.
        Raise(Application.OpenForms.Cast(Of Form)().First(Function(form) form.Text = "Quarterly report - Message"), "OnActivated", EventArgs.Empty)
        Dim subject As String = ""
        Using New Dialogs(Sub(f)
                              subject = CType(f, frmAddReminder).lblSubject.Text
                              f.Close()
                          End Sub)
            Button(window.CommandBars, "Standard", ADD_REMINDER).Execute()
        End Using
        Assert.Equal("Quarterly report", subject)
        CloseWindow("Quarterly report - Message")
        ' Closing the window removes both buttons, so Button finds nothing.
        Assert.Null(Button(window.CommandBars, "Standard", ADD_REMINDER))
        Assert.Null(Button(window.CommandBars, "Standard", REMOVE_REMINDER))
    End Sub

    ''' <summary>
    ''' Start and end both use the same date and time text, then Save is clicked. The form is not
    ''' closed here.
    ''' </summary>
    Private Shared Function FillReminder(ByVal subject As String, ByVal day As Date, ByVal time As String) As Action(Of Form)
        Return Sub(f)
                   Dim form As frmAddReminder = f
                   form.txtTitle.Text = subject
                   form.dtDate.Value = day
                   form.dtEnd.Value = day
                   form.cmbTime.Text = time
                   form.cmbTimeEnd.Text = time
                   form.btnSave.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Records the title, start time and saved-on label at indices 0, 1 and 2, then closes the
    ''' form.
    ''' </summary>
    Private Shared Function ReadReminder(ByVal shown As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   Dim form As frmAddReminder = f
                   shown.AddRange({form.txtTitle.Text, form.cmbTime.Text, form.lblSavedOn.Text})
                   form.Close()
               End Sub
    End Function

    <Fact>
    Public Sub AddEditReminderWritesAppointmentRowAndMailProperties()
        Dim app As Outlook.Application = StartOutlook()
        Dim mail As Outlook.MailItem = NewMail(app, "Quarterly report")
        Dim window As Outlook.Inspector = Open(app, mail)
        Using dialogs As New Dialogs(Sub(f)
                                         Dim form As frmAddReminder = f
                                         form.txtTitle.Text = "Call the bank"
                                         ' An empty end time fails validation, and nothing is
                                         ' written, as the zero row count after this block shows.
                                         form.cmbTimeEnd.Text = ""
                                         form.btnSave.PerformClick()
                                         form.Close()
                                     End Sub)
            Button(window.CommandBars, "Standard", ADD_REMINDER).Execute()
            Assert.Contains("Invalid End Time entered. Please select or enter valid time.", dialogs.Texts)
        End Using
        Assert.Equal(0, Rows("Select * From Reminders").Count)
        Using dialogs As New Dialogs(FillReminder("Call the bank", Date.Today, "9:00 AM"))
            Button(window.CommandBars, "Standard", ADD_REMINDER).Execute()
            Assert.Contains("Reminder Saved successfully.", dialogs.Texts)
        End Using

        ' The row links the mail through MessageId and the appointment through EntryID.
        Dim row As DataRow = Rows("Select * From Reminders")(0)
        Assert.Equal(mail.EntryID, row("MessageId"))
        Dim appointment As Outlook.AppointmentItem = AppointmentItemFromEntryId(row("EntryID"))
        Assert.Equal("Call the bank", appointment.Subject)
        Assert.Equal(Date.Today.AddHours(9), appointment.Start)
        ' The mail property reads "<subject> On <short date> <time>, Active", using the current
        ' culture's short date.
        Assert.Equal("Call the bank On " & Date.Today.ToShortDateString & " 9:00 AM, Active", mail.UserProperties.Find(USER_PROPERTY_REMINDER).Value)

        ' An edit that moves a sent reminder into the future clears its sent flags.
        DataHandler.ExecuteNonQuery("UPDATE Reminders SET ReminderSent=1")
        Using New Dialogs(FillReminder("Call the bank again", Date.Today.AddDays(1), "10:00 AM"))
            Button(window.CommandBars, "Standard", ADD_REMINDER).Execute()
        End Using
        ' The edit keeps a single row and the same appointment (same EntryID), moves the
        ' appointment's start, and resets ReminderSent to DBNull.
        row = Rows("Select * From Reminders")(0)
        Assert.Equal(1, Rows("Select * From Reminders").Count)
        Assert.Equal(DBNull.Value, row("ReminderSent"))
        Assert.Equal(appointment.EntryID, row("EntryID"))
        Assert.Equal(Date.Today.AddDays(1).AddHours(10), appointment.Start)

        Dim shown As New List(Of String)
        Using New Dialogs(ReadReminder(shown))
            Button(window.CommandBars, "Standard", ADD_REMINDER).Execute()
        End Using
        Assert.Equal("Call the bank again", shown(0))
        ' After an edit, the label reads "Updated On:" instead of the saved time.
        Assert.Contains("Updated On: ", shown(2))
    End Sub

    <Theory>
    <InlineData("9:30 AM")>
    <InlineData("12:30 PM")>
    <InlineData("2:30 PM")>
    <InlineData("12:30 AM")>
    Public Sub ReopenedReminderShowsTheTimeItWasSavedFor(ByVal time As String)
        Dim app As Outlook.Application = StartOutlook()
        Dim window As Outlook.Inspector = Open(app, NewMail(app, "Quarterly report"))
        Dim shown As New List(Of String)
        Using New Dialogs(FillReminder("Call", Date.Today, time), Sub(f) f.Close(), ReadReminder(shown))
            Button(window.CommandBars, "Standard", ADD_REMINDER).Execute()
            Button(window.CommandBars, "Standard", ADD_REMINDER).Execute()
        End Using
        Assert.Equal(time, shown(1))
    End Sub

    <Fact>
    Public Sub RemoveReminderDeletesAppointmentRowAndProperties()
        Dim app As Outlook.Application = StartOutlook()
        Dim mail As Outlook.MailItem = NewMail(app, "Quarterly report")
        Dim window As Outlook.Inspector = Open(app, mail)
        ' With no reminder, Remove shows only this message and no confirmation.
        Using dialogs As New Dialogs()
            Button(window.CommandBars, "Standard", REMOVE_REMINDER).Execute()
            Assert.Equal({"There is no reminder for this message."}, dialogs.Texts)
        End Using
        Using New Dialogs(FillReminder("Call the bank", Date.Today, "9:00 AM"))
            Button(window.CommandBars, "Standard", ADD_REMINDER).Execute()
        End Using
        Dim appointmentId As String = Rows("Select * From Reminders")(0)("EntryID")

        ' Answering "No" keeps the row.
        Using dialogs As New Dialogs(Dialogs.Press("No"))
            Button(window.CommandBars, "Standard", REMOVE_REMINDER).Execute()
        End Using
        Assert.Equal(1, Rows("Select * From Reminders").Count)
        Using dialogs As New Dialogs(Dialogs.Press("Yes"))
            Button(window.CommandBars, "Standard", REMOVE_REMINDER).Execute()
            Assert.Contains("Reminder has been removed from this mail.", dialogs.Texts)
        End Using
        Assert.Equal(0, Rows("Select * From Reminders").Count)
        Assert.Null(AppointmentItemFromEntryId(appointmentId))
        ' Removal also clears the comments property, not just the reminder property.
        Assert.Null(mail.UserProperties.Find(USER_PROPERTY_REMINDER))
        Assert.Null(mail.UserProperties.Find(USER_PROPERTY_COMMENTS))

        ' The appointment was deleted in Outlook: the reminder is still removed.
        Using New Dialogs(FillReminder("Call the bank", Date.Today, "9:00 AM"))
            Button(window.CommandBars, "Standard", ADD_REMINDER).Execute()
        End Using
        ' Deleting the appointment in Outlook first checks that removal still completes when its
        ' appointment is missing.
        AppointmentItemFromEntryId(Rows("Select * From Reminders")(0)("EntryID")).Delete()
        Using dialogs As New Dialogs(Dialogs.Press("Yes"))
            Button(window.CommandBars, "Standard", REMOVE_REMINDER).Execute()
            Assert.Contains("Reminder has been removed from this mail.", dialogs.Texts)
        End Using
        Assert.Equal(0, Rows("Select * From Reminders").Count)
    End Sub

    <Fact>
    Public Sub ViewMessageShowsTheReminderMailOrSaysWhyNot()
        Dim app As Outlook.Application = StartOutlook()
        Dim mail As Outlook.MailItem = NewMail(app, "Quarterly report")
        Open(app, mail)
        Using New Dialogs(FillReminder("Call the bank", Date.Today, "9:00 AM"))
            Button(app.ActiveInspector.CommandBars, "Standard", ADD_REMINDER).Execute()
        End Using
        Dim appointment As Outlook.AppointmentItem = AppointmentItemFromEntryId(Rows("Select * From Reminders")(0)("EntryID"))
        Dim window As Outlook.Inspector = Open(app, appointment)

        ' On the appointment's window, View Message opens the linked mail. DoEvents lets that
        ' window appear before ActiveInspector is read.
        Button(window.CommandBars, "Standard", VIEW_MESSAGE).Execute()
        DoEvents()
        Assert.Same(mail, app.ActiveInspector.CurrentItem)

        mail.Delete()
        Using dialogs As New Dialogs()
            Button(window.CommandBars, "Standard", VIEW_MESSAGE).Execute()
            Assert.Contains("The item might have been deleted.", dialogs.Texts(0))
        End Using
        ' An appointment saved outside the add-in has no linked mail, so a different message is
        ' shown.
        Dim loose As Outlook.AppointmentItem = app.CreateItem(Outlook.OlItemType.olAppointmentItem)
        loose.Save()
        window = Open(app, loose)
        Using dialogs As New Dialogs()
            Button(window.CommandBars, "Standard", VIEW_MESSAGE).Execute()
            Assert.Equal({"There is no mail item associated with this reminder."}, dialogs.Texts)
        End Using
    End Sub
    ''' <summary>
    ''' Fills the comment text and clicks Save without closing the form, so a rejected save leaves
    ''' it open for another attempt.
    ''' </summary>
    Private Shared Function SaveComments(ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   Dim form As frmAddComments = f
                   form.txtComments.Text = text
                   form.btnSave.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub CommentsAreAddedEditedAndRemovedWithTheMailProperty()
        Dim app As Outlook.Application = StartOutlook()
        Dim mail As Outlook.MailItem = NewMail(app, "Quarterly report")
        Dim comments As Microsoft.Office.Core.CommandBarButton = Button(Open(app, mail).CommandBars, "Standard", ADD_COMMENTS)
        ' Both saves run on the same form. The empty one is refused with a message, which appears
        ' at index 1 after the window title, and the second one saves.
        Using dialogs As New Dialogs(Sub(f)
                                         SaveComments("")(f)
                                         SaveComments("Ask about Q3")(f)
                                     End Sub)
            comments.Execute()
            Assert.Equal("Add some comments before saving", dialogs.Texts(1))
        End Using
        Assert.Equal("Ask about Q3", mail.UserProperties.Find(USER_PROPERTY_COMMENTS).Value)
        ' A first save leaves UpdatedOn as DBNull. The edit below updates the same single row and
        ' the mail property.
        Assert.Equal(DBNull.Value, Rows("Select * From Comments")(0)("UpdatedOn"))

        Using New Dialogs(SaveComments("Ask about Q4"))
            comments.Execute()
        End Using
        Assert.Equal("Ask about Q4", Rows("Select * From Comments")(0)("Comments"))
        Assert.Equal("Ask about Q4", mail.UserProperties.Find(USER_PROPERTY_COMMENTS).Value)

        Dim shown As String = ""
        ' When reopened after an edit, the form shows "Updated On:". Remove plus "Yes" deletes
        ' both the row and the mail property.
        Using New Dialogs(Sub(f)
                              shown = CType(f, frmAddComments).lblUpdatedOn.Text
                              CType(f, frmAddComments).btnRemove.PerformClick()
                          End Sub, Dialogs.Press("Yes"))
            comments.Execute()
        End Using
        Assert.Contains("Updated On: ", shown)
        Assert.Equal(0, Rows("Select * From Comments").Count)
        Assert.Null(mail.UserProperties.Find(USER_PROPERTY_COMMENTS))
    End Sub

    <Fact>
    Public Sub DatesAreStoredAndFilteredMonthFirstUnderADayFirstCulture()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' en-GB reads dates day-first. The Finally block restores the thread's culture so later
        ' tests on this thread are unaffected.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Dim app As Outlook.Application = StartOutlook()
            Dim window As Outlook.Inspector = Open(app, NewMail(app, "Quarterly report"))
            ' The last day of Manage Reminders' default view.
            Dim lastDay As Date = Date.Today.AddDays(5)
            Using New Dialogs(Sub(f)
                                  FillReminder("Call the bank", lastDay, "9:00 AM")(f)
                                  f.Close()
                              End Sub)
                Button(window.CommandBars, "Standard", ADD_REMINDER).Execute()
            End Using
            ' Reading back the same day and hour shows the date was stored month-first. A
            ' day-first string such as 03/04 read month-first would name a different day.
            Assert.Equal(lastDay.AddHours(9), CDate(Rows("Select * From Reminders")(0)("ReminderStartTime")))
            Using New Dialogs(Sub(f)
                                  SaveComments("Ask about Q3")(f)
                                  f.Close()
                              End Sub)
                Button(window.CommandBars, "Standard", ADD_COMMENTS).Execute()
            End Using
            Assert.Equal(Date.Today, CDate(Rows("Select * From Comments")(0)("SavedOn")).Date)

            ' The reminder must still fall inside the default view's range under the day-first
            ' culture.
            Dim form As New frmManageReminders
            form.Show()
            Assert.Equal(1, form.lvMain.Items.Count)
            form.Close()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
