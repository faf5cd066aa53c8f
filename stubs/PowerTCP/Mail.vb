' Stand-in for Dart.PowerTCP.Mail, which no registry serves: only the members the service and the
' SMTP settings screen call, sending for real through MailKit and reporting each recipient's own SMTP
' reply (code and text).
Imports MailKit.Net.Smtp
Imports MimeKit

''' <summary>
''' Smtp.Send turns a MessageStream into a MimeKit message, whose body type and charset come from
''' the last Content-Type header line (plain text when there is none), and sends it through a
''' MailKit client subclass. That subclass records each recipient's SMTP reply, accepted or refused,
''' in the returned SmtpResult. A command error from the send is swallowed only when at least one
''' reply was recorded and none of them has code 250.
''' </summary>
Public Enum HeaderLabelType
    ContentType = 1
End Enum

Public Class MailAddress
    Public Sub New(ByVal address As String)
        Me.Address = address
    End Sub

    Public Property Address() As String
    Public Property Friendly() As String = ""
End Class

Public Class MessageHeader
    Friend ReadOnly Lines As New List(Of KeyValuePair(Of String, String))

    Public Sub Add(ByVal label As HeaderLabelType, ByVal value As String)
        Lines.Add(New KeyValuePair(Of String, String)("Content-Type", value))
    End Sub

    ''' <summary>
    ''' A raw header line, "Name: value".
    ''' </summary>
    Public Sub Add(ByVal line As String)
        Dim colon As Integer = line.IndexOf(":"c)
        Lines.Add(New KeyValuePair(Of String, String)(line.Substring(0, colon).Trim(), line.Substring(colon + 1).Trim()))
    End Sub
End Class

Public Class NonMimePart
    Public Property Text() As String = ""
End Class

Public Class MessageStream
    Public Property Subject() As String = ""
    Public Property From() As MailAddress
    Public ReadOnly Property [To]() As New List(Of MailAddress)
    Public Property Charset() As String = "utf-8"
    Public ReadOnly Property Header() As New MessageHeader
    ''' <summary>
    ''' The MIME (HTML) body.
    ''' </summary>
    Public Property Text() As String = ""
    Public ReadOnly Property NonMime() As New NonMimePart

    ''' <summary>
    ''' The body is the plain one (NonMime.Text) or the HTML one (Text), as the Content-Type header
    ''' says.
    ''' </summary>
    Friend Function ToMimeMessage() As MimeMessage
        Dim message As New MimeMessage()
        message.From.Add(New MailboxAddress(From.Friendly, From.Address))
        For Each address As MailAddress In [To]
            message.To.Add(New MailboxAddress(address.Friendly, address.Address))
        Next
        message.Subject = Subject
        Dim contentType As MimeKit.ContentType = MimeKit.ContentType.Parse("text/plain")
        For Each line As KeyValuePair(Of String, String) In Header.Lines
            If line.Key.Equals("Content-Type", StringComparison.OrdinalIgnoreCase) Then
                contentType = MimeKit.ContentType.Parse(line.Value)
            Else
                message.Headers.Add(line.Key, line.Value)
            End If
        Next
        Dim body As New TextPart(contentType.MediaSubtype)
        body.SetText(If(contentType.Charset, Charset), If(contentType.MediaSubtype.ToLowerInvariant() = "html", Text, NonMime.Text))
        message.Body = body
        Return message
    End Function
End Class

Public Class ServerResponse
    Friend Sub New(ByVal code As Integer, ByVal text As String)
        Me.Code = code
        Me.Text = text
    End Sub

    Public ReadOnly Property Code() As Integer
    Public ReadOnly Property Text() As String
End Class

Public Class RecipientResult
    Friend Sub New(ByVal response As ServerResponse)
        ServerResponse = response
    End Sub

    Public ReadOnly Property ServerResponse() As ServerResponse
End Class

Public Class SmtpResult
    Public ReadOnly Property Recipients() As New List(Of RecipientResult)
End Class

Public Class Smtp
    Public Property Server() As String = ""
    Public Property ServerPort() As Integer = 25
    Public Property Username() As String = ""
    Public Property Password() As String = ""

    ''' <summary>
    ''' Logs in only when a user name is given. A recipient the server refuses is reported with the
    ''' server's reply rather than thrown.
    ''' </summary>
    Public Function Send(ByVal message As MessageStream) As SmtpResult
        Dim result As New SmtpResult
        Using client As New RecipientReplies(result)
            client.Connect(Server, ServerPort, MailKit.Security.SecureSocketOptions.Auto)
            If Username <> "" Then client.Authenticate(Username, Password)
            Try
                client.Send(message.ToMimeMessage())
            Catch ex As SmtpCommandException When result.Recipients.Count > 0 AndAlso result.Recipients.TrueForAll(Function(r) r.ServerResponse.Code <> 250)
            End Try
            client.Disconnect(True)
        End Using
        Return result
    End Function

    Private Class RecipientReplies
        Inherits SmtpClient
        Private ReadOnly result As SmtpResult

        Public Sub New(ByVal result As SmtpResult)
            Me.result = result
        End Sub

        Protected Overrides Sub OnRecipientAccepted(ByVal message As MimeMessage, ByVal mailbox As MailboxAddress, ByVal response As SmtpResponse)
            result.Recipients.Add(New RecipientResult(New ServerResponse(response.StatusCode, response.Response)))
        End Sub

        Protected Overrides Sub OnRecipientNotAccepted(ByVal message As MimeMessage, ByVal mailbox As MailboxAddress, ByVal response As SmtpResponse)
            result.Recipients.Add(New RecipientResult(New ServerResponse(response.StatusCode, response.Response)))
        End Sub
    End Class
End Class
