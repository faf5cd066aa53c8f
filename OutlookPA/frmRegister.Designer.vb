<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPWd = New System.Windows.Forms.TextBox
        Me.btnPurchase = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnRegister = New System.Windows.Forms.Button
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnForgotPwd = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(58, 114)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Your Password"
        '
        'txtPWd
        '
        Me.txtPWd.Location = New System.Drawing.Point(154, 110)
        Me.txtPWd.Name = "txtPWd"
        Me.txtPWd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWd.Size = New System.Drawing.Size(184, 20)
        Me.txtPWd.TabIndex = 1
        Me.txtPWd.Text = ""
        '
        'btnPurchase
        '
        Me.btnPurchase.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPurchase.Location = New System.Drawing.Point(158, 146)
        Me.btnPurchase.Name = "btnPurchase"
        Me.btnPurchase.TabIndex = 3
        Me.btnPurchase.Text = "Purchase"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(234, 146)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        '
        'btnRegister
        '
        Me.btnRegister.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRegister.Location = New System.Drawing.Point(82, 146)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.TabIndex = 2
        Me.btnRegister.Text = "Activate"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(154, 90)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(184, 20)
        Me.txtEmail.TabIndex = 0
        Me.txtEmail.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(58, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 14)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Your Email"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(420, 74)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "In order to activate Outlook Personal Assistant, you will need to create an acco" & _
            "unt on the site. If you dont alrady have your account, please click on purchase " & _
            "and create your account online. Once you have created your account, make payment" & _
            " online and after that, simply provide your email address and password to activa" & _
            "te your copy of Outlook Personal Assistant."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(6, 174)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(410, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Please make sure that you are connected to internet before you click on Activate" & _
            ""
        '
        'btnForgotPwd
        '
        Me.btnForgotPwd.Location = New System.Drawing.Point(318, 148)
        Me.btnForgotPwd.Name = "btnForgotPwd"
        Me.btnForgotPwd.Size = New System.Drawing.Size(100, 16)
        Me.btnForgotPwd.TabIndex = 11
        Me.btnForgotPwd.TabStop = True
        Me.btnForgotPwd.Text = "Forgot Password?"
        '
        'frmRegister
        '
        Me.AcceptButton = Me.btnRegister
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(424, 196)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnForgotPwd)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtPWd)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPurchase)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmRegister"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activate Outlook Personal Assistant"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnPurchase As System.Windows.Forms.Button
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPWd As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents btnForgotPwd As System.Windows.Forms.LinkLabel
End Class
