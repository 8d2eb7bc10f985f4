' Builds SQL text for two kinds of assembly template, building elements read from Rakenne and
' components read from Maararivi, and fills DataSets through proDBPort. The DataSets list
' templates, the components linked to a building element, per-location instances and costs.
' GetAssemblyTemplateList is the entry point that chains the other readers: it reads the
' templates, then adds a CostTemplate table, a CostGroup table and an AssemblyTag table as its
' flags ask, reusing its own WHERE condition for the tags. Each Get flag adds columns to the
' SELECT, and some also add to GROUP BY and ORDER BY. When a fill fails, the method copies
' proDBPort's error into SBErr and returns Nothing, so callers must test for Nothing.
Imports System.Text
Imports TalnotecCommonLib
Imports TCM.Models

Namespace QuariRex
   Partial Public Class clsBAssembly
      ''' <summary>
      ''' Every query in this class runs through this port's FillDataset; after a failed fill its
      ''' SBErr is copied into this object's SBErr.
      ''' </summary>
      Private proDBPort As SBWebDBPort
      Private proYle As clsBYle

      ''' <summary>
      ''' The condition that ties vColumn to the calculation and the calculation to the project whose
      ''' permission was checked, so a calculation of another project matches no rows.
      ''' </summary>
      Friend Shared Function CalculationOfProjectWhere(ByVal vColumn As String, ByVal vCalculationID As Object, ByVal vProjectID As Object) As String
         ' Both IDs go through YLEFormatSQLN and are concatenated into the text, so the result is
         ' a complete condition without the WHERE keyword, ready to be joined onto a query as the
         ' list methods below do.
         Return vColumn & " IN (SELECT ID FROM Alakohde WHERE ID = " & SBWebYle.YLEFormatSQLN(vCalculationID) & " AND Projekti_ID = " & SBWebYle.YLEFormatSQLN(vProjectID) & ")"
      End Function

      ''' <summary>
      ''' Returns a DataSet whose AssemblyTemplate table lists the building elements or components
      ''' of one calculation, or of every calculation of the project when vCalculationID is zero or
      ''' less. Cost, cost group and tag tables are added after it; if any of those reads gives
      ''' Nothing, the whole result is disposed and Nothing is returned, so the caller gets either
      ''' every requested table or none.
      ''' </summary>
      Public Function GetAssemblyTemplateList(
         ByVal viSession As ciSession,
         ByVal vProjectID As Integer,
         ByVal vCalculationID As Integer,
         ByVal vAssemblyType As TCMXMLResponse.AssemblyTemplateTypeEnum,
         ByVal vGetIdentification As Boolean,
         ByVal vGetClassification As Boolean,
         ByVal vGetQuantity As Boolean,
         ByVal vGetDescription As Boolean,
         ByVal vGetSimpleCost As Boolean,
         ByVal vGetComplexCost As Boolean,
         ByVal vGetLabor As Boolean,
         ByVal vGetGroups As Boolean,
         ByVal vGetTags As Boolean
      ) As DataSet
         ' SQLParts2 holds the WHERE condition on its own, without the keyword, because it is
         ' reused later as the filter of the tag query.
         Dim SQLParts1 As String = ""
         Dim SQLParts2 As String = ""
         Dim OrderParts As String = ""
         Dim loDs As New DataSet

         Select Case vAssemblyType
            Case TCMXMLResponse.AssemblyTemplateTypeEnum.BUILDINGELEMENT
               SQLParts1 = "SELECT Rakenne_ID As ID "
               ' MAX over no rows is NULL, which fails the > 0 test, so an element gets -1 only
               ' when some RaErittely row points at it (HasChildAssemblies) or when one of its
               ' linked Maararivi rows has a MaaraRivinPanokset row with HinnoiteltuPanoksilla set
               ' (HasChildItems), and 0 otherwise.
               SQLParts1 = SQLParts1 & ", CASE WHEN (SELECT MAX(RaErittely_ID) FROM RaErittely WHERE RaErittely.Rakenne_ID = Rakenne.Rakenne_ID) > 0 Then -1 ELSE 0 END As HasChildAssemblies "
               SQLParts1 = SQLParts1 & ", CASE WHEN (SELECT MAX(ID) FROM MaaraRivinPanokset WHERE HinnoiteltuPanoksilla <> 0 AND MaaraRivi_ID IN(SELECT Maararivi_ID FROM RaErittely R WHERE R.Rakenne_ID = Rakenne.Rakenne_ID)) > 0 Then -1 ELSE 0 END As HasChildItems "
               If vGetIdentification = True Then
                  SQLParts1 = SQLParts1 & ", RTKoodi as Code, RTSelite as CodeDescription "
               End If
               If vGetClassification = True Then
                  SQLParts1 = SQLParts1 & ", Koodi AS ReferencedItem "
               End If
               ' The unit column serves quantities as well as every cost or labor figure, so any
               ' one of these four flags adds it.
               If vGetQuantity = True Or vGetSimpleCost = True Or vGetComplexCost = True Or vGetLabor = True Then
                  SQLParts1 = SQLParts1 & ", Yks as UnitCode "
               End If
               If vGetDescription = True Then
                  SQLParts1 = SQLParts1 & ", Muistio As Description "
               End If
               If vGetGroups = True Then
                  ' Building elements have no group code here, so the column is returned with an
                  ' empty value, matching the name used by the component branch.
                  SQLParts1 = SQLParts1 & ", '' As GroupCode "
               End If
               SQLParts1 = SQLParts1 & "FROM Rakenne "
               ' A positive calculation ID limits rows to that calculation, and only when it
               ' belongs to vProjectID; zero or a negative value widens the filter to every
               ' calculation of the project.
               If vCalculationID > 0 Then
                  SQLParts2 = CalculationOfProjectWhere("Rakenne.Alakohde_ID", vCalculationID, vProjectID)
               Else
                  SQLParts2 = "Rakenne.Alakohde_ID IN (SELECT ID FROM Alakohde "
                  SQLParts2 = SQLParts2 & "WHERE Projekti_ID = " + SBWebYle.YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger, Nothing, False) + ")"
               End If
               ' The sort list is built from the most general key down: with classification and
               ' identification both on, rows sort by Koodi, then RTKoodi, then Rakenne_ID.
               ' Rakenne_ID is added in every case, so rows with equal codes still come in a fixed
               ' order.
               If vGetClassification = True Then
                  OrderParts = "Koodi"
               End If
               If vGetIdentification = True Then
                  OrderParts = SBWebYle.YLEYhdistaMJ(OrderParts, "RTKoodi", ", ")
               End If
               OrderParts = SBWebYle.YLEYhdistaMJ(OrderParts, "Rakenne_ID", ", ")

            Case TCMXMLResponse.AssemblyTemplateTypeEnum.COMPONENT
               SQLParts1 = "SELECT ID "
               ' Components have no sub-assemblies, so HasChildAssemblies is a constant 0;
               ' HasChildItems uses the same MAX test as the building element branch, applied to
               ' this row's own MaraRivinPanokset rows.
               SQLParts1 = SQLParts1 & ", 0 As HasChildAssemblies, CASE WHEN (SELECT MAX(ID) FROM MaaraRivinPanokset WHERE HinnoiteltuPanoksilla <> 0 AND MaaraRivi_ID = MaaraRivi.ID) > 0 Then -1 ELSE 0 END As HasChildItems "
               If vGetIdentification = True Then
                  SQLParts1 = SQLParts1 & ", Koodi as Code "
                  ' NULL Selite is turned into an empty string, so the concatenation below does
                  ' not turn the whole description into NULL.
                  SQLParts1 = SQLParts1 & ", CASE WHEN Selite Is Null Then '' ELSE Selite END "
                  ' Below DatabaseVersion 301000, Selite2 to Selite5 are appended to Selite in the
                  ' same NULL-safe way to form one CodeDescription; from 301000 up, only Selite is
                  ' used.
                  If viSession.puoDBSettings.DatabaseVersion < 301000 Then
                     SQLParts1 = SQLParts1 & " + CASE WHEN Selite2 Is Null Then '' ELSE Selite2 END + "
                     SQLParts1 = SQLParts1 & "CASE WHEN Selite3 Is Null Then '' ELSE Selite3 END + "
                     SQLParts1 = SQLParts1 & "CASE WHEN Selite4 Is Null Then '' ELSE Selite4 END + "
                     SQLParts1 = SQLParts1 & "CASE WHEN Selite5 Is Null Then '' ELSE Selite5 END "
                  End If
                  SQLParts1 = SQLParts1 & " As CodeDescription "
               End If
               If vGetClassification = True Then
                  SQLParts1 = SQLParts1 & ", Osakoodi As ReferencedItem "
               End If
               If vGetQuantity = True Or vGetSimpleCost = True Or vGetComplexCost = True Or vGetLabor = True Then
                  SQLParts1 = SQLParts1 & ", Yksikko as UnitCode "
               End If
               If vGetDescription = True Then
                  SQLParts1 = SQLParts1 & ", Muistio As Description "
               End If
               If vGetGroups = True Then
                  SQLParts1 = SQLParts1 & ", MaaraRivi.ErittelyTunnukset As GroupCode "
               End If
               SQLParts1 = SQLParts1 & "FROM Maararivi "
               If vCalculationID > 0 Then
                  SQLParts2 = CalculationOfProjectWhere("Maararivi.Alakohde_ID", vCalculationID, vProjectID)
               Else
                  SQLParts2 = "Maararivi.Alakohde_ID IN (SELECT ID FROM Alakohde "
                  SQLParts2 = SQLParts2 & "WHERE Projekti_ID = " + SBWebYle.YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger, Nothing, False) + ")"
               End If
               ' Same ordering scheme as for building elements: Osakoodi, then Koodi, then ID,
               ' with each code included only when its flag is on.
               If vGetClassification = True Then
                  OrderParts = "Osakoodi"
               End If
               If vGetIdentification = True Then
                  OrderParts = SBWebYle.YLEYhdistaMJ(OrderParts, "Koodi", ", ")
               End If
               OrderParts = SBWebYle.YLEYhdistaMJ(OrderParts, "ID", ", ")
         End Select
         ' The WHERE condition and then the ORDER BY list are attached after the Select Case, so
         ' both template types share this step.
         SQLParts1 = SBWebYle.YLEYhdistaMJ(SQLParts1, SQLParts2, " WHERE ")
         SQLParts1 = SBWebYle.YLEYhdistaMJ(SQLParts1, OrderParts, " ORDER BY ")
         ' Cost data is fetched only after the template read succeeds; a failed read copies the
         ' error and sets loDs to Nothing, which also skips the tag read below.
         If proDBPort.FillDataset(loDs, SQLParts1, "AssemblyTemplate") = True Then
            If vGetSimpleCost = True Or vGetComplexCost = True Or vGetLabor = True Then
               Dim loCostList As New DataSet
               Dim loGroupList As New DataSet
               ' The cost table holds rows keyed by TemplateID, matching this table's ID. There is
               ' one row per template, split further by cost group when complex cost or labor is
               ' asked, and for components with complex cost also split by group code.
               loCostList = GetAssemblyCostTemplateList(viSession, vProjectID, vCalculationID, vAssemblyType, vGetSimpleCost, vGetComplexCost, vGetLabor)
               If IsNothing(loCostList) = False Then
                  ' A copy is added because a DataTable can belong to only one DataSet, and this
                  ' table still belongs to loCostList.
                  loDs.Tables.Add(loCostList.Tables("CostTemplate").Copy)
                  If vGetComplexCost = True Or vGetLabor = True Then
                     ' Cost group rows are only needed when the cost rows carry a CostGroupCode,
                     ' which happens for complex cost or labor; simple cost alone skips this read.
                     loGroupList = GetCostGroupList(viSession, vProjectID, vGetComplexCost, vGetLabor)
                     If IsNothing(loGroupList) = False Then
                        loDs.Tables.Add(loGroupList.Tables("CostGroup").Copy)
                     Else
                        ' A failed cost group read discards everything gathered so far, so the
                        ' caller never receives a partial result.
                        loCostList.Dispose()
                        loCostList = Nothing
                        loGroupList = Nothing
                        loDs.Dispose()
                        loDs = Nothing
                     End If
                  End If
               Else
                  loCostList = Nothing
                  loDs.Dispose()
                  loDs = Nothing
               End If
            End If
         Else
            SBErr.AsetaVirheO(proDBPort.SBErr)
            loDs = Nothing
         End If
         If IsNothing(loDs) = False Then
            If vGetTags = True Then
               ' The tag query reuses SQLParts2, so tags are read for exactly the templates the
               ' main query selected. It runs after the cost reads, so a failure here also
               ' discards the cost tables.
               Dim loTagDs As DataSet = GetAssemblyTemplateTagsDS(vAssemblyType, SQLParts2)
               If IsNothing(loTagDs) = False Then
                  loDs.Tables.Add(loTagDs.Tables("AssemblyTag").Copy)
               Else
                  loDs.Dispose()
                  loDs = Nothing
               End If
            End If
         End If
         Return loDs
      End Function
      ''' <summary>
      ''' Reads tags for the templates matched by vWhere, which is placed inside a subquery on
      ''' Rakenne or MaraRivi and so must be a condition on that table's columns. Tags come back in
      ''' an AssemblyTag table as TemplateID, OrderNumber and TagValue.
      ''' </summary>
      Private Function GetAssemblyTemplateTagsDS(
         ByVal vAssemblyType As TCMXMLResponse.AssemblyTemplateTypeEnum,
         ByVal vWhere As String) As DataSet
         Dim loTagDS As New DataSet
         Dim loSQL As String = ""

         Select Case vAssemblyType
            Case TCMXMLResponse.AssemblyTemplateTypeEnum.BUILDINGELEMENT
               loSQL = "SELECT BuildingElement_ID As TemplateID, OrderNumber, TagValue FROM BuildingElementTag WHERE BuildingElement_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE " & vWhere & ")"
            Case TCMXMLResponse.AssemblyTemplateTypeEnum.COMPONENT
               loSQL = "SELECT Component_ID As TemplateID, OrderNumber, TagValue FROM ComponentTag WHERE Component_ID IN (SELECT ID FROM MaaraRivi WHERE " & vWhere & ")"
         End Select
         ' On failure the port error is copied and Nothing is returned, which makes
         ' GetAssemblyTemplateList drop its whole result.
         If proDBPort.FillDataset(loTagDS, loSQL.ToString, "AssemblyTag") = False Then
            Me.SBErr.AsetaVirheO(proDBPort.SBErr)
            loTagDS = Nothing
         End If

         Return loTagDS
      End Function
      ''' <summary>
      ''' Builds the CostTemplate table for one calculation by summing rows of the
      ''' QKustannusLaskelma views per template, with columns only for the requested figures. When
      ''' no flag is set, no query runs and an empty DataSet without tables is returned.
      ''' </summary>
      Private Function GetAssemblyCostTemplateList(ByVal viSession As ciSession,
                                                       ByVal vProjectID As Integer,
                                                       ByVal vCalculationID As Integer,
                                                       ByVal vAssemblyType As TCMXMLResponse.AssemblyTemplateTypeEnum,
                                                       ByVal vGetSimpleCost As Boolean,
                                                       ByVal vGetComplexCost As Boolean,
                                                       ByVal vGetLabor As Boolean) As DataSet
         Dim SQLParts As String = ""
         Dim loDs As New DataSet

         If vGetSimpleCost = True Or vGetComplexCost = True Or vGetLabor = True Then
            Select Case vAssemblyType
               Case TCMXMLResponse.AssemblyTemplateTypeEnum.BUILDINGELEMENT
                  SQLParts = "SELECT QRakenneMaaralla.Rakenne_ID As TemplateID "
                  If vGetComplexCost = True Or vGetSimpleCost = True Then
                     ' A RakenteenMaara of 0 is replaced by 1 here and in every division below, so
                     ' an element with no quantity reports its totals as unit values instead of
                     ' dividing by zero.
                     SQLParts = SQLParts & ", CASE WHEN QRakenneMaaralla.RakenteenMaara = 0 THEN 1 ELSE QRakenneMaaralla.RakenteenMaara END As QuantityValue "
                  End If
                  If vGetLabor = True Then
                     ' Labor per unit is the summed H of the element's rows divided by its
                     ' quantity: H values summing to 12 with RakenteenMaara 4 give a TimePerUnit
                     ' of 3.
                     SQLParts = SQLParts & ", (SUM(QKustannusLaskelmaSijaintiKurssilla.H) "
                     SQLParts = SQLParts & " / CASE WHEN QRakenneMaaralla.RakenteenMaara  = 0 THEN 1 ELSE QRakenneMaaralla.RakenteenMaara END "
                     SQLParts = SQLParts & ") as TimePerUnit "
                  End If
                  If vGetComplexCost = True Or vGetLabor = True Then
                     SQLParts = SQLParts & ", QKustannusLaskelmaSijaintiKurssilla.MRPKustannusLaji_Tunnus As CostGroupCode "
                  End If
                  If vGetComplexCost = True Or vGetSimpleCost = True Then
                     ' The currency is read from the project row by a subquery, so every row
                     ' carries the same LaskentaValuutta.
                     SQLParts = SQLParts & ", (SELECT LaskentaValuutta FROM Projekti WHERE ID = " & SBWebYle.YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger, Nothing, False)
                     SQLParts = SQLParts & ") As CostCurrency "
                     ' Each row adds MRSMaara times HintaOmallaValuutalla times
                     ' ValuuttaKurssiKerroin. When MRSMaara is 0, it counts as 1 and the row's
                     ' RaErittely Menekki is used as the multiplier instead. With a price of 10, a
                     ' factor of 1.5 and RakenteenMaara 4, MRSMaara 2 gives 2*10*1.5/4 = 7.5,
                     ' while MRSMaara 0 with Menekki 3 gives 1*10*1.5*3/4 = 11.25.
                     SQLParts = SQLParts & ", (SUM(CASE WHEN QKustannusLaskelmaSijaintiKurssilla.MRSMaara = 0 THEN 1 ELSE QKustannusLaskelmaSijaintiKurssilla.MRSMaara END "
                     SQLParts = SQLParts & "* QKustannusLaskelmaSijaintiKurssilla.HintaOmallaValuutalla * "
                     SQLParts = SQLParts & "QKustannusLaskelmaSijaintiKurssilla.ValuuttaKurssiKerroin * "
                     SQLParts = SQLParts & "(CASE WHEN QKustannusLaskelmaSijaintiKurssilla.MRSMaara = 0 THEN RAErittely.Menekki ELSE 1 END)) "
                     SQLParts = SQLParts & " / CASE WHEN QRakenneMaaralla.RakenteenMaara  = 0 THEN 1 ELSE QRakenneMaaralla.RakenteenMaara END "
                     SQLParts = SQLParts & ") as CostPerUnit "
                  End If
                  If vGetComplexCost = True Then
                     SQLParts = SQLParts & ", '' As GroupCode "
                  End If
                  SQLParts = SQLParts & "FROM (QRakenneMaaralla INNER JOIN RaErittely ON QRakenneMaaralla.Rakenne_ID = RaErittely.Rakenne_ID) "
                  SQLParts = SQLParts & "INNER JOIN QKustannusLaskelmaSijaintiKurssilla ON "
                  SQLParts = SQLParts & "RaErittely.RaErittely_ID = QKustannusLaskelmaSijaintiKurssilla.RAEID "
                  SQLParts = SQLParts & "WHERE (QRakenneMaaralla.Alakohde_ID = " & SBWebYle.YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger, Nothing, False)
                  SQLParts = SQLParts & ") AND (QKustannusLaskelmaSijaintiKurssilla.ProjektiID = " & SBWebYle.YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger, Nothing, False)
                  SQLParts = SQLParts & ") "
                  ' RakenteenMaara and the cost group code are used outside the aggregates, so
                  ' they must appear in GROUP BY whenever a column uses them. The cost group code
                  ' splits each element into one row per MRPKustannusLaji_Tunnus.
                  SQLParts = SQLParts & "GROUP BY QRakenneMaaralla.Rakenne_ID "
                  If vGetComplexCost = True Or vGetSimpleCost = True Or vGetLabor = True Then
                     SQLParts = SQLParts & ", QRakenneMaaralla.RakenteenMaara "
                  End If
                  If vGetComplexCost = True Or vGetLabor = True Then
                     SQLParts = SQLParts & ", QKustannusLaskelmaSijaintiKurssilla.MRPKustannusLaji_Tunnus "
                  End If
                  ' Ordering by element and then by cost group keeps all rows of one template
                  ' together.
                  SQLParts = SQLParts & "ORDER BY QRakenneMaaralla.Rakenne_ID "
                  If vGetComplexCost = True Or vGetLabor = True Then
                     SQLParts = SQLParts & ", QKustannusLaskelmaSijaintiKurssilla.MRPKustannusLaji_Tunnus "
                  End If
               Case TCMXMLResponse.AssemblyTemplateTypeEnum.COMPONENT
                  ' Components read QKustannusLaskelmaKurssilla keyed by MRID, with MRMaara as the
                  ' quantity and 0 replaced by 1, as for building elements.
                  SQLParts = "SELECT QKustannusLaskelmaKurssilla.MRID As TemplateID "
                  If vGetComplexCost = True Or vGetSimpleCost = True Then
                     SQLParts = SQLParts & ", CASE WHEN QKustannusLaskelmaKurssilla.MRMaara = 0 THEN 1 ELSE QKustannusLaskelmaKurssilla.MRMaara END As QuantityValue "
                  End If
                  If vGetLabor = True Then
                     ' Unlike building elements, TimePerUnit here is the plain sum of Hyks, with
                     ' no division by quantity.
                     SQLParts = SQLParts & ", SUM(QKustannusLaskelmaKurssilla.Hyks) As TimePerUnit "
                  End If
                  If vGetComplexCost = True Or vGetLabor = True Then
                     SQLParts = SQLParts & ", QKustannusLaskelmaKurssilla.mrpkustannuslaji_tunnus As CostGroupCode "
                  End If
                  If vGetComplexCost = True Or vGetSimpleCost = True Then
                     SQLParts = SQLParts & ", (SELECT LaskentaValuutta FROM Projekti WHERE ID = " & SBWebYle.YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger, Nothing, False)
                     SQLParts = SQLParts & ") As CostCurrency "
                     ' CostPerUnit here is the sum of HintaOmallaValuutalla times
                     ' ValuuttaKurssiKerroin per row, without quantity weighting: rows of 10 at
                     ' factor 1.5 and 4 at factor 1 give 19.
                     SQLParts = SQLParts & ", SUM(QKustannusLaskelmaKurssilla.HintaOmallaValuutalla * "
                     SQLParts = SQLParts & "QKustannusLaskelmaKurssilla.ValuuttaKurssiKerroin ) as CostPerUnit "
                  End If
                  If vGetComplexCost = True Then
                     ' The group code is empty for rows with MRPHinnoiteltuPanoksilla set;
                     ' otherwise it is MRPRyhma, with NULL mapped to an empty string.
                     SQLParts = SQLParts & ", CASE WHEN QKustannusLaskelmaKurssilla.MRPHinnoiteltuPanoksilla <> 0 Then '' ELSE COALESCE(QKustannusLaskelmaKurssilla.MRPRyhma, '') END As GroupCode "
                  End If
                  SQLParts = SQLParts & "FROM QKustannusLaskelmaKurssilla "
                  SQLParts = SQLParts & "WHERE QKustannusLaskelmaKurssilla.AlakohdeID = " & SBWebYle.YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger, Nothing, False)
                  ' Rows whose cost group code is NULL or empty are left out of the component
                  ' sums.
                  SQLParts = SQLParts & " AND COALESCE(QKustannusLaskelmaKurssilla.MRPKustannuslaji_Tunnus, '') <> '' "
                  SQLParts = SQLParts & "GROUP BY QKustannusLaskelmaKurssilla.MRID "
                  If vGetComplexCost = True Or vGetSimpleCost = True Then
                     SQLParts = SQLParts & ", QKustannusLaskelmaKurssilla.MRMaara "
                  End If
                  If vGetComplexCost = True Or vGetLabor = True Then
                     SQLParts = SQLParts & ", QKustannusLaskelmaKurssilla.MRPKustannuslaji_Tunnus "
                  End If
                  If vGetComplexCost = True Then
                     ' The GroupCode expression is repeated in full in GROUP BY because it is a
                     ' selected value outside any aggregate.
                     SQLParts = SQLParts & ", QKustannusLaskelmaKurssilla.MRPHinnoiteltuPanoksilla, CASE WHEN QKustannusLaskelmaKurssilla.MRPHinnoiteltuPanoksilla <> 0 Then '' ELSE COALESCE(QKustannusLaskelmaKurssilla.MRPRyhma, '') END "
                  End If
                  SQLParts = SQLParts & "ORDER BY QKustannusLaskelmaKurssilla.MRID "
                  If vGetComplexCost = True Or vGetLabor = True Then
                     SQLParts = SQLParts & ", QKustannusLaskelmaKurssilla.MRPKustannuslaji_Tunnus "
                  End If
            End Select
            If proDBPort.FillDataset(loDs, SQLParts.ToString, "CostTemplate") = False Then
               Me.SBErr.AsetaVirheO(proDBPort.SBErr)
               loDs = Nothing
            End If
         End If
         Return loDs
      End Function
      ''' <summary>
      ''' Lists the project's Kustannuslaji rows, ordered by Tunnus, as the CostGroup table, adding
      ''' Selite for complex cost and TyoKasittely for labor. With neither flag set, it runs no
      ''' query and returns an empty DataSet without tables.
      ''' </summary>
      Private Function GetCostGroupList(ByVal viSession As ciSession,
                                            ByVal vProjectID As Integer,
                                            ByVal vGetComplexCost As Boolean,
                                            ByVal vGetLabor As Boolean) As DataSet
         Dim loDs As New DataSet

         If vGetComplexCost = True Or vGetLabor = True Then
            Dim loSQL As String = "SELECT Tunnus As CostGroupCode "
            If vGetComplexCost = True Then
               loSQL = loSQL & ", Selite As CostGroupName "
            End If
            If vGetLabor = True Then
               loSQL = loSQL & ", TyoKasittely As CostGroupLabor "
            End If
            loSQL = loSQL & "FROM Kustannuslaji WHERE Projekti_ID = " & SBWebYle.YLEFormatSQLN(vProjectID, enuBDataType.pnuInteger, Nothing, False)
            loSQL = loSQL & " ORDER BY Tunnus"
            If proDBPort.FillDataset(loDs, loSQL.ToString, "CostGroup") = False Then
               Me.SBErr.AsetaVirheO(proDBPort.SBErr)
               loDs = Nothing
            End If
         End If
         Return loDs
      End Function
      ''' <summary>
      ''' Lists the components linked through RaErittely to one building element, within a
      ''' calculation that must belong to vProjectID, as a ChildAssemblyTemplate table whose columns
      ''' are named as in GetAssemblyTemplateList. Only a BUILDINGELEMENT parent has a branch.
      ''' </summary>
      Public Function GetChildAssemblyTemplateList(
         ByVal viSession As ciSession,
         ByVal vProjectID As Integer,
         ByVal vCalculationID As Integer,
         ByVal vParentAssemblyType As TCMXMLResponse.ParentAssemblyTypeEnum,
         ByVal vParentAssemblyID As Integer,
         ByVal vGetIdentification As Boolean,
         ByVal vGetClassification As Boolean,
         ByVal vGetQuantity As Boolean,
         ByVal vGetDescription As Boolean,
         ByVal vGetGroups As Boolean
      ) As DataSet
         Dim loSQL As String = ""
         Dim loDs As New DataSet
         Dim SQLParts2 As String = ""
         Dim loOrderBy As String = ""

         Select Case vParentAssemblyType
            Case TCMXMLResponse.ParentAssemblyTypeEnum.BUILDINGELEMENT
               loSQL = "SELECT Maararivi.ID as ID "
               loSQL = loSQL & ", 0 As HasChildAssemblies, CASE WHEN (SELECT MAX(ID) FROM MaaraRivinPanokset WHERE HinnoiteltuPanoksilla <> 0 AND MaaraRivi_ID = MaaraRivi.ID) > 0 Then -1 ELSE 0 END As HasChildItems "
               If vGetIdentification = True Then
                  loSQL = loSQL & ", Maararivi.Koodi as Code "
                  loSQL = loSQL & ", CASE WHEN Maararivi.Selite Is Null Then '' ELSE Maararivi.Selite END "
                  If viSession.puoDBSettings.DatabaseVersion < 301000 Then
                     loSQL = loSQL & " + CASE WHEN Maararivi.Selite2 Is Null Then '' ELSE Maararivi.Selite2 END + "
                     loSQL = loSQL & "CASE WHEN Maararivi.Selite3 Is Null Then '' ELSE Maararivi.Selite3 END + "
                     loSQL = loSQL & "CASE WHEN Maararivi.Selite4 Is Null Then '' ELSE Maararivi.Selite4 END + "
                     loSQL = loSQL & "CASE WHEN Maararivi.Selite5 Is Null Then '' ELSE Maararivi.Selite5 END "
                  End If
                  loSQL = loSQL & "as CodeDescription "
               End If
               If vGetClassification = True Then
                  loSQL = loSQL & ", Maararivi.Osakoodi AS ReferencedItem "
               End If
               If vGetQuantity = True Then loSQL = loSQL & ", Maararivi.Yksikko as UnitCode "
               If vGetDescription = True Then loSQL = loSQL & ", Muistio As Description "
               If vGetGroups = True Then
                  loSQL = loSQL & ", Maararivi.ErittelyTunnukset As GroupCode "
               End If
               loSQL = loSQL & "FROM Maararivi "
               SQLParts2 = CalculationOfProjectWhere("Maararivi.Alakohde_ID", vCalculationID, vProjectID)
               SQLParts2 = SQLParts2 & " AND Maararivi.ID IN "
               ' A component linked to the element by several RaErittely rows still appears once,
               ' since the outer query filters with IN rather than joining.
               SQLParts2 = SQLParts2 & "(SELECT DISTINCT Maararivi_ID FROM RaErittely WHERE RaErittely.Rakenne_ID = " & SBWebYle.YLEFormatSQLN(vParentAssemblyID, enuBDataType.pnuInteger, Nothing, False) & ")"
               If vGetClassification = True Then
                  loOrderBy = "Osakoodi"
               End If
               If vGetIdentification = True Then
                  loOrderBy = SBWebYle.YLEYhdistaMJ(loOrderBy, "Koodi", ", ")
               End If
               loOrderBy = SBWebYle.YLEYhdistaMJ(loOrderBy, "ID", ", ")
         End Select
         loSQL = SBWebYle.YLEYhdistaMJ(loSQL, SQLParts2, " WHERE ")
         loSQL = SBWebYle.YLEYhdistaMJ(loSQL, loOrderBy, " ORDER BY ")
         If proDBPort.FillDataset(loDs, loSQL, "ChildAssemblyTemplate") = False Then
            Me.SBErr.AsetaVirheO(proDBPort.SBErr)
            loDs = Nothing
         End If
         Return loDs

      End Function
      ''' <summary>
      ''' Returns one AssemblyInstance row per location code of a template, adding the unit and the
      ''' summed Maara of that location when vGetQuantity is set. For a component, a positive
      ''' vParentAssemblyTemplateID keeps only MRSijainti rows whose RaErittely belongs to that
      ''' building element, so the same component under different elements reports separate
      ''' quantities.
      ''' </summary>
      Public Function getAssemblyInstanceList(
            ByVal viSession As ciSession,
            ByVal vAssemblyTemplateID As Integer,
            ByVal vAssemblyTemplateType As TCMXMLResponse.AssemblyTemplateTypeEnum,
            Optional ByVal vParentAssemblyTemplateID As Integer = 0,
            Optional ByVal vGetQuantity As Boolean = False
         ) As DataSet
         Dim loDs As New DataSet
         ' ls2, ls3 and ls4 hold the bodies of the WHERE, GROUP BY and ORDER BY clauses without
         ' keywords; the keywords are attached after the Select Case.
         Dim ls1 As String = ""
         Dim ls2 As String = ""
         Dim ls3 As String = ""
         Dim ls4 As String = ""

         Select Case vAssemblyTemplateType
            Case TCMXMLResponse.AssemblyTemplateTypeEnum.BUILDINGELEMENT
               ls1 = "SELECT Rakenne.Rakenne_ID As TemplateID, RaSijainti.Sijainti_Tunnus As LocationCode "
               If vGetQuantity = True Then
                  ls1 = ls1 & ", Rakenne.Yks as UnitCode "
                  ls1 = ls1 & ", SUM(RaSijainti.Maara) as QuantityValue "
               End If
               ls1 = ls1 & " FROM Rakenne INNER JOIN RASijainti ON Rakenne.Rakenne_ID = RASijainti.Rakenne_ID "
               ls2 = "Rakenne.Rakenne_ID = " & SBWebYle.YLEFormatSQLN(vAssemblyTemplateID, enuBDataType.pnuInteger, Nothing, False)
               ls3 = "Rakenne.Rakenne_ID, Rakenne.Yks, RASijainti.Sijainti_Tunnus"
               ls4 = "RASijainti.Sijainti_Tunnus"
            Case TCMXMLResponse.AssemblyTemplateTypeEnum.COMPONENT
               ls1 = "SELECT Maararivi.ID As TemplateID, MRSijainti.Sijainti_Tunnus As LocationCode "
               If vGetQuantity = True Then
                  ls1 = ls1 & ", Maararivi.Yksikko as UnitCode "
                  ls1 = ls1 & ", SUM(MRSijainti.Maara) as QuantityValue "
               End If
               ls1 = ls1 & " FROM MaaraRivi INNER JOIN MRSijainti ON Maararivi.ID = MRSijainti.Maararivi_ID "
               ls2 = "Maararivi.ID = " & SBWebYle.YLEFormatSQLN(vAssemblyTemplateID, enuBDataType.pnuInteger, Nothing, False)
               If vParentAssemblyTemplateID > 0 Then ls2 = ls2 + " AND MRSijainti.RaErittely_ID IN (SELECT RaErittely_ID FROM RaErittely WHERE Rakenne_ID = " & SBWebYle.YLEFormatSQLN(vParentAssemblyTemplateID, enuBDataType.pnuInteger, Nothing, False) & ")"
               ls3 = "Maararivi.ID, Maararivi.Yksikko, MRSijainti.Sijainti_Tunnus"
               ls4 = "MRSijainti.Sijainti_Tunnus"
         End Select
         ls1 = SBWebYle.YLEYhdistaMJ(ls1, ls2, " WHERE ")
         ls1 = SBWebYle.YLEYhdistaMJ(ls1, ls3, " GROUP BY ")
         ls1 = SBWebYle.YLEYhdistaMJ(ls1, ls4, " ORDER BY ")
         If proDBPort.FillDataset(loDs, ls1, "AssemblyInstance") = False Then
            Me.SBErr.AsetaVirheO(proDBPort.SBErr)
            loDs = Nothing
         End If
         Return loDs
      End Function
      ''' <summary>
      ''' Returns the AssemblyInstance row of one building element from QRakenneMaaralla, optionally
      ''' with classification, unit and quantity. With cost, it adds the project's currency and a
      ''' SimpleCostValue computed by a subquery over all of the element's RaErittely cost rows.
      ''' </summary>
      Public Function GetBuildingElementAssembly(
            ByVal viSession As ciSession,
            ByVal vProjectID As Integer,
            ByVal vAssemblyTemplateID As Integer,
            ByVal vCostType As TCMXMLResponse.CostTypeEnum,
            ByVal vCostValueType As TCMXMLResponse.CostValueTypeEnum,
            ByVal vGetQuantity As Boolean,
            ByVal vGetCost As Boolean,
            ByVal vGetClassification As Boolean
         ) As DataSet
         Dim loSQL As String
         Dim loSQL2 As String
         Dim loDs As New DataSet

         loSQL = "SELECT QRakenneMaaralla.Rakenne_ID as TemplateID "
         If vGetClassification = True Then
            loSQL = loSQL & ", QRakenneMaaralla.Koodi AS ReferencedItem "
         End If
         If vGetQuantity = True Then
            loSQL = loSQL & ", QRakenneMaaralla.Yks as UnitCode, QRakenneMaaralla.RakenteenMaara as QuantityValue "
         End If
         If vGetCost = True Then
            loSQL = loSQL & ", Projekti.LaskentaValuutta as CostCurrency"
            loSQL = loSQL & ", (SELECT SUM("
            ' With UNIT, the division by RakenteenMaara happens inside SUM for each row, and a
            ' quantity of 0 makes every term 0 instead of failing; otherwise the plain total is
            ' returned. Rows of 2*10*1.5 and 1*20*1.5 give a total of 60, and with RakenteenMaara
            ' 4 a unit value of 7.5+7.5 = 15.
            If vCostValueType = TCMXMLResponse.CostValueTypeEnum.UNIT Then
               loSQL = loSQL & "CASE WHEN QRakenneMaaralla.RakenteenMaara <> 0 THEN (QKustannusLaskelmaSijaintiKurssilla.HintaOmallaValuutalla * "
            Else
               loSQL = loSQL & "(QKustannusLaskelmaSijaintiKurssilla.HintaOmallaValuutalla * "
            End If
            loSQL = loSQL & "QKustannusLaskelmaSijaintiKurssilla.ValuuttaKurssiKerroin * "
            loSQL = loSQL & "QKustannusLaskelmaSijaintiKurssilla.MRSMaara) "
            If vCostValueType = TCMXMLResponse.CostValueTypeEnum.UNIT Then
               loSQL = loSQL & " / QRakenneMaaralla.RakenteenMaara ELSE 0 END"
            End If
            loSQL = loSQL & ") "
            loSQL = loSQL & " FROM RaErittely INNER JOIN QKustannusLaskelmaSijaintiKurssilla ON "
            loSQL = loSQL & " RaErittely.RaErittely_ID = QKustannusLaskelmaSijaintiKurssilla.RAEID "
            loSQL = loSQL & " INNER JOIN QRakenneMaaralla ON RAErittely.Rakenne_ID = QRakenneMaaralla.Rakenne_ID "
            loSQL = loSQL & " WHERE RaErittely.Rakenne_ID = " & SBWebYle.YLEFormatSQLN(vAssemblyTemplateID, enuBDataType.pnuInteger, Nothing, False)
            loSQL = loSQL & ") As SimpleCostValue "
            ' The cost case joins Projekti through AlaKohde to read LaskentaValuutta for the
            ' element's calculation; without cost, the element view alone is enough.
            loSQL = loSQL & "FROM (Projekti INNER JOIN AlaKohde ON Projekti.ID = AlaKohde.Projekti_ID) "
            loSQL = loSQL & "INNER JOIN QRakenneMaaralla ON AlaKohde.ID = QRakenneMaaralla.AlaKohde_ID "
         Else
            loSQL = loSQL & "FROM QRakenneMaaralla "
         End If
         ' The same Rakenne_ID condition filters the outer query in both cases; the cost subquery
         ' applies its own filter on RaErittely.
         loSQL2 = "QRakenneMaaralla.Rakenne_ID = " & SBWebYle.YLEFormatSQLN(vAssemblyTemplateID, enuBDataType.pnuInteger, Nothing, False)
         loSQL = SBWebYle.YLEYhdistaMJ(loSQL, loSQL2, " WHERE ")
         If proDBPort.FillDataset(loDs, loSQL, "AssemblyInstance") = False Then
            Me.SBErr.AsetaVirheO(proDBPort.SBErr)
            loDs = Nothing
         End If
         Return loDs

      End Function

      ''' <summary>
      ''' Works like GetChildAssemblyTemplateList but for instance lists: each component row also
      ''' carries a TemplateID equal to its ID and, with vGetQuantity, a QuantityValue limited to
      ''' the parent element. Rows are limited by Alakohde_ID equal to vCalculationID. A parent type
      ''' other than BUILDINGELEMENT runs no query and returns a DataSet with no tables.
      ''' </summary>
      Public Function GetChildAssemblyList(
         ByVal viSession As ciSession,
         ByVal vProjectID As Integer,
         ByVal vCalculationID As Integer,
         ByVal vParentAssemblyType As TCMXMLResponse.ParentAssemblyTypeEnum,
         ByVal vParentAssemblyID As Integer,
         ByVal vGetIdentification As Boolean,
         ByVal vGetClassification As Boolean,
         ByVal vGetQuantityTemplate As Boolean,
         ByVal vGetDescription As Boolean,
         ByVal vGetQuantity As Boolean,
         ByVal vGetGroups As Boolean) As DataSet
         Dim loSQL As New StringBuilder
         Dim loDs As New DataSet
         Dim SQLParts2 As String = ""
         Dim loOrderBy As String = ""

         Select Case vParentAssemblyType
            Case TCMXMLResponse.ParentAssemblyTypeEnum.BUILDINGELEMENT
               loSQL.Append("SELECT Maararivi.ID As ID, Maararivi.ID as TemplateID ")
               loSQL.Append(", 0 As HasChildAssemblies, CASE WHEN (SELECT MAX(ID) FROM MaaraRivinPanokset WHERE HinnoiteltuPanoksilla <> 0 AND MaaraRivi_ID = MaaraRivi.ID) > 0 Then -1 ELSE 0 END As HasChildItems ")
               If vGetIdentification = True Then
                  loSQL.Append(", Maararivi.Koodi as Code ")
                  loSQL.Append(", CASE WHEN Maararivi.Selite Is Null Then '' ELSE Maararivi.Selite END ")
                  If viSession.puoDBSettings.DatabaseVersion < 301000 Then
                     loSQL.Append(" + CASE WHEN Maararivi.Selite2 Is Null Then '' ELSE Maararivi.Selite2 END + ")
                     loSQL.Append("CASE WHEN Maararivi.Selite3 Is Null Then '' ELSE Maararivi.Selite3 END + ")
                     loSQL.Append("CASE WHEN Maararivi.Selite4 Is Null Then '' ELSE Maararivi.Selite4 END + ")
                     loSQL.Append("CASE WHEN Maararivi.Selite5 Is Null Then '' ELSE Maararivi.Selite5 END ")
                  End If
                  loSQL.Append("as CodeDescription ")
               End If
               If vGetClassification = True Then
                  loSQL.Append(", Maararivi.Osakoodi AS ReferencedItem ")
               End If
               ' The unit is needed for either a template quantity or an instance quantity.
               If vGetQuantityTemplate = True Or vGetQuantity = True Then
                  loSQL.Append(", Maararivi.Yksikko as UnitCode ")
               End If
               If vGetDescription = True Then
                  loSQL.Append(", Maararivi.Muistio As Description ")
               End If
               If vGetQuantity = True Then
                  ' The correlated subquery sums Maara only over this component's MRSijainti rows
                  ' that belong to the parent element's RaErittely rows; a component with no such
                  ' rows gets NULL.
                  loSQL.Append(", (SELECT SUM(Maara) FROM MRSijainti ")
                  loSQL.Append("WHERE MRSijainti.Maararivi_ID = MaaraRivi.ID AND MRSijainti.RaErittely_ID IN (")
                  loSQL.Append("SELECT RaErittely_ID FROM RaErittely WHERE Rakenne_ID = ")
                  loSQL.Append(SBWebYle.YLEFormatSQLN(vParentAssemblyID, enuBDataType.pnuInteger, Nothing, False))
                  loSQL.Append(")")
                  loSQL.Append(") As QuantityValue ")
               End If
               If vGetGroups = True Then
                  loSQL.Append(", MaaraRivi.ErittelyTunnukset As GroupCode ")
               End If
               loSQL.Append(" FROM MaaraRivi ")
               SQLParts2 = "Maararivi.Alakohde_ID = " & SBWebYle.YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger, Nothing, False)
               SQLParts2 = SQLParts2 & " AND Maararivi.ID IN "
               SQLParts2 = SQLParts2 & "(SELECT DISTINCT Maararivi_ID FROM RaErittely WHERE RaErittely.Rakenne_ID = " & SBWebYle.YLEFormatSQLN(vParentAssemblyID, enuBDataType.pnuInteger, Nothing, False) & ")"
               If vGetClassification = True Then loOrderBy = "Osakoodi"
               If vGetIdentification = True Then loOrderBy = SBWebYle.YLEYhdistaMJ(loOrderBy, "Koodi", ", ")
               loOrderBy = SBWebYle.YLEYhdistaMJ(loOrderBy, "ID", ", ")
               ' The keywords are appended directly here because in this branch SQLParts2 is
               ' always set and loOrderBy always ends with ID.
               loSQL.Append(" WHERE ")
               loSQL.Append(SQLParts2)
               loSQL.Append(" ORDER BY ")
               loSQL.Append(loOrderBy)
               If proDBPort.FillDataset(loDs, loSQL.ToString, "ChildAssemblyList") = False Then
                  Me.SBErr.AsetaVirheO(proDBPort.SBErr)
                  loDs = Nothing
               End If
         End Select
         loSQL = Nothing
         Return loDs
      End Function
   End Class
End Namespace
