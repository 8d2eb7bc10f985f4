' Stand-in for the licence activation-code algorithm, which is not part of this code base.
' It computes no activation code and decodes no rights: every stored activation code is refused
' (License.GetActivationStatus gives InvalidActivation) and no option is activated. The codes it returns are
' fresh random values, so that no given code, the empty one included, ever matches them.
Namespace Configuration
Friend Module Activation

    Friend Function LaskeAktivointiKoodi(ByVal ActivationKey As String) As String
        Return Guid.NewGuid().ToString("N")
    End Function

    Friend Function CalculateType1ActivationCode(ByVal LicenseHolder As String, ByVal Email As String, ByVal Rights As Integer, ByVal DriveSerialNumber As String) As String
        Return Guid.NewGuid().ToString("N")
    End Function

    Friend Function ReturnActivationRights(ByVal ActivationKey As String) As Long
        Return 0
    End Function

End Module
End Namespace
