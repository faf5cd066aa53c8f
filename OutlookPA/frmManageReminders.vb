' Shows reminders from the Reminders table in a list that can be filtered by a date range and by
' text in the subject and comment fields. RefreshList builds and runs the query and fills the
' list, and every other handler calls it to reload. The sort column and direction live in three
' fields shared by RefreshList, the header-click handler and the Edit handler. Each row's Tag
' keeps the MessageId, which the Delete and double-click handlers use to look up the Outlook mail
' item.
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmManageReminders

    ''' <summary>
    ''' Holds "", " ASC" or " DESC" and is added directly after the ORDER BY column; an empty value
    ''' means the next non-preserving refresh starts ascending.
    ''' </summary>
    Private LastSortOrder As String = ""
    ''' <summary>
    ''' Index of the header that was last clicked, or -1 when there is none; clicking a different
    ''' header clears the sort direction.
    ''' </summary>
    Private _lastColSorted As Integer = -1
    ''' <summary>
    ''' Column used by the most recent query, so Edit can reload the list with the same ordering.
    ''' </summary>
    Private _LastOrderByCol As String = ""

    Private Sub RefreshList(Optional ByVal OrderBy As String = "ReminderStartTime", Optional ByVal preserveLastOrder As Boolean = False)
        Dim sQL As String
        ' "Where 1=1" lets each optional filter be added as " AND ..." whether or not an earlier
        ' filter was added.
        sQL = "Select * From Reminders Where 1=1 "
        ' Jet reads #...# date literals as month/day/year, so they are written in the invariant
        ' culture. The To date counts up to the next midnight, so its whole day is included.
        If dtFrom.Checked Then
            sQL = sQL & " AND ReminderStartTime >=#" & dtFrom.Value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# "
        End If
        If dtTo.Checked Then
            sQL = sQL & " AND ReminderEndTime <#" & dtTo.Value.AddDays(1).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# "
        End If

        If txtRemSubject.Text.Trim <> "" Then
            ' Single quotes are doubled so the text stays inside the SQL string literal, and % on
            ' both sides matches the text anywhere in the column.
            sQL = sQL & " AND ReminderSubject LIKE '%" & txtRemSubject.Text.Replace("'", "''") & "%' "
        End If

        If txtMsgSubject.Text.Trim <> "" Then
            sQL = sQL & " AND MessageSubject LIKE '%" & txtMsgSubject.Text.Replace("'", "''") & "%' "
        End If

        If txtComments.Text.Trim <> "" Then
            sQL = sQL & " AND ReminderDetails LIKE '%" & txtComments.Text.Replace("'", "''") & "%' "
        End If

        Dim dt As DataTable
        ' A preserving reload keeps the current direction. Any other reload steps it "" to ASC,
        ' ASC to DESC, and DESC back to ASC, so three clicks on one header sort ascending, then
        ' descending, then ascending.
        If preserveLastOrder Then
        Else
            If LastSortOrder = "" Then LastSortOrder = " ASC" Else If LastSortOrder = " ASC" Then LastSortOrder = " DESC" Else If LastSortOrder = " DESC" Then LastSortOrder = " ASC"
        End If
        _LastOrderByCol = OrderBy
        sQL = sQL & " Order By " & OrderBy & LastSortOrder
        dt = DataHandler.ExecuteQuery(sQL, "")

        lvMain.Items.Clear()

        Dim it As System.Windows.Forms.ListViewItem
        ' Subitems are added in the same order as the header indices handled in lvMain_ColumnClick
        ' (1 reminder subject, 2 details, 3 start time).
        For i As Integer = 0 To dt.Rows.Count - 1
            it = New System.Windows.Forms.ListViewItem
            it.Text = dt.Rows(i)("MessageSubject")
            ' The MessageId kept here is later passed to the Outlook entry-ID lookups in Delete
            ' and double-click.
            it.Tag = dt.Rows(i)("MessageId")
            it.SubItems.Add(dt.Rows(i)("ReminderSubject"))
            it.SubItems.Add(dt.Rows(i)("ReminderDetails"))
            it.SubItems.Add(CDate(dt.Rows(i)("ReminderStartTime")).ToString)
            lvMain.Items.Add(it)
        Next
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmManageReminders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The list opens filtered to a window from five days before now to five days after now,
        ' sorted ascending by start time.
        dtFrom.Checked = True
        dtTo.Checked = True
        dtFrom.Value = DateTime.Now.AddDays(-5)
        dtTo.Value = DateTime.Now.AddDays(5)
        txtMsgSubject.Text = ""
        txtRemSubject.Text = ""
        RefreshList()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If lvMain.SelectedItems Is Nothing Then
            MsgBox("Select a reminder to edit.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If lvMain.SelectedItems.Count = 0 Then
            MsgBox("Select a reminder to edit.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim it As System.Windows.Forms.ListViewItem
        Dim ind As Integer
        it = lvMain.SelectedItems(0)
        ' The row position is saved so the same position can be selected again after the reload;
        ' if the list has become shorter, the inner Try ignores the out-of-range error.
        ind = lvMain.SelectedIndices(0)
        Dim mInfo As New MailMessageInfo
        mInfo.Subject = it.Text
        mInfo.MessageId = it.Tag
        Try
            Dim frm As New frmAddReminder
            frm.msgInfo = mInfo
            frm.ShowDialog()
            frm.Dispose()
            ' Passing true reloads with the saved column and keeps the direction instead of
            ' flipping it.
            RefreshList(_LastOrderByCol, True)
            Try
                lvMain.Items(ind).Selected = True
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If lvMain.SelectedItems Is Nothing Then
            MsgBox("Select a reminder to edit.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If lvMain.SelectedItems.Count = 0 Then
            MsgBox("Select a reminder to edit.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        If MsgBox("Are you sure you want to delete this reminder?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub

        Dim it As System.Windows.Forms.ListViewItem
        Dim ind As Integer
        it = lvMain.SelectedItems(0)
        ind = lvMain.SelectedIndices(0)
        Try

            ' The list row is removed only if RemoveReminder succeeds, because an exception skips
            ' straight to the error message.
            RemoveReminder(MailItemFromEntryId(it.Tag))

            lvMain.Items.RemoveAt(lvMain.SelectedIndices(0))

            Try
                ' The row above the deleted one is selected, or the new first row if the first row
                ' was deleted; an empty list throws an error, which is ignored.
                If ind > 0 Then
                    lvMain.Items(ind - 1).Selected = True
                Else
                    lvMain.Items(ind).Selected = True
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
            MsgBox("An error occured while deleting reminder. " & ex.Message())
        End Try

    End Sub

    Private Sub lvMain_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvMain.ColumnClick
        If _lastColSorted <> e.Column Then
            LastSortOrder = ""
        End If
        ' Header 3 uses RefreshList's default column, ReminderStartTime.
        Select Case e.Column
            Case 0
                RefreshList("MessageSubject")
                _lastColSorted = e.Column

            Case 1
                RefreshList("ReminderSubject")
                _lastColSorted = e.Column

            Case 2
                RefreshList("ReminderDetails")
                _lastColSorted = e.Column

            Case 3
                RefreshList()
                _lastColSorted = e.Column
        End Select
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Clearing the direction makes the next refresh sort ascending by start time, and the
        ' next header click starts ascending as well.
        LastSortOrder = ""
        _lastColSorted = -1
        RefreshList()
    End Sub

    Private Sub lvMain_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMain.DoubleClick
        If lvMain.SelectedItems Is Nothing Then
            Exit Sub
        End If
        If lvMain.SelectedItems.Count = 0 Then Exit Sub
        ' The radio button decides whether a double-click edits the reminder or opens its mail
        ' item.
        If Me.rdoEdit.Checked Then
            btnEdit.PerformClick()
        Else

            Try
                Dim it As System.Windows.Forms.ListViewItem
                it = lvMain.SelectedItems(0)

                Dim mailItem As Outlook.MailItem
                Dim oNS As Outlook.NameSpace = DataHandler.oApplication.GetNamespace("MAPI")
                ' The stored MessageId is resolved through MAPI, and an item that no longer exists
                ' ends in the Catch message below.
                mailItem = oNS.GetItemFromID(it.Tag)
                mailItem.Display()
                mailItem = Nothing
                oNS = Nothing
            Catch ex As Exception
                MsgBox("There was a problem in accessing mail item associated with this reminder. The item might have been deleted.", MsgBoxStyle.Critical)
            End Try
        End If
    End Sub
End Class
