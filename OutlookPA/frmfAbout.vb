' Shows an about box that reports the license state and opens vendor web pages from its links.
' CheckLicense runs when the form loads and again after the registration dialog closes, so the
' label shows the latest state, either registered or trial. The values it reads come from the
' shared _License object and LicenseManager.
Imports OutlookPA.com.outlookpa.www
Partial Public Class frmfAbout

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' This link starts Internet Explorer by name, while the picture click below passes the URL
        ' to the shell's default handler.
        Diagnostics.Process.Start("iexplore.exe", "http://www.vendor-home.example")
    End Sub

    Private Sub hypSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles hypSupport.LinkClicked
        OpenBrowser("http://www.pa-vendor.example/Support.aspx")
    End Sub

    Private Sub picZentaNor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picZentaNor.Click
        System.Diagnostics.Process.Start("http://www.vendor-home.example")
    End Sub

    Private Sub btnPrivacy_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnPrivacy.LinkClicked
        OpenBrowser("http://www.pa-vendor.example/Privacy.aspx")
    End Sub

    Private Sub btnFeedback_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnFeedback.LinkClicked
        OpenBrowser("http://www.pa-vendor.example/Feedback.aspx")
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim frm As New frmRegister

        ' ShowDialog blocks until the registration form closes, so the check that follows sees any
        ' key entered there.
        frm.ShowDialog()
        frm = Nothing
        CheckLicense()
    End Sub

    Private Sub CheckLicense()
        ' The registered name shows only when both tests pass. And does not short-circuit, so
        ' ValidateLicenseKey runs even when the trial flag is already set.
        If _License.IsTrialVersion = False And LicenseManager.ValidateLicenseKey() = True Then
            btnRegister.Visible = False
            lblRegTo.Text = "Registered to " & _License.LicenseToName
            lblRegTo.ForeColor = Label1.ForeColor
        Else
            btnRegister.Visible = True
            lblRegTo.Text = "TRIAL Will Expire on " & _License.TrialExpireDate.ToShortDateString
            lblRegTo.ForeColor = Color.Red
        End If
    End Sub

    Private Sub frmfAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckLicense()
    End Sub
End Class
