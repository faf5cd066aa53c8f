' Enumerates the result codes that a license-validation web service can return, serialized as XML
' under that service's namespace.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace com.outlookpa.www

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/PALicenseManager/LicenseValidator")> _
    Public Enum LICENSE_ERROR

        ERROR_SUCCESS

        ERROR_NO_USER

        ERROR_NO_LICENSE

        ERROR_INVALID_PASSWORD

        ERROR_UNKNOWN
    End Enum

End Namespace
