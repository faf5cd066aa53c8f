' Defines log severity levels numbered from one, plus a record pairing a mail message id with its
' subject.
Option Strict Off
Option Explicit On 

Public Enum LOG_TYPE
    INFORMATION = 1
    ERROR_NORMAL = 2
    ERROR_CRITICAL = 3
    ERROR_CRASH = 4
End Enum

Public Structure MailMessageInfo
    Dim MessageId As String
    Dim Subject As String
End Structure
