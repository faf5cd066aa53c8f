' A Windows form for managing the mail recipients kept in the MailReceiver table through
' DataHandler. On load, the list shows one row per recipient, with the ReceiverId kept in each
' item's Tag. Adding, removing and checkbox edits each write to the table and then rebuild the
' whole list from the database. Adding needs a valid email and refuses a recipient that repeats
' both the email and the plain-text choice of an existing row.
Imports GlacialComponents.Controls

Public Class frmMailRecepients
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Clears and refills the list from every table row. Cells are added in a fixed order (name,
    ''' email, plain text, active), so subitem indices 2 and 3 in the change handler must stay in
    ''' step with this order.
    ''' </summary>
    Private Sub LoadExistingReceipients()
        Dim strQuery As String = "Select * from MailReceiver"
        Dim tbl As DataTable
        Dim i As Integer

        tbl = DataHandler.ExecuteQuery(strQuery, "")
        lstMain.Items.Clear()

        For i = 0 To tbl.Rows.Count - 1
            Dim item As New GlacialComponents.Controls.GLItem

            Call AddItem(item, tbl.Rows(i)("ReceiverName"), False)
            Call AddItem(item, tbl.Rows(i)("ReceiverEmail"), False)
            Call AddItem(item, tbl.Rows(i)("ReceivePlainText"), True)
            Call AddItem(item, tbl.Rows(i)("bActive"), True)
            ' The update and delete statements rely on the id in Tag to pick their row, and they
            ' read it with Integer.Parse.
            item.Tag = tbl.Rows(i)("ReceiverId")
            lstMain.Items.Add(item)
        Next

    End Sub

    ''' <summary>
    ''' Checkbox cells take the value through an implicit conversion to Boolean, so a stored 0 or 1
    ''' becomes unchecked or checked. Other cells take the value's text.
    ''' </summary>
    Private Sub AddItem(ByVal item As GLItem, ByVal value As Object, ByVal bCheckBox As Boolean)
        Dim sub1 As New GlacialComponents.Controls.GLSubItem

        If bCheckBox Then
            sub1.Checked = value
        Else
            sub1.Text = value.ToString
        End If
        item.SubItems.Add(sub1)
    End Sub
#End Region

#Region "Events"
    Private Sub lstMain_ItemChangedEvent(ByVal source As Object, ByVal e As GlacialComponents.Controls.ChangedEventArgs) Handles lstMain.ItemChangedEvent
        ' Only changes whose type equals enum value 1 are written. Other change types are ignored.
        If e.ChangedType = CType(1, GlacialComponents.Controls.ChangedTypes) Then
            ' Only the two checkbox cells are saved, as 1 or 0. Edits to the name or email text
            ' are not written.
            Dim strSql As String = "UPDATE MailReceiver SET ReceivePlainText=" & IIf(e.Item.SubItems(2).Checked, 1, 0) & ", bActive=" & IIf(e.Item.SubItems(3).Checked, 1, 0)
            strSql &= " Where ReceiverId=" & Integer.Parse(e.Item.Tag)
            DataHandler.ExecuteNonQuery(strSql, "")
            Call LoadExistingReceipients()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim tbl As DataTable, strQuery As String

        'Validate email address
        If Not ValidateEMail(txtEmail.Text) Then
            MsgBox("Please write a valid email address for this receipient.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Single quotes are doubled so the address stays inside the SQL literal. A duplicate means
        ' the same email with the same plain-text flag, so one address can be stored twice: once
        ' as plain text and once not.
        strQuery = "Select * From MailReceiver Where ReceiverEmail='" & txtEmail.Text.Replace("'", "''") & "' AND ReceivePlainText=" & _
                    IIf(chkPlainText.Checked, 1, 0)
        tbl = DataHandler.ExecuteQuery(strQuery, "")
        If tbl.Rows.Count > 0 Then
            Dim Desc As String
            If chkPlainText.Checked Then
                Desc = "There is already a receipient with this email address added and receiving plain text format of reminder mail. Please either choose Not to receive reminders in plain text or write any other email address."
            Else
                Desc = "There is already a receipient with this email address added and receiving non plain text format of reminder mail. Please either choose to receive reminders in plain text or write any other email address."
            End If
            MsgBox(Desc, MsgBoxStyle.Critical)
            Exit Sub
        End If

        strQuery = "INSERT INTO MailReceiver(ReceiverName, ReceiverEmail, ReceivePlainText, bActive) Values("
        ' IIf returns either 1 or "0", and both concatenate to a bare digit in the SQL.
        strQuery &= "'" & txtName.Text.Replace("'", "''") & "', '" & txtEmail.Text.Replace("'", "''") & "', " & IIf(chkPlainText.Checked, 1, "0") & ", " & IIf(chkActive.Checked, 1, "0") & ")"
        DataHandler.ExecuteNonQuery(strQuery, "")
        txtEmail.Text = ""
        txtName.Text = ""

        LoadExistingReceipients()
    End Sub

    Private Sub frmMailRecepients_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadExistingReceipients()
    End Sub

    Private Sub btnRemove_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnRemove.LinkClicked
        If lstMain.SelectedItems.Count = 0 Then
            MsgBox("Please select an item to remove.", MsgBoxStyle.Critical)
        Else
            ' Answering No leaves the table untouched.
            If MsgBox("Are you sure you want to remove this Recipient?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                Exit Sub
            End If
            Dim strSql As String

            ' Only the first selected item is deleted, even when several are selected.
            strSql = "Delete From MailReceiver Where ReceiverId=" & Integer.Parse(CType(lstMain.SelectedItems(0), GlacialComponents.Controls.GLItem).Tag)
            DataHandler.ExecuteNonQuery(strSql, "")
            Call LoadExistingReceipients()
        End If
    End Sub
#End Region
End Class
