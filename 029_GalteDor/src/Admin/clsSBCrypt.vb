Imports VB = Microsoft.VisualBasic

Namespace Admin
Public Class clsSBCrypt
    Public Function Crypt(ByVal vText As String, ByVal vKey As String) As String
        Crypt = LaskeOmaKoodi(vText, vKey)
    End Function
    Public Function DeCrypt(ByVal vText As String, ByVal vKey As String) As String
        DeCrypt = PuraOmaKoodi(vText, vKey)
    End Function
    ''' <summary>
    ''' The key is put in front of the text, each character becomes its Asc code padded to three
    ''' digits, the length is appended as at least two digits, and the whole string is reversed; for
    ''' example key k and text a give 107097 plus 02, and 10709702 reversed is 20790701.
    ''' </summary>
    Private Function LaskeOmaKoodi(ByVal vSalasana As String, ByVal vKaannosAvain As String) As String
        Dim lSalasana As String
        Dim lKantaSalasana As String
        Dim lKoodiLukumaara As String
        LaskeOmaKoodi = ""
        vSalasana = vKaannosAvain + vSalasana
        lKoodiLukumaara = VB.Len(vSalasana)
        For Counter As Long = 1 To VB.Len(vSalasana)
            lKantaSalasana = VB.Asc(VB.Mid(vSalasana, Counter, 1))
            Do Until VB.Len(VB.Trim(lKantaSalasana)) >= 3
                lKantaSalasana = "0" + lKantaSalasana
            Loop
            LaskeOmaKoodi = LaskeOmaKoodi + lKantaSalasana
        Next
        If VB.Len(VB.Trim(lKoodiLukumaara)) < 2 Then
            lKoodiLukumaara = "0" + lKoodiLukumaara
        End If
        LaskeOmaKoodi = LaskeOmaKoodi + lKoodiLukumaara
        LaskeOmaKoodi = KaannaMerkkiJono(LaskeOmaKoodi)
    End Function
    Private Function PuraOmaKoodi(ByVal vKoodi As String, ByVal vKaannosAvain As String) As String
        Dim lKoodi As String
        Dim lKantaSalasana As String
        Dim lKoodi2 As String
        PuraOmaKoodi = ""
        lKoodi = ""
        lKoodi2 = KaannaMerkkiJono(vKoodi)
        lKoodi2 = VB.Left(lKoodi2, VB.Len(lKoodi2) - 2)
        ' Decoding reverses the code, drops the two length digits and reads three-digit codes;
        ' 20790701 becomes 107097, which gives 107 and 097, that is ka.
        For Counter As Long = 1 To VB.Len(vKoodi) - 3 Step 3
            lKantaSalasana = VB.Chr(VB.Mid(lKoodi2, Counter, 3))
            lKoodi = lKoodi + lKantaSalasana
        Next

        ' If the decoded text doesn't start with the key, the result is empty, so a wrong key
        ' returns nothing rather than other text.
        If VB.Left(lKoodi, VB.Len(vKaannosAvain)) = vKaannosAvain Then
            lKoodi = VB.Right(lKoodi, VB.Len(lKoodi) - VB.Len(vKaannosAvain))
        Else
            lKoodi = ""
        End If
        PuraOmaKoodi = lKoodi
    End Function
    Private Function KaannaMerkkiJono(ByVal vTeksti As String) As String
        Dim lTeksti As String
        KaannaMerkkiJono = ""
        lTeksti = ""
        For Counter As Long = 1 To VB.Len(vTeksti)
            lTeksti = VB.Mid(vTeksti, Counter, 1) + lTeksti
        Next
        KaannaMerkkiJono = lTeksti
    End Function
End Class
End Namespace
