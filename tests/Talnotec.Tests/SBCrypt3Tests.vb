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
    Public Sub PlainAnd2x53Modes_RoundTrip_TheHighestCharacter()
        ' The highest character of a mode wraps to the key character minus one when encrypted.
        Dim aPlain As String = SBCrypt3.IB1300StringCrypt(ChrW(255) & "a", "key", SBCrypt3.SBCryptModeEnum.Encrypt)
        Assert.Equal(ChrW(255) & "a", SBCrypt3.IB1300StringCrypt(aPlain, "key", SBCrypt3.SBCryptModeEnum.Decrypt))

        Dim a2x53 As String = SBCrypt3.IB1300StringCrypt(ChrW(2808) & "a", "key", SBCrypt3.SBCryptModeEnum.EncryptBase2x53)
        Assert.Equal(ChrW(2808) & "a", SBCrypt3.IB1300StringCrypt(a2x53, "key", SBCrypt3.SBCryptModeEnum.DecryptBase2x53))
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
