Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.outlookpa.www

    ''' <summary>
    ''' SOAP client proxy: each public method turns its arguments into a request to the service and
    ''' the reply back into .NET values.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="LicenseValidatorSoap", [Namespace]:="http://tempuri.org/PALicenseManager/LicenseValidator"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class LicenseValidator
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' The endpoint is fixed here; callers can set Url after construction to target another
        ''' server.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://www.activation-server.example/ActivationService/LicenseValidator.asmx"
        End Sub

        ''' <summary>
        ''' Document-literal, Bare style: the REGISTRATION_DATA object is the whole request body,
        ''' and the SOAPAction header is the first string here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PALicenseManager/LicenseValidator/ValidateLicense", RequestNamespace:="http://tempuri.org/PALicenseManager/LicenseValidator", ResponseNamespace:="http://tempuri.org/PALicenseManager/LicenseValidator", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function ValidateLicense(ByVal license As REGISTRATION_DATA) As Boolean
            ' Invoke finds this method's attribute by the name given, so the string must match the
            ' method name; it blocks until the reply arrives and throws on a SOAP fault or network
            ' error.
            Dim results() As Object = Me.Invoke("ValidateLicense", New Object() {license})
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Starts the same call without blocking; the result or exception comes only when
        ''' EndValidateLicense gets the returned IAsyncResult.
        ''' </summary>
        Public Function BeginValidateLicense(ByVal license As REGISTRATION_DATA, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ValidateLicense", New Object() {license}, callback, asyncState)
        End Function

        Public Function EndValidateLicense(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PALicenseManager/LicenseValidator/ActivateLicense", RequestNamespace:="http://tempuri.org/PALicenseManager/LicenseValidator", ResponseNamespace:="http://tempuri.org/PALicenseManager/LicenseValidator", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function ActivateLicense(ByVal licenseInfo As REGISTRATION_DATA) As ACTIVATION_RESPONSE
            Dim results() As Object = Me.Invoke("ActivateLicense", New Object() {licenseInfo})
            ' results(0) holds the deserialized response; its fields come back as the service set
            ' them, with Nothing for any element it left out.
            Return CType(results(0),ACTIVATION_RESPONSE)
        End Function

        ''' <summary>
        ''' Async start of ActivateLicense; pair each call with EndActivateLicense.
        ''' </summary>
        Public Function BeginActivateLicense(ByVal licenseInfo As REGISTRATION_DATA, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ActivateLicense", New Object() {licenseInfo}, callback, asyncState)
        End Function

        Public Function EndActivateLicense(ByVal asyncResult As System.IAsyncResult) As ACTIVATION_RESPONSE
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ACTIVATION_RESPONSE)
        End Function
    End Class

    ''' <summary>
    ''' XmlSerializer writes each public field as an element in this namespace, and omits string
    ''' fields left at Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/PALicenseManager/LicenseValidator")>  _
    Public Class REGISTRATION_DATA

        Public email As String

        Public password As String

        Public SoftwareVersion As String

        Public licenseKey As String

        Public licenseBaseKey As String

        Public ResellerName As String
    End Class

    ''' <summary>
    ''' Reply of ActivateLicense, filled from the response elements by field name.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/PALicenseManager/LicenseValidator")>  _
    Public Class ACTIVATION_RESPONSE

        Public Success As Boolean

        Public ErrorType As LICENSE_ERROR

        Public LicenseToName As String

        Public ErrMsg As String
    End Class

End Namespace
