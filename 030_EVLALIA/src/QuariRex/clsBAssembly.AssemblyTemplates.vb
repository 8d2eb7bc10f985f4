' Reads and edits assembly templates for a project or for one calculation, covering components
' (Maararivi rows) and building elements (QRakenneMaaralla and RaErittely rows). GetAssemblyList
' builds one SQL query whose columns depend on the request flags and fills it into an AssemblyList
' table. It then appends Locations, CostTemplate and CostGroup tables from GetAssemblyLocations
' and other class methods, and returns Nothing if any requested part fails. The public Add and Set
' methods clear SBErr and dispatch on the assembly type to private helpers, returning an empty
' response for types they do not handle. SetBuildingElementComponentTemplateList updates or
' inserts each child in its own proDBPort transaction, then deletes rows not kept, recording each
' reported outcome in the response. deleteAssemblyTemplates is Shared and runs its delete in a
' transaction on a connection taken from the session instead of proDBPort.
Option Explicit On

Imports talnotec.Common.Bus

Namespace QuariRex

    Partial Public Class clsBAssembly


        ''' <summary>
        ''' Returns a DataSet whose AssemblyList table has one row per component or building element
        ''' in scope. It adds Locations when vGetLocations or vGetSpaces is set, CostTemplate when
        ''' simple cost, complex cost or labor is set, and CostGroup when complex cost or labor is
        ''' set. Returns Nothing when the main query or any requested extra table cannot be read, so
        ''' callers must check for Nothing. SBErr is set here only when the main query fails;
        ''' GetAssemblyLocations sets it on its own failure.
        ''' </summary>
        Public Function GetAssemblyList(ByVal viSession As ciSession, ByVal vProjectID As Integer, _
                                        ByVal vCalculationID As Integer, ByVal vAssemblyType As EVLALIA.TCMXMLResponse.AssemblyTypeEnum, _
                                        ByVal vGetIdentification As Boolean, ByVal vGetClassification As Boolean, _
                                        ByVal vGetQuantityTemplate As Boolean, ByVal vGetDescription As Boolean, _
                                        ByVal vGetCost As Boolean, ByVal vGetQuantity As Boolean, _
                                        ByVal vGetLocations As Boolean, ByVal vGetSimpleCost As Boolean, _
                                        ByVal vGetComplexCost As Boolean, ByVal vGetLabor As Boolean, ByVal vGetGroups As Boolean, _
                                        ByVal vGetSpaces As Boolean) _
                                        As System.Data.DataSet

            Dim lcSQL As String = ""
            Dim loDatasetti As New System.Data.DataSet
            Dim loAssemblyLocationDataset As System.Data.DataSet
            Dim loCostTemplateDataset As System.Data.DataSet
            Dim loCostGroupDataset As System.Data.DataSet
            Dim lcWhere As String = ""
            Dim lcOrder As String = ""

            ' Each branch fills lcSQL with SELECT and FROM, and leaves the filter in lcWhere and
            ' the sort in lcOrder. Both are attached after the Select Case, so a branch must not
            ' add WHERE or ORDER BY itself.
            Select Case vAssemblyType
                Case EVLALIA.TCMXMLResponse.AssemblyTypeEnum.COMPONENT
                    ' ID and TemplateID are both the Maararivi ID, so each component row is its
                    ' own template.
                    lcSQL = "SELECT Maararivi.ID As ID, Maararivi.ID As TemplateID "
                    ' Components never have child assemblies, so HasChildAssemblies is a constant
                    ' 0. HasChildItems is -1 when a MaaraRivinPanokset row with a positive ID and
                    ' nonzero HinnoiteltuPanoksilla exists for this Maararivi, and 0 otherwise,
                    ' matching VB's True and False values.
                    lcSQL = lcSQL & ", 0 As HasChildAssemblies, " &
                        "CASE WHEN " &
                        "(SELECT MAX(ID) FROM MaaraRivinPanokset " &
                        "WHERE HinnoiteltuPanoksilla <> 0 AND MaaraRivi_ID = MaaraRivi.ID) > 0 Then -1 ELSE 0 END As HasChildItems "

                    'Identification
                    If vGetIdentification Then
                        lcSQL = lcSQL & ", Maararivi.Koodi as Code "
                        ' The CASE turns a null Selite into an empty string, because concatenating
                        ' a null with + would make the whole CodeDescription null.
                        lcSQL = lcSQL & ", CASE WHEN Maararivi.Selite Is Null Then '' ELSE Maararivi.Selite END "
                        ' Databases below version 301000 keep the text split over Selite to
                        ' Selite5, and these are concatenated. For example, version 300500 gets
                        ' all five parts joined, while 301000 and above read Selite alone.
                        If viSession.puoDBSettings.DatabaseVersion < 301000 Then
                            lcSQL = lcSQL & " + CASE WHEN Maararivi.Selite2 Is Null Then '' ELSE Maararivi.Selite2 END + "
                            lcSQL = lcSQL & "CASE WHEN Maararivi.Selite3 Is Null Then '' ELSE Maararivi.Selite3 END + "
                            lcSQL = lcSQL & "CASE WHEN Maararivi.Selite4 Is Null Then '' ELSE Maararivi.Selite4 END + "
                            lcSQL = lcSQL & "CASE WHEN Maararivi.Selite5 Is Null Then '' ELSE Maararivi.Selite5 END "
                        End If

                        ' The alias closes the expression whether or not the extra parts were
                        ' appended.
                        lcSQL = lcSQL & "as CodeDescription "
                    End If

                    'Classification
                    If vGetClassification Then
                        lcSQL = lcSQL & ", Maararivi.Osakoodi AS ReferencedItem "
                    End If

                    'Unit
                    If vGetQuantityTemplate Or vGetQuantity Or vGetLocations Or vGetSpaces Or _
                        vGetSimpleCost Or vGetComplexCost Or vGetLabor Then
                        ' UnitCode is selected when any quantity, location, space, cost-template
                        ' or labor flag is set, even if vGetQuantityTemplate itself is off.
                        lcSQL = lcSQL & ", Maararivi.Yksikko as UnitCode "
                    End If

                    'Description
                    If vGetDescription Then
                        lcSQL = lcSQL & ", Maararivi.Muistio As Description "
                    End If

                    'Quantity
                    If vGetQuantity Then
                        ' Quantity is the sum of this component's MRSijainti amounts. A component
                        ' with no MRSijainti rows gets a NULL QuantityValue, not 0, because SQL
                        ' SUM over no rows is NULL.
                        lcSQL = lcSQL & ", (SELECT SUM(Maara) FROM MRSijainti " &
                            "WHERE MRSijainti.Maararivi_ID = MaaraRivi.ID) as QuantityValue "
                    End If

                    If vGetCost Then
                        ' The currency is read from the project row, so it is the same on every
                        ' result row. vProjectID is formatted as an SQL integer before being
                        ' spliced into the text.
                        lcSQL = lcSQL & ", (SELECT LaskentaValuutta FROM Projekti WHERE ID = " & YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger, Nothing, False) & " ) As CostCurrency "
                        ' SimpleCostValue sums price in own currency times the exchange factor
                        ' over the QKustannusLaskelmaKurssilla rows whose MRID is this Maararivi.
                        ' For example, rows of 100 at 1.0 and 50 at 1.2 give 160.
                        lcSQL = lcSQL & ", (SELECT SUM(QKustannusLaskelmaKurssilla.HintaOmallaValuutalla * "
                        lcSQL = lcSQL & "QKustannusLaskelmaKurssilla.ValuuttaKurssiKerroin "
                        lcSQL = lcSQL & ") FROM MaaraRivi M INNER JOIN QKustannusLaskelmaKurssilla ON "
                        lcSQL = lcSQL & "M.ID = QKustannusLaskelmaKurssilla.MRID "
                        lcSQL = lcSQL & "WHERE M.ID = Maararivi.ID) As SimpleCostValue "
                    End If

                    'Groups
                    If vGetGroups Then
                        lcSQL = lcSQL & ", MaaraRivi.ErittelyTunnukset As GroupCode "
                    End If
                    ' FROM is added only after all optional columns, so each optional column block
                    ' above must begin with a comma.
                    lcSQL = lcSQL & " FROM MaaraRivi "

                    ' A positive vCalculationID limits rows to the filter
                    ' CalculationOfProjectWhere returns for that calculation and project. Zero or
                    ' a negative value takes every Alakohde of the project.
                    If vCalculationID > 0 Then
                        lcWhere = CalculationOfProjectWhere("Maararivi.Alakohde_ID", vCalculationID, vProjectID)
                    Else
                        lcWhere = "Maararivi.Alakohde_ID IN (SELECT ID FROM Alakohde "
                        lcWhere = lcWhere & "WHERE Projekti_ID = " & YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger, Nothing, False) & ")"
                    End If

                    ' The sort is built as classification, then identification, then ID. Osakoodi
                    ' and Koodi are used only when their columns were requested. ID always comes
                    ' last, so rows with equal codes still have a fixed order.
                    If vGetClassification Then
                        lcOrder = "Osakoodi"
                    End If

                    If vGetIdentification Then
                        lcOrder = YLEYhdistaMJ(lcOrder, "Koodi", ", ")
                    End If

                    lcOrder = YLEYhdistaMJ(lcOrder, "ID", ", ")

                ' vGetSpaces is a ByVal copy, so forcing it False here also keeps spaces out of
                ' the later GetAssemblyLocations call.
                Case EVLALIA.TCMXMLResponse.AssemblyTypeEnum.BUILDINGELEMENT

                    'This disables retrieving spaces with building element requests
                    'Spaces can only be requested for elements with locations
                    vGetSpaces = False

                    'ID-s
                    lcSQL = "SELECT QRakenneMaaralla.Rakenne_ID As ID, QRakenneMaaralla.Rakenne_ID As TemplateID "
                    ' HasChildAssemblies is -1 when the element has any RaErittely row with a
                    ' positive RaErittely_ID, and 0 otherwise.
                    lcSQL = lcSQL & ", CASE WHEN " &
                        "(SELECT MAX(RaErittely_ID) FROM RaErittely WHERE RaErittely.Rakenne_ID = QRakenneMaaralla.Rakenne_ID) > 0 Then -1 ELSE 0 END As HasChildAssemblies "
                    ' HasChildItems follows the element's RaErittely rows to their Maararivi_IDs.
                    ' It is -1 when any of those has a MaaraRivinPanokset row with nonzero
                    ' HinnoiteltuPanoksilla.
                    lcSQL = lcSQL & ", CASE WHEN " &
                        "(SELECT MAX(ID) FROM MaaraRivinPanokset " &
                        "WHERE HinnoiteltuPanoksilla <> 0 AND " &
                        "MaaraRivi_ID IN(SELECT Maararivi_ID FROM RaErittely R " &
                        "WHERE R.Rakenne_ID = QRakenneMaaralla.Rakenne_ID)) > 0 Then -1 ELSE 0 END As HasChildItems "

                    'Identification
                    If vGetIdentification Then
                        ' Code and description come straight from QRakenneMaaralla, without the
                        ' null handling used for components.
                        lcSQL = lcSQL & ", QRakenneMaaralla.RTKoodi as Code, QRakenneMaaralla.RTSelite as CodeDescription "
                    End If

                    'Classification
                    If vGetClassification Then
                        lcSQL = lcSQL & ", QRakenneMaaralla.Koodi AS ReferencedItem "
                    End If

                    'Unit
                    If vGetQuantityTemplate Or vGetQuantity Or vGetLocations Or _
                        vGetSimpleCost Or vGetComplexCost Or vGetLabor Then
                        ' This follows the same rule as for components, except that vGetSpaces is
                        ' left out because it is always False in this branch.
                        lcSQL = lcSQL & ", QRakenneMaaralla.Yks as UnitCode "
                    End If

                    'Quantity
                    If vGetQuantity Then
                        ' Quantity is the element's own RakenteenMaara, not a sum over locations
                        ' as for components.
                        lcSQL = lcSQL & ", QRakenneMaaralla.RakenteenMaara as QuantityValue "
                    End If

                    'Description
                    If vGetDescription Then
                        lcSQL = lcSQL & ", QRakenneMaaralla.Muistio As Description "
                    End If

                    'Groups
                    If vGetGroups Then
                        ' Building elements get an empty GroupCode, so a request with vGetGroups
                        ' yields the same column for both types.
                        lcSQL = lcSQL & ", '' As GroupCode "
                    End If

                    ' The currency column reads Projekti directly, so the cost branch also writes
                    ' a FROM clause that joins Projekti and AlaKohde. Without cost, only
                    ' QRakenneMaaralla is needed.
                    If vGetCost Then
                        'Add Currency name
                        lcSQL = lcSQL & ", Projekti.LaskentaValuutta as CostCurrency"

                        'Add Cost value
                        lcSQL = lcSQL & ", (SELECT SUM("
                        ' Each location cost line is price times exchange factor times MRSMaara,
                        ' divided by the element's RakenteenMaara to give a per-unit cost. A zero
                        ' RakenteenMaara gives 0 instead of dividing by zero. For example, 10
                        ' times 1.0 times 4 over a quantity of 2 adds 20.
                        lcSQL = lcSQL & "CASE WHEN QRM.RakenteenMaara <> 0 THEN (QKustannusLaskelmaSijaintiKurssilla.HintaOmallaValuutalla * "
                        lcSQL = lcSQL & "QKustannusLaskelmaSijaintiKurssilla.ValuuttaKurssiKerroin * "
                        lcSQL = lcSQL & "QKustannusLaskelmaSijaintiKurssilla.MRSMaara) "
                        lcSQL = lcSQL & " / QRM.RakenteenMaara ELSE 0 END)"
                        lcSQL = lcSQL & " FROM RaErittely INNER JOIN QKustannusLaskelmaSijaintiKurssilla ON "
                        lcSQL = lcSQL & " RaErittely.RaErittely_ID = QKustannusLaskelmaSijaintiKurssilla.RAEID "
                        ' QRM joins QRakenneMaaralla again inside the subquery, so the divisor is
                        ' the quantity of the element being summed. It is tied to the outer row
                        ' through Rakenne_ID.
                        lcSQL = lcSQL & " INNER JOIN QRakenneMaaralla QRM ON RAErittely.Rakenne_ID = QRM.Rakenne_ID "
                        lcSQL = lcSQL & " WHERE RaErittely.Rakenne_ID = QRakenneMaaralla.Rakenne_ID "
                        lcSQL = lcSQL & ") As SimpleCostValue "
                        lcSQL = lcSQL & "FROM (Projekti INNER JOIN AlaKohde ON Projekti.ID = AlaKohde.Projekti_ID) "
                        lcSQL = lcSQL & "INNER JOIN QRakenneMaaralla ON AlaKohde.ID = QRakenneMaaralla.AlaKohde_ID "
                    Else
                        lcSQL = lcSQL & "FROM QRakenneMaaralla "
                    End If

                    ' The same scope rule as for components, applied to
                    ' QRakenneMaaralla.Alakohde_ID.
                    If vCalculationID > 0 Then
                        lcWhere = CalculationOfProjectWhere("QRakenneMaaralla.Alakohde_ID", vCalculationID, vProjectID)
                    Else
                        lcWhere = "QRakenneMaaralla.Alakohde_ID IN (SELECT ID FROM Alakohde "
                        lcWhere = lcWhere & "WHERE Projekti_ID = " & YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger, Nothing, False) & ")"
                    End If

                    ' Sort columns are qualified with the table name because the FROM clause may
                    ' also join Projekti and AlaKohde.
                    If vGetClassification Then
                        lcOrder = "QRakenneMaaralla.Koodi"
                    End If

                    If vGetIdentification Then
                        lcOrder = YLEYhdistaMJ(lcOrder, "QRakenneMaaralla.RTKoodi", ", ")
                    End If

                    lcOrder = YLEYhdistaMJ(lcOrder, "QRakenneMaaralla.Rakenne_ID", ", ")

            End Select

            ' Filter and sort are attached through YLEYhdistaMJ, with WHERE and ORDER BY as
            ' separators.
            lcSQL = YLEYhdistaMJ(lcSQL, lcWhere, " WHERE ")
            lcSQL = YLEYhdistaMJ(lcSQL, lcOrder, " ORDER BY ")

            ' The main rows go into a table named AssemblyList, and the extra tables below are
            ' added to the same DataSet.
            If proDBPort.FillDataset(loDatasetti, lcSQL, "AssemblyList") Then

                If vGetLocations Or vGetSpaces Then

                    ' Because vGetSpaces was forced False for building elements, only component
                    ' requests can bring space and apartment codes into Locations.
                    loAssemblyLocationDataset = GetAssemblyLocations(viSession, vProjectID, vCalculationID, vAssemblyType, vGetSpaces)

                    If Not IsNothing(loAssemblyLocationDataset) Then
                        ' A copy is added because a DataTable already owned by one DataSet cannot
                        ' be added to another.
                        loDatasetti.Tables.Add(loAssemblyLocationDataset.Tables("Locations").Copy)
                    Else
                        ' Without the requested locations the whole result is dropped. The Nothing
                        ' check below then skips the cost tables.
                        loDatasetti.Dispose()
                        loDatasetti = Nothing
                    End If


                End If

                If Not IsNothing(loDatasetti) Then

                    If vGetSimpleCost Or vGetComplexCost Or vGetLabor Then

                        loCostTemplateDataset = New System.Data.DataSet
                        ' Cost templates are fetched for the same scope and assembly type, with
                        ' the three cost flags passed on.
                        loCostTemplateDataset = GetAssemblyCostTemplateList(viSession, vProjectID, vCalculationID, vAssemblyType, _
                                                                            vGetSimpleCost, vGetComplexCost, vGetLabor)

                        If Not IsNothing(loCostTemplateDataset) Then
                            loDatasetti.Tables.Add(loCostTemplateDataset.Tables("CostTemplate").Copy)

                            ' Cost groups take only the project and the complex-cost and labor
                            ' flags, and are not fetched for simple cost alone.
                            If vGetComplexCost Or vGetLabor Then
                                loCostGroupDataset = New System.Data.DataSet
                                loCostGroupDataset = GetCostGroupList(viSession, vProjectID, vGetComplexCost, vGetLabor)

                                If Not IsNothing(loCostGroupDataset) Then
                                    loDatasetti.Tables.Add(loCostGroupDataset.Tables("CostGroup").Copy)
                                Else
                                    ' Missing cost groups make the whole result Nothing, even
                                    ' though the cost template table was read.
                                    loCostTemplateDataset.Dispose()
                                    loCostTemplateDataset = Nothing
                                    loDatasetti.Dispose()
                                    loDatasetti = Nothing
                                End If

                            End If

                        Else
                            ' A missing cost template list also makes the result Nothing.
                            loDatasetti = Nothing
                        End If


                    End If

                End If

            Else

                ' The database port's error is copied into this object's SBErr, so the caller can
                ' read why the list failed.
                SBErr.AsetaVirheO(proDBPort.SBErr)
                loDatasetti = Nothing

            End If

            Return loDatasetti

        End Function

        ''' <summary>
        ''' Returns a DataSet with a Locations table of summed quantities per assembly and location
        ''' code, or Nothing with SBErr set when the query fails. Unlike GetAssemblyList, a positive
        ''' vCalculationID is matched directly against Alakohde_ID rather than through
        ''' CalculationOfProjectWhere.
        ''' </summary>
        Private Function GetAssemblyLocations(ByVal viSession As ciSession, _
                                              ByVal vProjectID As Integer, _
                                              ByVal vCalculationID As Integer, _
                                              ByVal vAssemblyType As EVLALIA.TCMXMLResponse.AssemblyTypeEnum, _
                                              ByVal vGetSpaces As Boolean) _
                                              As System.Data.DataSet

            Dim loSQL As New System.Text.StringBuilder
            Dim loDatasetti As New System.Data.DataSet

            Select Case vAssemblyType
                Case EVLALIA.TCMXMLResponse.AssemblyTypeEnum.COMPONENT

                    ' Rows are grouped by Maararivi and Sijainti_Tunnus, so several MRSijainti
                    ' rows at one location give one row with their Maara summed. For example,
                    ' amounts 2 and 3 at the same location give QuantityValue 5.
                    loSQL.Append("SELECT DISTINCT MRS.Maararivi_ID As AssemblyInstanceID, MRS.Sijainti_Tunnus as Code, ")
                    loSQL.Append("Sum(MRS.Maara) As QuantityValue")
                    If vGetSpaces Then
                        ' A null Tila_ID is looked up as 0 for both the space and the apartment
                        ' code. These subqueries use the COALESCE expression, which is why the
                        ' GROUP BY below adds the same expression.
                        loSQL.Append(", (SELECT T.Tunnus FROM Tila T WHERE T.Tila_ID = COALESCE(MRS.Tila_ID, 0)) As SpaceCode")
                        loSQL.Append(", (SELECT H.Huoneisto FROM Huoneisto H INNER JOIN Tila T2 ON H.Huoneisto_ID = T2.Huoneisto_ID WHERE T2.Tila_ID = COALESCE(MRS.Tila_ID, 0)) As ApartmentCode")
                    End If

                    loSQL.Append(" FROM MRSijainti MRS")
                    loSQL.Append(" WHERE MRS.Maararivi_ID IN(SELECT M.ID FROM Maararivi M ")
                    If vCalculationID > 0 Then
                        loSQL.Append("WHERE M.Alakohde_ID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger, Nothing, False))
                    Else
                        ' The close parenthesis after this line ends the Alakohde subquery. The
                        ' one appended after the If ends the Maararivi subquery in both branches.
                        loSQL.Append("WHERE M.Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = " & YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger, Nothing, False))
                        loSQL.Append(")")
                    End If
                    loSQL.Append(")")
                    loSQL.Append(" GROUP BY MRS.Maararivi_ID, MRS.Sijainti_Tunnus")
                    ' With spaces, each location is split further by space, so one component
                    ' location can yield several rows, one per Tila_ID.
                    If vGetSpaces Then
                        loSQL.Append(", COALESCE(MRS.Tila_ID, 0)")
                    End If
                    loSQL.Append(" ORDER BY MRS.Maararivi_ID, MRS.Sijainti_Tunnus")

                Case EVLALIA.TCMXMLResponse.AssemblyTypeEnum.BUILDINGELEMENT

                    ' Building elements read RASijainti, limited to the Rakenne rows in scope, and
                    ' this type offers no space columns.
                    loSQL.Append("SELECT DISTINCT Rakenne_id As AssemblyInstanceID, Sijainti_Tunnus as Code, ")
                    loSQL.Append("Sum(Maara) As QuantityValue FROM RASijainti ")
                    loSQL.Append("WHERE Rakenne_id IN(SELECT Rakenne_id FROM Rakenne ")
                    If vCalculationID > 0 Then
                        ' As for components, a positive calculation ID is matched directly;
                        ' otherwise every Alakohde of the project is taken.
                        loSQL.Append("WHERE Alakohde_ID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger, Nothing, False))
                    Else
                        loSQL.Append("WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = " & YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger, Nothing, False))
                        loSQL.Append(")")
                    End If
                    loSQL.Append(")")
                    loSQL.Append(" GROUP BY Rakenne_id, Sijainti_Tunnus")
                    loSQL.Append(" ORDER BY Rakenne_id, Sijainti_Tunnus")

            End Select

            ' Locations is the table name GetAssemblyList looks up when it copies this table.
            If Not (proDBPort.FillDataset(loDatasetti, loSQL.ToString, "Locations")) Then
                SBErr.AsetaVirheO(proDBPort.SBErr)
                loDatasetti = Nothing
            End If

            loSQL = Nothing

            Return loDatasetti

        End Function

        'used by JIT interface to add assemblies from template
        Public Function AddChildAssemblyTemplateList(ByVal viSession As ciSession, _
                                             ByVal ParentAssemblyType As EVLALIA.TCMXMLResponse.ParentAssemblyTypeEnum, _
                                             ByVal ParentAssemblyTemplateID As Integer, _
                                             ByVal ChildAssemblyTemplateList() As EVLALIA.TCMXMLResponse.AssemblyTemplate, _
                                             ByVal vCalculationID As Integer, _
                                             ByVal vProjectID As Integer, _
                                             ByVal voLogiWriter As clsBWriteLog) As EVLALIA.TCMXMLResponse.AddChildAssemblyTemplateListResponse

            ' Only a building element parent is handled. Any other parent type returns this
            ' freshly created response with nothing filled in.
            Dim loResponse As New TCMXMLResponse.AddChildAssemblyTemplateListResponse

            ' SBErr is cleared first, so any error left afterwards comes from this call.
            SBErr.ClearError()

            Select Case ParentAssemblyType

                Case TCMXMLResponse.ParentAssemblyTypeEnum.BUILDINGELEMENT

                    loResponse = AddBuildingElementComponentTemplateList(viSession, ParentAssemblyTemplateID, ChildAssemblyTemplateList, _
                                                                         vCalculationID, vProjectID, voLogiWriter)

                Case Else

            End Select

            Return loResponse

        End Function

        'used by JIT interface to set assemblies from template
        Public Function SetChildAssemblyTemplateList(ByVal viSession As ciSession, _
                                             ByVal ParentAssemblyType As EVLALIA.TCMXMLResponse.ParentAssemblyTypeEnum, _
                                             ByVal ParentAssemblyTemplateID As Integer, _
                                             ByVal ChildAssemblyTemplateList() As EVLALIA.TCMXMLResponse.AssemblyTemplate, _
                                             ByVal vCalculationID As Integer, _
                                             ByVal vProjectID As Integer, _
                                             ByVal voLogiWriter As clsBWriteLog) As EVLALIA.TCMXMLResponse.SetChildAssemblyTemplateListResponse

            Dim loResponse As New TCMXMLResponse.SetChildAssemblyTemplateListResponse

            SBErr.ClearError()

            ' Only BUILDINGELEMENT parents are synced; other parent types get the empty response.
            Select Case ParentAssemblyType

                Case TCMXMLResponse.ParentAssemblyTypeEnum.BUILDINGELEMENT

                    loResponse = SetBuildingElementComponentTemplateList(viSession, ParentAssemblyTemplateID, ChildAssemblyTemplateList, _
                                                                         vCalculationID, vProjectID, voLogiWriter)

                Case Else

            End Select

            Return loResponse

        End Function

        'used by JIT interface to add assemblies from template
        Public Function AddAssemblyTemplateList(ByVal viSession As ciSession, _
                                                ByVal AssemblyType As EVLALIA.TCMXMLResponse.AssemblyTypeEnum, _
                                                ByVal AssemblyTemplateList() As EVLALIA.TCMXMLResponse.AssemblyTemplate, _
                                                ByVal vCalculationID As Integer, _
                                                ByVal vProjectID As Integer, _
                                                ByVal vSaveTags As Boolean, _
                                                ByVal voLogiWriter As clsBWriteLog) As EVLALIA.TCMXMLResponse.AddAssemblyTemplateListResponse

            Dim loResponse As New TCMXMLResponse.AddAssemblyTemplateListResponse

            SBErr.ClearError()

            ' Both building element and component templates can be added, with vSaveTags passed
            ' on. Other types return the empty response.
            Select Case AssemblyType

                Case TCMXMLResponse.AssemblyTypeEnum.BUILDINGELEMENT

                    loResponse = AddBuildingElementTemplateList(viSession, AssemblyTemplateList, vCalculationID, vProjectID, _
                                                                vSaveTags, voLogiWriter)

                Case TCMXMLResponse.AssemblyTypeEnum.COMPONENT

                    loResponse = AddComponentTemplateList(viSession, AssemblyTemplateList, _
                                                          vCalculationID, vProjectID, vSaveTags, voLogiWriter)

                Case Else

            End Select

            Return loResponse

        End Function

        'used by JIT interface to delete all assemblies from template before inserting new ones
        Public Shared Sub deleteAssemblyTemplates(ByVal viSession As ciSession, _
                                                  ByVal vCalculationID As Integer, _
                                                  ByVal AssemblyType As EVLALIA.TCMXMLResponse.AssemblyTypeEnum, _
                                                  ByRef voSBError As SBWebErr)

            ' Being Shared, this method cannot use the instance's proDBPort. It takes its
            ' connection from the session and reports errors through the ByRef voSBError.
            Using loConnection As SqlClient.SqlConnection = viSession.ReturnConnection
                Using loTransaction As SqlClient.SqlTransaction = viSession.BeginTransaction(loConnection)

                    Dim loResult As Talnotec.Common.Bus.SBFunctionResult(Of Boolean)
                    ' The delete runs inside this transaction and its result decides between
                    ' commit and rollback, so a failed delete is rolled back.
                    loResult = selranix.common.clsBAssembly.DeleteAssemblyTemplates(loConnection, loTransaction, _
                                                                                    vCalculationID, AssemblyType)

                    If Not loResult.HasError Then
                        viSession.CommitTransaction(loTransaction)
                    Else
                        viSession.RollbackTransaction(loTransaction)
                        voSBError.AsetaVirhe(loResult.SBErr)
                    End If

                    loResult = Nothing

                End Using

                ' The connection is closed through SBDB after the transaction scope ends, before
                ' the outer Using disposes it.
                Talnotec.db.SBDB.CloseConnection(loConnection)

            End Using

        End Sub

        ''' <summary>
        ''' Makes the parent building element's component rows match ChildAssemblyTemplateList. A
        ''' listed component is updated when already linked, or inserted when not, and afterwards
        ''' each RaErittely row under the parent that was not kept is deleted. Outcomes go into each
        ''' item's Description and are passed to
        ''' AddAssemblyTemplateToAddAssemblyTemplateListResponse.
        ''' </summary>
        Private Function SetBuildingElementComponentTemplateList(ByVal viSession As ciSession, _
                                             ByVal ParentAssemblyTemplateID As Integer, _
                                             ByVal ChildAssemblyTemplateList() As EVLALIA.TCMXMLResponse.AssemblyTemplate, _
                                             ByVal vCalculationID As Integer, _
                                             ByVal vProjectID As Integer, _
                                             ByVal voLogiWriter As clsBWriteLog) As EVLALIA.TCMXMLResponse.SetChildAssemblyTemplateListResponse

            Dim loKirjausrakenneElement As EVLALIA.TCMXMLResponse.AssemblyTemplate
            Dim loResponse As New EVLALIA.TCMXMLResponse.SetChildAssemblyTemplateListResponse
            ' Holds the reported templates. It starts as Nothing and is placed on the response
            ' only when it holds at least one element.
            Dim loOriginalAssemblyTemplateList() As EVLALIA.TCMXMLResponse.AssemblyTemplate = Nothing
            ' A running value that each AddAssemblyTemplateToAddAssemblyTemplateListResponse call
            ' receives and returns; nothing else here reads it.
            Dim liParentAssemblyTemplateID As Integer
            Dim liChildAssemblyTemplateID As Integer
            Dim liCount As Integer

            Dim lcQuantityCode As String

            Dim lcChildAssemblyCode As String = ""
            Dim lnQuantityValue As Double
            Dim lcQuantityUnitCode As String = ""
            Dim liConsumptionSource As Integer
            Dim liChildAssemblyID As Integer
            Dim lcChildAssemblyStatus As String
            Dim loDataset As System.Data.DataSet
            Dim loIDFieldList As New System.Text.StringBuilder
            ' Comma-separated RaErittely IDs that must survive the delete pass after the loop.
            Dim loExcludeIDList As New System.Text.StringBuilder
            Dim loDeleteStatement As New System.Text.StringBuilder


            ' Children are handled one at a time, and a failure only marks that child; the loop
            ' always goes on to the next.
            For liCount = 0 To ChildAssemblyTemplateList.GetLength(0) - 1
                loKirjausrakenneElement = ChildAssemblyTemplateList(liCount)
                ' The ID is converted through YLEFormatN and CInt, and only a value above 0 counts
                ' as a given template ID.
                liChildAssemblyTemplateID = CInt(YLEFormatN(loKirjausrakenneElement.ID, enuBDataType.pnuInteger, 0, 0))

                ' The type is accepted either as the enum name or as its numeric value in text,
                ' since CStr on an enum gives the number.
                If loKirjausrakenneElement.AssemblyType = EVLALIA.TCMXMLResponse.AssemblyTypeEnum.COMPONENT.ToString _
                    Or loKirjausrakenneElement.AssemblyType = CStr(EVLALIA.TCMXMLResponse.AssemblyTypeEnum.COMPONENT) Then

                    If liChildAssemblyTemplateID > 0 Then

                        ' The component must exist in the target calculation, which is passed as
                        ' an Alakohde_ID filter.
                        If IsValidAssembly(viSession, liChildAssemblyTemplateID, _
                                           EVLALIA.TCMXMLResponse.AssemblyTypeEnum.COMPONENT, _
                                           False, "Alakohde_ID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger, Nothing, False), _
                                           False) Then

                            ' Reads the component's code, quantity, unit and consumption source.
                            ' The code and unit are used later, while quantity and source are
                            ' always replaced just below.
                            If GetBuildingElementComponentInformation(liChildAssemblyTemplateID, _
                                                                      vCalculationID, _
                                                                      False, _
                                                                      lcChildAssemblyCode, _
                                                                      lnQuantityValue, _
                                                                      lcQuantityUnitCode, _
                                                                      liConsumptionSource) Then

                                ' A QuantityTemplate sets source 3 and uses its Factor only when
                                ' the Factor is above 0, otherwise 0. No QuantityTemplate gives
                                ' source 4 and quantity 0. For example, Factor 2.5 gives 2.5 with
                                ' source 3, and Factor -1 gives 0 with source 3.
                                If YLEIsObjValid(loKirjausrakenneElement.QuantityTemplate) Then
                                    If YLEFormatN(loKirjausrakenneElement.QuantityTemplate.Factor, enuBDataType.pnuDouble, 0, 0) > 0 Then
                                        lnQuantityValue = loKirjausrakenneElement.QuantityTemplate.Factor
                                        liConsumptionSource = 3
                                    Else
                                        lnQuantityValue = 0
                                        liConsumptionSource = 3
                                    End If
                                Else
                                    lnQuantityValue = 0
                                    liConsumptionSource = 4
                                End If

                                ' When this child is already linked to the parent,
                                ' liChildAssemblyID identifies that RaErittely row. It is kept out
                                ' of the delete pass at once, whatever the update below does.
                                If CheckIfBuildingElementComponentExists(ParentAssemblyTemplateID, _
                                                                         liChildAssemblyTemplateID, _
                                                                         False, _
                                                                         liChildAssemblyID) Then

                                    If loExcludeIDList.Length > 0 Then
                                        loExcludeIDList.Append(",")
                                    End If

                                    loExcludeIDList.Append(SBFormat.BusToSQL_Int(liChildAssemblyID))

                                    ' Only source 3 changes an existing link. With source 4 the
                                    ' link is kept unchanged and nothing is reported for it.
                                    If liConsumptionSource = 3 Then

                                        If proDBPort.OpenConnection Then
                                            If proDBPort.BeginTransaction Then

                                                ' This filter addresses the one RaErittely row, both
                                                ' for the consumption update and for solving its
                                                ' locations.
                                                lcChildAssemblyStatus = "RaErittely_ID = " & YLEFormatSQLN(liChildAssemblyID, enuBDataType.pnuInteger, Nothing, False)

                                                If UpdateBuildingElementComponentConsumption _
                                                    (viSession, lcChildAssemblyStatus, _
                                                     liConsumptionSource, _
                                                     lnQuantityValue, voLogiWriter) Then

                                                    lcQuantityCode = GetQuantityCode(viSession, vProjectID)

                                                    ' Locations are solved in the same transaction, so
                                                    ' the new factor is committed only when that also
                                                    ' succeeds. A successful update adds nothing to the
                                                    ' response; only failures are reported for existing
                                                    ' links.
                                                    If RakenneSijainnitRatkaise(viSession, YLEFormatN(ParentAssemblyTemplateID, enuBDataType.pnuInteger, 0, 0), lcChildAssemblyStatus, _
                                                                                lcQuantityCode, voLogiWriter) Then
                                                        proDBPort.CommitTransaction()
                                                    Else
                                                        proDBPort.RollbackTransaction()
                                                        loKirjausrakenneElement.Description = "Failed to update factor. Error in solving locations."
                                                        liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                                            (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                                                    End If
                                                Else
                                                    loKirjausrakenneElement.Description = "Failed to update factor."
                                                    liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                                            (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                                                End If
                                            Else
                                                loKirjausrakenneElement.Description = "Could not begin transaction."
                                                liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                                    (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                                            End If

                                            ' The connection is closed after each child, so every
                                            ' item opens its own connection.
                                            proDBPort.CloseConnection()
                                        Else
                                            loKirjausrakenneElement.Description = "Error in opening database connection."
                                            liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                                    (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                                        End If

                                    End If

                                ElseIf CheckDuplicateBuildingElementComponentCode(ParentAssemblyTemplateID, _
                                                                                  lcChildAssemblyCode, _
                                                                                  False) Then


                                    ' This branch runs when
                                    ' CheckDuplicateBuildingElementComponentCode returns True for
                                    ' the child's code under the parent. A False result is
                                    ' reported as a duplicate code.
                                    If proDBPort.OpenConnection Then

                                        If proDBPort.BeginTransaction Then

                                            ' The new row gets the unit, quantity and source
                                            ' chosen above, and liChildAssemblyID is then used to
                                            ' address it.
                                            If InsertBuildingElementComponent(liChildAssemblyID, _
                                                                              ParentAssemblyTemplateID, _
                                                                              liChildAssemblyTemplateID, _
                                                                              lcQuantityUnitCode, _
                                                                              lnQuantityValue, _
                                                                              liConsumptionSource, _
                                                                              False, _
                                                                              voLogiWriter) Then

                                                lcQuantityCode = GetQuantityCode(viSession, vProjectID)

                                                lcChildAssemblyStatus = "RaErittely_ID = " & YLEFormatSQLN(liChildAssemblyID, enuBDataType.pnuInteger, Nothing, False)

                                                If RakenneSijainnitRatkaise(viSession, YLEFormatN(ParentAssemblyTemplateID, enuBDataType.pnuInteger, 0, 0), lcChildAssemblyStatus, _
                                                                             lcQuantityCode, voLogiWriter) Then
                                                    ' Only after the commit does the new row join the
                                                    ' exclude list and get reported as ADDED.
                                                    proDBPort.CommitTransaction()

                                                    If loExcludeIDList.Length > 0 Then
                                                        loExcludeIDList.Append(",")
                                                    End If

                                                    loExcludeIDList.Append(SBFormat.BusToSQL_Int(liChildAssemblyID))

                                                    loKirjausrakenneElement.Description = "ADDED"
                                                    liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                                        (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)

                                                Else
                                                    proDBPort.RollbackTransaction()
                                                    loKirjausrakenneElement.Description = "Error in solving locations."
                                                    liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                                        (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                                                End If

                                            Else
                                                loKirjausrakenneElement.Description = "Error in inserting assembly."
                                                liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                                    (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                                            End If


                                        Else
                                            loKirjausrakenneElement.Description = "Could not begin transaction."
                                            liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                                (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                                        End If

                                        proDBPort.CloseConnection()
                                    Else
                                        loKirjausrakenneElement.Description = "Error in opening database connection."
                                        liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                                (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                                    End If

                                Else
                                    loKirjausrakenneElement.Description = "Duplicate child assembly code."
                                    liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                        (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                                End If

                            Else
                                loKirjausrakenneElement.Description = "Server error."
                                liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                    (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                            End If
                        Else
                            loKirjausrakenneElement.Description = "Assembly with given type and ID does not exist."
                            liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                        End If

                    Else
                        loKirjausrakenneElement.Description = "Missing child assembly template ID."
                        liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                            (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                    End If

                Else
                    loKirjausrakenneElement.Description = "Invalid child assembly template type."
                    liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                        (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)

                End If

            Next

            ' Kept IDs become a NOT IN filter, for example RaErittely_ID NOT IN(12,15) when 12 and
            ' 15 were kept. With none kept, the filter is empty and no exclusion is passed.
            If loExcludeIDList.Length > 0 Then
                loIDFieldList.Append("RaErittely_ID NOT IN(" & loExcludeIDList.ToString & ")")
            End If

            ' The loop below reads a RaErittely table with RaErittely_ID and Maararivi_ID columns
            ' from this dataset.
            loDataset = GetBuildingElementComponentIDDataset(viSession, ParentAssemblyTemplateID, loIDFieldList.ToString, _
                                                             voLogiWriter)

            If Not IsNothing(loDataset) Then

                If loDataset.Tables("RaErittely").Rows.Count > 0 Then
                    For liCount = 0 To loDataset.Tables("RaErittely").Rows.Count - 1

                        liChildAssemblyID = SBFormat.RecoToBus_Int(loDataset.Tables("RaErittely").Rows(liCount)("RaErittely_ID"))
                        liChildAssemblyTemplateID = SBFormat.RecoToBus_Int(loDataset.Tables("RaErittely").Rows(liCount)("Maararivi_ID"))

                        loDeleteStatement = Nothing
                        loDeleteStatement = New System.Text.StringBuilder
                        loDeleteStatement.Append("RaErittely_ID = " & SBFormat.BusToSQL_Int(liChildAssemblyID))
                        ' Each delete is its own call, outside the per-child transactions above.
                        ' Only successful deletes are reported, as DELETED components whose ID is
                        ' the Maararivi template ID, not the RaErittely ID.
                        If DeleteBuildingElementComponent(loDeleteStatement.ToString, voLogiWriter) Then
                            loKirjausrakenneElement = New EVLALIA.TCMXMLResponse.AssemblyTemplate
                            loKirjausrakenneElement.ID = liChildAssemblyTemplateID
                            loKirjausrakenneElement.AssemblyType = EVLALIA.TCMXMLResponse.AssemblyTypeEnum.COMPONENT.ToString
                            loKirjausrakenneElement.Description = "DELETED"
                            liParentAssemblyTemplateID = AddAssemblyTemplateToAddAssemblyTemplateListResponse _
                                (loOriginalAssemblyTemplateList, loKirjausrakenneElement, liParentAssemblyTemplateID)
                        End If
                    Next
                End If

            End If

            ' AssemblyTemplates stays unset when nothing was reported, for example when every
            ' listed link already existed with source 4 and nothing was deleted.
            If YLEIsObjValid(loOriginalAssemblyTemplateList) AndAlso loOriginalAssemblyTemplateList.GetLength(0) > 0 Then
                loResponse.AssemblyTemplates = loOriginalAssemblyTemplateList
            End If

            loDataset = Nothing
            loExcludeIDList = Nothing
            loIDFieldList = Nothing
            loDeleteStatement = Nothing

            Return loResponse

        End Function

    End Class

End Namespace
