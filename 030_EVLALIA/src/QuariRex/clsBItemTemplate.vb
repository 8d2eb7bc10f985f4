' Builds and runs SQL queries that list the priced cost items of a cost calculation, summing their
' quantities per item and returning them as a DataSet table named "ChildItem". GetChildItemList is
' the entry point for one assembly: without a location it picks the building-element or component
' query by assembly type, and with a location it uses the location query. GetItemList lists the
' items of a whole calculation, optionally limited to one location. Every query runs through the
' shared proDBPort given to the constructor. On failure it copies the port's error into SBErr and
' returns Nothing, so callers must check both. Boolean flags add simple-cost and group-code
' columns, and bit 0 of the template filter picks between template order and name order.
Imports EVLALIA.TCMXMLResponse
Imports SBSessionLib.SBSession
Imports System.Text

Namespace QuariRex
Public Class clsBItemTemplate

    ''' <summary>
    ''' Error holder for this instance, created in the constructor; each failed query copies
    ''' proDBPort.SBErr into it before returning Nothing, so callers read it after a Nothing result.
    ''' </summary>
    Public SBErr As SBWebErr
    ''' <summary>
    ''' Database port shared by every query method; it is set only in the constructor and must not
    ''' be Nothing, because each method calls FillDataset on it without a check.
    ''' </summary>
    Private proDBPort As SBWebDBPort

    ''' <summary>
    ''' Chooses one of three private queries from whether vLocationID is empty or null and from
    ''' vAssemblyType, and returns that query's DataSet unchanged, including Nothing on a database
    ''' failure.
    ''' </summary>
    Public Function GetChildItemList(ByVal viSession As ciSession, _
                               ByVal vLocationID As String, _
                               ByVal vAssemblyID As String, _
                               ByVal vAssemblyType As ChildItemAssemblyTemplateTypeEnum, _
                               ByVal vTemplateFilter As String, _
                               ByVal vInstanceFilter As String, _
                               ByVal vGetGroups As Boolean, _
                               ByVal vGetSimpleCostTemplate As Boolean) As DataSet

        ' The empty DataSet is the result when no location is given and vAssemblyType matches
        ' neither case below, so callers get an empty set rather than Nothing in that case.
        GetChildItemList = New DataSet

        If YLEOnkoArvoTyhjaTaiNull(vLocationID) Then
            'Onko kyse sijainnittomasta kustannuslaskelmasta
            '28.11.2016: korjattu haku talon laskelmissa, jotta hakee samat panokset kuin laskelmissa ja pitkäkestossa
            'korjaus otettu käytännöksi tässä kohtaa ja tästä eteenpäin. Tällä korjauksella laskelman tulostuksen kokonaiskustannus ja 
            'tuloste muodostavat nyt täsmälleen saman kustannuksen.
            Select Case vAssemblyType
                ' Without a location, a building element is read from the location view filtered
                ' by structure, while a component is read from QKustannuslaskelmaKurssilla
                ' filtered by MRID.
                Case ChildItemAssemblyTemplateTypeEnum.BUILDINGELEMENT
                    GetChildItemList = GetItemListByBuildingElement(viSession, vAssemblyID, vTemplateFilter, vGetGroups, vGetSimpleCostTemplate)
                Case ChildItemAssemblyTemplateTypeEnum.COMPONENT
                    GetChildItemList = GetItemListByComponent(viSession, vAssemblyID, vTemplateFilter, vGetGroups, vGetSimpleCostTemplate)
            End Select
        Else
            'Onko kyse sijainnillisesta kustannuslaskelmasta
            GetChildItemList = GetChildItemListByLocation(viSession, vLocationID, vAssemblyID, vAssemblyType, vTemplateFilter, vGetGroups, vGetSimpleCostTemplate)
        End If

    End Function

    ''' <summary>
    ''' Sums item quantities for one location and one assembly in
    ''' QKustannuslaskelmaSijaintiKurssilla. It uses the same column list as the other queries so
    ''' every result has the same shape.
    ''' </summary>
    Private Function GetChildItemListByLocation(ByVal viSession As ciSession, _
                                 ByVal vLocationID As String, _
                                 ByVal vAssemblyID As String, _
                                 ByVal vAssemblyType As ChildItemAssemblyTemplateTypeEnum, _
                                 ByVal vTemplateFilter As String, _
                                 ByVal vGetGroups As Boolean, _
                                 ByVal vGetSimpleCostTemplate As Boolean) As DataSet

        ' The SQL is appended piece by piece. Each fragment ends in a space or comma so that the
        ' next fragment joins to it cleanly, and a new fragment must keep that rule.
        Dim lsbSQL As New StringBuilder
        GetChildItemListByLocation = New DataSet

        'Sijainnillinen kustannuslaskelma
        lsbSQL.Append("SELECT DISTINCT  ")
        ' Each item column is aliased to a fixed result name, and callers read the "ChildItem"
        ' table by these aliases, so renaming one changes what callers find.
        lsbSQL.Append("MRPNimi as Name,")
        lsbSQL.Append("MRPKustannuslaji_Tunnus as ItemIdentificationItemClass,")
        lsbSQL.Append("MRPYlePanosAlaRyhma_Tunnus as ItemIdentificationGroup, ")
        lsbSQL.Append("MRPJarjestysNro as ItemIdentificationNumber, ")
        lsbSQL.Append("MRPAlePros As ItemInfoDiscountPercentage, ")
        lsbSQL.Append("MRPYlePanosAlennusRyhma_ID As ItemInfoDiscountGroup, ")
        lsbSQL.Append("MRPAlvPros As ItemInfoVATPercentage, ")
        lsbSQL.Append("MRPIndeksi as ItemInfoPriceIndex, ")
        lsbSQL.Append("MRPEANKoodi as ItemInfoEANCode,")
        ' A constant empty string keeps the ItemInfoLastModifiedBy column in the result even
        ' though no source column fills it.
        lsbSQL.Append("'' As ItemInfoLastModifiedBy, ")
        lsbSQL.Append("MRPMuutosPvm As ItemInfoLastModifiedOn, ")
        lsbSQL.Append("MRPVoimassa As ItemInfoValidUntil, ")
        lsbSQL.Append("MRPToimittajaTunnus as ItemInfoSupplierProductCode, ")
        lsbSQL.Append("MRPMyyntiEranYksikko As ItemInfoPackageUnit, ")
        lsbSQL.Append("MRPMyyntiEranNettoSisalto As ItemInfoPackageNetContent, ")
        lsbSQL.Append("MRPSopimus as ItemInfoAgreement, ")
        lsbSQL.Append("MRPYleToimittaja_ID As SupplierName, ")
        lsbSQL.Append("MRPMyyntiYksikko as QuantityUnitCode, ")
        ' The simple-cost columns are optional. Whenever they are added here, the same source
        ' columns plus ProjektiID must be added to GROUP BY below, or the database rejects the
        ' non-aggregated columns.
        If vGetSimpleCostTemplate Then
            lsbSQL.Append("MRPValuuttaTunnus as SimpleCostCurrency, ")
            lsbSQL.Append("MRPHinta as SimpleCostPerUnit, ")
            ' The correlated subquery reads Tyokasittely for the row's project and item class. MIN
            ' makes it return one value even when several KustannusLaji rows match, and NULL when
            ' none match.
            lsbSQL.Append("(SELECT MIN(KustannusLaji.Tyokasittely) FROM KustannusLaji ")
            lsbSQL.Append("WHERE KustannusLaji.Projekti_ID = QKustannuslaskelmaSijaintiKurssilla.ProjektiID AND ")
            lsbSQL.Append("KustannusLaji.Tunnus = QKustannuslaskelmaSijaintiKurssilla.MRPKustannusLaji_Tunnus) AS WorkTreatment, ")
        End If
        ' Rows that agree on every grouped column collapse into one, and their PanoksenMaara
        ' values are summed. For example, two rows of the same item with quantities 2 and 3.5
        ' return one row with QuantityValue 5.5.
        lsbSQL.Append("SUM(PanoksenMaara) As QuantityValue ")
        ' The group code falls back from MRPRyhma to MRErittelyTunnukset, and then to an empty
        ' string. For example, MRPRyhma 'A' gives 'A', while a NULL or empty MRPRyhma with
        ' MRErittelyTunnukset 'X1' gives 'X1'.
        If vGetGroups Then
            lsbSQL.Append(", CASE WHEN COALESCE(MRPRyhma, '') = '' Then COALESCE(MRErittelyTunnukset, '') ELSE MRPRyhma END As GroupCode ")
        Else
            ' An empty GroupCode keeps the column present when groups are not wanted, so the
            ' result has the same column set either way.
            lsbSQL.Append(", '' As GroupCode ")
        End If

        lsbSQL.Append("FROM QKustannuslaskelmaSijaintiKurssilla ")
        ' Only rows whose MRPHinnoiteltuPanoksilla flag equals true, as formatted by
        ' YLEFormatSQLB, are counted.
        lsbSQL.Append(" WHERE MRPHinnoiteltuPanoksilla = " & YLEFormatSQLB(True))
        ' The location filter matches MRSSijainti_Tunnus against vLocationID, formatted as a
        ' string literal by YLEFormatSQLS.
        lsbSQL.Append(" AND MRSSijainti_Tunnus = " & YLEFormatSQLS(vLocationID, True))

        ' The assembly type decides the filter. A building element matches every RAEID belonging
        ' to that structure, and a component matches one MRID. Any other type adds no assembly
        ' filter, so the whole location is summed.
        Select Case vAssemblyType
            Case ChildItemAssemblyTemplateTypeEnum.BUILDINGELEMENT
                ' vAssemblyID is formatted as an integer through YLEFormatSQLN, so it is expected
                ' to hold a numeric id.
                lsbSQL.Append(" AND RAEID IN (SELECT RaErittely_ID FROM RaErittely WHERE Rakenne_ID = " & YLEFormatSQLN(vAssemblyID, enuBDataType.pnuInteger, , False) & ") ")
            Case ChildItemAssemblyTemplateTypeEnum.COMPONENT
                lsbSQL.Append(" AND MRID = " & YLEFormatSQLN(vAssemblyID, enuBDataType.pnuInteger, , False))
        End Select

        ' The GROUP BY list repeats every non-aggregated SELECT column, so any column added to the
        ' SELECT list must be added here as well.
        lsbSQL.Append("GROUP BY MRPNimi, MRPKustannuslaji_Tunnus, MRPYlePanosAlaRyhma_Tunnus, MRPJarjestysNro, ")
        lsbSQL.Append("MRPAlePros, MRPYlePanosAlennusRyhma_ID, MRPAlvPros, MRPIndeksi, MRPEANKoodi, MRPMuutosPvm, ")
        lsbSQL.Append("MRPVoimassa, MRPToimittajaTunnus, MRPMyyntiEranYksikko, MRPMyyntiEranNettoSisalto, MRPSopimus, ")
        lsbSQL.Append("MRPYleToimittaja_ID, MRPMyyntiYksikko ")

        If vGetGroups Then
            ' The CASE expression is repeated verbatim because GroupCode is computed. Grouping by
            ' it keeps items from different groups in separate rows with separate sums.
            lsbSQL.Append(", CASE WHEN COALESCE(MRPRyhma, '') = '' Then COALESCE(MRErittelyTunnukset, '') ELSE MRPRyhma END ")
        End If

        If vGetSimpleCostTemplate Then
            ' ProjektiID is grouped because the WorkTreatment subquery refers to it from the outer
            ' row.
            lsbSQL.Append(", MRPValuuttaTunnus, MRPHinta, ProjektiID ")
        End If

        ' vTemplateFilter must convert to a number, since CLng throws on non-numeric text. Only
        ' bit 0 is tested: "3" gives 3 And 1 = 1 and template order, while "2" gives 0 and name
        ' order.
        If (CLng(vTemplateFilter) And 1) > 0 Then
            'Järjestetään pohjapanokset pohjajärjestyksessä
            lsbSQL.Append("ORDER BY MRPKustannuslaji_Tunnus, MRPJarjestysNro, MRPYlePanosAlaRyhma_Tunnus, MRPNimi")
        Else   'Järjestetään panokset aakkosjärjestyksessä
            lsbSQL.Append("ORDER BY MRPNimi")
        End If

        ' FillDataset loads the rows into the "ChildItem" table of the function's own DataSet. On
        ' failure the port error is copied and Nothing replaces the partly built set.
        If Not proDBPort.FillDataset(GetChildItemListByLocation, lsbSQL.ToString, "ChildItem") Then
            SBErr.AsetaVirheO(proDBPort.SBErr)
            GetChildItemListByLocation = Nothing
        End If

        lsbSQL = Nothing

    End Function

    'Palauttaa taloyhtiön suoritustason panoksista
    Private Function GetItemListByBuildingElement(ByVal viSession As ciSession, _
                               ByVal vAssemblyID As String, _
                               ByVal vTemplateFilter As String, _
                               ByVal vGetGroups As Boolean, _
                               ByVal vGetSimpleCostTemplate As Boolean) As DataSet

        Dim lsbSQL As New StringBuilder
        GetItemListByBuildingElement = New DataSet

        'Sijainniton kustannuslaskelma
        lsbSQL.Append("SELECT DISTINCT ")
        ' Same column list and aliases as the location query, so results from either path can be
        ' handled alike.
        lsbSQL.Append("MRPNimi as Name,")
        lsbSQL.Append("MRPKustannuslaji_Tunnus as ItemIdentificationItemClass,")
        lsbSQL.Append("MRPYlePanosAlaRyhma_Tunnus as ItemIdentificationGroup, ")
        lsbSQL.Append("MRPJarjestysNro as ItemIdentificationNumber, ")
        lsbSQL.Append("MRPAlePros As ItemInfoDiscountPercentage, ")
        lsbSQL.Append("MRPYlePanosAlennusRyhma_ID As ItemInfoDiscountGroup, ")
        lsbSQL.Append("MRPAlvPros As ItemInfoVATPercentage, ")
        lsbSQL.Append("MRPIndeksi as ItemInfoPriceIndex, ")
        lsbSQL.Append("MRPEANKoodi as ItemInfoEANCode,")
        lsbSQL.Append("'' As ItemInfoLastModifiedBy, ")
        lsbSQL.Append("MRPMuutosPvm As ItemInfoLastModifiedOn, ")
        lsbSQL.Append("MRPVoimassa As ItemInfoValidUntil, ")
        lsbSQL.Append("MRPToimittajaTunnus as ItemInfoSupplierProductCode, ")
        lsbSQL.Append("MRPMyyntiEranYksikko As ItemInfoPackageUnit, ")
        lsbSQL.Append("MRPMyyntiEranNettoSisalto As ItemInfoPackageNetContent, ")
        lsbSQL.Append("MRPSopimus as ItemInfoAgreement, ")
        lsbSQL.Append("MRPYleToimittaja_ID As SupplierName, ")
        lsbSQL.Append("MRPMyyntiYksikko as QuantityUnitCode, ")
        If vGetSimpleCostTemplate Then
            lsbSQL.Append("MRPValuuttaTunnus as SimpleCostCurrency, ")
            lsbSQL.Append("MRPHinta as SimpleCostPerUnit, ")
            lsbSQL.Append("(SELECT MIN(KustannusLaji.Tyokasittely) FROM KustannusLaji ")
            lsbSQL.Append("WHERE KustannusLaji.Projekti_ID = QKustannuslaskelmaSijaintiKurssilla.ProjektiID AND ")
            lsbSQL.Append("KustannusLaji.Tunnus = QKustannuslaskelmaSijaintiKurssilla.MRPKustannusLaji_Tunnus) AS WorkTreatment, ")
        End If
        lsbSQL.Append("SUM(PanoksenMaara) As QuantityValue ")
        If vGetGroups Then
            lsbSQL.Append(", CASE WHEN COALESCE(MRPRyhma, '') = '' Then COALESCE(MRErittelyTunnukset, '') ELSE MRPRyhma END As GroupCode ")
        Else
            lsbSQL.Append(", '' As GroupCode ")
        End If
        ' This query also reads the location view, but it has no location filter, so it sums one
        ' building element across all locations.
        lsbSQL.Append("FROM QKustannuslaskelmaSijaintiKurssilla ")
        lsbSQL.Append(" WHERE MRPHinnoiteltuPanoksilla = " & YLEFormatSQLB(True))
        ' The structure filter covers every RAEID whose RaErittely row has this Rakenne_ID, so
        ' items of all specifications under the structure add into one sum.
        lsbSQL.Append(" AND RAEID IN (SELECT RaErittely_ID FROM RaErittely WHERE Rakenne_ID = " & YLEFormatSQLN(vAssemblyID, enuBDataType.pnuInteger, , False) & ") ")
        lsbSQL.Append("GROUP BY MRPNimi, MRPKustannuslaji_Tunnus, MRPYlePanosAlaRyhma_Tunnus, MRPJarjestysNro, ")
        lsbSQL.Append("MRPAlePros, MRPYlePanosAlennusRyhma_ID, MRPAlvPros, MRPIndeksi, MRPEANKoodi, MRPMuutosPvm, ")
        lsbSQL.Append("MRPVoimassa, MRPToimittajaTunnus, MRPMyyntiEranYksikko, MRPMyyntiEranNettoSisalto, MRPSopimus, ")
        lsbSQL.Append("MRPYleToimittaja_ID, MRPMyyntiYksikko ")
        If vGetGroups Then
            lsbSQL.Append(", CASE WHEN COALESCE(MRPRyhma, '') = '' Then COALESCE(MRErittelyTunnukset, '') ELSE MRPRyhma END ")
        End If

        If vGetSimpleCostTemplate Then
            lsbSQL.Append(", MRPValuuttaTunnus, MRPHinta, ProjektiID ")
        End If

        If (CLng(vTemplateFilter) And 1) > 0 Then
            'Järjestetään pohjapanokset pohjajärjestyksessä
            lsbSQL.Append("ORDER BY MRPKustannuslaji_Tunnus, MRPJarjestysNro, MRPYlePanosAlaRyhma_Tunnus, MRPNimi")
        Else   'Järjestetään panokset aakkosjärjestyksessä
            ' In name order, MRPKustannuslaji_Tunnus is a second sort key. Two items with the same
            ' name but classes 2 and 5 therefore always come out with class 2 first.
            lsbSQL.Append("ORDER BY MRPNimi, MRPKustannuslaji_Tunnus") '01.06.2018: ORDER BY MRPNimi -> ORDER BY MRPNimi, MRPKustannuslaji_Tunnus -> siten, että sama lista kuin laskelmassa pitkäkestossa yms.
        End If

        ' A failure returns Nothing with the error in SBErr. A query that simply finds no rows
        ' returns a DataSet whose "ChildItem" table is empty.
        If Not proDBPort.FillDataset(GetItemListByBuildingElement, lsbSQL.ToString, "ChildItem") Then
            SBErr.AsetaVirheO(proDBPort.SBErr)
            GetItemListByBuildingElement = Nothing
        End If

        lsbSQL = Nothing

    End Function

    'Palauttaa suoritustason panokset
    Private Function GetItemListByComponent(ByVal viSession As ciSession, _
                               ByVal vAssemblyID As String, _
                               ByVal vTemplateFilter As String, _
                               ByVal vGetGroups As Boolean, _
                               ByVal vGetSimpleCostTemplate As Boolean) As DataSet

        ' This variant builds the SQL by string concatenation rather than a StringBuilder. The
        ' fragments still rely on trailing spaces to separate clauses.
        Dim lsSQL As String
        GetItemListByComponent = New DataSet

        lsSQL = "SELECT DISTINCT "
        lsSQL = lsSQL & "MRPNimi as Name,"
        lsSQL = lsSQL & "MRPKustannuslaji_Tunnus as ItemIdentificationItemClass,"
        lsSQL = lsSQL & "MRPYlePanosAlaRyhma_Tunnus as ItemIdentificationGroup, "
        lsSQL = lsSQL & "MRPJarjestysNro as ItemIdentificationNumber, "
        lsSQL = lsSQL & "MRPAlePros As ItemInfoDiscountPercentage, "
        lsSQL = lsSQL & "MRPYlePanosAlennusRyhma_ID As ItemInfoDiscountGroup, "
        lsSQL = lsSQL & "MRPAlvPros As ItemInfoVATPercentage, "
        lsSQL = lsSQL & "MRPIndeksi as ItemInfoPriceIndex, "
        lsSQL = lsSQL & "MRPEANKoodi as ItemInfoEANCode,"
        lsSQL = lsSQL & "'' As ItemInfoLastModifiedBy, "
        lsSQL = lsSQL & "MRPMuutosPvm As ItemInfoLastModifiedOn, "
        lsSQL = lsSQL & "MRPVoimassa As ItemInfoValidUntil, "
        lsSQL = lsSQL & "MRPToimittajaTunnus as ItemInfoSupplierProductCode, "
        lsSQL = lsSQL & "MRPMyyntiEranYksikko As ItemInfoPackageUnit, "
        lsSQL = lsSQL & "MRPMyyntiEranNettoSisalto As ItemInfoPackageNetContent, "
        lsSQL = lsSQL & "MRPSopimus as ItemInfoAgreement, "
        lsSQL = lsSQL & "MRPYleToimittaja_ID As SupplierName, "
        lsSQL = lsSQL & "MRPMyyntiYksikko as QuantityUnitCode, "
        If vGetSimpleCostTemplate Then
            lsSQL = lsSQL & "MRPValuuttaTunnus as SimpleCostCurrency, "
            lsSQL = lsSQL & "MRPHinta as SimpleCostPerUnit, "
            lsSQL = lsSQL & "(SELECT MIN(KustannusLaji.Tyokasittely) FROM KustannusLaji "
            ' The subquery names QKustannuslaskelmaKurssilla because that is this query's FROM
            ' view. A correlated reference must name the outer table actually used.
            lsSQL = lsSQL & "WHERE KustannusLaji.Projekti_ID = QKustannuslaskelmaKurssilla.ProjektiID AND "
            lsSQL = lsSQL & "KustannusLaji.Tunnus = QKustannuslaskelmaKurssilla.MRPKustannusLaji_Tunnus) AS WorkTreatment, "
        End If
        lsSQL = lsSQL & "SUM(PanoksenMaara) As QuantityValue "
        If vGetGroups Then
            lsSQL = lsSQL & ", CASE WHEN COALESCE(MRPRyhma, '') = '' Then COALESCE(MRErittelyTunnukset, '') ELSE MRPRyhma END As GroupCode "
        Else
            lsSQL = lsSQL & ", '' As GroupCode "
        End If
        ' Component items come from the view without location columns, summed for one MRID over
        ' the whole calculation.
        lsSQL = lsSQL & "FROM QKustannuslaskelmaKurssilla "
        lsSQL = lsSQL & " WHERE MRPHinnoiteltuPanoksilla = " & YLEFormatSQLB(True)
        lsSQL = lsSQL & " AND MRID = " & YLEFormatSQLN(vAssemblyID, enuBDataType.pnuInteger, , False)

        lsSQL = lsSQL & "GROUP BY MRPNimi, MRPKustannuslaji_Tunnus, MRPYlePanosAlaRyhma_Tunnus, MRPJarjestysNro, "
        lsSQL = lsSQL & "MRPAlePros, MRPYlePanosAlennusRyhma_ID, MRPAlvPros, MRPIndeksi, MRPEANKoodi, MRPMuutosPvm, "
        lsSQL = lsSQL & "MRPVoimassa, MRPToimittajaTunnus, MRPMyyntiEranYksikko, MRPMyyntiEranNettoSisalto, MRPSopimus, "
        lsSQL = lsSQL & "MRPYleToimittaja_ID, MRPMyyntiYksikko "

        If vGetGroups Then
            lsSQL = lsSQL & ", CASE WHEN COALESCE(MRPRyhma, '') = '' Then COALESCE(MRErittelyTunnukset, '') ELSE MRPRyhma END"
        End If

        If vGetSimpleCostTemplate Then
            lsSQL = lsSQL & ", MRPValuuttaTunnus, MRPHinta, ProjektiID "
        End If

        If (CLng(vTemplateFilter) And 1) > 0 Then
            'Järjestetään pohjapanokset pohjajärjestyksessä
            lsSQL = lsSQL & " ORDER BY MRPKustannuslaji_Tunnus, MRPJarjestysNro, MRPYlePanosAlaRyhma_Tunnus, MRPNimi"
        Else   'Järjestetään panokset aakkosjärjestyksessä
            lsSQL = lsSQL & " ORDER BY MRPNimi"
        End If

        If Not proDBPort.FillDataset(GetItemListByComponent, lsSQL, "ChildItem") Then
            SBErr.AsetaVirheO(proDBPort.SBErr)
            GetItemListByComponent = Nothing
        End If

    End Function

    ''' <summary>
    ''' Lists all priced items of one calculation, matched on AlakohdeID, and, when vLocationID is
    ''' given, only those of that location. GroupCode is always empty here.
    ''' </summary>
    Public Function GetItemList(ByVal viSession As ciSession, _
                                 ByVal vCalculationID As Integer, _
                                 ByVal vLocationID As String, _
                                 ByVal vTemplateFilter As String, _
                                 ByVal vInstanceFilter As String, _
                                 ByVal vGetChildItemList As Boolean, _
                                 ByVal vGetSimpleCostTemplate As Boolean) As DataSet

        Dim lsSQL As String
        GetItemList = New DataSet

        lsSQL = "SELECT DISTINCT  "
        lsSQL = lsSQL & "MRPNimi as Name,"
        lsSQL = lsSQL & "MRPKustannuslaji_Tunnus as ItemIdentificationItemClass,"
        lsSQL = lsSQL & "MRPYlePanosAlaRyhma_Tunnus as ItemIdentificationGroup, "
        lsSQL = lsSQL & "MRPJarjestysNro as ItemIdentificationNumber, "
        lsSQL = lsSQL & "MRPAlePros As ItemInfoDiscountPercentage, "
        lsSQL = lsSQL & "MRPYlePanosAlennusRyhma_ID As ItemInfoDiscountGroup, "
        lsSQL = lsSQL & "MRPAlvPros As ItemInfoVATPercentage, "
        lsSQL = lsSQL & "MRPIndeksi as ItemInfoPriceIndex, "
        lsSQL = lsSQL & "MRPEANKoodi as ItemInfoEANCode,"
        lsSQL = lsSQL & "'' As ItemInfoLastModifiedBy, "
        lsSQL = lsSQL & "MRPMuutosPvm As ItemInfoLastModifiedOn, "
        lsSQL = lsSQL & "MRPVoimassa As ItemInfoValidUntil, "
        lsSQL = lsSQL & "MRPToimittajaTunnus as ItemInfoSupplierProductCode, "
        lsSQL = lsSQL & "MRPMyyntiEranYksikko As ItemInfoPackageUnit, "
        lsSQL = lsSQL & "MRPMyyntiEranNettoSisalto As ItemInfoPackageNetContent, "
        lsSQL = lsSQL & "MRPSopimus as ItemInfoAgreement, "
        lsSQL = lsSQL & "MRPYleToimittaja_ID As SupplierName, "
        lsSQL = lsSQL & "MRPMyyntiYksikko as QuantityUnitCode, "
        If vGetSimpleCostTemplate Then
            lsSQL = lsSQL & "MRPValuuttaTunnus as SimpleCostCurrency, "
            lsSQL = lsSQL & "MRPHinta as SimpleCostPerUnit, "
            ' The WorkTreatment subquery must name the same view that the FROM clause below
            ' chooses. Both decisions test vLocationID the same way, so they stay in step.
            If YLEOnkoArvoTyhjaTaiNull(vLocationID) Then
                lsSQL = lsSQL & "(SELECT MIN(KustannusLaji.Tyokasittely) FROM KustannusLaji "
                lsSQL = lsSQL & "WHERE KustannusLaji.Projekti_ID = QKustannuslaskelma.ProjektiID AND "
                lsSQL = lsSQL & "KustannusLaji.Tunnus = QKustannuslaskelma.MRPKustannusLaji_Tunnus) AS WorkTreatment, "
            Else
                'sijainnillinen rivi
                lsSQL = lsSQL & "(SELECT MIN(KustannusLaji.Tyokasittely) FROM KustannusLaji "
                lsSQL = lsSQL & "WHERE KustannusLaji.Projekti_ID = QKustannuslaskelmaSijainti.ProjektiID AND "
                lsSQL = lsSQL & "KustannusLaji.Tunnus = QKustannuslaskelmaSijainti.MRPKustannusLaji_Tunnus) AS WorkTreatment, "
            End If
        End If
        lsSQL = lsSQL & "SUM(PanoksenMaara) As QuantityValue "
        ' The group code is fixed empty here, so no CASE expression is needed in the GROUP BY
        ' below.
        lsSQL = lsSQL & ", '' As GroupCode "
        ' An empty or null location selects QKustannuslaskelma, and any other value selects
        ' QKustannuslaskelmaSijainti, which also has the MRSSijainti_Tunnus column filtered
        ' further down.
        If YLEOnkoArvoTyhjaTaiNull(vLocationID) Then
            lsSQL = lsSQL & "FROM QKustannuslaskelma "
        Else
            lsSQL = lsSQL & "FROM QKustannuslaskelmaSijainti "
        End If

        lsSQL = lsSQL & " WHERE MRPHinnoiteltuPanoksilla = " & YLEFormatSQLB(True)
        ' vCalculationID is already an Integer but goes through the same YLEFormatSQLN formatting
        ' as the string ids elsewhere.
        lsSQL = lsSQL & " AND AlakohdeID = " & YLEFormatSQLN(vCalculationID, enuBDataType.pnuInteger, , False)

        ' The location filter is added only when a location is given, because only the location
        ' view has MRSSijainti_Tunnus.
        If Not YLEOnkoArvoTyhjaTaiNull(vLocationID) Then
            lsSQL = lsSQL & " AND MRSSijainti_Tunnus = " & YLEFormatSQLS(vLocationID, True)
        End If

        lsSQL = lsSQL & "GROUP BY MRPNimi, MRPKustannuslaji_Tunnus, MRPYlePanosAlaRyhma_Tunnus, MRPJarjestysNro, "
        lsSQL = lsSQL & "MRPAlePros, MRPYlePanosAlennusRyhma_ID, MRPAlvPros, MRPIndeksi, MRPEANKoodi, MRPMuutosPvm, "
        lsSQL = lsSQL & "MRPVoimassa, MRPToimittajaTunnus, MRPMyyntiEranYksikko, MRPMyyntiEranNettoSisalto, MRPSopimus, "
        lsSQL = lsSQL & "MRPYleToimittaja_ID, MRPMyyntiYksikko "

        If vGetSimpleCostTemplate Then
            lsSQL = lsSQL & ", MRPValuuttaTunnus, MRPHinta, ProjektiID "
        End If

        ' The ordering rule is the same as in the assembly queries: an odd vTemplateFilter gives
        ' template order, an even one gives name order.
        If (CLng(vTemplateFilter) And 1) > 0 Then
            'Järjestetään pohjapanokset pohjajärjestyksessä
            lsSQL = lsSQL & " ORDER BY MRPKustannuslaji_Tunnus, MRPJarjestysNro, MRPYlePanosAlaRyhma_Tunnus, MRPNimi "
        Else   'Järjestetään panokset aakkosjärjestyksessä
            lsSQL = lsSQL & " ORDER BY MRPNimi "
        End If

        ' Like the other queries, failure leaves the error in SBErr and returns Nothing, even
        ' though the DataSet was created above.
        If Not proDBPort.FillDataset(GetItemList, lsSQL, "ChildItem") Then
            SBErr.AsetaVirheO(proDBPort.SBErr)
            GetItemList = Nothing
        End If

    End Function

    ''' <summary>
    ''' The port is stored without a check, and a fresh SBWebErr is created so errors from this
    ''' instance do not mix with those of other instances.
    ''' </summary>
    Public Sub New(ByVal voDBPort As SBWebDBPort)
        SBErr = New SBWebErr
        proDBPort = voDBPort
    End Sub

End Class ' clsBItemTemplate
End Namespace
