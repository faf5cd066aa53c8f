''' <summary>
''' Shows an about dialog that reports license state and opens web pages. Both form load and the
''' register button run CheckLicense, which reads _License and LicenseManager to toggle the register
''' button and set the status label's text and colour. Link and picture clicks open pages, some
''' through OpenBrowser and others by starting a process directly.
''' </summary>
Public Class frmfAbout2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "  Procedure and Subs "

#End Region
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Starts the named executable with the address as its argument, whereas the picture
        ' handler below passes the address alone and leaves the choice of program to the shell.
        System.Diagnostics.Process.Start("iexplore.exe", "http://www.devstudio.example")
    End Sub

    Private Sub hypSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles hypSupport.LinkClicked
        OpenBrowser("http://www.personal-assistant.example/Support.aspx")
    End Sub

    Private Sub picZentaNor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picZentaNor.Click
        System.Diagnostics.Process.Start("http://www.devstudio.example")
    End Sub

    Private Sub btnPrivacy_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnPrivacy.LinkClicked
        OpenBrowser("http://www.personal-assistant.example/Privacy.aspx")
    End Sub

    Private Sub btnFeedback_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnFeedback.LinkClicked
        OpenBrowser("http://www.personal-assistant.example/Feedback.aspx")
    End Sub

    ''' <summary>
    ''' Runs registration modally, then rechecks the license so a key accepted in the dialog hides
    ''' this button and updates the label at once.
    ''' </summary>
    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim frmRegister As New frmRegister

        ' Display frmRegister dialog
        frmRegister.ShowDialog()

        'Dispose form
        frmRegister = Nothing

        ' CheckLicense
        CheckLicense()

    End Sub

    ''' <summary>
    ''' And does not short-circuit, so ValidateLicenseKey is called even for a trial license; a
    ''' failed check falls to the trial branch.
    ''' </summary>
    Private Sub CheckLicense()
        ' ==============================================================================
        '     Check the current license key
        ' ==============================================================================

        ' Call ValidateLicenseKey() to check 
        If _License.IsTrialVersion = False And LicenseManager.ValidateLicenseKey = True Then
            btnRegister.Visible = False
            lblRegTo.Text = String.Concat("Registered to ", _License.LicenseToName)
            ' Restores the ordinary colour, since an earlier call may have turned this label red.
            lblRegTo.ForeColor = Label1.ForeColor
        Else
            btnRegister.Visible = True
            ' The date uses the current culture's short date pattern.
            lblRegTo.Text = "TRIAL Will Expire on " & _License.TrialExpireDate.ToShortDateString
            lblRegTo.ForeColor = Color.Red

        End If

    End Sub

    Private Sub frmfAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CheckLicense()
    End Sub

    Private Sub picSyretia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSyretia.Click
        OpenBrowser("http://www.softhouse.example")
    End Sub


End Class
