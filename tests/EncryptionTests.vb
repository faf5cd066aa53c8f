Public Class EncryptionTests
    <Fact>
    Public Sub DecryptGivesBackWhatEncryptMade()
        Dim secret As String = "smtp password: p@ss'word #42, longer than one block"
        Dim encrypted As String = Encryption.Encrypt(secret)
        Assert.NotEqual(secret, encrypted)
        Assert.Equal(secret, Encryption.Decrypt(encrypted))
    End Sub
End Class
