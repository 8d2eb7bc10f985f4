Imports talnotec.Common.Bus
Imports Xunit

Public Class SBCrypt3Tests

    <Fact>
    Public Sub EnCrypt_DeCrypt_RoundTrip()
        Dim aCrypted As String = SBCrypt3.EnCrypt("User Name ÄÖ 1", "some key")

        Assert.NotEqual("User Name ÄÖ 1", aCrypted)
        Assert.Equal("User Name ÄÖ 1", SBCrypt3.DeCrypt(aCrypted, "some key"))
    End Sub

    <Fact>
    Public Sub DeCrypt_WithWrongKey_FailsTheChecksum()
        Dim aCrypted As String = SBCrypt3.EnCrypt("secret", "some key")

        Assert.Equal("", SBCrypt3.DeCrypt(aCrypted, "other key"))
    End Sub

    <Fact>
    Public Sub SBCrypt_LicenceModes_RoundTrip()
        ' The licence callers use the older class name and mode names.
        ' (Qualified: the SBCrypt tool's namespace is referenced here too.)
        Dim aCrypted As String = talnotec.Common.Bus.SBCrypt.IB1300StringCrypt("LIC-0042", "key", talnotec.Common.Bus.SBCrypt.SBCryptModeEnum.enuEncrypt)

        Assert.NotEqual("LIC-0042", aCrypted)
        Assert.Equal("LIC-0042", talnotec.Common.Bus.SBCrypt.IB1300StringCrypt(aCrypted, "key", talnotec.Common.Bus.SBCrypt.SBCryptModeEnum.mDeCrypt))
    End Sub

End Class
