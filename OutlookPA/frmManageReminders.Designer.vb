<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManageReminders
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents colRemSubject As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMsgSubject As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRemDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvMain As System.Windows.Forms.ListView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents txtMsgSubject As System.Windows.Forms.TextBox
    Friend WithEvents txtRemSubject As System.Windows.Forms.TextBox
    Friend WithEvents dtFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents rdoEdit As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShowMessage As System.Windows.Forms.RadioButton
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lvMain = New System.Windows.Forms.ListView
        Me.colMsgSubject = New System.Windows.Forms.ColumnHeader
        Me.colRemSubject = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.colRemDate = New System.Windows.Forms.ColumnHeader
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtComments = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.txtRemSubject = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMsgSubject = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.dtTo = New System.Windows.Forms.DateTimePicker
        Me.dtFrom = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.rdoEdit = New System.Windows.Forms.RadioButton
        Me.rdoShowMessage = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnEdit
        '
        Me.btnEdit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEdit.Location = New System.Drawing.Point(444, 346)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(108, 26)
        Me.btnEdit.TabIndex = 9
        Me.btnEdit.Text = "Edit Reminder"
        '
        'btnDelete
        '
        Me.btnDelete.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDelete.Location = New System.Drawing.Point(552, 346)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(108, 26)
        Me.btnDelete.TabIndex = 8
        Me.btnDelete.Text = "Delete Reminder"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(662, 346)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(84, 26)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(228, 18)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Available Reminders / Comments"
        '
        'lvMain
        '
        Me.lvMain.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colMsgSubject, Me.colRemSubject, Me.ColumnHeader1, Me.colRemDate})
        Me.lvMain.FullRowSelect = True
        Me.lvMain.HideSelection = False
        Me.lvMain.Location = New System.Drawing.Point(4, 112)
        Me.lvMain.MultiSelect = False
        Me.lvMain.Name = "lvMain"
        Me.lvMain.Size = New System.Drawing.Size(744, 232)
        Me.lvMain.TabIndex = 10
        Me.lvMain.View = System.Windows.Forms.View.Details
        '
        'colMsgSubject
        '
        Me.colMsgSubject.Text = "Message Subject"
        Me.colMsgSubject.Width = 200
        '
        'colRemSubject
        '
        Me.colRemSubject.Text = "Reminder Subject"
        Me.colRemSubject.Width = 200
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Comments"
        Me.ColumnHeader1.Width = 200
        '
        'colRemDate
        '
        Me.colRemDate.Text = "Date/Time"
        Me.colRemDate.Width = 135
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtComments)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.btnRefresh)
        Me.GroupBox1.Controls.Add(Me.txtRemSubject)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtMsgSubject)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.dtTo)
        Me.GroupBox1.Controls.Add(Me.dtFrom)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(66, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(610, 84)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "View Filter"
        '
        'txtComments
        '
        Me.txtComments.Location = New System.Drawing.Point(116, 59)
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(116, 20)
        Me.txtComments.TabIndex = 10
        Me.txtComments.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(9, 62)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(105, 14)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Comment Contains"
        '
        'btnRefresh
        '
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRefresh.Location = New System.Drawing.Point(524, 18)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(78, 38)
        Me.btnRefresh.TabIndex = 8
        Me.btnRefresh.Text = "Refresh"
        '
        'txtRemSubject
        '
        Me.txtRemSubject.Location = New System.Drawing.Point(388, 37)
        Me.txtRemSubject.Name = "txtRemSubject"
        Me.txtRemSubject.Size = New System.Drawing.Size(116, 20)
        Me.txtRemSubject.TabIndex = 7
        Me.txtRemSubject.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(244, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(149, 14)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Reminder Title Contains"
        '
        'txtMsgSubject
        '
        Me.txtMsgSubject.Location = New System.Drawing.Point(388, 17)
        Me.txtMsgSubject.Name = "txtMsgSubject"
        Me.txtMsgSubject.Size = New System.Drawing.Size(116, 20)
        Me.txtMsgSubject.TabIndex = 5
        Me.txtMsgSubject.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(244, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 14)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Message Subject Contains"
        '
        'dtTo
        '
        Me.dtTo.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtTo.Location = New System.Drawing.Point(116, 37)
        Me.dtTo.Name = "dtTo"
        Me.dtTo.ShowCheckBox = True
        Me.dtTo.Size = New System.Drawing.Size(116, 20)
        Me.dtTo.TabIndex = 3
        '
        'dtFrom
        '
        Me.dtFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtFrom.Location = New System.Drawing.Point(116, 17)
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.ShowCheckBox = True
        Me.dtFrom.Size = New System.Drawing.Size(116, 20)
        Me.dtFrom.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(7, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 14)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "To Date"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 14)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "From Date"
        '
        'rdoEdit
        '
        Me.rdoEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdoEdit.Location = New System.Drawing.Point(272, 351)
        Me.rdoEdit.Name = "rdoEdit"
        Me.rdoEdit.Size = New System.Drawing.Size(152, 16)
        Me.rdoEdit.TabIndex = 1
        Me.rdoEdit.Text = "Edit Reminder/Comment"
        '
        'rdoShowMessage
        '
        Me.rdoShowMessage.Checked = True
        Me.rdoShowMessage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rdoShowMessage.Location = New System.Drawing.Point(166, 351)
        Me.rdoShowMessage.Name = "rdoShowMessage"
        Me.rdoShowMessage.Size = New System.Drawing.Size(108, 16)
        Me.rdoShowMessage.TabIndex = 0
        Me.rdoShowMessage.TabStop = True
        Me.rdoShowMessage.Text = "Show Message"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 352)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(160, 14)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "When Double Clicked on Item"
        '
        'frmManageReminders
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(752, 374)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lvMain)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rdoEdit)
        Me.Controls.Add(Me.rdoShowMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmManageReminders"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manage Reminders"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
