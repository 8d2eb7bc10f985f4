Imports System.Text
Imports talnotec.Common.Bus
Imports talnotec.Common
Imports System.Web.Services
Imports System.Web.Services.Protocols

Imports System.Web
Imports System.Xml.Serialization
Imports System.Xml

Namespace QuariRex

Partial Public Class clsBAssembly
    Inherits Object

    Public SBErr As New SBWebErr

    'KOODATTU: 04.03.2011
    Private Function UpdateBuildingElementComponentFactorWithWhere(ByVal viSession As ciSession, _
                                                                    ByVal vFactor As Double, _
                                                                    ByVal vWhere As String, _
                                                                    ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' Puts vFactor into the Menekki column of every RAErittely row that matches vWhere. vWhere
        ' is appended as it stands after WHERE, so it must be a complete SQL condition without the
        ' keyword, e.g. "RaErittely_ID = 7". The statement runs on proDBPort's current connection
        ' and transaction. It returns True whenever SQLExecute reports something other than -1, so
        ' matching zero rows still counts as success.
        Dim sSQL As New System.Text.StringBuilder

        Try

            ' SBFormat.BusToSQL_Dbl turns the Double into its SQL literal. For vFactor 2.5 and
            ' vWhere "RaErittely_ID = 7", the statement is UPDATE RAERittely WITH (ROWLOCK) SET
            ' Menekki = <formatted 2.5> WHERE RaErittely_ID = 7.
            sSQL.Append("UPDATE RAERittely WITH (ROWLOCK) SET Menekki = " & SBFormat.BusToSQL_Dbl(vFactor) & " WHERE ")
            sSQL.Append(vWhere)

            If proDBPort.SQLExecute(sSQL.ToString(), proDBPort.Connection, proDBPort.Transaction) > -1 Then
                Return True
            Else
                UpdateBuildingElementComponentFactorWithWhere = False
                ' The database port's error is copied into this object's SBErr so the caller can
                ' read the reason after getting False. The number and text are also written to the
                ' log.
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("UpdateBuildingElementComponentFactorWithWhere", _
                                      "Error in updating buildingelement component factor", _
                                      proDBPort.SBErr.VirheNro.ToString, _
                                      proDBPort.SBErr.Virheteksti.ToString)
                Exit Function
            End If

        Catch ex As Exception
            UpdateBuildingElementComponentFactorWithWhere = False
            ' Any exception becomes a generic server error with fault code Client.Unexpected, and
            ' the method returns False. The log gets both the message and the base exception text.
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("UpdateBuildingElementComponentFactorWithWhere", _
                                  "Error in updating buildingelement component factor", _
                                  ex.Message.ToString, _
                                  ex.GetBaseException.ToString)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Removes the RaErittely rows that match the caller-supplied condition, which is appended as
    ''' it stands after WHERE. This uses the one-argument SQLExecute overload, not the one that
    ''' passes proDBPort.Connection and Transaction explicitly. As with the update, only a -1 result
    ''' counts as failure. On failure, SBErr and the log get the details.
    ''' </summary>
    Private Function DeleteBuildingElementComponent(ByVal vWhere As String, _
                                                    ByVal voLogiWriter As clsBWriteLog) As Boolean
        Dim sSQL As New System.Text.StringBuilder

        Try
            sSQL.Append("DELETE FROM RaErittely WITH (ROWLOCK) WHERE ")
            sSQL.Append(vWhere)

            If Me.proDBPort.SQLExecute(sSQL.ToString) > -1 Then
                DeleteBuildingElementComponent = True
            Else
                DeleteBuildingElementComponent = False
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("DeleteBuildingElementComponent", _
                                      "Error in deleting buildingelement component", _
                                      proDBPort.SBErr.VirheNro.ToString, _
                                      proDBPort.SBErr.Virheteksti.ToString)
            End If

        Catch ex As Exception
            DeleteBuildingElementComponent = False
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("DeleteBuildingElementComponent exception:", _
                                  "Error in deleting buildingelement component:", _
                                  ex.Message.ToString, _
                                  ex.GetBaseException.ToString)
        End Try

        ' This runs after both the success path and the exception path. It does not affect the
        ' returned value.
        sSQL = Nothing
    End Function

    ''' <summary>
    ''' These values are compared with the RaErittely.Maaralahde column. In this file only
    ''' QS_FORMULA and QS_FACTOR rows lead to location quantity rows being written. Rows with any
    ''' other value keep their stored Menekki and are not expanded per location.
    ''' </summary>
    Public Enum pnuQuantitySource
        QS_INPUT = 0
        QS_DIGITISING = 1
        QS_FORMULA = 2
        QS_FACTOR = 3
        QS_ILINK = 4
        QS_SPACE = 5
        QS_INPUT_BE = 6
    End Enum
    ''' <summary>
    ''' The first five members use the same numbers as the matching pnuQuantitySource members, so a
    ''' stored value reads the same under either enum. QS_SPACE and QS_INPUT_BE have no counterpart
    ''' here.
    ''' </summary>
    Public Enum pnuComponentQuantitySource
        CQS_INPUT = 0
        CQS_DIGITISING = 1
        CQS_FORMULA = 2
        CQS_FACTOR = 3
        CQS_ILINK = 4
    End Enum

    ''' <summary>
    ''' Every query in this class goes through proDBPort and its current Connection and Transaction.
    ''' Whoever builds the object therefore controls the transaction the whole location calculation
    ''' runs in.
    ''' </summary>
    Public Sub New(ByVal voDBPort As SBWebDBPort, ByVal voBYle As clsBYle)
        proDBPort = voDBPort
        proYle = voBYle
    End Sub

    ''' <summary>
    ''' Recomputes the location-based quantity rows for one Rakenne. It loads the RaErittely rows
    ''' and deletes existing quantities of formula and factor rows. It loads RaSijainti and
    ''' evaluates each formula with X set to the summed location Maara, then writes Menekki back. It
    ''' inserts one quantity row per location and deletes rows that were not recreated. Last, it
    ''' stamps the touched MaaraRivi rows. A non-empty vRAErittelyLisaWhere narrows every RaErittely
    ''' query and skips the X and Rakenne variable setup. Returns False if any step fails.
    ''' </summary>
    Public Function RakenneSijainnitRatkaise(ByVal viSession As ciSession, _
                                                 ByVal vRakenneID As Object, _
                                                 ByVal vRAErittelyLisaWhere As String, _
                                                 ByVal vOletusSijaintiTunnus As String, _
                                                 ByVal voLogiWriter As clsBWriteLog) As Boolean
        ' This is the value the method returns. Each step overwrites it, and a failing step sets
        ' it False, which the loops and later blocks check before continuing.
        Dim visValid As Boolean
        Dim vOlemassaDS As New DataSet
        Dim vMRSijainnitDS As New DataSet
        ' Holds the distinct Maararivi_ID values, as strings, of the RaErittely rows that got
        ' location quantities. Each value is also its own key, which is how duplicates are
        ' detected. The list feeds the final AikaLeima update.
        Dim vMuutettutMRRivitIDt As Collection
        ' A fresh collection is made for each RaErittely row being expanded. It gathers the IDs
        ' that RakenneSijaintiRatkaise reports for the inserted location rows. Rows of that
        ' RaErittely whose MRSijainti_ID is not in this collection are then deleted.
        Dim vcMRSijainnitIDt As Collection
        Dim visLoadSuccess As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim vSourceApplication As String
        Dim vKaavaMaaraLahde As pnuQuantitySource
        Dim vKaava As String
        Dim visXUsedInFormula As Boolean
        Dim vXPrice As Double
        Dim vMenekki As Double
        Dim vRakennemittaArvotKAAVA As String
        Dim vWhere As New System.Text.StringBuilder
        Dim vRakennemittaAssembliesSELECT As New System.Text.StringBuilder
        Dim vRakennemittaTablesSELECT As New System.Text.StringBuilder
        Dim vMRRivitWHERE As New System.Text.StringBuilder
        Dim vRESTRICTIONSSELECT As New System.Text.StringBuilder
        Dim vMRSIJAINTIWHERE As System.Text.StringBuilder
        Dim vRELATIONSSELECT As New System.Text.StringBuilder
        Dim vSELECT As New System.Text.StringBuilder
        Dim voExpr As SBExpression = Nothing
        ' The sum of RaSijainti.Maara over the Rakenne's locations. It is accumulated only when
        ' vRAErittelyLisaWhere is empty, so with an extra filter it stays 0 and formula results
        ' are used as Menekki undivided.
        Dim vRASijaintiCount As Double

        Try

            'Haetaan relatedataseteihin rakenteen määrärivien määrien laskentaan tarvittava data
            vSELECT.Append("SELECT * FROM RaErittely WITH (ROWLOCK) WHERE RaErittely.Rakenne_ID = ")
            ' vRakenneID is formatted as an integer SQL literal, so an Object holding a number or
            ' numeric text can be passed.
            vSELECT.Append(YLEFormatSQLN(vRakenneID, enuBDataType.pnuInteger, Nothing))

            'Onko mahdollisesti tehty lisärajaus
            If Len(Trim(vRAErittelyLisaWhere)) > 0 Then
                vSELECT.Append(" AND ")
                vSELECT.Append(vRAErittelyLisaWhere)
            End If

            ' A FillDataset call that succeeds but leaves an invalid dataset gives only a generic
            ' server error with no log entry. A FillDataset failure copies the port's error into
            ' SBErr and logs it.
            If Me.proDBPort.FillDataset(vOlemassaDS, vSELECT.ToString(), "RaErittely", proDBPort.Connection, proDBPort.Transaction) = True Then
                If YLEIsObjValid(vOlemassaDS) = True Then
                    visLoadSuccess = True
                    visValid = True
                Else
                    visLoadSuccess = False
                    visValid = False
                    SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                End If
            Else
                SBErr.AsetaVirheO(proDBPort.SBErr)
                visLoadSuccess = False
                visValid = False
                voLogiWriter.WriteLog("RakenneSijainnitRatkaise RaErittely haussa virhe", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti, "")
            End If

            ' Everything that follows depends on the RaErittely rows having loaded; otherwise
            ' visValid stays False and the method falls through to cleanup.
            If visLoadSuccess = True Then

                'Tarvitaanko rakennemitat asettaa muuttujiksi?
                If Len(Trim(vRAErittelyLisaWhere)) <= 0 Then

                    ' Without an extra filter, this collects the IDs of formula rows whose Kaava
                    ' text contains no X. The check is InStr on the upper-cased text, so any x or
                    ' X anywhere counts. Example: rows 10 (Kaava "2*A"), 11 (Kaava "X*3") and 12
                    ' (a factor row) give the list "10". Row 10 is then kept out of the deletion
                    ' below.
                    For i = 0 To vOlemassaDS.Tables("RaErittely").Rows.Count - 1
                        If vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maaralahde") = pnuQuantitySource.QS_FORMULA Then
                            vRakennemittaArvotKAAVA = YLEFormatS(vOlemassaDS.Tables("RaErittely").Rows(i).Item("Kaava"))
                            If InStr(UCase(vRakennemittaArvotKAAVA), "X") = 0 Then
                                If vRakennemittaAssembliesSELECT.Length > 0 Then
                                    vRakennemittaAssembliesSELECT.Append(", ")
                                End If
                                vRakennemittaAssembliesSELECT.Append(YLEFormatSQLN(vOlemassaDS.Tables("RaErittely").Rows(i).Item("RAErittely_ID"), enuBDataType.pnuInteger, Nothing))
                            End If
                        End If
                    Next
                    If vRakennemittaAssembliesSELECT.Length > 0 Then
                        ' Builds the exclusion clause, e.g. "RaErittely.RaErittely_ID NOT IN
                        ' (10)". It stays empty when no formula row lacks X.
                        vRakennemittaTablesSELECT.Append(" RaErittely.RaErittely_ID NOT IN (")
                        vRakennemittaTablesSELECT.Append(vRakennemittaAssembliesSELECT)
                        vRakennemittaTablesSELECT.Append(")")
                    End If
                End If

                ' Builds a condition on RAErittely_ID selecting the Rakenne's formula and factor
                ' rows. Either the caller's extra filter or the NOT IN exclusion is added, never
                ' both, since the extra filter takes precedence. The closing parenthesis is
                ' appended afterwards.
                vRESTRICTIONSSELECT.Append("RAErittely_ID IN(SELECT RAErittely_ID FROM RAErittely WITH (ROWLOCK) WHERE ")

                vRESTRICTIONSSELECT.Append("RaErittely.Rakenne_ID = " + YLEFormatSQLN(vRakenneID, enuBDataType.pnuInteger, Nothing))
                vRESTRICTIONSSELECT.Append(" AND (RaErittely.MaaraLahde = ")
                vRESTRICTIONSSELECT.Append(pnuQuantitySource.QS_FORMULA)
                vRESTRICTIONSSELECT.Append(" OR RaErittely.MaaraLahde = ")
                vRESTRICTIONSSELECT.Append(pnuQuantitySource.QS_FACTOR)
                vRESTRICTIONSSELECT.Append(")")

                'Tehtiinkö lisärajaus
                If Len(Trim(vRAErittelyLisaWhere)) > 0 Then

                    vRESTRICTIONSSELECT.Append(" AND ")
                    vRESTRICTIONSSELECT.Append(vRAErittelyLisaWhere)

                ElseIf vRakennemittaTablesSELECT.Length > 0 Then 'Lisärajausta ei tehty...onko tarvetta erityiskäsittelyyn

                    vRESTRICTIONSSELECT.Append(" AND ")
                    vRESTRICTIONSSELECT.Append(vRakennemittaTablesSELECT)

                End If

                vRESTRICTIONSSELECT.Append(")")

                'Poistetaan rakenteen kaikki määrärivit, joita käyttäjä ei ole kohdistanut määrittämisperusteisiin
                If Not DeleteComponentQuantityWithWhere(viSession, vRESTRICTIONSSELECT.ToString, voLogiWriter) Then
                    ' If the old component quantities cannot be deleted, the locations are not
                    ' loaded and nothing is rewritten, so no new rows are added beside old ones.
                    visValid = False
                    visLoadSuccess = False
                Else
                    visLoadSuccess = True
                End If

                If visLoadSuccess Then
                    'Haetaan relatedataseteihin rakenteen sijainnit käytäjän kohdistamiin rakenneosa-rejisteriin
                    vRELATIONSSELECT.Append("SELECT * FROM RaSijainti WITH (ROWLOCK) WHERE RaSijainti.Rakenne_ID = ")
                    vRELATIONSSELECT.Append(YLEFormatSQLN(vRakenneID, enuBDataType.pnuInteger, Nothing))

                    ' Loads every RaSijainti row of the Rakenne. The caller's extra filter applies
                    ' only to RaErittely, not to locations.
                    If Me.proDBPort.FillDataset(vMRSijainnitDS, vRELATIONSSELECT.ToString(), "RaSijainti", proDBPort.Connection, proDBPort.Transaction) = True Then
                        If YLEIsObjValid(vMRSijainnitDS) = True Then
                            visLoadSuccess = True
                            visValid = True
                        Else
                            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                            visLoadSuccess = False
                            visValid = False
                        End If
                    Else
                        SBErr.AsetaVirheO(proDBPort.SBErr)
                        visLoadSuccess = False
                        visValid = False
                        voLogiWriter.WriteLog("RakenneSijainnitRatkaise RaSijainti haussa virhe", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti, "")
                    End If

                End If

                If visLoadSuccess = True Then
                    'Muodostetaan muuttuvien määrärivien listaan lisättäville kohteille lista id:n uutta käyttöä varten
                    vMuutettutMRRivitIDt = New Collection

                    'Tarvitaanko rakennemitat asettaa muuttujiksi?
                    If Len(Trim(vRAErittelyLisaWhere)) = 0 Then

                        'Rakennemitat
                        If vMRSijainnitDS.Tables("RaSijainti").Rows.Count > 0 Then
                            ' Sums the Maara of every location, e.g. two locations with Maara 3
                            ' and 2.5 give 5.5.
                            For j = 0 To vMRSijainnitDS.Tables("RaSijainti").Rows.Count - 1
                                vRASijaintiCount = vRASijaintiCount + YLEFormatN(vMRSijainnitDS.Tables("RaSijainti").Rows(j).Item("Maara"))
                            Next
                        Else
                            vRASijaintiCount = 0
                        End If

                        ' The expression object exists only when no extra filter was given. With a
                        ' filter, voExpr stays Nothing when the formulas are evaluated below.
                        voExpr = New SBExpression

                        ' The Rakenne's own variables are set first, then X is defined with 0 so
                        ' the assignment below can address it by name.
                        clsBFormula.RakennemittaAsetaMuuttujat(viSession, proDBPort, vRakenneID, voExpr)
                        clsBFormula.KaavaAsetaMuuttuja(voExpr, "X", 0)

                        ' With no locations, or a zero total, X becomes 1 so that formulas using X
                        ' yield a single unit. Otherwise X is the total, e.g. 5.5.
                        If vRASijaintiCount = 0 Then
                            voExpr.Variable("X").Value = 1
                        Else
                            voExpr.Variable("X").Value = YLEFormatN(vRASijaintiCount)
                        End If

                    End If

                    ' Each RaErittely row is handled in turn. A failed update, insert or delete
                    ' stops the loop, and the timestamp step is then skipped because visValid is
                    ' False.
                    For i = 0 To vOlemassaDS.Tables("RaErittely").Rows.Count - 1

                        'Tarkastele määrälähdettä
                        vKaavaMaaraLahde = vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maaralahde")

                        If vKaavaMaaraLahde = pnuQuantitySource.QS_FORMULA Then
                            'Määrälähde on kaava
                            vKaava = YLEFormatS(vOlemassaDS.Tables("RaErittely").Rows(i).Item("Kaava"))
                            ' The formula is evaluated against the shared expression, so every
                            ' formula row sees the same X and Rakenne variables.
                            vXPrice = YLEFormatN(clsBFormula.KaavaRatkaise(voExpr, vKaava), enuBDataType.pnuDouble)

                            ' The flag is set True when the Kaava contains no X, the opposite of
                            ' what its name reads. Only rows with the flag False are expanded per
                            ' location further down.
                            If InStr(UCase(vKaava), "X") = 0 Then
                                'Muokattavassa määrärivin kaavassa ei käytetä X määrälähdettä
                                visXUsedInFormula = True
                            Else
                                'Kaava sisältää määrälähteen joten rakenteen sijaintien registeri on määrän määritysperuste
                                visXUsedInFormula = False
                            End If

                            'Käyttäjän menekin syöttämä määrä kaavasta johdettuna
                            If Double.IsInfinity(vXPrice) Then
                                ' An infinite result, such as one from a division by zero in the
                                ' formula, is stored as a Menekki of 0 instead.
                                vMenekki = 0
                            Else
                                ' Dividing by the location total makes Menekki a per-unit value
                                ' that the per-location step multiplies back. Example: Kaava "X*4"
                                ' with X = 5.5 gives 22, and Menekki = 22 / 5.5 = 4. Locations
                                ' with Maara 3 and 2.5 then get 12 and 10, which again sum to 22.
                                If vRASijaintiCount <> 0 Then
                                    'Rakenteella on määrämitatietoja
                                    vMenekki = vXPrice / vRASijaintiCount
                                Else
                                    'Rakenteelta puuttuu määrämitatiedot
                                    vMenekki = vXPrice
                                End If

                            End If

                            'Muutetaan määrärivin menekki sitä vastaavaksi
                            vWhere = New System.Text.StringBuilder
                            vWhere.Append("RaErittely_ID = ")
                            vWhere.Append(YLEFormatSQLN(vOlemassaDS.Tables("RaErittely").Rows(i).Item("RAErittely_ID"), enuBDataType.pnuInteger, Nothing))

                            ' Writes the computed Menekki and the quantity source back to this
                            ' RaErittely row before its location rows are created from it.
                            If UpdateBuildingElementComponentConsumption(viSession, vWhere.ToString, vKaavaMaaraLahde, vMenekki, voLogiWriter) Then
                                visLoadSuccess = True
                                visValid = True
                            Else
                                visLoadSuccess = False
                                visValid = False
                            End If

                            vWhere = Nothing
                        Else
                            'Määrälähde ei ole kaava, asetetaan kaavassa mahdollinen X:n käytön todennus epätodeksi
                            visXUsedInFormula = False
                            ' Rows that are not formula rows keep the Menekki already stored on
                            ' them. It is passed unchanged to the per-location step.
                            vMenekki = YLEFormatN(vOlemassaDS.Tables("RaErittely").Rows(i).Item("Menekki"))
                        End If

                        If Not visLoadSuccess Then Exit For

                        ' Only rows whose flag is False reach this point: rows that are not
                        ' formula rows, and formula rows whose Kaava contains X. Formula rows
                        ' without X keep just their updated Menekki and their existing location
                        ' rows.
                        If Not visXUsedInFormula Then

                            vcMRSijainnitIDt = Nothing
                            vcMRSijainnitIDt = New Collection

                            If vMRSijainnitDS.Tables("RaSijainti").Rows.Count > 0 Then
                                For j = 0 To vMRSijainnitDS.Tables("RaSijainti").Rows.Count - 1

                                    ' The Maararivi_ID is added only if it is not already a key,
                                    ' so a MaaraRivi shared by several RaErittely rows or
                                    ' locations appears once in the timestamp list.
                                    If YLEPalautaCollectionItemKeylla(vMuutettutMRRivitIDt, YLEFormatS(vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maararivi_ID")), voLogiWriter) Is Nothing Then
                                        vMuutettutMRRivitIDt.Add(YLEFormatS(vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maararivi_ID")), YLEFormatS(vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maararivi_ID")))
                                    End If

                                    Try
                                        ' If reading SourceApplication throws, for example because
                                        ' the column is not in the loaded table, an empty source
                                        ' is used instead.
                                        vSourceApplication = YLEFormatS(vMRSijainnitDS.Tables("RaSijainti").Rows(j).Item("SourceApplication"))
                                    Catch exSource As Exception
                                        vSourceApplication = ""
                                    End Try

                                    ' One quantity row is written for this RaErittely row and
                                    ' location, with the location's SIJAINTI_TUNNUS, Maara,
                                    ' Osamitta_ID and KalusteVaruste_ID. The returned ID goes into
                                    ' vcMRSijainnitIDt, and the ByRef flag may be updated by the
                                    ' callee.
                                    If Not RakenneSijaintiRatkaise(viSession, _
                                                                    YLEFormatN(vRakenneID, enuBDataType.pnuInteger), _
                                                                    vOlemassaDS.Tables("RaErittely").Rows(i).Item("RAErittely_ID"), _
                                                                    vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maararivi_ID"), _
                                                                    vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maaralahde"), _
                                                                    vMenekki, _
                                                                    vOlemassaDS.Tables("RaErittely").Rows(i).Item("Kaava"), _
                                                                    vMRSijainnitDS.Tables("RaSijainti").Rows(j).Item("SIJAINTI_TUNNUS"), _
                                                                    vMRSijainnitDS.Tables("RaSijainti").Rows(j).Item("Maara"), _
                                                                    vcMRSijainnitIDt, _
                                                                    vMuutettutMRRivitIDt, _
                                                                    visXUsedInFormula, _
                                                                    vMRSijainnitDS.Tables("RaSijainti").Rows(j).Item("Osamitta_ID"), _
                                                                    vMRSijainnitDS.Tables("RaSijainti").Rows(j).Item("KalusteVaruste_ID"), _
                                                                    vSourceApplication, _
                                                                    vOletusSijaintiTunnus, _
                                                                    voLogiWriter) Then

                                        ' A failure leaves the inner loop. The check after the
                                        ' loop then also leaves the outer loop, so no further
                                        ' RaErittely rows are processed.
                                        visValid = False
                                        Exit For
                                    Else
                                        'Kun kaavassa kerran käytetty X, määrälähde ja menekki määritetään vain yhdessä kohteessa
                                        If visXUsedInFormula Then Exit For
                                    End If

                                Next

                                If visValid = False Then Exit For

                            Else

                                'Kirjoitetaan yksi määrärivi, vaikkei sijainteja olisikaan olemassa.
                                If YLEPalautaCollectionItemKeylla(vMuutettutMRRivitIDt, YLEFormatS(vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maararivi_ID")), voLogiWriter) Is Nothing Then
                                    vMuutettutMRRivitIDt.Add(YLEFormatS(vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maararivi_ID")), YLEFormatS(vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maararivi_ID")))
                                End If

                                ' With no locations, one row is still written under
                                ' vOletusSijaintiTunnus with Maara 0, so its quantity is 0 ×
                                ' Menekki = 0. Osamitta and KalusteVaruste are Nothing, so no
                                ' space is resolved for it.
                                If Not RakenneSijaintiRatkaise(viSession, _
                                                                YLEFormatN(vRakenneID, enuBDataType.pnuInteger), _
                                                                vOlemassaDS.Tables("RaErittely").Rows(i).Item("RAErittely_ID"), _
                                                                vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maararivi_ID"), _
                                                                vOlemassaDS.Tables("RaErittely").Rows(i).Item("Maaralahde"), _
                                                                vMenekki, _
                                                                vOlemassaDS.Tables("RaErittely").Rows(i).Item("Kaava"), _
                                                                vOletusSijaintiTunnus, _
                                                                0, _
                                                                vcMRSijainnitIDt, _
                                                                vMuutettutMRRivitIDt, _
                                                                visXUsedInFormula, Nothing, Nothing, "", vOletusSijaintiTunnus, voLogiWriter) Then

                                    visValid = False
                                    Exit For

                                End If

                            End If

                            'Poistetaan määrärivit, joilla ei ole sijaintia
                            If vcMRSijainnitIDt.Count > 0 Then

                                ' Deletes the earlier location rows of this RaErittely that were
                                ' not recreated in this pass. Example: newly reported IDs 41 and
                                ' 42 give "RaErittely_ID = 10 AND MRSijainti_ID NOT IN (41,42)".
                                ' When the collection is empty, as for sources other than formula
                                ' and factor, nothing is deleted.
                                vMRSIJAINTIWHERE = New System.Text.StringBuilder
                                vMRSIJAINTIWHERE.Append("RaErittely_ID = ")
                                vMRSIJAINTIWHERE.Append(YLEFormatSQLN(vOlemassaDS.Tables("RaErittely").Rows(i).Item("RAErittely_ID"), enuBDataType.pnuInteger, Nothing))
                                vMRSIJAINTIWHERE.Append(" AND MRSijainti_ID NOT IN (")

                                ' Collection items are 1-based, so the loop runs from 1 to Count
                                ' and puts a comma before every item after the first.
                                For j = 1 To vcMRSijainnitIDt.Count
                                    If j > 1 Then vMRSIJAINTIWHERE.Append(",")
                                    vMRSIJAINTIWHERE.Append(YLEFormatSQLN(vcMRSijainnitIDt.Item(j), enuBDataType.pnuInteger, Nothing))
                                Next
                                vMRSIJAINTIWHERE.Append(")")

                                If Not DeleteComponentQuantityWithWhere(viSession, vMRSIJAINTIWHERE.ToString, voLogiWriter) Then
                                    visValid = False
                                    Exit For
                                End If
                                vMRSIJAINTIWHERE = Nothing
                            End If

                        End If 'VisXUsedInFormula

                    Next

                    'Päivitetään määrärivin aikaleima kertomaan ettei sitä ole vielä haluttu lähettää eteenpäin.
                    If visValid Then

                        ' The timestamp is written only when every row succeeded. The IDs go in as
                        ' their stored text, e.g. "5" and "8" give "MaaraRivi.ID IN (5,8)".
                        If vMuutettutMRRivitIDt.Count > 0 Then

                            vMRRivitWHERE.Append("MaaraRivi.ID IN (")

                            For j = 1 To vMuutettutMRRivitIDt.Count
                                If j > 1 Then
                                    vMRRivitWHERE.Append(",")
                                End If
                                vMRRivitWHERE.Append(YLEFormatS(vMuutettutMRRivitIDt.Item(j)))
                            Next
                            vMRRivitWHERE.Append(")")

                            ' UpdateComponentTimeStamp ignores its own errors, so a failed
                            ' timestamp never changes the returned value.
                            UpdateComponentTimeStamp(viSession, vMRRivitWHERE.ToString)
                        End If

                    End If

                    vcMRSijainnitIDt = Nothing
                    vMuutettutMRRivitIDt = Nothing

                End If
            End If

        Catch ex As System.Exception
            ' An exception anywhere in the method returns False with a generic server error and a
            ' log entry. Rows already written in the current transaction are not undone here.
            visValid = False
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("RakenneSijainnitRatkaise exception", ex.Message, ex.GetBaseException.ToString, "")
        End Try

        ' The datasets are disposed after the Try block, so this runs whether the method
        ' succeeded, failed or threw.
        If YLEIsObjValid(vMRSijainnitDS) Then vMRSijainnitDS.Dispose()
        If YLEIsObjValid(vOlemassaDS) Then vOlemassaDS.Dispose()

        vRELATIONSSELECT = Nothing
        vSELECT = Nothing
        vRESTRICTIONSSELECT = Nothing
        vMRSIJAINTIWHERE = Nothing
        vRakennemittaTablesSELECT = Nothing
        vRakennemittaAssembliesSELECT = Nothing
        vWhere = Nothing
        vMRRivitWHERE = Nothing

        vMRSijainnitDS = Nothing
        vOlemassaDS = Nothing

        voExpr = Nothing

        Return visValid
    End Function
    ''' <summary>
    ''' Sets MaaraRivi.AikaLeima to the server's current time, from Now(), for the rows matching
    ''' vWhere. Any exception is swallowed, and the SQLExecute result is not checked, so the caller
    ''' never learns of a failure.
    ''' </summary>
    Private Sub UpdateComponentTimeStamp(ByVal viSession As ciSession, _
                                         ByVal vWhere As String)
        Dim sSQL As New System.Text.StringBuilder

        Try
            'Päivitetään määrärivin aikaleima kertomaan ettei sitä ole vielä haluttu lähettää eteenpäin.
            sSQL.Append("UPDATE MaaraRivi WITH (ROWLOCK) SET MaaraRivi.AikaLeima = ")
            sSQL.Append(YLEFormatSQLD(Now(), True))

            sSQL.Append(" WHERE ")
            sSQL.Append(vWhere)

            proDBPort.SQLExecute(sSQL.ToString, proDBPort.Connection, proDBPort.Transaction)
        Catch ex As Exception
            'Virheen sattuessa yritetään jatkaa
        End Try

        sSQL = Nothing

    End Sub

    ''' <summary>
    ''' Writes the quantity row for one RaErittely row and one location. For formula and factor
    ''' sources, it resolves the space, inserts a row with quantity = location Maara × Menekki, and
    ''' records the returned ID in vcKasitellytMRSijaintiIDt. It also reports through
    ''' vRaErittelyKaavaEiSisallaMaaraa whether the Kaava lacks X. Any other source writes nothing
    ''' and returns True.
    ''' </summary>
    Private Function RakenneSijaintiRatkaise(ByVal viSession As ciSession, _
                                              ByVal vRakenneID As Integer, _
                                              ByVal vRaErittelyID As Object, _
                                              ByVal vRaErittelyMaaraRiviID As Integer, _
                                              ByVal vRaErittelyMaaraLahde As pnuQuantitySource, _
                                              ByVal vRaErittelyMenekki As Double, _
                                              ByVal vRaErittelyKaava As String, _
                                              ByVal vRaSijaintiTunnus As String, _
                                              ByVal vRaSijaintiMaara As Double, _
                                              ByRef vcKasitellytMRSijaintiIDt As Collection, _
                                              ByRef vcKasitellytMaaraRiviIDt As Collection, _
                                              ByRef vRaErittelyKaavaEiSisallaMaaraa As Boolean, _
                                              ByVal vRASijaintiOsamittaID As Object, _
                                              ByVal vRASijaintiKalusteVarusteID As Object, _
                                              ByVal vRASijaintiSourceApplication As String, _
                                              ByVal vOletusSijainti As String, _
                                              ByVal voLogiWriter As clsBWriteLog) As Boolean

        Dim visRaErittelyTehty As Boolean
        Dim visValid As Boolean
        Dim visKaavaEiSisallaMaaraa As Boolean
        Dim vSijaintiTunnus As String
        Dim vSijaintiMaara As Double
        Dim vTilaID As Object = Nothing
        Dim vTilaTunnus As Object = Nothing
        Dim vRaSijaintiReturn_ID As Integer

        Try
            'Laske sijainnin menekki.
            Select Case vRaErittelyMaaraLahde
                ' The X check applies only to QS_FORMULA. A factor row leaves the flag False, so
                ' it is always expanded per location.
                Case pnuQuantitySource.QS_FORMULA, pnuQuantitySource.QS_FACTOR
                    If vRaErittelyMaaraLahde = pnuQuantitySource.QS_FORMULA Then
                        If InStr(UCase(YLEFormatS(vRaErittelyKaava)), "X") = 0 Then
                            visKaavaEiSisallaMaaraa = True
                        End If
                    End If

                    visRaErittelyTehty = True
                Case Else
                    visRaErittelyTehty = False
                    visValid = True
            End Select

            'Kirjoita määrärivin määrä tuntematta sijainnin PositionID vaikkei ketjua olisikaan luetty.
            If visRaErittelyTehty Then

                'Haetaan sijainnin osamitan tila-ID ja tunnus
                GetSpaceInformation(viSession, _
                                    vRASijaintiOsamittaID, _
                                    vRASijaintiKalusteVarusteID, _
                                    vTilaID, _
                                    vTilaTunnus)

                'Lisää määrärivi
                vSijaintiTunnus = YLEFormatS(vRaSijaintiTunnus)
                ' For example, a location Maara of 3 and a Menekki of 4 give a quantity of 12. The
                ' return value of GetSpaceInformation is not checked, so a location without a
                ' resolvable space is inserted with vTilaID and vTilaTunnus still Nothing.
                vSijaintiMaara = YLEFormatN(vRaSijaintiMaara) * YLEFormatN(vRaErittelyMenekki)

                ' Any result other than -1 counts as a successful insert.
                If InsertComponentQuantityFromBuildingElement(viSession, _
                                                      YLEFormatN(vRaErittelyID, enuBDataType.pnuInteger), _
                                                      YLEFormatN(vRaErittelyMaaraRiviID, enuBDataType.pnuInteger), _
                                                      vSijaintiTunnus, _
                                                      vSijaintiMaara, _
                                                      vRASijaintiSourceApplication, _
                                                      vRASijaintiOsamittaID, _
                                                      vRASijaintiKalusteVarusteID, _
                                                      vTilaID, _
                                                      vTilaTunnus, _
                                                      voLogiWriter, _
                                                      vRaSijaintiReturn_ID, _
                                                      vRaErittelyMaaraLahde) <> -1 Then

                    visValid = True
                Else
                    visValid = False
                End If

                'Lisätään collectioniin jotta saadaan selvitetty ja poistettua myöhemmin turhat määrärivit
                vcKasitellytMRSijaintiIDt.Add(YLEFormatN(vRaSijaintiReturn_ID, enuBDataType.pnuInteger), Nothing, Nothing, Nothing)

            End If

            ' The flag is written back only when no exception occurred. After an exception, the
            ' caller's variable keeps its previous value.
            vRaErittelyKaavaEiSisallaMaaraa = visKaavaEiSisallaMaaraa
        Catch ex As Exception
            visValid = False
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("RakenneSijaintiRatkaise exception", ex.Message, ex.GetBaseException.ToString, "")
        End Try

        Return visValid
    End Function
    ''' <summary>
    ''' Finds the Tila of a location through its Osamitta, or else through its KalusteVaruste. It
    ''' returns the Tila_ID and a label combining Tunnus and Huoneisto through the ByRef parameters.
    ''' It returns False, leaving them unchanged, when neither ID is given, no Tila matches, or the
    ''' query fails.
    ''' </summary>
    Private Function GetSpaceInformation(ByVal viSession As ciSession, _
                                         ByVal vRASijaintiOsamittaID As Object, _
                                         ByVal vRASijaintiKalusteVarusteID As Object, _
                                         ByRef vTilaID As Object, _
                                         ByRef vTilaTunnus As Object) As Boolean
        Dim vDS As New DataSet
        Dim sSQL As New System.Text.StringBuilder
        Dim visValid As Boolean
        Dim sWHERE As String

        Try
            visValid = True

            ' When both IDs are present, the Osamitta wins and the KalusteVaruste is ignored.
            If YLEOnkoArvoTyhjaTaiNull(vRASijaintiOsamittaID) = False Then
                sWHERE = "Tila_ID IN(SELECT Tila_ID FROM Osamitta WHERE Osamitta_ID = " & YLEFormatSQLN(vRASijaintiOsamittaID, enuBDataType.pnuInteger, Nothing) & ")"
            ElseIf YLEOnkoArvoTyhjaTaiNull(vRASijaintiKalusteVarusteID) = False Then
                sWHERE = "Tila_ID IN(SELECT Tila_ID FROM KalusteetJaVarusteet "
                sWHERE = sWHERE & " WHERE KalusteVaruste_ID = " & YLEFormatSQLN(vRASijaintiKalusteVarusteID, enuBDataType.pnuInteger, Nothing) & ")"
            Else
                visValid = False
                sWHERE = ""
            End If

            If visValid Then
                ' The LEFT JOIN keeps a Tila that has no Huoneisto. If several rows come back,
                ' only the first is used.
                sSQL.Append("SELECT Tila_ID, Tunnus, Huoneisto FROM Tila LEFT JOIN Huoneisto ON Tila.Huoneisto_ID = Huoneisto.Huoneisto_ID WHERE ")
                sSQL.Append(sWHERE)
                If proDBPort.FillDataset(vDS, sSQL.ToString, "Tila", proDBPort.Connection, proDBPort.Transaction) Then
                    If vDS.Tables("Tila").Rows.Count > 0 Then
                        vTilaID = YLEFormatN(vDS.Tables("Tila").Rows(0).Item("Tila_ID"), enuBDataType.pnuInteger)
                        ' The label is Tunnus, an underscore and Huoneisto, cut to at most 100
                        ' characters. For example, Tunnus "A12" and Huoneisto "B3" give "A12_B3".
                        vTilaTunnus = Left(YLEFormatS(vDS.Tables("Tila").Rows(0).Item("Tunnus")) & "_" & YLEFormatS(vDS.Tables("Tila").Rows(0).Item("Huoneisto")), 100)
                    Else
                        visValid = False
                    End If
                Else
                    SBErr.AsetaVirheO(proDBPort.SBErr)
                    visValid = False
                End If
            End If

            ' The dataset is disposed only on the normal path. After an exception it is just set
            ' to Nothing below.
            If YLEIsObjValid(vDS) Then
                vDS.Dispose()
            End If

        Catch ex As Exception
            visValid = False
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
        End Try

        sSQL = Nothing
        vDS = Nothing

        Return visValid
    End Function

End Class

End Namespace
