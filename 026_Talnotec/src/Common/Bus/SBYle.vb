Imports System.Text
Imports System.Collections.ObjectModel
Imports System.Globalization

Namespace Common.Bus

''' <summary>
''' Shared helpers only; the private constructor prevents instances.
''' </summary>
Public NotInheritable Class SBYle
   Private Sub New()

   End Sub

   Public Shared Sub TestA()

   End Sub

   Public Shared Function LangTest() As String
      Return My.Resources.UIString.FileNotExist
   End Function

   ''' <summary>
   ''' Returns 2 to the power vIndex; e.g. index 3 gives 8.
   ''' </summary>
   Public Shared Function GetMaskBitByIndex(ByVal vIndex As Integer) As Long
      Return CLng(System.Math.Pow(2, vIndex))
   End Function

   ''' <summary>
   ''' Any string the Uri constructor rejects, including Nothing and relative paths, returns False.
   ''' </summary>
   Public Shared Function IsValidUri(ByVal vUri As String) As Boolean
      ' Check that working url is OK
      Try
         Dim isUrl As New Uri(vUri)
         Return True
      Catch ex As Exception
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Checks is text Guid
   ''' </summary>
   ''' <param name="vText"></param>
   ''' <returns></returns>
   ''' <remarks>Uses Exception for value check overhead</remarks>
   Public Shared Function IsGuidString(ByVal vText As String) As Boolean
      ' Any format the Guid constructor accepts counts as valid; Nothing returns False.
      Dim voTempGuid As Guid
      Try
         voTempGuid = New Guid(vText)
         Return True
      Catch ex As Exception
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Returns command line argument Value 
   ''' </summary>
   ''' <param name="vKeyID">Key ID erottelumerkin kanssa (ex. "/m").</param>
   ''' <returns>String or nothing if no value found</returns>
   ''' <remarks>/m value vai /m "value" hakee ID=/m arvon value, avain IDssä ei välii isoilla kirjaimilla</remarks>
   Public Shared Function GetCommandLineArgByKey(ByVal vKeyID As String, ByVal vCommandLineArgs As ReadOnlyCollection(Of String)) As String
      'Returns command line value by ID
      Dim I As Integer
      Dim oReturnValue As String = Nothing

      ' Only the first matching key is used. A key followed by nothing, or by another argument
      ' starting with "/", returns an empty string; a missing key returns Nothing.
      For I = 0 To vCommandLineArgs.Count - 1
         If UCase(vCommandLineArgs(I)).Equals(UCase(vKeyID)) Then 'Case insensitive
            If I + 1 <= vCommandLineArgs.Count - 1 Then
               If Not Left(vCommandLineArgs(I + 1), 1) = "/" Then
                  oReturnValue = vCommandLineArgs(I + 1)
                  Exit For
               Else 'another parameter start
                  oReturnValue = ""
                  Exit For
               End If
            Else ' Valitettavasti ei annettu arvoa
               oReturnValue = ""
               Exit For
            End If
         End If
      Next
      Return oReturnValue
   End Function


   ''' <summary>
   ''' Returns random integer between given values
   ''' </summary>
   ''' <param name="vMinValue"></param>
   ''' <param name="vMaxValue"></param>
   ''' <returns>Integer and value is between minValue and maxValue (including the values itself)</returns>
   Public Shared Function RandomInteger(ByVal vMinValue As Integer, ByVal vMaxValue As Integer) As Integer
      Randomize()
      ' Result range is vMinValue..vMaxValue inclusive; e.g. 1 to 6 gives Int(6 * Rnd() + 1), so 1
      ' through 6.
      Return CInt(Int((vMaxValue + 1 - vMinValue) * Rnd() + vMinValue))
   End Function

   ''' <summary>
   ''' Returns IIS virtual path name (name_name1_name2)
   ''' </summary>
   ''' <param name="vRequestApplicationPath"></param>
   ''' <param name="vMainVirtualDirectory">Application main directory name</param>
   ''' <returns></returns>
   Public Shared Function GetVirtualPathNameFromApplicationPath(ByVal vRequestApplicationPath As String, ByVal vMainVirtualDirectory As String) As String
      Dim oString As String = ""

      Dim oSB As New StringBuilder()
      Dim sPath As String = vRequestApplicationPath
      ' Korvataan kauttaviivat alaviivalla ja päähakemisto jätetään pois
      Dim vPathArray As String()

      ' Dropping the leading slash keeps Split from producing an empty first segment; e.g.
      ' "/main/a/b" with main directory "main" gives "a_b".
      If sPath.StartsWith("/") Then sPath = sPath.Substring(1)
      vPathArray = sPath.Split("/"c)

      For Each paramPair In vPathArray
         ' Segments equal to the main directory are skipped wherever they appear, ignoring case.
         If Not UCase(vMainVirtualDirectory) = UCase(paramPair) Then
            If oSB.Length > 0 Then oSB.Append("_")
            oSB.Append(paramPair)
         End If
      Next
      oString = oSB.ToString

      oSB = Nothing
      Return oString
   End Function

   ''' <summary>
   ''' Appends text to StringBuilder using separator character. Checks the length.
   ''' </summary>
   ''' <param name="voSB">StringBuilder, where Text and separator are appended</param>
   ''' <param name="vText">Text to append</param>
   ''' <param name="vSeparator">Separator character</param>
   Public Shared Sub YLEAppendToSB(ByVal voSB As StringBuilder, ByVal vText As String, ByVal vSeparator As String)
      ' Empty text adds nothing, not even the separator, so separators never double up.
      If vText.Length > 0 Then
         If voSB.Length > 0 Then voSB.Append(vSeparator)
         voSB.Append(vText)
      End If
   End Sub

   ''' <summary>
   ''' Gets the current culture
   ''' </summary>
   Public Shared ReadOnly Property CommonlibCurrentCulture() As CultureInfo
      Get
         Return CultureInfo.CurrentCulture
      End Get
   End Property

   ''' <summary>
   ''' Gets the current UI culture
   ''' </summary>
   Public Shared ReadOnly Property CommonlibCurrentUICulture() As CultureInfo
      Get
         Return CultureInfo.CurrentUICulture
      End Get
   End Property

   ''' <summary>
   ''' Palauttaa tiedostopolun, jonka lopussa on kenoviiva
   ''' Esim jos poluksi annettu a:\dir niin palautetaan a:\dir\
   ''' </summary>
   ''' <param name="vPath"></param>
   ''' <returns></returns>
   Public Shared Function YlePalautaTiedostoPolku(ByVal vPath As String) As String
      Dim oTempPath As String
      ' Nothing stays Nothing; e.g. "a:\dir" becomes "a:\dir\", while "a:\dir\" is returned
      ' unchanged.
      If Not IsNothing(vPath) Then
         oTempPath = vPath
         If Not oTempPath.EndsWith("\") Then oTempPath = oTempPath & "\"
      Else
         oTempPath = Nothing
      End If
      Return oTempPath
   End Function

   ''' <summary>
   ''' True for Nothing, DBNull or a value whose string form is empty; whitespace-only text returns
   ''' False.
   ''' </summary>
   Public Shared Function YLEOnkoArvoTyhjaTaiNull(ByVal vArvo As Object) As Boolean
      Dim oTila As Boolean
      Dim oTempStr As String

      If Not IsNothing(vArvo) Then
         If Not IsDBNull(vArvo) Then
            oTempStr = CStr(vArvo)
            If Len(oTempStr) = 0 Then
               oTila = True
            Else
               oTila = False
            End If
         Else
            oTila = True
         End If
      Else
         oTila = True
      End If
      Return oTila
   End Function

   ''' <summary>
   ''' True only for Nothing or DBNull; an empty string returns False.
   ''' </summary>
   Public Shared Function YleOnkoArvoNull(ByVal vArvo As Object) As Boolean
      ' on vain true tai false
      Dim oTila As Boolean

      If Not IsNothing(vArvo) Then
         If Not IsDBNull(vArvo) Then
            oTila = False
         Else
            oTila = True
         End If
      Else
         oTila = True
      End If
      Return oTila
   End Function

  ''' <summary>
  ''' Palauttaa arvon joka koostuu merkkijonosta, liittää tarvittaessa erotinmerkin
  ''' </summary>
  ''' <param name="valiM1">Alkumerkkijono</param>
  ''' <param name="valiErotin">erotinmerkki</param>
  ''' <param name="valiM2">Liitettävä merkkijono</param>
  ''' <returns></returns>
   Public Shared Function YLEYhdistaMJ(ByVal valiM1 As String, ByVal valiM2 As String, ByVal valiErotin As String) As String
      Dim oPalautus As String

      ' Len of the trimmed text is used as a Boolean, so non-zero means non-blank. Blank parts are
      ' dropped, and the separator goes only between two non-blank parts; e.g. ("a", "b", "-")
      ' gives "a-b" and ("  ", "b", "-") gives "b".
      If Len(Trim(valiM1)) Then
         oPalautus = valiM1
      Else
         oPalautus = ""
      End If

      If Len(Trim(valiM2)) Then
         If Len(Trim(oPalautus)) Then
            oPalautus = oPalautus & valiErotin & valiM2
         Else
            oPalautus = valiM2
         End If
      End If
      Return oPalautus
   End Function

   ''' <summary>
   ''' Matching ignores case by default.
   ''' </summary>
   Public Shared Function YLEVaihdaMerkit(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String) As String
      'Korvaa tekstissä olevat merkit toisilla
      Return YLEVaihdaMerkit(valiTeksti, valiEtsittava, valiKorvattava, True)
   End Function

   Public Shared Function YLEVaihdaMerkit(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String, ByVal vUpper As Boolean) As String
      'Korvaa tekstissä olevat merkit toisilla
      Dim oTeksti As String
      Dim oEka As String
      Dim oToka As String
      Dim oPosi As Integer
      Dim oPosiTeksti As String
      Dim oEtsittava As String
      Dim oVertaistava As String

      oTeksti = valiTeksti
      ' Only the comparison copy is upper-cased. Replacements are cut from the original text, so
      ' characters outside the matches keep their case.
      If vUpper Then
         oEtsittava = UCase(valiEtsittava)
         oVertaistava = UCase(oTeksti)
         oPosiTeksti = oTeksti
      Else
         oEtsittava = valiEtsittava
         oVertaistava = oTeksti
         oPosiTeksti = oTeksti
      End If
      oPosi = 1

      ' Search resumes after the inserted replacement, so a replacement containing the search text
      ' is not replaced again; e.g. "aXbx" with "x" to "yy" gives "ayybyy".
      Do While InStr(oPosi, oVertaistava, oEtsittava) <> 0
         oPosi = InStr(oPosi, oVertaistava, oEtsittava)

         oEka = Left(oPosiTeksti, (oPosi - 1)) & valiKorvattava
         oToka = Right(oPosiTeksti, (Len(oTeksti) - oPosi - Len(valiEtsittava) + 1))
         oTeksti = oEka & oToka
         oPosi = oPosi + Len(valiKorvattava)
         oPosiTeksti = oTeksti
         If vUpper Then
            oVertaistava = UCase(oTeksti)
         Else
            oVertaistava = oTeksti
         End If
      Loop

      YLEVaihdaMerkit = oTeksti
   End Function

End Class
End Namespace
