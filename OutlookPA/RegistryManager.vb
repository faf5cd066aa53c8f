Imports Microsoft.Win32


Public Class RegistryManager
    Public Const REGISTRY_ROOT As String = "{B3423808-1162-4d3f-A783-DE67DB681D13}/0"


    ''' <summary>
    ''' A missing subkey makes OpenSubKey return Nothing, and the resulting exception turns into an
    ''' empty string, just as a missing value does through the GetValue default.
    ''' </summary>
    Public Shared Function ReadRegistryValue(ByVal regRoot As RegistryKey, ByVal path As String, ByVal name As String) As String
        Try
            Dim key As RegistryKey = regRoot.OpenSubKey(path)
            Dim retVal As String = CStr(key.GetValue(name, ""))
            key.Close()

            Return retVal
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Reads from the OLPA subkey under REGISTRY_ROOT in HKEY_CLASSES_ROOT, the same location the
    ''' two-argument WriteRegistryValue writes.
    ''' </summary>
    Public Shared Function ReadRegistryValue(ByVal name As String) As String
        Try
            Return RegistryManager.ReadRegistryValue(Registry.ClassesRoot, REGISTRY_ROOT & "\OLPA", name)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Shared Sub WriteRegistryValue(ByVal regRoot As RegistryKey, ByVal path As String, ByVal name As String, ByVal value As String)
        Try
            ' CreateSubKey opens the key or creates it, with any missing parents; every failure,
            ' such as lacking write access, is discarded.
            Dim key As RegistryKey = regRoot.CreateSubKey(path)
            key.SetValue(name, value)
            key.Close()
        Catch ex As Exception

        End Try
    End Sub
    Public Shared Sub WriteRegistryValue(ByVal name As String, ByVal value As String)
        Try
            RegistryManager.WriteRegistryValue(Registry.ClassesRoot, REGISTRY_ROOT & "\OLPA", name, value)
        Catch ex As Exception

        End Try
    End Sub
End Class
