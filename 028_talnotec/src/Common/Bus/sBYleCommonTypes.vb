' Shared string, parsing and null-check helpers sit in the non-instantiable SBYle class, next to
' two name-keyed containers. SBCollection stores SBCollectionItemBase name/value pairs in a
' CollectionBase list, and every by-name access goes through FindIndexByName, a case-insensitive
' scan that returns the first match. CISBItem keeps ciSBField objects in a one-based Visual Basic
' Collection keyed by field name. Its Fields collection exists only after Initialize or Copy has
' run, and Swap is built from three Copy calls. None of these types keep shared static state.
Imports System.Windows.Forms

Imports System.Collections
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Linq
Imports System.ComponentModel

Imports System.Resources

Imports System.Globalization
Imports System.IO

Namespace Common.Bus


  Public NotInheritable Class SBYle
    ''' <summary>
    ''' The private constructor leaves the class as a holder of Shared members only.
    ''' </summary>
    Private Sub New()
    End Sub

    ' -- Terminate disposable object by type
#Disable Warning IDE1006 ' Naming Styles
    Public Shared Sub TerminateDisposableIF(ByVal voObject As System.IDisposable)
#Enable Warning IDE1006 ' Naming Styles
      ' Nothing is ignored, so callers can pass a reference that was never assigned.
      If Not IsNothing(voObject) Then
        voObject.Dispose()
      End If
    End Sub

    ' -- Perform a numeric IF function
    ' -- If numeric string end is empty, function assumes result is string "_1" combined with input string
    ' -- Otherwise function increases end numeric by grow number value
    ' ------------------------------------------------------------
    Public Shared Function GrowStringNumericValue(ByVal vString As String, ByVal vGrowNumber As Integer, ByVal vStartingRight As Boolean) As SBFunctionResult(Of String)
      ' Exceptions are not thrown to the caller: anything raised inside the Try is recorded
      ' through loRetVal.SBErr, so callers must check it before trusting ReturnValue.
      Dim loRetVal As New SBFunctionResult(Of String)
      Dim lcNumericStr As String = ""
      ' Counts the zeros at the left edge of the collected digits. It resets to 0 whenever the
      ' newest leading digit is non-zero, so reading "0900" from the right ends at 1.
      Dim lnNumericStringLen As Integer = 0
      Dim lcLeadingZero As String = ""

      Try

        ' Each pass moves one digit from the chosen end into lcNumericStr. The loop stops at the
        ' first non-digit, or when the string runs out, because a length of 0 converts to False.
        Do While vString.Length
          If IsNumeric(IIf(vStartingRight, Right(vString, 1), Left(vString, 1)).ToString()) Then
            lcNumericStr = IIf(vStartingRight, Right(vString, 1), Left(vString, 1)).ToString() & lcNumericStr
            vString = IIf(vStartingRight, Left(vString, Len(vString) - 1), Right(vString, Len(vString) - 1)).ToString()

            If Left(lcNumericStr, 1).Equals("0") Then
              lnNumericStringLen += 1
            Else
              lnNumericStringLen = 0
            End If
          Else
            Exit Do
          End If
        Loop

        If lcNumericStr.Length Then

          If lnNumericStringLen > 0 Then
            ' Re-adds leading zeros so the grown number keeps its width where it fits. Take
            ' "abc009" grown by 1, with SBFormat.UiToBus_Int reading "009" as 9. The first pass
            ' gives Len("10"&"0") = 3, which is not above 3, so one "0" is appended to "abc". The
            ' second pass gives 4 > 3 and stops, so the result is "abc010". For "abc099" the sum
            ' 100 already fills three places and no zero is added.
            For i As Integer = 1 To lnNumericStringLen
              lcLeadingZero = lcLeadingZero & "0"
              If Len((SBFormat.UiToBus_Int(lcNumericStr) + vGrowNumber).ToString & lcLeadingZero) > lcNumericStr.Length Then
                Exit For
              Else
                vString = vString & "0"
              End If
            Next
          End If

          loRetVal.ReturnValue = vString & (SBFormat.UiToBus_Int(lcNumericStr) + vGrowNumber).ToString()
        Else
          ' With no digits at the chosen end, "abc" becomes "abc_1", and an empty input becomes
          ' "_1".
          loRetVal.ReturnValue = vString & "_1"
        End If

      Catch ex As Exception
        loRetVal.SBErr.SetError(ex)
      End Try

      Return loRetVal
    End Function

    ''' <summary>
    ''' Returns True when vValue.Equals any listed value, and False for an empty list. When mytype
    ''' is a reference type, vValue must not be Nothing, since Equals is called on it.
    ''' </summary>
    Public Shared Function InCompare(Of mytype)(ByVal vValue As mytype, ByVal ParamArray vCompareList As mytype()) As Boolean

      Dim lbFound As Boolean

      For Each loCompValue As mytype In vCompareList
        If vValue.Equals(loCompValue) Then
          lbFound = True
          Exit For
        Else
          lbFound = False
        End If
      Next
      Return lbFound

    End Function


    Public Shared Sub TestA()

    End Sub

    Public Shared Function LangTest() As String
      Return My.Resources.UIString.FileNotExist
    End Function


    Public Shared Function GetMaskBitByIndex(ByVal vIndex As Integer) As Long
      ' Index 3 gives the mask 8. Math.Pow works in Double, and index 63 gives 2^63, which
      ' Convert.ToInt64 rejects with an OverflowException.
      Return Convert.ToInt64(Math.Pow(2, vIndex))
    End Function

    ' --- check uri
    Public Shared Function IsValidUri(ByVal vUri As String) As Boolean

      ' Only an absolute URI parses. The Uri constructor throws for a relative string such as
      ' "a/b", for malformed text and for Nothing, and any exception maps to False.
      Try
        Dim loUri As New Uri(vUri)
        Return True
      Catch ex As Exception
        Return False
      End Try
    End Function

    ' --- Check Guid string
    Public Shared Function IsGuidString(ByVal vText As String) As Boolean

      Dim loGuid As Guid

      ' The Guid constructor accepts the plain 32-digit, hyphenated and braced forms. Nothing or
      ' any other text throws, which yields False.
      Try
        loGuid = New Guid(vText)
        Return True
      Catch ex As Exception
        Return False
      End Try
    End Function

    ' -- Get Arg if found
    Public Shared Function GetCommandLineArgByKey(ByVal vKeyID As String, ByVal vCommandLineArgs As ReadOnlyCollection(Of String)) As String
      ' The key match ignores case and stops at the first hit. The following argument is returned
      ' as the value. The result is "" when the key is last or the next argument starts with "/",
      ' and Nothing when the key is absent; for example, {"/user","bob"} with "/USER" gives "bob".
      Dim lcArgValue As String = Nothing
      For i As Integer = 0 To vCommandLineArgs.Count - 1
        If UCase(vCommandLineArgs(i)).Equals(UCase(vKeyID)) Then
          If i + 1 <= vCommandLineArgs.Count - 1 Then
            If Not Left(vCommandLineArgs(i + 1), 1) = "/" Then
              lcArgValue = vCommandLineArgs(i + 1)
              Exit For
            Else
              lcArgValue = ""
              Exit For
            End If
          Else
            lcArgValue = ""
            Exit For
          End If
        End If
      Next

      Return lcArgValue
    End Function

    Public Shared Function GetCommandLineArgByKey(ByVal vKeyID As String, ByVal vCommandLineArgs As String()) As String
      Dim lcArgValue As String = Nothing
      ' Applies the same rules as the ReadOnlyCollection overload to a plain array.
      For i As Integer = 0 To vCommandLineArgs.Length - 1
        If UCase(vCommandLineArgs(i)).Equals(UCase(vKeyID)) Then
          If i + 1 <= vCommandLineArgs.Length - 1 Then
            If Not Left(vCommandLineArgs(i + 1), 1) = "/" Then
              lcArgValue = vCommandLineArgs(i + 1)
              Exit For
            Else
              lcArgValue = ""
              Exit For
            End If
          Else
            lcArgValue = ""
            Exit For
          End If
        End If
      Next

      Return lcArgValue
    End Function


    ' -- Random integer by min and max values
    Public Shared Function RandomInteger(ByVal vMinValue As Integer, ByVal vMaxValue As Integer) As Integer
      ' Reseeds the generator from the system timer on every call.
      Randomize()
      ' Rnd lies in [0,1) and Int floors, so both bounds are included. For 1 and 6, 6*Rnd()+1
      ' spans 1 to just under 7, which gives 1 through 6.
      Return Int((vMaxValue + 1 - vMinValue) * Rnd() + vMinValue)
    End Function

    '--------------------------------------
    Public Shared Function GetVirtualPathNameFromApplicationPath(ByVal vRequestApplicationPath As String, ByVal vMainVirtualDirectory As String) As String

      Dim lcReturnString As String = ""
      Dim lcPathHead As String
      Dim lcPathParts() As String
      Dim loStrBuilder As New System.Text.StringBuilder


      ' -- If path string begins with "/", cut it off for building the result path
      lcPathHead = vRequestApplicationPath
      If lcPathHead.StartsWith("/") Then
        lcPathHead = lcPathHead.Substring(1)
      End If

      ' Segments equal to vMainVirtualDirectory, ignoring case, are dropped, and the rest are
      ' joined with "_". For example, "/Site/Main/Api" with "main" gives "Site_Api". An empty
      ' segment from a doubled or trailing slash still gets a separator, so "Site/" gives "Site_".
      lcPathParts = lcPathHead.Split("/")

      For Each lcPartFromPath As String In lcPathParts
        If Not UCase(vMainVirtualDirectory) = UCase(lcPartFromPath) Then
          If loStrBuilder.Length Then
            loStrBuilder.Append("_")
          End If
          loStrBuilder.Append(lcPartFromPath)
        End If
      Next

      lcReturnString = loStrBuilder.ToString()


      loStrBuilder = Nothing
      Return lcReturnString

    End Function

    ' -- String Builder append text using separator
    Public Shared Sub YLEAppendToSB(ByVal voSB As System.Text.StringBuilder, ByVal vText As String, ByVal vSeparator As String)

      ' Empty text is skipped and the separator goes only between items, so appending "a", "" and
      ' "b" to an empty builder with "," gives "a,b".
      If vText.Length > 0 Then
        If voSB.Length > 0 Then
          voSB.Append(vSeparator)
        End If
        voSB.Append(vText)
      End If
    End Sub

    ' -- CommonCurrent culture
    Public Shared ReadOnly Property CommonlibCurrentCulture() As CultureInfo
      Get
        Return CultureInfo.CurrentCulture
      End Get
    End Property

    ' CommonCurrent Ui culture
    Public Shared ReadOnly Property CommonlibCurrentUICulture() As CultureInfo
      Get
        Return CultureInfo.CurrentUICulture
      End Get
    End Property

    ' --- Return parameter dictionary from resource file, read programatically from file system
    Public Shared Function ReadResourceFileToDictionary(ByVal vResourceFile As String) As Dictionary(Of String, String)

      Dim rsxr As ResXResourceReader
      Dim locParameterDic As New Dictionary(Of String, String)

      ' A missing file yields an empty dictionary instead of an error. Each resx entry becomes its
      ' key mapped to its value text. A repeated key makes Dictionary.Add throw, and the Finally
      ' still closes the reader.
      If File.Exists(vResourceFile) Then
        rsxr = New ResXResourceReader(vResourceFile)
        Try
          Dim myReader As IDictionaryEnumerator = rsxr.GetEnumerator()
          Dim myDictionaryEntry As DictionaryEntry

          For Each myDictionaryEntry In rsxr
            locParameterDic.Add(myDictionaryEntry.Key.ToString(), myDictionaryEntry.Value.ToString())
          Next
        Finally
          rsxr.Close()
        End Try
      End If

      rsxr = Nothing
      Return locParameterDic

    End Function

    ' -- Just assure that vPath ends "\"
    Public Shared Function YlePalautaTiedostoPolku(ByVal vPath As String) As String
      ' Nothing stays Nothing, "" becomes "\", and "C:\data" becomes "C:\data\".
      If Not IsNothing(vPath) Then
        YlePalautaTiedostoPolku = vPath
        If Not YlePalautaTiedostoPolku.EndsWith("\") Then YlePalautaTiedostoPolku &= "\"
      Else
        Return Nothing
      End If
    End Function

    ''' <summary>
    ''' Returns True for Nothing, DBNull or a zero-length value such as "". A string of spaces has
    ''' length above 0, so it counts as not empty.
    ''' </summary>
    Public Shared Function YLEOnkoArvoTyhjaTaiNull(ByVal vArvo As Object) As Boolean
      If Not IsNothing(vArvo) Then
        If Not IsDBNull(vArvo) Then
          If Len(vArvo) = 0 Then Return True Else Return False
        Else
          Return True
        End If
      Else
        Return True
      End If
    End Function

    ' -- Test if argument is null
    Public Shared Function YleOnkoArvoNull(ByVal vArvo As Object) As Boolean
      ' Only Nothing and DBNull give True here; an empty string counts as a value.
      If Not IsNothing(vArvo) Then
        If Not IsDBNull(vArvo) Then
          Return False
        Else
          Return True
        End If
      Else
        Return True
      End If
    End Function

    Public Shared Function YLEYhdistaMJ(ByVal valiM1 As String, ByVal valiM2 As String, ByVal valiErotin As String) As String
      ' Joins two strings with valiErotin and drops a part that is empty or only whitespace. Kept
      ' parts are not trimmed, so (" a","b","-") gives " a-b" and ("  ","b","-") gives "b".
      If Len(Trim(valiM1)) <> 0 Then
        YLEYhdistaMJ = valiM1
      Else
        YLEYhdistaMJ = ""
      End If

      If Len(Trim(valiM2)) <> 0 Then
        If Len(Trim(YLEYhdistaMJ)) <> 0 Then
          YLEYhdistaMJ = YLEYhdistaMJ & valiErotin & valiM2
        Else
          YLEYhdistaMJ = valiM2
        End If
      End If

    End Function

    Public Shared Function YLEVaihdaMerkit(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String) As String
      ' This overload always matches without regard to case.
      Return YLEVaihdaMerkit(valiTeksti, valiEtsittava, valiKorvattava, True)
    End Function

    Public Shared Function YLEVaihdaMerkit(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String, ByVal vUpper As Boolean) As String
      ' //////////////////////////////////////////////////////////////////////////
      ' // 'Tutkii peräkkäisten merkkien kuulumisen merkkiin ja korvaa haluttaessa

      Dim valiEka As String, valiToka As String
      Dim valiLoppuUcase As String, valiEtsittavaUcase As String, valiX As String

      Dim lnLO_POS As Integer

      ' //////////////////////////////////////////////////////////////////////////

      ' //'Pääohjelma. Etsitään etsittävän merkkijonon kohta ja korvataan
      ' //'etsittävä merkkijono korvaavalla.

      YLEVaihdaMerkit = valiTeksti

      ' Matching runs on valiLoppuUcase, which is an upper-cased copy when vUpper is True. The
      ' cuts are taken from valiX, which keeps the original casing, and both are refreshed after
      ' every replacement.
      Select Case vUpper
        Case True
          valiEtsittavaUcase = UCase(valiEtsittava)
          valiLoppuUcase = UCase(YLEVaihdaMerkit)
          valiX = YLEVaihdaMerkit

        Case Else
          valiEtsittavaUcase = valiEtsittava
          valiLoppuUcase = YLEVaihdaMerkit
          valiX = YLEVaihdaMerkit
      End Select

      lnLO_POS = 1

      ' Each pass replaces the first match at or after lnLO_POS, then moves past the inserted
      ' text, so a replacement that contains the search text is not searched again. Example
      ' ("aXbx","x","-"): the match at 2 gives "a-bx", and the search from 3 finds 4, giving
      ' "a-b-". InStr from 5 on a four-character string returns 0, which ends the loop.
      While InStr(lnLO_POS, valiLoppuUcase, valiEtsittavaUcase) <> 0
        ' The tail then keeps Len - lnLO_POS - Len(valiEtsittava) + 1 characters, which are
        ' exactly those after the match. For "aXbx" with a match at 2, that is 4-2-1+1 = 2, giving
        ' "bx".
        lnLO_POS = InStr(lnLO_POS, valiLoppuUcase, valiEtsittavaUcase)
        'Katkaisuasema, ennen etsittävää mekkijonoa. Pilko etsittävä merkkijono pois.
        valiEka = Left(valiX, lnLO_POS - 1) & valiKorvattava
        'Loppuosuus
        valiToka = Right(valiX, Len(YLEVaihdaMerkit) - lnLO_POS - Len(valiEtsittava) + 1)
        'Yhdistäminen
        YLEVaihdaMerkit = valiEka & valiToka
        'Siirretään aloitusasema korvatun merkkijonon perään.
        lnLO_POS = lnLO_POS + Len(valiKorvattava)
        'Tehdään selkeyden vuoksi muuttujanvaihdot. Kierrettävä muuttuja on valiX.
        valiX = YLEVaihdaMerkit
        ' //'Tehdään haluttaessa Ucase.
        Select Case vUpper
          Case True
            valiLoppuUcase = UCase(YLEVaihdaMerkit)
          Case Else
            valiLoppuUcase = YLEVaihdaMerkit
        End Select
        ' //'Toiminto päättyy silmukkaan, kun jokainen mahdollinen kohtaus on korvattu.

      End While
    End Function
  End Class

  ' -- Allows build up collection of items having name and value pair
  Public Class SBCollectionItemBase

    Private _Name As String
    Private _Value As Object

    Public Sub New(ByVal pName As String)
      ' A name-only item starts with Value set to Nothing.
      MyClass.New(pName, Nothing)
    End Sub

    Public Sub New(ByVal pName As String, ByVal pValue As Object)
      _Name = pName
      _Value = pValue
    End Sub

    Public Property Name() As String
      Get
        Return _Name
      End Get
      Set(ByVal Value As String)
        _Name = Value
      End Set
    End Property

    Public Property Value() As Object
      Get
        Return _Value
      End Get
      Set(ByVal Value As Object)
        _Value = Value
      End Set
    End Property
  End Class

  ' -- This collections enables build up pair of name and values.
  ' -- Take notice that collection default property value is handled as name
  ' -- and can be set as name=value pair.
  Public Class SBCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As SBCollectionItemBase
      Get
        ' An index outside 0..Count-1 makes the underlying list throw ArgumentOutOfRangeException.
        Return CType(List(index), SBCollectionItemBase)
      End Get
    End Property

    Default Public ReadOnly Property Item(ByVal pName As String) As SBCollectionItemBase
      Get
        ' Returns the first item whose name matches without regard to case, or Nothing. Add does
        ' not reject duplicate names, so later duplicates can be reached only by index.
        Dim lnIndex As Integer = FindIndexByName(pName)

        If lnIndex > -1 Then
          Return CType(List(lnIndex), SBCollectionItemBase)
        End If

        Return Nothing
      End Get
    End Property

    Public Property SetValue(ByVal pName As String) As Object
      Get
        ' An unknown name reads as Nothing. A write to an unknown name is dropped; it never adds
        ' an item.
        Dim lnIndex As Integer = FindIndexByName(pName)

        If lnIndex > -1 Then
          Return Item(lnIndex).Value
        End If

        Return Nothing
      End Get
      Set(ByVal Value As Object)
        Dim lnIndex As Integer = FindIndexByName(pName)

        If lnIndex > -1 Then
          Item(lnIndex).Value = Value
        End If

      End Set
    End Property

    Public Function FindIndexByName(ByVal pName As String) As Integer
      Dim loCollItem As SBCollectionItemBase

      ' Returns -1 when nothing matches, and the other members treat -1 as "absent".
      Dim lnIndex As Integer = -1
      For i As Integer = 0 To Count - 1
        loCollItem = List(i)
        If UCase(loCollItem.Name) = UCase(pName) Then
          lnIndex = i
          Exit For
        End If
      Next
      Return lnIndex

    End Function

    Public Property Name(ByVal index As Integer) As String
      Get
        ' Unlike the Integer indexer, an out-of-range index reads as Nothing here, and a write to
        ' it is ignored.
        If index > Count - 1 Or index < 0 Then
          Return Nothing
        Else
          Return CType(List(index), SBCollectionItemBase).Name
        End If

      End Get
      Set(ByVal Value As String)
        If index >= 0 And index <= Count - 1 Then
          Dim itemName As SBCollectionItemBase
          itemName = CType(List(index), SBCollectionItemBase)
          itemName.Name = Value
        End If
      End Set
    End Property

    Public Sub Add(ByVal itemObject As SBCollectionItemBase)
      List.Add(itemObject)
    End Sub

    Public Sub Add(ByVal pName As String, ByVal pObj As Object)
      Dim loCollItem As New SBCollectionItemBase(pName, pObj)
      List.Add(loCollItem)
    End Sub

    Public Function Remove(ByVal index As Integer) As Boolean
      If index > Count - 1 Or index < 0 Then
        Return False
      Else
        List.RemoveAt(index)

        Return True
      End If
    End Function

    Public Function Remove(ByVal pName As String) As Boolean
      ' An unknown name gives index -1, which Remove(Integer) rejects, so the result is False.
      Return Remove(FindIndexByName(pName))
    End Function

  End Class

  <Serializable()> Public Class CISBItem
    ''' <summary>
    ''' prFields stays Nothing until Initialize or Copy assigns a Collection, so Fields must not be
    ''' used before one of them has run.
    ''' </summary>
    Private prFields As Collection

    Public ReadOnly Property Fields() As Collection
      Get
        Return prFields
      End Get
    End Property

    Public Sub Swap(ByRef viSBItem As CISBItem)
      ' Exchanges the field sets through a temporary item: this item is copied out, the other is
      ' copied in, and then the temporary is copied to the other. Both items need a Fields
      ' collection, because Copy reads from its source.
      Dim loSwapItem As CISBItem

      'CHECK THAT OTHER ITEM IS ASSIGNED
      If Not IsNothing(viSBItem) Then

        'COPY TEMP FIELDS
        loSwapItem = New CISBItem
        loSwapItem.Copy(Me)

        'COPY OTHER ITEM TO THIS
        Me.Copy(viSBItem)

        'COPY TEMP FIELDS TO OTHER ITEM.
        viSBItem.Copy(loSwapItem)
      End If

    End Sub

    Public Sub Copy(ByVal viSBItem As CISBItem)
      Dim lnFieldCount As Integer
      Dim lnRow As Integer
      Dim loField As ciSBField


      ' A Nothing source leaves this item unchanged. Otherwise the collection is rebuilt from new
      ' ciSBField objects with the same names and values. Values are assigned, so reference-type
      ' values end up shared by both items. The loop starts at 1 because the Visual Basic
      ' Collection is one-based.
      If Not IsNothing(viSBItem) Then

        'INITIATE THIS
        Me.prFields = Nothing

        'COPY FROM OTHER ITEM TO THIS
        Me.prFields = New Collection
        lnFieldCount = viSBItem.Fields.Count
        For lnRow = 1 To lnFieldCount
          loField = New ciSBField
          loField.Name = CType(viSBItem.Fields(lnRow), ciSBField).Name
          loField.Value = CType(viSBItem.Fields(lnRow), ciSBField).Value
          Fields.Add(loField, loField.Name)
          loField = Nothing
        Next
      End If
    End Sub

    Public Sub Initialize(ByVal ParamArray vKentat() As Object)
      Dim lnRow As Integer
      Dim lnFields As Integer
      Dim loField As ciSBField


      ' Each argument becomes one field name and key, with Value left as Nothing. With no
      ' arguments UBound is -1, so the collection stays empty. The Collection matches keys without
      ' regard to case and throws ArgumentException for a repeated name.
      lnFields = UBound(vKentat)
      Me.prFields = New Collection

      For lnRow = 0 To lnFields
        loField = New ciSBField
        loField.Name = vKentat(lnRow)
        Me.Fields.Add(loField, loField.Name)
        loField = Nothing
      Next
    End Sub

  End Class

  <Serializable()> Public Class ciSBField
    Private prValue As Object
    ''' <summary>
    ''' Typed Object, but CISBItem also uses it as the Collection key, so it must convert to a
    ''' string.
    ''' </summary>
    Private prName As Object

    Public Property Value() As Object
      Get
        Return Me.prValue
      End Get
      Set(ByVal Value As Object)
        Me.prValue = Value
      End Set
    End Property

    Public Property Name() As Object
      Get
        Return Me.prName
      End Get
      Set(ByVal value As Object)
        Me.prName = value
      End Set
    End Property

  End Class



End Namespace
