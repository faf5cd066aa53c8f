' Stand-in for the licence web service (LicenseValidator.asmx) that the add-in calls for activation
' and re-validation. It answers the SOAP 1.1 calls ActivateLicense and ValidateLicense in the
' document/literal, bare form the client reads, and always refuses: an activation fails with an
' error type (no such user, unless a test names another refusal), and a validation answers false.
' The add-in reaches it through the .NET proxy setting of the start, on 127.0.0.1.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class LicenseServer
    Private Const SERVICE_NAMESPACE As String = "http://tempuri.org/PALicenseManager/LicenseValidator"
    Private ReadOnly listener As TcpListener

    ''' <summary>
    ''' The error type of every refused activation.
    ''' </summary>
    Public Property ErrorType() As String = "ERROR_NO_USER"

    Public Sub New(ByVal port As Integer)
        listener = New TcpListener(IPAddress.Loopback, port)
    End Sub

    Public Sub Start()
        listener.Start()
        listener.BeginAcceptTcpClient(AddressOf Answer, Nothing)
    End Sub

    Public Sub [Stop]()
        listener.Stop()
    End Sub

    ''' <summary>
    ''' One HTTP request a connection: its SOAPAction header names the call.
    ''' </summary>
    Private Sub Answer(ByVal pending As IAsyncResult)
        Dim client As TcpClient
        Try
            client = listener.EndAcceptTcpClient(pending)
        Catch ex As ObjectDisposedException
            Exit Sub
        End Try
        listener.BeginAcceptTcpClient(AddressOf Answer, Nothing)

        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim reader As New StreamReader(stream, Encoding.UTF8)
            Dim action As String = ""
            Dim length As Integer = 0
            Dim line As String = reader.ReadLine()
            While Not String.IsNullOrEmpty(line)
                If line.StartsWith("SOAPAction:", StringComparison.OrdinalIgnoreCase) Then action = line.Substring(11).Trim()
                If line.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase) Then length = CInt(line.Substring(15).Trim())
                line = reader.ReadLine()
            End While
            reader.Read(New Char(length - 1) {}, 0, length)

            Dim result As String
            If action.Contains("ActivateLicense") Then
                result = "<ActivateLicenseResult xmlns=""" & SERVICE_NAMESPACE & """><Success>false</Success><ErrorType>" & ErrorType &
                    "</ErrorType><ErrMsg>The licence was not activated.</ErrMsg></ActivateLicenseResult>"
            Else
                result = "<ValidateLicenseResult xmlns=""" & SERVICE_NAMESPACE & """>false</ValidateLicenseResult>"
            End If
            Console.WriteLine(Date.Now & " : " & action & " refused")
            Dim body As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
                result & "</soap:Body></soap:Envelope>")
            Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf &
                "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            stream.Write(head, 0, head.Length)
            stream.Write(body, 0, body.Length)
        End Using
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
