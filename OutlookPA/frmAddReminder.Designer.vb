Partial Class frmAddReminder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents dtDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents chkAllDay As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents cmbTimeEnd As System.Windows.Forms.ComboBox
    Friend WithEvents lblSavedOn As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents cmbTime As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDetails = New System.Windows.Forms.TextBox()
        Me.cmbTime = New System.Windows.Forms.ComboBox()
        Me.dtDate = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.chkAllDay = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbTimeEnd = New System.Windows.Forms.ComboBox()
        Me.dtEnd = New System.Windows.Forms.DateTimePicker()
        Me.lblSavedOn = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 18)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Message Subject"
        '
        'lblSubject
        '
        Me.lblSubject.Location = New System.Drawing.Point(116, 12)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(386, 34)
        Me.lblSubject.TabIndex = 2
        '
        'btnRemove
        '
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemove.Location = New System.Drawing.Point(238, 190)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(110, 22)
        Me.btnRemove.TabIndex = 10
        Me.btnRemove.Text = "&Remove Reminder"
        '
        'btnSave
        '
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(350, 190)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(78, 22)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "&Save"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(428, 190)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(78, 22)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "&Close"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(116, 49)
        Me.txtTitle.MaxLength = 255
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(386, 20)
        Me.txtTitle.TabIndex = 0
        Me.txtTitle.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 18)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Reminder Subject"
        '
        'txtDetails
        '
        Me.txtDetails.Location = New System.Drawing.Point(116, 75)
        Me.txtDetails.MaxLength = 65535
        Me.txtDetails.Multiline = True
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDetails.Size = New System.Drawing.Size(388, 52)
        Me.txtDetails.TabIndex = 1
        Me.txtDetails.Text = ""
        '
        'cmbTime
        '
        Me.cmbTime.Items.AddRange(New Object() {"12:00 AM", "12:30 AM", "01:00 AM", "01:30 AM", "02:00 AM", "02:30 AM", "03:00 AM", "03:30 AM", "04:00 AM", "04:30 AM", "05:00 AM", "05:30 AM", "06:00 AM", "06:30 AM", "07:00 AM", "07:30 AM", "08:00 AM", "08:30 AM", "09:00 AM", "09:30 AM", "10:00 AM", "10:30 AM", "11:00 AM", "11:30 AM", "12:00 PM", "12:30 PM", "01:00 PM", "01:30 PM", "02:00 PM", "02:30 PM", "03:00 PM", "03:30 PM", "04:00 PM", "04:30 PM", "05:00 PM", "05:30 PM", "06:00 PM", "06:30 PM", "07:00 PM", "07:30 PM", "08:00 PM", "08:30 PM", "09:00 PM", "09:30 PM", "10:00 PM", "10:30 PM", "11:00 PM", "11:30 PM"})
        Me.cmbTime.Location = New System.Drawing.Point(212, 135)
        Me.cmbTime.MaxLength = 255
        Me.cmbTime.Name = "cmbTime"
        Me.cmbTime.Size = New System.Drawing.Size(88, 21)
        Me.cmbTime.TabIndex = 3
        Me.cmbTime.Text = "12:00 PM"
        '
        'dtDate
        '
        Me.dtDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDate.Location = New System.Drawing.Point(116, 135)
        Me.dtDate.Name = "dtDate"
        Me.dtDate.Size = New System.Drawing.Size(88, 20)
        Me.dtDate.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 18)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Details/Comments"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 135)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 18)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Start Time"
        '
        'chkActive
        '
        Me.chkActive.Checked = True
        Me.chkActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActive.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkActive.Location = New System.Drawing.Point(304, 163)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(104, 16)
        Me.chkActive.TabIndex = 7
        Me.chkActive.Text = "Activate"
        '
        'chkAllDay
        '
        Me.chkAllDay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAllDay.Location = New System.Drawing.Point(304, 137)
        Me.chkAllDay.Name = "chkAllDay"
        Me.chkAllDay.Size = New System.Drawing.Size(132, 16)
        Me.chkAllDay.TabIndex = 6
        Me.chkAllDay.Text = "ALL day event"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 161)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(102, 18)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "End Time"
        '
        'cmbTimeEnd
        '
        Me.cmbTimeEnd.Items.AddRange(New Object() {"12:00 AM", "12:30 AM", "01:00 AM", "01:30 AM", "02:00 AM", "02:30 AM", "03:00 AM", "03:30 AM", "04:00 AM", "04:30 AM", "05:00 AM", "05:30 AM", "06:00 AM", "06:30 AM", "07:00 AM", "07:30 AM", "08:00 AM", "08:30 AM", "09:00 AM", "09:30 AM", "10:00 AM", "10:30 AM", "11:00 AM", "11:30 AM", "12:00 PM", "12:30 PM", "01:00 PM", "01:30 PM", "02:00 PM", "02:30 PM", "03:00 PM", "03:30 PM", "04:00 PM", "04:30 PM", "05:00 PM", "05:30 PM", "06:00 PM", "06:30 PM", "07:00 PM", "07:30 PM", "08:00 PM", "08:30 PM", "09:00 PM", "09:30 PM", "10:00 PM", "10:30 PM", "11:00 PM", "11:30 PM"})
        Me.cmbTimeEnd.Location = New System.Drawing.Point(212, 161)
        Me.cmbTimeEnd.MaxLength = 255
        Me.cmbTimeEnd.Name = "cmbTimeEnd"
        Me.cmbTimeEnd.Size = New System.Drawing.Size(88, 21)
        Me.cmbTimeEnd.TabIndex = 5
        Me.cmbTimeEnd.Text = "12:00 PM"
        '
        'dtEnd
        '
        Me.dtEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEnd.Location = New System.Drawing.Point(116, 161)
        Me.dtEnd.Name = "dtEnd"
        Me.dtEnd.Size = New System.Drawing.Size(88, 20)
        Me.dtEnd.TabIndex = 4
        '
        'lblSavedOn
        '
        Me.lblSavedOn.Location = New System.Drawing.Point(12, 190)
        Me.lblSavedOn.Name = "lblSavedOn"
        Me.lblSavedOn.Size = New System.Drawing.Size(220, 30)
        Me.lblSavedOn.TabIndex = 23
        Me.lblSavedOn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSavedOn.Visible = False
        '
        'frmAddReminder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(512, 214)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSavedOn)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbTimeEnd)
        Me.Controls.Add(Me.dtEnd)
        Me.Controls.Add(Me.chkAllDay)
        Me.Controls.Add(Me.chkActive)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbTime)
        Me.Controls.Add(Me.dtDate)
        Me.Controls.Add(Me.txtDetails)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblSubject)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAddReminder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add / Edit Reminders"
        Me.ResumeLayout(False)

    End Sub
End Class
