Imports System
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Namespace Utilities.Legacy
''' <summary>
''' Values arrive as loose Object or String; parsing and formatting follow the current culture.
''' </summary>
Friend Class Yle

    Private Const VMY_COMPANY_NAME As String = "Altalin"
    Private Const VMY_LICENSEKEY_NAME As String = "License"

	'-------------------------------------------------------------------------------------------
	' Formatoi arvon. Jos "vValue" on Null/Nothing, palauttaa tyhjän merkkijonon.
	'-------------------------------------------------------------------------------------------
	Friend Shared Function YleFormatS(ByVal vValue As Object) As String
		If IsNothing(vValue) Or IsDBNull(vValue) Then
			YleFormatS = ""
		Else
			YleFormatS = vValue.ToString
		End If
	End Function
	'-------------------------------------------------------------------------------------------
	' Muuntaa heksadesimaaliluvun kokonaisluvuksi.
	'-------------------------------------------------------------------------------------------
	Friend Shared Function HexToDec(ByVal HexValue As String) As Long
		Dim CalcValue As Long
		
		' Val reads the "&H" prefix as hexadecimal and stops at the first non-hex character, so
		' "1F" and "1FZ" both give 31.
		CalcValue = Val("&H" & HexValue)
		
		HexToDec = CalcValue
	End Function
	'-------------------------------------------------------------------------------------------
	' Yhdistää kaksi merkkijonoa vConnectText-tekstillä yhdistettynä.
	' Tyhjä, jos kumpikaan ei ole
	'-------------------------------------------------------------------------------------------
	Friend Shared Function YleConnectStrings(ByVal vString1 As String, ByVal vString2 As String, ByVal vConnectText As String) As String
		Dim sTemp As String
		
		' Len of a trimmed string serves as a truth value, so Nothing, "" and whitespace-only
		' count as missing; the kept text itself is not trimmed.
		If Len(Trim(vString1)) Then
			sTemp = vString1
		Else
			sTemp = ""
		End If
		If Len(Trim(vString2)) Then
			If Len(Trim(sTemp)) Then
				' The connector is added only when both parts are present: ("A", "B", ", ") gives
				' "A, B", while ("A", " ", ", ") gives "A".
				sTemp = sTemp & vConnectText & vString2
			Else
				sTemp = vString2
			End If
		End If
		
		YleConnectStrings = sTemp
	End Function
	'-------------------------------------------------------------------------------------------
	' Muuntaa luvun numeeriseen muotoon.
	' Syötteestä poimitaan numeroiden lisäksi viimeinen pilkku tai piste erottimeksi.
	' Jos luvun erotin on pilkku tai piste, vaihdetaan se Windows-ohjelmassa käytettävään
	' erottimeen
	' vFormat on määre joka rajoittaa arvon muotoa. Esim. "###.00" jne.
	'-------------------------------------------------------------------------------------------
	Friend Shared Function YLEFormatN(ByVal vArvo As Object, _
									  ByVal vTyyppi As Integer, _
									  Optional ByVal vFormat As String = vbNullString, _
									  Optional ByVal vTyhjanArvo As Object = 0) As Object
		If IsNothing(vArvo) Or IsDBNull(vArvo) Then
			YLEFormatN = 0
		ElseIf Len(Trim(CStr(vArvo))) = 0 Then 
			YLEFormatN = 0
		ElseIf IsNumeric(vArvo) Then 
			YLEFormatN = vArvo
		Else
			Dim sAlku As String
			Dim sValidChar As String
			Dim bErotin As Boolean
			Dim nErotin As Integer
			Dim nChar As Integer
            Dim nLen As Long

			sAlku = YleFormatS(vArvo)
            sValidChar = ""
			nErotin = Asc(YLEPalautaWindowsErotin)
			bErotin = False
			
			' Scans right to left, keeping digits and only the rightmost comma or period, which
			' becomes the local separator. Signs, letters and earlier separators are dropped. With
			' "," as local separator, "1.234,50 €" becomes "1234,50".
			For nLen = Len(sAlku) To 1 Step - 1
				nChar = Asc(Mid(sAlku, nLen, 1))
				Select Case nChar
					Case 48 To 57
						'NUMERO
						nChar = nChar
					Case Else
						If bErotin = 0 Then 
							'pilkku tai piste erottimena
							If nChar = 44 Or nChar = 46 Then 
								nChar = nErotin
								bErotin = -1
								'Tarkistaa onko erotin Windowsin
								'erotinmerkki
							ElseIf nChar = nErotin Then 
								nChar = nChar
								bErotin = -1
							Else
								nChar = 0
							End If
						Else
							nChar = 0
						End If
				End Select
				
				'Muodostetaan käytetty arvo (tai nolla)
				If nChar Then sValidChar = Chr(nChar) & sValidChar
			Next 
			
			'Nyt voidaan muuttaa valittu arvo numeeriseksi
			If IsNumeric(sValidChar) Then 
				' The cleaned text stays a string; it becomes a number only when vTyyppi is
				' Integer, Long or Double.
				YLEFormatN = sValidChar
			Else
				YLEFormatN = 0
			End If
		End If

        Select Case vTyyppi
            Case VariantType.Integer
                ' CInt and CLng round halves to even (2.5 gives 2) and throw OverflowException
                ' outside the type's range.
                YLEFormatN = CInt(YLEFormatN)
            Case VariantType.Long
                YLEFormatN = CLng(YLEFormatN)
            Case VariantType.Double
                YLEFormatN = CDbl(YLEFormatN)
        End Select

		'Jos vFormat ei ole nothing, muotoillaan arvo
		If vFormat <> vbNullString Then 
			' Formatting turns the result into a string.
			YLEFormatN = Format(YLEFormatN, vFormat)
		End If
		
		'Palautetaan annettu tyhjän arvon arvo, jos alkuperäinen arvo on tyhjä
		If IsNothing(vTyhjanArvo) Then
			If Len(Trim(YleFormatS(vArvo))) = 0 Then YLEFormatN = vbNullString
		Else 
			If CStr(vTyhjanArvo) <> "0" Then 
				If Len(Trim(YleFormatS(vArvo))) = 0 Then YLEFormatN = vTyhjanArvo
			End If
		End If
	End Function
	'-------------------------------------------------------------------------------------------
	' Formatoi arvon muotoon True tai False. Nollasta poikkeava luku tai teksti "TRUE" on True.
	' Mikäli arvo on tyhjä, palauttaa False.
	'-------------------------------------------------------------------------------------------
	Friend Shared Function YLEFormatTF(ByVal vArvo As Object) As Boolean
		' Input is reduced to a Long first, so a numeric 0.4 rounds to 0 and is False, while
		' "abc1" yields 1 and is True.
		If YLEFormatN(vArvo, VariantType.Long) = 0 Then 
			If UCase(vArvo) = "TRUE" Then 
				YLEFormatTF = True
			Else
				YLEFormatTF = 0
			End If
		Else
			YLEFormatTF = True
		End If
	End Function
	'-------------------------------------------------------------------------------------------
	' Onko arvo tyhjä tai Nothing
	'-------------------------------------------------------------------------------------------
	Friend Shared Function YLEOnkoArvoTyhjaTaiNull(ByVal vArvo As Object) As Boolean
		If Not IsNothing(vArvo) Then 
			If Not IsDBNull(vArvo) Then 
				' No trimming here, so a string of spaces is not empty, unlike the checks in the
				' other helpers.
				If Len(vArvo) = 0 Then 
					YLEOnkoArvoTyhjaTaiNull = True
				Else
					YLEOnkoArvoTyhjaTaiNull = False
				End If
			Else
				YLEOnkoArvoTyhjaTaiNull = True
			End If
		Else
			YLEOnkoArvoTyhjaTaiNull = True
		End If
	End Function
	'-------------------------------------------------------------------------------------------
	' Luo annetusta tekstistä (muotoa dd.mm.yy, dd-mm-yy, dd-mm-yyyy, dd.mm.yyyy etc.)
	' päivämäärän. Delimeter voi olla - tai . (muu kuin numeroarvo tai aakkonen)
	'-------------------------------------------------------------------------------------------
	Friend Shared Function YLEFormatD(ByVal vAika As Object) As Date
		' Text that is not a date returns Date.MinValue instead of throwing, so callers test for
		' that value.
		If IsDate(vAika) Then 
			YLEFormatD = CDate(vAika)
		Else
			YLEFormatD = Date.MinValue
		End If
	End Function
	'-------------------------------------------------------------------------------------------
    'Palauttaa desimaalierottimen Windows-ohjelmaan asennettujen paikallisasetusten mukaan
	'-------------------------------------------------------------------------------------------
	Friend Shared Function YleReturnDecimalSeparator() As String
		
		'Palauttaa oikean erottimen ohjelmaan noudettavista paikallisasetuksista
		YleReturnDecimalSeparator = Mid(Format(1234.56, "###.##"), 5, 1)
		
	End Function
	
	'PALAUTA WINDOWS EROTIN
	Friend Shared Function YLEPalautaWindowsErotin() As String
		' 1.2 in the current culture is "1.2" or "1,2"; the character at index 1 is the separator
		' YLEFormatN converts to.
		Return (1.2).ToString.Substring(1, 1)
	End Function
	'-------------------------------------------------------------------------------------------
	'Funktio täyttää annetun merkkijonon toisella merkkijonolla (yleensä numero tai kirjain)
	'valiPituus = merkkijonon lopullinen pituus.
	'Esim. VAL_TEKSTI = YLETaytaMerkillaOikealta("736", " ", 6) --> palauttaa "736   "
	Friend Shared Function YLETaytaMerkillaOikealta(ByVal valiTeksti As String, ByVal valiMerkki As String, ByVal valiPituus As Integer) As String
        Dim sTemp As String

        sTemp = valiTeksti
		
		' Pads until at least valiPituus, then Left cuts the excess from the right: ("12345", " ",
		' 3) gives "123".
		Do Until Len(sTemp) >= valiPituus
			sTemp = sTemp & valiMerkki
		Loop 
		YLETaytaMerkillaOikealta = Left(sTemp, valiPituus)
	End Function
	Friend Shared Function YLETaytaMerkillaVasemmalta(ByVal valiTeksti As String, ByVal valiMerkki As String, ByVal valiPituus As Integer) As String
		Dim sTemp As String
		
        sTemp = valiTeksti
		
		' Padding goes in front and Right keeps the last valiPituus characters: ("736", "0", 5)
		' gives "00736", ("123456", "0", 4) gives "3456".
		Do Until Len(sTemp) >= valiPituus
			sTemp = valiMerkki & sTemp
		Loop 
		YLETaytaMerkillaVasemmalta = Right(sTemp, valiPituus)
	End Function
    'Muunnetaan päivämäärä ddMMyyyy -merkkijonoksi
    Friend Shared Function DateToSettingString(ByVal vDate As Date) As String
        ' Each part is zero-padded, so day 5 and month 3 give "0503". Date years run 1 to 9999, so
        ' the result is always eight characters, which SettingStringToDate reads back.
        Return YLETaytaMerkillaVasemmalta(vDate.Day.ToString, "0", 2) & YLETaytaMerkillaVasemmalta(vDate.Month.ToString, "0", 2) & YLETaytaMerkillaVasemmalta(vDate.Year.ToString, "0", 4)
    End Function
    'Muutetaan rekisterissä oleva päivämäärä (ddMMyyyy) päivämääräksi
    Friend Shared Function SettingStringToDate(ByVal vString As String) As Date
        Dim vDate As Date = Nothing

        Dim vYear As Integer = 0
        Dim vMonth As Integer = 0
        Dim vDay As Integer = 0

        ' Any other trimmed length returns Nothing, which for a Date is Date.MinValue.
        If Len(Trim(vString)) = 8 Then
            ' Fixed positions: day 0-1, month 2-3, year 4-7.
            vYear = Convert.ToInt16(vString.Substring(4))
            vMonth = Convert.ToInt16(vString.Substring(2, 2))
            vDay = Convert.ToInt16(vString.Substring(0, 2))

            Try

                ' An impossible day or month such as 13 is caught here and yields Date.MinValue.
                vDate = New Date(vYear, vMonth, vDay)
            Catch ex As Exception
                vDate = Nothing
            End Try
        End If

        Return vDate
    End Function
End Class
End Namespace
