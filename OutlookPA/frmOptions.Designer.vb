<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    Friend WithEvents chkEnableMails As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableMailsLog As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableAddinLog As System.Windows.Forms.CheckBox
    Friend WithEvents lblMailSetting As System.Windows.Forms.LinkLabel
    Friend WithEvents lblMailRecepients As System.Windows.Forms.LinkLabel
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkEnableMails = New System.Windows.Forms.CheckBox
        Me.chkEnableAddinLog = New System.Windows.Forms.CheckBox
        Me.chkEnableMailsLog = New System.Windows.Forms.CheckBox
        Me.lblMailSetting = New System.Windows.Forms.LinkLabel
        Me.lblMailRecepients = New System.Windows.Forms.LinkLabel
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'chkEnableMails
        '
        Me.chkEnableMails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkEnableMails.Location = New System.Drawing.Point(20, 20)
        Me.chkEnableMails.Name = "chkEnableMails"
        Me.chkEnableMails.Size = New System.Drawing.Size(232, 18)
        Me.chkEnableMails.TabIndex = 0
        Me.chkEnableMails.Text = "Enable reminder mails"
        '
        'chkEnableAddinLog
        '
        Me.chkEnableAddinLog.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkEnableAddinLog.Location = New System.Drawing.Point(20, 54)
        Me.chkEnableAddinLog.Name = "chkEnableAddinLog"
        Me.chkEnableAddinLog.Size = New System.Drawing.Size(232, 18)
        Me.chkEnableAddinLog.TabIndex = 1
        Me.chkEnableAddinLog.Text = "Enable Outlook PA Log"
        '
        'chkEnableMailsLog
        '
        Me.chkEnableMailsLog.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkEnableMailsLog.Location = New System.Drawing.Point(34, 38)
        Me.chkEnableMailsLog.Name = "chkEnableMailsLog"
        Me.chkEnableMailsLog.Size = New System.Drawing.Size(168, 18)
        Me.chkEnableMailsLog.TabIndex = 2
        Me.chkEnableMailsLog.Text = "Enable reminder mails log"
        '
        'lblMailSetting
        '
        Me.lblMailSetting.Location = New System.Drawing.Point(202, 38)
        Me.lblMailSetting.Name = "lblMailSetting"
        Me.lblMailSetting.Size = New System.Drawing.Size(74, 16)
        Me.lblMailSetting.TabIndex = 3
        Me.lblMailSetting.TabStop = True
        Me.lblMailSetting.Text = "Mail Settings"
        '
        'lblMailRecepients
        '
        Me.lblMailRecepients.Location = New System.Drawing.Point(276, 38)
        Me.lblMailRecepients.Name = "lblMailRecepients"
        Me.lblMailRecepients.Size = New System.Drawing.Size(90, 16)
        Me.lblMailRecepients.TabIndex = 4
        Me.lblMailRecepients.TabStop = True
        Me.lblMailRecepients.Text = "Mail Recipients"
        '
        'btnSave
        '
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(200, 78)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Save"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(276, 78)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(362, 106)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lblMailRecepients)
        Me.Controls.Add(Me.lblMailSetting)
        Me.Controls.Add(Me.chkEnableMailsLog)
        Me.Controls.Add(Me.chkEnableAddinLog)
        Me.Controls.Add(Me.chkEnableMails)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
