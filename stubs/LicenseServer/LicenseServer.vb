' Stand-in for the licence web service (LicenseValidator.asmx) that the add-in calls for activation
' and re-validation. It answers the SOAP 1.1 calls ActivateLicense and ValidateLicense in the
' document/literal, bare form the client reads, and always refuses: an activation fails with an
' error type (no such user, unless a test names another refusal), and a validation answers false.
' The add-in reaches it through the .NET proxy setting of the start, on 127.0.0.1.
Imports System.Net
Imports System.Text

Public Class LicenseServer
    Private Const SERVICE_NAMESPACE As String = "http://tempuri.org/PALicenseManager/LicenseValidator"
    Private ReadOnly listener As New HttpListener

    ''' <summary>
    ''' The error type of every refused activation.
    ''' </summary>
    Public Property ErrorType() As String = "ERROR_NO_USER"

    Public Sub New(ByVal port As Integer)
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
    End Sub

    Public Sub Start()
        listener.Start()
        listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    Private Sub Answer(ByVal pending As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = listener.EndGetContext(pending)
        Catch ex As ObjectDisposedException
            Exit Sub
        End Try
        listener.BeginGetContext(AddressOf Answer, Nothing)

        Dim result As String
        If context.Request.Headers("SOAPAction").Contains("ActivateLicense") Then
            result = "<ActivateLicenseResult xmlns=""" & SERVICE_NAMESPACE & """><Success>false</Success><ErrorType>" & ErrorType &
                "</ErrorType><ErrMsg>The licence was not activated.</ErrMsg></ActivateLicenseResult>"
        Else
            result = "<ValidateLicenseResult xmlns=""" & SERVICE_NAMESPACE & """>false</ValidateLicenseResult>"
        End If
        Console.WriteLine(Date.Now & " : " & context.Request.Headers("SOAPAction") & " refused")
        Dim body As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            result & "</soap:Body></soap:Envelope>")
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub
End Class

Module Program
    ''' <summary>
    ''' LicenseServer.exe [port], 8085 by default; runs until Enter or the end of its input.
    ''' </summary>
    Sub Main(ByVal args As String())
        Dim server As New LicenseServer(If(args.Length > 0, CInt(args(0)), 8085))
        server.Start()
        Console.WriteLine("Licence server stand-in listening on 127.0.0.1; it refuses every licence.")
        If Console.ReadLine() Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        server.Stop()
    End Sub
End Module
