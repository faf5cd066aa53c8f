' Lets the user create or edit one reminder linked to an Outlook mail message, storing it in a
' Reminders table and writing summary text onto the mail item. On load, both time lists are filled
' with half-hour slots, and any existing row for msgInfo.MessageId is read into the controls,
' which sets _ReminderId and _EntryId. Saving validates the input, calls UpdateReminder and keeps
' the entry id it returns, then inserts or updates the row depending on whether a row was loaded.
' On success it adds user properties to the mail item. The isLoading flag stops the time-sync
' handler from running while the form fills its own controls.
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmAddReminder

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Its MessageId keys the Reminders row and is used to look up the mail item when m_MailItem is
    ''' Nothing.
    ''' </summary>
    Public msgInfo As New MailMessageInfo
    ''' <summary>
    ''' -1 means no saved row exists yet. btnSave_Click inserts while this is below 1 and otherwise
    ''' updates the row with this id.
    ''' </summary>
    Private _ReminderId As Int32 = -1
    ''' <summary>
    ''' This value is passed to UpdateReminder, replaced by what it returns, and stored in the
    ''' EntryID column.
    ''' </summary>
    Private _EntryId As String = ""
    Private isLoading As Boolean = False
    Public m_MailItem As Outlook.MailItem

    ''' <summary>
    ''' Checks that the subject and start time are not blank and that both time texts convert to
    ''' dates. A blank end time fails the conversion and shows the End Time message.
    ''' </summary>
    Private Function ValidateForm() As Boolean
        If txtTitle.Text.Trim = "" Then
            MsgBox("Enter subject of reminder.", MsgBoxStyle.Critical)
            Return False
        End If
        If cmbTime.Text.Trim = "" Then
            MsgBox("Select or enter valid time.", MsgBoxStyle.Critical)
            Return False
        End If
        Dim dt As Date
        Try
            ' Assigning a String to a Date uses implicit conversion, which throws for text that is
            ' not a date. For example, "25:00" is caught here.
            dt = cmbTime.Text
        Catch ex As Exception
            MsgBox("Invalid Start Time entered. Please select or enter valid time.", MsgBoxStyle.Critical)
            Return False
        End Try
        Try
            dt = cmbTimeEnd.Text
        Catch ex As Exception
            MsgBox("Invalid End Time entered. Please select or enter valid time.", MsgBoxStyle.Critical)
            Return False
        End Try
        Return True
    End Function

    Private Sub LoadReminderSettings()
        ' Apostrophes are doubled so the id stays inside the SQL string literal. Only the first
        ' matching row is used.
        Dim sSQL As String = "Select * From Reminders Where MessageId='" & msgInfo.MessageId.Replace("'", "''") & "'"
        Dim dt As DataTable = DataHandler.ExecuteQuery(sSQL, "")
        ' With no row, the defaults stay: _ReminderId remains -1 and both lists show 12:00 PM.
        If dt.Rows.Count = 0 Then Exit Sub

        With dt.Rows(0)
            txtTitle.Text = .Item("ReminderSubject")
            txtDetails.Text = .Item("ReminderDetails")
            Dim dtStart As Date = .Item("ReminderStartTime")
            Dim dtEndReminder As Date = .Item("ReminderEndTime")
            dtDate.Value = dtStart
            dtEnd.Value = dtEndReminder
            cmbTime.Text = TimeStringFromDate(dtStart)
            cmbTimeEnd.Text = TimeStringFromDate(dtEndReminder)
            chkActive.Checked = .Item("bActive")
            chkAllDay.Checked = .Item("bALLDayEvent")
            ' Once a ReminderId is loaded, the next save becomes an UPDATE instead of an INSERT.
            _ReminderId = .Item("ReminderId")
            _EntryId = .Item("EntryID")
            lblSavedOn.Text = "Saved On:   " & .Item("CreatedOn")
            ' ModifiedOn is only set by the UPDATE branch, so rows saved once have no "Updated On"
            ' line.
            If .Item("ModifiedOn") IsNot System.DBNull.Value Then
                lblSavedOn.Text += vbNewLine & "Updated On: " & .Item("ModifiedOn")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills 48 half-hour slots from 12:00 AM to 11:30 PM. Index i is i*30 minutes after midnight,
    ''' so list order is time order, which cmbTime_SelectedIndexChanged relies on. The default 12:00
    ''' PM is index 24.
    ''' </summary>
    Private Sub AddHours(ByVal cmb As ComboBox)
        cmb.Items.Clear()
        cmb.Items.Add("12:00 AM")
        cmb.Items.Add("12:30 AM")
        cmb.Items.Add("1:00 AM")
        cmb.Items.Add("1:30 AM")
        cmb.Items.Add("2:00 AM")
        cmb.Items.Add("2:30 AM")
        cmb.Items.Add("3:00 AM")
        cmb.Items.Add("3:30 AM")
        cmb.Items.Add("4:00 AM")
        cmb.Items.Add("4:30 AM")
        cmb.Items.Add("5:00 AM")
        cmb.Items.Add("5:30 AM")
        cmb.Items.Add("6:00 AM")
        cmb.Items.Add("6:30 AM")
        cmb.Items.Add("7:00 AM")
        cmb.Items.Add("7:30 AM")
        cmb.Items.Add("8:00 AM")
        cmb.Items.Add("8:30 AM")
        cmb.Items.Add("9:00 AM")
        cmb.Items.Add("9:30 AM")
        cmb.Items.Add("10:00 AM")
        cmb.Items.Add("10:30 AM")
        cmb.Items.Add("11:00 AM")
        cmb.Items.Add("11:30 AM")
        cmb.Items.Add("12:00 PM")
        cmb.Items.Add("12:30 PM")
        cmb.Items.Add("1:00 PM")
        cmb.Items.Add("1:30 PM")
        cmb.Items.Add("2:00 PM")
        cmb.Items.Add("2:30 PM")
        cmb.Items.Add("3:00 PM")
        cmb.Items.Add("3:30 PM")
        cmb.Items.Add("4:00 PM")
        cmb.Items.Add("4:30 PM")
        cmb.Items.Add("5:00 PM")
        cmb.Items.Add("5:30 PM")
        cmb.Items.Add("6:00 PM")
        cmb.Items.Add("6:30 PM")
        cmb.Items.Add("7:00 PM")
        cmb.Items.Add("7:30 PM")
        cmb.Items.Add("8:00 PM")
        cmb.Items.Add("8:30 PM")
        cmb.Items.Add("9:00 PM")
        cmb.Items.Add("9:30 PM")
        cmb.Items.Add("10:00 PM")
        cmb.Items.Add("10:30 PM")
        cmb.Items.Add("11:00 PM")
        cmb.Items.Add("11:30 PM")
        cmb.Text = "12:00 PM"
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If ValidateForm() = False Then Exit Sub
        ' Joins the picker's date with the typed or selected time, e.g. the start date plus " 1:30
        ' PM", and converts the text back to a Date.
        Dim dtStart As Date = CDate(dtDate.Value.ToShortDateString & " " & cmbTime.Text)
        Dim dtEndTime As Date = CDate(dtEnd.Value.ToShortDateString & " " & cmbTimeEnd.Text)
        Application.DoEvents()
        ' UpdateReminder runs before the database write so the returned entry id is saved with the
        ' row.
        _EntryId = UpdateReminder(_EntryId, txtTitle.Text, txtDetails.Text, dtStart, dtEndTime, chkActive.Checked, chkAllDay.Checked)
        Application.DoEvents()
        Dim sSQL As String
        If _ReminderId < 1 Then
            Application.DoEvents()
            sSQL = "INSERT INTO Reminders(MessageId, MessageSubject, ReminderSubject, ReminderDetails, ReminderStartTime, bActive, CreatedOn, bALLDayEvent, ReminderEndTime, EntryID) Values ("
            ' Dates go in as #...# literals built by JetDate, and the check boxes go in as 1 or 0.
            sSQL += "'" & msgInfo.MessageId.Replace("'", "''") & "', '" & msgInfo.Subject.Replace("'", "''") & "', '" & txtTitle.Text.Replace("'", "''") & "', '" & txtDetails.Text.Replace("'", "''") & "', #" & JetDate(dtStart) & "#, " & IIf(chkActive.Checked = True, 1, 0) & ", #" & JetDate(Date.Now) & "#, " & IIf(chkAllDay.Checked = True, 1, 0) & ", #" & JetDate(dtEndTime) & "#, '" & _EntryId.Replace("'", "''") & "')"
        Else
            sSQL = "UPDATE Reminders " & _
                "SET ReminderSubject='" & txtTitle.Text.Replace("'", "''") & "'" & _
                    ", ReminderDetails='" & txtDetails.Text.Replace("'", "''") & "'" & _
                    ", ReminderStartTime=#" & JetDate(dtStart) & "#" & _
                    ", bActive=" & IIf(chkActive.Checked = True, 1, 0) & _
                    ", ModifiedOn=#" & JetDate(Date.Now) & "#" & _
                    ", bALLDayEvent=" & IIf(chkAllDay.Checked = True, 1, 0) & _
                    ", ReminderEndTime=#" & JetDate(dtEndTime) & "#" & _
                    ", EntryID='" & _EntryId.Replace("'", "''") & "' "
            ' When the new start is still in the future, the sent markers are cleared so the
            ' reminder can be sent again. A past start leaves them as they are.
            If CDate(dtDate.Value.ToShortDateString & " " & cmbTime.Text) > Now Then
                sSQL &= ", ReminderSent=NULL, ReminderSentOn=NULL "
            End If
            sSQL &= " Where ReminderId=" & _ReminderId
        End If
        Application.DoEvents()
        ' Properties are written and the form closes only when a row was affected. Otherwise the
        ' form stays open with no message.
        If DataHandler.ExecuteNonQuery(sSQL, "") > 0 Then
            MsgBox("Reminder Saved successfully.", MsgBoxStyle.Information)
            AddUserProperties(USER_PROPERTY_REMINDER, txtTitle.Text & " On " & dtDate.Value.ToShortDateString _
                    & " " & cmbTime.Text & ", " & IIf(chkActive.Checked = True, "Active", "Not Active"))
            AddUserProperties(USER_PROPERTY_COMMENTS, txtDetails.Text)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Finds or creates a text user property, sets its value and saves the mail item. Any exception
    ''' is swallowed, so a failure here does not undo or report the database save.
    ''' </summary>
    Private Sub AddUserProperties(ByVal propName As String, ByVal propValue As String)
        Try
            If m_MailItem Is Nothing Then
                m_MailItem = DataHandler.oApplication.GetNamespace("MAPI").GetItemFromID(msgInfo.MessageId)
            End If
            Dim objUserProperty As Outlook.UserProperty
            objUserProperty = m_MailItem.UserProperties.Find(propName)
            If objUserProperty Is Nothing Then
                objUserProperty = m_MailItem.UserProperties.Add(propName, Outlook.OlUserPropertyType.olText)
            End If

            objUserProperty.Value = propValue
            m_MailItem.Save()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The lists are filled before LoadReminderSettings so that loaded times replace the 12:00 PM
    ''' default. isLoading blocks the sync handler during both steps.
    ''' </summary>
    Private Sub frmAddReminder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        isLoading = True
        AddHours(cmbTime)
        AddHours(cmbTimeEnd)
        lblSubject.Text = msgInfo.Subject
        btnRemove.Visible = False
        LoadReminderSettings()
        isLoading = False
    End Sub

    ''' <summary>
    ''' Moves the end date to the start only when the end is earlier and on a different day. An end
    ''' that is earlier only by time of day on the same date is left alone.
    ''' </summary>
    Private Sub dtDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtDate.ValueChanged
        If dtEnd.Value < dtDate.Value Then
            If dtDate.Value.ToShortDateString <> dtEnd.Value.ToShortDateString Then
                dtEnd.Value = dtDate.Value
            End If
        End If
    End Sub

    Private Sub cmbTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTime.SelectedIndexChanged
        If isLoading = True Then Exit Sub

        ' Pushes the end forward to match the start. For example, start 3:00 PM (index 30) with
        ' end 12:00 PM (index 24) sets the end to 3:00 PM. Typed text gives index -1, and the
        ' count check keeps the copied index inside the end list.
        If cmbTime.SelectedIndex > cmbTimeEnd.SelectedIndex Then
            Try
                If cmbTimeEnd.Items.Count = cmbTime.Items.Count Then
                    cmbTimeEnd.SelectedIndex = cmbTime.SelectedIndex
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

    End Sub
End Class
