Partial Class frmMailRecepients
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlainText As System.Windows.Forms.CheckBox
    Friend WithEvents lstMain As GlacialComponents.Controls.GlacialList
    Friend WithEvents btnRemove As System.Windows.Forms.LinkLabel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim GLColumn1 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim GLColumn2 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim GLColumn3 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim GLColumn4 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.chkActive = New System.Windows.Forms.CheckBox
        Me.chkPlainText = New System.Windows.Forms.CheckBox
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lstMain = New GlacialComponents.Controls.GlacialList
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.LinkLabel
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnSave)
        Me.GroupBox1.Controls.Add(Me.chkActive)
        Me.GroupBox1.Controls.Add(Me.chkPlainText)
        Me.GroupBox1.Controls.Add(Me.txtEmail)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(300, 114)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Recipient Information"
        '
        'btnSave
        '
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(214, 76)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Save"
        '
        'chkActive
        '
        Me.chkActive.Checked = True
        Me.chkActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActive.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkActive.Location = New System.Drawing.Point(16, 90)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(184, 18)
        Me.chkActive.TabIndex = 5
        Me.chkActive.Text = "Recipient is active."
        '
        'chkPlainText
        '
        Me.chkPlainText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPlainText.Location = New System.Drawing.Point(16, 70)
        Me.chkPlainText.Name = "chkPlainText"
        Me.chkPlainText.Size = New System.Drawing.Size(184, 18)
        Me.chkPlainText.TabIndex = 4
        Me.chkPlainText.Text = "Send Reminder as Plain Text"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(108, 42)
        Me.txtEmail.MaxLength = 50
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(180, 20)
        Me.txtEmail.TabIndex = 3
        Me.txtEmail.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 14)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Recipient Email"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(108, 19)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(180, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Recipient Name"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lstMain)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 134)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(378, 146)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Existing Receipients"
        '
        'lstMain
        '
        Me.lstMain.AllowColumnResize = True
        Me.lstMain.AllowMultiselect = False
        Me.lstMain.AlternateBackground = System.Drawing.Color.DarkGreen
        Me.lstMain.AlternatingColors = False
        Me.lstMain.AutoHeight = True
        Me.lstMain.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lstMain.BackgroundStretchToFit = True
        GLColumn1.ActivatedEmbeddedType = GlacialComponents.Controls.GLActivatedEmbeddedTypes.None
        GLColumn1.CheckBoxes = False
        GLColumn1.ImageIndex = -1
        GLColumn1.Name = "Column1"
        GLColumn1.NumericSort = False
        GLColumn1.Text = "Recipient Name"
        GLColumn1.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        GLColumn1.Width = 125
        GLColumn2.ActivatedEmbeddedType = GlacialComponents.Controls.GLActivatedEmbeddedTypes.None
        GLColumn2.CheckBoxes = False
        GLColumn2.ImageIndex = -1
        GLColumn2.Name = "Column2"
        GLColumn2.NumericSort = False
        GLColumn2.Text = "Recipient Email"
        GLColumn2.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        GLColumn2.Width = 125
        GLColumn3.ActivatedEmbeddedType = GlacialComponents.Controls.GLActivatedEmbeddedTypes.None
        GLColumn3.CheckBoxes = True
        GLColumn3.ImageIndex = -1
        GLColumn3.Name = "Column3"
        GLColumn3.NumericSort = False
        GLColumn3.Text = "Plain Text"
        GLColumn3.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        GLColumn3.Width = 65
        GLColumn4.ActivatedEmbeddedType = GlacialComponents.Controls.GLActivatedEmbeddedTypes.None
        GLColumn4.CheckBoxes = True
        GLColumn4.ImageIndex = -1
        GLColumn4.Name = "Column4"
        GLColumn4.NumericSort = False
        GLColumn4.Text = "Active"
        GLColumn4.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        GLColumn4.Width = 50
        Me.lstMain.Columns.AddRange(New GlacialComponents.Controls.GLColumn() {GLColumn1, GLColumn2, GLColumn3, GLColumn4})
        Me.lstMain.ControlStyle = GlacialComponents.Controls.GLControlStyles.Normal
        Me.lstMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstMain.FullRowSelect = True
        Me.lstMain.GridColor = System.Drawing.Color.LightGray
        Me.lstMain.GridLines = GlacialComponents.Controls.GLGridLines.gridBoth
        Me.lstMain.GridLineStyle = GlacialComponents.Controls.GLGridLineStyles.gridSolid
        Me.lstMain.GridTypes = GlacialComponents.Controls.GLGridTypes.gridOnExists
        Me.lstMain.HeaderHeight = 22
        Me.lstMain.HeaderVisible = True
        Me.lstMain.HeaderWordWrap = False
        Me.lstMain.HotColumnTracking = False
        Me.lstMain.HotItemTracking = False
        Me.lstMain.HotTrackingColor = System.Drawing.Color.LightGray
        Me.lstMain.HoverEvents = False
        Me.lstMain.HoverTime = 1
        Me.lstMain.ImageList = Nothing
        Me.lstMain.ItemHeight = 17
        Me.lstMain.ItemWordWrap = False
        Me.lstMain.Location = New System.Drawing.Point(3, 16)
        Me.lstMain.Name = "lstMain"
        Me.lstMain.Selectable = True
        Me.lstMain.SelectedTextColor = System.Drawing.Color.White
        Me.lstMain.SelectionColor = System.Drawing.Color.DarkBlue
        Me.lstMain.ShowBorder = True
        Me.lstMain.ShowFocusRect = False
        Me.lstMain.Size = New System.Drawing.Size(372, 127)
        Me.lstMain.SortType = GlacialComponents.Controls.SortTypes.InsertionSort
        Me.lstMain.SuperFlatHeaderColor = System.Drawing.Color.White
        Me.lstMain.TabIndex = 3
        Me.lstMain.Text = "lstMain"
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(306, 284)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(10, 282)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(96, 16)
        Me.btnRemove.TabIndex = 3
        Me.btnRemove.TabStop = True
        Me.btnRemove.Text = "Remove Selected"
        '
        'frmMailRecepients
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(388, 310)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmMailRecepients"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reminder Mail Recipients"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
