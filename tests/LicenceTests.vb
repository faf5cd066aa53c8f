Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The trial and the licence (About, activation, the expired trial and re-validation), against the
''' licence server stand-in that the tests' proxy setting points at.
''' </summary>
Public Class LicenceTests
    Inherits TestBase
    Implements IDisposable

    Private ReadOnly server As New LicenseServer.LicenseServer(8086)

    Public Sub New()
        server.Start()
        ' What the start's proxy setting does; Mono reads no system.net settings in a test's domain.
        System.Net.WebRequest.DefaultWebProxy = New System.Net.WebProxy("http://127.0.0.1:8086")
    End Sub

    ''' <summary>
    ''' Stopping frees port 8086 for the next test's server.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
    End Sub

    Private Shared Function ToolbarButton(ByVal app As Outlook.Application, ByVal tag As String) As Microsoft.Office.Core.CommandBarButton
        Return Button(app.ActiveExplorer.CommandBars, "Outlook PA", tag)
    End Function

    ''' <summary>
    ''' Gives a handler for the register form: it types the address and password, clicks Register
    ''' and closes the form, so the outcome of the click is what the test checks.
    ''' </summary>
    Private Shared Function Register(ByVal email As String, ByVal password As String) As Action(Of Form)
        Return Sub(f)
                   Dim form As frmRegister = f
                   form.txtEmail.Text = email
                   form.txtPWd.Text = password
                   form.btnRegister.PerformClick()
                   form.Close()
               End Sub
    End Function

    ''' <summary>
    ''' Keeps the purchase dialog's text, clicks Activate when asked, and closes the dialog.
    ''' </summary>
    Private Shared Function Purchase(ByVal texts As List(Of String), ByVal activate As Boolean) As Action(Of Form)
        Return Sub(f)
                   texts.Add(CType(f, frmPurchase).Label1.Text)
                   If activate Then CType(f, frmPurchase).btnActivate.PerformClick()
                   f.Close()
               End Sub
    End Function

    <Fact>
    Public Sub AboutShowsTheTrialEndAndRegisterChecksItsInput()
        Dim app As Outlook.Application = StartOutlook()
        Dim shown As String = ""
        ' Handlers go to the dialogs in the order they appear: About, then the register form its
        ' Register button opens; each form gives one text, so the address warning is the third.
        Using dialogs As New Dialogs(Sub(f)
                                         shown = CType(f, frmfAbout).lblRegTo.Text
                                         CType(f, frmfAbout).btnRegister.PerformClick()
                                         f.Close()
                                     End Sub, Register("not an address", "secret"))
            ToolbarButton(app, "OutlookPA.About").Execute()
            Assert.StartsWith("Please enter valid email address.", dialogs.Texts(2))
        End Using
        ' The About label must give a trial end fourteen days after today, in the machine's short
        ' date format.
        Assert.Equal("TRIAL Will Expire on " & Date.Today.AddDays(14).ToShortDateString, shown)

        ' A password of blanks counts as none; the prompt comes second, after the register form's
        ' own text.
        Using dialogs As New Dialogs(Register("user@example.com", "  "))
            Call New frmRegister().ShowDialog()
            Assert.Equal("Please enter your password.", dialogs.Texts(1))
        End Using
    End Sub

    <Theory>
    <InlineData("ERROR_NO_USER", "The provided email address was not found")>
    <InlineData("ERROR_NO_LICENSE", "There is no license granted.")>
    <InlineData("ERROR_INVALID_PASSWORD", "The password associated with this email address is invalid.")>
    <InlineData("ERROR_UNKNOWN", "Some unknown error occured.")>
    Public Sub RefusedActivationShowsItsReasonAndWritesNothing(ByVal errorType As String, ByVal reason As String)
        server.ErrorType = errorType
        Using dialogs As New Dialogs(Register("user@example.com", "secret"))
            Call New frmRegister().ShowDialog()
            Assert.StartsWith("There was a problem in activating Outlook Personal Assistant.", dialogs.Texts(1))
            Assert.Contains(reason, dialogs.Texts(1))
        End Using
        Assert.Equal("", RegistryManager.ReadRegistryValue("LicenseKey"))
        Assert.Equal("TRIAL VERSION", RegistryManager.ReadRegistryValue("LicenseToName"))
    End Sub

    <Fact>
    Public Sub ExpiredTrialShowsThePurchaseDialogInsteadOfTheScreens()
        StartTrial(15)
        Dim texts As New List(Of String)
        Dim app As Outlook.Application
        Using dialogs As New Dialogs(Purchase(texts, True))
            app = StartOutlook()
            ' Clicking Activate on the purchase dialog opens the register form, whose title is the
            ' second text.
            Assert.Equal("Activate Outlook Personal Assistant", dialogs.Texts(1))
        End Using
        Using dialogs As New Dialogs(Purchase(texts, True))
            ' With the trial expired, the Manage Reminders button gives the purchase dialog again,
            ' so no reminders screen may open.
            ToolbarButton(app, "OutlookPA.ManageReminders").Execute()
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(form) TypeOf form Is frmManageReminders)
        End Using
        ' One purchase text from the start and one from the button.
        Assert.Equal(2, texts.Count)
        ' The double space is part of the expected wording.
        Assert.All(texts, Sub(text) Assert.Contains("trial of Outlook Personal  Assistant has expired.", text))
    End Sub

    <Fact>
    Public Sub TrialWhoseLastStartLiesAheadOfTheClockIsExpired()
        StartTrial(1)
        ' With the last start recorded five days ahead of now, the trial must still read as
        ' expired.
        RegistryManager.WriteRegistryValue("LastExecutedOn", CStr(Date.Now.AddDays(5)))
        Dim texts As New List(Of String)
        ' Two handlers, neither activating: one for the purchase dialog at start, one for the
        ' dialog the Options button shows in place of its screen.
        Using dialogs As New Dialogs(Purchase(texts, False), Purchase(texts, False))
            Dim app As Outlook.Application = StartOutlook()
            Assert.True(_License.TrialExpired)
            ToolbarButton(app, "OutlookPA.Options").Execute()
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(form) TypeOf form Is frmOptions)
        End Using
        Assert.Equal(2, texts.Count)
        Assert.All(texts, Sub(text) Assert.Contains("trial of Outlook Personal  Assistant has expired.", text))
    End Sub

    <Fact>
    Public Sub RefusedValidationWipesTheKeyAndOpensRegister()
        Using dialogs As New Dialogs()
            _License.ValidateLicenseFromServer(Nothing)
            Assert.StartsWith("Your license information is invalid or expired.", dialogs.Texts(0))
            Assert.Equal("Activate Outlook Personal Assistant", dialogs.Texts(1))
        End Using
        Assert.Equal("", RegistryManager.ReadRegistryValue("LicenseKey"))
        Assert.Equal("", RegistryManager.ReadRegistryValue("LicenseToName"))
    End Sub
End Class
