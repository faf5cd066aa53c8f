Public Class EncryptionTests
    <Fact>
    Public Sub DecryptGivesBackWhatEncryptMade()
        ' A domain of its own, with the tests' settings: on Mono, a SOAP call earlier in the run
        ' hands this domain's configuration over to the web configuration, which has no EncKey.
        Dim domain As AppDomain = AppDomain.CreateDomain("Encryption", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            domain.DoCallBack(AddressOf RoundTrip)
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub

    Private Shared Sub RoundTrip()
        Dim secret As String = "smtp password: p@ss'word #42, longer than one block"
        Dim encrypted As String = Encryption.Encrypt(secret)
        Assert.NotEqual(secret, encrypted)
        Assert.Equal(secret, Encryption.Decrypt(encrypted))
    End Sub
End Class
