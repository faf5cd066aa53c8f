' Encrypts and decrypts short strings with Rijndael using 128-bit blocks and keys. The key and IV
' are rebuilt from the EncKey and EncIV app settings on every access. Encrypt turns ASCII text
' into Base64 ciphertext, and Decrypt reverses this and cuts the result at the first null
' character, so both sides must read the same settings.
Imports System.Configuration
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Public Class Encryption
    Public Shared ReadOnly Property IV() As Byte()
        Get
            Dim s As String = ConfigurationSettings.AppSettings("EncIV")
            Dim i As Integer
            Dim IV_SIZE As Integer = 15
            ' b(IV_SIZE) declares indices 0 to 15, a 16-byte IV. At most 15 setting characters are
            ' copied in, and any byte not copied stays 0.
            Dim b(IV_SIZE) As Byte

            Dim length As Integer = s.Length

            If length > IV_SIZE Then length = IV_SIZE

            For i = 0 To length - 1
                b(i) = Convert.ToByte(s.Chars(i))
            Next

            Return b
        End Get
    End Property

    Public Shared ReadOnly Property KEY() As Byte()
        Get
            Dim s As String = ConfigurationSettings.AppSettings("EncKey")
            Dim i As Integer
            Dim KEYSIZE As Integer = 15
            Dim b(KEYSIZE) As Byte

            Dim length As Integer = s.Length

            ' There is no length cap here, so the EncKey setting must be at most 16 characters to
            ' stay inside the 16-byte array.
            For i = 0 To length - 1
                b(i) = Convert.ToByte(s.Chars(i))
            Next

            Return b
        End Get
    End Property

    Public Shared Function Encrypt(ByVal text As String) As String
        Dim aes As New RijndaelManaged
        Dim ms As MemoryStream
        Dim encryptedData() As Byte
        Dim transform As ICryptoTransform
        Dim cs As CryptoStream
        Dim ascii As New ASCIIEncoding
        Dim plainText() As Byte

        aes.BlockSize = 128
        aes.KeySize = 128
        transform = aes.CreateEncryptor(KEY, IV)
        ms = New MemoryStream
        cs = New CryptoStream(ms, transform, CryptoStreamMode.Write)
        ' ASCII encoding turns characters above 127 into '?', so those do not survive a round
        ' trip.
        plainText = ascii.GetBytes(text)
        cs.Write(plainText, 0, plainText.Length)
        cs.FlushFinalBlock()
        encryptedData = ms.ToArray
        ' Padding rounds up to whole 16-byte blocks: 5 characters give 16 bytes, which encode to
        ' 24 Base64 characters.
        Return Convert.ToBase64String(encryptedData)
    End Function

    Public Shared Function Decrypt(ByVal text As String) As String
        Dim aes As New RijndaelManaged
        Dim transform As ICryptoTransform
        Dim cs As CryptoStream
        Dim ascii As New ASCIIEncoding
        Dim plainText() As Byte
        Dim ms As MemoryStream
        Dim decoded As String, character As String, result As String
        transform = aes.CreateDecryptor(KEY, IV)
        ms = New MemoryStream(Convert.FromBase64String(text))
        cs = New CryptoStream(ms, transform, CryptoStreamMode.Read)
        ' Base64 text is longer than the ciphertext it encodes, and the ciphertext is at least as
        ' long as the plaintext, so this buffer has room. Unused bytes stay 0, which the loop
        ' below treats as the end of the text.
        ReDim plainText(text.Length)
        cs.Read(plainText, 0, plainText.Length)
        decoded = ascii.GetString(plainText)
        result = ""
        For index As Integer = 0 To decoded.Length - 1
            character = Mid(decoded, index + 1, 1)
            If character = vbNullChar Then Return result
            result &= character
        Next
        Return result
    End Function
End Class
