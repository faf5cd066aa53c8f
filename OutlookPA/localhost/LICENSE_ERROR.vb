' Repeats the license-validation result codes in the localhost namespace under the same XML type
' namespace, yet it stays a separate type from the other enum.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace localhost

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/PALicenseManager/LicenseValidator")> _
    Public Enum LICENSE_ERROR

        ERROR_SUCCESS

        ERROR_NO_USER

        ERROR_NO_LICENSE

        ERROR_INVALID_PASSWORD

        ERROR_UNKNOWN
    End Enum

End Namespace
