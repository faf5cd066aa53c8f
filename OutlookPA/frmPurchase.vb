''' <summary>
''' Shows the trial status and offers to close, buy, give feedback or activate. On load, the label
''' text depends on whether _License reports the trial as expired. Activation opens the registration
''' dialog modally. This form closes afterwards only if the licence is no longer a trial.
''' </summary>
Public Class frmPurchase

#Region " Control Events "

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#End Region
    ''' <summary>
    ''' Replaces the designer text, which only covers the expired case. The trial length is
    ''' TRIAL_DAYS_LENGTH, not read from the licence.
    ''' </summary>
    Private Sub frmPurchase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' For an expired trial the message names no date; otherwise it adds TrialExpireDate in
        ' short date form.
        If _License.TrialExpired Then
            Label1.Text = "Your " & TRIAL_DAYS_LENGTH & " days trial of Outlook Personal  Assistant has expired. Please either choose to purchase the Outlook Personal Assistant or remove from your computer."
        Else
            Label1.Text = "Your " & TRIAL_DAYS_LENGTH & " days trial of Outlook Personal  Assistant will expire on " & _License.TrialExpireDate.ToShortDateString & ". Meanwhile, you can decide to purchase Outlook Personal Assistant at any time or you can record your experience to Outlook Personal Assistant team by clicking link below to help make it better."
        End If
    End Sub

    Private Sub btnClose2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnClose2.LinkClicked
        Me.Close()
    End Sub

    Private Sub btnPurchase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnPurchase.LinkClicked
        ' Purchase and feedback each pass a fixed page address to OpenBrowser, and this form stays
        ' open.
        OpenBrowser("http://www.mailassistant.example/Purchase.aspx")
    End Sub

    Private Sub btnFeedback_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnFeedback.LinkClicked
        OpenBrowser("http://www.mailassistant.example/Feedback.aspx")
    End Sub

    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Dim RegisterFrm As New frmRegister
        Call RegisterFrm.ShowDialog()
        ' The licence is checked again after the dialog returns; if it is still a trial, for
        ' example when registration was cancelled, the form stays open for another choice.
        If Not _License.IsTrialVersion Then
            Call Me.Close()
        End If
    End Sub
End Class
