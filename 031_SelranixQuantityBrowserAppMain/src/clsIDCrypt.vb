''' <summary>
''' Both functions return their argument unchanged, so IDs pass through as given.
''' </summary>
Public Module clsIDCrypt


    Public Function Crypt(ByVal vID As String) As String
        Return vID
    End Function

    Public Function Encrypt(ByVal vCryptedID As String) As String
        Return vCryptedID
    End Function
End Module
