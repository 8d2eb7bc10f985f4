Imports System.Globalization
Imports System.Text

Namespace Common.Bus
''' <summary>
''' All members are Shared. The part of a name before "To" is the kind of input and the part after
''' it is the output. The same empty-value rules hold across the families. Non-nullable readers turn
''' empty or unreadable input into 0, Guid.Empty, Date.MinValue or False. Nullable readers return
''' Nothing. SQL writers emit the unquoted keyword Null.
''' </summary>
Public Class SBFormat

#Region "Konstantit"
    '''<summary>Tagi timestamp tiedostonimen muodostukseen tms.</summary>
    Public Const TAG_TIMESTAMP As String = "{timestamp}"
#End Region

#Region "Data - Busines Layer (BL) metodit"

    ''' <summary>Muodostetaan Sql Server tietokantaan tallentaessa luokan/objektin nimi. </summary>
    ''' <param name="vLogin">Tietokannan käyttäjän nimi Business-muodossa.</param>
    ''' <param name="vAllowDomainLogin">Jos True, niin välimerkit laitetaan. "\"-merkkiä ei poisteta.</param>
    ''' <returns>Tietokantaan kirjoitettava objektimuotoa oleva tietokannan käyttäjänimi.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSql_LoginObjectString(ByVal vLogin As String, ByVal vAllowDomainLogin As Boolean) As String
        Dim vValue As String

        vValue = vLogin
        If Not vAllowDomainLogin Then
            vValue = vValue.Replace("\", "")
        End If
        ' "]" is doubled before wrapping, so a name containing "]" cannot close the bracket early:
        ' a]b becomes [a]]b].
        vValue = vValue.Replace("]", "]]")
        vValue = "[" & vValue & "]"

        Return vValue

    End Function
    ''' <summary>Muodostetaan Sql Server tietokantaan tallentaessa luokan/objektin nimi. 
    ''' </summary>
    ''' <param name="vObjName">Tietokantaan tallennetaan. Esim. Taulun nimi, kenttänimi, funktion nimi.</param>
    ''' <returns>Tietokantaan kirjoitettava objektimuotoa oleva objektin nimi.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSql_ObjectString(ByVal vObjName As String) As String
        Dim vValue As String

        vValue = vObjName
        'Hakasulkeet pakollisia ns. avainsanojen käytössä (esim. Row, User, ..).
        vValue = vValue.Replace("]", "]]")
        ' The brackets also allow reserved words and spaces in names: Row becomes [Row], and a]b
        ' becomes [a]]b].
        vValue = "[" & vValue & "]"

        Return vValue

    End Function

    ''' <summary>Luetaan integer-arvo datatablestä.</summary>
    ''' <param name="voRow">Datarow.</param>
    ''' <param name="vColumn">Kenttä datarowista.</param>
    ''' <returns>Kentän sisältö tai 0, jos sisältö on System.DBNull.Value.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function DataRowItemToBus_Integer(ByVal voRow As DataRow, ByVal vColumn As String) As Integer
        ' A column name not in the table makes the DataRow indexer throw ArgumentException before
        ' this check. A DBNull cell is not Nothing, so it reaches RecoToBus_Int, which returns 0
        ' for it.
        If voRow(vColumn) Is Nothing Then
            Return 0
        Else
            Return RecoToBus_Int(voRow(vColumn))
        End If
    End Function

    '''<summary>Luetaan byte[] arvo datatablestä.</summary>
    '''<param name="voRow">Datarow.</param>
    '''<param name="vColumn">Kenttä datarowista.</param>
    ''' <returns>Kentän sisältö tai Nothing, jos sisältö on System.DBNull.Value.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function DataRowItemToBus_ByteArray(ByVal voRow As DataRow, ByVal vColumn As String) As Byte()
        ' A DBNull cell reaches RecoToBus_ByteArray, which returns Nothing for it and for any
        ' non-byte-array value.
        If voRow(vColumn) Is Nothing Then
            Return Nothing
        Else
            Return RecoToBus_ByteArray(voRow(vColumn))
        End If
    End Function

    '''<summary>Luetaan string arvo datatablestä.</summary>
    '''<param name="voRow">Datarow.</param>
    '''<param name="vColumn">Kenttä datarowista.</param>
    ''' <returns>Kentän sisältö tai Nothing, jos sisältö on System.DBNull.Value.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function DataRowItemToBus_String(ByVal voRow As DataRow, ByVal vColumn As String) As String
        If voRow(vColumn) Is Nothing Then
            Return Nothing
        Else
            ' vReturnNothing True keeps Nothing as Nothing. Values the SBYle check counts as
            ' empty, DBNull among them if it does so, come back as "".
            Return RecoToBus_S(voRow(vColumn), True)
        End If
    End Function

    ''' <summary>Luetaan Nullable(Of Date) arvo datatablestä.</summary>
    ''' <param name="voRow">Datarow.</param>
    ''' <param name="vColumn">Kenttä datarowista.</param>
    ''' <returns>Kentän sisältö tai Nothing, jos sisältö on System.DBNull.Value.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function DataRowItemToBus_NullableDate(ByVal voRow As DataRow, ByVal vColumn As String) As DateTime?
        If SBYle.YLEOnkoArvoTyhjaTaiNull(voRow(vColumn)) Then
            Return Nothing
        Else
            ' Date.MinValue, the Date default, is treated like an empty cell. Equals only matches
            ' when the cell holds a Date; text never matches.
            If voRow(vColumn).Equals(New Date) Then
                Return Nothing
            Else
                ' A non-empty cell that RecoToBus_Date cannot read gives Date.MinValue wrapped as
                ' a value, not Nothing.
                Return RecoToBus_Date(voRow(vColumn))
            End If
        End If
    End Function

    '''<summary>Luetaan Nullable(Of Guid) arvo datatablestä.</summary>
    '''<param name="voRow">Datarow.</param>
    '''<param name="vColumn">Kenttä datarowista.</param>
    ''' <returns>Kentän sisältö tai Nothing, jos sisältö on System.DBNull.Value.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function DataRowItemToBus_NullableGuid(ByVal voRow As DataRow, ByVal vColumn As String) As System.Guid?
        If SBYle.YLEOnkoArvoTyhjaTaiNull(voRow(vColumn)) Then
            Return Nothing
        Else
            ' A non-empty cell that is not a valid Guid gives Guid.Empty wrapped as a value, not
            ' Nothing.
            Return RecoToBus_Guid(voRow(vColumn))
        End If
    End Function

    ''' <summary>Konvertoidaan UI:stä Bus-arvoksi Long arvo.</summary>
    ''' <param name="vValue">Lokalisoitu desimaalierotin.</param>
    ''' <returns>Bus-arvo.</returns>
    ''' <remarks>Funktion avulla vältytään käyttämästä huonoa CInt(), CDbl() -funktiota.</remarks>
    Public Overloads Shared Function UiToBus_Long(ByVal vValue As String) As Long
        ' Blank or unreadable text gives 0 instead of an error, so 0 and missing input look the
        ' same. Text beyond the Long range makes CLng throw OverflowException.
        Return RecoToBus_Long(vValue)
    End Function

    ''' <summary>Konvertoidaan UI:stä Bus-arvoksi Integer arvo.</summary>
    ''' <param name="vValue">Lokalisoitu desimaalierotin.</param>
    ''' <returns>Bus-arvo.</returns>
    ''' <remarks>Funktion avulla vältytään käyttämästä huonoa CInt(), CDbl() -funktiota.</remarks>
    Public Overloads Shared Function UiToBus_Int(ByVal vValue As String) As Integer
        ' Blank or unreadable text gives 0; values outside the Integer range throw
        ' OverflowException.
        Return RecoToBus_Int(vValue)
    End Function

    ''' <summary>Konvertoidaan UI:stä Bus-arvoksi Guid arvo.</summary>
    ''' <param name="vValue">Lokalisoitu desimaalierotin.</param>
    ''' <returns>Bus-arvo.</returns>
    ''' <remarks>Funktion avulla vältytään käyttämästä huonoa CInt(), CDbl() -funktiota.</remarks>
    Public Overloads Shared Function UiToBus_Guid(ByVal vValue As String) As Guid
        ' Blank text or text the Guid constructor rejects gives Guid.Empty.
        Return RecoToBus_Guid(vValue)
    End Function

    ''' <summary>Konvertoidaan UI:stä Bus-arvoksi Short arvo.</summary>
    ''' <param name="vValue">Lokalisoitu desimaalierotin.</param>
    ''' <returns>Bus-arvo.</returns>
    ''' <remarks>Funktion avulla vältytään käyttämästä huonoa CInt(), CDbl() -funktiota.</remarks>
    Public Overloads Shared Function UiToBus_Short(ByVal vValue As String) As Short
        ' Blank or unreadable text gives 0; values outside -32768 to 32767 throw
        ' OverflowException.
        Return RecoToBus_Short(vValue)
    End Function

    ''' <summary>Konvertoidaan UI:stä Bus-arvoksi Double arvo.</summary>
    ''' <param name="vValue">Lokalisoitu desimaalierotin.</param>
    ''' <returns>Bus-arvo.</returns>
    ''' <remarks>Funktion avulla vältytään käyttämästä huonoa CInt(), CDbl() -funktiota.</remarks>
    Public Overloads Shared Function UiToBus_Dbl(ByVal vValue As String) As Double
        ' Blank or unreadable text gives 0; text is read in the current culture first and cleaned
        ' up only if that fails.
        Return RecoToBus_Dbl(vValue)
    End Function

    ''' <summary>Konvertoidaan UI:stä Bus-arvoksi Single arvo.</summary>
    ''' <param name="vValue">Lokalisoitu desimaalierotin.</param>
    ''' <returns>Bus-arvo.</returns>
    ''' <remarks>Funktion avulla vältytään käyttämästä huonoa CInt(), CDbl() -funktiota.</remarks>
    Public Overloads Shared Function UiToBus_Single(ByVal vValue As String) As Single
        Return RecoToBus_Single(vValue)
    End Function

    ''' <summary>Konvertoidaan UI:stä Bus-arvoksi Date arvo.</summary>
    ''' <param name="vValue">Lokalisoitu Datetime.</param>
    ''' <returns>Bus-arvo.</returns>
    ''' <remarks>Funktion avulla vältytään käyttämästä huonoa CInt(), CDbl() -funktiota.</remarks>
    Public Overloads Shared Function UiToBus_Date(ByVal vValue As String) As DateTime
        ' Blank or unreadable text gives Date.MinValue, the Date default, never Nothing.
        Return RecoToBus_Date(vValue)
    End Function

    ''' <summary>Konvertoidaan UI:stä Bus-arvoksi bool arvo.</summary>
    ''' <param name="vValue">True/False</param>
    ''' <returns>Bus-arvo.</returns>
    ''' <remarks>Funktion avulla vältytään käyttämästä huonoa CInt(), CDbl() -funktiota.</remarks>
    Public Overloads Shared Function UiToBus_TF(ByVal vValue As String) As Boolean
        ' "True" in any letter case or a nonzero number gives True; everything else gives False.
        Return RecoToBus_TF(vValue)
    End Function

    ''' <summary>Konvertoidaan UI:stä Bus-arvoksi string arvo.</summary>
    ''' <param name="vValue">String.</param>
    ''' <returns>Bus-arvo.</returns>
    ''' <remarks>Funktion avulla vältytään käyttämästä huonoa CInt(), CDbl() -funktiota.</remarks>
    Public Overloads Shared Function UiToBus_S(ByVal vValue As String) As String
        Return UiToBus_S(vValue, False)
    End Function

    ''' <summary>Konvertoidaan UI:stä Bus-arvoksi string arvo.</summary>
    ''' <param name="vValue">String.</param>
    ''' <param name="vReturnEmptyStringAsNothing">Palautetaanko tyhjä string Nothing arvona.</param>
    ''' <returns>Bus-arvo.</returns>
    ''' <remarks>Funktion avulla vältytään käyttämästä huonoa CInt(), CDbl() -funktiota.</remarks>
    Public Overloads Shared Function UiToBus_S(ByVal vValue As String, ByVal vReturnEmptyStringAsNothing As Boolean) As String
        ' Len(Trim(Nothing)) is 0 in Visual Basic, so Nothing, "" and whitespace-only text all
        ' count as blank. Other text is returned untrimmed.
        If vReturnEmptyStringAsNothing AndAlso Len(Trim(vValue)) = 0 Then
            Return Nothing
        Else
            Return RecoToBus_S(vValue)
        End If
    End Function

    ''' <summary>Konvertoi UI:stä tulevan Long arvon. Jos arvo on tyhjä, palautetaan Nothing.</summary>
    ''' <param name="vValue">Long dataa.</param>
    ''' <returns>Jos arv tyhjä niin palaututetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToBus_NullableLong(ByVal vValue As String) As Long?
        ' Only blank text gives Nothing. Non-blank text that cannot be read gives 0, not Nothing.
        If Len(Trim(vValue)) <> 0 Then
            Return RecoToBus_Long(vValue)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>Konvertoi UI:stä tulevan Integer arvon. Jos arvo on tyhjä, palautetaan Nothing.</summary>
    ''' <param name="vValue">Integer dataa.</param>
    ''' <returns>Jos arv tyhjä niin palaututetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToBus_NullableInt(ByVal vValue As String) As Integer?
        If Len(Trim(vValue)) <> 0 Then
            Return RecoToBus_Int(vValue)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>Konvertoi UI:stä tulevan Guid arvon. Jos arvo on tyhjä, palautetaan Nothing.</summary>
    ''' <param name="vValue">Guid dataa.</param>
    ''' <returns>Jos arv tyhjä niin palaututetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToBus_NullableGuid(ByVal vValue As String) As Guid?
        ' Non-blank text the Guid constructor rejects gives Guid.Empty, not Nothing.
        If Len(Trim(vValue)) <> 0 Then
            Return RecoToBus_Guid(vValue)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>Konvertoi UI:stä tulevan Double arvon. Jos arvo on tyhjä, palautetaan Nothing.</summary>
    ''' <param name="vValue">Double dataa.</param>
    ''' <returns>Jos arv tyhjä niin palaututetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToBus_NullableDbl(ByVal vValue As String) As Double?
        If Len(Trim(vValue)) <> 0 Then
            Return RecoToBus_Dbl(vValue)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>Konvertoi UI:stä tulevan Short arvon. Jos arvo on tyhjä, palautetaan Nothing.</summary>
    ''' <param name="vValue">Short dataa.</param>
    ''' <returns>Jos arv tyhjä niin palaututetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToBus_NullableShort(ByVal vValue As String) As Short?
        If Len(Trim(vValue)) <> 0 Then
            Return RecoToBus_Short(vValue)
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>Konvertoi UI:stä tulevan Date arvon. Jos arvo on tyhjä, palautetaan Nothing.</summary>
    ''' <param name="vValue">Date dataa.</param>
    ''' <returns>Jos arv tyhjä niin palaututetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToBus_NullableDate(ByVal vValue As String) As DateTime?
        ' Non-blank text that cannot be read gives Date.MinValue as a value, not Nothing.
        If Len(Trim(vValue)) <> 0 Then
            Return RecoToBus_Date(vValue)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>Konvertoidaan Guid arvo SQL-muodolliseksi.
    ''' Palautetaan "Null" jos value = Nothing.</summary>
    ''' <param name="vValue">Guid arvo.</param>
    ''' <returns>SQL-muodollinen Guid.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToSQL_Guid(ByVal vValue As String) As String
        ' Blank text gives the keyword Null. Text that is not a valid Guid is written as quoted
        ' Guid.Empty.
        Return BusToSQL_Guid(UiToBus_NullableGuid(vValue))
    End Function

    ''' <summary>Konvertoi hallitusti Long tyyppiset data datasta. Tietokantaan ja openXml:aään mennessä vielä sql-muoto. Jos tyhjä niin nollaksi.</summary>
    ''' <param name="vValue">Data desimaalierottimella.</param>
    ''' <returns>SQL-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToSQL_Long(ByVal vValue As String) As String
        ' Blank text gives "0", not Null, because UiToBus_Long is not nullable.
        Return BusToSQL_Long(UiToBus_Long(vValue))
    End Function

    ''' <summary>Konvertoi hallitusti Integer tyyppiset data datasta. Tietokantaan ja openXml:aään mennessä vielä sql-muoto. Jos tyhjä niin nollaksi.</summary>
    ''' <param name="vValue">Data desimaalierottimella.</param>
    ''' <returns>SQL-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToSQL_Int(ByVal vValue As String) As String
        ' Blank text gives "0", not Null.
        Return BusToSQL_Int(UiToBus_Int(vValue))
    End Function

    ''' <summary>Konvertoi hallitusti Double tyyppiset data datasta. Tietokantaan ja openXml:aään mennessä vielä sql-muoto. Jos tyhjä niin nollaksi.</summary>
    ''' <param name="vValue">Data desimaalierottimella.</param>
    ''' <returns>SQL-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToSQL_Dbl(ByVal vValue As String) As String
        ' Blank text gives "0", not Null. The literal always uses '.' as the decimal point.
        Return BusToSQL_Dbl(UiToBus_Dbl(vValue))
    End Function

    '''<summary>Konvertoidaan UI arvo SQL-muodoksi. Datatablen kautta tulevalle datalle. </summary>
    ''' <param name="vValue">Data.</param>
    ''' <returns>SQL-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToSQL_S_DataTable(ByVal vValue As String) As String
        ' False leaves out the N prefix, which DataTable expressions such as RowFilter and Select
        ' do not take.
        Return UiToSQL_S_DB(vValue, False)
    End Function

    '''<summary>Konvertoidaan UI arvo SQL-muodoksi. Tämä on deprecated, käytä ..UiToSql_..._DB tai ..UiToSql_..._DataTable mieluummin.</summary>
    ''' <param name="vValue">Data.</param>
    ''' <returns>SQL-muodollinen string.</returns>
    ''' <remarks></remarks>
    <Obsolete("Käytä UiToSQL_S_DB (kun menee suoraan tietokannalle) tai UiToSQL_S_DataTable (Kun koskee datasetille jo haettua dataa. Esim. RowFilter) tämän sijaan.")> _
    Public Overloads Shared Function UiToSQL_S(ByVal vValue As String) As String
        Return UiToSQL_S_DB(vValue, False)
    End Function

    '''<summary>Konvertoidaan UI arvo SQL-muodoksi. Kun kyse on tietokantaan vietävästä datasta, joka voi sisältää unicode merkkejä (esim. aasialaiset kirjasimet).</summary>
    ''' <param name="vValue">Data.</param>
    ''' <returns>SQL-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToSQL_S_DB(ByVal vValue As String) As String
        ' True adds the N prefix for nvarchar columns.
        Return UiToSQL_S_DB(vValue, True)
    End Function

    '''<summary>Konvertoidaan UI arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">Data.</param>
    ''' <param name="vTreatAsUnicodeString">Jos True, niin kyseessä on tietokantaan vietävä data, joka voi sisältää unicode merkkejä. Esim. kyrillisiä tai aasialaisia merkkejä.</param>
    ''' <returns>SQL-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToSQL_S_DB(ByVal vValue As String, vTreatAsUnicodeString As Boolean) As String
        ' UiToBus_S is called without the blank-as-Nothing flag, so whitespace-only text is quoted
        ' as it is instead of becoming Null.
        Return BusToSQL_S_DB(UiToBus_S(vValue), Nothing, vTreatAsUnicodeString)
    End Function

    '''<summary>Konvertoidaan UI arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">Data.</param>
    '''<returns>SQL-muodollinen Boolean.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToSQL_TF(ByVal vValue As String) As String
        ' UiToBus_TF is not nullable, so the result is always "-1" or "0", never Null.
        Return BusToSQL_TF(UiToBus_TF(vValue))
    End Function

    ''' <summary>Konvertoidaan UI arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">Data.</param>
    ''' <param name="vReturnTime">Palautetaanko aika vai pelkkä päivämäärä.</param>
    ''' <param name="vDatabasetype">Mitä tietokantaa palautettava päivämäärä tulee koskemaan.</param>
    ''' <returns>SQL-muodollinen datetime.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UiToSQL_Date(ByVal vValue As String, ByVal vReturnTime As Boolean, _
                                  ByVal vDatabasetype As enuFormatDatabasetype) As String
        ' Blank text gives Nothing and so Null; unreadable non-blank text reaches BusToSQL_Date
        ' as Date.MinValue.
        Return BusToSQL_Date(UiToBus_NullableDate(vValue), vReturnTime, vDatabasetype)
    End Function

    ''' <summary>Konvertoidaan Bus Long arvoksi käyttöliittymää varten. 
    ''' NULL palautetaan tyhjänä.
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <returns>UI-muodollinen Long.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Long(ByVal vValue As Long?) As String
        Return BusToUi_Long(vValue, String.Empty, False)
    End Function

    ''' <summary>Konvertoidaan Bus Long arvoksi käyttöliittymää varten. 
    ''' NULL palautetaan tyhjänä.
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vNaytaNollaTyhjana">0 tulee tyhjänä jos True.</param>
    ''' <returns>UI-muodollinen Long.</returns>
    ''' <remarks>Tarvittaessa vNaytaNollaTyhjana parametrilla ylikirjoitetaan nollat tyhjiksi.</remarks>
    Public Overloads Shared Function BusToUi_Long(ByVal vValue As Long?, ByVal vNaytaNollaTyhjana As Boolean) As String
        Return BusToUi_Long(vValue, String.Empty, vNaytaNollaTyhjana)
    End Function

    ''' <summary>Konvertoidaan Bus Long arvoksi käyttöliittymää varten. 
    ''' NULL palautetaan vTyhjanArvon mukaan.
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vTyhjanArvo">Arvo, joka palautetaan kun vValue on NULL.</param>
    ''' <param name="vNaytaNollaTyhjana">0 tulee tyhjänä jos True.</param>
    ''' <returns>UI-muodollinen Long.</returns>
    ''' <remarks>Tarvittaessa vNaytaNollaTyhjana parametrilla ylikirjoitetaan nollat tyhjiksi.</remarks>
    Public Overloads Shared Function BusToUi_Long(ByVal vValue As Long?, ByVal vTyhjanArvo As String, ByVal vNaytaNollaTyhjana As Boolean) As String
        If vValue.HasValue Then

            ' The text follows the current culture and has no group separators.
            BusToUi_Long = vValue.Value.ToString

            If IsNothing(vTyhjanArvo) Then
                If Len(Trim(BusToUi_S(vValue.ToString))) = 0 Then
                    BusToUi_Long = ""
                End If
            Else
                If vTyhjanArvo <> "0" AndAlso Len(Trim(BusToUi_S(vValue.ToString))) = 0 Then
                    BusToUi_Long = vTyhjanArvo.ToString
                End If
            End If

            ' Zero-as-empty runs last and overrides everything set above.
            If vNaytaNollaTyhjana Then
                If RecoToBus_Long(vValue) = 0 Then
                    BusToUi_Long = ""
                End If
            End If

        Else
            ' For Nothing the caller's vTyhjanArvo is returned as it is; the shorter overloads
            ' pass String.Empty.
            BusToUi_Long = vTyhjanArvo
        End If

    End Function

    ''' <summary>Konvertoidaan Bus Integer arvoksi käyttöliittymää varten. 
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <returns>UI-muodollinen Integer.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Int(ByVal vValue As Integer?) As String
        ' vTyhjanArvo "0" means a Nothing value is shown as "0" here. BusToUi_Long and
        ' BusToUi_Short show Nothing as "".
        Return BusToUi_Int(vValue, String.Empty, "0", False, Nothing)
    End Function

    ''' <summary>Konvertoidaan Bus Integer arvoksi käyttöliittymää varten. 
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vFormat">Format ks. MSDN FormattingOverview.</param>
    ''' <returns>UI-muodollinen Integer.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Int(ByVal vValue As Integer?, vFormat As String) As String
        Return BusToUi_Int(vValue, vFormat, "0", False, Nothing)
    End Function

    ''' <summary>Konvertoidaan Bus Integer arvoksi käyttöliittymää varten. 
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vNaytaNollaTyhjana">0 tulee tyhjänä jos True.</param>
    ''' <returns>UI-muodollinen Integer.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Int(ByVal vValue As Integer?, ByVal vNaytaNollaTyhjana As Boolean) As String
        Return BusToUi_Int(vValue, String.Empty, "0", vNaytaNollaTyhjana, Nothing)
    End Function

    ''' <summary>Konvertoidaan Bus Integer arvoksi käyttöliittymää varten. 
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vFormat">Format ks. MSDN FormattingOverview.</param>
    '''<param name="vTyhjanArvo">Arvo, joka palautetaan kun vValue on NULL.</param>
    ''' <param name="vNaytaNollaTyhjana">0 tulee tyhjänä jos True.</param>
    ''' <param name="vCultureInfo">Kulttuuri, jonka mukaan tulos muodostetaan.</param>
    ''' <returns>UI-muodollinen Integer.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Int(ByVal vValue As Integer?, vFormat As String, _
                                                                                   ByVal vTyhjanArvo As String, _
                                                                                   ByVal vNaytaNollaTyhjana As Boolean, _
                                                                                   ByVal vCultureInfo As CultureInfo) As String

        If vValue.HasValue Then
            If Not IsNothing(vCultureInfo) Then
                BusToUi_Int = vValue.Value.ToString(vCultureInfo)
            Else
                BusToUi_Int = vValue.Value.ToString
            End If
            ' A vFormat of Nothing compares equal to String.Empty in Visual Basic, so it also
            ' means no format. Format uses the current culture, so vCultureInfo has no effect once
            ' vFormat is given.
            If vFormat <> String.Empty Then
                BusToUi_Int = Format(vValue, vFormat)
            End If

            If IsNothing(vTyhjanArvo) Then
                If Len(Trim(BusToUi_S(vValue.ToString))) = 0 Then
                    BusToUi_Int = ""
                End If
            Else
                If vTyhjanArvo <> "0" AndAlso Len(Trim(BusToUi_S(vValue.ToString))) = 0 Then
                    BusToUi_Int = vTyhjanArvo.ToString
                End If
            End If

            ' Zero-as-empty runs last and overrides both the format and vTyhjanArvo.
            If vNaytaNollaTyhjana Then
                If RecoToBus_Int(vValue) = 0 Then
                    BusToUi_Int = ""
                End If
            End If
        Else
            ' For Nothing the caller's vTyhjanArvo is returned as it is, and it may itself be
            ' Nothing.
            BusToUi_Int = vTyhjanArvo
        End If

    End Function

    ''' <summary>Konvertoidaan Bus Integer arvoksi käyttöliittymää varten. 
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vFormat">Format ks. MSDN FormattingOverview.</param>
    '''<param name="vTyhjanArvo">Arvo, joka palautetaan kun vValue on NULL.</param>
    ''' <param name="vNaytaNollaTyhjana">0 tulee tyhjänä jos True.</param>
    ''' <returns>UI-muodollinen Integer.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Int(ByVal vValue As Integer?, vFormat As String, ByVal vTyhjanArvo As String, ByVal vNaytaNollaTyhjana As Boolean) As String

        Return BusToUi_Int(vValue, vFormat, vTyhjanArvo, vNaytaNollaTyhjana, Nothing)

    End Function

    ''' <summary>Konvertoidaan Bus Short arvoksi käyttöliittymää varten. 
    ''' NULL palautetaan tyhjänä.
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <returns>UI-muodollinen Short.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Short(ByVal vValue As Short?) As String
        ' 0 is passed as vTyhjanArvo, but a Nothing value always gives "" below, whatever
        ' vTyhjanArvo holds.
        Return BusToUi_Short(vValue, 0, False)
    End Function

    ''' <summary>Konvertoidaan Bus Short arvoksi käyttöliittymää varten. 
    ''' NULL palautetaan tyhjänä.
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vNaytaNollaTyhjana">0 tulee tyhjänä jos True.</param>
    ''' <returns>UI-muodollinen Short.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Short(ByVal vValue As Short?, ByVal vNaytaNollaTyhjana As Boolean) As String
        Return BusToUi_Short(vValue, 0, vNaytaNollaTyhjana)
    End Function

    ''' <summary>Konvertoidaan Bus Short arvoksi käyttöliittymää varten. 
    ''' NULL palautetaan tyhjänä.
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vTyhjanArvo">Tyhjän arvon korvaava arvo.</param>
    ''' <param name="vNaytaNollaTyhjana">0 tulee tyhjänä jos True.</param>
    ''' <returns>UI-muodollinen Short.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Short(ByVal vValue As Short?, ByVal vTyhjanArvo As Object, ByVal vNaytaNollaTyhjana As Boolean) As String
        If vValue.HasValue Then
            BusToUi_Short = vValue.Value.ToString
            If IsNothing(vTyhjanArvo) Then
                If Len(Trim(BusToUi_S(vValue.ToString))) = 0 Then
                    BusToUi_Short = Nothing
                End If
            Else
                If CStr(vTyhjanArvo) <> "0" AndAlso Len(Trim(BusToUi_S(vValue.ToString))) = 0 Then
                    BusToUi_Short = vTyhjanArvo.ToString
                End If
            End If

            ' Zero-as-empty runs last and overrides the text set above.
            If vNaytaNollaTyhjana Then
                If RecoToBus_Short(vValue) = 0 Then
                    BusToUi_Short = ""
                End If
            End If
        Else
            BusToUi_Short = ""
        End If
    End Function

    ''' <summary>Konvertoidaan Bus Double arvoksi käyttöliittymää varten. 
    ''' Näyttää tarvittaessa desimaalit.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vDesimaaleja">Kuinka monta desimaalia halutaan näyttää. Jos desimaaliarvo on 999, pyöristys on poistettu.</param>
    ''' <returns>UI-muodollinen Double.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Dbl(ByVal vValue As Double?, ByVal vDesimaaleja As Integer) As String

        Return BusToUi_Dbl(vValue, vDesimaaleja, False, False, False)

    End Function

    ''' <summary>Konvertoidaan Bus Double arvoksi käyttöliittymää varten. 
    ''' Näyttää tarvittaessa desimaalit.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vDesimaaleja">Kuinka monta desimaalia halutaan näyttää. Jos desimaaliarvo on 999, pyöristys on poistettu.</param>
    ''' <param name="vTyhjatDesimaalitPois">Välitetään viisiparametrisen version vNaytaNollaTyhjana-parametriksi.</param>
    ''' <returns>UI-muodollinen Double.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Dbl(ByVal vValue As Double?, ByVal vDesimaaleja As Integer, ByVal vTyhjatDesimaalitPois As Boolean) As String

        Return BusToUi_Dbl(vValue, vDesimaaleja, vTyhjatDesimaalitPois, False, False)

    End Function

    ''' <summary>Konvertoidaan Bus Double arvoksi käyttöliittymää varten. 
    '''Näyttää tarvittaessa desimaalit.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vDesimaaleja">Kuinka monta desimaalia halutaan näyttää. Jos desimaaliarvo on 999, pyöristys on poistettu.</param>
    ''' <param name="vNaytaNollaTyhjana">Jos True, 0 tulee tyhjänä.</param>
    ''' <param name="vTyhjatDesimaalitPois">Jos True, kokonaisluvusta poistetaan desimaalit. Esim 3.00 tulee 3 eikä 3,00</param>
    ''' <returns>UI-muodollinen Double.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Dbl(ByVal vValue As Double?, ByVal vDesimaaleja As Integer, ByVal vNaytaNollaTyhjana As Boolean, ByVal vTyhjatDesimaalitPois As Boolean, ByVal vFormatIlmanValeja As Boolean) As String

        Dim i As Integer
        Dim vFormat As New System.Text.StringBuilder

        If vValue.HasValue Then

            ' The integer part always ends in '0', so zero prints as "0". The spaces in "# ### ###
            ' ##0" are literal characters, not culture group separators. They stay in the output
            ' even where a leading '#' gets no digit.
            If vFormatIlmanValeja Then
                vFormat.Append("#########0")
            Else
                vFormat.Append("# ### ### ##0")
            End If

            ' A count n > 0 adds n-1 '#' and then one '0' after the point: 2 gives ".#0" and 3
            ' gives ".##0". 999 allows up to ten decimals with no forced zeros. 0 or a negative
            ' count formats a whole number. In a custom format the '.' prints as the current
            ' culture's decimal separator.
            If vDesimaaleja <> 999 Then
                If vDesimaaleja > 0 Then
                    vFormat.Append(".")
                    For i = 1 To vDesimaaleja
                        If i < vDesimaaleja Then
                            vFormat.Append("#")
                        Else
                            vFormat.Append("0")
                        End If
                    Next
                End If
            Else
                vFormat.Append(".##########")
            End If


            ' LTrim removes the literal spaces left in front of short numbers: 1234 gives "1 234"
            ' without leading blanks.
            BusToUi_Dbl = LTrim(Format(vValue, vFormat.ToString))
            ' The zero test uses the Double, not the formatted text. A value that only rounds to
            ' zero in the format, such as 0.001 with 2 decimals, is still shown.
            If vNaytaNollaTyhjana Then
                If RecoToBus_Dbl(vValue) = 0 Then
                    BusToUi_Dbl = ""
                End If
            End If
            ' A whole-number value is formatted again with the integer part only: 3 with 2
            ' decimals becomes "3". This is skipped when the zero rule has already emptied the
            ' text.
            If vTyhjatDesimaalitPois Then
                If BusToUi_Dbl <> "" Then
                    If RecoToBus_Dbl(vValue) - Fix(RecoToBus_Dbl(vValue)) = 0 Then
                        If vFormatIlmanValeja Then
                            BusToUi_Dbl = LTrim(Format(vValue, "#########0"))
                        Else
                            BusToUi_Dbl = LTrim(Format(vValue, "# ### ### ##0"))
                        End If
                    End If
                End If
            End If

        Else
            BusToUi_Dbl = ""
        End If

    End Function

    ''' <summary>Konvertoidaan Bus Single arvoksi käyttöliittymää varten. 
    ''' Näyttää tarvittaessa desimaalit.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vDesimaaleja">Kuinka monta desimaalia halutaan näyttää. Jos desimaaliarvo on 999, pyöristys on poistettu.</param>
    ''' <returns>UI-muodollinen Single.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Single(ByVal vValue As Single?, ByVal vDesimaaleja As Integer) As String
        Return BusToUi_Single(vValue, vDesimaaleja, False, False, False)

    End Function

    ''' <summary>Konvertoidaan Bus Single arvoksi käyttöliittymää varten. 
    ''' Näyttää tarvittaessa desimaalit.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vDesimaaleja">Kuinka monta desimaalia halutaan näyttää. Jos desimaaliarvo on 999, pyöristys on poistettu.</param>
    ''' <param name="vTyhjatDesimaalitPois">Välitetään viisiparametrisen version vNaytaNollaTyhjana-parametriksi.</param>
    ''' <returns>UI-muodollinen Single.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Single(ByVal vValue As Single?, ByVal vDesimaaleja As Integer, ByVal vTyhjatDesimaalitPois As Boolean) As String
        Return BusToUi_Single(vValue, vDesimaaleja, vTyhjatDesimaalitPois, False, False)
    End Function

    ''' <summary>Konvertoidaan Bus Single arvoksi käyttöliittymää varten. 
    ''' Näyttää tarvittaessa desimaalit.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vDesimaaleja">Kuinka monta desimaalia halutaan näyttää. Jos desimaaliarvo on 999, pyöristys on poistettu.</param>
    ''' <param name="vNaytaNollaTyhjana">Jos True, 0 tulee tyhjänä.</param>
    ''' <param name="vTyhjatDesimaalitPois">Jos True, kokonaisluvusta poistetaan desimaalit. Esim 3.00 tulee 3 eikä 3,00</param>
    ''' <returns>UI-muodollinen Single.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Single(ByVal vValue As Single?, ByVal vDesimaaleja As Integer, ByVal vNaytaNollaTyhjana As Boolean, ByVal vTyhjatDesimaalitPois As Boolean, ByVal vFormatIlmanValeja As Boolean) As String

        Dim i As Integer
        Dim vFormat As New System.Text.StringBuilder

        If vValue.HasValue Then

            ' Same format building as BusToUi_Dbl: literal spaces in the integer part, n-1 '#' and
            ' one '0' for n decimals, and 999 for up to ten.
            If vFormatIlmanValeja Then
                vFormat.Append("#########0")
            Else
                vFormat.Append("# ### ### ##0")
            End If
            If vDesimaaleja <> 999 Then
                If vDesimaaleja > 0 Then
                    vFormat.Append(".")
                    For i = 1 To vDesimaaleja
                        If i < vDesimaaleja Then
                            vFormat.Append("#")
                        Else
                            vFormat.Append("0")
                        End If
                    Next
                End If
            Else
                vFormat.Append(".##########")
            End If

            ' LTrim removes the literal spaces left in front of short numbers.
            BusToUi_Single = LTrim(Format(vValue, vFormat.ToString))

            If vNaytaNollaTyhjana Then
                If RecoToBus_Single(vValue) = 0 Then
                    BusToUi_Single = ""
                End If
            End If

            ' The whole-number test runs on the Single, so 3 with 2 decimals becomes "3".
            If vTyhjatDesimaalitPois Then
                If BusToUi_Single <> "" Then
                    If RecoToBus_Single(vValue) - Fix(RecoToBus_Single(vValue)) = 0 Then
                        If vFormatIlmanValeja Then
                            BusToUi_Single = LTrim(Format(vValue, "#########0"))
                        Else
                            BusToUi_Single = LTrim(Format(vValue, "# ### ### ##0"))
                        End If
                    End If
                End If
            End If

        Else
            BusToUi_Single = ""
        End If

    End Function

    ''' <summary>Konvertoidaan Bus string arvoksi käyttöliittymää varten.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_S(ByVal vValue As String) As String
        BusToUi_S = String.Empty
        If Not IsNothing(vValue) Then
            BusToUi_S = vValue.ToString
        End If
    End Function

    '''<summary>Konvertoidaan Bus Guid arvoksi käyttöliittymää varten.</summary>
    '''<param name="vValue">Bus-arvo.</param>
    '''<returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Guid(ByVal vValue As System.Guid?) As String
        BusToUi_Guid = String.Empty
        If vValue.HasValue Then
            BusToUi_Guid = vValue.ToString
        Else
            BusToUi_Guid = ""
        End If
    End Function

    ''' <summary>Konvertoidaan Bus boolean arvosta käyttöliittymää varten.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <returns>UI-muodollinen tf.</returns>
    ''' <remarks>Palautetaan True/False tai tyhjä, jos arvo puuttuu.</remarks>
    Public Overloads Shared Function BusToUi_TF(ByVal vValue As Boolean?) As String
        If vValue.HasValue Then
            Return vValue.Value.ToString
        Else
            Return ""
        End If
    End Function

    ''' <summary>Konvertoidaan Bus DateTime arvosta käyttöliittymää varten.
    ''' Palautetaan sekä pvm, että kellonaika.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <returns>UI-muodollinen date.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Date(ByVal vValue As Date?) As String
        Return BusToUi_Date(vValue, True)
    End Function

    ''' <summary>Konvertoidaan Bus DateTime arvosta käyttöliittymää varten.
    ''' eniToString,        'dd.MM.yyyy HH:mm:ss
    ''' eniToShortTimeString, 'HH:mm
    ''' eniShortDateString, 'dd.MM.yyyy
    ''' eniShortDateAndShortTimeString  'dd.MM.yyyy HH:mm
    ''' </summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <param name="vReturnTimeFormat">Päivämäärän palautusmuoto.</param>
    ''' <returns>UI-muodollinen date.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Date(ByVal vValue As Date?, ByVal vReturnTimeFormat As enuUIDateFormat) As String
        ' An enum value not listed in the Select returns "" even for a real date. All forms follow
        ' the current culture; the patterns in the summary hold only for a culture that uses them.
        BusToUi_Date = ""
        If vValue.HasValue Then
            Select Case vReturnTimeFormat
                Case enuUIDateFormat.eniToString
                    Return vValue.Value.ToString
                Case enuUIDateFormat.eniToShortTimeString
                    Return vValue.Value.ToShortTimeString
                Case enuUIDateFormat.eniShortDateString
                    Return vValue.Value.ToShortDateString
                Case enuUIDateFormat.eniShortDateAndShortTimeString
                    Return vValue.Value.ToShortDateString & " " & vValue.Value.ToShortTimeString
                Case Else
            End Select
        Else
            BusToUi_Date = ""
        End If
    End Function

    ''' <summary>Konvertoidaan Bus DateTime arvosta käyttöliittymää varten.
    ''' Kellonaika voidaan jättää pois.
    ''' </summary>
    ''' <param name="vValue">Päivämäärä, joka annetaan UI-kenttään.</param>
    ''' <param name="vReturnTime">Palautetaanko myös kellonaika.</param>
    ''' <returns>UI-muodollinen date.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function BusToUi_Date(ByVal vValue As Date?, ByVal vReturnTime As Boolean) As String
        ' ToString gives date and time in the current culture's general form; ToShortDateString
        ' gives the date only.
        If vValue.HasValue Then
            If vReturnTime Then
                Return vValue.Value.ToString
            Else
                Return vValue.Value.ToShortDateString
            End If
        Else
            Return ""
        End If
    End Function


    ''' <summary>Muodostetaan tietokantaan tallentamista varten arvo SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Arvo tietokantaa varten.</param>
    ''' <returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Short(ByVal vValue As Short?) As String
        Return BusToSQL_Short(vValue, Nothing)
    End Function

    ''' <summary>Muodostetaan tietokantaan tallentamista varten arvo SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Arvo tietokantaa varten.</param>
    ''' <param name="vUseThisValueIfNull">Jos vValue on Null, niin käytetään tätä arvoa.</param>
    ''' <returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Short(ByVal vValue As Short?, ByVal vUseThisValueIfNull As Short?) As String
        Dim result As String

        Dim vValue2 As String

        If Not SBYle.YleOnkoArvoNull(vValue) Then
            ' "General number" writes no group separators and uses the current decimal separator.
            ' Replacing ',' with '.' gives the decimal point SQL expects, and removing spaces
            ' keeps the literal in one piece.
            vValue2 = Format(vValue, "General number")
            result = vValue2.Replace(",", ".")
            result = result.Replace(" ", "")
        Else
            If vUseThisValueIfNull.HasValue Then
                ' The fallback goes through the same formatting; its own fallback is Nothing, so
                ' recursion stops after one level.
                result = BusToSQL_Short(vUseThisValueIfNull.Value)
            Else
                result = "Null"
            End If
        End If

        Return result

    End Function

    '''<summary>Muodostetaan tietokantaan tallentamista varten arvo SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Nullable double arvo tietokantaa varten.</param>
    '''<returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Dbl(ByVal vValue As Double?) As String
        Return BusToSQL_Dbl(vValue, Nothing)
    End Function

    '''<summary>Muodostetaan tietokantaan tallentamista varten arvo SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Nullable double arvo tietokantaa varten.</param>
    ''' <param name="vUseThisValueIfNull">Jos vValue on Null, niin käytetään tätä arvoa.</param>
    '''<returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Dbl(ByVal vValue As Double?, ByVal vUseThisValueIfNull As Double?) As String

        Dim vValue2 As String
        Dim vValue3 As String
        Dim vReturnValue As String

        If vValue.HasValue Then
            ' The Double becomes current-culture text before Format, so with ',' as the separator
            ' 1234.5 becomes "1234,5" on the way. No group separators are written, so every ','
            ' left is the decimal one, and the Replace gives "1234.5".
            vValue3 = RecoToBus_Dbl(vValue)
            vValue2 = Format(vValue3, "General number")
            vReturnValue = vValue2.Replace(",", ".")
            vReturnValue = vReturnValue.Replace(" ", "")
        Else
            If vUseThisValueIfNull.HasValue Then
                vReturnValue = BusToSQL_Dbl(vUseThisValueIfNull.Value)
            Else
                vReturnValue = "Null"
            End If
        End If

        Return vReturnValue

    End Function

    ''' <summary>Muodostetaan tietokantaan tallentamista varten arvo SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Nullable single arvo tietokantaa varten.</param>
    '''<returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Single(ByVal vValue As Single?) As String
        Return BusToSQL_Single(vValue, Nothing)
    End Function

    ''' <summary>Muodostetaan tietokantaan tallentamista varten arvo SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Nullable single arvo tietokantaa varten.</param>
    ''' <param name="vUseThisValueIfNull">Jos vValue on Null, niin käytetään tätä arvoa.</param>
    '''<returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Single(ByVal vValue As Single?, ByVal vUseThisValueIfNull As Single?) As String

        Dim vValue2 As String
        Dim vValue3 As String
        Dim vReturnValue As String

        If vValue.HasValue Then
            ' Same path as BusToSQL_Dbl, with Single precision: about seven significant digits
            ' reach the literal.
            vValue3 = RecoToBus_Single(vValue)
            vValue2 = Format(vValue3, "General number")
            vReturnValue = vValue2.Replace(",", ".")
            vReturnValue = vReturnValue.Replace(" ", "")
        Else
            If vUseThisValueIfNull.HasValue Then
                vReturnValue = BusToSQL_Single(vUseThisValueIfNull.Value)
            Else
                vReturnValue = "Null"
            End If
        End If

        Return vReturnValue

    End Function

    ''' <summary>Muodostetaan tietokantaan tallentamista varten arvo SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Nullable long arvo tietokantaa varten.</param>
    '''<returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Long(ByVal vValue As Long?) As String
        Return BusToSQL_Long(vValue, Nothing)
    End Function

    '''<summary>Muodostetaan tietokantaan tallentamista varten arvo SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Nullable long arvo tietokantaa varten.</param>
    ''' <param name="vUseThisValueIfNull">Jos vValue on Null, niin käytetään tätä arvoa.</param>
    '''<returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Long(ByVal vValue As Long?, ByVal vUseThisValueIfNull As Long?) As String
        Dim vValue3 As String
        Dim vReturnValue As String

        If vValue.HasValue Then
            ' A Long has no decimals, so the Replace calls only remove culture characters; the
            ' result is plain digits with an optional '-'.
            vValue3 = Format(vValue, "General number")
            vReturnValue = vValue3.Replace(",", ".")
            vReturnValue = vReturnValue.Replace(" ", "")
        Else
            If vUseThisValueIfNull.HasValue Then
                vReturnValue = BusToSQL_Long(vUseThisValueIfNull.Value)
            Else
                vReturnValue = "Null"
            End If
        End If

        Return vReturnValue

    End Function

    '''<summary>Muodostetaan SQLServer tietokantaa varten Int kenttä SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Nullable int arvo tietokantaa varten.</param>
    '''<returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Int(ByVal vValue As Integer?) As String
        Return BusToSQL_Int(vValue, Nothing)
    End Function

    '''<summary>Muodostetaan tietokantaan tallentamista varten arvo SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Nullable int arvo tietokantaa varten.</param>
    ''' <param name="vUseThisValueIfNull">Jos vValue on Null, niin käytetään tätä arvoa.</param>
    '''<returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Int(ByVal vValue As Integer?, ByVal vUseThisValueIfNull As Integer?) As String
        Dim vValue3 As String
        Dim vReturnValue As String

        If vValue.HasValue Then
            ' Same as BusToSQL_Long: plain digits with an optional '-'.
            vValue3 = Format(vValue, "General number")
            vReturnValue = vValue3.Replace(",", ".")
            vReturnValue = vReturnValue.Replace(" ", "")
        Else
            If vUseThisValueIfNull.HasValue Then
                vReturnValue = BusToSQL_Int(vUseThisValueIfNull.Value)
            Else
                vReturnValue = "Null"
            End If
        End If

        Return vReturnValue

    End Function

    ''' <summary>Konvertoidaan Bus boolean arvosta tietokantaan tallentamista varten.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <returns>String muodossa -1 (true) ja 0 (false). Tai Null.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_TF(ByVal vValue As Boolean?) As String
        Return BusToSQL_TF(vValue, Nothing, enuDBBooleanType.eniReturnSBDBBoolean)
    End Function

    ''' <summary>Konvertoidaan Bus boolean arvosta tietokantaan tallentamista varten.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <returns>String muodossa -1 (true) ja 0 (false). Tai Null.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_TF(ByVal vValue As Boolean?, ByVal vUseThisValueIfNull As Boolean?) As String
        Return BusToSQL_TF(vValue, vUseThisValueIfNull, enuDBBooleanType.eniReturnSBDBBoolean)
    End Function

    ''' <summary>Konvertoidaan Bus boolean arvosta tietokantaan tallentamista varten.</summary>
    ''' <param name="vValue">Bus-arvo.</param>
    ''' <returns>String vReturnValue-muodon mukaan. Tai Null.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_TF(ByVal vValue As Boolean?, ByVal vUseThisValueIfNull As Boolean?, ByVal vReturnValue As enuDBBooleanType) As String

        Dim result As String = ""

        If vValue.HasValue Then
            If vValue Then
                ' -1 matches CInt(True) in Visual Basic. eniReturn1Or0 gives 1 and 0, and
                ' eniReturnTrueOrFalse gives the words. An enum value not listed gives an empty
                ' string, not Null.
                Select Case vReturnValue
                    Case enuDBBooleanType.eniReturnSBDBBoolean
                        result = "-1"
                    Case enuDBBooleanType.eniReturnTrueOrFalse
                        result = "True"
                    Case enuDBBooleanType.eniReturn1Or0
                        result = "1"
                End Select
            Else
                Select Case vReturnValue
                    Case enuDBBooleanType.eniReturnSBDBBoolean
                        result = "0"
                    Case enuDBBooleanType.eniReturn1Or0
                        result = "0"
                    Case enuDBBooleanType.eniReturnTrueOrFalse
                        result = "False"
                End Select
            End If

        Else
            If vUseThisValueIfNull.HasValue Then
                ' The fallback is encoded in the same vReturnValue style; its own fallback is
                ' Nothing, so recursion stops after one level.
                result = BusToSQL_TF(vUseThisValueIfNull.Value, Nothing, vReturnValue)
            Else
                result = "Null"
            End If
        End If

        Return result

    End Function

    ''' <summary>Muodostetaan tietokantaan tallentamista varten arvo SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Nullable guid arvo tietokantaa varten.</param>
    ''' <returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Guid(ByVal vValue As System.Guid?) As String
        Return BusToSQL_Guid(vValue, Nothing)
    End Function

    ''' <summary>Muodostetaan tietokantaan tallentamista varten arvo SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Nullable guid arvo tietokantaa varten.</param>
    ''' <param name="vUseThisValueIfNull">Jos vValue on Null, niin käytetään tätä arvoa.</param>
    ''' <returns>Tietokannan tukema string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_Guid(ByVal vValue As System.Guid?, ByVal vUseThisValueIfNull As System.Guid?) As String
        If vValue.HasValue Then
            ' A Guid is quoted through the DataTable variant, so it never gets the N prefix. Its
            ' text has no quotes, so only the outer quotes are added.
            Return BusToSQL_S_DataTable(vValue.Value.ToString)
        Else
            If vUseThisValueIfNull.HasValue Then
                Return BusToSQL_S_DataTable(vUseThisValueIfNull.Value.ToString)
            Else
                Return "Null"
            End If

        End If
    End Function

    ''' <summary>Muodostetaan SQLServer tietokantaa varten string/varchar kenttä SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Arvo, joka muokataan tietokannan tukemaan muotoon.</param>
    ''' <returns>Tietokantaan kelpaava string.</returns>
    '''<remarks></remarks>
    Public Shared Function BusToSQL_S_DB(ByVal vValue As String) As String
        Return BusToSQL_S_DB(vValue, Nothing, True)
    End Function

    '''<summary>Muodostetaan SQLServer tietokantaa varten string/varchar kenttä SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Arvo, joka muokataan tietokannan tukemaan muotoon.</param>
    ''' <param name="vUseThisValueIfNull">Laita tämä sisältö jos arvo on null (Nothing).</param>
    ''' <returns>Tietokantaan kelpaava string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_S_DB(ByVal vValue As String, ByVal vUseThisValueIfNull As String) As String
        Return BusToSQL_S_DB(vValue, vUseThisValueIfNull, True)
    End Function

    ''' <summary>Muodostetaan SQLServer tietokantaa varten string/varchar kenttä SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Arvo, joka muokataan tietokannan tukemaan muotoon.</param>
    ''' <param name="vTreatAsUnicodeString">Jos True, niin kyseessä on tietokantaan vietävä data, joka voi sisältää unicode merkkejä. Esim. kyrillisiä tai aasialaisia merkkejä.</param>
    ''' <returns>Tietokantaan kelpaava string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_S_DB(ByVal vValue As String, vTreatAsUnicodeString As Boolean) As String
        Return BusToSQL_S_DB(vValue, Nothing, vTreatAsUnicodeString)
    End Function

    ''' <summary>Muodostetaan datatablen käsittelyä varten (esim. RowFilter, Select) string SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Arvo, joka muokataan SQL-muotoon.</param>
    ''' <returns>SQL-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_S_DataTable(ByVal vValue As String) As String
        Return BusToSQL_S_DB(vValue, Nothing, False)
    End Function

    ''' <summary>Muodostetaan datatablen käsittelyä varten (esim. RowFilter, Select) string SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Arvo, joka muokataan SQL-muotoon.</param>
    ''' <param name="vUseThisValueIfNull">Laita tämä sisältö jos arvo on null (Nothing).</param>
    ''' <returns>SQL-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_S_DataTable(ByVal vValue As String, ByVal vUseThisValueIfNull As String) As String
        Return BusToSQL_S_DB(vValue, vUseThisValueIfNull, False)
    End Function

    ''' <summary>Muodostetaan string SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Arvo, joka muokataan SQL-muotoon.</param>
    ''' <returns>SQL-muodollinen string.</returns>
    ''' <remarks></remarks>
    <Obsolete("Käytä ..ToSQL_S_DB (kun menee suoraan tietokannalle) tai ..ToSQL_S_DataTable (Kun koskee datasetille jo haettua dataa. Esim. RowFilter, table.select) tämän sijaan.")> _
    Public Shared Function BusToSQL_S(ByVal vValue As String) As String
        Return BusToSQL_S_DB(vValue, Nothing, False)
    End Function

    ''' <summary>Muodostetaan string SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Arvo, joka muokataan SQL-muotoon.</param>
    ''' <param name="vUseThisValueIfNull">Laita tämä sisältö jos arvo on null (Nothing).</param>
    ''' <returns>SQL-muodollinen string.</returns>
    ''' <remarks></remarks>
    <Obsolete("Käytä ..ToSQL_S_DB (kun menee suoraan tietokannalle) tai ..ToSQL_S_DataTable (Kun koskee datasetille jo haettua dataa. Esim. RowFilter, table.select) tämän sijaan.")> _
    Public Shared Function BusToSQL_S(ByVal vValue As String, ByVal vUseThisValueIfNull As String) As String
        Return BusToSQL_S_DB(vValue, vUseThisValueIfNull, False)
    End Function

    '''<summary>Muodostetaan SQLServer tietokantaa varten string/varchar kenttä SQL-muodolliseksi.</summary>
    ''' <param name="vValue">Arvo, joka muokataan tietokannan tukemaan muotoon.</param>
    ''' <param name="vUseThisValueIfNull">Laita tämä sisältö jos arvo on null (Nothing).</param>
    ''' <param name="vTreatAsUnicodeString">Jos True, niin kyseessä on tietokantaan vietävä data, joka voi sisältää unicode merkkejä. Esim. kyrillisiä tai aasialaisia merkkejä.</param>
    ''' <returns>Tietokantaan kelpaava string.</returns>
    ''' <remarks></remarks>
    Public Shared Function BusToSQL_S_DB(ByVal vValue As String, ByVal vUseThisValueIfNull As String, ByVal vTreatAsUnicodeString As Boolean) As String
        Dim i As Integer
        Dim vchar As Integer
        Dim vPos As Integer


        ' SBYle.YleOnkoArvoNull decides what counts as null; every other value is quoted as it is.
        If Not SBYle.YleOnkoArvoNull(vValue) Then
            vchar = Len(vValue)
            BusToSQL_S_DB = vValue
            If InStr(1, vValue, "'") <> 0 Then
                'Jokainen heittomerkki kahdennetaan. vchar seuraa muokatun merkkijonon pituutta.
                i = 1
                Do While i <= vchar
                    vPos = InStr(i, BusToSQL_S_DB, "'")
                    If vPos <= 0 Then
                        Exit Do
                    End If
                    ' Left keeps the found quote, one more quote is inserted, and Right takes the
                    ' vchar - vPos characters after it. i then jumps two places, so the inserted
                    ' quote is not matched again. Example: a'b'c becomes a''b'c, then a''b''c. The
                    ' result is 'a''b''c', or N'a''b''c' with the Unicode flag.
                    BusToSQL_S_DB = Left(BusToSQL_S_DB, vPos) & "'" & Right(BusToSQL_S_DB, vchar - vPos)
                    i = vPos + 2
                    vPos = 0
                    vchar = vchar + 1
                Loop
            Else
                BusToSQL_S_DB = vValue
            End If
            ' Wrapping must come after the doubling loop; otherwise the outer quotes would be
            ' doubled too.
            BusToSQL_S_DB = "'" & BusToSQL_S_DB & "'"

            If vTreatAsUnicodeString Then
                ' The N goes outside the quotes. N'...' makes SQL Server read the literal as
                ' nvarchar, so characters outside the database code page are kept. The DataTable
                ' variants pass False because DataTable expressions take plain '...' literals.
                BusToSQL_S_DB = "N" & BusToSQL_S_DB
            End If

        Else
            ' The fallback is quoted the same way. The recursive call passes Nothing as its own
            ' fallback, so recursion stops after one level. With no fallback the unquoted keyword
            ' Null is returned.
            If Not IsNothing(vUseThisValueIfNull) Then
                BusToSQL_S_DB = BusToSQL_S_DB(vUseThisValueIfNull, Nothing, vTreatAsUnicodeString)
            Else
                Return "Null"
            End If
        End If
    End Function

    '''<summary>Muodostetaan tietokantaan tallentamista varten päivämäärä SQL-muodolliseksi.
    '''</summary>
    ''' <param name="vValue">Arvo, joka muokataan tietokannan tukemaan muotoon.</param>
    ''' <param name="vReturnTime">Palautetaan myös ajan osuus.</param>
    ''' <param name="vDatabasetype">Mihin tietokantaan data tallennetaan. Muoto riippuu tietokannasta.</param>
    ''' <returns>SQL-muodollinen date.</returns>
    '''<remarks></remarks>
    Public Shared Function BusToSQL_Date(ByVal vValue As Date?, ByVal vReturnTime As Boolean, ByVal vDatabasetype As enuFormatDatabasetype) As String
        Return BusToSQL_Date(vValue, vReturnTime, vDatabasetype, Nothing)
    End Function

    '''<summary>SQL Server form (CONVERT(DATETIME, 'mm/dd/yyyy', 101)), as selranix.common calls it.</summary>
    Public Shared Function BusToSQL_Date(ByVal vValue As Date?, Optional ByVal vReturnTime As Boolean = False) As String
        Return BusToSQL_Date(vValue, vReturnTime, enuFormatDatabasetype.eniSQLServer, Nothing)
    End Function

    '''<summary>Muodostetaan tietokantaan tallentamista varten päivämäärä SQL-muodolliseksi.
    '''</summary>
    ''' <param name="vValue">Arvo, joka muokataan tietokannan tukemaan muotoon.</param>
    ''' <param name="vReturnTime">Palautetaan myös ajan osuus.</param>
    ''' <param name="vDatabasetype">Mihin tietokantaan data tallennetaan. Muoto riippuu tietokannasta.</param>
    ''' <param name="vUseThisValueIfNull">Jos vValue on Null, niin käytetään tätä arvoa.</param>
    ''' <returns>SQL-muodollinen date.</returns>
    '''<remarks></remarks>
    Public Shared Function BusToSQL_Date(ByVal vValue As Date?, ByVal vReturnTime As Boolean, ByVal vDatabasetype As enuFormatDatabasetype, ByVal vUseThisValueIfNull As Date?) As String
        Dim lvMin As String
        Dim lvMonth As String
        Dim lvDay As String
        Dim lvHour As String
        Dim lvSec As String
        Dim lvYear As String
        Dim i As String = ""

        If Not SBYle.YLEOnkoArvoTyhjaTaiNull(vValue) Then

            If IsDate(vValue) Then

                Dim vDateValue As Date
                vDateValue = CType(vValue, Date)

                ' Month and day are turned into text so a single digit can be padded: month 3 and
                ' day 5 become "03" and "05". The year is not padded.
                lvMonth = Month(vDateValue)
                lvDay = Day(vDateValue)
                lvYear = Year(vDateValue)

                If Len(lvMonth) = 1 Then lvMonth = "0" & lvMonth
                If Len(lvDay) = 1 Then lvDay = "0" & lvDay

                lvYear = lvYear
                BusToSQL_Date = ""

                ' Access, SQLServer and Datatable get month/day/year. VistaDB and SqlServerV2 get
                ' year-month-day. Any other enum value leaves the date part empty.
                Select Case vDatabasetype
                    Case enuFormatDatabasetype.eniAccess, enuFormatDatabasetype.eniSQLServer, enuFormatDatabasetype.eniDatatable
                        BusToSQL_Date = lvMonth & "/" & lvDay & "/" & lvYear
                    Case enuFormatDatabasetype.eniVistaDB, enuFormatDatabasetype.eniSqlServerV2
                        BusToSQL_Date = lvYear & "-" & lvMonth & "-" & lvDay
                End Select

                If vReturnTime Then
                    lvHour = Hour(vDateValue)
                    lvMin = Minute(vDateValue)
                    lvSec = Second(vDateValue)
                    ' Hour, minute and second are not padded: 9 h 5 min 3 s is written 9:5:3.
                    ' Every type except Access then gets milliseconds, so 45 ms becomes .045.
                    BusToSQL_Date = BusToSQL_Date & " " & lvHour & ":" & lvMin & ":" & lvSec
                    If vDatabasetype <> enuFormatDatabasetype.eniAccess Then
                        'Lisätään millisekunnit kolmella merkillä. Tätä ei sallita accessissa.
                        BusToSQL_Date = BusToSQL_Date & "." & vDateValue.Millisecond.ToString.PadLeft(3, "0"c)
                    End If
                End If

                ' The wrapper matches the date order chosen above. Access and DataTable
                ' expressions read #m/d/y#. CONVERT style 101 is the SQL Server mm/dd/yyyy style.
                ' The year-month-day form is sent as a quoted string. The time has to be appended
                ' before this step, because the wrapper closes the literal.
                Select Case vDatabasetype
                    Case enuFormatDatabasetype.eniAccess, enuFormatDatabasetype.eniDatatable
                        i = "#"
                        BusToSQL_Date = i & BusToSQL_Date & i
                    Case enuFormatDatabasetype.eniSQLServer
                        BusToSQL_Date = "CONVERT(DATETIME, '" & BusToSQL_Date & "', 101)"
                    Case enuFormatDatabasetype.eniVistaDB, enuFormatDatabasetype.eniSqlServerV2
                        BusToSQL_Date = "'" & BusToSQL_Date & "'"
                End Select

            Else
                'Jos ei ole kyseessä daten muoto niin laitetaan null
                BusToSQL_Date = "Null"
            End If
        Else 'arvo on null tai tyhjä
            If vUseThisValueIfNull IsNot Nothing Then
                ' The fallback goes through the three-argument overload, whose own fallback is
                ' Nothing, so recursion stops after one level.
                BusToSQL_Date = BusToSQL_Date(vUseThisValueIfNull, vReturnTime, vDatabasetype)
            Else
                BusToSQL_Date = "Null"
            End If
        End If
    End Function

    '''<summary>Palautetaan arvo sellaisenaan tietokantakomennon parametria varten.</summary>
    '''<param name="value">Data, joka välitetään tietokantakomennolle.</param>
    '''<returns>Arvo objektina.</returns>
    Public Shared Function BusToSqlCommand(Of T)(value As T) As Object
        ' The value comes back boxed and unchanged. Nothing or an empty Nullable becomes Nothing,
        ' not DBNull.Value; no DBNull mapping is done here.
        Return value
    End Function

#End Region

#Region "Data - Recordset / Datatable (Reco) metodit"

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    ''' <param name="vValue">Guid dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Guid(ByVal vValue As Object) As String
        ' The nullable reader is used, so DBNull and an invalid Guid both show as "".
        Return BusToUi_Guid(RecoToBus_NullableGuid(vValue))
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    ''' <param name="vValue">Long dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Long(ByVal vValue As Object) As String
        Return RecoToUi_Long(vValue, False)
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    ''' <param name="vValue">Long dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vNaytaNollaTyhjana">0 tulee tyhjänä jos True.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Long(ByVal vValue As Object, ByVal vNaytaNollaTyhjana As Boolean) As String
        ' RecoToBus_Long is not nullable, so DBNull shows as "0" unless vNaytaNollaTyhjana is
        ' True.
        Return BusToUi_Long(RecoToBus_Long(vValue), vNaytaNollaTyhjana)
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    ''' <param name="vValue">Integer dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Int(ByVal vValue As Object) As String
        Return RecoToUi_Int(vValue, False)
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    ''' <param name="vValue">Integer dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vNaytaNollaTyhjana">Näytetäänkö tulos tyhjänä, jos arvo on 0.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Int(ByVal vValue As Object, ByVal vNaytaNollaTyhjana As Boolean) As String
        ' DBNull shows as "0" unless vNaytaNollaTyhjana is True.
        Return BusToUi_Int(RecoToBus_Int(vValue), vNaytaNollaTyhjana)
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    ''' <param name="vValue">Short dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Short(ByVal vValue As Object) As String
        Return RecoToUi_Short(vValue, False)
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    ''' <param name="vValue">Short dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Short(ByVal vValue As Object, ByVal vNaytaNollaTyhjana As Boolean) As String
        ' DBNull shows as "0" unless vNaytaNollaTyhjana is True.
        Return BusToUi_Short(RecoToBus_Short(vValue), vNaytaNollaTyhjana)
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    '''<param name="vValue">Double dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vDesimaaleja">Kuinka monta desimaalia halutaan näyttää. Jos desimaaliarvo on 999, pyöristys on poistettu.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Dbl(ByVal vValue As Object, ByVal vDesimaaleja As Integer) As String
        Return RecoToUi_Dbl(vValue, vDesimaaleja, False, False, False)
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    '''<param name="vValue">Double dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    '''<param name="vDesimaaleja">Kuinka monta desimaalia halutaan näyttää. Jos desimaaliarvo on 999, pyöristys on poistettu.</param>
    '''<param name="vNaytaNollaTyhjana">Näytetäänkö 0 arvot tyhjänä.</param>
    '''<param name="vTyhjatDesimaalitPois">Poistetaanko kokonaisluvun desimaalit. Esim 3.00 tulee 3 eikä 3,00</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Dbl(ByVal vValue As Object, ByVal vDesimaaleja As Integer, ByVal vNaytaNollaTyhjana As Boolean, ByVal vTyhjatDesimaalitPois As Boolean, ByVal vFormatIlmanValeja As Boolean) As String
        ' DBNull becomes 0 and is formatted like a stored zero.
        Return BusToUi_Dbl(RecoToBus_Dbl(vValue), vDesimaaleja, vNaytaNollaTyhjana, vTyhjatDesimaalitPois, vFormatIlmanValeja)
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    '''<param name="vValue">Single dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vDesimaaleja">Kuinka monta desimaalia halutaan näyttää. Jos desimaaliarvo on 999, pyöristys on poistettu.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Single(ByVal vValue As Object, ByVal vDesimaaleja As Integer) As String
        Return RecoToUi_Single(vValue, vDesimaaleja, False, False, False)
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    '''<param name="vValue">Single dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    '''<param name="vDesimaaleja">Kuinka monta desimaalia halutaan näyttää. Jos desimaaliarvo on 999, pyöristys on poistettu.</param>
    '''<param name="vNaytaNollaTyhjana">Näytetäänkö 0 arvot tyhjänä.</param>
    '''<param name="vTyhjatDesimaalitPois">Poistetaanko kokonaisluvun desimaalit. Esim 3.00 tulee 3 eikä 3,00</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Single(ByVal vValue As Object, ByVal vDesimaaleja As Integer, ByVal vNaytaNollaTyhjana As Boolean, ByVal vTyhjatDesimaalitPois As Boolean, ByVal vFormatIlmanValeja As Boolean) As String
        Return BusToUi_Single(RecoToBus_Single(vValue), vDesimaaleja, vNaytaNollaTyhjana, vTyhjatDesimaalitPois, vFormatIlmanValeja)
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    ''' <param name="vValue">String dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_S(ByVal vValue As Object) As String
        Return BusToUi_S(RecoToBus_S(vValue))
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    '''<param name="vValue">tf dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_TF(ByVal vValue As Object) As String
        ' DBNull and Nothing show as "False", never "".
        Return BusToUi_TF(RecoToBus_TF(vValue))
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    ''' <param name="vValue">Datetime dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks>Palautetaan sekä pvm, että kellonaika.</remarks>
    Public Overloads Shared Function RecoToUi_Date(ByVal vValue As Object) As String
        Return RecoToUi_Date(vValue, True)
    End Function

    '''<summary>Konvertoi tietokannasta listattu arvo UI-arvoksi.</summary>
    ''' <param name="vValue">Datetime dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vReturnTimeFormat">Haluttu muoto päivämäärästä.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Date(ByVal vValue As Object, ByVal vReturnTimeFormat As enuUIDateFormat) As String
        ' DBNull and empty input show as ""; unreadable non-empty input is formatted as
        ' Date.MinValue.
        Return BusToUi_Date(RecoToBus_NullableDate(vValue), vReturnTimeFormat)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo UI-arvoksi.</summary>
    ''' <param name="vValue">Datetime dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vReturnTime">Palautetaanko myös ajan osuus.</param>
    ''' <returns>UI-muodollinen string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToUi_Date(ByVal vValue As Object, ByVal vReturnTime As Boolean) As String
        ' DBNull and empty input show as ""; unreadable non-empty input is formatted as Date.MinValue.
        Return BusToUi_Date(RecoToBus_NullableDate(vValue), vReturnTime)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Byte[] dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo on nothing tai DBNull, niin palautetaan nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_ByteArray(ByVal vValue As Object) As Byte()
        If IsNothing(vValue) Or IsDBNull(vValue) Then
            Return Nothing
        Else
            Try
                If TypeOf (vValue) Is Byte() Then
                    Return CType(vValue, Byte())
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Long dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo on nothing tai DBNull, niin palautetaan 0.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_Long(ByVal vValue As Object) As Long
        Dim sOrgValue As String
        Dim i, nAscii As Integer
        Dim combinedPart As New StringBuilder
        Dim bDecimalSeparatorFound As Boolean

        ' Nothing, DBNull and whitespace-only text all give 0, so a stored zero cannot be told
        ' apart from an empty cell. RecoToBus_NullableLong keeps that difference.
        If IsNothing(vValue) Or IsDBNull(vValue) Then
            Return 0
        ElseIf Len(Trim(CStr(vValue))) = 0 Then
            Return 0
        ElseIf IsNumeric(vValue) Then
            ' IsNumeric and CLng follow the current culture. CLng rounds halves to the even
            ' number: with ',' as the separator, "2,5" gives 2 and "3,5" gives 4. Values outside
            ' the Long range throw OverflowException, which is not caught here.
            Return CLng(vValue)
        End If

        Dim lvLong As Long
        If Long.TryParse(RecoToBus_S(vValue), lvLong) Then
            Return lvLong
        End If

        sOrgValue = BusToUi_S(vValue)

        combinedPart.Append("")
        bDecimalSeparatorFound = False
        'Tulevalle desimaalierottimeksi merkataan OS asetusten mukainen erotin.
        Dim cLokiDesimaalierotin As Integer = Asc(YLEPalautaWindowsErotin)
        ' This runs only for text that both IsNumeric and Long.TryParse rejected. The text is
        ' scanned from the right and ASCII digits are kept. The first ',' or '.' met, which is the
        ' rightmost one, becomes the OS decimal separator; a character equal to the OS separator
        ' also counts. Every other character except '-' is dropped, and so is any separator met later.
        ' Example with ',' as the OS separator: "12,7 kg" becomes "12,7", and CLng rounds it to
        ' 13.
        For i = Len(sOrgValue) To 1 Step -1
            nAscii = Asc(Mid(sOrgValue, i, 1))

            If nAscii >= 48 And nAscii <= 57 Then
                nAscii = nAscii ' kelpaa, jätetään sellaisenaan.
            ElseIf Not bDecimalSeparatorFound Then
                If nAscii = 44 Or nAscii = 46 Then  ' , tai . -> desimaalierotin.
                    nAscii = cLokiDesimaalierotin
                    bDecimalSeparatorFound = True
                ElseIf nAscii = cLokiDesimaalierotin Then ' esim. excelistä kopioitaessa voi olla lokalisoitu erotin.
                    nAscii = nAscii
                    bDecimalSeparatorFound = True
                ElseIf nAscii = 45 Then
                    nAscii = nAscii ' miinusmerkki säilytetään.
                Else
                    nAscii = 0 'ei numero, jätetään pois.
                End If
            ElseIf nAscii <> 45 Then
                nAscii = 0 'desimaalierotin on jo löytynyt, eikä toista oteta mukaan.
            End If

            If nAscii <> 0 Then
                combinedPart.Insert(0, Chr(nAscii))
            End If
        Next

        ' If nothing usable is left ("abc" cleans to ""), IsNumeric fails and 0 is returned
        ' instead of an error. A cleaned string beyond the Long range still makes CLng throw
        ' OverflowException.
        If IsNumeric(combinedPart.ToString) Then
            Return CLng(combinedPart.ToString)
        Else
            Return 0
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Integer dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo on nothing tai DBNull, niin palautetaan 0.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_Int(ByVal vValue As Object) As Integer
        Dim sOrgValue As String
        Dim i, nAscii As Integer
        Dim combinedPart As New StringBuilder
        Dim bDecimalSeparatorFound As Boolean


        If IsNothing(vValue) Or IsDBNull(vValue) Then
            Return 0
        ElseIf Len(Trim(CStr(vValue))) = 0 Then
            Return 0
        ElseIf IsNumeric(vValue) Then
            ' CInt rounds halves to the even number and throws OverflowException outside the
            ' Integer range. A DBNull cell never gets here; it returns 0 above.
            Return CInt(vValue)
        End If

        Dim intValue As Integer
        If Integer.TryParse(RecoToBus_S(vValue), intValue) Then
            Return intValue
        End If

        sOrgValue = BusToUi_S(vValue)

        combinedPart.Append("")
        bDecimalSeparatorFound = False
        'Tulevalle desimaalierottimeksi merkataan OS asetusten mukainen erotin.
        Dim cLokiDesimaalierotin As Integer = Asc(YLEPalautaWindowsErotin)
        ' Same right-to-left cleanup as RecoToBus_Long. Only digits, '-' and one separator survive, and
        ' the rightmost ',' or '.' wins: "1.234,5" becomes "1234,5", and CInt rounds it to 1234.
        For i = Len(sOrgValue) To 1 Step -1
            nAscii = Asc(Mid(sOrgValue, i, 1))

            If nAscii >= 48 And nAscii <= 57 Then
                nAscii = nAscii ' kelpaa, jätetään sellaisenaan.
            ElseIf Not bDecimalSeparatorFound Then
                If nAscii = 44 Or nAscii = 46 Then  ' , tai . -> desimaalierotin.
                    nAscii = cLokiDesimaalierotin
                    bDecimalSeparatorFound = True
                ElseIf nAscii = cLokiDesimaalierotin Then ' esim. excelistä kopioitaessa voi olla lokalisoitu erotin.
                    nAscii = nAscii
                    bDecimalSeparatorFound = True
                ElseIf nAscii = 45 Then
                    nAscii = nAscii ' miinusmerkki säilytetään.
                Else
                    nAscii = 0 'ei numero, jätetään pois.
                End If
            ElseIf nAscii <> 45 Then
                nAscii = 0 'desimaalierotin on jo löytynyt, eikä toista oteta mukaan.
            End If

            If nAscii <> 0 Then
                combinedPart.Insert(0, Chr(nAscii))
            End If
        Next

        If IsNumeric(combinedPart.ToString) Then
            Return CInt(combinedPart.ToString)
        Else
            Return 0
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Double dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo on nothing tai DBNull, niin palautetaan 0.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_Dbl(ByVal vValue As Object) As Double
        Dim sOrgValue As String
        Dim i, nAscii As Integer
        Dim combinedPart As New StringBuilder
        Dim bDecimalSeparatorFound As Boolean

        If IsNothing(vValue) Or IsDBNull(vValue) Then
            Return 0
        ElseIf Len(Trim(CStr(vValue))) = 0 Then
            Return 0
        ElseIf IsNumeric(vValue) Then
            Return CDbl(vValue)
        End If

        Dim dblValue As Double = Nothing
        ' Double.TryParse reads the current culture and allows that culture's group separators.
        ' The cleanup loop below only runs when this fails too.
        If Double.TryParse(BusToUi_S(vValue), dblValue) Then
            Return dblValue
        End If

        sOrgValue = BusToUi_S(vValue)

        combinedPart.Append("")
        bDecimalSeparatorFound = False
        'Tulevalle desimaalierottimeksi merkataan OS asetusten mukainen erotin.
        Dim cLokiDesimaalierotin As Integer = Asc(YLEPalautaWindowsErotin)
        ' Same right-to-left cleanup as RecoToBus_Long; a '-' is kept before and after the
        ' separator. Example with ',' as the OS separator: "-12,50 EUR" becomes "-12,50" and
        ' returns -12.5. "1.234,5" keeps the rightmost ',' and drops the '.', which gives 1234.5.
        For i = Len(sOrgValue) To 1 Step -1
            nAscii = Asc(Mid(sOrgValue, i, 1))

            If nAscii >= 48 And nAscii <= 57 Then
                nAscii = nAscii ' kelpaa, jätetään sellaisenaan.
            ElseIf Not bDecimalSeparatorFound Then
                If nAscii = 44 Or nAscii = 46 Then  ' , tai . -> desimaalierotin.
                    nAscii = cLokiDesimaalierotin
                    bDecimalSeparatorFound = True
                ElseIf nAscii = cLokiDesimaalierotin Then ' esim. excelistä kopioitaessa voi olla lokalisoitu erotin.
                    nAscii = nAscii
                    bDecimalSeparatorFound = True
                ElseIf nAscii = 45 Then
                    nAscii = nAscii ' miinusmerkki säilytetään.
                Else
                    nAscii = 0 'ei numero, jätetään pois.
                End If
            ElseIf nAscii <> 45 Then
                'Desimaalierottimen jälkeen (vasemmalla) otetaan mukaan numeroiden lisäksi vain miinusmerkki.
                nAscii = 0
            End If

            If nAscii <> 0 Then
                combinedPart.Insert(0, Chr(nAscii))
            End If
        Next

        If IsNumeric(combinedPart.ToString) Then
            Return CDbl(combinedPart.ToString)
        Else
            Return 0
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Single dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo on nothing tai DBNull, niin palautetaan 0.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_Single(ByVal vValue As Object) As Single
        Dim sOrgValue As String
        Dim i, nAscii As Integer
        Dim combinedPart As New StringBuilder
        Dim bDecimalSeparatorFound As Boolean

        If IsNothing(vValue) Or IsDBNull(vValue) Then
            Return 0
        ElseIf Len(Trim(CStr(vValue))) = 0 Then
            Return 0
        ElseIf IsNumeric(vValue) Then
            Return CSng(vValue)
        End If

        Dim sngValue As Single = Nothing
        If Single.TryParse(BusToUi_S(vValue), sngValue) Then
            Return sngValue
        End If

        sOrgValue = BusToUi_S(vValue)

        combinedPart.Append("")
        bDecimalSeparatorFound = False
        'Tulevalle desimaalierottimeksi merkataan OS asetusten mukainen erotin.
        Dim cLokiDesimaalierotin As Integer = Asc(YLEPalautaWindowsErotin)
        ' Same cleanup as RecoToBus_Dbl. CSng keeps about seven significant digits, so
        ' "1234567,89" becomes 1234568.
        For i = Len(sOrgValue) To 1 Step -1
            nAscii = Asc(Mid(sOrgValue, i, 1))

            If nAscii >= 48 And nAscii <= 57 Then
                nAscii = nAscii ' kelpaa, jätetään sellaisenaan.
            ElseIf Not bDecimalSeparatorFound Then
                If nAscii = 44 Or nAscii = 46 Then  ' , tai . -> desimaalierotin.
                    nAscii = cLokiDesimaalierotin
                    bDecimalSeparatorFound = True
                ElseIf nAscii = cLokiDesimaalierotin Then ' esim. excelistä kopioitaessa voi olla lokalisoitu erotin.
                    nAscii = nAscii
                    bDecimalSeparatorFound = True
                ElseIf nAscii = 45 Then
                    nAscii = nAscii ' miinusmerkki säilytetään.
                Else
                    nAscii = 0 'ei numero, jätetään pois.
                End If
            ElseIf nAscii <> 45 Then
                'Desimaalierottimen jälkeen (vasemmalla) otetaan mukaan numeroiden lisäksi vain miinusmerkki.
                nAscii = 0
            End If

            If nAscii <> 0 Then
                combinedPart.Insert(0, Chr(nAscii))
            End If
        Next

        If IsNumeric(combinedPart.ToString) Then
            Return CSng(combinedPart.ToString)
        Else
            Return 0
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Short dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo on nothing tai DBNull, niin palautetaan 0.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_Short(ByVal vValue As Object) As Short
        Dim sOrgValue As String
        Dim i, nAscii As Integer
        Dim combinedPart As New StringBuilder
        Dim bDecimalSeparatorFound As Boolean

        If IsNothing(vValue) Or IsDBNull(vValue) Then
            Return 0
        ElseIf Len(Trim(vValue.ToString)) = 0 Then
            Return 0
        ElseIf IsNumeric(vValue) Then
            ' CShort throws OverflowException outside -32768 to 32767; for example "40000" throws
            ' here.
            Return CShort(vValue)
        End If

        Dim shValue As Short
        If Short.TryParse(RecoToBus_S(vValue), shValue) Then
            Return shValue
        End If


        sOrgValue = BusToUi_S(vValue.ToString)

        combinedPart.Append("")
        bDecimalSeparatorFound = False
        'Tulevalle desimaalierottimeksi merkataan OS asetusten mukainen erotin.
        Dim cLokiDesimaalierotin As Integer = Asc(YLEPalautaWindowsErotin)
        ' Same right-to-left cleanup as RecoToBus_Long: only digits, '-' and the rightmost ',' or '.'
        ' are kept.
        For i = Len(sOrgValue) To 1 Step -1
            nAscii = Asc(Mid(sOrgValue, i, 1))

            If nAscii >= 48 And nAscii <= 57 Then
                nAscii = nAscii ' kelpaa, jätetään sellaisenaan.
            ElseIf Not bDecimalSeparatorFound Then
                If nAscii = 44 Or nAscii = 46 Then  ' , tai . -> desimaalierotin.
                    nAscii = cLokiDesimaalierotin
                    bDecimalSeparatorFound = True
                ElseIf nAscii = cLokiDesimaalierotin Then ' esim. excelistä kopioitaessa voi olla lokalisoitu erotin.
                    nAscii = nAscii
                    bDecimalSeparatorFound = True
                ElseIf nAscii = 45 Then
                    nAscii = nAscii ' miinusmerkki säilytetään.
                Else
                    nAscii = 0 'ei numero, jätetään pois.
                End If
            ElseIf nAscii <> 45 Then
                nAscii = 0 'desimaalierotin on jo löytynyt, eikä toista oteta mukaan.
            End If

            If nAscii <> 0 Then
                combinedPart.Insert(0, Chr(nAscii))
            End If
        Next

        If IsNumeric(combinedPart.ToString) Then
            Return CShort(combinedPart.ToString)
        Else
            Return 0
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Date dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo ei ole päivämäärä, niin palautetaan nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_Date(ByVal vValue As Object) As Date
        If IsDate(vValue) Then
            Dim lvDate As Date
            ' A Date cell is returned as it is, so its fractional seconds are kept. Other values
            ' are turned into current-culture text and parsed in the current culture's date order.
            If TypeOf vValue Is Date Then
                Return DirectCast(vValue, Date)
            End If
            If Date.TryParse(vValue.ToString, lvDate) Then
                Return lvDate
            Else
                ' Nothing here is the Date default, Date.MinValue, not a null. Callers that wrap
                ' the result in Date? get a value holding MinValue for non-empty input that cannot
                ' be read.
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">TF data puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo tyhjä niin palautetaan False.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_TF(ByVal vValue As Object) As Boolean
        ' Any nonzero number gives True: 1, -1 and "5" all do. The text "true" in any letter case
        ' also gives True, and so does a Boolean True. DBNull, Nothing, "0", "" and any other word
        ' give False.
        If RecoToBus_Int(vValue) = 0 Then
            If Not IsNothing(vValue) Then
                If UCase(vValue.ToString) = "TRUE" Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">String data puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo DBNull, niin palautetaan "".</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_S(ByVal vValue As Object) As String
        Return RecoToBus_S(vValue, False)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">String data puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vReturnNothing">Jos True, palautetaan Nothing kun arvo on Nothing. Muuten palautetaan "".</param>
    ''' <returns>Jos arvo DBNull, niin palautetaan "".</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_S(ByVal vValue As Object, ByVal vReturnNothing As Boolean) As String
        Return RecoToBus_S(vValue, vReturnNothing, False)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">String data puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vReturnNothing">Jos True, palautetaan Nothing kun arvo on Nothing. Muuten palautetaan "".</param>
    ''' <param name="vReturnEmptyStringAsNothing">Palautetaanko tyhjä string Nothing arvona.</param>
    ''' <returns>Jos arvo DBNull, niin palautetaan "".</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_S(ByVal vValue As Object, ByVal vReturnNothing As Boolean, vReturnEmptyStringAsNothing As Boolean) As String
        ' The vReturnNothing flag returns Nothing only for Nothing itself. DBNull and other values
        ' the SBYle check counts as empty become "", unless vReturnEmptyStringAsNothing turns them
        ' into Nothing below.
        If IsNothing(vValue) And vReturnNothing Then
            Return Nothing
        Else
            If SBYle.YLEOnkoArvoTyhjaTaiNull(vValue) Then
                RecoToBus_S = ""
            Else
                ' The assignment converts the object with CStr rules, so numbers and dates come
                ' back as current-culture text.
                RecoToBus_S = vValue
            End If
            ' Whitespace-only text also counts as empty here.
            If vReturnEmptyStringAsNothing AndAlso Len(Trim(RecoToBus_S)) = 0 Then
                Return Nothing
            End If
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    '''<param name="vValue">Data puhtaalla DataRow:lta tai recordset.</param>
    ''' <returns>Jos arvo puuttuu tai on virheellinen, palautetaan Guid.Empty.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_Guid(ByVal vValue As Object) As Guid
        If IsNothing(vValue) Or IsDBNull(vValue) Then
            Return Guid.Empty
        Else
            Try
                ' A byte array must hold exactly 16 bytes, in the order Guid.ToByteArray writes. A
                ' wrong length, or text the Guid constructor rejects, ends in the Catch and gives
                ' Guid.Empty. Guid.Empty therefore cannot be told apart from bad input.
                If TypeOf (vValue) Is Byte() Then
                    'Binääridata muodostetaan Guidiksi tavuista.
                    Return New Guid(DirectCast(vValue, Byte()))
                Else
                    Return New Guid(vValue.ToString)
                End If
            Catch ex As Exception
                Return Guid.Empty
            End Try
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Guid dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo puuttuu tai on virheellinen, palautetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_NullableGuid(ByVal vValue As Object) As Guid?
        If IsNothing(vValue) Or IsDBNull(vValue) Then
            Return Nothing
        Else
            Try
                ' Unlike RecoToBus_Guid, bad input gives Nothing here, not Guid.Empty.
                If TypeOf (vValue) Is Byte() Then
                    'Binääridata muodostetaan Guidiksi tavuista.
                    Return New Guid(DirectCast(vValue, Byte()))
                Else
                    Return New Guid(vValue.ToString)
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">TF dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo tyhjä niin palautetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_NullableTF(ByVal vValue As Object) As Boolean?
        ' Values the SBYle check counts as empty give Nothing; everything else follows
        ' RecoToBus_TF, so unknown words give False.
        If SBYle.YLEOnkoArvoTyhjaTaiNull(vValue) Then
            Return Nothing
        Else
            Return RecoToBus_TF(vValue)
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Datetime dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo tyhjä niin palautetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_NullableDate(ByVal vValue As Object) As Date?
        If SBYle.YLEOnkoArvoTyhjaTaiNull(vValue) Then
            Return Nothing
        Else
            ' A non-empty value that cannot be read gives Date.MinValue as a value, not Nothing.
            Return RecoToBus_Date(vValue)
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Long dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo tyhjä niin palautetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_NullableLong(ByVal vValue As Object) As Long?
        If SBYle.YLEOnkoArvoTyhjaTaiNull(vValue) Then
            Return Nothing
        Else
            ' A non-empty value that cannot be read gives 0, not Nothing.
            Return RecoToBus_Long(vValue)
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Integer dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo tyhjä niin palautetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_NullableInt(ByVal vValue As Object) As Integer?
        If SBYle.YLEOnkoArvoTyhjaTaiNull(vValue) Then
            Return Nothing
        Else
            Return RecoToBus_Int(vValue)
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Double dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo tyhjä niin palautetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_NullableDbl(ByVal vValue As Object) As Double?
        If SBYle.YLEOnkoArvoTyhjaTaiNull(vValue) Then
            Return Nothing
        Else
            Return RecoToBus_Dbl(vValue)
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Single dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo tyhjä niin palautetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_NullableSingle(ByVal vValue As Object) As Single?
        If SBYle.YLEOnkoArvoTyhjaTaiNull(vValue) Then
            Return Nothing
        Else
            Return RecoToBus_Single(vValue)
        End If
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo Bus arvoksi.</summary>
    ''' <param name="vValue">Short dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>Jos arvo tyhjä niin palautetaan Nothing.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToBus_NullableShort(ByVal vValue As Object) As Short?
        If SBYle.YLEOnkoArvoTyhjaTaiNull(vValue) Then
            Return Nothing
        Else
            Return RecoToBus_Short(vValue)
        End If
    End Function


    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    '''<param name="vValue">Long dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_Long(ByVal vValue As Object) As String
        Return RecoToSQL_Long(vValue, Nothing)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    '''<param name="vValue">Long dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    '''<param name="vUseThisValueIfNull">Jos arvo on nothing tai DBNull, niin laitetaan tämä arvo SQL-muodoksi.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_Long(ByVal vValue As Object, ByVal vUseThisValueIfNull As Long?) As String
        ' Empty input takes vUseThisValueIfNull or becomes Null. A non-empty value that cannot be
        ' read is written as 0.
        Return BusToSQL_Long(RecoToBus_NullableLong(vValue), vUseThisValueIfNull)
    End Function


    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    '''<param name="vValue">Integer dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_Int(ByVal vValue As Object) As String
        Return RecoToSQL_Int(vValue, Nothing)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    '''<param name="vValue">Integer dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    '''<param name="vUseThisValueIfNull">Jos arvo on nothing tai DBNull, niin laitetaan tämä arvo SQL-muodoksi.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_Int(ByVal vValue As Object, ByVal vUseThisValueIfNull As Integer?) As String
        Return BusToSQL_Int(RecoToBus_NullableInt(vValue), vUseThisValueIfNull)
    End Function


    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">Double dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_Dbl(ByVal vValue As Object) As String
        Return RecoToSQL_Dbl(vValue, Nothing)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">Double dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    '''<param name="vUseThisValueIfNull">Jos arvo on nothing tai DBNull, niin laitetaan tämä arvo SQL-muodoksi.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_Dbl(ByVal vValue As Object, ByVal vUseThisValueIfNull As Double?) As String
        Return BusToSQL_Dbl(RecoToBus_NullableDbl(vValue), vUseThisValueIfNull)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    '''<param name="vValue">Single dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_Single(ByVal vValue As Object) As String
        Return RecoToSQL_Single(vValue, Nothing)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">Single dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vUseThisValueIfNull">Jos arvo on nothing tai DBNull, niin laitetaan tämä arvo SQL-muodoksi.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_Single(ByVal vValue As Object, ByVal vUseThisValueIfNull As Single?) As String
        Return BusToSQL_Single(RecoToBus_NullableSingle(vValue), vUseThisValueIfNull)
    End Function


    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">Short dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vUseThisValueIfNull">Jos arvo on nothing tai DBNull, niin laitetaan tämä arvo SQL-muodoksi.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_Short(ByVal vValue As Object, ByVal vUseThisValueIfNull As Short?) As String
        Return BusToSQL_Short(RecoToBus_NullableShort(vValue), vUseThisValueIfNull)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">String dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    '''<param name="vTreatAsUnicodeString">Jos True, niin kyseessä on tietokantaan vietävä data, joka voi sisältää unicode merkkejä. Esim. kyrillisiä tai aasialaisia merkkejä.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_S_DB(ByVal vValue As Object, ByVal vTreatAsUnicodeString As Boolean) As String
        ' Only Nothing becomes Null here. Other empty values reach BusToSQL_S_DB as "" and are
        ' written as an empty quoted literal.
        Return BusToSQL_S_DB(RecoToBus_S(vValue, True), vTreatAsUnicodeString)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">String dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_S_DB(ByVal vValue As Object) As String
        Return RecoToSQL_S_DB(vValue, True)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">String dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks>Datatablen käsittelyyn, mm. Select()-metodi ja dataview/RowFilter.</remarks>
    Public Overloads Shared Function RecoToSQL_S_DataTable(ByVal vValue As Object) As String
        Return RecoToSQL_S_DB(vValue, False)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">String dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    <Obsolete("Käytä ..ToSQL_S_DB (kun menee suoraan tietokannalle) tai ..ToSQL_S_DataTable (Kun koskee datasetille jo haettua dataa. Esim. RowFilter) tämän sijaan.")> _
    Public Overloads Shared Function RecoToSQL_S(ByVal vValue As Object) As String
        Return RecoToSQL_S_DB(vValue, False)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">Guid dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_Guid(ByVal vValue As Object) As String
        ' The nullable reader turns DBNull and invalid Guids into Nothing, so both are written as
        ' Null.
        Return BusToSQL_Guid(RecoToBus_NullableGuid(vValue))
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">Date dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    '''<param name="vReturnTime">Palautetaanko myös ajan osuus.</param>
    '''<param name="vDatabasetype">Mihin tietokantaan data tallennetaan. Muoto riippuu tietokannasta.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_Date(ByVal vValue As Object, ByVal vReturnTime As Boolean, _
                                      ByVal vDatabasetype As enuFormatDatabasetype) As String
        ' Empty input becomes Null. A non-empty value that cannot be read is written as
        ' Date.MinValue in the chosen format.
        Return BusToSQL_Date(RecoToBus_NullableDate(vValue), vReturnTime, vDatabasetype)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">TF dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_TF(ByVal vValue As Object) As String
        Return RecoToSQL_TF(vValue, Nothing, enuDBBooleanType.eniReturnSBDBBoolean)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">TF dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vUseThisValueIfNull">Laita tämä arvo jos arvo on Null (Nothing).</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_TF(ByVal vValue As Object, ByVal vUseThisValueIfNull As Boolean?) As String
        Return RecoToSQL_TF(vValue, vUseThisValueIfNull, enuDBBooleanType.eniReturnSBDBBoolean)
    End Function

    '''<summary>Konvertoidaan tietokannasta listattu arvo SQL-muodoksi.</summary>
    ''' <param name="vValue">TF dataa puhtaalla DataRowlla tai Recordsetilla.</param>
    ''' <param name="vUseThisValueIfNull">Laita tämä arvo jos arvo on Null (Nothing).</param>
    ''' <returns>SQL-muodolliseksi muokattu string.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function RecoToSQL_TF(ByVal vValue As Object, ByVal vUseThisValueIfNull As Boolean?, ByVal vReturnValue As enuDBBooleanType) As String
        ' Empty input takes vUseThisValueIfNull or becomes Null. Unknown words are written as
        ' false.
        Return BusToSQL_TF(RecoToBus_NullableTF(vValue), vUseThisValueIfNull, vReturnValue)
    End Function

    '''<summary>Muodostetaan kentän arvo CSV-tiedostoa varten.</summary>
    '''<param name="vOrgValue">Kentän arvo.</param>
    '''<param name="vSep">Kenttien erotin.</param>
    '''<param name="vCutToFirstEnter">Jos True, arvo katkaistaan ensimmäiseen rivinvaihtoon.</param>
    '''<returns>CSV-muotoinen kentän arvo.</returns>
    Public Shared Function BusToCSV_S(ByVal vOrgValue As String, ByVal vSep As String, ByVal vCutToFirstEnter As Boolean) As String

        Dim vPassNumber As Integer
        Dim vResult As String

        If Not String.IsNullOrEmpty(vOrgValue) Then

            Dim vFieldLength, vQuotePos As Integer
            Dim field_has_problematic_characters_cr As Boolean
            Dim WinQuote As String
            Dim vTempStr As String = vOrgValue
            WinQuote = """"
            field_has_problematic_characters_cr = False

            'Kenttä laitetaan lainausmerkkien sisään, jos siinä on rivinvaihto, erotin,
            'lainausmerkki tai alku- tai loppuvälilyönti.
            'Kentän sisällä olevat lainausmerkit kahdennetaan, esim. 6"8 -> "6""8"

            If vTempStr.IndexOf(ControlChars.Lf) > -1 OrElse vTempStr.IndexOf(ControlChars.Cr) > -1 Then

                If vCutToFirstEnter Then

                    ' When both line-break characters are present, the position of the CR is used:
                    ' "ab" CR LF "cd" becomes "ab".
                    If vTempStr.IndexOf(ControlChars.Cr) > -1 Then
                        vTempStr = vTempStr.Substring(0, vTempStr.IndexOf(ControlChars.Cr))
                    Else
                        vTempStr = vTempStr.Substring(0, vTempStr.IndexOf(ControlChars.Lf))
                    End If

                Else
                    'Monirivinen kenttä on oltava lainausmerkkien sisällä.
                    field_has_problematic_characters_cr = True
                End If

            End If

            ' The separator is searched as a whole string, so a multi-character separator only
            ' forces quoting when it occurs in full.
            If vTempStr.IndexOf(vSep) > -1 Then
                field_has_problematic_characters_cr = True ' erotin kentän sisällä
            End If

            If vTempStr.IndexOf(WinQuote) > -1 Then
                field_has_problematic_characters_cr = True ' lainausmerkki kentän sisällä
            End If

            If vTempStr.StartsWith(" ") OrElse vTempStr.EndsWith(" ") Then
                field_has_problematic_characters_cr = True ' alku- tai loppuvälilyönti
            End If

            If field_has_problematic_characters_cr Then

                vFieldLength = Len(vTempStr)
                vResult = vTempStr

                If InStr(1, vTempStr, WinQuote) <> 0 Then
                    'Jokainen lainausmerkki kahdennetaan. vFieldLength seuraa muokatun merkkijonon pituutta.
                    vPassNumber = 1
                    Do While vPassNumber <= vFieldLength
                        vQuotePos = InStr(vPassNumber, vResult, WinQuote)
                        If vQuotePos <= 0 Then
                            Exit Do
                        End If
                        ' Same doubling walk as in BusToSQL_S_DB: Left keeps the found quote, one
                        ' more is inserted, and vPassNumber jumps past both. Example: a"b becomes
                        ' a""b and is written as "a""b".
                        vResult = Left(vResult, vQuotePos) & WinQuote & Right(vResult, vFieldLength - vQuotePos)
                        vPassNumber = vQuotePos + 2
                        vQuotePos = 0
                        vFieldLength = vFieldLength + 1
                    Loop
                Else
                    vResult = vTempStr
                End If

                vResult = WinQuote & vResult & WinQuote

            Else
                vResult = vTempStr
            End If

        Else
            ' Nothing and "" both give an empty field, so the two cannot be told apart in the
            ' file.
            vResult = ""
        End If


        Return vResult

    End Function

#End Region

#Region "Talnotec yleiset metodit Commonista"

    ''' <summary>Hakee windowsista desimaalierottimen, joka riippuu OS:n asetuksista. Esim Suomessa oletusasetuksilla pilkku.</summary>
    ''' <returns>Systeemin asetusten määrittämä erotin.</returns>
    ''' <remarks></remarks>
    Public Shared Function YLEPalautaWindowsErotin() As String
        ' (1.2).ToString uses the current culture, so its second character is that culture's
        ' decimal separator: "1,2" gives "," and "1.2" gives ".". If a separator is longer than
        ' one character, only its first character is returned. The parse loops compare single
        ' characters against this value.
        Return (1.2).ToString.Substring(1, 1)
    End Function

    '''<summary>Pyöristetään haluttuun tarkkuuteen double datatyypin lukuja.</summary>
    '''<param name="vNumber">Luku joka pyöristetään.</param>
    '''<param name="vLength">Pyöristyksen tarkkuus. Jos 999, pyöristystä ei tehdä.</param>
    '''<returns>Pyöristetty luku.</returns>
    '''<remarks></remarks>
    Public Shared Function SBRound(ByVal vNumber As Double, ByVal vLength As Integer) As Double

        Dim vValue As Decimal, vValue2 As Decimal

        ' The conversion runs before the 999 check. A value outside the Decimal range (about
        ' ±7.9E+28), NaN or infinity therefore throws OverflowException even when no rounding is
        ' asked for.
        vValue = CType(vNumber, Decimal)

        If vLength <> 999 Then
            If vLength > -1 Then
                ' Rounding in Decimal with AwayFromZero avoids binary artefacts: 2.675 becomes
                ' 2.68, where Math.Round on the Double gives 2.67. Decimal.Round accepts 0 to 28
                ' places, so a larger vLength other than 999 throws.
                SBRound = CDbl(Decimal.Round(vValue, vLength, MidpointRounding.AwayFromZero))
            Else
                ' A negative vLength rounds to tens, hundreds and so on. With -2, 1234.5 is
                ' divided to 12.345, rounded to 12 and multiplied back to 1200; 1250 gives 1300.
                ' The multiplication is done in Double.
                vValue2 = CType(vNumber / (10 ^ Math.Abs(vLength)), Decimal)
                SBRound = CDbl(Decimal.Round(vValue2, 0, MidpointRounding.AwayFromZero)) * (10 ^ Math.Abs(vLength))
            End If
        Else
            SBRound = vNumber
        End If

    End Function

    '''<summary>Pyöristetään double-luku ja muodostetaan siitä User-interface muoto.</summary>
    '''<param name="vNumber">Luku joka pyöristetään.</param>
    '''<param name="vLength">Pyöristyksen tarkkuus.</param>
    '''<param name="vShowZeroAsEmpty">Halutaanko tulos tyhjänä jos luku on 0.</param>
    '''<returns>String muodossa pyöristetty luku.</returns>
    '''<remarks></remarks>
    Public Shared Function SBRound_ToUi(ByVal vNumber As Double, ByVal vLength As Integer, _
                                               ByVal vShowZeroAsEmpty As Boolean) As String

        Dim vDou As Double
        Dim vNdPlaces As Short

        vDou = SBRound(vNumber, vLength)

        ' For display, a negative vLength shows no decimals. 999 skips the format entirely and
        ' uses the Double's own current-culture ToString, which has no group spaces.
        If vLength <> 999 Then

            If vLength >= 0 Then
                vNdPlaces = CType(vLength, Short)
            Else
                vNdPlaces = 0
            End If

            ' The three-argument BusToUi_Dbl puts its third argument into the zero-as-empty slot,
            ' so vShowZeroAsEmpty keeps its meaning here.
            SBRound_ToUi = BusToUi_Dbl(vDou, vNdPlaces, vShowZeroAsEmpty)
        Else
            SBRound_ToUi = vDou.ToString
            If vShowZeroAsEmpty Then
                If RecoToBus_Dbl(vDou) = 0 Then
                    SBRound_ToUi = ""
                End If
            End If
        End If

    End Function

    ''' <summary>Formatoidaan aikaleima "h:m:s" muotoon "hh:mm:ss", jossa tunnit, minuutit ja sekunnit ovat kaksinumeroisina.</summary>
    ''' <param name="vText">Aikaleima string "hh:mm:ss" muodossa.</param>
    ''' <returns>Formatoidut tunnit, minuutit ja sekunnit. Puuttuvat osat nollina.</returns>
    ''' <remarks></remarks>
    Public Shared Function FormatTimeStringToFixedTimeString(ByVal vText As String) As String
        Dim aStrings As String() = vText.Split(New [Char]() {":"c})
        Dim vTempStr As String = ""
        Dim vTemp As String = ""
        For n As Integer = 0 To 2 Step 1
            If n < aStrings.Length Then
                ' Each part goes through RecoToUi_Int, so text that cannot be read becomes "0" and
                ' then "00". Example: "7:5" gives "07:05:00". Parts after the third are ignored.
                vTempStr = RecoToUi_Int(aStrings(n)).PadLeft(2, "0"c)
            Else
                vTempStr = "00"
            End If
            ' Right keeps two characters, so "123" minutes become "23".
            vTemp = vTemp & ":" & Right(vTempStr, 2)
        Next n

        'Alussa oleva ":" jää pois, kun palautetaan 8 viimeistä merkkiä.
        Return Right(vTemp, 8)

    End Function

    '''<summary>Muutetaan merkkijonon ensimmäinen kirjain isoksi.</summary>
    ''' <param name="vString">Muokattava merkkijono.</param>
    ''' <returns>Merkkijono isolla alkukirjaimella tai tyhjä, jos merkkijono on tyhjä.</returns>
    ''' <remarks></remarks>
    Public Shared Function SBProperCase(ByVal vString As String) As String
        ' Len is used as a Boolean: any nonzero length is True. Whitespace-only text returns "".
        ' For text with a leading space the space is the first character, so the text comes back
        ' unchanged. ToUpper follows the current culture.
        If Len(Trim(vString)) Then
            Return vString.Substring(0, 1).ToUpper & vString.Substring(1)
        Else
            Return ""
        End If
    End Function


    '''<summary>Muodostetaan double-luvusta string, jossa desimaalierottimena on aina piste.</summary>
    '''<param name="number">Muotoiltava luku.</param>
    '''<returns>String, jonka desimaalierotin on piste (en-US).</returns>
    '''<remarks></remarks>
    Public Shared Function FormatDoubleToStringWithForceDOT(ByVal number As Double) As String
        ' The decimal point is always '.' and no group separators are written. Very large or very
        ' small values may come out in exponent form, such as 1E+20.
        Return number.ToString(CultureInfo.GetCultureInfo("en-US"))
    End Function

    '''<summary>Korvataan tekstissä olevat tagit, esim. {timestamp}.</summary>
    '''<param name="str">Teksti, jonka tagit korvataan.</param>
    '''<returns>Teksti, jossa timestamp-tagi on korvattu aikaleimalla (esim. yksilöllisiä tiedostonimiä varten).</returns>
    '''<remarks></remarks>
    Public Shared Function ReplaceTags(ByVal str As String) As String

        Dim returnStr As String = str

        Dim timeStampText As String
        Dim timeStamp As DateTime
        ' Local time, read once, so every tag in the string gets the same stamp. Two calls within
        ' the same millisecond give the same text.
        timeStamp = DateTime.Now
        ' The stamp is year, then month, day, hour, minute and second padded to two digits each,
        ' then the milliseconds unpadded. It is 15 to 17 digits long depending on the milliseconds
        ' (5, 50 or 500), so stamps do not always sort as text.
        timeStampText = CType(timeStamp.Year, String) + timeStamp.Month.ToString().PadLeft(2, "0"c) + timeStamp.Day.ToString().PadLeft(2, "0"c) + timeStamp.Hour.ToString().PadLeft(2, "0"c) + timeStamp.Minute.ToString().PadLeft(2, "0"c) + timeStamp.Second.ToString().PadLeft(2, "0"c) + timeStamp.Millisecond.ToString()

        ' Replace is case-sensitive, so only the exact "{timestamp}" form is replaced, and every
        ' occurrence is.
        returnStr = returnStr.Replace(TAG_TIMESTAMP, timeStampText)

        Return returnStr

    End Function

#End Region

End Class
End Namespace
