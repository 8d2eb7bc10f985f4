' Reads and writes quantity and cost data that link assembly templates (MaaraRivi rows) to their
' location rows (MRSijainti), either directly or through RaErittely link rows under a parent
' structure. GetComponentAssembly builds one SELECT from its flags and returns a DataSet.
' InsertBuildingElementComponentQuantity decides between update, insert and delete for one
' RaErittely link and delegates each step to the private helpers. Every write helper runs on
' proDBPort's current Connection and Transaction, so a sequence of calls shares one transaction.
' Failures are copied into SBErr and logged through the writer passed in. Callers get False, -1 or
' Nothing back.
Imports System.Data.OleDb
Imports talnotec.common.Bus
Imports System.Text

Namespace QuariRex
Partial Public Class clsBAssembly

    ''' <summary>
    ''' Builds a SELECT whose columns depend on the three flags and fills it into table
    ''' "AssemblyInstance". Example: parent ID 0 reads the template row itself, limited to the
    ''' project's Alakohde rows. Parent ID 12 reads RaErittely links of the template whose
    ''' Rakenne_ID is 12. Returns Nothing on failure.
    ''' </summary>
    Public Function GetComponentAssembly(ByVal viSession As ciSession, _
                                         ByVal vProjectID As Integer, _
                                         ByVal vAssemblyTemplateID As Integer, _
                                         ByVal vParentAssemblyTemplateID As Integer, _
                                         ByVal vCostType As TCMXMLResponse.CostTypeEnum, _
                                         ByVal vCostValueType As TCMXMLResponse.CostValueTypeEnum, _
                                         ByVal vGetQuantity As Boolean, _
                                         ByVal vGetCost As Boolean, _
                                         ByVal vGetClassification As Boolean) As DataSet

        Dim lcSQL As String
        Dim lcOrderBySQL As String
        Dim loDs As New DataSet
        Dim lcWhereSQL As String
        Dim vlIsBuildingElement As Boolean

        ' A positive parent ID switches every branch below to join through RaErittely link rows.
        ' Zero or a negative value reads the template row alone.
        If vParentAssemblyTemplateID > 0 Then
            vlIsBuildingElement = True
        Else
            vlIsBuildingElement = False
        End If


        ' TemplateID is always the first column. Each optional column below begins with a comma,
        ' so it can only be appended after this one.
        lcSQL = "SELECT Maararivi.ID as TemplateID "

        If vGetClassification Then
            lcSQL &= ", Maararivi.Osakoodi As ReferencedItem "
        End If

        If vGetQuantity Then
            lcSQL &= ", Maararivi.Yksikko as UnitCode"
            If vlIsBuildingElement Then
                ' In building-element mode the quantity is summed only over location rows of this
                ' single link row, not over every use of the template.
                lcSQL &= ", (SELECT SUM(Maara) FROM MRSijainti WHERE MRSijainti.RaErittely_ID = RaErittely.RaErittely_ID) as QuantityValue "
            Else
                ' In template mode the quantity is summed over all location rows of the template,
                ' whichever link row they belong to.
                lcSQL &= ", (SELECT SUM(Maara) FROM MRSijainti WHERE MRSijainti.Maararivi_ID = MaaraRivi.ID) as QuantityValue "
            End If
        End If

        If vGetCost Then

            ' The currency comes from a scalar subquery on the project row, so every returned row
            ' carries the same value.
            lcSQL &= ", (SELECT LaskentaValuutta FROM Projekti WHERE ID = " & YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger) & " ) As CostCurrency "

            ' Cost is price times exchange factor, summed over the joined cost rows. For TOTAL it
            ' is also multiplied by the location quantity. Example: price 10, factor 1.2 and
            ' quantity 5 give 12 per unit or 60 in total for that row.
            If vlIsBuildingElement Then
                lcSQL &= ", SUM(QKustannusLaskelmaSijaintiKurssilla.HintaOmallaValuutalla * "
                lcSQL &= "QKustannusLaskelmaSijaintiKurssilla.ValuuttaKurssiKerroin "
                'jos costvalue kyse on total arvosta niin muuten lisätään*1

                If vCostValueType = TCMXMLResponse.CostValueTypeEnum.TOTAL Then
                    lcSQL &= " * QKustannusLaskelmaSijaintiKurssilla.MRSMaara "
                End If

                lcSQL &= ") As SimpleCostValue "

                ' These inner joins drop link rows that have no cost rows. Without cost, the query
                ' uses a LEFT JOIN instead, and those rows are kept.
                lcSQL &= "FROM (RaErittely INNER JOIN QKustannusLaskelmaSijaintiKurssilla ON "
                lcSQL &= "RaErittely.RaErittely_ID = QKustannusLaskelmaSijaintiKurssilla.RAEID) "
                lcSQL &= "INNER JOIN MaaraRivi ON RaErittely.MaaraRivi_ID = MaaraRivi.ID "

                ' Because SUM aggregates, every non-aggregated column, including the one the
                ' quantity subquery correlates on, must be in this list. Adding a selected column
                ' means adding it here too.
                lcOrderBySQL = "RaErittely.RaErittely_ID, MaaraRivi.ID, MaaraRivi.Yksikko, Maararivi.Osakoodi"

            Else
                lcSQL &= ", SUM(QKustannusLaskelmaKurssilla.HintaOmallaValuutalla * "
                lcSQL &= "QKustannusLaskelmaKurssilla.ValuuttaKurssiKerroin "
                'jos costvalue kyse on total arvosta niin muuten lisätään*1
                If vCostValueType = TCMXMLResponse.CostValueTypeEnum.TOTAL Then
                    lcSQL &= " * QKustannusLaskelmaKurssilla.MRMaara "
                End If
                lcSQL &= ") As SimpleCostValue "

                lcSQL &= "FROM MaaraRivi INNER JOIN QKustannusLaskelmaKurssilla ON "
                lcSQL &= "MaaraRivi.ID = QKustannusLaskelmaKurssilla.MRID "

                lcOrderBySQL = "MaaraRivi.ID, MaaraRivi.Yksikko, Maararivi.Osakoodi"

            End If

        Else
            If vlIsBuildingElement Then
                ' With the LEFT JOIN, a link row whose template row is missing still appears, with
                ' null template columns.
                lcSQL &= " FROM RaErittely LEFT JOIN MaaraRivi ON RaErittely.MaaraRivi_ID = MaaraRivi.ID "
            Else
                lcSQL &= " FROM MaaraRivi "
            End If

            ' Without cost there is no aggregate, so no grouping text is supplied.
            lcOrderBySQL = ""
        End If


        If vlIsBuildingElement Then
            ' Both the template ID and the parent structure ID must match. The same template used
            ' under another structure is not returned.
            lcWhereSQL = "RaErittely.MaaraRivi_ID = " & YLEFormatSQLN(vAssemblyTemplateID, enuBDataType.pnuInteger)
            lcWhereSQL = lcWhereSQL & " AND RaErittely.Rakenne_ID = " & YLEFormatSQLN(vParentAssemblyTemplateID, enuBDataType.pnuInteger)
        Else
            lcWhereSQL = "MaaraRivi.ID = " & YLEFormatSQLN(vAssemblyTemplateID, enuBDataType.pnuInteger)
            ' Limits the template to Alakohde rows of the given project, so a template ID from
            ' another project yields no rows.
            lcWhereSQL = lcWhereSQL & " AND Maararivi.Alakohde_ID IN "
            lcWhereSQL = lcWhereSQL & "(SELECT ID FROM Alakohde "
            lcWhereSQL = lcWhereSQL & "WHERE Projekti_ID = " & YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger) & ")"
        End If

        ' The WHERE text must be joined before the GROUP BY text, because SQL requires that order.
        lcSQL = YLEYhdistaMJ(lcSQL, lcWhereSQL, " WHERE ")

        lcSQL = YLEYhdistaMJ(lcSQL, lcOrderBySQL, " GROUP BY ")

        ' This read does not pass proDBPort's Connection and Transaction, unlike the write helpers
        ' below.
        If Not proDBPort.FillDataset(loDs, _
                             lcSQL, _
                             "AssemblyInstance") Then

            ' The port's error is copied to SBErr. Nothing is returned, so callers must test for
            ' it before using the DataSet.
            SBErr.AsetaVirheO(proDBPort.SBErr)
            loDs = Nothing

        End If
        Return loDs

    End Function

    ''' <summary>
    ''' Brings the MRSijainti rows of one RaErittely link in line with vMaara. A nonzero quantity on
    ''' a new link is inserted. A nonzero quantity on an existing link is updated, then inserted if
    ''' no row matched, or reduced to one row if several matched. A zero quantity on a new link does
    ''' nothing. A zero quantity on an existing link deletes its rows. Returns True on success.
    ''' </summary>
    Public Function InsertBuildingElementComponentQuantity(ByVal viSession As ciSession, _
                                                           ByVal vRaErittelyID As Integer, _
                                                           ByVal vMaararivi_ID As Integer, _
                                                           ByVal vMaara As Double, _
                                                           ByVal vRAErittelyLisatty As Boolean, _
                                                           ByVal vProjekti_ID As Integer, _
                                                           ByVal vOletusSijainti As String, _
                                                           ByVal vSourceName As String, _
                                                           ByVal voLogiWriter As clsBWriteLog) As Boolean

        Dim lbOk As Boolean = False
        Dim loSQL As New StringBuilder
        Dim lcWhere As String
        Dim liCount As Integer
        Dim loDs As DataSet
        Dim liNewID As Integer = 0
        Dim loErrCode As System.Xml.XmlQualifiedName

        Try
            ' Filter built once and used both for the zero-quantity delete and the duplicate
            ' lookup. The duplicate path extends it further.
            lcWhere = "MRSijainti.RAErittely_ID = " & YLEFormatSQLN(vRaErittelyID, enuBDataType.pnuInteger)

            If vMaara <> 0 Then
                If vRAErittelyLisatty Then
                    ' A freshly added link cannot have location rows yet, so the update step is
                    ' skipped. The insert helper returns -1 on failure.
                    If InsertComponentQuantityFromBuildingElement(viSession, vRaErittelyID, vMaararivi_ID, vOletusSijainti, vMaara, vSourceName, Nothing, Nothing, Nothing, Nothing, voLogiWriter, liNewID, pnuComponentQuantitySource.CQS_ILINK) <> -1 Then
                        lbOk = True
                    Else
                        lbOk = False
                    End If
                Else
                    ' Returns the number of rows changed, or -1 after setting SBErr. Every row of
                    ' the link now holds vMaara.
                    liCount = UpdateComponentQuantityFromBuildingElement(viSession, vRaErittelyID, vMaararivi_ID, vOletusSijainti, vMaara, vSourceName, voLogiWriter)

                    ' No rows changed means the link had no location row yet, so one is inserted
                    ' with the same values.
                    If liCount = 0 Then
                        If InsertComponentQuantityFromBuildingElement(viSession, vRaErittelyID, vMaararivi_ID, vOletusSijainti, vMaara, vSourceName, Nothing, Nothing, Nothing, Nothing, voLogiWriter, liNewID, pnuComponentQuantitySource.CQS_ILINK) <> -1 Then
                            lbOk = True
                        Else
                            lbOk = False
                        End If
                    ElseIf liCount > 1 Then
                        ' Several rows were updated to the same value, so one is kept and the rest
                        ' are deleted. The SELECT has no ORDER BY, so which row survives depends
                        ' on the database.
                        loSQL.Append("SELECT mrsijainti_ID FROM MRSijainti WITH (ROWLOCK) WHERE ")
                        loSQL.Append(lcWhere)

                        loDs = New DataSet
                        ' Read inside the same transaction, so it sees the rows just updated.
                        If proDBPort.FillDataset(loDs, loSQL.ToString(), "MRSijainti", proDBPort.Connection, proDBPort.Transaction) Then
                            If YLEIsObjValid(loDs) Then
                                If loDs.Tables("MRSijainti").Rows.Count > 0 Then
                                    ' Example: rows 7, 8 and 9 with 7 returned first give the
                                    ' condition "RAErittely_ID = n AND MRSijainti_ID <> 7", which
                                    ' deletes 8 and 9.
                                    lcWhere = YLEYhdistaMJ(lcWhere, "MRSijainti_ID <> " & YLEFormatSQLN(loDs.Tables("MRSijainti").Rows(0).Item("mrsijainti_ID"), enuBDataType.pnuInteger), " AND ")
                                    lbOk = DeleteComponentQuantityWithWhere(viSession, lcWhere, voLogiWriter)
                                Else
                                    ' An empty result right after an update that changed several
                                    ' rows is reported as failure without setting SBErr.
                                    lbOk = False
                                End If
                            Else
                                lbOk = False
                                ' An invalid DataSet is reported to the client as an unexpected
                                ' server error.
                                loErrCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
                                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", loErrCode, "An unexpected exception occured on the server", False)
                                voLogiWriter.WriteLog("InsertBuildingElementComponentQuantity", "Error in inserting component quantity", "Dataset in not valid", "")
                            End If
                        Else
                            lbOk = False
                            SBErr.AsetaVirheO(proDBPort.SBErr)
                            voLogiWriter.WriteLog("InsertBuildingElementComponentQuantity", "Error in inserting component quantity", proDBPort.SBErr.Virheteksti, proDBPort.SBErr.VirheNro.ToString())
                        End If

                        ' The DataSet is disposed on every path through the duplicate branch,
                        ' whether or not the read succeeded.
                        If YLEIsObjValid(loDs) Then
                            loDs.Dispose()
                        End If
                    Else
                        ' Reached when the update changed exactly one row, giving True, or
                        ' returned -1, giving False with SBErr already set by the helper.
                        lbOk = (liCount > 0)
                    End If
                End If
            ElseIf vRAErittelyLisatty Then
                ' A zero quantity on a link that was just added needs no location row, so nothing
                ' is written.
                lbOk = True
            Else
                ' A zero quantity on an existing link removes all of its location rows, rather
                ' than storing zero.
                lbOk = DeleteComponentQuantityWithWhere(viSession, lcWhere, voLogiWriter)
            End If

        Catch ex As Exception
            ' Any exception from the helpers or the DataSet work is recorded as an unexpected
            ' server error and logged with the base exception.
            loErrCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, loErrCode, "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("InsertBuildingElementComponentQuantity", "Error in inserting component quantity", ex.Message, ex.GetBaseException().ToString())
        End Try

        loDs = Nothing
        loSQL = Nothing
        Return lbOk

    End Function

    ''' <summary>
    ''' Inserts one RaErittely row linking a template to a structure, with formula, consumption and
    ''' source. The sort number comes from GetNextOrderNoForBuildingElementComponent before the
    ''' insert. The new key is returned through vRaErittelyID, or -1 on failure. vSetError only
    ''' controls SBErr; logging happens either way.
    ''' </summary>
    Private Function InsertBuildingElementComponent(ByRef vRaErittelyID As Integer, _
                                                    ByVal vRakenne_ID As Integer, _
                                                    ByVal vMaararivi_ID As Integer, _
                                                    ByVal vKaava As String, _
                                                    ByVal vMenekki As Double, _
                                                    ByVal vMaaralahde As Integer, _
                                                    ByVal vSetError As Boolean, _
                                                    ByVal voLogiWriter As clsBWriteLog) As Boolean

        Dim lbOk As Boolean
        Dim liNewID As Integer = 0
        Dim loSQL As New StringBuilder
        Dim loErrCode As System.Xml.XmlQualifiedName

        Try
            Dim ldJarjestysNro As Double = GetNextOrderNoForBuildingElementComponent(vRakenne_ID, False)

            loSQL.Append("INSERT INTO RaErittely SELECT ")
            ' The placeholder is passed with the table and key column names to SQLExecuteInsertID.
            ' That call's ByRef output becomes the new link ID.
            loSQL.Append("<INSERTID> As RaErittely_ID, ")
            loSQL.Append(YLEFormatSQLN(vRakenne_ID, enuBDataType.pnuInteger))
            loSQL.Append(" As Rakenne_ID, ")
            loSQL.Append(YLEFormatSQLN(vMaararivi_ID, enuBDataType.pnuInteger))
            loSQL.Append(" As Maararivi_ID, ")
            loSQL.Append(YLEFormatSQLN(vMenekki, enuBDataType.pnuDouble))
            loSQL.Append(" As Menekki, ")
            loSQL.Append(YLEFormatSQLN(vMaaralahde, enuBDataType.pnuInteger))
            loSQL.Append(" As Maaralahde, ")
            loSQL.Append(YLEFormatSQLS(vKaava, True))
            loSQL.Append(" As Kaava, ")
            loSQL.Append(" 0 As ArchiCAD, ")
            loSQL.Append(YLEFormatSQLN(ldJarjestysNro, enuBDataType.pnuDouble))
            loSQL.Append(" As JarjestysNro")

            ' Only -1 counts as failure. Any other result is taken as success.
            If proDBPort.SQLExecuteInsertID(proDBPort.Connection, proDBPort.Transaction, loSQL.ToString(), "RaErittely", "RaErittely_ID", liNewID) <> -1 Then
                lbOk = True
                vRaErittelyID = liNewID
            Else
                ' -1 is the failure marker the caller receives through the ByRef parameter.
                vRaErittelyID = -1
                If vSetError Then
                    SBErr.AsetaVirheO(proDBPort.SBErr)
                End If
                ' Logged even when vSetError is False, so silent failures still leave a trace.
                voLogiWriter.WriteLog("InsertBuildingElementComponent Error in inserting child assembly for buildingelement", proDBPort.SBErr.Virheteksti, proDBPort.SBErr.VirheNro.ToString(), "")
                lbOk = False
            End If

        Catch ex As Exception
            vRaErittelyID = -1
            lbOk = False
            If vSetError Then
                loErrCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, loErrCode, "An unexpected exception occured on the server", False)
            End If
            voLogiWriter.WriteLog("InsertBuildingElementComponent exception", "Error in inserting child assembly for buildingelement", ex.Message, ex.GetBaseException().ToString())
        End Try

        loSQL = Nothing
        Return lbOk

    End Function

    ''' <summary>
    ''' Inserts one MRSijainti row for a link row and template with quantity and location code. Each
    ''' of the four Object parameters adds its column only when it holds a value, so the column list
    ''' varies per call. Returns -1 on failure, otherwise the SQLExecuteInsertID result. The new key
    ''' comes back through vUusiID.
    ''' </summary>
    Private Function InsertComponentQuantityFromBuildingElement(ByVal viSession As ciSession, _
                                                                ByVal vRaErittely_ID As Integer, _
                                                                ByVal vMaararivi_ID As Integer, _
                                                                ByVal vSijaintiTunnus As String, _
                                                                ByVal vMaara As Double, _
                                                                ByVal vSourceName As String, _
                                                                ByVal vRASijaintiOsamittaID As Object, _
                                                                ByVal vRASijaintiKalusteVarusteID As Object, _
                                                                ByVal vTilaID As Object, _
                                                                ByVal vTilaTunnus As Object, _
                                                                ByVal voLogiWriter As clsBWriteLog, _
                                                                ByRef vUusiID As Integer, _
                                                                Optional ByVal vRaErittelyMaaraLahde As pnuComponentQuantitySource = pnuComponentQuantitySource.CQS_ILINK) As Integer

        Dim liResult As Integer
        Dim loSQL As New StringBuilder
        Dim loErrCode As System.Xml.XmlQualifiedName

        Try
            loSQL.Append("INSERT INTO MRSijainti WITH (ROWLOCK) SELECT ")
            loSQL.Append("<INSERTID> AS MRSijainti_ID, ")
            loSQL.Append(YLEFormatSQLN(vMaararivi_ID, enuBDataType.pnuInteger) & " AS Maararivi_ID, ")
            loSQL.Append(YLEFormatSQLN(vRaErittely_ID, enuBDataType.pnuInteger) & " AS RaErittely_ID, ")
            loSQL.Append(YLEFormatSQLS(vSijaintiTunnus, True) & " AS Sijainti_Tunnus, ")
            ' Selite and Ryhma are always written as empty strings on insert.
            loSQL.Append("'' AS Selite, ")
            loSQL.Append("'' AS Ryhma, ")
            ' The source defaults to CQS_ILINK. Callers in this class pass it explicitly.
            loSQL.Append(YLEFormatSQLN(vRaErittelyMaaraLahde, enuBDataType.pnuInteger) & " AS MaaraLahde, ")
            loSQL.Append(YLEFormatSQLN(vMaara, enuBDataType.pnuDouble) & " AS Maara ")

            ' Empty or null optional values leave the column out of the statement altogether
            ' instead of writing NULL.
            If Not YLEOnkoArvoTyhjaTaiNull(vRASijaintiOsamittaID) Then
                loSQL.Append(", ")
                loSQL.Append(YLEFormatSQLN(vRASijaintiOsamittaID, enuBDataType.pnuInteger) & " AS Osamitta_ID ")
            End If

            If Not YLEOnkoArvoTyhjaTaiNull(vRASijaintiKalusteVarusteID) Then
                loSQL.Append(", ")
                loSQL.Append(YLEFormatSQLN(vRASijaintiKalusteVarusteID, enuBDataType.pnuInteger) & " AS KalusteVaruste_ID ")
            End If

            If Not YLEOnkoArvoTyhjaTaiNull(vTilaID) Then
                loSQL.Append(", ")
                loSQL.Append(YLEFormatSQLN(vTilaID, enuBDataType.pnuInteger) & " AS Tila_ID ")
            End If

            If Not YLEOnkoArvoTyhjaTaiNull(vTilaTunnus) Then
                loSQL.Append(", ")
                loSQL.Append(YLEFormatSQLS(vTilaTunnus, True) & " AS Tila_Tunnus ")
            End If

            ' The user name, creation time and source application are only written when the
            ' database version is at least 301000. Lower versions get none of these columns.
            If viSession.puoDBSettings.DatabaseVersion >= 301000 Then
                loSQL.Append(", ")
                loSQL.Append(YLEFormatSQLS(viSession.UserName, True) & " AS UserName, ")
                loSQL.Append("GetUTCDate() AS CreateTime, ")
                loSQL.Append(YLEFormatSQLS(vSourceName, True) & " AS SourceApplication ")
            End If

            liResult = proDBPort.SQLExecuteInsertID(proDBPort.Connection, proDBPort.Transaction, loSQL.ToString(), "MRSijainti", "MRSijainti_ID", vUusiID)

            ' A -1 from the insert copies the port's error into SBErr before returning, so callers
            ' only need to test the result.
            If liResult = -1 Then
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("InsertComponentQuantityFromBuildingElement Error in inserting component quantity", proDBPort.SBErr.Virheteksti, proDBPort.SBErr.VirheNro.ToString(), "")
            End If

            loSQL = Nothing

        Catch ex As Exception
            liResult = -1
            loErrCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, loErrCode, "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("InsertComponentQuantityFromBuildingElement exception", "Error in inserting component quantity", ex.Message, ex.GetBaseException().ToString())
        End Try

        Return liResult

    End Function

    ''' <summary>
    ''' Sets source and consumption on the RAErittely rows that match a caller-supplied condition,
    ''' appended as is. Zero matched rows is treated as a request-parameter error, and -1 as a
    ''' database error. Only one or more changed rows return True.
    ''' </summary>
    Private Function UpdateBuildingElementComponentConsumption(ByVal viSession As ciSession, _
                                                               ByVal vRAErittelyWhere As String, _
                                                               ByVal vMaaralahde As pnuQuantitySource, _
                                                               ByVal vMenekki As Double, _
                                                               ByVal voLogiWriter As clsBWriteLog) As Boolean

        Dim loSQL As New StringBuilder
        Dim lbOk As Boolean
        Dim liCount As Integer
        Dim loErrCode As System.Xml.XmlQualifiedName

        Try
            loSQL.Append("UPDATE RAErittely WITH (ROWLOCK) SET ")
            loSQL.Append("maaralahde = " & YLEFormatSQLN(vMaaralahde, enuBDataType.pnuInteger))
            loSQL.Append(", Menekki = " & YLEFormatSQLN(vMenekki, enuBDataType.pnuDouble))
            loSQL.Append(" WHERE ")
            loSQL.Append(vRAErittelyWhere)

            liCount = proDBPort.SQLExecute(loSQL.ToString(), proDBPort.Connection, proDBPort.Transaction)

            If liCount = -1 Then
                lbOk = False
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("UpdateBuildingElementComponentConsumption Error in updating component consumption", proDBPort.SBErr.Virheteksti, proDBPort.SBErr.VirheNro.ToString(), "")
            ElseIf liCount = 0 Then
                lbOk = False
                loErrCode = New System.Xml.XmlQualifiedName("Client.RequestParameter")
                ' Zero rows means the condition matched nothing, which is reported as invalid
                ' request parameters rather than a server fault.
                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", loErrCode, "One or more request parameters are missing or have invalid values", False)
                voLogiWriter.WriteLog("UpdateBuildingElementComponentConsumption Error in updating component consumption", "Updated 0 components.", "", "")
            Else
                lbOk = True
            End If

            loSQL = Nothing

        Catch ex As Exception
            loErrCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, loErrCode, "An unexpected exception occured on the server", False)
            lbOk = False
            voLogiWriter.WriteLog("UpdateBuildingElementComponentConsumption exception", "Error in updating component consumption", ex.Message, ex.GetBaseException().ToString())
        End Try

        Return lbOk

    End Function

    ''' <summary>
    ''' Overwrites every MRSijainti row of one link with the given location and quantity. It also
    ''' sets the source to QS_ILINK and clears the room reference. Returns the number of rows
    ''' changed, 0 when the link has none, or -1 on failure. The caller relies on that count to
    ''' choose insert or de-duplication.
    ''' </summary>
    Private Function UpdateComponentQuantityFromBuildingElement(ByVal viSession As ciSession, _
                                                                ByVal vRaErittely_ID As Integer, _
                                                                ByVal vMaararivi_ID As Integer, _
                                                                ByVal vSijaintiTunnus As String, _
                                                                ByVal vMaara As Double, _
                                                                ByVal vSourceName As String, _
                                                                ByVal voLogiWriter As clsBWriteLog) As Integer

        Dim liResult As Integer
        Dim loSQL As New StringBuilder
        Dim loErrCode As System.Xml.XmlQualifiedName

        Try
            loSQL.Append("UPDATE MRSijainti WITH (ROWLOCK) SET MaaraLahde = " & YLEFormatSQLN(pnuQuantitySource.QS_ILINK, enuBDataType.pnuInteger))
            loSQL.Append(", Sijainti_Tunnus = " & YLEFormatSQLS(vSijaintiTunnus, True))
            loSQL.Append(", Maara = " & YLEFormatSQLN(vMaara, enuBDataType.pnuDouble))
            ' Any room ID or code stored on the rows is cleared by each update.
            loSQL.Append(", Tila_ID = Null ")
            loSQL.Append(", Tila_Tunnus = ''")

            ' On newer databases the creation time and user are reset to the current update, not
            ' kept from the original insert.
            If viSession.puoDBSettings.DatabaseVersion >= 301000 Then
                loSQL.Append(", SourceApplication = " & YLEFormatSQLS(vSourceName, True))
                loSQL.Append(", CreateTime = GetUTCDate() ")
                loSQL.Append(", UserName = " & YLEFormatSQLS(viSession.UserName, True))
            End If

            ' Matches by link row only. Every location row of the link is changed, whichever
            ' template it names.
            loSQL.Append(" WHERE RAErittely_ID = " & YLEFormatSQLN(vRaErittely_ID, enuBDataType.pnuInteger))

            liResult = proDBPort.SQLExecute(loSQL.ToString(), proDBPort.Connection, proDBPort.Transaction)

            If liResult = -1 Then
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("UpdateComponentQuantityFromBuildingElement Error in updating component quantity", proDBPort.SBErr.Virheteksti, proDBPort.SBErr.VirheNro.ToString(), "")
            End If

            loSQL = Nothing

        Catch ex As Exception
            liResult = -1
            loErrCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, loErrCode, "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("UpdateComponentQuantityFromBuildingElement exception", "Error in updating component quantity", ex.Message, ex.GetBaseException().ToString())
        End Try

        Return liResult

    End Function

    ''' <summary>
    ''' Deletes the MRSijainti rows matching a caller-built condition. Deleting zero rows still
    ''' counts as success, because only -1 means failure.
    ''' </summary>
    Private Function DeleteComponentQuantityWithWhere(ByVal viSession As ciSession, _
                                                      ByVal vWhere As String, _
                                                      ByVal voLogiWriter As clsBWriteLog) As Boolean

        Dim lbOk As Boolean
        Dim loSQL As New StringBuilder
        Dim loErrCode As System.Xml.XmlQualifiedName

        Try
            ' The condition is appended unchanged, so the caller is responsible for a complete,
            ' correctly formatted expression.
            loSQL.Append("DELETE FROM MRSijainti WITH (ROWLOCK) WHERE ")
            loSQL.Append(vWhere)

            If proDBPort.SQLExecute(loSQL.ToString(), proDBPort.Connection, proDBPort.Transaction) > -1 Then
                lbOk = True
            Else
                lbOk = False
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("DeleteComponentQuantityWithWhere", "Error in deleting component quantity", proDBPort.SBErr.VirheNro.ToString(), proDBPort.SBErr.Virheteksti.ToString())
            End If

        Catch ex As Exception
            lbOk = False
            loErrCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, loErrCode, "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("DeleteComponentQuantityWithWhere", "Error in deleting component quantity", ex.Message.ToString(), ex.GetBaseException().ToString())
        End Try

        Return lbOk

    End Function

    ''' <summary>
    ''' Sets the quantity on MRSijainti rows matching a caller-built condition, and the user name on
    ''' newer databases. Zero matched rows still returns True.
    ''' </summary>
    Private Function UpdateComponentQuantityWithWhere(ByVal viSession As ciSession, _
                                                      ByVal vQuantity As Double, _
                                                      ByVal vWhere As String, _
                                                      ByVal voLogiWriter As clsBWriteLog) As Boolean

        Dim lbOk As Boolean
        Dim loSQL As New StringBuilder
        Dim loErrCode As System.Xml.XmlQualifiedName

        Try
            loSQL.Append("UPDATE MRSijainti SET Maara = ")
            ' The quantity is formatted by SBFormat.BusToSQL_Dbl, unlike the YLEFormatSQLN calls
            ' used elsewhere in this class.
            loSQL.Append(SBFormat.BusToSQL_Dbl(vQuantity, 0.0))

            If viSession.puoDBSettings.DatabaseVersion >= 301000 Then
                loSQL.Append(" , UserName = " & YLEFormatSQLS(viSession.UserName, True))
            End If

            loSQL.Append(" WHERE ")
            loSQL.Append(vWhere)

            If proDBPort.SQLExecute(loSQL.ToString(), proDBPort.Connection, proDBPort.Transaction) > -1 Then
                lbOk = True
            Else
                lbOk = False
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("UpdateComponentQuantityWithWhere", "Error in updating component quantity", proDBPort.SBErr.VirheNro.ToString(), proDBPort.SBErr.Virheteksti.ToString())
            End If

        Catch ex As Exception
            lbOk = False
            loErrCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, loErrCode, "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("UpdateComponentQuantityWithWhere", "Error in updating component quantity", ex.Message.ToString(), ex.GetBaseException().ToString())
        End Try

        Return lbOk

    End Function

    ''' <summary>
    ''' Deletes RaSijainti rows matching a caller-built condition. Zero deleted rows returns True,
    ''' and only -1 from the port is an error.
    ''' </summary>
    Private Function DeleteBuildingElementQuantityWithWhere(ByVal viSession As ciSession, _
                                                            ByVal vWhere As String, _
                                                            ByVal voLogiWriter As clsBWriteLog) As Boolean

        Dim lbOk As Boolean
        Dim loSQL As New StringBuilder
        Dim loErrCode As System.Xml.XmlQualifiedName

        Try
            loSQL.Append("DELETE FROM RaSijainti WITH (ROWLOCK) WHERE ")
            loSQL.Append(vWhere)

            If proDBPort.SQLExecute(loSQL.ToString(), proDBPort.Connection, proDBPort.Transaction) > -1 Then
                lbOk = True
            Else
                lbOk = False
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("DeleteBuildingElementQuantityWithWhere", "Error in deleting buildingelement quantity", proDBPort.SBErr.VirheNro.ToString(), proDBPort.SBErr.Virheteksti.ToString())
            End If

        Catch ex As Exception
            lbOk = False
            loErrCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, loErrCode, "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("DeleteBuildingElementQuantityWithWhere", "Error in deleting buildingelement quantity", ex.Message.ToString(), ex.GetBaseException().ToString())
        End Try

        Return lbOk

    End Function

    ''' <summary>
    ''' Returns the changed-row count instead of a Boolean, so a caller can tell "no rows matched"
    ''' (0) apart from a failure (-1).
    ''' </summary>
    Private Function UpdateBuildingElementQuantityWithWhere(ByVal viSession As ciSession, _
                                                            ByVal vQuantity As Double, _
                                                            ByVal vWhere As String, _
                                                            ByVal voLogiWriter As clsBWriteLog) As Integer

        Dim liResult As Integer
        Dim loSQL As New StringBuilder
        Dim loErrCode As System.Xml.XmlQualifiedName

        Try
            loSQL.Append("UPDATE RaSijainti Set Maara = ")
            loSQL.Append(SBFormat.BusToSQL_Dbl(vQuantity, 0.0))

            If viSession.puoDBSettings.DatabaseVersion >= 301000 Then
                loSQL.Append(" , UserName = " & YLEFormatSQLS(viSession.UserName, True))
            End If

            loSQL.Append(" WHERE ")
            loSQL.Append(vWhere)

            liResult = proDBPort.SQLExecute(loSQL.ToString(), proDBPort.Connection, proDBPort.Transaction)

            ' Any value at or below -1 is treated as failure, and SBErr is set before the count is
            ' returned.
            If liResult <= -1 Then
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("UpdateBuildingElementQuantityWithWhere", "Error in updating buildingelement quantity", proDBPort.SBErr.VirheNro.ToString(), proDBPort.SBErr.Virheteksti.ToString())
            End If

        Catch ex As Exception
            ' An exception is turned into the same -1 result as a database error.
            liResult = -1
            loErrCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, loErrCode, "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("UpdateBuildingElementQuantityWithWhere", "Error in updating buildingelement quantity", ex.Message.ToString(), ex.GetBaseException().ToString())
        End Try

        Return liResult

    End Function

    ''' <summary>
    ''' Sets DigitoituMaara on RaEDigitointi rows matching a caller-built condition, and the user
    ''' name on newer databases. Zero matched rows returns True, and only -1 from the port is an
    ''' error.
    ''' </summary>
    Private Function UpdateBuildingElementComponentQuantityWithWhere(ByVal viSession As ciSession, _
                                                                     ByVal vQuantity As Double, _
                                                                     ByVal vWhere As String, _
                                                                     ByVal voLogiWriter As clsBWriteLog) As Boolean

        Dim lbOk As Boolean
        Dim loSQL As New StringBuilder
        Dim loErrCode As System.Xml.XmlQualifiedName

        Try
            loSQL.Append("UPDATE RaEDigitointi Set DigitoituMaara = ")
            loSQL.Append(SBFormat.BusToSQL_Dbl(vQuantity, 0.0))

            If viSession.puoDBSettings.DatabaseVersion >= 301000 Then
                loSQL.Append(" , UserName = " & YLEFormatSQLS(viSession.UserName, True))
            End If

            loSQL.Append(" WHERE ")
            loSQL.Append(vWhere)

            ' The count of changed rows is discarded, so callers cannot tell whether any row
            ' matched.
            If proDBPort.SQLExecute(loSQL.ToString(), proDBPort.Connection, proDBPort.Transaction) > -1 Then
                lbOk = True
            Else
                lbOk = False
                SBErr.AsetaVirheO(proDBPort.SBErr)
                voLogiWriter.WriteLog("UpdateBuildingElementComponentQuantityWithWhere", "Error in updating buildingelement component quantity", proDBPort.SBErr.VirheNro.ToString(), proDBPort.SBErr.Virheteksti.ToString())
            End If

        Catch ex As Exception
            lbOk = False
            loErrCode = New System.Xml.XmlQualifiedName("Client.Unexpected")
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, loErrCode, "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("UpdateBuildingElementComponentQuantityWithWhere", "Error in updating buildingelement component quantity", ex.Message.ToString(), ex.GetBaseException().ToString())
        End Try

        Return lbOk

    End Function

End Class
End Namespace
