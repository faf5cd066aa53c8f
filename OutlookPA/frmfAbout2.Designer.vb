Partial Class frmfAbout2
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
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents hypSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents picZentaNor As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblRegTo As System.Windows.Forms.Label
    Friend WithEvents btnCheckUpdate As System.Windows.Forms.Button
    Friend WithEvents btnPrivacy As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnFeedback As System.Windows.Forms.LinkLabel
    Friend WithEvents picSyretia As System.Windows.Forms.PictureBox
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmfAbout2))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnCheckUpdate = New System.Windows.Forms.Button()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.hypSupport = New System.Windows.Forms.LinkLabel()
        Me.picZentaNor = New System.Windows.Forms.PictureBox()
        Me.btnPrivacy = New System.Windows.Forms.LinkLabel()
        Me.btnFeedback = New System.Windows.Forms.LinkLabel()
        Me.lblRegTo = New System.Windows.Forms.Label()
        Me.picSyretia = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(150, 314)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(176, 144)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(396, 112)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(62, 22)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        '
        'btnCheckUpdate
        '
        Me.btnCheckUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCheckUpdate.Location = New System.Drawing.Point(216, 112)
        Me.btnCheckUpdate.Name = "btnCheckUpdate"
        Me.btnCheckUpdate.Size = New System.Drawing.Size(88, 22)
        Me.btnCheckUpdate.TabIndex = 4
        Me.btnCheckUpdate.Text = "Check Update"
        Me.btnCheckUpdate.Visible = False
        '
        'btnRegister
        '
        Me.btnRegister.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRegister.Location = New System.Drawing.Point(306, 112)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(88, 22)
        Me.btnRegister.TabIndex = 5
        Me.btnRegister.Text = "Activate"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LinkLabel1.Location = New System.Drawing.Point(450, 280)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(172, 16)
        Me.LinkLabel1.TabIndex = 6
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "A Product of ZentaNor"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LinkLabel1.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(218, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(218, 22)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Outlook Personal Assistant"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(218, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(212, 20)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Never forget your important meetings."
        '
        'hypSupport
        '
        Me.hypSupport.Location = New System.Drawing.Point(376, 92)
        Me.hypSupport.Name = "hypSupport"
        Me.hypSupport.Size = New System.Drawing.Size(50, 16)
        Me.hypSupport.TabIndex = 10
        Me.hypSupport.TabStop = True
        Me.hypSupport.Text = "Support"
        '
        'picZentaNor
        '
        Me.picZentaNor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picZentaNor.Image = CType(resources.GetObject("picZentaNor.Image"), System.Drawing.Image)
        Me.picZentaNor.Location = New System.Drawing.Point(4, 4)
        Me.picZentaNor.Name = "picZentaNor"
        Me.picZentaNor.Size = New System.Drawing.Size(198, 96)
        Me.picZentaNor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picZentaNor.TabIndex = 11
        Me.picZentaNor.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picZentaNor, "Where Developers Live")
        '
        'btnPrivacy
        '
        Me.btnPrivacy.Location = New System.Drawing.Point(222, 92)
        Me.btnPrivacy.Name = "btnPrivacy"
        Me.btnPrivacy.Size = New System.Drawing.Size(86, 16)
        Me.btnPrivacy.TabIndex = 12
        Me.btnPrivacy.TabStop = True
        Me.btnPrivacy.Text = "Privacy Policy"
        '
        'btnFeedback
        '
        Me.btnFeedback.Location = New System.Drawing.Point(306, 92)
        Me.btnFeedback.Name = "btnFeedback"
        Me.btnFeedback.Size = New System.Drawing.Size(68, 16)
        Me.btnFeedback.TabIndex = 13
        Me.btnFeedback.TabStop = True
        Me.btnFeedback.Text = "Feedback"
        '
        'lblRegTo
        '
        Me.lblRegTo.Location = New System.Drawing.Point(218, 70)
        Me.lblRegTo.Name = "lblRegTo"
        Me.lblRegTo.Size = New System.Drawing.Size(236, 14)
        Me.lblRegTo.TabIndex = 14
        '
        'picSyretia
        '
        Me.picSyretia.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSyretia.Image = CType(resources.GetObject("picSyretia.Image"), System.Drawing.Image)
        Me.picSyretia.Location = New System.Drawing.Point(4, 102)
        Me.picSyretia.Name = "picSyretia"
        Me.picSyretia.Size = New System.Drawing.Size(204, 65)
        Me.picSyretia.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSyretia.TabIndex = 15
        Me.picSyretia.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picSyretia, "Innovative Software to Make Life Easier" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(218, 138)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(238, 34)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Outlook Personal Assistant is brought to you by Syretia and ZentaNor"
        '
        'frmfAbout2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(460, 174)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.picSyretia)
        Me.Controls.Add(Me.lblRegTo)
        Me.Controls.Add(Me.btnFeedback)
        Me.Controls.Add(Me.btnPrivacy)
        Me.Controls.Add(Me.picZentaNor)
        Me.Controls.Add(Me.hypSupport)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.btnCheckUpdate)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmfAbout2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About Outlook Personal Assistant"
        Me.ResumeLayout(False)

    End Sub

End Class
