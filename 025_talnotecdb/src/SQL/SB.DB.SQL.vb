Imports talnotec.Common.Bus
Imports talnotec.Common.Bus.SBYle

Namespace SQL
    ''' <summary>
    ''' Holds only Shared functions and no fields of its own; all state lives in local strings
    ''' passed from one call to the next.
    ''' </summary>
    Public Class SBDBSQL
        '''<summary>
        ''' muodostetaan logina-arvon sitova sql-lauseke sisäisesti
        '''muodostetun SQL-määritelmän mukaiseksi
        ''' ottaa huomioon onko login tietokannassa verkkotunnuksen
        ''' määräämä vai ei
        '''</summary>
        <Obsolete("Metodi siirretty sbformattiin, käytä sieltä (sbformat.bustosql_loginstring)")> _
        Public Shared Function SQLFormatLogin(ByVal vLogin As String, _
                                              ByVal vAllowDomainLogin As Boolean) As String

            ' The result comes entirely from SBFormat.BusToSql_LoginObjectString; this obsolete
            ' wrapper only forwards both arguments.
            SQLFormatLogin = talnotec.Common.Bus.SBFormat.BusToSql_LoginObjectString(vLogin, vAllowDomainLogin)
        End Function

        ''' <summary>
        ''' muodostetaan objekta-arvon sitova sql-lauseke sisäisesti
        ''' muodostetun SQL-määritelmän mukaiseksi
        ''' </summary>
        ''' <param name="vObjName"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Obsolete("Metodi siirretty sbformattiin, käytä sieltä (sbformat.bustosql_objectstring)")> _
        Public Shared Function SQLFormatObject(ByVal vObjName As String) As String

            ' Forwards to SBFormat.BusToSql_ObjectString and returns its result unchanged.
            SQLFormatObject = talnotec.Common.Bus.SBFormat.BusToSql_ObjectString(vObjName)
        End Function

        ''' <summary>
        ''' Toiminto vaihtaa tekstin sisällä olevat merkit toiseksi 
        ''' lainausmerkkien ulkopuolella
        ''' </summary>
        ''' <param name="valiTeksti">tuloteksti, jossa vaihdot tehdään</param>
        ''' <param name="valiEtsittava">merkki/teksti joka korvataan</param>
        ''' <param name="valiKorvattava">merkki/teksti joka tilalle vaihdetaan</param>
        ''' <remarks>dependencies:SBDBSQL.SQLOnkoLainausMerkkiPaalla</remarks>
        Public Shared Function SQLVaihdaLainaustenUlkopuolisetMerkit(ByVal valiTeksti As String, _
                                                              ByVal valiEtsittava As String, _
                                                                      ByVal valiKorvattava As String) As String

            ' Three copies move through the loop: vTeksti4 is the working result, valiTeksti2 the
            ' same text used for splicing, and valiTeksti3 its upper-cased form used for searching
            ' and quote tests; all three are rebuilt after each replacement so their positions
            ' stay in step.
            Dim valiSijainti As Integer
            Dim valiTeksti1, valiTeksti2, valiTeksti3, vTeksti4, vTeksti5 As String
            ' With valiCase2 fixed at True, both the text and the pattern are upper-cased and then
            ' compared binary, so "true", "True" and "TRUE" all match, while the replacement is
            ' inserted exactly as given.
            Dim valiCase2 As Boolean = True 'binary = false vs dbtextcompare = true
            vTeksti4 = valiTeksti
            If valiCase2 Then
                vTeksti5 = UCase(valiEtsittava)
                valiTeksti3 = UCase(vTeksti4)
                valiTeksti2 = vTeksti4
            Else
                vTeksti5 = valiEtsittava
                valiTeksti3 = vTeksti4
                valiTeksti2 = vTeksti4
            End If
            valiSijainti = 1
            ' InStr returns 0 when nothing more is found, which ends the loop; the match is a
            ' plain substring, so it also hits inside longer words.
            Do While InStr(valiSijainti, valiTeksti3, vTeksti5, CompareMethod.Binary)
                valiSijainti = InStr(valiSijainti, valiTeksti3, vTeksti5, CompareMethod.Binary)
                ' The quote test runs on the upper-cased copy, whose quotes sit at the same
                ' positions as in the original.
                If Not SQLOnkoLainausMerkkiPaalla(valiTeksti3, _
            valiSijainti) Then
                    ' Keep the text before the match, add the replacement, then the tail after the
                    ' match. Example with "a=True and b='True'", "True" and "-1": the match at 3
                    ' is outside quotes and gives "a=-1 and b='True'"; the next match, at 13,
                    ' follows one quote and is skipped.
                    valiTeksti1 = Left(valiTeksti2, valiSijainti - 1) & _
                    valiKorvattava
                    valiTeksti2 = Right(valiTeksti2, Len(vTeksti4) - _
                    valiSijainti - Len(valiEtsittava) + 1)
                    vTeksti4 = valiTeksti1 & valiTeksti2
                    ' Moving past the inserted replacement keeps it from being matched again,
                    ' which would loop forever when the replacement contains the pattern.
                    valiSijainti = valiSijainti + Len(valiKorvattava)
                    valiTeksti2 = vTeksti4
                    If valiCase2 Then
                        valiTeksti3 = UCase(vTeksti4)
                    Else
                        valiTeksti3 = vTeksti4
                    End If
                Else
                    ' A quoted match is passed over one character at a time.
                    valiSijainti = valiSijainti + 1
                End If
            Loop
            SQLVaihdaLainaustenUlkopuolisetMerkit = vTeksti4
        End Function

        ''' <summary>
        ''' function tarkistaa onko kohta vMerkki lainausmerkkien
        ''' suojaama
        ''' </summary>
        ''' <param name="vTeksti">teksti, josta merkkiä etsitään</param>
        ''' <param name="vMerkki">sijainti, josta selvitetään onko se jonkin
        ''' lainausmerkin ympäröimä.</param>
        ''' <returns>boolean: true lainausmerkkien sisässä/false lainausmerkkien ulkopuolella</returns>
        Public Shared Function SQLOnkoLainausMerkkiPaalla(ByVal vTeksti As String, ByVal vMerkki As Integer) As Boolean
            ' quotum True means outside; it flips at each single quote found strictly before
            ' vMerkki, so an odd count means inside a literal. A quote at vMerkki itself is not
            ' counted, and a doubled quote '' flips twice and leaves the state unchanged.
            Dim quotum As Boolean = True
            Dim yksinLaiteet As Integer = 1
            yksinLaiteet = InStr(yksinLaiteet, vTeksti, "'", CompareMethod.Binary)
            ' Example: in "x='a'b", position 4 has one quote before it (at 3) and is inside;
            ' position 6 has two (at 3 and 5) and is outside. Each call rescans from the start of
            ' the text, so callers that test every character do quadratic work.
            Do While (yksinLaiteet > 0 And yksinLaiteet < vMerkki)
                If quotum Then quotum = False Else quotum = True
                yksinLaiteet = InStr(yksinLaiteet + 1, vTeksti, "'", CompareMethod.Binary)
            Loop
            If quotum Then
                SQLOnkoLainausMerkkiPaalla = False
            Else
                SQLOnkoLainausMerkkiPaalla = True
            End If

        End Function

        ''' <summary>
        ''' muutetaan insertlause adodb-muotoon siten, että sulku kentät kuuluusiihen
        ''' esimerkki INSERT INTO taulu(kenttä1,kenttä2) VALUES(arvo1,arvo2);
        ''' vsql = lause jota muokataan
        ''' </summary>
        ''' <param name="vSQL"></param>
        ''' <returns></returns>
        ''' <remarks>dependencies: SBDBSQL.SQLPoimiSelectLauseenAliasKentat,
        ''' SBYle.YLEYhdistaMJ</remarks>
        Public Shared Function DBMuunnaINSERTLauseADOMuotoon(ByVal vSQL As String) As String
            Dim valiTeksti As String = ""
            Dim i As Short
            Dim valiTaulu() As String = Nothing
            Dim valiTeksti2 As String
            Dim valiSijainti As Integer
            Dim vSelectLause As String
            Dim valiSijainti2 As Integer
            Dim onkoSelectLause As Boolean
            ' The first "SELECT" anywhere in the text, in any case; 0 when the statement has none.
            valiSijainti = InStr(UCase(vSQL), "SELECT")
            ' A "(" before SELECT means the INSERT already names its columns, as in INSERT INTO
            ' t(a,b) SELECT ..., so the text is returned unchanged. With no SELECT, Left(...,0) is
            ' empty, and the later check on valiSijainti returns the text as is.
            If InStr(Left(vSQL, valiSijainti), "(") > 0 Then
                onkoSelectLause = False
            Else
                onkoSelectLause = True
            End If
            If onkoSelectLause Then
                If valiSijainti > 0 Then
                    ' Skips "SELECT" and the character after it (6 + 1) to reach the select list.
                    vSelectLause = Trim(Mid(vSQL, valiSijainti + 7))
                    valiSijainti2 = InStr(UCase(vSelectLause), " WHERE")
                    ' AndAlso binds tighter than OrElse, so the loop stops when no " WHERE"
                    ' remains, or at the first one that is outside quotes and at zero net depth
                    ' from the start; a WHERE inside a subquery is passed over. Each retry
                    ' searches from 6 characters on, past the current match.
                    Do Until valiSijainti2 = 0 OrElse Not SQLOnkoLainausMerkkiPaalla(vSelectLause, valiSijainti2) AndAlso SQLOnkoSamanSulkuRajauksenSisalla(vSelectLause, 1, valiSijainti2)
                        valiSijainti2 = InStr(valiSijainti2 + 6, UCase(vSelectLause), " WHERE")
                    Loop
                    ' Cuts the text just before that WHERE; Trim removes the space that ends the
                    ' slice.
                    If valiSijainti2 Then vSelectLause = Trim(Mid(vSelectLause, 1, valiSijainti2))
                    ' i is the last index filled in valiTaulu, -1 when no alias was found;
                    ' valiTeksti then stays empty and nothing is inserted.
                    i = SQLPoimiSelectLauseenAliasKentat(vSelectLause, valiTaulu)
                    If i > -1 Then
                        valiTeksti = ""
                        For j As Short = 0 To i
                            valiTeksti = YLEYhdistaMJ(valiTeksti, valiTaulu(j), ",")
                        Next j
                        valiTeksti = "(" & valiTeksti & ")"
                    End If
                    ' The leading space puts the list between the table name and SELECT. Example:
                    ' "INSERT INTO t SELECT x AS a, y AS b" yields aliases a and b, joined as
                    ' "(a,b)", and becomes "INSERT INTO t (a,b) SELECT x AS a, y AS b".
                    valiSijainti = InStr(UCase(vSQL), " SELECT")
                    valiTeksti2 = Left(vSQL, valiSijainti) & _
                    valiTeksti & Mid(vSQL, valiSijainti)
                Else
                    valiTeksti2 = vSQL
                End If
            Else
                valiTeksti2 = vSQL 'vaikean näköstä koodia
            End If
            DBMuunnaINSERTLauseADOMuotoon = valiTeksti2
        End Function

        ''' <summary>
        ''' Collects the name after each " AS " that is outside quotes and at zero parenthesis depth
        ''' from the start, growing valiTaulu with ReDim Preserve and returning the last index used
        ''' (count minus one). A result of -1 means none, and valiTaulu is then left as passed in.
        ''' Each name runs from just after " AS " to the next comma, or to the end of the text, and
        ''' keeps any spaces it has. Example: "x AS a, y AS b" gives "a" and "b" and returns 1.
        ''' </summary>
        Public Shared Function SQLPoimiSelectLauseenAliasKentat(ByVal vSelectLause As String, _
                                                         ByRef valiTaulu() As String) As Short
            Dim sijainti As Integer
            Dim sijainti2 As Integer
            Dim valiTeksti As String
            ' Searches use the upper-cased copy, but names are cut from vSelectLause, so they keep
            ' their own case.
            valiTeksti = UCase(vSelectLause)
            SQLPoimiSelectLauseenAliasKentat = 0
            sijainti = 1
            sijainti = InStr(sijainti, valiTeksti, " AS ")
            Do While sijainti > 0
                ' sijainti now points at the first character of the alias, which is the position
                ' the quote and depth tests check.
                sijainti = sijainti + Len(" AS ")
                If Not SQLOnkoLainausMerkkiPaalla(valiTeksti, sijainti) Then
                    If SQLOnkoSamanSulkuRajauksenSisalla(valiTeksti, 1, _
                    sijainti) Then
                        sijainti2 = InStr(sijainti, valiTeksti, ",")
                        ReDim Preserve valiTaulu(0 To SQLPoimiSelectLauseenAliasKentat)
                        If sijainti2 > 0 Then
                            valiTaulu(SQLPoimiSelectLauseenAliasKentat) = Mid(vSelectLause, sijainti, sijainti2 - sijainti)
                        Else
                            valiTaulu(SQLPoimiSelectLauseenAliasKentat) = Right(vSelectLause, Len(vSelectLause) - sijainti + 1)
                        End If
                        SQLPoimiSelectLauseenAliasKentat = SQLPoimiSelectLauseenAliasKentat + 1
                    End If
                End If
                ' The next search starts after the " AS " just handled, so the loop always moves
                ' forward.
                sijainti = InStr(sijainti, valiTeksti, " AS ")
            Loop
            SQLPoimiSelectLauseenAliasKentat = SQLPoimiSelectLauseenAliasKentat - 1
        End Function

        ''' <summary>
        ''' function tarkistaa että lauseke on sulkujen sisällä
        ''' laskee sulkujen avaajat ja sulkijat ja
        ''' jos ne eivät mene tasan on annettu tekstiosa eri rajauksen sisällä
        ''' </summary>
        ''' <param name="vTeksti">teksti, missä haku tapahtuu</param>
        ''' <param name="vKohta1">Aloituskohta, josta haku aloitetaan</param>
        ''' <param name="vKohta2">kohta, missä haku loppuu</param>
        ''' <returns>boolean tieto siitä ovatko kohdat saman sulkurajauksen sisällä</returns>
        ''' <remarks>dependencies:SBDBSQL.SQLOnkoLainausMerkkiPaalla</remarks>
        Public Shared Function SQLOnkoSamanSulkuRajauksenSisalla(ByVal vTeksti As String, ByVal vKohta1 As Integer, _
                ByVal vKohta2 As Integer) As Boolean
            ' Counts unquoted "(" as +1 and ")" as -1 over positions vKohta1 to vKohta2 - 1, and
            ' reports whether the net is zero. Only the net is tested, so ")(" also counts as
            ' balanced, and an empty range returns True. Example: in "IIF(a,(b,c),d)" counted from
            ' 5, the commas at 6 and 12 are at net 0, but the one at 9 is at net 1.
            Dim i As Integer
            Dim sulut As Integer = 0
            Dim vChar As String
            For i = vKohta1 To vKohta2 - 1
                vChar = Mid(vTeksti, i, 1)
                Select Case vChar
                    Case Is = "("
                        If Not SQLOnkoLainausMerkkiPaalla(vTeksti, i) Then
                            sulut = sulut + 1
                        End If
                    Case Is = ")"
                        If Not SQLOnkoLainausMerkkiPaalla(vTeksti, i) Then
                            sulut = sulut - 1
                        End If
                End Select
            Next i
            If Not sulut = 0 Then
                SQLOnkoSamanSulkuRajauksenSisalla = False
            Else
                SQLOnkoSamanSulkuRajauksenSisalla = True
            End If
        End Function

        ''' <summary>
        ''' function muuntaa dao-muotoisen sql-lauseen ado-muotoon
        ''' annetun tietokantatyypin mukaisesti
        ''' </summary>
        ''' <param name="vSQL">daosql-merkkijono</param>
        ''' <returns>funktio palauttaa muunnetun lauseen</returns>
        ''' <remarks>dependencies:sbconst.sbadotietokantatyyppi, SBDBSQL.SQLVaihdaLainaustenUlkopuolisetMerkit, 
        ''' SBDBSQL.DBMuunnaINSERTLauseADOMuotoon, SBDBSQL.DBMuunnaUPDATELauseADOMuotoon, 
        ''' SBDBSQL.DBMuunnaDELETELauseADOMuotoon, SBDBSQL.SQLTKTyypinMukaisetKomennotAseta,
        ''' SBDBSQL.DBTarkastaLoppuPuolipiste,
        ''' SBDBSQL.SQLServerKonvertoinnit, SBDBSQL.AccessKonvertoinnit</remarks>
        Public Shared Function DBDAOSQLToADO(ByVal vSQL As String, ByVal vTietokannanTyyppi As SBConst.SBADODatabaseType) _
                As String
            Dim selectLauseke As String
            ' Done before any rewriting, so the statement reaches the INSERT/UPDATE/DELETE
            ' rewriters without its final semicolon.
            selectLauseke = DBTarkastaLoppuPuolipiste(vSQL)
            ' SB_SRVC blocks are resolved before any function conversion, so only the branch kept
            ' for this database type is converted.
            selectLauseke = SQLTKTyypinMukaisetKomennotAseta(selectLauseke, vTietokannanTyyppi)
            Select Case vTietokannanTyyppi
                Case SBConst.SBADODatabaseType.SQLServer
                    selectLauseke = SQLServerKonvertoinnit(selectLauseke)
                    ' DISTINCTROW is removed only with a space on each side; True and False are
                    ' then matched as case-insensitive substrings outside quotes and become -1 and
                    ' 0.
                    selectLauseke = SQLVaihdaLainaustenUlkopuolisetMerkit(selectLauseke, " DISTINCTROW ", " ")
                    selectLauseke = SQLVaihdaLainaustenUlkopuolisetMerkit(selectLauseke, "True", "-1")
                    selectLauseke = SQLVaihdaLainaustenUlkopuolisetMerkit(selectLauseke, "False", "0")
                Case SBConst.SBADODatabaseType.Access
                    selectLauseke = AccessKonvertoinnit(selectLauseke)
                Case Else
                    'pass
            End Select
            ' Dispatch looks only at the first six characters, so leading spaces before the
            ' keyword send the statement through unchanged.
            Select Case UCase(Left(selectLauseke, 6))
                Case Is = "SELECT"
                    DBDAOSQLToADO = selectLauseke
                Case Is = "INSERT"
                    ' INSERT rewriting does not depend on the database type. UPDATE changes only
                    ' for SQL Server; DELETE drops a lone * for any type, but t.* only for SQL
                    ' Server.
                    DBDAOSQLToADO = DBMuunnaINSERTLauseADOMuotoon(selectLauseke)
                Case Is = "UPDATE"
                    DBDAOSQLToADO = DBMuunnaUPDATELauseADOMuotoon(selectLauseke, vTietokannanTyyppi)
                Case Is = "DELETE"
                    DBDAOSQLToADO = DBMuunnaDELETELauseADOMuotoon(selectLauseke, vTietokannanTyyppi)
                Case Else
                    'pass
                    DBDAOSQLToADO = selectLauseke
            End Select
        End Function

        ''' <summary>
        ''' function poistaa sanan delete jälkeiset perässä
        ''' tulevat alkuosat eli "*"
        ''' </summary>
        ''' <param name="vSQL">sisääntulee sql-määritys, joko access-kamaa
        ''' tai ms sql -kamaa</param>
        ''' <param name="vTietokannanTyyppi">määrittää access / ms sql</param>
        ''' <returns>delete-lauseen sql-formaatissa</returns>
        ''' <remarks>dependencies: sdconst.sbadotietokantatyyppi</remarks>
        Private Shared Function DBMuunnaDELETELauseADOMuotoon(ByVal vSQL As String, _
                                                              ByVal vTietokannanTyyppi As SBConst.SBADODatabaseType) As String
            Dim taulunNimi As String 'todellinen tietokantaviite jossa tehdään delete
            Dim alkuIndeksi As Integer 'from-osan alkukohta

            ' Without " FROM " the statement is returned as is. The text between DELETE and FROM
            ' starts at position 7, just after the keyword.
            alkuIndeksi = InStr(1, UCase(vSQL), " FROM ")
            If alkuIndeksi = 0 Then Return vSQL
            ' Text between DELETE and " FROM ": position 7 is right after the six-letter keyword,
            ' and the length stops before the space that starts " FROM ".
            taulunNimi = Mid(vSQL, 7, alkuIndeksi - 7)
            ' InStr's result is used as a Boolean: any nonzero position means the part contains a
            ' dot, as in " t.*".
            If InStr(taulunNimi, ".") Then
                Select Case vTietokannanTyyppi
                    Case SBConst.SBADODatabaseType.SQLServer
                        ' Example: "DELETE t.* FROM t WHERE x=1" becomes "DELETE t FROM t WHERE
                        ' x=1"; taulunNimi keeps its leading space, which separates it from
                        ' DELETE.
                        taulunNimi = SBYle.YLEVaihdaMerkit(taulunNimi, ".*", "")
                        DBMuunnaDELETELauseADOMuotoon = "DELETE" & taulunNimi & Mid(vSQL, alkuIndeksi)
                    Case Else
                        DBMuunnaDELETELauseADOMuotoon = vSQL
                End Select
            Else
                ' Example: "DELETE * FROM t" has " *" here, which trims to "*", and becomes
                ' "DELETE FROM t"; any other text, such as a plain table name, is left in place.
                If LTrim(RTrim(taulunNimi)) = "*" Then
                    DBMuunnaDELETELauseADOMuotoon = "DELETE" & Mid(vSQL, alkuIndeksi)
                Else
                    DBMuunnaDELETELauseADOMuotoon = vSQL
                End If
            End If
        End Function

        ''' <summary>
        ''' funktio muokkaa updaten sql server -muotoon
        ''' </summary>
        ''' <param name="vSQL">update-sql muodossa</param>
        ''' <returns>oikea sql server -formaatissa oleva lause</returns>
        ''' <remarks>dependencies: sbconst.sbadodatabasetype</remarks>
        Private Shared Function DBMuunnaUPDATELauseADOMuotoon(ByVal vSQL As String, ByVal vTietokannanTyyppi As SBConst.SBADODatabaseType) As String
            Dim Indeksi1 As Integer
            Dim Indeksi2 As Integer
            Dim tulkintaIndeksi As Integer
            Dim valiTeksti As String
            Dim ajonKohde As String
            Dim lahteet As String
            Dim vaihdettavat As String
            ' The search is case-sensitive on the original text, so only an upper-case " INNER
            ' JOIN " triggers the rewrite. Without it, or for a type other than SQL Server, the
            ' statement is returned unchanged.
            tulkintaIndeksi = InStr(1, vSQL, " INNER JOIN ")
            If tulkintaIndeksi > 0 Then
                Select Case vTietokannanTyyppi
                    Case SBConst.SBADODatabaseType.SQLServer
                        Indeksi1 = InStr(1, UCase(vSQL), " SET ")
                        ' Only the form where SET follows the join (UPDATE a INNER JOIN b ON ...
                        ' SET ...) is rebuilt; a SET before the join leaves the text as is.
                        If Indeksi1 > tulkintaIndeksi Then
                            Indeksi2 = InStr(tulkintaIndeksi, UCase(vSQL), " SET ")
                            ' Position 8 is just after "UPDATE ", so lahteet is the whole join
                            ' clause up to SET.
                            lahteet = Trim(Mid(vSQL, 8, Indeksi2 - 8))
                            ' Without a " WHERE " after SET, the SET list runs to the end and the
                            ' WHERE part is empty.
                            tulkintaIndeksi = InStr(Indeksi2, UCase(vSQL), " WHERE ")
                            If tulkintaIndeksi = 0 Then tulkintaIndeksi = Len(vSQL) + 1
                            ' vaihdettavat keeps the "SET ..." list and valiTeksti the WHERE
                            ' clause, which is empty when there is none.
                            vaihdettavat = Trim(Mid(vSQL, Indeksi2, tulkintaIndeksi - Indeksi2))
                            valiTeksti = Trim(Mid(vSQL, tulkintaIndeksi))
                            ' Indeksi2 + 4 is the space after SET. The target is the text up to
                            ' the first "=" after it, and only the part before a "." is kept as
                            ' the table to update.
                            Indeksi1 = Indeksi2 + 4
                            Indeksi2 = InStr(Indeksi1, vSQL, "=")
                            ajonKohde = Trim(Mid(vSQL, Indeksi1, Indeksi2 - Indeksi1))
                            Indeksi2 = InStr(1, ajonKohde, ".")
                            If Indeksi2 > 0 Then
                                ajonKohde = Trim(Mid(ajonKohde, 1, Indeksi2 - 1))
                            End If
                            ' Example: "UPDATE a INNER JOIN b ON a.id=b.id SET a.x=b.y WHERE
                            ' b.z=1" gives target "a" and is joined through YLEYhdistaMJ into
                            ' "UPDATE a SET a.x=b.y FROM a INNER JOIN b ON a.id=b.id WHERE b.z=1".
                            DBMuunnaUPDATELauseADOMuotoon = "UPDATE"
                            DBMuunnaUPDATELauseADOMuotoon = YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, ajonKohde, " ")
                            DBMuunnaUPDATELauseADOMuotoon = YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, vaihdettavat, " ")
                            DBMuunnaUPDATELauseADOMuotoon = YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, lahteet, " FROM ")
                            DBMuunnaUPDATELauseADOMuotoon = YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, valiTeksti, " ")
                        Else
                            DBMuunnaUPDATELauseADOMuotoon = vSQL
                        End If
                    Case Else
                        DBMuunnaUPDATELauseADOMuotoon = vSQL
                End Select
            Else
                DBMuunnaUPDATELauseADOMuotoon = vSQL
            End If
        End Function

        Private Shared Function DBTarkastaLoppuPuolipiste(ByVal vLause As String) As String
            ' Removes only one semicolon, and only when it is the very last character: "x;;"
            ' becomes "x;", and "x; " is returned as is.
            If Right(vLause, 1) = ";" Then
                DBTarkastaLoppuPuolipiste = Left(vLause, Len(vLause) - 1)
            Else
                DBTarkastaLoppuPuolipiste = vLause
            End If
        End Function

        ''' <summary>
        ''' function jättää SB_SRVC(tyyppi,lauseke) -kohdista sql:ään
        ''' vain tietokantatyypin mukaiset lausekkeet
        ''' </summary>
        ''' <param name="vSQL">sisääntulee sql-määritys, joko access-kamaa
        ''' tai ms sql -kamaa</param>
        ''' <param name="vTietoKantaTyyppi">enumeraatio, joka kertoo mitä tietokantatyyppiä
        ''' tässä nyt sitten mennään</param>
        ''' <returns>funktio palauttaa tietokantatyypin mukaisen lauseen</returns>
        ''' <remarks>dependencies: SBDBSQL.SQLOnkoLainausMerkkiPaalla, 
        ''' SBDBSQL.SQLPalautaTKTyypinNumeroTekstina, SBDBSQL.SQLPalautaLopetusSulku</remarks>
        Public Shared Function SQLTKTyypinMukaisetKomennotAseta(ByVal vSQL As String, ByVal vTietoKantaTyyppi As Integer) As String
            ' Each unquoted SB_SRVC(type,expression) block is replaced by its expression when type
            ' names the target database, and removed entirely otherwise. Example for SQL Server:
            ' "SELECT SB_SRVC(SQLSERVER,GETDATE()) AS d" becomes "SELECT GETDATE() AS d"; for
            ' Access the same text becomes "SELECT  AS d".
            Dim selectYhdistaja As String = "SB_SRVC("
            Dim alkuosa As String
            Dim vastine1 As String
            Dim vastine2 As String
            Dim loppuosa As String
            Dim vTeksti As String
            Dim vLastKey As String
            Dim splitKohta As Integer 'erottavan pilkun kohta sulun sisällä
            Dim sijainti As Integer
            Dim sijainti2 As Integer
            ' The type part must equal this name ("ACCESS" or "SQLSERVER"), compared in upper
            ' case, and it has to follow the "(" with no spaces.
            Dim vEtsittava As String = SQLPalautaTKTyypinNumeroTekstina(vTietoKantaTyyppi)
            vTeksti = UCase(selectYhdistaja)
            vLastKey = UCase(vSQL)
            vastine1 = vSQL
            sijainti = 1
            Do While InStr(sijainti, vLastKey, vTeksti, CompareMethod.Binary)
                sijainti = InStr(sijainti, vLastKey, vTeksti, CompareMethod.Binary)
                If Not SQLOnkoLainausMerkkiPaalla(vLastKey, sijainti) Then
                    alkuosa = Left(vastine1, sijainti - 1)
                    ' sijainti2 is the ")" that closes the block, found with quote-aware depth
                    ' counting; in the example above it is 35, past the nested GETDATE().
                    sijainti2 = SQLPalautaLopetusSulku(vLastKey, sijainti + Len(selectYhdistaja))
                    ' This slice runs beyond the block, but it is used only to find the first
                    ' comma, whose offset from sijainti is splitKohta (18 in the example).
                    Dim valiTeksti As String = Mid(vastine1, sijainti, sijainti2 - 1)
                    loppuosa = Right(vastine1, Len(vastine1) - sijainti2)
                    splitKohta = InStr(valiTeksti, ",")

                    ' Left(valiTeksti, splitKohta - 1) is "SB_SRVC(" plus the type name. The kept
                    ' expression is the text after that comma up to, but not including, the
                    ' closing parenthesis: in the example, 9 characters from position 26,
                    ' "GETDATE()".
                    If UCase(Left(valiTeksti, splitKohta - 1)) = UCase(selectYhdistaja & vEtsittava) Then
                        'tiedetään että ei ole case-sensitiviteetiltaan sama
                        vastine2 = Mid(vSQL, sijainti + splitKohta, sijainti2 - splitKohta - sijainti)
                    Else
                        vastine2 = ""
                    End If
                    ' The whole block, from "SB_SRVC(" to its ")", is swapped for vastine2 or
                    ' dropped, and the search resumes one character on, so later blocks in the
                    ' kept expression are still found.
                    vSQL = alkuosa & vastine2 & loppuosa
                    sijainti = sijainti + 1
                    vLastKey = UCase(vSQL)
                    vastine1 = vSQL
                Else
                    sijainti = sijainti + 1
                End If
            Loop
            SQLTKTyypinMukaisetKomennotAseta = vSQL
        End Function

        ''' <summary>
        ''' muuntaa formatn-funktiot accessin ymmärtämään
        ''' iif-muotoon
        ''' </summary>
        ''' <param name="vLause">daosql-lause</param>
        ''' <returns>access-sql-lause</returns>
        ''' <remarks>dependencies: SBDBSQL.SQLOnkoLainausMerkkiPaalla,
        ''' SBDBSQL.SQLOnkoSamanSulkuRajauksenSisalla</remarks>
        Public Shared Function SQLAccessFormatNKonvertointi(ByVal vLause As String) As String
            ' Rewrites each unquoted FORMATN(x) as IIF(X Is Null,0,x). The tested copy of the
            ' argument comes from the upper-cased text, so it appears in upper case, while the
            ' returned copy keeps its case. Example: "SELECT FORMATN(t.n) FROM t" becomes "SELECT
            ' IIF(T.N Is Null,0,t.n) FROM t".
            Dim sulkuAvaaja As Integer
            Dim sulkuSulkeja As Integer
            Dim temp3 As Integer
            Dim vastine1, vastine2 As String
            Dim temp2 As String
            Dim vLastKey As String
            Dim hakutermi As String = "FORMATN("

            vLastKey = UCase(vLause)
            temp2 = vLause
            sulkuAvaaja = 1
            Do While InStr(sulkuAvaaja, vLastKey, hakutermi, CompareMethod.Binary)
                sulkuAvaaja = InStr(sulkuAvaaja, vLastKey, hakutermi, CompareMethod.Binary)
                If Not SQLOnkoLainausMerkkiPaalla(vLastKey, _
                sulkuAvaaja) Then
                    Dim teksti2 As String
                    ' Starts from the first ")" after the opening and moves to later ones until
                    ' the span from FORMATN( through that ")" is balanced, which finds the right
                    ' closing parenthesis even when the argument has calls of its own.
                    sulkuSulkeja = InStr(sulkuAvaaja + _
                    Len(hakutermi), vLastKey, ")", CompareMethod.Binary)

                    Do Until SQLOnkoSamanSulkuRajauksenSisalla( _
                    vLastKey, sulkuAvaaja, sulkuSulkeja + 1)
                        temp3 = sulkuSulkeja + 1
                        sulkuSulkeja = InStr(temp3, vLastKey, ")", CompareMethod.Binary)
                    Loop
                    teksti2 = Mid(vLastKey, sulkuAvaaja + Len(hakutermi), sulkuSulkeja - (sulkuAvaaja + Len(hakutermi)))
                    ' The original argument and its ")" stay in place in vastine2 and become the
                    ' third IIF argument, so the closing parenthesis is reused rather than added.
                    vastine1 = Left(temp2, sulkuAvaaja - 1) & "IIF" & "(" & teksti2 & " Is Null,0,"
                    vastine2 = Right(temp2, Len(vLause) - sulkuAvaaja - Len(hakutermi) + 1)
                    vLause = vastine1 & vastine2
                    ' Resuming inside the new IIF lets FORMATN calls nested in the argument, now
                    ' present in both copies, be converted on later passes.
                    sulkuAvaaja = sulkuAvaaja + Len("IIF")

                    vLastKey = UCase(vLause)
                    temp2 = vLause
                Else
                    sulkuAvaaja = sulkuAvaaja + 1
                End If
            Loop
            SQLAccessFormatNKonvertointi = vLause

        End Function

        ''' <summary>
        ''' muuntaa lauseen omat funktiot access-muotoon
        ''' </summary>
        ''' <param name="vLause">muunnettava lause</param>
        ''' <returns>access-tietokantaan sopiva lause</returns>
        ''' <remarks>dependencies: SBDBSQL.SQLVaihdaKomentoSarja, SBDBSQL.SQLAccessFormatNKonvertointi</remarks>
        Private Shared Function AccessKonvertoinnit(ByVal vLause As String) As String
            ' FORMATD(x) becomes FORMAT(x,'ddddd'): the closing parenthesis at the same depth is
            ' replaced by the format argument plus ")".
            AccessKonvertoinnit = SQLVaihdaKomentoSarja(vLause, "FORMATD(", "FORMAT(", ")", ",'ddddd')")
            ' The two follow-up pairs map "," and ")" to themselves, so COALESCE is only renamed
            ' to NZ.
            AccessKonvertoinnit = SQLVaihdaKomentoSarja(AccessKonvertoinnit, "COALESCE(", "NZ(", ",", ",", ")", ")")
            AccessKonvertoinnit = SQLVaihdaKomentoSarja(AccessKonvertoinnit, "FORMATS(", "CSTR(")
            AccessKonvertoinnit = SQLVaihdaKomentoSarja(AccessKonvertoinnit, "FORMATPVM(", "FIX(")
            ' FORMATN is handled last by its own function, because the argument has to appear
            ' twice, which fixed token replacements cannot produce.
            AccessKonvertoinnit = SQLAccessFormatNKonvertointi(AccessKonvertoinnit)
        End Function

        ''' <summary>
        ''' muuntaa lauseen omat funktiot sql server -muotoon
        ''' </summary>
        ''' <param name="vLause">muunnettava lause</param>
        ''' <returns>sql server -tietokantaan sopiva lause</returns>
        ''' <remarks></remarks>
        Private Shared Function SQLServerKonvertoinnit(ByVal vLause As String) As String
            ' IIF(c,a,b) becomes " CASE WHEN c THEN a ELSE b END ": the first and second commas at
            ' the IIF's own depth, then its closing parenthesis, are replaced in turn, so
            ' "IIF(x>0,1,0)" gives " CASE WHEN x>0 THEN 1 ELSE 0 END ". Both comma searches start
            ' from the same point; the second finds the next comma because the first is already
            ' gone.
            SQLServerKonvertoinnit = SQLVaihdaKomentoSarja(vLause, _
            "IIF(", " CASE WHEN ", ",", " THEN ", ",", " ELSE ", ")", " END ")
            ' Only the function head is renamed here; the argument and closing parenthesis stay,
            ' giving CONVERT(Int,x).
            SQLServerKonvertoinnit = SQLVaihdaLainaustenUlkopuolisetMerkit(SQLServerKonvertoinnit, _
            "CLNG(", "CONVERT(Int,")
            SQLServerKonvertoinnit = SQLVaihdaLainaustenUlkopuolisetMerkit(SQLServerKonvertoinnit, _
                    "CDBL(", "CONVERT(float,")
            ' The head maps to itself and only its closing parenthesis changes, turning
            ' ISNUMERIC(x) into the comparison ISNUMERIC(x) = 1.
            SQLServerKonvertoinnit = SQLVaihdaKomentoSarja(SQLServerKonvertoinnit, "ISNUMERIC(", "ISNUMERIC(", ")", ") = 1")
            ' Converting a datetime to float and taking FLOOR drops the fraction of the day, so
            ' FORMATD keeps only the date.
            SQLServerKonvertoinnit = SQLVaihdaKomentoSarja(SQLServerKonvertoinnit, _
            "FORMATD(", "CONVERT(dateTime,FLOOR(CONVERT(Float,", ")", ")))")
            SQLServerKonvertoinnit = SQLVaihdaKomentoSarja(SQLServerKonvertoinnit, _
            "FORMATS(", "COALESCE(", ")", ",'')") 'tilalle table.field
            SQLServerKonvertoinnit = SQLVaihdaKomentoSarja(SQLServerKonvertoinnit, _
            "FORMATN(", "COALESCE(", ")", ",0)") 'tilalle table.field
            ' ROUND with a third argument of 1 truncates, so FORMATPVM(x) becomes the whole-number
            ' part of x as a float.
            SQLServerKonvertoinnit = SQLVaihdaKomentoSarja(SQLServerKonvertoinnit, _
            "FORMATPVM(", "ROUND(CONVERT(FLOAT,", ")", "),0,1)")
        End Function

        ''' <summary>
        ''' funktio vaihtaa komentokohtien sarjan toiseksi
        ''' kohta x:1 korvataan kohdalla y:1 ja jos on annettu muita 
        ''' korvausehdokkaita niin suoritetaan korvaukset 
        ''' lainausmerkkien ulkopuolella samassa sulkurajauksessa
        ''' </summary>
        ''' <param name="valiTeksti">teksti, jossa vaihdot tehdään</param>
        ''' <param name="valiEtsittava1">1: korvattava kohta</param>
        ''' <param name="valiKorvattava1">1: korvaava kohta</param>
        ''' <param name="valiEtsittava2">2: seuraava korvattava kohta (optionaalinen)</param>
        ''' <param name="valiKorvattava2">2: seuraava vastine</param>
        ''' <param name="valiEtsittava3">3: seuraava korvattava kohta (optionaalinen)</param>
        ''' <param name="valiKorvattava3">3: seuraava vastine</param>
        ''' <param name="valiEtsittava4">4: seuraava korvattava kohta (optionaalinen)</param>
        ''' <param name="valiKorvattava4">4: seuraava vastine</param>
        ''' <returns>sama teksti, mutta korvaukset tehty</returns>
        ''' <remarks>dependencies:SBDBSQL.SQLOnkoLainausMerkkiPaalla, 
        ''' SBDBSQL.SQLVaihdaMerkkiSulkujenUlkopuolinen</remarks>
        Public Shared Function SQLVaihdaKomentoSarja(ByVal valiTeksti As String, ByVal valiEtsittava1 As String, _
                                            ByVal valiKorvattava1 As String, Optional ByVal valiEtsittava2 As String = "", _
                 Optional ByVal valiKorvattava2 As String = "", Optional ByVal valiEtsittava3 As String = "", _
                 Optional ByVal valiKorvattava3 As String = "", Optional ByVal valiEtsittava4 As String = "", _
                 Optional ByVal valiKorvattava4 As String = "") As String
            ' The head pattern uses the same upper-cased search and quote rule as
            ' SQLVaihdaLainaustenUlkopuolisetMerkit. Each replaced head then triggers up to three
            ' single follow-up replacements, all searched from just after the inserted head and
            ' taken only at that depth, which for a head ending in "(" means the function's own
            ' argument list.
            Dim valiSijainti As Integer
            Dim valiTeksti1, valiTeksti2, valiTeksti3, vTeksti4, vTeksti5 As String
            Dim valiCase2 As Boolean = True 'binary = false vs dbtextcompare = true
            vTeksti4 = valiTeksti
            If valiCase2 Then
                vTeksti5 = UCase(valiEtsittava1)
                valiTeksti3 = UCase(vTeksti4)
                valiTeksti2 = vTeksti4
            Else
                vTeksti5 = valiEtsittava1
                valiTeksti3 = vTeksti4
                valiTeksti2 = vTeksti4
            End If
            valiSijainti = 1
            Do While InStr(valiSijainti, valiTeksti3, vTeksti5, CompareMethod.Binary)
                valiSijainti = InStr(valiSijainti, valiTeksti3, vTeksti5, CompareMethod.Binary)
                If Not SQLOnkoLainausMerkkiPaalla(valiTeksti3, valiSijainti) Then
                    valiTeksti1 = Left(valiTeksti2, valiSijainti - 1) & valiKorvattava1
                    valiTeksti2 = Right(valiTeksti2, Len(vTeksti4) - valiSijainti - Len(valiEtsittava1) + 1)
                    vTeksti4 = valiTeksti1 & valiTeksti2
                    ' Advancing past the inserted head keeps identity heads such as "ISNUMERIC("
                    ' from matching again forever, while calls nested inside the arguments are
                    ' still found on later passes.
                    valiSijainti = valiSijainti + Len(valiKorvattava1)
                    ' Len's result is used as a Boolean: patterns 2 and 3 are skipped when empty
                    ' or only spaces, pattern 4 only when empty.
                    If Len(Trim(valiEtsittava2)) Then vTeksti4 = SQLVaihdaMerkkiSulkujenUlkopuolinen(vTeksti4, valiEtsittava2, valiKorvattava2, valiSijainti)
                    If Len(Trim(valiEtsittava3)) Then vTeksti4 = SQLVaihdaMerkkiSulkujenUlkopuolinen(vTeksti4, valiEtsittava3, valiKorvattava3, valiSijainti)
                    If Len(valiEtsittava4) Then vTeksti4 = SQLVaihdaMerkkiSulkujenUlkopuolinen(vTeksti4, valiEtsittava4, valiKorvattava4, valiSijainti)
                    If valiCase2 Then
                        valiTeksti3 = UCase(vTeksti4)
                    Else
                        valiTeksti3 = vTeksti4
                    End If
                    valiTeksti2 = vTeksti4
                Else
                    valiSijainti = valiSijainti + 1
                End If
            Loop
            SQLVaihdaKomentoSarja = vTeksti4
        End Function

        ''' <summary>
        ''' Toiminto vaihtaa tekstin sisällä olevan merkin toiseksi 
        ''' lainausmerkkien ulkopuolella samassa sulkurajauksessa
        ''' </summary>
        ''' <param name="valiTeksti">tuloteksti, jossa vaihdot tehdään</param>
        ''' <param name="valiEtsittava">etsittävä merkki/teksti joka korvataan</param>
        ''' <param name="valiKorvattava">merkki/teksti joka tilalle vaihdetaan</param>
        ''' <param name="vAloitetaan">kohta, josta haku aloitetaan</param>
        ''' <returns>samanlainen teksti kuin valiTeksti, mutta korvaus tehty</returns>
        ''' <remarks>dependencies:SBDBSQL.SQLOnkoLainausMerkkiPaalla, 
        ''' SBDBSQL.SQLOnkoSamanSulkuRajauksenSisalla</remarks>
        Public Shared Function SQLVaihdaMerkkiSulkujenUlkopuolinen( _
                            ByVal valiTeksti As String, _
                ByVal valiEtsittava As String, _
                                ByVal valiKorvattava As String, _
                            ByVal vAloitetaan As Integer) As String
            ' Replaces only the first match at or after vAloitetaan that is outside quotes and at
            ' zero net parenthesis depth counted from vAloitetaan. Matches inside nested
            ' parentheses or quotes are passed over one character at a time, and if none qualifies
            ' the text is returned unchanged.
            Dim valiSijainti As Integer
            Dim valiTeksti1, valiTeksti2, valiTeksti3, vTeksti4, vTeksti5 As String
            Dim valiCase2 As Boolean = True 'binary = false vs dbtextcompare = true
            vTeksti4 = valiTeksti
            If valiCase2 Then
                vTeksti5 = UCase(valiEtsittava)
                valiTeksti3 = UCase(vTeksti4)
                valiTeksti2 = vTeksti4
            Else
                vTeksti5 = valiEtsittava
                valiTeksti3 = vTeksti4
                valiTeksti2 = vTeksti4
            End If
            valiSijainti = vAloitetaan
            Do While InStr(valiSijainti, valiTeksti3, vTeksti5, CompareMethod.Binary)
                valiSijainti = InStr(valiSijainti, valiTeksti3, vTeksti5, CompareMethod.Binary)
                If Not SQLOnkoLainausMerkkiPaalla(valiTeksti3, valiSijainti) Then
                    ' Depth is counted from vAloitetaan, not from the start of the text. When a
                    ' caller passes the position just after an opening "(", only commas in that
                    ' argument list qualify, and so does the ")" that closes it, since everything
                    ' before it balances.
                    If SQLOnkoSamanSulkuRajauksenSisalla(valiTeksti3, vAloitetaan, _
                    valiSijainti) Then
                        valiTeksti1 = Left(valiTeksti2, valiSijainti - 1) & valiKorvattava
                        valiTeksti2 = Right(valiTeksti2, Len(vTeksti4) - valiSijainti - Len(valiEtsittava) + 1)
                        vTeksti4 = valiTeksti1 & valiTeksti2
                        valiSijainti = valiSijainti + Len(valiKorvattava)
                        valiTeksti2 = vTeksti4
                        If valiCase2 Then
                            valiTeksti3 = UCase(vTeksti4)
                            ' Leaving after one replacement lets callers pass the same pattern
                            ' twice, as SQLServerKonvertoinnit does with "," for IIF, to hit
                            ' successive occurrences.
                            Exit Do
                        Else
                            valiTeksti3 = vTeksti4
                            Exit Do
                        End If
                    Else
                        valiSijainti = valiSijainti + 1
                    End If
                Else
                    valiSijainti = valiSijainti + 1
                End If
            Loop
            SQLVaihdaMerkkiSulkujenUlkopuolinen = vTeksti4
        End Function

        ''' <summary>
        ''' Funktio palauttaa tietokantatyypin numeron perusteella
        ''' tietokantaohjelman nimen tekstinä
        ''' </summary>
        ''' <param name="vTietoKantaTyyppi">enumeraatio, joka kertoo mitä tietokantatyyppiä
        ''' tässä nyt sitten mennään</param>
        ''' <returns>target-tietokantaohjelmaviite</returns>
        ''' <remarks></remarks>
        Public Shared Function SQLPalautaTKTyypinNumeroTekstina(ByVal vTietoKantaTyyppi As Integer) As String
            ' Access and SQL Server map to the names written inside SB_SRVC(...); any other value
            ' returns an empty string.
            Dim vTyyppiTeksti As String = ""
            Select Case vTietoKantaTyyppi
                Case SBConst.SBADODatabaseType.Access
                    vTyyppiTeksti = "ACCESS"
                Case SBConst.SBADODatabaseType.SQLServer
                    vTyyppiTeksti = "SQLSERVER"
            End Select
            Return vTyyppiTeksti
        End Function

        ''' <summary>
        ''' funktio, joka hakee halutun sulun vastineen
        ''' sulkevan sulun
        ''' </summary>
        ''' <param name="vTeksti">teksti, josta sulkua haetaan</param>
        ''' <param name="vAloitusSulkuSijainti">kohta, josta haku aloitetaan</param>
        ''' <returns>vastesulun kohdan, -1 jos ei löydy</returns>
        ''' <remarks>dependencies:SBDBSQL.SqlOnkoLainausmerkkiPaalla(ByVal vTeksti As String, ByVal vMerkki As Integer)</remarks>
        Public Shared Function SQLPalautaLopetusSulku(ByVal vTeksti As String, _
                                ByVal vAloitusSulkuSijainti As Integer) As Integer
            ' Scans from the character after vAloitusSulkuSijainti, so that position itself is
            ' never examined. Depth starts at 0; unquoted "(" raises it and ")" lowers it, and the
            ' first ")" that takes it to -1 is returned as the close of the enclosing level, or -1
            ' if the text ends first. Example: "f(a(b)c)d" from 2 passes the inner pair at 4 and 6
            ' and returns 8.
            Dim sulkuSulkeja As Integer = 0
            Dim vEtsitty As String
            Dim vSijainti As Integer
            Dim pitSijainti As Integer
            Dim pitTeksti As Integer
            pitTeksti = Len(vTeksti)
            pitSijainti = -1
            For vSijainti = vAloitusSulkuSijainti + 1 To pitTeksti
                vEtsitty = Mid(vTeksti, vSijainti, 1)
                ' Parentheses inside string literals are ignored; each test rescans the text from
                ' its start.
                If Not SQLOnkoLainausMerkkiPaalla(vTeksti, vSijainti) Then
                    Select Case vEtsitty
                        Case Is = "("
                            sulkuSulkeja = sulkuSulkeja + 1
                        Case Is = ")"
                            sulkuSulkeja = sulkuSulkeja - 1
                            If sulkuSulkeja = -1 Then
                                pitSijainti = vSijainti
                                Exit For
                            End If
                        Case Else
                            'ei tehdä mitään
                    End Select
                End If
            Next vSijainti
            SQLPalautaLopetusSulku = pitSijainti
        End Function

    End Class
End Namespace
