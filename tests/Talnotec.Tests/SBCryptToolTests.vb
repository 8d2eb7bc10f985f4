Imports Xunit

''' <summary>
''' The SBCrypt tool (012): the Go button's crypt path and its way back.
''' </summary>
Public Class SBCryptToolTests

    <Fact>
    Public Sub Go_EncryptsTextThatDecryptsBackThroughClsCrypto()
        ' Form1.Crypt builds clsCrypto with the tool's key and calls TeeKryptaus(text, True).
        Dim aCrypted As String = New SBCrypt.clsCrypto("YOUR-ENCRYPTION-KEY").TeeKryptaus("db password 42", True)

        Assert.NotEqual("db password 42", aCrypted)
        Assert.Equal("db password 42", New SBCrypt.clsCrypto("YOUR-ENCRYPTION-KEY").TeeKryptaus(aCrypted, False))
    End Sub

End Class
