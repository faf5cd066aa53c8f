''' <summary>
''' Activates a product license from an email and password that the user enters. The form sends
''' these, together with this machine's license keys, to a remote license-validation service. If
''' activation succeeds, it writes the license details to the registry, replaces _License with a new
''' LicenseManager and closes. The other buttons close the form or open the purchase or
''' password-recovery pages in a browser. Input is checked before anything is logged or sent, so an
''' invalid entry never reaches the service.
''' </summary>
Public Class frmRegister
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurchase.Click
        OpenBrowser("http://www.productsite.example/Purchase.aspx")
    End Sub


    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        If ValidateEMail(Me.txtEmail.Text) = False Then
            MsgBox("Please enter valid email address. If you not already have registered, please click on Register to create an account on Outlook PA website.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Me.txtPWd.Text.Trim = "" Then
            MsgBox("Please enter your password.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        AddToLog(LOG_TYPE.INFORMATION, "Activating License", Nothing)

        ' These keys are computed once here and sent in the request. The registry writes on
        ' success store licenseKey and a fresh call to GetLicenseBaseKey(False).
        Dim licenseKey, licenseBaseKey As String
        licenseKey = LicenseManager.GetLicenseKey()
        licenseBaseKey = LicenseManager.GetLicenseBaseKey(False)
        ' This starts as Nothing so the Catch block can tell whether the service returned a
        ' response before the exception was thrown.
        Dim result As OutlookPA.com.outlookpa.www.ACTIVATION_RESPONSE = Nothing
        Dim data As New OutlookPA.com.outlookpa.www.REGISTRATION_DATA
        With data
            .email = txtEmail.Text
            .password = txtPWd.Text
            .licenseBaseKey = licenseBaseKey
            .licenseKey = licenseKey
            .ResellerName = "ZentaNor"
            .SoftwareVersion = GetSoftwareVersion()
        End With

        Try

            Dim oLicense As New OutlookPA.com.outlookpa.www.LicenseValidator
            result = oLicense.ActivateLicense(data)
            ' The four registry values are written before the new LicenseManager is created. The
            ' IsTrialVersion check afterwards only chooses which log line is written, and the
            ' thank-you message and Close follow either way.
            If result.Success Then
                AddToLog(LOG_TYPE.INFORMATION, "License Activated successfully.", Nothing)
                RegistryManager.WriteRegistryValue("LicenseKey", licenseKey)
                RegistryManager.WriteRegistryValue("LicenseBaseKey", LicenseManager.GetLicenseBaseKey(False))
                RegistryManager.WriteRegistryValue("LicenseToEmail", txtEmail.Text)
                RegistryManager.WriteRegistryValue("LicenseToName", result.LicenseToName)
                _License = New LicenseManager
                If _License.IsTrialVersion = True Then
                    AddToLog(LOG_TYPE.INFORMATION, "There was some problem in updating license manager", Nothing)
                Else
                    AddToLog(LOG_TYPE.INFORMATION, "License Manager updated successfully", Nothing)
                End If
                MsgBox("Thank you for activating your copy of Outlook Personal Assistant.", MsgBoxStyle.Information)
                Me.Close()
            Else
                Dim msg As String = "There was a problem in activating Outlook Personal Assistant. " & vbNewLine
                ' The three known error codes each get specific guidance for the user. Any other
                ' ErrorType falls to Case Else, the only branch that logs the service's ErrMsg,
                ' and it logs it at critical level.
                Select Case result.ErrorType
                    Case OutlookPA.com.outlookpa.www.LICENSE_ERROR.ERROR_NO_LICENSE
                        msg &= "There is no license granted. Please click on Purchase to add a new license."
                        AddToLog(LOG_TYPE.INFORMATION, "Activation failed due to NO No License", Nothing)
                    Case OutlookPA.com.outlookpa.www.LICENSE_ERROR.ERROR_INVALID_PASSWORD
                        msg &= "The password associated with this email address is invalid. If you have forgot your password, please goto www.productsite.example and reset your password."
                        AddToLog(LOG_TYPE.INFORMATION, "Activation failed due to NO Invalid password", Nothing)
                    Case OutlookPA.com.outlookpa.www.LICENSE_ERROR.ERROR_NO_USER
                        msg &= "The provided email address was not found in our database. Please goto www.productsite.example and create an account."
                        AddToLog(LOG_TYPE.INFORMATION, "Activation failed due to NO USER available", Nothing)
                    Case Else
                        msg &= "Some unknown error occured. Please try again and if you get same message, please contact support center."
                        AddToLog(LOG_TYPE.ERROR_CRITICAL, "Error While activating license: " & result.ErrMsg.ToString, Nothing)
                End Select
                MsgBox(msg, MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            ' Every exception in the Try ends here, whether from the service call, the registry
            ' writes or the message boxes. The result is set only if ActivateLicense returned
            ' first, and in that case its ErrMsg is added to the log. Whatever the cause, the user
            ' sees the same connection message.
            If result Is Nothing Then
                AddToLog(LOG_TYPE.INFORMATION, "An Error Occured while activating license. No Result Information, Exception: " & ex.Message, Nothing)
            Else
                AddToLog(LOG_TYPE.INFORMATION, "An Error Occured while activating license. " & result.ErrMsg & ", Exception: " & ex.Message, Nothing)
            End If
            MsgBox("There was some problem in accessing the server. Please make sure that you are connected to internet and try again.", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the password-recovery page. It does not use the email typed into the form.
    ''' </summary>
    Private Sub btnForgotPwd_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnForgotPwd.LinkClicked
        OpenBrowser("http://www.productsite.example/ForgotPassword.aspx")
    End Sub
End Class
