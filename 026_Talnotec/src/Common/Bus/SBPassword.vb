Imports System.Security.Cryptography

Namespace Common.Bus
''' <summary>
''' Builds random passwords. All randomness comes from one shared cryptographic generator, not from
''' Rnd.
''' </summary>
Public Class SBPassword
   ''' <summary>
   ''' Shared by every call; NextRandomDouble locks on it before reading bytes.
   ''' </summary>
   Private Shared ReadOnly prRandomSource As New RNGCryptoServiceProvider()
   ''' <summary>
   ''' Generates a random password
   ''' </summary>
   ''' <param name="vSeedWord">Word from which the random password is composed</param>
   ''' <param name="vLength">The length of the generated password. Minimum is 5</param>
   ''' <returns>String</returns>
   ''' <remarks>
   ''' vSeedWord will be rid of "ilo @./:" to avoid confusion in the random password. Password will contain one special character, one number and 2 capital letters (Excluding "ILOW").
   ''' </remarks>
   Public Shared Function CreateRandomPassWord(ByVal vSeedWord As String, ByVal vLength As Integer) As String
      Dim vPassword As String = ""
      Dim vCapitalLetters As String = UCase("abcdefghjkmnpqrstuvxyz") ' Ilman ILOW. Vähentää sekavuutta salasanassa.
      Dim vRandomChar As String
      Dim voTempNewPass As String = ""
      Dim vRandomNumber As String
      Dim vNewLength As Integer

      ' Four characters are always added after the seed letters, so vNewLength - 4 seed letters
      ' plus 4 gives the requested length; e.g. 8 gives 4 seed letters, one special character, one
      ' digit and two capitals.
      If vLength >= 5 Then vNewLength = vLength Else vNewLength = 5 ' vähintään 5 merkkiä salasanaan
      ' Lower-casing comes before the removals below, so they also drop upper-case I, O and L.
      vSeedWord = LCase(vSeedWord)
      'Poistetaan kirjaimet joiden käyttöä halutaan välttää
      vSeedWord = vSeedWord.Replace("ä", "a")
      vSeedWord = vSeedWord.Replace("ö", "o")
      vSeedWord = vSeedWord.Replace("i", "")
      vSeedWord = vSeedWord.Replace("o", "")
      vSeedWord = vSeedWord.Replace("l", "")
      vSeedWord = vSeedWord.Replace(" ", "")
      vSeedWord = vSeedWord.Replace("@", "")
      vSeedWord = vSeedWord.Replace(".", "")
      vSeedWord = vSeedWord.Replace("/", "")
      vSeedWord = vSeedWord.Replace(":", "")
      ' Generoidaan salasana
      If Len(Trim(vSeedWord)) >= 3 Then
         ' Salasana vähintään 3 kirjainta
         For i As Integer = 1 To vNewLength - 4
            ' Each drawn letter is removed from the seed. A seed shorter than vNewLength - 4 gives
            ' a shorter password, and a seed under 3 letters adds none.
            If vSeedWord.Length = 0 Then Exit For
            vPassword &= ReturnRandomCharFromText(vSeedWord)
         Next
      End If
      Dim vSpecialChar As String = ReturnRandomSpecialCharacter() ' random special character
      vPassword = InsertTextToRandomPoint(vPassword, vSpecialChar, 1)
      ' A digit from 2 to 9 inclusive; 0 and 1 are never produced.
      vRandomNumber = ReturnRandomNumber(2, 9).ToString ' luodaan tarkistusnumero
      vPassword = InsertTextToRandomPoint(vPassword, vRandomNumber, 1)
      vRandomChar = ReturnRandomCharFromText(vCapitalLetters) ' Satunnainen isokirjain
      vPassword = InsertTextToRandomPoint(vPassword, vRandomChar, 1)
      vRandomChar = ReturnRandomCharFromText(vCapitalLetters)
      vPassword = InsertTextToRandomPoint(vPassword, vRandomChar, 1)

      Return vPassword
   End Function

   Private Shared Function ReturnRandomCharFromText(ByRef vText As String) As String
      ' Palauttaa satunnaisen ja poistaa sen merkkijonosta
      Dim vReturnChar As String
      ' Index range is 0 to Length - 1, so the text must not be empty. ByRef: the drawn character
      ' is removed from the caller's string, so repeated calls never pick the same position twice.
      Dim vNumber As Integer = ReturnRandomNumber(0, vText.Length - 1)
      vReturnChar = vText.Substring(vNumber, 1)
      vText = vText.Remove(vNumber, 1)
      Return vReturnChar
   End Function

   Private Shared Function ReturnRandomSpecialCharacter() As String
      ' Palauttaa satunnaisen erikoismerkin
      Dim vListOfSpecialChars As List(Of String)
      Dim vNumber As Integer

      vListOfSpecialChars = New List(Of String)
      vListOfSpecialChars.Add("!")
      vListOfSpecialChars.Add("#")
      vListOfSpecialChars.Add("%")
      vListOfSpecialChars.Add("&")
      vListOfSpecialChars.Add("?")
      vNumber = ReturnRandomNumber(0, vListOfSpecialChars.Count - 1)
      Return vListOfSpecialChars(vNumber)
   End Function

   Private Shared Function InsertTextToRandomPoint(ByVal vText As String, ByVal vTextToAdd As String, Optional ByVal vStartingPoint As Integer = 0) As String
      'Lisää merkkejä tekstiin satunnaiseen kohtaan ja palauttaa tuloksen
      Dim vNumber As Integer
      ' Position runs from vStartingPoint to Length - 1. With two or more characters, the addition
      ' never lands at the very end, and with start 1 never first.
      vNumber = ReturnRandomNumber(vStartingPoint, vText.Length - 1)
      Return vText.Insert(vNumber, vTextToAdd)
   End Function

   Private Shared Function ReturnRandomNumber(ByVal vLowest As Integer, ByVal vHighest As Integer) As Integer
      'Palauttaa satunnaisen kokonaisluvun
      ' Maps [0, 1) onto whole numbers vLowest..vHighest inclusive; e.g. 2 to 9: Int(8 * 0 + 2) =
      ' 2, Int(8 * 0.99 + 2) = 9.
      Return CInt(Int((vHighest - vLowest + 1) * NextRandomDouble() + vLowest))
   End Function

   Private Shared Function NextRandomDouble() As Double
      'Palauttaa satunnaisen luvun väliltä [0, 1)
      Dim vBytes(7) As Byte
      ' The shared generator is locked so concurrent callers do not use it at the same time.
      SyncLock prRandomSource
         prRandomSource.GetBytes(vBytes)
      End SyncLock
      ' The top 53 of 64 bits divided by 2^53 give a double in [0, 1); all bits set gives (2^53 -
      ' 1) / 2^53, just under 1.
      Return (BitConverter.ToUInt64(vBytes, 0) >> 11) / 9007199254740992.0
   End Function
End Class
End Namespace
