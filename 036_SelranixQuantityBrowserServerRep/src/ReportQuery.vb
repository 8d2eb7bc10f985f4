' Builds the data sets behind the procurement and budget reports from the project database. Each
' public query first reads the user's choices from the criteria list by their Cid keys, then opens
' a connection through voApp.DataDB and builds SQL text from fixed fragments plus SBSQLWhere
' search conditions. It runs the SQL with SBDB.GetDataTable and maps the rows onto model objects.
' Cost-class totals come from a second grouped query. They are spread into numbered CostClassN
' slots according to each class's position in the project cost-class list. Failures are recorded
' in the returned SBFunctionResult's SBErr rather than thrown, and GetBudgetComponentReportData
' also rewrites some of the caller's criteria values.
Imports System.Data
Imports System.Data.SqlClient

Imports talnotec
Imports talnotec.Common.YleCommon
Imports talnotec.Common.Bus
Imports talnotec.DB
Imports talnotec.DB.SQL

Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Model


''' <summary>
''' Business olio raporttien hakujen suorittamista varten
''' </summary>
Public Class ReportQuery

#Region "Constants"

    ''' <summary>
    ''' Keys of the report criteria. Every lookup below compares them with
    ''' ReportCriteria.ReportCriteriaID, so a criterion whose ID differs from these strings is
    ''' treated as not given. In that case the text getters return an empty string and the Boolean
    ''' getter returns False.
    ''' </summary>
    Public Const CidLetterLibraryID As String = "cidLetterLibraryID"
    Public Const CidProjectID As String = "cidProjectID"
    Public Const CidCalculationCode As String = "cidCalculationCode"
    Public Const CidLetterCode As String = "cidLetterCode"
    Public Const CidHideCost As String = "cidHideCost"
    Public Const CidPricePerUnit As String = "cidPricePerUnit"
    ''' <summary>
    ''' When true, the procurement queries keep only letters whose State column equals 1, in both
    ''' the main query and the cost-class sum query.
    ''' </summary>
    Public Const CidShowOnlyTaskState1 As String = "cidShowOnlyTaskState1"
    ''' <summary>
    ''' Holds a date search text in which ';' separates the two ends of a range.
    ''' GetProcurementLetters turns it into a '-' range before building the search condition.
    ''' </summary>
    Public Const CidTaskStartDate As String = "cidTaskStartDate"
    Public Const CidResponsibilityTitle As String = "cidResponsibilityTitle"
    Public Const CidShowComponentName As String = "cidShowComponentName"
    Public Const CidItemizeEmployerExpenses As String = "cidItemizeEmployerExpenses"
    ''' <summary>
    ''' The three subtotal-level flags add extra group code and name columns to the component budget
    ''' query. GetBudgetComponentReportData may switch them back to "False" in the caller's list
    ''' when the letter codes are too short to have that many levels.
    ''' </summary>
    Public Const CidShowSubtotalLevel2 As String = "cidShowSubtotalLevel2"
    Public Const CidShowSubtotalLevel3 As String = "cidShowSubtotalLevel3"
    Public Const CidShowSubtotalLevel4 As String = "cidShowSubtotalLevel4"

#End Region ' Constants

#Region "Methods"


#Region "Procurement Report"
    ''' <summary>
    ''' Palauttaa ostolaskelman tulostamiseen tarvittavat tiedot.
    ''' </summary>
    ''' <param name="voApp">Sovellusolio</param>
    ''' <param name="criteriaList">Käyttäjän antamat ehdot</param>
    ''' <param name="withCostClassTotalSums">Palautetaanko kustannuslajikohtaiset ostolaskelmarivin summat</param>
    ''' <returns>Ostolaskelman tulostamiseen tarvittavat tiedot.</returns>
    ''' <remarks></remarks>
    Public Function GetProcurementLetters(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria), withCostClassTotalSums As Boolean) As SBFunctionResult(Of List(Of ProcurementLetterWithDetails))
        ' Carries both the result list and any error. Callers must check its SBErr, because the
        ' list is set even when a query fails.
        Dim loFunRet As New SBFunctionResult(Of List(Of ProcurementLetterWithDetails))

        ' Any exception from reading criteria, building SQL or mapping rows is caught below and
        ' stored in SBErr, so this method returns normally instead of throwing.
        Try

            ' The letter library ID is the main filter of both queries. It is read as text and
            ' assigned to an Integer, so VB converts the criterion's string value implicitly.
            Dim niProjectLetterLibraryID As Integer = GetReportCriteriaValue(criteriaList, CidLetterLibraryID)
            Dim niProjectID As Integer = GetReportCriteriaValue(criteriaList, CidProjectID)
            Dim nsLetterCode As String = GetReportCriteriaValue(criteriaList, CidLetterCode)
            Dim nbShowOnlyTaskState1 As Boolean = GetReportCriteriaValueBool(criteriaList, CidShowOnlyTaskState1)
            Dim ntsTaskStartDate As String = GetReportCriteriaValue(criteriaList, CidTaskStartDate)
            ' Turns the user's ';'-separated range into the '-' form given to the date search
            ' condition. When both ends are empty, only "-" is left, which is cleared on the next
            ' line so that no date condition is added.
            ntsTaskStartDate = ntsTaskStartDate.Replace(";", "-")
            If ntsTaskStartDate = "-" Then ntsTaskStartDate = ""
            Dim nsvResponsibilityTitle As String = GetReportCriteriaValue(criteriaList, CidResponsibilityTitle)
            Dim nbHideCost As Boolean = GetReportCriteriaValueBool(criteriaList, CidHideCost)

            ' The quantity sum level, read from the library through BudgetQuery, chooses which
            ' quantity column the SQL reports for locked letters.
            Dim nuQuantitySumLevel As Short = GetProjectLetterLibraryQuantitySumLevel(voApp, niProjectLetterLibraryID)

            ' One connection serves the main query and the optional sum query. It is passed to
            ' each SBDB call and closed explicitly before the Using block disposes it.
            Using loConn As SqlClient.SqlConnection = voApp.DataDB.CreateConnection(True)

                Dim loFinalResult As New List(Of ProcurementLetterWithDetails)

                'Uusi laskelmarivin erittelyjä tarvitseva kustannuslajirivit
                Dim lsSql As String = "SELECT Q.Letter_ID, Q.Code, Q.Name, Q.Unit, "
                ' For a letter with QuantityLocked = -1, the quantity comes from the resource or
                ' component quantity, depending on the sum level. Any other letter uses
                ' LetterQuantity. For example, with sum level 2 a locked letter reports
                ' ResourceQuantity, and an unlocked one reports LetterQuantity whatever the level.
                lsSql &= "CASE WHEN Q.QuantityLocked = -1 "
                If nuQuantitySumLevel = 2 Then
                    lsSql &= "THEN Q.ResourceQuantity "
                Else
                    lsSql &= "THEN Q.ComponentQuantity "
                End If
                lsSql &= "ELSE Q.LetterQuantity END As Quantity, "
                lsSql &= "Q.KuaTotalHours, Q.KuaTotalPrice, Q.PrecursivePlanTotalSum, P.Code As ProcurementType, R.Code As ResponsibilityTitle, "
                lsSql &= "Q.Muistio, Q.DetailLevel, Q.StartDate, Q.EndDate, Q.State "
                lsSql &= "FROM QProcurementLetter Q LEFT JOIN ProcurementType P ON Q.ProcurementType_ID = P.ProcurementType_ID LEFT JOIN ResponsibilityTitle R ON Q.ResponsibilityTitle_ID = R.ResponsibilityTitle_ID "
                ' Limits the rows to the selected letter library. The ID is formatted by
                ' SBFormat.BusToSQL_Long before it is joined into the SQL text.
                lsSql &= "WHERE Q.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectLetterLibraryID)

                ' SBSQLWhere builds a search condition for the letter code from the user's text.
                ' When the text yields no condition, the returned string is empty and nothing is
                ' appended.
                Dim lsWhereLetterCode As String = SBSQLWhere.CreateSearchCondition("Q.Code", nsLetterCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)

                If lsWhereLetterCode.Length > 0 Then
                    lsSql &= " AND " & lsWhereLetterCode
                End If

                ' Adds the state filter only when the flag is set. Otherwise letters of every
                ' state are listed.
                If nbShowOnlyTaskState1 Then
                    lsSql &= " AND Q.State = 1 "
                End If

                ' The date condition is built with the date text type. Before it is appended, it
                ' is passed through SBDBSQL.DBDAOSQLToADO with the Access database type. The sum
                ' query below repeats the same conversion so that both queries filter alike.
                Dim lsWhereStartDate As String = SBSQLWhere.CreateSearchCondition("Q.StartDate", ntsTaskStartDate, SBSQLWhere.pnuTextType.DateTextType, False, SBSQLWhere.pnuSeachType.DefaultSearchType)

                If lsWhereStartDate.Length > 0 Then
                    lsWhereStartDate = SBDBSQL.DBDAOSQLToADO(lsWhereStartDate, SBConst.SBADODatabaseType.SBAccessDB)
                    lsSql &= " AND " & lsWhereStartDate
                End If

                ' Filters on the responsibility title code from the LEFT JOIN on
                ' ResponsibilityTitle. It is appended only when the user gave a value.
                Dim lsWhereResponsibilityTitle As String = SBSQLWhere.CreateSearchCondition("R.Code", nsvResponsibilityTitle, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                If lsWhereResponsibilityTitle.Length > 0 Then
                    lsSql &= " AND " & lsWhereResponsibilityTitle
                End If

                ' Orders the output by letter code. The per-letter loop below keeps this order in
                ' loFinalResult.
                lsSql &= " ORDER BY Q.Code "

                ' GetDataTable returns its table inside an SBFunctionResult, and the Using block
                ' disposes that wrapper when the mapping is done.
                Using loFunResData As SBFunctionResult(Of DataTable) = SBDB.GetDataTable(lsSql, loConn)

                    ' The query's error state is checked against this method's SBErr. On failure
                    ' the loops are skipped and an empty list is returned, with the error
                    ' recorded.
                    If Not loFunResData.HasError(loFunRet.SBErr) Then

                        'Lisätään kustannuslajikohteisten hintojen summiin tiedot
                        If Not nbHideCost And withCostClassTotalSums Then

                            ' Per letter code and cost class, the query sums hours and a price
                            ' built as HintaOmallaValuutalla × uplift × K.Kerroin × QKL.MRPKerroin
                            ' × QKL.ValuuttaKurssiKerroin × QKL.MRSMaara. The uplift is 1 +
                            ' SosiaaliKuluPros/100 when TyoKasittely = -1, else 1. For example,
                            ' 100 with a 20 percent rate and all factors at 1, times a quantity of
                            ' 2, gives 100 × 1.2 × 2 = 240.
                            Dim ntsSqlSum As String = "SELECT C.Littera, K.Tunnus as CostClassCode, SUM(QKL.H) As TotalHours, "
                            ntsSqlSum &= "SUM(QKL.HintaOmallaValuutalla * (CASE WHEN K.TyoKasittely = -1 THEN (1 + (K.SosiaaliKuluPros / 100)) ELSE 1 END) "
                            ntsSqlSum &= "* K.Kerroin * QKL.MRPKerroin * QKL.ValuuttaKurssiKerroin * QKL.MRSMaara) AS TotalPrice "
                            ' The join matches connection rows to cost rows on quantity row,
                            ' location, state and structure. COALESCE turns NULLs into 0 or '' on
                            ' both sides, so two NULL values compare equal instead of failing the
                            ' join.
                            ntsSqlSum &= "FROM LitteraRivi L INNER JOIN LitteraConnect C ON L.Tunnus = C.Littera AND L.ProjektiLitteraNimikkeisto_ID = C.ProjektiLitteraNimikkeisto_ID INNER JOIN ((QKustannusLaskelmaSijaintiKurssilla AS QKL LEFT JOIN RaErittely RAE ON QKL.RAEID = RAE.RaErittely_ID) "
                            ntsSqlSum &= "LEFT JOIN KustannusLaji K ON QKL.ProjektiID = K.Projekti_ID AND QKL.MRPKustannusLaji_Tunnus = K.Tunnus) ON COALESCE(C.MRPanos_ID, 0) = COALESCE(QKL.MRPanoksetID, 0) AND "
                            ntsSqlSum &= "C.MaaraRivi_ID = QKL.MRID AND C.Sijainti_Tunnus = QKL.MRSSijainti_Tunnus AND COALESCE(C.Tila_ID, '') = COALESCE(QKL.TilaID, '') AND COALESCE(C.Rakenne_ID, 0) = COALESCE(RAE.Rakenne_ID, 0) "
                            ntsSqlSum &= "LEFT JOIN ResponsibilityTitle RT ON C.ProjektiLitteraNimikkeisto_ID = RT.ProjektiLitteranimikkeisto_ID AND L.ResponsibilityTitle_ID = RT.ResponsibilityTitle_ID "
                            ' Only connections with ConnectType 4 feed the class sums. The same
                            ' library ID limits the rows as in the main query.
                            ntsSqlSum &= "WHERE C.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectLetterLibraryID) & " AND C.ConnectType = 4"

                            ' The letter code, state, start date and responsibility filters repeat
                            ' the main query's conditions against the sum query's own aliases (C,
                            ' L, RT). This keeps the sums limited to the letters the main query
                            ' returns.
                            Dim lswherePlcode As String = SBSQLWhere.CreateSearchCondition("C.Littera", nsLetterCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)

                            If lswherePlcode.Length > 0 Then
                                ntsSqlSum &= " AND " & lswherePlcode
                            End If

                            If nbShowOnlyTaskState1 Then
                                ntsSqlSum &= " AND L.State = 1 "
                            End If

                            Dim ntswhereStartdate As String = SBSQLWhere.CreateSearchCondition("L.StartDate", ntsTaskStartDate, SBSQLWhere.pnuTextType.DateTextType, False, SBSQLWhere.pnuSeachType.DefaultSearchType)

                            If ntswhereStartdate.Length > 0 Then
                                ntswhereStartdate = SBDBSQL.DBDAOSQLToADO(ntswhereStartdate, SBConst.SBADODatabaseType.SBAccessDB)
                                ntsSqlSum &= " AND " & ntswhereStartdate
                            End If

                            Dim ntswhereResponsibilityTitle As String = SBSQLWhere.CreateSearchCondition("RT.Code", nsvResponsibilityTitle, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                            If ntswhereResponsibilityTitle.Length > 0 Then
                                ntsSqlSum &= " AND " & ntswhereResponsibilityTitle
                            End If

                            ' Grouping by letter and cost class gives at most one sum row per
                            ' letter-class pair. The loop below relies on this when it picks rows
                            ' per letter.
                            ntsSqlSum &= " Group by C.Littera, K.Tunnus "
                            ntsSqlSum &= "Order by C.Littera, K.Tunnus"

                            Using loFunResClassSums As SBFunctionResult(Of DataTable) = SBDB.GetDataTable(ntsSqlSum, loConn)

                                If Not loFunResClassSums.HasError(loFunRet.SBErr) Then

                                    ' The order of this list defines the slots: the class at
                                    ' position 0 fills CostClass1TotalSum, position 1 fills
                                    ' CostClass2TotalSum, and so on. It is materialized once with
                                    ' ToList so that IndexOf can be used for every letter.
                                    Dim nlCostClasses As List(Of ProjectCostClass) = GetProjectCostClasses(voApp, criteriaList).ToList()

                                    ' Builds one output object per letter row. The sum rows
                                    ' matching that letter are then folded into the object's
                                    ' cost-class fields.
                                    For Each loProcurementRow As DataRow In loFunResData.ReturnValue.Rows

                                        Dim loFinalRow As New ProcurementLetterWithDetails
                                        Dim nsLetterCode2 = SBFormat.RecoToBus_S(loProcurementRow("Code"))

                                        FillProcurementLetterBasicInfo(loFinalRow, loProcurementRow, nsLetterCode2)

                                        ' DataTable.Select filters the sum rows for this letter
                                        ' code and sorts them by class code. The letter code is
                                        ' placed between single quotes in the filter expression.
                                        Dim loClassSums() As DataRow = loFunResClassSums.ReturnValue.Select("Littera = '" & nsLetterCode2 & "'", "CostClassCode", DataViewRowState.CurrentRows)

                                        For Each loClassSumRow As DataRow In loClassSums

                                            Dim nsCostClassCode As String = SBFormat.RecoToBus_S(loClassSumRow("CostClassCode"))
                                            Dim niIndex As Integer = 1

                                            ' Finds the project cost class with this code. When
                                            ' none matches, loPC stays Nothing.
                                            Dim loPC As ProjectCostClass = (From lc As ProjectCostClass In nlCostClasses
                                                                       Where lc.Code = nsCostClassCode
                                                                       ).FirstOrDefault()


                                            Dim ndTotalSum As Double = SBFormat.RecoToBus_Dbl(loClassSumRow("TotalPrice"))
                                            Dim ndTotalHours As Double = SBFormat.RecoToBus_Dbl(loClassSumRow("TotalHours"))

                                            ' Sum rows with a zero total leave the letter's class
                                            ' fields untouched. Hours are read but not stored in
                                            ' this method.
                                            If ndTotalSum <> 0 Then

                                                ' The slot is the class's position plus one. For
                                                ' example, the third class in the list gets index 3.
                                                ' A code with no matching class gives
                                                ' IndexOf(Nothing) = -1, so the index becomes 0 and
                                                ' falls to Case Else.
                                                niIndex = nlCostClasses.IndexOf(loPC) + 1

                                                Select Case niIndex
                                                    Case 1
                                                        loFinalRow.CostClass1TotalSum = ndTotalSum
                                                    Case 2
                                                        loFinalRow.CostClass2TotalSum = ndTotalSum
                                                    Case 3
                                                        loFinalRow.CostClass3TotalSum = ndTotalSum
                                                    Case 4
                                                        loFinalRow.CostClass4TotalSum = ndTotalSum
                                                    ' Positions 5 and above, and unknown classes, all
                                                    ' add into the single Other total. This is why it
                                                    ' uses += while the first four slots are assigned.
                                                    Case Else
                                                        loFinalRow.CostClassOtherTotalSum += ndTotalSum
                                                End Select

                                            End If

                                        Next

                                        ' Each letter is added even when it has no sum rows, so
                                        ' the output always has one entry per main-query row.
                                        loFinalResult.Add(loFinalRow)

                                    Next

                                End If

                            End Using

                        Else
                            'Lisätään vain ostolaskelmarivin tiedot
                            For Each loProcurementRow As DataRow In loFunResData.ReturnValue.Rows

                                ' Without class sums, each letter row is mapped only through
                                ' FillProcurementLetterBasicInfo, and all cost-class fields keep
                                ' their defaults.
                                Dim loFinalRow As New ProcurementLetterWithDetails
                                Dim nsLetterCode2 As String = SBFormat.RecoToBus_S(loProcurementRow("Code"))

                                FillProcurementLetterBasicInfo(loFinalRow, loProcurementRow, nsLetterCode2)
                                loFinalResult.Add(loFinalRow)

                            Next

                        End If

                    End If

                End Using

                ' The list is assigned even when a query reported an error. In that case it is
                ' empty and the error sits in SBErr.
                loFunRet.ReturnValue = loFinalResult

                ' Closes the connection through SBDB before the Using block disposes it.
                SBDB.CloseConnection(loConn)

            End Using

        Catch ex As Exception
            ' Stores the exception in the result instead of rethrowing. Any rows already collected
            ' are lost, because ReturnValue is assigned only after the queries.
            loFunRet.SBErr.SetError(ex)
        End Try

        Return loFunRet

    End Function

    ''' <summary>
    ''' Lisää resurssikauppaosaston hankinta laskelman perustiedot laskelman tietoihin.
    ''' </summary>
    ''' <param name="letter">Täytettävä laskelmaolio.</param>
    ''' <param name="voLetterRow">Datalähde.</param>
    ''' <param name="letterCode">Laskelman koodi.</param>
    ''' <remarks></remarks>
    Private Sub FillProcurementLetterBasicInfo(letter As ProcurementLetterWithDetails, voLetterRow As DataRow, letterCode As String)

        ' Copies the main procurement query's columns onto the letter by name, with SBFormat
        ' converting each value. KuaTotalPrice goes to KuaTotalSum and PrecursivePlanTotalSum goes
        ' to PreliminaryPlanTotalSum. The code is passed in because the caller has already read it
        ' for the sum lookup.
        letter.LetterID = SBFormat.RecoToBus_Int(voLetterRow("Letter_ID"))
        letter.Code = letterCode
        letter.Name = SBFormat.RecoToBus_S(voLetterRow("Name"))
        letter.Quantity = SBFormat.RecoToBus_Dbl(voLetterRow("Quantity"))
        letter.Unit = SBFormat.RecoToBus_S(voLetterRow("Unit"))
        letter.DetailLevel = SBFormat.RecoToBus_Short(voLetterRow("DetailLevel"))
        letter.State = SBFormat.RecoToBus_Short(voLetterRow("State"))
        letter.StartDate = SBFormat.RecoToBus_Date(voLetterRow("StartDate"))
        letter.EndDate = SBFormat.RecoToBus_Date(voLetterRow("EndDate"))
        letter.ProcurementType = SBFormat.RecoToBus_S(voLetterRow("ProcurementType"))
        letter.ResponsibilityTitle = SBFormat.RecoToBus_S(voLetterRow("ResponsibilityTitle"))
        letter.KuaTotalHours = SBFormat.RecoToBus_Dbl(voLetterRow("KuaTotalHours"))
        letter.KuaTotalSum = SBFormat.RecoToBus_Dbl(voLetterRow("KuaTotalPrice"))
        letter.PreliminaryPlanTotalSum = SBFormat.RecoToBus_Dbl(voLetterRow("PrecursivePlanTotalSum"))
        letter.Memo = SBFormat.RecoToBus_S(voLetterRow("Muistio"))

    End Sub
#End Region ' Procurement Report

#Region "Budget Report"

    ''' <summary>
    ''' Palauttaa laskelman tulostamiseen tarvittavat kustannusrivit.
    ''' </summary>
    ''' <param name="voApp">Sovellusolio</param>
    ''' <param name="criteriaList">Käyttäjän antamat ehdot</param>
    ''' <param name="vLetterCode">Laskelman, jonka rivejä haetaan, koodi</param>
    ''' <param name="detailLevel">Laskelman erittelytaso</param>
    ''' <param name="projectCostClasses">Projektin käytössä olevat (kriteereiden mukaiset) kustannuslajit</param>
    ''' <returns>Laskelman tulostamiseen tarvittavat kustannusrivit.</returns>
    ''' <remarks></remarks>
    Public Function GetCostItemRows(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria), vLetterCode As String, detailLevel As Short, projectCostClasses As List(Of ProjectCostClass)) As SBFunctionResult(Of List(Of ReportCostItem))

        ' Collects one ReportCostItem per query row. For detail level 2 the rows are grouped again
        ' at the end before they are returned.
        Dim loFunRet As New SBFunctionResult(Of List(Of ReportCostItem))

        Try

            ' When costs are hidden, the per-class sums are skipped, but quantities, codes and
            ' unit prices are still filled.
            Dim nbHideCost As Boolean = GetReportCriteriaValueBool(criteriaList, CidHideCost)
            Dim niProjectletterLibraryID As Integer = GetReportCriteriaValue(criteriaList, CidLetterLibraryID)

            Using loConn As SqlClient.SqlConnection = voApp.DataDB.CreateConnection(True)

                Dim loFinalResult As New List(Of ReportCostItem)
                Dim lsSql As String = ""

                ' Detail level 1 reads component rows and level 2 reads resource rows. Any other
                ' level builds no query text.
                Select Case detailLevel
                    Case 1
                        ' Component rows are summed per component. When no letter code is given,
                        ' LetterCode is added to the select and group lists so that each row still
                        ' knows its letter; otherwise the caller's code is used for every row.
                        lsSql = "SELECT QS.Component_ID As CostItemID, QS.Code, QS.Name, SUM(QS.Quantity) As Quantity, SUM(QS.TotalSum) As TotalSum, QS.Unit "
                        If vLetterCode.Length = 0 Then
                            lsSql &= ", QS.LetterCode "
                        End If
                        lsSql &= "FROM QComponentCostItems QS "
                        lsSql &= "WHERE QS.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectletterLibraryID)
                        Dim lswherelettercode As String = SBSQLWhere.CreateSearchCondition("QS.LetterCode", vLetterCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                        If lswherelettercode.Length > 0 Then lsSql &= " AND " & lswherelettercode
                        ' The GROUP BY must list the same non-aggregated columns as the SELECT.
                        ' That is why the optional LetterCode is appended in both places under the
                        ' same condition.
                        lsSql &= " GROUP BY QS.Component_ID, QS.Code, QS.Name, QS.Unit "
                        If vLetterCode.Length = 0 Then
                            lsSql &= ", QS.LetterCode "
                        End If
                        lsSql &= " ORDER BY QS.Code"

                    Case 2
                        ' Resource rows also carry the component's code and name, so a resource
                        ' not priced by its own inputs can be shown under its component.
                        lsSql = "SELECT QS.Resource_ID As CostItemID, QS.ResourceClass, QS.ResourceGroup, QS.ResourceNumber, "
                        lsSql &= "QS.Name, SUM(QS.Quantity) as Quantity, QS.Unit, QS.PricePerUnit, C.Koodi As ComponentCode, C.Selite As ComponentName, P.HinnoiteltuPanoksilla "
                        If vLetterCode.Length = 0 Then
                            lsSql &= ", QS.LetterCode "
                        End If
                        ' The inner joins drop resource rows that have no matching input row or
                        ' quantity row.
                        lsSql &= "FROM QResourceCostItems QS INNER JOIN MaaraRivinPanokset P ON QS.Resource_ID = P.ID INNER JOIN MaaraRivi C ON P.MaaraRivi_ID = C.ID "
                        lsSql &= "WHERE QS.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectletterLibraryID)
                        Dim lswherelettercode As String = SBSQLWhere.CreateSearchCondition("QS.LetterCode", vLetterCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                        If lswherelettercode.Length > 0 Then lsSql &= " AND " & lswherelettercode
                        lsSql &= " GROUP BY QS.Resource_ID, QS.ResourceClass, QS.ResourceGroup, QS.ResourceNumber, QS.Name, QS.Unit, QS.PricePerUnit, C.Koodi, C.Selite, P.HinnoiteltuPanoksilla "
                        If vLetterCode.Length = 0 Then
                            lsSql &= ", QS.LetterCode "
                        End If
                        lsSql &= " ORDER BY QS.ResourceClass"
                    Case Else
                        'Do nothing
                End Select

                ' Maps each row into a ReportCostItem. CostItemID is the component or resource ID,
                ' depending on the level.
                Using loFunResData As SBFunctionResult(Of DataTable) = SBDB.GetDataTable(lsSql, loConn)

                    If Not loFunResData.HasError(loFunRet.SBErr) Then

                        For Each loDataRow As DataRow In loFunResData.ReturnValue.Rows

                            ' Quantity, unit, level and ID are common to both levels. Code, name
                            ' and unit price are set below per level.
                            Dim loCostItem As New ReportCostItem With {
                                .Quantity = SBFormat.RecoToBus_Dbl(loDataRow("Quantity")),
                                .Unit = SBFormat.RecoToBus_S(loDataRow("Unit")),
                                .DetailLevel = detailLevel,
                                .CostItemID = SBFormat.RecoToBus_Int(loDataRow("CostItemID"))
                            }

                            ' With an empty filter the letter code comes from the row's own
                            ' column. Otherwise every item is stamped with the code passed in.
                            If vLetterCode.Length = 0 Then
                                loCostItem.LetterCode = SBFormat.RecoToBus_S(loDataRow("LetterCode"))
                            Else
                                loCostItem.LetterCode = vLetterCode
                            End If


                            ' The class index and project class are shared by the level 2 lookup
                            ' and the cost distribution further down.
                            Dim niClassIndex As Integer = 1
                            Dim loProjectCostClass As ProjectCostClass = Nothing

                            Select Case detailLevel
                                Case 1
                                    loCostItem.Code = SBFormat.RecoToBus_S(loDataRow("Code"))
                                    loCostItem.Name = SBFormat.RecoToBus_S(loDataRow("Name"))

                                    Dim ndQuantity As Double = SBFormat.RecoToBus_Dbl(loDataRow("Quantity"))

                                    ' The unit price for a component is its total divided by its
                                    ' quantity. For example, a total of 500 over a quantity of 4
                                    ' gives 125. A zero quantity leaves PricePerUnit at its
                                    ' default, which avoids dividing by zero.
                                    If ndQuantity <> 0 Then loCostItem.PricePerUnit = SBFormat.RecoToBus_Dbl(loDataRow("TotalSum")) / ndQuantity

                                Case 2
                                    Dim nsResourceClassCode As String = SBFormat.RecoToBus_S(loDataRow("ResourceClass"))

                                    ' The resource class code is matched against the project's
                                    ' cost classes. The match supplies the class name here and the
                                    ' slot index later.
                                    loProjectCostClass = (From pc As ProjectCostClass In projectCostClasses
                                                          Where pc.Code = nsResourceClassCode).FirstOrDefault()

                                    loCostItem.CostClassCode = nsResourceClassCode
                                    ' The null-conditional operator leaves CostClassName Nothing
                                    ' when the resource class is not among the project's cost
                                    ' classes.
                                    loCostItem.CostClassName = loProjectCostClass?.Definition


                                    ' When HinnoiteltuPanoksilla is true, the item is identified
                                    ' by resource group and number, joined with "_" through
                                    ' SBYle.YLEYhdistaMJ, and by the resource name. Otherwise it
                                    ' takes the component's code and name from the join.
                                    If SBFormat.RecoToBus_TF(loDataRow("HinnoiteltuPanoksilla")) Then
                                        loCostItem.Code = SBYle.YLEYhdistaMJ(SBFormat.RecoToBus_S(loDataRow("ResourceGroup")), SBFormat.RecoToBus_S(loDataRow("ResourceNumber")), "_")
                                        loCostItem.Name = SBFormat.RecoToBus_S(loDataRow("Name"))
                                    Else
                                        loCostItem.Code = SBFormat.RecoToBus_S(loDataRow("ComponentCode"))
                                        loCostItem.Name = SBFormat.RecoToBus_S(loDataRow("ComponentName"))
                                    End If

                                    ' Level 2 takes the unit price straight from the row instead
                                    ' of deriving it.
                                    loCostItem.PricePerUnit = SBFormat.RecoToBus_Dbl(loDataRow("PricePerUnit"))
                                Case Else
                                    'Do nothing
                            End Select

                            ' Both per-class distributions below run only when costs are shown.
                            ' With hidden costs every CostClassN field stays at its default.
                            If Not nbHideCost Then
                                Select Case detailLevel
                                    Case 1
                                        Dim ntsSqlSum As String

                                        ' Runs one extra query per component. It sums quantity per
                                        ' resource class and price and multiplies by that price.
                                        ' For example, quantities 2 and 3 at price 10 give
                                        ' TotalHours 5 and TotalSum 50. A further row at price 20
                                        ' with quantity 1 forms a separate group of 20, and both
                                        ' groups add into the same class slot, giving 70.
                                        ntsSqlSum = "SELECT QS.ResourceClass, SUM(QS.Quantity) As TotalHours, SUM(QS.Quantity) * QS.PricePerUnit as TotalSum "
                                        ntsSqlSum &= "FROM QResourceCostItems QS INNER JOIN MaaraRivinPanokset P ON QS.Resource_ID = P.ID "
                                        ntsSqlSum &= "WHERE QS.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectletterLibraryID)
                                        ' The sum query is tied to the item's letter code and to
                                        ' its component, matching the component ID against
                                        ' P.Maararivi_ID.
                                        ntsSqlSum &= " AND QS.LetterCode = " & SBFormat.BusToSQL_S_DB(loCostItem.LetterCode)
                                        ntsSqlSum &= " AND P.Maararivi_ID = " & SBFormat.BusToSQL_Long(loCostItem.CostItemID)
                                        ntsSqlSum &= " GROUP BY QS.ResourceClass, QS.PricePerUnit"

                                        ' Shares the open connection with the main query, which is
                                        ' still being read, because GetDataTable returns a filled
                                        ' table.
                                        Using loFunResClassSums As SBFunctionResult(Of DataTable) = SBDB.GetDataTable(ntsSqlSum, loConn)

                                            If Not loFunResClassSums.HasError(loFunRet.SBErr) Then
                                                For Each loDataRowSums As DataRow In loFunResClassSums.ReturnValue.Rows

                                                    Dim nsCostClassCode As String = SBFormat.RecoToBus_S(loDataRowSums("ResourceClass"))

                                                    loProjectCostClass = (From lc As ProjectCostClass In projectCostClasses
                                                                   Where lc.Code = nsCostClassCode
                                                                   ).FirstOrDefault()

                                                    ' The same slot rule as elsewhere applies: position
                                                    ' plus one, and 0 for an unmatched class, which
                                                    ' lands in the Other total.
                                                    niClassIndex = projectCostClasses.IndexOf(loProjectCostClass) + 1

                                                    ' Every slot uses += here, because one class can
                                                    ' appear in several rows with different unit prices.
                                                    Select Case niClassIndex
                                                        Case 1
                                                            loCostItem.CostClass1TotalSum += SBFormat.RecoToBus_Dbl(loDataRowSums("TotalSum"))
                                                        Case 2
                                                            loCostItem.CostClass2TotalSum += SBFormat.RecoToBus_Dbl(loDataRowSums("TotalSum"))
                                                        Case 3
                                                            loCostItem.CostClass3TotalSum += SBFormat.RecoToBus_Dbl(loDataRowSums("TotalSum"))
                                                        Case 4
                                                            loCostItem.CostClass4TotalSum += SBFormat.RecoToBus_Dbl(loDataRowSums("TotalSum"))
                                                        Case Else
                                                            loCostItem.CostClassOtherTotalSum += SBFormat.RecoToBus_Dbl(loDataRowSums("TotalSum"))
                                                    End Select

                                                    ' Hours are added only for classes marked UseHours.
                                                    ' An unmatched class adds no hours.
                                                    If loProjectCostClass IsNot Nothing AndAlso loProjectCostClass.UseHours Then loCostItem.TotalHours += SBFormat.RecoToBus_Dbl(loDataRowSums("TotalHours"))
                                                Next
                                            End If
                                        End Using
                                    Case 2
                                        ' Level 2 uses the class found from the item's own
                                        ' ResourceClass above. Its cost is quantity times unit
                                        ' price, for example 3 × 40 = 120, placed in that class's
                                        ' slot.
                                        niClassIndex = projectCostClasses.IndexOf(loProjectCostClass) + 1

                                        Dim ndSum As Double = loCostItem.Quantity * loCostItem.PricePerUnit

                                        Select Case niClassIndex
                                            Case 1
                                                loCostItem.CostClass1TotalSum = ndSum
                                            Case 2
                                                loCostItem.CostClass2TotalSum = ndSum
                                            Case 3
                                                loCostItem.CostClass3TotalSum = ndSum
                                            Case 4
                                                loCostItem.CostClass4TotalSum = ndSum
                                            Case Else
                                                loCostItem.CostClassOtherTotalSum += ndSum
                                        End Select
                                    Case Else
                                        'Do nothing
                                End Select
                            End If

                            loFinalResult.Add(loCostItem)

                        Next

                    End If

                End Using
                ' Level 1 items are returned as they were built. For level 2 they are merged, and
                ' any other level leaves ReturnValue unassigned.
                Select Case detailLevel
                    Case 1
                        loFunRet.ReturnValue = loFinalResult
                    Case 2
                        ' Resource rows with the same letter code, name, unit price, unit, code
                        ' and class are merged into one item, with quantity, hours and all class
                        ' sums added. For example, two rows with quantities 2 and 3 become one
                        ' item with quantity 5.
                        Dim nuCostItemID As Integer = 1

                        loFunRet.ReturnValue = (From x In loFinalResult
                                                Group x By LC = x.LetterCode, N = x.Name, P = x.PricePerUnit, U = x.Unit, C = x.Code, CC = x.CostClassCode, CN = x.CostClassName Into g = Group
                                                Select New ReportCostItem With {
                                                            .LetterCode = LC,
                                                            .Name = N,
                                                            .PricePerUnit = P,
                                                            .Unit = U,
                                                            .Code = C,
                                                            .CostClassCode = CC,
                                                            .CostClassName = CN,
                                                            .DetailLevel = detailLevel,
                                                            .Quantity = g.Sum(Function(F) F.Quantity),
                                                            .TotalHours = g.Sum(Function(F1) F1.TotalHours),
                                                            .CostClass1TotalSum = g.Sum(Function(F2) F2.CostClass1TotalSum),
                                                            .CostClass2TotalSum = g.Sum(Function(F3) F3.CostClass2TotalSum),
                                                            .CostClass3TotalSum = g.Sum(Function(F4) F4.CostClass3TotalSum),
                                                            .CostClass4TotalSum = g.Sum(Function(F5) F5.CostClass4TotalSum),
                                                            .CostClassOtherTotalSum = g.Sum(Function(F6) F6.CostClassOtherTotalSum)
                                                        }).ToList()

                        ' Merged items have no single source ID, so they are numbered 1, 2, 3 and
                        ' so on in list order.
                        For Each loResourceCostItemRow In loFunRet.ReturnValue
                            loResourceCostItemRow.CostItemID = nuCostItemID
                            nuCostItemID += 1
                        Next

                End Select
                SBDB.CloseConnection(loConn)
            End Using

        Catch ex As Exception
            loFunRet.SBErr.SetError(ex)
        End Try

        Return loFunRet

    End Function

    ''' <summary>
    ''' Palauttaa laskelman tulostamiseen tarvittavat kustannusrivit tulostustyypin 115 tulostamista varten.
    ''' </summary>
    ''' <param name="voApp">Sovellusolio</param>
    ''' <param name="criteriaList">Käyttäjän antamat ehdot</param>
    ''' <param name="projectCostClasses">Projektin käytössä olevat kustannuslajit</param>
    ''' <returns>Laskelman tulostamiseen tarvittavat kustannusrivit.</returns>
    ''' <remarks></remarks>
    Public Function GetCostItemRowsT115(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria), projectCostClasses As List(Of ProjectCostClass)) As SBFunctionResult(Of List(Of ReportCostItem))

        ' Builds the cost item list for print type 115. The rows are read at resource level and
        ' merged afterwards, in the same way as detail level 2 but with consumption, loss and
        ' employer expenses added.
        Dim loRetVal As New SBFunctionResult(Of List(Of ReportCostItem))

        Try

            Dim nbItemizeEmployerExpenses As Boolean = GetReportCriteriaValue(criteriaList, CidItemizeEmployerExpenses)
            ' The employer-expense cost group code comes from the database settings. A resource
            ' whose class equals this code has its whole total counted as employer expenses.
            Dim nsEmployerExpensesCostGroupCode As String = voApp.Settings.TcmDbSettings.GetV10EmployerExpenseCostGroupCodeSetting.ToString()

            Dim nbHideCost As Boolean = GetReportCriteriaValueBool(criteriaList, CidHideCost)
            Dim niProjectletterLibraryID As Integer = GetReportCriteriaValue(criteriaList, CidLetterLibraryID)
            Dim nsCalculationCode As String = GetReportCriteriaValue(criteriaList, CidCalculationCode)
            Dim nsLetterCode As String = GetReportCriteriaValue(criteriaList, CidLetterCode)
            ' GetProjectLetterLibraryQuantitySumLevel is called here through BudgetQuery, like the
            ' other report queries, before the connection below is opened.
            Dim nuQuantitySumLevel As Short = GetProjectLetterLibraryQuantitySumLevel(voApp, niProjectletterLibraryID)

            Using loConn As SqlClient.SqlConnection = voApp.DataDB.CreateConnection(True)

                Dim loFinalResult As New List(Of ReportCostItem)


                Dim lsSql As String = ""

                ' Each row is one resource within a letter and calculation, summed over locations.
                ' It carries consumption (Menekki) and loss percent (HukkaPros) from the input row
                ' for the merge step.
                lsSql = "SELECT QS.ResourceClass, QS.ResourceGroup, QS.ResourceNumber, QS.LetterCode, P.Menekki, P.HukkaPros, "
                lsSql &= "QS.Name, SUM(QS.Quantity) as Quantity, QS.Unit, QS.PricePerUnit, C.Koodi As ComponentCode, C.Selite As ComponentName, P.HinnoiteltuPanoksilla, "
                ' SocExp takes the share of price × quantity that corresponds to the uplift:
                ' SosiaaliKuluPros / (SosiaaliKuluPros + 100). For example, a total of 120 with a
                ' rate of 20 gives 120 × 20 / 120 = 20. Rows whose class has TyoKasittely other
                ' than -1, or a rate of 0 or less, give 0.
                lsSql &= "SUM(QS.PricePerUnit * QS.Quantity) TotalSum, SUM(QS.PricePerUnit*QS.Quantity * (CASE WHEN KL.TyoKasittely = -1 AND KL.SosiaaliKuluPros > 0 THEN KL.SosiaaliKuluPros / (KL.SosiaaliKuluPros + 100) ELSE 0 END)) AS SocExp "
                lsSql &= "FROM QResourceCostItems QS INNER JOIN MaaraRivinPanokset P ON QS.Resource_ID = P.ID "
                lsSql &= "INNER JOIN MaaraRivi C ON P.MaaraRivi_ID = C.ID "
                lsSql &= "INNER JOIN AlaKohde A ON A.ID = C.AlaKohde_ID "
                ' The cost class is joined through the sub-target's project, so each input gets
                ' the class definition of its own project. Inputs without a matching class row are
                ' dropped by the inner join.
                lsSql &= "INNER JOIN KustannusLaji KL ON KL.Projekti_ID = A.Projekti_ID AND KL.Tunnus = P.KustannusLaji_Tunnus "
                lsSql &= "WHERE QS.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectletterLibraryID) & " "

                ' The letter code and calculation code (A.Tunnus) conditions are appended only
                ' when their search text produces a condition.
                Dim lsWhereLetterCode As String = SBSQLWhere.CreateSearchCondition("QS.LetterCode", nsLetterCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                If lsWhereLetterCode.Length > 0 Then
                    lsSql &= " And " & lsWhereLetterCode
                End If

                Dim lsWhereCalculationCode As String = SBSQLWhere.CreateSearchCondition("A.Tunnus", nsCalculationCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)

                If lsWhereCalculationCode.Length > 0 Then
                    lsSql &= " And " & lsWhereCalculationCode
                End If

                ' Grouping includes Resource_ID, so two resources with identical display fields
                ' stay as separate rows here and are merged only by the LINQ grouping below.
                lsSql &= "GROUP BY QS.Resource_ID, QS.ResourceClass, QS.ResourceGroup, QS.ResourceNumber, QS.LetterCode, QS.Name, QS.Unit, QS.PricePerUnit, C.Koodi, C.Selite, P.HinnoiteltuPanoksilla, P.HukkaPros, P.Menekki "
                lsSql &= "ORDER BY QS.ResourceClass"

                Using loFunResData As SBFunctionResult(Of DataTable) = SBDB.GetDataTable(lsSql, loConn)

                    If Not loFunResData.HasError(loRetVal.SBErr) Then

                        ' Every row becomes a cost item with its own class lookup and slot
                        ' assignment, before the list is merged.
                        For Each loDataRow As DataRow In loFunResData.ReturnValue.Rows
                            Dim niClassIndex As Integer = 1
                            Dim loProjectCostClass As ProjectCostClass = Nothing
                            Dim nsResourceClassCode As String = SBFormat.RecoToBus_S(loDataRow("ResourceClass"))

                            ' Finds the project cost class for the row's resource class. Nothing
                            ' means the class is not among the project's cost classes.
                            loProjectCostClass = (From pc As ProjectCostClass In projectCostClasses
                                                    Where pc.Code = nsResourceClassCode).FirstOrDefault()

                            ' TotalSum is the SQL-side sum of price × quantity. EmployerExpenses
                            ' starts from the computed SocExp share.
                            Dim loCostItem As New ReportCostItem With {
                                .Quantity = SBFormat.RecoToBus_Dbl(loDataRow("Quantity")),
                                .TotalSum = SBFormat.RecoToBus_Dbl(loDataRow("TotalSum")),
                                .LetterCode = SBFormat.RecoToBus_S(loDataRow("LetterCode")),
                                .ComponentCode = SBFormat.RecoToBus_S(loDataRow("ComponentCode")),
                                .CostClassCode = nsResourceClassCode,
                                .CostClassName = loProjectCostClass?.Definition,
                                .PricePerUnit = SBFormat.RecoToBus_Dbl(loDataRow("PricePerUnit")),
                                .Consumption = SBFormat.RecoToBus_Dbl(loDataRow("Menekki")),
                                .LossPercentage = SBFormat.RecoToBus_Dbl(loDataRow("Hukkapros")),
                                .EmployerExpenses = SBFormat.RecoToBus_Dbl(loDataRow("SocExp"))
                            }

                            ' The code and name follow the same rule as detail level 2 of
                            ' GetCostItemRows: resource group and number joined by "_" when
                            ' HinnoiteltuPanoksilla is true, otherwise the component's code and
                            ' name.
                            If SBFormat.RecoToBus_TF(loDataRow("HinnoiteltuPanoksilla")) Then
                                loCostItem.Code = SBYle.YLEYhdistaMJ(SBFormat.RecoToBus_S(loDataRow("ResourceGroup")), SBFormat.RecoToBus_S(loDataRow("ResourceNumber")), "_")
                                loCostItem.Name = SBFormat.RecoToBus_S(loDataRow("Name"))
                            Else
                                loCostItem.Code = SBFormat.RecoToBus_S(loDataRow("ComponentCode"))
                                loCostItem.Name = SBFormat.RecoToBus_S(loDataRow("ComponentName"))
                            End If

                            ' For the configured employer-expense class, the whole row total is
                            ' taken as employer expenses and replaces the SocExp share.
                            If nsResourceClassCode = nsEmployerExpensesCostGroupCode Then
                                loCostItem.EmployerExpenses = loCostItem.TotalSum
                            End If

                            loCostItem.Unit = SBFormat.RecoToBus_S(loDataRow("Unit"))

                            ' The slot is the position in projectCostClasses plus one. An
                            ' unmatched class gives 0 and goes to the Other total.
                            niClassIndex = projectCostClasses.IndexOf(loProjectCostClass) + 1

                            ' The slot value is recomputed in .NET as quantity × unit price from
                            ' the row rather than taken from the SQL TotalSum.
                            Dim lndSum As Double = loCostItem.Quantity * loCostItem.PricePerUnit

                            Select Case niClassIndex
                                Case 1
                                    loCostItem.CostClass1TotalSum = lndSum
                                Case 2
                                    loCostItem.CostClass2TotalSum = lndSum
                                Case 3
                                    loCostItem.CostClass3TotalSum = lndSum
                                Case 4
                                    loCostItem.CostClass4TotalSum = lndSum
                                Case Else
                                    loCostItem.CostClassOtherTotalSum += lndSum
                            End Select

                            loFinalResult.Add(loCostItem)
                        Next

                        ' Items are merged by letter, component, name, price, unit, code, class
                        ' and loss percent. Consumption, employer expenses, net total, quantity
                        ' and every class sum are added up. For example, two rows with the same
                        ' key, with quantities 1 and 4 and consumptions 0.5 and 0.5, give quantity
                        ' 5 and consumption 1.
                        loRetVal.ReturnValue = (From ci As ReportCostItem In loFinalResult
                                                Group ci By grouping = New With {Key ci.LetterCode, Key ci.ComponentCode, Key ci.Name, Key ci.PricePerUnit, Key ci.Unit, Key ci.Code, Key ci.CostClassCode, Key ci.CostClassName, Key ci.LossPercentage} Into gr = Group, consumption = Sum(ci.Consumption), employerExpenses = Sum(ci.EmployerExpenses), netPrice = Sum(ci.TotalSum), quantity = Sum(ci.Quantity), cc1Sum = Sum(ci.CostClass1TotalSum), cc2Sum = Sum(ci.CostClass2TotalSum), cc3Sum = Sum(ci.CostClass3TotalSum), cc4Sum = Sum(ci.CostClass4TotalSum), ccOtherSum = Sum(ci.CostClassOtherTotalSum)
                                                Select New ReportCostItem With {.LetterCode = grouping.LetterCode, .ComponentCode = grouping.ComponentCode, .Name = grouping.Name,
                                                                                .PricePerUnit = grouping.PricePerUnit, .Unit = grouping.Unit, .Code = grouping.Code,
                                                                                .CostClassCode = grouping.CostClassCode, .CostClassName = grouping.CostClassName, .LossPercentage = grouping.LossPercentage,
                                                                                .Consumption = consumption, .EmployerExpenses = employerExpenses, .TotalSum = netPrice, .Quantity = quantity,
                                                                                .CostClass1TotalSum = cc1Sum, .CostClass2TotalSum = cc2Sum, .CostClass3TotalSum = cc3Sum, .CostClass4TotalSum = cc4Sum, .CostClassOtherTotalSum = ccOtherSum}
                                                ).ToList()

                        ' The merged items are numbered from 1 in list order, because a merged
                        ' item can stand for several resources.
                        Dim nuCostItemID As Integer = 1

                        For Each loResourceCostItemRow In loRetVal.ReturnValue
                            loResourceCostItemRow.CostItemID = nuCostItemID
                            nuCostItemID += 1
                        Next

                    End If

                End Using

                SBDB.CloseConnection(loConn)


            End Using

        Catch ex As Exception
            loRetVal.SBErr.SetError(ex)
        End Try

        Return loRetVal

    End Function

    ''' <summary>
    ''' Palauttaa laskelman tulostamiseen tarvittavat edeltävän suunnitelman rivit.
    ''' </summary>
    ''' <param name="voApp">Sovellusolio</param>
    ''' <param name="criteriaList">Käyttäjän antamat ehdot</param>
    ''' <param name="letterID">Laskelman, jonka rivejä haetaan, id</param>
    ''' <returns>Laskelman tulostamiseen tarvittavat kustannusrivit.</returns>
    ''' <remarks></remarks>
    Public Function GetPrecursivePlanRows(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria), letterID As Integer) As SBFunctionResult(Of List(Of PrecursivePlanBasic))

        ' Returns the preceding-plan rows of the letter library, optionally for a single letter,
        ' with a derived total per row.
        Dim loFunRet As New SBFunctionResult(Of List(Of PrecursivePlanBasic))

        Try

            Dim niProjectletterLibraryID As Integer = GetReportCriteriaValue(criteriaList, CidLetterLibraryID)

            Using loConn As SqlClient.SqlConnection = voApp.DataDB.CreateConnection(True)
                Dim loFinalResult As New List(Of PrecursivePlanBasic)
                ' The inner join with Litterarivi limits plan rows to letters of the chosen
                ' library, because PrecursivePlan itself is filtered only through that join.
                Dim lsSql As String = "Select p.PrecursivePlan_ID, p.LitteraRivi_ID, p.PrecursivePlanDate, p.UserName, p.Name, p.Quantity, p.Unit, p.Price FROM PrecursivePlan p INNER JOIN Litterarivi l On p.Litterarivi_ID = l.ID "
                lsSql &= "WHERE l.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectletterLibraryID)

                ' A letterID of 0 returns the plan rows of every letter in the library. Any other
                ' value limits them to that letter.
                If letterID <> 0 Then
                    lsSql &= " And p.Litterarivi_ID = " & SBFormat.BusToSQL_Long(letterID)
                End If

                ' Rows are ordered by plan date and then name, and that order is kept in the
                ' returned list.
                lsSql &= " ORDER BY p.PrecursivePlanDate, p.Name"

                Using loFunResData As SBFunctionResult(Of DataTable) = SBDB.GetDataTable(lsSql, loConn)

                    If Not loFunResData.HasError(loFunRet.SBErr) Then

                        For Each loDataRow As DataRow In loFunResData.ReturnValue.Rows

                            Dim loPrecursivePlanRow As New PrecursivePlanBasic

                            loPrecursivePlanRow.PrecursivePlanID = SBFormat.RecoToBus_Guid(loDataRow("PrecursivePlan_ID"))
                            loPrecursivePlanRow.LetterID = SBFormat.RecoToBus_Int(loDataRow("LitteraRivi_ID"))
                            loPrecursivePlanRow.PrecursivePlanDate = SBFormat.RecoToBus_Date(loDataRow("PrecursivePlanDate"))
                            loPrecursivePlanRow.User = SBFormat.RecoToBus_S(loDataRow("UserName"))
                            loPrecursivePlanRow.Name = SBFormat.RecoToBus_S(loDataRow("Name"))
                            loPrecursivePlanRow.Quantity = SBFormat.RecoToBus_Dbl(loDataRow("Quantity"))
                            loPrecursivePlanRow.Unit = SBFormat.RecoToBus_S(loDataRow("Unit"))
                            loPrecursivePlanRow.Price = SBFormat.RecoToBus_Dbl(loDataRow("Price"))
                            ' The total is price times quantity. For example, a price of 12.5 and
                            ' a quantity of 4 give 50.
                            loPrecursivePlanRow.TotalSum = SBFormat.RecoToBus_Dbl(loDataRow("Price")) * SBFormat.RecoToBus_Dbl(loDataRow("Quantity"))

                            loFinalResult.Add(loPrecursivePlanRow)
                        Next

                    End If

                End Using

                ' Assigned after the query whether or not it failed. On a query error the list is
                ' empty and SBErr holds the error.
                loFunRet.ReturnValue = loFinalResult

                SBDB.CloseConnection(loConn)
            End Using

        Catch ex As Exception
            loFunRet.SBErr.SetError(ex)
        End Try

        Return loFunRet

    End Function

    ''' <summary>
    ''' Hakee budjettiraportin tiedot.
    ''' </summary>
    ''' <param name="voApp">Sovellusolio</param>
    ''' <param name="criteriaList">Käyttäjän antamat hakuehdot</param>
    ''' <returns>Hakuehdot täyttävät tiedot.</returns>
    ''' <remarks></remarks>
    Public Function GetBudgetReportData(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria)) As SBFunctionResult(Of List(Of BudgetLetterWithClassificationSystem))
        ' Builds one budget row per letter of the library, with quantity, classification group
        ' and, unless costs are hidden, cost-class and hour totals.
        Dim loFunRet As New SBFunctionResult(Of List(Of BudgetLetterWithClassificationSystem))
        Try
            Dim niProjectLetterLibraryID As Integer = GetReportCriteriaValue(criteriaList, CidLetterLibraryID)
            Dim niProjectID As Integer = GetReportCriteriaValue(criteriaList, CidProjectID)
            Dim nsCalculationCode As String = GetReportCriteriaValue(criteriaList, CidCalculationCode)
            Dim nsLetterCode As String = GetReportCriteriaValue(criteriaList, CidLetterCode)
            Dim nbHideCost As Boolean = GetReportCriteriaValue(criteriaList, CidHideCost)
            ' The sum level decides which quantity subquery the SQL below uses for letters that
            ' have connections.
            Dim nuQuantitySumLevel As Short = GetProjectLetterLibraryQuantitySumLevel(voApp, niProjectLetterLibraryID)

            Using loConn As SqlClient.SqlConnection = voApp.DataDB.CreateConnection(True)

                Dim loFinalResult As New List(Of BudgetLetterWithClassificationSystem)

                ' The letter code condition is built once against LitteraRivi.Tunnus. It is used
                ' in the outer WHERE, while the sum query builds its own against C.Littera.
                Dim lswhereletterCode As String = SBSQLWhere.CreateSearchCondition("LitteraRivi.Tunnus", nsLetterCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)

                ' The classification group is the first character of the letter code. Its name
                ' comes from NimikkeistoRyhma, and COALESCE gives an empty string when no group
                ' matches.
                Dim lsSql As String = "Select LitteraRivi.ID As Letter_ID, Left(LitteraRivi.Tunnus, 1) As ClassificationSystemGroupCode, COALESCE(NimikkeistoRyhma.Selite, '') as ClassificationSystemGroupName, "
                lsSql &= "LitteraRivi.Tunnus As Code, LitteraRivi.Selite As Name, LitteraRivi.Yksikko As Unit, "
                ' A letter counts as connected when it has a type 4 or 5 connection with a nonzero
                ' Summa. Connected letters take their quantity from the subqueries below; others
                ' fall back to LitteraRivi.Maara.
                lsSql &= "case when EXISTS (SELECT * FROM ((MRSijainti LEFT JOIN RaErittely RAE ON MRSijainti.RaErittely_ID = RAE.RaErittely_ID LEFT JOIN Rakenne BE ON RAE.Rakenne_ID = BE.Rakenne_ID) "
                lsSql &= "INNER JOIN LitteraConnect ON MRSijainti.Sijainti_Tunnus = LitteraConnect.Sijainti_Tunnus AND MRSijainti.MaaraRivi_ID = LitteraConnect.MaaraRivi_ID AND "
                lsSql &= "COALESCE(MRSijainti.Tila_ID, '') = COALESCE(LitteraConnect.Tila_ID, '') AND COALESCE(LitteraConnect.Rakenne_ID, 0) = COALESCE(BE.Rakenne_ID, 0) AND "
                lsSql &= "LitteraConnect.ConnectType IN (5, 4)) WHERE LitteraConnect.ProjektiLitteraNimikkeisto_ID = LitteraRivi.ProjektiLitteraNimikkeisto_ID AND LitteraConnect.Littera = LitteraRivi.Tunnus AND LitteraConnect.Summa <> 0 ) THEN "
                If nuQuantitySumLevel = 2 Then
                    ' At sum level 2 the quantity is the sum of PanoksenMaara over the letter's
                    ' type 4 connections, and 0 when none match. A given calculation code narrows
                    ' this sum to QKL.AlakohdeTunnus.
                    lsSql &= "(SELECT COALESCE(SUM(QKL.PanoksenMaara), 0) FROM ((QKustannusLaskelmaSijaintiKurssilla AS QKL LEFT JOIN RaErittely RAE ON QKL.RAEID = RAE.RaErittely_ID ) "
                    lsSql &= "LEFT JOIN KustannusLaji K ON QKL.ProjektiID = K.Projekti_ID AND QKL.MRPKustannusLaji_Tunnus = K.Tunnus) INNER JOIN LitteraConnect C ON QKL.MRPanoksetID = C.MRPanos_ID AND "
                    lsSql &= "QKL.MRID = C.MaaraRivi_ID AND QKL.MRSSijainti_Tunnus = C.Sijainti_Tunnus AND COALESCE(QKL.TilaID, '') = COALESCE(C.Tila_ID, '') AND COALESCE(C.Rakenne_ID, 0) = COALESCE(RAE.Rakenne_ID, 0) AND "
                    lsSql &= "C.ConnectType = 4  WHERE C.ProjektiLitteraNimikkeisto_ID = LitteraRivi.ProjektiLitteraNimikkeisto_ID AND C.Littera = LitteraRivi.Tunnus AND C.Summa <> 0 "
                    ' The calculation code restricts only the quantity subquery and the sum query.
                    ' Letters themselves are not filtered by it.
                    If nsCalculationCode.Length > 0 Then
                        Dim lsWhereCalculationCode As String = SBSQLWhere.CreateSearchCondition("QKL.AlakohdeTunnus", nsCalculationCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                        lsSql &= " AND " & lsWhereCalculationCode
                    End If
                    lsSql &= ") "
                Else
                    ' At other sum levels the quantity is the sum of MRSijainti.Maara over the
                    ' letter's type 5 connections, and 0 when none match.
                    lsSql &= "(SELECT COALESCE(Sum(MRSijainti.Maara) , 0) FROM ((MRSijainti LEFT JOIN RaErittely RAE ON MRSijainti.RaErittely_ID = RAE.RaErittely_ID LEFT JOIN Rakenne BE ON RAE.Rakenne_ID = BE.Rakenne_ID) "
                    lsSql &= "INNER JOIN LitteraConnect ON MRSijainti.Sijainti_Tunnus = LitteraConnect.Sijainti_Tunnus AND MRSijainti.MaaraRivi_ID = LitteraConnect.MaaraRivi_ID "
                    lsSql &= "AND COALESCE(MRSijainti.Tila_ID, '') = COALESCE(LitteraConnect.Tila_ID, '') AND COALESCE(LitteraConnect.Rakenne_ID, 0) = COALESCE(BE.Rakenne_ID, 0) AND LitteraConnect.ConnectType = 5) "
                    If nsCalculationCode.Length > 0 Then
                        ' MaaraRivi and Alakohde are joined only when a calculation code is given,
                        ' because only the A.Tunnus condition needs them.
                        lsSql &= "INNER JOIN MaaraRivi M ON MRSijainti.MaaraRivi_ID = M.ID INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID "
                    End If
                    lsSql &= "WHERE LitteraConnect.ProjektiLitteraNimikkeisto_ID = LitteraRivi.ProjektiLitteraNimikkeisto_ID AND LitteraConnect.Littera = LitteraRivi.Tunnus AND LitteraConnect.Summa <> 0 "
                    If nsCalculationCode.Length > 0 Then
                        Dim lsWhereCalculationCode As String = SBSQLWhere.CreateSearchCondition("A.Tunnus", nsCalculationCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                        lsSql &= " AND " & lsWhereCalculationCode
                    End If
                    lsSql &= ")"
                End If
                ' An unconnected letter takes its own Maara, with NULL turned into 0.
                lsSql &= "ELSE COALESCE(LitteraRivi.Maara,0) END As Quantity "
                ' The group name join matches the letter's project and the first character of its
                ' code. It is a LEFT JOIN, so letters without a group are still listed.
                lsSql &= "FROM LitteraRivi LEFT JOIN NimikkeistoRyhma ON LitteraRivi.Projekti_ID = NimikkeistoRyhma.Projekti_ID AND Left(LitteraRivi.Tunnus,1) = NimikkeistoRyhma.Tunnus "
                lsSql &= "WHERE LitteraRivi.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectLetterLibraryID)
                If lswhereletterCode.Length > 0 Then
                    lsSql &= " AND " & lswhereletterCode
                End If
                lsSql &= " ORDER BY LitteraRivi.Tunnus"

                Using loFunResData As SBFunctionResult(Of DataTable) = SBDB.GetDataTable(lsSql, loConn)

                    If Not loFunResData.HasError(loFunRet.SBErr) Then

                        ' With costs shown, the method runs the class sum query and fills the
                        ' class slots. With costs hidden, only the plain letter fields are copied.
                        If Not nbHideCost Then
                            'Kustannuslajikohtaisten summatietojen kyselyn luominen ja suoritus

                            Dim ntsSqlSum As String = "SELECT C.Littera, K.Tunnus as CostClassCode, SUM(QKL.H) As TotalHours, "
                            ' Uses the same price formula as the procurement sums: own-currency
                            ' price × uplift when TyoKasittely = -1 × Kerroin × MRPKerroin ×
                            ' exchange-rate factor × location quantity. For example, 50 × 1 × 2 ×
                            ' 1 × 1 × 3 = 300.
                            ntsSqlSum &= "SUM(QKL.HintaOmallaValuutalla  "
                            ntsSqlSum &= "* (CASE WHEN K.TyoKasittely = -1 THEN (1 + (K.SosiaaliKuluPros / 100)) ELSE 1 END) "
                            ntsSqlSum &= "* K.Kerroin * QKL.MRPKerroin * QKL.ValuuttaKurssiKerroin "
                            ntsSqlSum &= " * QKL.MRSMaara) "
                            ntsSqlSum &= "AS TotalPrice FROM LitteraConnect C INNER JOIN ((QKustannusLaskelmaSijaintiKurssilla AS QKL LEFT JOIN RaErittely RAE ON QKL.RAEID = RAE.RaErittely_ID) "
                            ntsSqlSum &= "LEFT JOIN KustannusLaji K ON QKL.ProjektiID = K.Projekti_ID AND QKL.MRPKustannusLaji_Tunnus = K.Tunnus) ON COALESCE(C.MRPanos_ID, 0) = COALESCE(QKL.MRPanoksetID, 0) AND "
                            ntsSqlSum &= "C.MaaraRivi_ID = QKL.MRID AND C.Sijainti_Tunnus = QKL.MRSSijainti_Tunnus AND COALESCE(C.Tila_ID, '') = COALESCE(QKL.TilaID, '') AND COALESCE(C.Rakenne_ID, 0) = COALESCE(RAE.Rakenne_ID, 0) "
                            ntsSqlSum &= "WHERE C.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectLetterLibraryID) & " AND C.ConnectType = 4"
                            Dim lswherePLcode As String = SBSQLWhere.CreateSearchCondition("C.Littera", nsLetterCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                            If lswherePLcode.Length > 0 Then ntsSqlSum &= " AND " & lswherePLcode
                            ' Unlike the quantity subqueries, the sum query applies its
                            ' calculation code condition whenever SBSQLWhere returns a non-empty
                            ' condition.
                            Dim lsWhereCalculationCode As String = SBSQLWhere.CreateSearchCondition("QKL.AlakohdeTunnus", nsCalculationCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                            If lsWhereCalculationCode.Length > 0 Then ntsSqlSum &= " AND " & lsWhereCalculationCode
                            ntsSqlSum &= " Group by C.Littera, K.Tunnus "
                            ntsSqlSum &= "Order by C.Littera, K.Tunnus"

                            Using loFunResClassSums As SBFunctionResult(Of DataTable) = SBDB.GetDataTable(ntsSqlSum, loConn)

                                If Not loFunResClassSums.HasError(loFunRet.SBErr) Then

                                    Dim lvCostClasses As List(Of ProjectCostClass) = Nothing
                                    Dim lvHourClasses As List(Of ProjectCostClass) = Nothing
                                    If Not nbHideCost Then
                                        ' The class list is fetched once per call. Its order sets
                                        ' the cost slots 1 to 13.
                                        lvCostClasses = GetProjectCostClasses(voApp, criteriaList).ToList()
                                        ' Hour slots are numbered by position among UseHours
                                        ' classes only. With classes A (hours), B, C (hours),
                                        ' class C is cost slot 3 but hour slot 2.
                                        lvHourClasses = (From voPL In lvCostClasses
                                                                     Where voPL.UseHours = True
                                                                     Select voPL).ToList()
                                    End If

                                    ' Each letter row gets its basic fields and then its class
                                    ' sums. The letter's running total is built from the same sum
                                    ' rows.
                                    For Each loBudgetLetterRow As DataRow In loFunResData.ReturnValue.Rows
                                        Dim loFinalRow As New BudgetLetterWithClassificationSystem
                                        Dim nsLetterCode2 = SBFormat.RecoToBus_S(loBudgetLetterRow("Code"))
                                        loFinalRow.ClassificationSystemGroupCode = SBFormat.RecoToBus_S(loBudgetLetterRow("ClassificationSystemGroupCode"))
                                        loFinalRow.ClassificationSystemGroupName = SBFormat.RecoToBus_S(loBudgetLetterRow("ClassificationSystemGroupName"))
                                        loFinalRow.Code = nsLetterCode2
                                        loFinalRow.Name = SBFormat.RecoToBus_S(loBudgetLetterRow("Name"))
                                        loFinalRow.Quantity = SBFormat.RecoToBus_Dbl(loBudgetLetterRow("Quantity"))
                                        loFinalRow.Unit = SBFormat.RecoToBus_S(loBudgetLetterRow("Unit"))
                                        ' Picks the sum rows for this letter code, sorted by class
                                        ' code, from the already loaded sum table.
                                        Dim loClassSums() As DataRow = loFunResClassSums.ReturnValue.Select("Littera = '" & nsLetterCode2 & "'", "CostClassCode", DataViewRowState.CurrentRows)
                                        ' Accumulates every nonzero class total of the letter,
                                        ' including those that go to the Other slot.
                                        Dim ndLettersummarow As Double = 0
                                        For Each loClassSumRow As DataRow In loClassSums

                                            Dim nsCostClassCode As String = SBFormat.RecoToBus_S(loClassSumRow("CostClassCode"))
                                            Dim niIndex As Integer = 1
                                            Dim loPC As ProjectCostClass = Nothing
                                            If Not nbHideCost Then
                                                loPC = (From lc As ProjectCostClass In lvCostClasses
                                                                   Where lc.Code = nsCostClassCode
                                                                   ).FirstOrDefault()
                                            End If
                                            Dim ndTotalSum As Double = SBFormat.RecoToBus_Dbl(loClassSumRow("TotalPrice"))
                                            Dim ndTotalHours As Double = SBFormat.RecoToBus_Dbl(loClassSumRow("TotalHours"))

                                            ' A zero total leaves the cost slots and the letter
                                            ' total untouched. Hours are still checked below,
                                            ' because that block is outside this If.
                                            If ndTotalSum <> 0 Then

                                                If Not nbHideCost Then
                                                    ' Cost slots run from 1 to 13. An unmatched class
                                                    ' has index 0 and, like positions 14 and above, adds
                                                    ' into the Other total.
                                                    niIndex = lvCostClasses.IndexOf(loPC) + 1
                                                    Select Case niIndex
                                                        Case 1
                                                            loFinalRow.CostClass1TotalSum = ndTotalSum
                                                        Case 2
                                                            loFinalRow.CostClass2TotalSum = ndTotalSum
                                                        Case 3
                                                            loFinalRow.CostClass3TotalSum = ndTotalSum
                                                        Case 4
                                                            loFinalRow.CostClass4TotalSum = ndTotalSum
                                                        Case 5
                                                            loFinalRow.CostClass5TotalSum = ndTotalSum
                                                        Case 6
                                                            loFinalRow.CostClass6TotalSum = ndTotalSum
                                                        Case 7
                                                            loFinalRow.CostClass7TotalSum = ndTotalSum
                                                        Case 8
                                                            loFinalRow.CostClass8TotalSum = ndTotalSum
                                                        Case 9
                                                            loFinalRow.CostClass9TotalSum = ndTotalSum
                                                        Case 10
                                                            loFinalRow.CostClass10TotalSum = ndTotalSum
                                                        Case 11
                                                            loFinalRow.CostClass11TotalSum = ndTotalSum
                                                        Case 12
                                                            loFinalRow.CostClass12TotalSum = ndTotalSum
                                                        Case 13
                                                            loFinalRow.CostClass13TotalSum = ndTotalSum
                                                        Case Else
                                                            loFinalRow.CostClassOtherTotalSum += ndTotalSum
                                                    End Select
                                                End If
                                                ' For example, class totals of 100, 50 and 25 give a
                                                ' KuaTotalSum of 175 whatever slots they went to.
                                                ndLettersummarow += ndTotalSum
                                            End If

                                            If Not nbHideCost Then
                                                ' Hours are stored only for a matched class with
                                                ' UseHours and nonzero hours.
                                                If loPC IsNot Nothing AndAlso loPC.UseHours Then
                                                    If ndTotalHours <> 0 Then
                                                        Dim niHIndex As Integer = 1

                                                        ' The class is looked up again in the hours-only
                                                        ' list, so that its index counts only UseHours
                                                        ' classes.
                                                        loPC = (From lc As ProjectCostClass In lvHourClasses
                                                                       Where lc.Code = nsCostClassCode
                                                                       ).FirstOrDefault()

                                                        ' Hour slots run from 1 to 5. Higher positions add
                                                        ' into CostClassOtherTotalHours.
                                                        niHIndex = lvHourClasses.IndexOf(loPC) + 1

                                                        Select Case niHIndex
                                                            Case 1
                                                                loFinalRow.CostClass1TotalHours = ndTotalHours
                                                            Case 2
                                                                loFinalRow.CostClass2TotalHours = ndTotalHours
                                                            Case 3
                                                                loFinalRow.CostClass3TotalHours = ndTotalHours
                                                            Case 4
                                                                loFinalRow.CostClass4TotalHours = ndTotalHours
                                                            Case 5
                                                                loFinalRow.CostClass5TotalHours = ndTotalHours
                                                            Case Else
                                                                loFinalRow.CostClassOtherTotalHours += ndTotalHours
                                                        End Select

                                                    End If
                                                End If
                                            End If

                                        Next

                                        ' The letter total is the sum of its nonzero class totals,
                                        ' not the SQL price of the letter itself.
                                        loFinalRow.KuaTotalSum = ndLettersummarow

                                        loFinalResult.Add(loFinalRow)
                                    Next

                                End If

                            End Using

                        Else
                            'Tavanomainen haku

                            For Each loBudgetLetterRow As DataRow In loFunResData.ReturnValue.Rows
                                ' With costs hidden, each letter keeps only its code, name, group,
                                ' quantity and unit. The class fields and KuaTotalSum stay at
                                ' their defaults.
                                Dim loFinalRow As New BudgetLetterWithClassificationSystem
                                Dim nsLetterCode2 As String = SBFormat.RecoToBus_S(loBudgetLetterRow("Code"))

                                loFinalRow.ClassificationSystemGroupCode = SBFormat.RecoToBus_S(loBudgetLetterRow("ClassificationSystemGroupCode"))
                                loFinalRow.ClassificationSystemGroupName = SBFormat.RecoToBus_S(loBudgetLetterRow("ClassificationSystemGroupName"))

                                loFinalRow.Code = nsLetterCode2
                                loFinalRow.Name = SBFormat.RecoToBus_S(loBudgetLetterRow("Name"))
                                loFinalRow.Quantity = SBFormat.RecoToBus_Dbl(loBudgetLetterRow("Quantity"))
                                loFinalRow.Unit = SBFormat.RecoToBus_S(loBudgetLetterRow("Unit"))

                                loFinalResult.Add(loFinalRow)

                            Next
                        End If

                    End If

                End Using
                ' Set after the queries even on error. A failed main or sum query leaves the list
                ' empty and the error in SBErr.
                loFunRet.ReturnValue = loFinalResult
                SBDB.CloseConnection(loConn)
            End Using
        Catch ex As Exception
            loFunRet.SBErr.SetError(ex)
        End Try

        Return loFunRet

    End Function

    ''' <summary>
    ''' Hakee komponenttikohtaisen budjettiraportin tiedot.
    ''' </summary>
    ''' <param name="voApp">Sovellusolio.</param>
    ''' <param name="criteriaList">Käyttäjän antamat hakuehdot.</param>
    ''' <returns>Komponenttityyppinen budjetin laskelmatieto.</returns>
    ''' <remarks></remarks>
    Public Function GetBudgetComponentReportData(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria)) As SBFunctionResult(Of List(Of LetterComponent))

        ' Builds one entry per letter and component pair, with letter quantity, component totals,
        ' optional subtotal group codes and, unless costs are hidden, class and hour slots.
        Dim oRetVal As New SBFunctionResult(Of List(Of LetterComponent))

        Try

            Dim niProjectLetterLibraryID As Integer = GetReportCriteriaValue(criteriaList, CidLetterLibraryID)
            Dim niProjectID As Integer = GetReportCriteriaValue(criteriaList, CidProjectID)
            Dim nsCalculationCode As String = GetReportCriteriaValue(criteriaList, CidCalculationCode)
            Dim nsLetterCode As String = GetReportCriteriaValue(criteriaList, CidLetterCode)
            Dim nbHideCost As Boolean = GetReportCriteriaValue(criteriaList, CidHideCost)

            Dim nuQuantitySumLevel As Short = GetProjectLetterLibraryQuantitySumLevel(voApp, niProjectLetterLibraryID)

            Dim nbItemizeEmployerExpenses As Boolean = GetReportCriteriaValue(criteriaList, CidItemizeEmployerExpenses)
            Dim nsEmployerExpensesCostGroupCode As String

            ' The employer-expense class code from the settings is compared with each sum row's
            ' class when employer expenses are itemized.
            nsEmployerExpensesCostGroupCode = voApp.Settings.TcmDbSettings.GetV10EmployerExpenseCostGroupCodeSetting.ToString()

            Using loConn As SqlClient.SqlConnection = voApp.DataDB.CreateConnection(True)

                Dim loFinalResult As New List(Of LetterComponent)

                ' The letter code condition is built against L.Tunnus for the outer WHERE of the
                ' main query.
                Dim lswhereletterCode As String = SBSQLWhere.CreateSearchCondition("L.Tunnus", nsLetterCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                'Kustannuslaskelman rivit ja komponentit hae
                Dim lsSql As String = "SELECT L.Tunnus As LetterCode,  Left(L.Tunnus, 1) As ClassificationSystemGroupCode, COALESCE(NimikkeistoRyhma.Selite, '') as ClassificationSystemGroupName, L.Selite As LetterName, L.Yksikko As LetterUnit, "
                ' Each enabled subtotal level adds a code prefix of that length and the group name
                ' from its own NimikkeistoRyhma alias. The joins and GROUP BY entries below are
                ' added under the same flags, and they must stay in step with this select list.
                If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel2) Then lsSql &= "Left(L.Tunnus, 2) As ClassificationSystemGroupCode2, NR2.Selite As ClassificationSystemGroupName2, "
                If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel3) Then lsSql &= "Left(L.Tunnus, 3) As ClassificationSystemGroupCode3, NR3.Selite As ClassificationSystemGroupName3, "
                If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel4) Then lsSql &= "Left(L.Tunnus, 4) As ClassificationSystemGroupCode4, NR4.Selite As ClassificationSystemGroupName4, "
                lsSql &= "CASE WHEN EXISTS (SELECT * FROM ((MRSijainti LEFT JOIN RaErittely RAE ON MRSijainti.RaErittely_ID = RAE.RaErittely_ID LEFT JOIN Rakenne BE ON RAE.Rakenne_ID = BE.Rakenne_ID) "
                lsSql &= "INNER JOIN LitteraConnect ON MRSijainti.Sijainti_Tunnus = LitteraConnect.Sijainti_Tunnus AND MRSijainti.MaaraRivi_ID = LitteraConnect.MaaraRivi_ID AND "
                lsSql &= "COALESCE(MRSijainti.Tila_ID, '') = COALESCE(LitteraConnect.Tila_ID, '') AND COALESCE(LitteraConnect.Rakenne_ID, 0) = COALESCE(BE.Rakenne_ID, 0) AND "
                lsSql &= "LitteraConnect.ConnectType IN (5, 4)) WHERE LitteraConnect.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID AND LitteraConnect.Littera = L.Tunnus AND LitteraConnect.Summa <> 0 ) THEN "
                ' The letter quantity uses the same connected or unconnected rule and the same
                ' sum-level choice as GetBudgetReportData, here aliased to L.
                If nuQuantitySumLevel = 2 Then
                    lsSql &= "(SELECT COALESCE(SUM(QKL.PanoksenMaara), 0) FROM ((QKustannusLaskelmaSijaintiKurssilla AS QKL LEFT JOIN RaErittely RAE ON QKL.RAEID = RAE.RaErittely_ID ) "
                    lsSql &= "LEFT JOIN KustannusLaji K ON QKL.ProjektiID = K.Projekti_ID AND QKL.MRPKustannusLaji_Tunnus = K.Tunnus) INNER JOIN LitteraConnect C ON QKL.MRPanoksetID = C.MRPanos_ID AND "
                    lsSql &= "QKL.MRID = C.MaaraRivi_ID AND QKL.MRSSijainti_Tunnus = C.Sijainti_Tunnus AND COALESCE(QKL.TilaID, '') = COALESCE(C.Tila_ID, '') AND COALESCE(C.Rakenne_ID, 0) = COALESCE(RAE.Rakenne_ID, 0) AND "
                    lsSql &= "C.ConnectType = 4  WHERE C.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID AND C.Littera = L.Tunnus AND C.Summa <> 0 "
                    If nsCalculationCode.Length > 0 Then
                        Dim lsWhereCalculationCode As String = SBSQLWhere.CreateSearchCondition("QKL.AlakohdeTunnus", nsCalculationCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                        lsSql &= " AND " & lsWhereCalculationCode
                    End If
                    lsSql &= ") "
                Else
                    lsSql &= "(SELECT COALESCE(Sum(MRSijainti.Maara) , 0) FROM ((MRSijainti LEFT JOIN RaErittely RAE ON MRSijainti.RaErittely_ID = RAE.RaErittely_ID LEFT JOIN Rakenne BE ON RAE.Rakenne_ID = BE.Rakenne_ID) "
                    lsSql &= "INNER JOIN LitteraConnect ON MRSijainti.Sijainti_Tunnus = LitteraConnect.Sijainti_Tunnus AND MRSijainti.MaaraRivi_ID = LitteraConnect.MaaraRivi_ID "
                    lsSql &= "AND COALESCE(MRSijainti.Tila_ID, '') = COALESCE(LitteraConnect.Tila_ID, '') AND COALESCE(LitteraConnect.Rakenne_ID, 0) = COALESCE(BE.Rakenne_ID, 0) AND LitteraConnect.ConnectType = 5) "
                    If nsCalculationCode.Length > 0 Then
                        lsSql &= "INNER JOIN MaaraRivi M ON MRSijainti.MaaraRivi_ID = M.ID INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID "
                    End If
                    lsSql &= "WHERE LitteraConnect.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID AND LitteraConnect.Littera = L.Tunnus AND LitteraConnect.Summa <> 0 "
                    If nsCalculationCode.Length > 0 Then
                        Dim lsWhereCalculationCode As String = SBSQLWhere.CreateSearchCondition("A.Tunnus", nsCalculationCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                        lsSql &= " AND " & lsWhereCalculationCode
                    End If
                    lsSql &= ")"
                End If
                ' For unconnected letters the quantity falls back to L.Maara, with NULL turned
                ' into 0.
                lsSql &= "ELSE COALESCE(L.Maara,0) END As LetterQuantity, "
                ' Component values are summed per letter and component. EmployerExpenses is the
                ' difference between the totals with and without the uplift.
                lsSql &= "Q.Component_ID, Q.Code As ComponentCode, Q.Name as ComponentName, Sum(Q.Quantity) As ComponentQuantity, Sum(Q.TotalSum) As ComponentTotalSum, Sum(Q.TotalSum - Q.TotalSumWithoutSocExp) As EmployerExpenses, Q.Unit as ComponentUnit "
                lsSql &= "FROM QComponentCostItemsByLocation Q INNER JOIN LitteraRivi L on Q.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID AND Q.LetterCode = L.Tunnus "
                lsSql &= "LEFT JOIN NimikkeistoRyhma ON L.Projekti_ID = NimikkeistoRyhma.Projekti_ID AND Left(L.Tunnus,1) = NimikkeistoRyhma.Tunnus "
                ' Each subtotal join matches a code prefix of 2, 3 or 4 characters in
                ' NimikkeistoRyhma. A LEFT JOIN keeps letters that have no group at that level.
                If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel2) Then lsSql &= "LEFT JOIN NimikkeistoRyhma NR2 ON L.Projekti_ID = NR2.Projekti_ID AND LEFT(L.Tunnus,2) = NR2.Tunnus "
                If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel3) Then lsSql &= "LEFT JOIN NimikkeistoRyhma NR3 ON L.Projekti_ID = NR3.Projekti_ID AND LEFT(L.Tunnus,3) = NR3.Tunnus "
                If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel4) Then lsSql &= "LEFT JOIN NimikkeistoRyhma NR4 ON L.Projekti_ID = NR4.Projekti_ID AND LEFT(L.Tunnus,4) = NR4.Tunnus "

                lsSql &= "WHERE Q.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectLetterLibraryID)
                If lswhereletterCode.Length > 0 Then
                    lsSql &= " AND " & lswhereletterCode
                End If

                ' Here the calculation code also filters the component rows themselves, through
                ' Q.CalculationCode, besides the quantity subquery.
                If nsCalculationCode.Length > 0 Then
                    Dim lsWhereCalculationCode As String = SBSQLWhere.CreateSearchCondition("Q.CalculationCode", nsCalculationCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                    lsSql &= " AND " & lsWhereCalculationCode
                End If

                ' Grouping by letter and component gives one row per pair. The optional group
                ' names are appended because they are selected without aggregation.
                lsSql &= " GROUP BY L.ProjektiLitteraNimikkeisto_ID, L.Tunnus, L.Selite, L.Yksikko, L.Maara, Q.Component_ID, Q.Code, Q.Name, Q.Unit, NimikkeistoRyhma.Selite "
                If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel2) Then lsSql &= ", NR2.Selite "
                If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel3) Then lsSql &= ", NR3.Selite "
                If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel4) Then lsSql &= ", NR4.Selite "
                lsSql &= "ORDER BY L.Tunnus, Q.Code"

                Using loFunResData As SBFunctionResult(Of DataTable) = SBDB.GetDataTable(lsSql, loConn)

                    If Not loFunResData.HasError(oRetVal.SBErr) Then

                        'Kustannuslajikohtaisten summatietojen kyselyn luominen ja suoritus
                        Dim lvCostClasses As List(Of ProjectCostClass) = Nothing
                        ' Both class lists and the sum result stay Nothing when costs are hidden.
                        ' Every later use is guarded by the same nbHideCost test.
                        Dim lvHourClasses As List(Of ProjectCostClass) = Nothing
                        ' Unlike the other sum queries, this result is not held in a Using block.
                        ' It is disposed by hand after the loop.
                        Dim loFunResClassSums As SBFunctionResult(Of DataTable) = Nothing

                        If Not nbHideCost Then

                            lvCostClasses = GetProjectCostClasses(voApp, criteriaList).ToList()
                            lvHourClasses = (From voPL In lvCostClasses
                                                         Where voPL.UseHours = True
                                                         Select voPL).ToList()
                            ' The sums are grouped by letter, component (C.MaaraRivi_ID) and
                            ' class, so each component gets its own class totals.
                            Dim ntsSqlSum As String = "SELECT C.Littera, C.MaaraRivi_ID as Component_ID, K.Tunnus as CostClassCode, SUM(QKL.H) As TotalHours, "
                            ntsSqlSum &= "SUM(QKL.HintaOmallaValuutalla  "
                            ' When employer expenses are itemized, the uplift factor is left out
                            ' of TotalPrice. The uplift then appears only in the EmployerExpenses
                            ' value.
                            If Not nbItemizeEmployerExpenses Then
                                ntsSqlSum &= "* (CASE WHEN K.TyoKasittely = -1 THEN (1 + (K.SosiaaliKuluPros / 100)) ELSE 1 END) "
                            End If
                            ntsSqlSum &= "* K.Kerroin * QKL.MRPKerroin * QKL.ValuuttaKurssiKerroin "
                            ntsSqlSum &= " * QKL.MRSMaara) "
                            ntsSqlSum &= "AS TotalPrice FROM LitteraConnect C INNER JOIN ((QKustannusLaskelmaSijaintiKurssilla AS QKL LEFT JOIN RaErittely RAE ON QKL.RAEID = RAE.RaErittely_ID) "
                            ntsSqlSum &= "LEFT JOIN KustannusLaji K ON QKL.ProjektiID = K.Projekti_ID AND QKL.MRPKustannusLaji_Tunnus = K.Tunnus) ON COALESCE(C.MRPanos_ID, 0) = COALESCE(QKL.MRPanoksetID, 0) AND "
                            ntsSqlSum &= "C.MaaraRivi_ID = QKL.MRID AND C.Sijainti_Tunnus = QKL.MRSSijainti_Tunnus AND COALESCE(C.Tila_ID, '') = COALESCE(QKL.TilaID, '') AND COALESCE(C.Rakenne_ID, 0) = COALESCE(RAE.Rakenne_ID, 0) "
                            ntsSqlSum &= "WHERE C.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectLetterLibraryID) & " AND C.ConnectType = 4"

                            Dim lswherePLcode As String = SBSQLWhere.CreateSearchCondition("C.Littera", nsLetterCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                            If lswherePLcode.Length > 0 Then ntsSqlSum &= " AND " & lswherePLcode

                            Dim lsWhereCalculationCode As String = SBSQLWhere.CreateSearchCondition("QKL.AlakohdeTunnus", nsCalculationCode, SBSQLWhere.pnuTextType.AllTextTypes, False, SBSQLWhere.pnuSeachType.DefaultSearchType)
                            If lsWhereCalculationCode.Length > 0 Then ntsSqlSum &= " AND " & lsWhereCalculationCode

                            ntsSqlSum &= " Group by C.Littera, C.MaaraRivi_ID, K.Tunnus "
                            ntsSqlSum &= "Order by C.Littera, C.MaaraRivi_ID, K.Tunnus"

                            loFunResClassSums = SBDB.GetDataTable(ntsSqlSum, loConn)
                            ' On a sum query error the method returns at once. The error is
                            ' already in SBErr, and the Using blocks still dispose the main result
                            ' and the connection.
                            If loFunResClassSums.HasError(oRetVal.SBErr) Then
                                Return oRetVal
                            End If
                        End If

                        ' Maps each letter and component row, then adds that component's class
                        ' sums from the preloaded sum table.
                        For Each loDataRow As DataRow In loFunResData.ReturnValue.Rows
                            Dim loLetterComponent As New LetterComponent
                            ' The component ID and letter code are read first, because they form
                            ' the key for the sum row filter below.
                            Dim nuComponentID As Integer = SBFormat.RecoToBus_Int(loDataRow("Component_ID"))
                            Dim nsRowLetterCode As String = SBFormat.RecoToBus_S(loDataRow("LetterCode"))
                            loLetterComponent.ClassificationSystemGroupCode = SBFormat.RecoToBus_S(loDataRow("ClassificationSystemGroupCode"))
                            loLetterComponent.ClassificationSystemGroupName = SBFormat.RecoToBus_S(loDataRow("ClassificationSystemGroupName"))
                            If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel2) Then
                                ' Each subtotal code is padded with '-' before it is cut to
                                ' length. For example, a letter code "7" gives "7-" at level 2,
                                ' and "123" gives "12".
                                loLetterComponent.ClassificationSystemGroupCode2 = (nsRowLetterCode & "--").Substring(0, 2)
                                loLetterComponent.ClassificationSystemGroupName2 = SBFormat.RecoToBus_S(loDataRow("ClassificationSystemGroupName2"))
                            End If
                            If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel3) Then
                                loLetterComponent.ClassificationSystemGroupCode3 = (nsRowLetterCode & "---").Substring(0, 3)
                                loLetterComponent.ClassificationSystemGroupName3 = SBFormat.RecoToBus_S(loDataRow("ClassificationSystemGroupName3"))
                            End If
                            If GetReportCriteriaValue(criteriaList, CidShowSubtotalLevel4) Then
                                loLetterComponent.ClassificationSystemGroupCode4 = (nsRowLetterCode & "----").Substring(0, 4)
                                loLetterComponent.ClassificationSystemGroupName4 = SBFormat.RecoToBus_S(loDataRow("ClassificationSystemGroupName4"))
                            End If
                            loLetterComponent.LetterCode = nsRowLetterCode
                            loLetterComponent.LetterName = SBFormat.RecoToBus_S(loDataRow("LetterName"))
                            loLetterComponent.LetterQuantity = SBFormat.RecoToBus_Dbl(loDataRow("LetterQuantity"))
                            loLetterComponent.LetterUnit = SBFormat.RecoToBus_S(loDataRow("LetterUnit"))
                            loLetterComponent.ComponentID = nuComponentID
                            loLetterComponent.ComponentCode = SBFormat.RecoToBus_S(loDataRow("ComponentCode"))
                            loLetterComponent.ComponentName = SBFormat.RecoToBus_S(loDataRow("ComponentName"))
                            loLetterComponent.ComponentQuantity = SBFormat.RecoToBus_Dbl(loDataRow("ComponentQuantity"))
                            loLetterComponent.ComponentUnit = SBFormat.RecoToBus_S(loDataRow("ComponentUnit"))
                            loLetterComponent.ComponentQuantity = SBFormat.RecoToBus_Dbl(loDataRow("ComponentQuantity"))
                            loLetterComponent.ComponentUnit = SBFormat.RecoToBus_S(loDataRow("ComponentUnit"))

                            ' With costs hidden, ComponentTotalSum, EmployerExpenses and every
                            ' class slot stay at their defaults.
                            If Not nbHideCost Then
                                loLetterComponent.ComponentTotalSum = SBFormat.RecoToBus_Dbl(loDataRow("ComponentTotalSum"))
                                ' The query's uplift difference is stored only when itemizing.
                                ' Matching class sums are added to it further down.
                                If nbItemizeEmployerExpenses Then
                                    loLetterComponent.EmployerExpenses = SBFormat.RecoToBus_Dbl(loDataRow("EmployerExpenses"))
                                End If
                                'Lisätään komponenttituloksille kustannuslajikohtaiset summat tiedot
                                Dim loClassSums() As DataRow = loFunResClassSums.ReturnValue.Select("Littera = '" & nsRowLetterCode & "' AND Component_ID = " & nuComponentID, "CostClassCode", DataViewRowState.CurrentRows)
                                ' Only the sum rows of this letter and component are visited. They
                                ' are filtered on Littera and Component_ID and sorted by class
                                ' code.
                                For Each loClassSumRow As DataRow In loClassSums

                                    Dim nsCostClassCode As String = SBFormat.RecoToBus_S(loClassSumRow("CostClassCode"))
                                    Dim niIndex As Integer = 1
                                    Dim loPC As ProjectCostClass = (From lc As ProjectCostClass In lvCostClasses
                                                                    Where lc.Code = nsCostClassCode).FirstOrDefault()
                                    Dim ndTotalSum As Double = SBFormat.RecoToBus_Dbl(loClassSumRow("TotalPrice"))
                                    Dim ndTotalHours As Double = SBFormat.RecoToBus_Dbl(loClassSumRow("TotalHours"))

                                    If ndTotalSum <> 0 Then
                                        ' Cost slots 1 to 13 follow the position in the class
                                        ' list. Unmatched classes and later positions add into the
                                        ' Other total.
                                        niIndex = lvCostClasses.IndexOf(loPC) + 1


                                        Select Case niIndex
                                            Case 1
                                                loLetterComponent.CostClass1TotalSum = ndTotalSum
                                            Case 2
                                                loLetterComponent.CostClass2TotalSum = ndTotalSum
                                            Case 3
                                                loLetterComponent.CostClass3TotalSum = ndTotalSum
                                            Case 4
                                                loLetterComponent.CostClass4TotalSum = ndTotalSum
                                            Case 5
                                                loLetterComponent.CostClass5TotalSum = ndTotalSum
                                            Case 6
                                                loLetterComponent.CostClass6TotalSum = ndTotalSum
                                            Case 7
                                                loLetterComponent.CostClass7TotalSum = ndTotalSum
                                            Case 8
                                                loLetterComponent.CostClass8TotalSum = ndTotalSum
                                            Case 9
                                                loLetterComponent.CostClass9TotalSum = ndTotalSum
                                            Case 10
                                                loLetterComponent.CostClass10TotalSum = ndTotalSum
                                            Case 11
                                                loLetterComponent.CostClass11TotalSum = ndTotalSum
                                            Case 12
                                                loLetterComponent.CostClass12TotalSum = ndTotalSum
                                            Case 13
                                                loLetterComponent.CostClass13TotalSum = ndTotalSum
                                            Case Else
                                                loLetterComponent.CostClassOtherTotalSum += ndTotalSum
                                        End Select

                                        ' When itemizing, a class total whose code equals the
                                        ' configured employer-expense code is also added to
                                        ' EmployerExpenses.
                                        If nbItemizeEmployerExpenses Then
                                            If loPC.Code = nsEmployerExpensesCostGroupCode Then loLetterComponent.EmployerExpenses += ndTotalSum
                                        End If

                                    End If
                                    ' Hours go only to matched UseHours classes with nonzero
                                    ' hours, and they are placed by position among the hour
                                    ' classes.
                                    If loPC IsNot Nothing AndAlso loPC.UseHours Then
                                        If ndTotalHours <> 0 Then
                                            Dim niHIndex As Integer = 1

                                            ' The lookup is repeated in the hours-only list so
                                            ' that slots 1 to 5 count only UseHours classes.
                                            loPC = (From lc As ProjectCostClass In lvHourClasses
                                                        Where lc.Code = nsCostClassCode).FirstOrDefault()

                                            niHIndex = lvHourClasses.IndexOf(loPC) + 1

                                            Select Case niHIndex
                                                Case 1
                                                    loLetterComponent.CostClass1TotalHours = ndTotalHours
                                                Case 2
                                                    loLetterComponent.CostClass2TotalHours = ndTotalHours
                                                Case 3
                                                    loLetterComponent.CostClass3TotalHours = ndTotalHours
                                                Case 4
                                                    loLetterComponent.CostClass4TotalHours = ndTotalHours
                                                Case 5
                                                    loLetterComponent.CostClass5TotalHours = ndTotalHours
                                                Case Else
                                                    loLetterComponent.CostClassOtherTotalHours += ndTotalHours
                                            End Select
                                        End If
                                    End If
                                Next
                            End If

                            loFinalResult.Add(loLetterComponent)
                        Next

                        ' Finds the shortest letter code in the result. An empty result gives 0.
                        Dim niMinGroupCodeDepth As Integer = (From c In loFinalResult Select c.LetterCode.Length).DefaultIfEmpty(0).Min()
                        ' A subtotal level at or above the shortest code length is turned off by
                        ' setting the caller's criterion to "False". Only criteria whose value is
                        ' exactly "True" are changed. For example, with a shortest length of 3,
                        ' levels 3 and 4 are turned off and level 2 stays. An empty result turns
                        ' off all three.
                        If niMinGroupCodeDepth <= 2 Then
                            Dim loCriteria2 As ReportCriteria = criteriaList.Where(Function(ca) ca.ReportCriteriaID = CidShowSubtotalLevel2 AndAlso ca.UserValue = "True").Select(Function(ca) ca).FirstOrDefault
                            If loCriteria2 IsNot Nothing Then loCriteria2.UserValue = "False"
                        End If
                        If niMinGroupCodeDepth <= 3 Then
                            Dim loCriteria3 As ReportCriteria = criteriaList.Where(Function(ca) ca.ReportCriteriaID = CidShowSubtotalLevel3 AndAlso ca.UserValue = "True").Select(Function(ca) ca).FirstOrDefault
                            If loCriteria3 IsNot Nothing Then loCriteria3.UserValue = "False"
                        End If
                        ' This rewrites objects in the caller's criteria list, so later readers of
                        ' these criteria see the reduced subtotal levels.
                        If niMinGroupCodeDepth <= 4 Then
                            Dim loCriteria4 As ReportCriteria = criteriaList.Where(Function(ca) ca.ReportCriteriaID = CidShowSubtotalLevel4 AndAlso ca.UserValue = "True").Select(Function(ca) ca).FirstOrDefault
                            If loCriteria4 IsNot Nothing Then loCriteria4.UserValue = "False"
                        End If

                        ' The sum result exists only when costs were shown, so it is disposed only
                        ' then.
                        If Not nbHideCost Then
                            loFunResClassSums.Dispose()
                        End If
                    End If

                End Using

                ' Set even when the main query failed, in which case the list is empty and the
                ' error is in SBErr.
                oRetVal.ReturnValue = loFinalResult

                SBDB.CloseConnection(loConn)
            End Using

        Catch ex As Exception
            oRetVal.SBErr.SetError(ex)
        End Try

        Return oRetVal

    End Function

#End Region ' Budget Report


    ''' <summary>
    ''' Palauttaa raporttikriteerin käyttäjän antamaa yhden tai useamman arvon: otsikko, jos se on määritetty raporttikriteeri objektiin sinä muodossa, jota voidaan esittää raportin litteran laskemisessa, tai käyttäjän antama arvo, muutoin.
    ''' </summary>
    ''' <param name="voApp">SB sovellusolio</param>
    ''' <param name="criteriaList">Raporttikriteeri objekti.</param>
    ''' <param name="reportCriteriaID">Raporttikriteeri tunnus jonka arvo tai otsikko palautetaan</param>
    ''' <param name="language">kieli</param>
    ''' <returns>Kriteerin arvo tai otsikko.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetReportCriteriaDisplayValue(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria), reportCriteriaID As String, language As String) As String
        ' Returns Nothing when no criterion has the given ID.
        Dim retval As String = Nothing
        Dim loCriteria = (From c In criteriaList
                          Where c.ReportCriteriaID = reportCriteriaID
                          Select c).FirstOrDefault

        ' Only the first criterion with the ID is used, and its CriteriaType decides how its value
        ' is shown.
        If loCriteria IsNot Nothing Then
            Dim niCriteriaType As Short = loCriteria.CriteriaType
            Dim nsvCriteriaValue As String = loCriteria.UserValue
            Select Case niCriteriaType
                ' Criteria of type 1 produce no display text, and retval stays Nothing.
                Case 1

                ' The stored string is converted to a Boolean implicitly by VB and shown as
                ' "Kyllä" when true and "Ei" otherwise.
                Case 3
                    'totuusarvo, t/f = kyllä/ei arvoa vastaten
                    If nsvCriteriaValue Then
                        retval = "Kyllä"
                    Else
                        retval = "Ei"
                    End If

                Case Else
                    'Tavallinen arvon hakeminen

                    Select Case reportCriteriaID
                        ' A calculation code criterion is shown with descriptions. The project's
                        ' calculations are looked up through BudgetQuery, using the project ID
                        ' criterion.
                        Case CidCalculationCode
                            Dim projectId As Integer = GetReportCriteriaValue(criteriaList, CidProjectID)

                            Using qr = New BudgetQuery(voApp.DataDB)
                                Dim projectCalculations = qr.ReturnProjectCalculations(projectId)
                                Dim selectionValue = nsvCriteriaValue

                                ' The value is split on commas, and each part is trimmed before
                                ' its description is looked up. For example, "A1, B2" is handled
                                ' as A1 and B2.
                                For Each calculationCode As String In selectionValue.Split(","c)
                                    Dim cCode As String = calculationCode
                                    Dim detail = projectCalculations.Where(Function(p) p.Code = Trim(cCode)).Select(Function(p) p.Description).FirstOrDefault
                                    ' Each code and its description are joined with a space, and
                                    ' the entries are joined with ", ", both through
                                    ' SBYle.YLEYhdistaMJ. An unknown code gets a Nothing
                                    ' description.
                                    retval = SBYle.YLEYhdistaMJ(retval, SBYle.YLEYhdistaMJ(Trim(cCode), detail, " "), ", ")
                                Next
                            End Using
                        ' Any other criterion shows its stored value unchanged.
                        Case Else
                            retval = nsvCriteriaValue
                    End Select
            End Select
        End If

        Return retval
    End Function


    ''' <summary>
    ''' Palauttaa raporttikriteerin käyttäjän antamaa yhden tai useamman arvon: otsikko, jos se on määritetty raporttikriteeri objektiin sinä muodossa, jota voidaan esittää raportin laskelman laskemisessa, tai käyttäjän antama arvo, muutoin.
    ''' </summary>
    ''' <param name="criteriaList">Raporttikriteeri objekti.</param>
    ''' <param name="reportCriteriaID">Raporttikriteeri tunnus jonka arvoa palautetaan.</param>
    ''' <returns>Kriteerin arvo tai otsikko.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetReportCriteriaValue(criteriaList As IEnumerable(Of ReportCriteria), reportCriteriaID As String) As String
        ' Takes the UserValue of the first criterion with a matching ID. Later duplicates are
        ' ignored.
        Dim retval As String = (From c In criteriaList
                                Where c.ReportCriteriaID = reportCriteriaID
                                Select c.UserValue).FirstOrDefault

        ' A missing criterion or a Nothing value becomes an empty string, so callers can test
        ' Length without a null check.
        If retval Is Nothing Then retval = ""

        Return retval

    End Function

    ''' <summary>
    ''' Palauttaa raporttikriteerin käyttäjän antaman arvon: totuusarvon. False, jos käyttäjä ei ole antanut ehtoa.
    ''' </summary>
    ''' <param name="criteriaList">Raporttikriteeri objekti.</param>
    ''' <param name="reportCriteriaID">Raporttikriteeri tunnus jonka arvoa palautetaan.</param>
    ''' <returns>Kriteerin arvo.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetReportCriteriaValueBool(criteriaList As IEnumerable(Of ReportCriteria), reportCriteriaID As String) As Boolean
        Dim retval As Boolean = False
        ' Boolean.TryParse accepts "True" or "False" in any letter case. Anything else, including
        ' a missing criterion (empty string), leaves retval False.
        Boolean.TryParse(GetReportCriteriaValue(criteriaList, reportCriteriaID), retval)
        Return retval
    End Function
    ''' <summary>
    ''' Palauttaa raporttikriteerin nimen merkkijonona.
    ''' </summary>
    ''' <param name="criteriaList">Raporttikriteeri objekti.</param>
    ''' <param name="reportCriteriaID">Raporttikriteeri tunnus jonka nimi palautetaan.</param>
    ''' <returns>Kriteerin nimi.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetReportCriteriaHeader(criteriaList As IEnumerable(Of ReportCriteria), reportCriteriaID As String) As String
        ' Returns the Name of the first matching criterion, or an empty string when there is none.
        Dim retval As String = (From c In criteriaList
                                Where c.ReportCriteriaID = reportCriteriaID
                                Select c.Name).FirstOrDefault

        If retval Is Nothing Then retval = ""

        Return retval

    End Function

    ''' <summary>
    ''' Palauttaa projektikirjaston määrärivien tasonvaihdoksessa käytetyn tason (1 = komponentit, 2 = resurssit).
    ''' </summary>
    ''' <param name="projectLetterLibraryID">Projektikirjaston id.</param>
    ''' <returns>Projektikirjaston määrärivien tasonvaihdoksessa käytetyn tason (1 = komponentit, 2 = resurssit).</returns>
    ''' <remarks></remarks>
    Private Shared Function GetProjectLetterLibraryQuantitySumLevel(voApp As QBWebAppBus, projectLetterLibraryID As Integer) As Short

        ' The report queries compare this value with 2 to choose resource-level quantities; any
        ' other value uses the component or location quantities.
        Dim retval As Short

        ' The BudgetQuery is created on voApp.DataDB for this single call and disposed straight
        ' away.
        Using gp As New BudgetQuery(voApp.DataDB)
            retval = gp.ReturnProjectLetterLibraryQuantitySumLevel(projectLetterLibraryID)
        End Using

        Return retval

    End Function

    ''' <summary>
    ''' Palauttaa budjettiraporteissa käytettävät budjettialueet.
    ''' </summary>
    ''' <param name="voApp">Sovellusolio.</param>
    ''' <param name="criteriaList">Kriteeria-olioiden lista.</param>
    ''' <returns>Enumerable Lista <see cref="ProjectCostClass">kustannuslajeista</see>.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetProjectCostClasses(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria)) As IEnumerable(Of ProjectCostClass)

        ' The order of this sequence defines the CostClassN slots in every report. Callers turn it
        ' into a list before indexing.
        Dim retval As IEnumerable(Of ProjectCostClass)

        Using gp As New BudgetQuery(voApp.DataDB)
            ' The project ID criterion, a string, is passed as the project key to
            ' BudgetQuery.ReturnProjectCostClass.
            retval = gp.ReturnProjectCostClass(GetReportCriteriaValue(criteriaList, CidProjectID))
        End Using

        Return retval

    End Function

    ''' <summary>
    ''' Palauttaa laskelmakirjastossa käytetyt vastuunimikkeistöohjeet.
    ''' </summary>
    ''' <param name="voApp">Sovellusolio.</param>
    ''' <param name="criteriaList">Kriteeria-olioiden lista.</param>
    ''' <returns>Lista <see cref="ResponsibilityTitleBasic">vastuunimikkeistöohjeita.</see></returns>
    ''' <remarks></remarks>
    Private Shared Function GetLetterLibraryResponsibilityTitles(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria)) As IQueryable(Of ResponsibilityTitleBasic)

        ' Fetches the responsibility titles for the letter library given in the criteria through a
        ' BudgetQuery that is disposed on return.
        Dim retval As IQueryable(Of ResponsibilityTitleBasic)

        Using gp As New BudgetQuery(voApp.DataDB)
            retval = gp.ReturnResponsibilityTitles(GetReportCriteriaValue(criteriaList, CidLetterLibraryID))
        End Using

        Return retval

    End Function

    ''' <summary>
    ''' Palauttaa laskelmakirjastossa käytetyt hankintatyypit.
    ''' </summary>
    ''' <param name="voApp">Sovellusolio.</param>
    ''' <param name="criteriaList">Kriteeria-olioiden lista.</param>
    ''' <returns>Lista <see cref="ProcurementTypeBasic">hankintatyypeistä.</see></returns>
    ''' <remarks></remarks>
    Private Shared Function GetLetterLibraryProcurementTypes(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria)) As IQueryable(Of ProcurementTypeBasic)

        ' Fetches the procurement types for the letter library given in the criteria through a
        ' BudgetQuery that is disposed on return.
        Dim retval As IQueryable(Of ProcurementTypeBasic)

        Using gp As New BudgetQuery(voApp.DataDB)
            retval = gp.ReturnProcurementTypes(GetReportCriteriaValue(criteriaList, CidLetterLibraryID))
        End Using

        Return retval

    End Function

    ''' <summary>
    ''' Palauttaa käyttäjän antaman kriteerin, piilotetaanko budjettialueet raportilta.
    ''' </summary>
    ''' <param name="criteriaList">Kriteeria-olioiden lista.</param>
    ''' <returns>Totuusarvo.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetHideCostClassesCriteriaValue(criteriaList As IEnumerable(Of ReportCriteria)) As Boolean

        ' Reads the hide-cost flag with the Boolean getter, so a missing or unparsable value means
        ' costs are shown.
        Return GetReportCriteriaValueBool(criteriaList, CidHideCost)

    End Function

    ''' <summary>
    ''' Palauttaa käyttäjän antaman kriteerin, näytetäänkö yksikköhinnat.
    ''' </summary>
    ''' <param name="criteriaList">Kriteeria-olioiden lista.</param>
    ''' <returns>Totuusarvo.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetShowUnitPricesCriteriaValue(criteriaList As IEnumerable(Of ReportCriteria)) As Boolean

        ' Reads the unit price flag with the Boolean getter, so a missing or unparsable value
        ' gives False.
        Return GetReportCriteriaValueBool(criteriaList, CidPricePerUnit)

    End Function

    ''' <summary>
    ''' Palauttaa käyttäjä antaman kriteerin, näytetäänkö komponenttien nimet.
    ''' </summary>
    ''' <param name="criteriaList">Kriteeria-olioiden lista.</param>
    ''' <returns>Totuusarvo.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetShowComponentNameCriteriaValue(criteriaList As IEnumerable(Of ReportCriteria)) As Boolean

        ' Reads the component name flag with the Boolean getter, so a missing or unparsable value
        ' gives False.
        Return GetReportCriteriaValueBool(criteriaList, CidShowComponentName)

    End Function

    ''' <summary>
    ''' Palauttaa käyttäjä antaman kriteerin, eritelläänkö työnantajakustannukset.
    ''' </summary>
    ''' <param name="criteriaList">Kriteeria-olioiden lista.</param>
    ''' <returns>Totuusarvo.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetItemizeEmployerExpensesCriteriaValue(criteriaList As IEnumerable(Of ReportCriteria)) As Boolean

        ' Reads the employer-expense itemizing flag with the Boolean getter, so a missing or
        ' unparsable value gives False.
        Return GetReportCriteriaValueBool(criteriaList, CidItemizeEmployerExpenses)

    End Function

    ''' <summary>
    ''' Palauttaa raporttiin tarvittavat projektitiedot.
    ''' </summary>
    ''' <param name="voApp">Sovellusolio.</param>
    ''' <param name="criteriaList">Kriteeria-olioiden lista.</param>
    ''' <returns><see cref="BudgetProjectInfo">Projektitiedot.</see></returns>
    ''' <remarks></remarks>
    Public Shared Function GetProjectInfo(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria)) As BudgetProjectInfo

        ' Loads the project details through BudgetQuery, passing the current user's and groups'
        ' XML string and the IsGalteDoristrator flag from voApp.TCMDBRoles.
        Dim retval As BudgetProjectInfo

        Using gp As New BudgetQuery(voApp.DataDB)
            retval = gp.ReturnProjectInfo(GetReportCriteriaValue(criteriaList, CidProjectID), voApp.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString(), voApp.TCMDBRoles.IsGalteDoristrator)
        End Using

        Return retval

    End Function

    ''' <summary>
    ''' Palauttaa projektin laskentavaluutan
    ''' </summary>
    ''' <param name="voapp">Sovellusolio</param>
    ''' <param name="criteriaList">Kriteeria-olioiden lista.</param>
    ''' <returns>Valuutan tunnus</returns>
    ''' <remarks></remarks>
    Public Shared Function GetProjectCalculationCurrency(voapp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria)) As SBFunctionResult(Of String)

        ' Carries the calculation currency code, or Nothing when the project has none, together
        ' with any error.
        Dim loFunRet As New SBFunctionResult(Of String)

        Try
            Dim projectId As Integer = GetReportCriteriaValue(criteriaList, CidProjectID)

            Using sbconn As SqlClient.SqlConnection = voapp.DataDB.CreateConnection(True)
                ' Reads LaskentaValuutta of the project whose ID comes from the project ID
                ' criterion.
                Dim sql As String = "SELECT LaskentaValuutta FROM Projekti WHERE ID = " & SBFormat.BusToSQL_Long(projectId)

                Dim loFunResDBCurrency As SBFunctionResult(Of Object) = SBDB.ReadOneValueFromDBWithQuery(sql, sbconn)

                If Not loFunResDBCurrency.HasError(loFunRet.SBErr) Then

                    ' An empty or NULL value gives Nothing instead of an empty string, so callers
                    ' can tell a missing currency apart.
                    If SBYle.YLEOnkoArvoTyhjaTaiNull(loFunResDBCurrency.ReturnValue) Then
                        loFunRet.ReturnValue = Nothing
                    Else
                        loFunRet.ReturnValue = SBFormat.RecoToBus_S(loFunResDBCurrency.ReturnValue)
                    End If

                End If

                loFunResDBCurrency = Nothing
            End Using

        Catch ex As Exception
            loFunRet.SBErr.SetError(ex)
        End Try

        Return loFunRet


    End Function

    ''' <summary>
    ''' Palauttaa budjettilaskelmakirjaston viimeksi tehdyn kuusiluvun muutoksen päivämäärän.
    ''' </summary>
    ''' <param name="voApp">Sovellusolio.</param>
    ''' <param name="criteriaList">Kriteeria-olioiden lista.</param>
    ''' <returns>Laskelmakirjaston viimeksi tehdyn kuusiluvun muutoksen päivämäärä.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetLastBudgetChangeDate(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria)) As SBFunctionResult(Of Date)

        ' Returns the time of the newest connection in the library, or Date.MinValue when there is
        ' none.
        Dim oRetVal As New SBFunctionResult(Of Date)

        Try
            Dim niProjectLetterLibraryID As Integer = GetReportCriteriaValue(criteriaList, CidLetterLibraryID)

            Using loConn As SqlClient.SqlConnection = voApp.DataDB.CreateConnection(True)
                ' TOP 1 with descending CreateTime yields the latest connection time of the chosen
                ' letter library.
                Dim loResTable As SBFunctionResult(Of Object) = SBDB.ReadOneValueFromDBWithQuery("SELECT TOP 1 L.CreateTime AS BudgetDate FROM LitteraConnect L WHERE L.ProjektiLitteraNimikkeisto_ID = " & SBFormat.BusToSQL_Long(niProjectLetterLibraryID) & " ORDER BY L.CreateTime DESC", loConn)

                If Not loResTable.HasError(oRetVal.SBErr) Then

                    ' A library without connections returns no value, and Date.MinValue stands for
                    ' "no change recorded".
                    If SBYle.YLEOnkoArvoTyhjaTaiNull(loResTable.ReturnValue) Then
                        oRetVal.ReturnValue = Date.MinValue
                    Else
                        oRetVal.ReturnValue = SBFormat.RecoToBus_Date(loResTable.ReturnValue)
                    End If

                End If

                loResTable = Nothing
            End Using

        Catch ex As Exception
            oRetVal.SBErr.SetError(ex)
        End Try

        Return oRetVal

    End Function

#End Region

End Class
