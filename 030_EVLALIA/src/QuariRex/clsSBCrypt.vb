Option Explicit On
Option Strict On
Option Infer Off
Namespace QuariRex
''' <summary>
''' Reversible text encoding keyed by a prefix string: each character becomes a three-digit
''' character code, followed by the length, and the whole string is reversed.
''' </summary>
Public Class clsSBCrypt

    ''' <summary>
    ''' Encoded output contains only digits.
    ''' </summary>
    Public Function Crypt(vText As String, vKey As String) As String

        Crypt = LaskeOmaKoodi(vText, vKey)

    End Function

    ''' <summary>
    ''' Returns "" when the decoded text does not start with vKey.
    ''' </summary>
    Public Function DeCrypt(vText As String, vKey As String) As String

        DeCrypt = PuraOmaKoodi(vText, vKey)

    End Function

    ''' <summary>
    ''' Example: key "K" and text "ab" give "Kab", which becomes "075097098". Adding the length mask
    ''' "03" gives "07509709803", and reversing it gives "30890790570".
    ''' </summary>
    Private Function LaskeOmaKoodi(ByVal vSalasana As String, ByVal vKaannosAvain As String) As String

        Dim lxLaskettuSalasana As String
        Dim lxLaskeCharValue As String

        Dim lxKoodiMaski As String
        Dim llPituus As Long

        lxLaskettuSalasana = ""
        ' The key is placed before the text so that decoding can check for it and strip it.
        vSalasana = vKaannosAvain & vSalasana

        lxKoodiMaski = CStr(Len(vSalasana))

        For llPituus = 1 To Len(vSalasana)

            ' Each character code is padded to three digits with zeros, so decoding can split the
            ' digits into fixed groups of three.
            lxLaskeCharValue = CStr(Asc(Mid(vSalasana, CInt(llPituus), 1)))
            While Len(Trim(lxLaskeCharValue)) < 3
                lxLaskeCharValue = "0" & lxLaskeCharValue
            End While

            lxLaskettuSalasana = lxLaskettuSalasana & lxLaskeCharValue

        Next llPituus

        ' The length is padded to two digits, matching the two characters that PuraOmaKoodi
        ' removes.
        If Len(Trim(lxKoodiMaski)) < 2 Then
            lxKoodiMaski = "0" & lxKoodiMaski
        End If

        lxLaskettuSalasana = lxLaskettuSalasana & lxKoodiMaski

        lxLaskettuSalasana = KaannaMerkkiJono(lxLaskettuSalasana)

        LaskeOmaKoodi = lxLaskettuSalasana

    End Function

    ''' <summary>
    ''' Reverses the string, drops the two length digits, turns each three-digit group back into a
    ''' character, and then checks and removes the key prefix.
    ''' </summary>
    Private Function PuraOmaKoodi(ByVal vKoodi As String, ByVal vKaannosAvain As String) As String

        Dim lxLaskettuSalasana As String
        Dim llPituus As Long
        Dim lxLaskeCharValue As String
        Dim lxLaskettuKoodi As String

        lxLaskettuSalasana = ""
        ' nyt käännetään se koodi takasin 
        lxLaskettuKoodi = KaannaMerkkiJono(vKoodi)

        'ja poisteataan lopusta se maski, joka me kirjoitettiin koodin lopuun
        lxLaskettuKoodi = Left(lxLaskettuKoodi, Len(lxLaskettuKoodi) - 2)

        ' Input length is 3n+2 for n characters, so the loop runs from 1 up to 3n-1 in steps of 3,
        ' which is exactly n groups.
        For llPituus = 1 To Len(vKoodi) - 3 Step 3
            lxLaskeCharValue = CStr(Chr(CInt(Mid(lxLaskettuKoodi, CInt(llPituus), 3))))
            lxLaskettuSalasana = lxLaskettuSalasana & lxLaskeCharValue
        Next llPituus

        ' For the example above, this decodes to "Kab", which starts with "K", so "ab" is
        ' returned.
        If Left(lxLaskettuSalasana, Len(vKaannosAvain)) = vKaannosAvain Then
            lxLaskettuSalasana = Right(lxLaskettuSalasana, Len(lxLaskettuSalasana) - Len(vKaannosAvain))
        Else
            lxLaskettuSalasana = ""
        End If

        PuraOmaKoodi = lxLaskettuSalasana

    End Function

    ''' <summary>
    ''' Returns vTeksti with its characters in reverse order; the same function undoes itself.
    ''' </summary>
    Private Function KaannaMerkkiJono(ByVal vTeksti As String) As String

        Dim llPituus As Long
        Dim lxLaskettuSalasana As String

        lxLaskettuSalasana = ""

        For llPituus = 1 To Len(vTeksti)
            lxLaskettuSalasana = Mid(vTeksti, CInt(llPituus), 1) & lxLaskettuSalasana
        Next llPituus

        KaannaMerkkiJono = lxLaskettuSalasana

    End Function

End Class
End Namespace
