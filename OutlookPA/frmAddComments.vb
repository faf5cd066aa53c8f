' Lets the user attach, edit or remove a free-text comment on one Outlook mail message, keeping it
' both in a Comments table and in a user property on the mail item. The caller must set msgInfo
' and m_MailItem before showing the form, because Load reads the subject and looks up an existing
' row by MessageId. _CommentId decides what btnSave does: it inserts while the id is below 1 and
' updates that row otherwise.
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class frmAddComments

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' -1 means no stored comment; LoadComments replaces it with the CommentId of the first
    ''' matching row.
    ''' </summary>
    Public _CommentId As Integer = -1
    Public msgInfo As MailMessageInfo
    Public m_MailItem As Outlook.MailItem

    Private Function ValidateForm() As Boolean

        If Me.txtComments.Text.Trim = "" Then
            MsgBox("Add some comments before saving", MsgBoxStyle.Critical)
            Return False
        End If

        Return True
    End Function
    Private Sub LoadComments()

        ' Single quotes are doubled so the id stays inside the quoted SQL literal; only the first
        ' returned row is used.
        Dim sql As String = "Select * From Comments Where MessageId='" & Replace(msgInfo.MessageId, "'", "''") & "'"
        Dim dt As DataTable = DataHandler.ExecuteQuery(sql, "")

        If dt.Rows.Count = 0 Then
            Return
        Else
            Me._CommentId = dt.Rows(0).Item("CommentId")
            Me.lblUpdatedOn.Text = "Saved On:   " & dt.Rows(0).Item("SavedOn")
            Me.txtComments.Text = dt.Rows(0).Item("Comments")
            ' UpdatedOn is written only by the update branch of btnSave, so a never-edited comment
            ' shows just its saved date.
            If Not dt.Rows(0).Item("UpdatedOn") Is DBNull.Value Then
                Me.lblUpdatedOn.Text += vbCrLf & "Updated On: " & dt.Rows(0).Item("UpdatedOn")
            End If
            Me.btnRemove.Visible = True
        End If

    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        If ValidateForm() = False Then Return

        Dim sql As String
        If Me._CommentId < 1 Then
            sql = "INSERT INTO Comments(MessageId, MessageSubject, Comments, SavedOn) Values(" & _
                    "'" & Replace(msgInfo.MessageId, "'", "''") & "', " & _
                    "'" & msgInfo.Subject.Replace("'", "''") & "', " & _
                    "'" & Me.txtComments.Text.Replace("'", "''") & "', " & _
                    "#" & JetDate(Date.Now) & "#" & _
                    ")"
        Else
            sql = "Update Comments SET Comments='" & Me.txtComments.Text.Replace("'", "''") & "', UpdatedOn=#" & JetDate(Date.Now) & "# Where CommentId=" & Me._CommentId
        End If
        ' The mail item is changed only when at least one row was affected, so a failed save
        ' leaves the message untouched and the form open.
        If DataHandler.ExecuteNonQuery(sql, "") > 0 Then
            MsgBox("Comments Saved Successfully.", MsgBoxStyle.Information)

            Dim up As Outlook.UserProperty
            up = Me.m_MailItem.UserProperties.Find(USER_PROPERTY_COMMENTS)
            ' Find returns Nothing before the first save, so the property is created as text then.
            If up Is Nothing Then up = Me.m_MailItem.UserProperties.Add(USER_PROPERTY_COMMENTS, Outlook.OlUserPropertyType.olText)
            up.Value = Me.txtComments.Text
            Me.m_MailItem.Save()
            Me.Close()
        End If
    End Sub

    Private Sub frmAddComments_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Hidden until LoadComments finds a stored row, so _CommentId holds a real id whenever
        ' Remove can run.
        btnRemove.Visible() = False

        Me.lblSubject.Text = msgInfo.Subject

        LoadComments()

    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim response As MsgBoxResult
        response = MsgBox("Are you sure you want to remove comments from this message?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
        If response = vbNo Then Return

        Dim sql As String = "Delete From Comments Where CommentId=" & Me._CommentId
        DataHandler.ExecuteNonQuery(sql, "")
        RemoveUserProperty(m_MailItem, USER_PROPERTY_COMMENTS)

        MsgBox("Comments Removed from message.", MsgBoxStyle.Information)
        Me.Close()
    End Sub

End Class
