<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSMTPSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnTestsettings As System.Windows.Forms.LinkLabel
    Friend WithEvents btnHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents txtPWd2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents txtFromName As System.Windows.Forms.TextBox
    Friend WithEvents txtFromEmail As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtFromEmail = New System.Windows.Forms.TextBox
        Me.txtFromName = New System.Windows.Forms.TextBox
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.txtPWd2 = New System.Windows.Forms.TextBox
        Me.txtPwd = New System.Windows.Forms.TextBox
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.btnTestsettings = New System.Windows.Forms.LinkLabel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.LinkLabel
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFromEmail
        '
        Me.txtFromEmail.Location = New System.Drawing.Point(116, 157)
        Me.txtFromEmail.MaxLength = 50
        Me.txtFromEmail.Name = "txtFromEmail"
        Me.txtFromEmail.Size = New System.Drawing.Size(204, 20)
        Me.txtFromEmail.TabIndex = 7
        Me.txtFromEmail.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtFromEmail, "For examile, reminder@mailhost.example")
        '
        'txtFromName
        '
        Me.txtFromName.Location = New System.Drawing.Point(116, 133)
        Me.txtFromName.MaxLength = 50
        Me.txtFromName.Name = "txtFromName"
        Me.txtFromName.Size = New System.Drawing.Size(204, 20)
        Me.txtFromName.TabIndex = 6
        Me.txtFromName.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtFromName, "For example, Outlook Personal Assistant Reminder")
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(116, 110)
        Me.txtPort.MaxLength = 4
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(38, 20)
        Me.txtPort.TabIndex = 5
        Me.txtPort.Text = "25"
        Me.ToolTip1.SetToolTip(Me.txtPort, "It is default to 25. Ask to your mail service provider if you are not sure.")
        '
        'txtPWd2
        '
        Me.txtPWd2.Location = New System.Drawing.Point(116, 88)
        Me.txtPWd2.MaxLength = 50
        Me.txtPWd2.Name = "txtPWd2"
        Me.txtPWd2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWd2.Size = New System.Drawing.Size(204, 20)
        Me.txtPWd2.TabIndex = 4
        Me.txtPWd2.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtPWd2, "Confirm your password.")
        '
        'txtPwd
        '
        Me.txtPwd.Location = New System.Drawing.Point(116, 65)
        Me.txtPwd.MaxLength = 50
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(204, 20)
        Me.txtPwd.TabIndex = 3
        Me.txtPwd.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtPwd, "Type SMTP server password")
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(116, 43)
        Me.txtUser.MaxLength = 50
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(204, 20)
        Me.txtUser.TabIndex = 2
        Me.txtUser.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtUser, "Type SMTP user name")
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(116, 22)
        Me.txtServer.MaxLength = 50
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(204, 20)
        Me.txtServer.TabIndex = 1
        Me.txtServer.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtServer, "Write SMTP Server address.")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtFromEmail)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtFromName)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtPort)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txtPWd2)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txtPwd)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.txtUser)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.txtServer)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.btnTestsettings)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(338, 204)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "SMTP Server Settings"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 159)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(108, 16)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Email From Address"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 135)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(108, 16)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Email From Name"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 112)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(108, 16)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "SMTP Port"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 90)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 16)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Confirm Password"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 67)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(110, 16)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Password"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(110, 16)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "User Name"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(110, 16)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "SMTP Server"
        '
        'btnTestsettings
        '
        Me.btnTestsettings.Location = New System.Drawing.Point(224, 184)
        Me.btnTestsettings.Name = "btnTestsettings"
        Me.btnTestsettings.Size = New System.Drawing.Size(94, 16)
        Me.btnTestsettings.TabIndex = 8
        Me.btnTestsettings.TabStop = True
        Me.btnTestsettings.Text = "Test my settings."
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(276, 243)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'btnSave
        '
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(202, 243)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 10
        Me.btnSave.Text = "Save"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(16, 220)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(200, 16)
        Me.btnHelp.TabIndex = 9
        Me.btnHelp.TabStop = True
        Me.btnHelp.Text = "Help me to understand these options."
        '
        'frmSMTPSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(354, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmSMTPSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mail Server Settings"
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
