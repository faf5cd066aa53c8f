<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPurchase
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

    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnClose2 As System.Windows.Forms.LinkLabel
    Friend WithEvents btnActivate As System.Windows.Forms.Button
#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnPurchase = New System.Windows.Forms.LinkLabel
        Me.btnFeedback = New System.Windows.Forms.LinkLabel
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnClose2 = New System.Windows.Forms.LinkLabel
        Me.btnActivate = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(28, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(412, 76)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Your 14 days trial of Outlook Personal  Assistant has expired. Please either choo" & _
            "se to purchase the Outlook Personal Assistant or remove from your computer."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnPurchase
        '
        Me.btnPurchase.Location = New System.Drawing.Point(36, 87)
        Me.btnPurchase.Name = "btnPurchase"
        Me.btnPurchase.Size = New System.Drawing.Size(204, 16)
        Me.btnPurchase.TabIndex = 1
        Me.btnPurchase.TabStop = True
        Me.btnPurchase.Text = "Purchase Outlook Personal Assistant"
        '
        'btnFeedback
        '
        Me.btnFeedback.Location = New System.Drawing.Point(36, 105)
        Me.btnFeedback.Name = "btnFeedback"
        Me.btnFeedback.Size = New System.Drawing.Size(264, 16)
        Me.btnFeedback.TabIndex = 2
        Me.btnFeedback.TabStop = True
        Me.btnFeedback.Text = "Add your Feedback to help imrpove this software."
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(366, 114)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        Me.btnClose.Visible = False
        '
        'btnClose2
        '
        Me.btnClose2.Location = New System.Drawing.Point(36, 123)
        Me.btnClose2.Name = "btnClose2"
        Me.btnClose2.Size = New System.Drawing.Size(128, 16)
        Me.btnClose2.TabIndex = 4
        Me.btnClose2.TabStop = True
        Me.btnClose2.Text = "Close this window"
        '
        'btnActivate
        '
        Me.btnActivate.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnActivate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnActivate.Location = New System.Drawing.Point(290, 114)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.TabIndex = 5
        Me.btnActivate.Text = "Activate"
        '
        'frmPurchase
        '
        Me.AcceptButton = Me.btnClose2
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose2
        Me.ClientSize = New System.Drawing.Size(466, 148)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnActivate)
        Me.Controls.Add(Me.btnClose2)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnFeedback)
        Me.Controls.Add(Me.btnPurchase)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmPurchase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Outlook Personal Assistant - Trial Expired"
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnPurchase As System.Windows.Forms.LinkLabel
    Friend WithEvents btnFeedback As System.Windows.Forms.LinkLabel

End Class
