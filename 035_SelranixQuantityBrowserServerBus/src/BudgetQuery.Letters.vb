Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel

''' <summary>
''' Letters of the budget, schedule and procurement libraries, their quantities and costs.
''' A letter's cost is the cost of its resource connections (connect type ResourceQuantity), priced
''' as the reports price them; its quantity comes from the counted component connections
''' (ResourceComponentQuantity) or, on the resource sum level, from the counted resource connections.
''' A letter without counted connections keeps the quantity typed for it.
''' </summary>
Partial Public Class BudgetQuery

#Region "letter sums"
    ''' <summary>Cost and hours of one letter in one cost class.</summary>
    Private Class LetterCostRow
        ''' <summary>
        ''' The property names match the column aliases of the cost query in ReadLetterSums. The
        ''' sums are nullable because SQL SUM returns NULL where it has no values to add.
        ''' </summary>
        Public Property LetterCode As String
        Public Property CostClassCode As String
        Public Property TotalPrice As Double?
        Public Property TotalHours As Double?
        Public Property ResourceQuantity As Double?
    End Class

    Private Class LetterQuantityRow
        Public Property LetterCode As String
        Public Property Quantity As Double?
    End Class

    Private Class LetterSums
        ''' <summary>
        ''' Nothing means no counted connection gave the letter a quantity, and the letter then
        ''' keeps the quantity typed for it. A value, even 0, replaces the typed quantity and locks
        ''' it.
        ''' </summary>
        Public QuantityFromConnections As Double?
        Public TotalPrice As Double
        Public TotalHours As Double
        ''' <summary>
        ''' Keyed by cost class code, with "" for cost rows without a class. FillCostClassSums
        ''' spreads these rows over the project's cost classes.
        ''' </summary>
        Public ByCostClass As New Dictionary(Of String, LetterCostRow)
    End Class

    Private Function ReadLetterSums(ByVal vProjectLetterLibraryID As Integer) As Dictionary(Of String, LetterSums)
        Dim loSums As New Dictionary(Of String, LetterSums)
        ' The level is read once. A stored level of 0 has already been turned into Component by
        ' this point.
        Dim liLevel = ReturnProjectLetterLibraryQuantitySumLevel(vProjectLetterLibraryID)

        ' Cost rows are matched to connections on quantity row, location, room, structure and
        ' resource. COALESCE(…, 0) on both sides lets a NULL match a NULL. Hours add up only for
        ' cost classes whose TyoKasittely is nonzero, and ResourceQuantity adds up only for
        ' connections whose Summa is nonzero. There is one row for each pair of letter and cost
        ' class.
        Dim loCosts = QuerySql(Of LetterCostRow)(
            "SELECT C.Littera AS LetterCode, COALESCE(QKL.MRPKustannusLaji_Tunnus, N'') AS CostClassCode, SUM(" & CostRowPriceSql & ") AS TotalPrice, " &
            "SUM(CASE WHEN K.TyoKasittely <> 0 THEN QKL.PanoksenMaara ELSE 0 END) AS TotalHours, " &
            "SUM(CASE WHEN C.Summa <> 0 THEN QKL.PanoksenMaara ELSE 0 END) AS ResourceQuantity " &
            "FROM LitteraConnect C INNER JOIN ((QKustannusLaskelmaSijaintiKurssilla AS QKL LEFT JOIN RaErittely RAE ON QKL.RAEID = RAE.RaErittely_ID) " &
            "LEFT JOIN KustannusLaji K ON QKL.ProjektiID = K.Projekti_ID AND QKL.MRPKustannusLaji_Tunnus = K.Tunnus) ON COALESCE(C.MRPanos_ID, 0) = COALESCE(QKL.MRPanoksetID, 0) " &
            "AND C.MaaraRivi_ID = QKL.MRID AND C.Sijainti_Tunnus = QKL.MRSSijainti_Tunnus AND COALESCE(C.Tila_ID, 0) = COALESCE(QKL.TilaID, 0) AND COALESCE(C.Rakenne_ID, 0) = COALESCE(RAE.Rakenne_ID, 0) " &
            "WHERE C.ProjektiLitteraNimikkeisto_ID = {0} AND C.ConnectType = {1} GROUP BY C.Littera, COALESCE(QKL.MRPKustannusLaji_Tunnus, N'')",
            vProjectLetterLibraryID, CInt(CommonType.CostItemType.ResourceQuantity))
        For Each loCost In loCosts
            Dim loSum = GetLetterSums(loSums, loCost.LetterCode)
            ' The letter totals are summed over all of its cost class rows. For example, rows with
            ' 100 in one class and 50 in another give TotalPrice 150.
            loSum.TotalPrice += If(loCost.TotalPrice, 0)
            loSum.TotalHours += If(loCost.TotalHours, 0)
            loSum.ByCostClass(NZ(loCost.CostClassCode)) = loCost
            ' Only on the resource level does the counted resource quantity become the letter
            ' quantity, added over the cost classes. For example, 3 and 2 give 5.
            If liLevel = CommonType.LetterQuantitySumLevel.Resource AndAlso loCost.ResourceQuantity.HasValue Then
                loSum.QuantityFromConnections = If(loSum.QuantityFromConnections, 0) + loCost.ResourceQuantity.Value
            End If
        Next

        ' On any other level the quantity comes from the component connections instead. Each
        ' letter's value is assigned rather than added, because the query groups by letter and
        ' returns one row for each.
        If liLevel <> CommonType.LetterQuantitySumLevel.Resource Then
            Dim loQuantities = QuerySql(Of LetterQuantityRow)(
                "SELECT C.Littera AS LetterCode, SUM(S.Maara) AS Quantity FROM LitteraConnect C INNER JOIN (MRSijainti S LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID) " &
                "ON S.MaaraRivi_ID = C.MaaraRivi_ID AND S.Sijainti_Tunnus = C.Sijainti_Tunnus AND COALESCE(S.Tila_ID, 0) = COALESCE(C.Tila_ID, 0) AND COALESCE(E.Rakenne_ID, 0) = COALESCE(C.Rakenne_ID, 0) " &
                "WHERE C.ProjektiLitteraNimikkeisto_ID = {0} AND C.ConnectType = {1} AND C.Summa <> 0 GROUP BY C.Littera",
                vProjectLetterLibraryID, CInt(CommonType.CostItemType.ResourceComponentQuantity))
            For Each loQuantity In loQuantities
                GetLetterSums(loSums, loQuantity.LetterCode).QuantityFromConnections = If(loQuantity.Quantity, 0)
            Next
        End If
        Return loSums
    End Function

    Private Shared Function GetLetterSums(ByVal voSums As Dictionary(Of String, LetterSums), ByVal vLetterCode As String) As LetterSums
        Dim loSum As LetterSums = Nothing
        ' The code is run through NZ for both the lookup and the insert, so the two queries share
        ' a single LetterSums for each letter code.
        If Not voSums.TryGetValue(NZ(vLetterCode), loSum) Then
            loSum = New LetterSums
            voSums(NZ(vLetterCode)) = loSum
        End If
        Return loSum
    End Function
#End Region

#Region "budget letters"
    ''' <summary>
    ''' The letters of a budget library with their quantities and costs, and the cost of the cost rows that
    ''' no letter counts as the row of the default letter. With vReturnCostClassPricesAndHours the costs
    ''' and hours are also split into the project's cost classes in their code order (classes 1 to 13,
    ''' hours of classes 1 to 5, the rest as "other").
    ''' </summary>
    Public Function ReturnBudgetLetters(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vReturnCostClassPricesAndHours As Boolean) As List(Of BudgetLetter)
        Dim loSums = ReadLetterSums(vProjectLetterLibraryID)
        ' The position of a code in this list decides its cost class column in FillCostClassSums.
        Dim loCostClasses = ReturnProjectCostClass(vProjectID).Select(Function(c) NZ(c.Code)).ToList
        Dim loLetters = _ObjectContext.Letters.Where(Function(l) l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID).OrderBy(Function(l) l.Tunnus).ToList

        Dim loResult As New List(Of BudgetLetter)
        For Each loLetter In loLetters
            Dim loSum As LetterSums = Nothing
            ' A letter that has no connections has no entry and no costs here, and it keeps its
            ' typed quantity.
            loSums.TryGetValue(loLetter.Tunnus, loSum)
            Dim loBudgetLetter As New BudgetLetter With {.LetterID = loLetter.ID, .Code = loLetter.Tunnus, .Name = loLetter.Selite, .Unit = loLetter.Yksikko,
                                                         .Memo = loLetter.Muistio, .User = loLetter.UserName, .ChangeDate = loLetter.CreateTime,
                                                         .ProjectID = loLetter.ProjectID, .ProjectLetterLibraryID = loLetter.ProjektiLitteraNimikkeisto_ID,
                                                         .Quantity = If(loLetter.Maara, 0)}
            If loSum IsNot Nothing Then
                loBudgetLetter.KuaTotalSum = loSum.TotalPrice
                ' When the connections give a quantity, it replaces the typed one. QuantityLocked
                ' tells UpdateBudgetLetter not to write that quantity back.
                If loSum.QuantityFromConnections.HasValue Then
                    loBudgetLetter.Quantity = loSum.QuantityFromConnections.Value
                    loBudgetLetter.QuantityLocked = True
                End If
                If vReturnCostClassPricesAndHours Then FillCostClassSums(loBudgetLetter, loSum, loCostClasses)
            End If
            loResult.Add(loBudgetLetter)
        Next

        ' Cost that no letter counts is shown as a separate row with the default letter code.
        ' LetterID 0 marks it as a row that is not stored, and QuantityLocked stops its quantity
        ' from being edited. It is left out when that cost is 0.
        Dim ldNotLinked = ReturnProjectLetterLibraryNotLinkedTotalSum(vProjectID, vProjectLetterLibraryID)
        If ldNotLinked <> 0 Then
            loResult.Add(New BudgetLetter With {.LetterID = 0, .Code = ProjectBudgetLetterConst.DefaultLetterCode, .Name = ProjectBudgetLetterConst.DefaultLetterName,
                                                .KuaTotalSum = ldNotLinked, .QuantityLocked = True, .ProjectID = vProjectID,
                                                .ProjectLetterLibraryID = vProjectLetterLibraryID})
        End If
        Return loResult
    End Function

    Private Shared Sub FillCostClassSums(ByVal voLetter As BudgetLetter, ByVal voSum As LetterSums, ByVal voCostClasses As List(Of String))
        ' The arrays have 14 and 6 elements so that the cost class positions 1 to 13 and 1 to 5
        ' can index them directly. Element 0 is never used.
        Dim loSums(13) As Double
        Dim loHours(5) As Double
        Dim ldOtherSum As Double, ldOtherHours As Double
        For Each loPair In voSum.ByCostClass
            ' IndexOf gives -1 for a code the project does not have, so the index becomes 0 and
            ' the cost goes to "other". For example, with project classes A, B and C, key "B" goes
            ' to class 2 and key "X" goes to other.
            Dim liIndex = voCostClasses.IndexOf(loPair.Key) + 1
            Dim ldPrice = If(loPair.Value.TotalPrice, 0)
            Dim ldHours = If(loPair.Value.TotalHours, 0)
            If liIndex >= 1 And liIndex <= 13 Then loSums(liIndex) += ldPrice Else ldOtherSum += ldPrice
            ' Hours are split only for the first five classes. The price of class 7 goes to
            ' CostClass7TotalSum, but its hours go to CostClassOtherTotalHours.
            If liIndex >= 1 And liIndex <= 5 Then loHours(liIndex) += ldHours Else ldOtherHours += ldHours
        Next
        With voLetter
            .CostClass1TotalSum = loSums(1) : .CostClass2TotalSum = loSums(2) : .CostClass3TotalSum = loSums(3) : .CostClass4TotalSum = loSums(4)
            .CostClass5TotalSum = loSums(5) : .CostClass6TotalSum = loSums(6) : .CostClass7TotalSum = loSums(7) : .CostClass8TotalSum = loSums(8)
            .CostClass9TotalSum = loSums(9) : .CostClass10TotalSum = loSums(10) : .CostClass11TotalSum = loSums(11) : .CostClass12TotalSum = loSums(12)
            .CostClass13TotalSum = loSums(13) : .CostClassOtherTotalSum = ldOtherSum
            .CostClass1TotalHours = loHours(1) : .CostClass2TotalHours = loHours(2) : .CostClass3TotalHours = loHours(3)
            .CostClass4TotalHours = loHours(4) : .CostClass5TotalHours = loHours(5) : .CostClassOtherTotalHours = ldOtherHours
        End With
    End Sub

    Public Sub InsertBudgetLetter(ByVal voLetter As BudgetLetter, ByVal vUserID As String)
        Dim loLibrary = GetLibrary(voLetter.ProjectLetterLibraryID)
        ' The project and library IDs come from the stored library, not from the letter sent in,
        ' so they cannot disagree with each other.
        Dim loLetter As New Letter With {.ProjectID = loLibrary.ProjectID, .ProjektiLitteraNimikkeisto_ID = loLibrary.ProjektiLitteraNimikkeisto_ID,
                                         .Tunnus = voLetter.Code, .Selite = voLetter.Name, .Yksikko = voLetter.Unit, .Maara = voLetter.Quantity,
                                         .Muistio = voLetter.Memo, .ExternalLock = "", .UserName = NZ(vUserID), .CreateTime = Date.Now}
        _ObjectContext.AddToLetters(loLetter)
        _ObjectContext.SaveChanges()
        ' The new ID is written back into the caller's object once SaveChanges has given it a
        ' value.
        voLetter.LetterID = loLetter.ID
    End Sub

    ''' <summary>A new code moves the letter's connections along with it.</summary>
    Public Sub UpdateBudgetLetter(ByVal voLetter As BudgetLetter)
        Dim loLetter = _ObjectContext.Letters.Single(Function(l) l.ID = voLetter.LetterID)
        ' This has to run before Tunnus is overwritten, because the rename compares against the
        ' old code and uses it to find the connections.
        RenameLetterConnections(loLetter, voLetter.Code)
        loLetter.Tunnus = voLetter.Code
        loLetter.Selite = voLetter.Name
        loLetter.Yksikko = voLetter.Unit
        loLetter.Muistio = voLetter.Memo
        ' A locked quantity comes from the connections, so writing it back would replace the typed
        ' quantity with a derived one.
        If Not voLetter.QuantityLocked Then loLetter.Maara = voLetter.Quantity
        _ObjectContext.SaveChanges()
    End Sub

    Private Sub RenameLetterConnections(ByVal voLetter As Letter, ByVal vNewCode As String)
        ' Connections refer to a letter by library and code, not by ID. Without the rename, a
        ' changed code would leave the letter's connections pointing at the old code.
        If voLetter.Tunnus <> vNewCode Then
            ExecuteSql("UPDATE LitteraConnect SET Littera = {2} WHERE ProjektiLitteraNimikkeisto_ID = {0} AND Littera = {1}",
                       voLetter.ProjektiLitteraNimikkeisto_ID, voLetter.Tunnus, vNewCode)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the letter with its working groups and precursive plan rows, together with its connections (by
    ''' library and code, as DeleteLetterConnections, which also marks the letter values to calculate), in one
    ''' batch so that the connections go only with the letter.
    ''' </summary>
    Public Sub DeleteLetterWithConnections(ByVal vLetterID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterCode As String)
        ' {0} is the letter ID, {1} the library and {2} the code. The library is marked for
        ' recalculation only if the letter had connections. All the deletes share one transaction,
        ' so a failure keeps both the letter and its connections.
        ExecuteSql("SET XACT_ABORT ON; BEGIN TRANSACTION; " &
                   "IF EXISTS (SELECT * FROM LitteraConnect WHERE ProjektiLitteraNimikkeisto_ID = {1} AND Littera = {2}) " &
                   "UPDATE ProjektiLitteraNimikkeisto SET CalculateLetterValues = -1 WHERE ProjektiLitteraNimikkeisto_ID = {1}; " &
                   "DELETE FROM LitteraConnect WHERE ProjektiLitteraNimikkeisto_ID = {1} AND Littera = {2}; " &
                   "DELETE FROM PrecursivePlan WHERE Litterarivi_ID = {0}; DELETE FROM LitteraWorkingGroup WHERE Litterarivi_ID = {0}; " &
                   "DELETE FROM LitteraRivi WHERE ID = {0}; COMMIT TRANSACTION", vLetterID, vProjectLetterLibraryID, vLetterCode)
    End Sub

    Public Function DoesLetterHaveLetterConnections(ByVal vProjectLetterLibraryID As Integer, ByVal vLetterCode As String) As Boolean
        Return _ObjectContext.LetterConnects.Any(Function(c) c.ProjectLetterLibrary_ID = vProjectLetterLibraryID And c.LetterCode = vLetterCode)
    End Function

    Public Function DoesLetterHaveLetterConnectionsWithConnectType(ByVal vProjectLetterLibraryID As Integer, ByVal vLetterCode As String, ByVal vConnectType As CommonType.CostItemType) As Boolean
        Dim liType = CInt(vConnectType)
        ' Checks the same library and code as DoesLetterHaveLetterConnections, limited to one
        ' connect type.
        Return _ObjectContext.LetterConnects.Any(Function(c) c.ProjectLetterLibrary_ID = vProjectLetterLibraryID And c.LetterCode = vLetterCode And c.ConnectType = liType)
    End Function

    Public Sub DeleteLetterConnections(ByVal vProjectLetterLibraryID As Integer, ByVal vLetterCode As String)
        ExecuteSql("DELETE FROM LitteraConnect WHERE ProjektiLitteraNimikkeisto_ID = {0} AND Littera = {1}", vProjectLetterLibraryID, vLetterCode)
        ' Once connections are removed, the stored quantities may be out of date, so the library
        ' is marked for recalculation even when no connections were deleted.
        MarkLetterValuesToCalculate(vProjectLetterLibraryID)
    End Sub

    Public Function ReturnProjectLettersBasic(ByVal vProjectLetterLibraryID As Integer) As IQueryable(Of LetterBasic)
        Return (From l In _ObjectContext.Letters Where l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID Order By l.Tunnus
                Select New LetterBasic With {.LetterID = l.ID, .Code = l.Tunnus, .Name = l.Selite}).ToList.AsQueryable
    End Function

    ''' <summary>Deletes the letters of the library that no connection uses.</summary>
    Public Sub DeleteUnusedBudgetLetters(ByVal vProjectLetterLibraryID As Integer)
        ' A letter counts as unused when no connection in its library has its code.
        Const lsUnused As String = "SELECT L.ID FROM LitteraRivi L WHERE L.ProjektiLitteraNimikkeisto_ID = {0} AND NOT EXISTS (SELECT * FROM LitteraConnect C WHERE C.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID AND C.Littera = L.Tunnus)"
        ' Plans and working groups are deleted first. Once the letter rows are gone, the subquery
        ' can no longer list their IDs, and those child rows would be left behind.
        ExecuteSql("DELETE FROM PrecursivePlan WHERE Litterarivi_ID IN (" & lsUnused & "); DELETE FROM LitteraWorkingGroup WHERE Litterarivi_ID IN (" & lsUnused & "); " &
                   "DELETE FROM LitteraRivi WHERE ID IN (" & lsUnused & ")", vProjectLetterLibraryID)
    End Sub

    ''' <summary>True when the connections have changed since the letter values were last calculated.</summary>
    Public Function GetCalculateLetterValues(ByVal vProjectLetterLibraryID As Integer) As Boolean
        ' Any nonzero value counts as set. The update and delete methods store -1, and
        ' CalculateLetterValues stores 0.
        Return GetLibrary(vProjectLetterLibraryID).CalculateLetterValues <> 0
    End Function

    ''' <summary>Stores the quantity of each connected letter as its connections give it and clears the recalculation mark.</summary>
    Public Sub CalculateLetterValues(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vUserID As String)
        Dim loSums = ReadLetterSums(vProjectLetterLibraryID)
        ' Only letters of this project in this library are updated. Their rows are loaded with
        ' ToList before any of them is changed.
        For Each loLetter In _ObjectContext.Letters.Where(Function(l) l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID And l.ProjectID = vProjectID).ToList
            Dim loSum As LetterSums = Nothing
            ' Letters without counted connections keep their typed quantity and user. Only the
            ' letters that get a new quantity are stamped with vUserID.
            If loSums.TryGetValue(loLetter.Tunnus, loSum) AndAlso loSum.QuantityFromConnections.HasValue Then
                loLetter.Maara = loSum.QuantityFromConnections.Value
                loLetter.UserName = NZ(vUserID)
            End If
        Next
        ' The mark is cleared in the same save that stores the quantities, so after a successful
        ' call the two agree.
        GetLibrary(vProjectLetterLibraryID).CalculateLetterValues = 0
        _ObjectContext.SaveChanges()
    End Sub
#End Region

#Region "schedule letters"
    Public Function ReturnScheduleLetters(ByVal vProjectLetterLibraryID As Integer) As IQueryable(Of ScheduleLetter)
        ' The nonzero Locked and QuantityLocked values become True. The rows are loaded with
        ' ToList before being returned as a queryable.
        Return (From l In _ObjectContext.QScheduleLetters Where l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID Order By l.Code
                Select New ScheduleLetter With {.LetterID = l.Letter_ID, .Code = l.Code, .Name = l.Name, .Unit = l.Unit, .Quantity = If(l.Quantity, 0),
                                                .Capacity = l.Capacity, .Duration = l.Duration, .WorkingConsumption = l.WorkingConsumption,
                                                .TotalHours = If(l.TotalHours, 0), .KuaTotalHours = If(l.KuaTotalHours, 0), .StartDate = l.StartDate,
                                                .EndDate = l.EndDate, .Locked = l.Locked <> 0, .User = l.UserName, .ChangeDate = l.CreateTime,
                                                .PlannerQuantity = l.ScheduleQuantity, .Memo = l.Muistio, .QuantityLocked = l.QuantityLocked <> 0,
                                                .ProjectID = l.Projekti_ID, .ProjectLetterLibraryID = vProjectLetterLibraryID}).ToList.AsQueryable
    End Function

    Public Sub InsertScheduleLetter(ByVal voLetter As ScheduleLetter, ByVal vUserID As String)
        Dim loLibrary = GetLibrary(voLetter.ProjectLetterLibraryID)
        Dim loLetter As New Letter With {.ProjectID = loLibrary.ProjectID, .ProjektiLitteraNimikkeisto_ID = loLibrary.ProjektiLitteraNimikkeisto_ID,
                                         .ExternalLock = "", .UserName = NZ(vUserID), .CreateTime = Date.Now}
        ' The copy fills the letter's code, quantity and schedule fields. The insert itself sets
        ' only the keys, lock, user and time.
        CopyScheduleLetter(voLetter, loLetter)
        _ObjectContext.AddToLetters(loLetter)
        _ObjectContext.SaveChanges()
        voLetter.LetterID = loLetter.ID
    End Sub

    ''' <summary>A letter the planner has locked keeps its schedule; a new code moves its connections along.</summary>
    Public Sub UpdateScheduleLetter(ByVal voLetter As ScheduleLetter)
        Dim loLetter = _ObjectContext.Letters.Single(Function(l) l.ID = voLetter.LetterID)
        ' As in UpdateBudgetLetter, this runs while the old code is still in Tunnus.
        RenameLetterConnections(loLetter, voLetter.Code)
        ' The stored dates are kept before the copy overwrites them, so that a letter locked by
        ' the planner can get its own dates back.
        Dim ldStart = loLetter.StartDate, ldEnd = loLetter.EndDate
        CopyScheduleLetter(voLetter, loLetter)
        ' Only the TCMPLANNER lock keeps the dates. Every other field, and the dates of any other
        ' letter, take the values that were sent in.
        If loLetter.ExternalLock = LetterExternalLockConst.TCMPLANNER Then
            loLetter.StartDate = ldStart
            loLetter.EndDate = ldEnd
        End If
        _ObjectContext.SaveChanges()
    End Sub

    Private Shared Sub CopyScheduleLetter(ByVal voFrom As ScheduleLetter, ByVal voTo As Letter)
        voTo.Tunnus = voFrom.Code
        voTo.Selite = voFrom.Name
        voTo.Yksikko = voFrom.Unit
        ' Unlike the budget and procurement copies, the quantity is written here whatever the
        ' QuantityLocked flag says.
        voTo.Maara = voFrom.Quantity
        voTo.Kapasiteetti = voFrom.Capacity
        voTo.Duration = voFrom.Duration
        voTo.WorkingConsumption = voFrom.WorkingConsumption
        voTo.StartDate = voFrom.StartDate
        voTo.EndDate = voFrom.EndDate
        voTo.ScheduleQuantity = voFrom.PlannerQuantity
        voTo.Muistio = voFrom.Memo
    End Sub
#End Region

#Region "procurement letters"
    ''' <summary>
    ''' The letters of a procurement library with their quantities, costs and precursive plan totals, and
    ''' the dates the planner gives their cost items in the project's schedule.
    ''' </summary>
    Public Function ReturnProcurementLetters(ByVal vProjectLetterLibraryID As Integer, ByVal vProjectID As Integer) As IQueryable(Of ProcurementLetter)
        Dim loSums = ReadLetterSums(vProjectLetterLibraryID)
        ' The precursive plan total of each letter ID is the sum of quantity times price. For
        ' example, rows of 2 × 300 and 1 × 400 give 1000.
        Dim loPlans = (From p In _ObjectContext.PrecursivePlans Where p.Letter.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID
                       Group By p.Litterarivi_ID Into Total = Sum(p.Quantity * p.Price)).ToDictionary(Function(g) g.Litterarivi_ID, Function(g) g.Total)
        ' Planner dates are looked up by letter code further down.
        Dim loDates = ReadPlannerDates(vProjectID, vProjectLetterLibraryID)

        Dim loResult As New List(Of ProcurementLetter)
        For Each loLetter In _ObjectContext.Letters.Where(Function(l) l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID).OrderBy(Function(l) l.Tunnus).ToList
            Dim loItem As New ProcurementLetter With {.LetterID = loLetter.ID, .Code = loLetter.Tunnus, .Name = loLetter.Selite, .Unit = loLetter.Yksikko,
                                                      .Quantity = If(loLetter.Maara, 0), .ProcurementType_ID = loLetter.ProcurementType_ID,
                                                      .ResponsibilityTitle_ID = loLetter.ResponsibilityTitle_ID, .DetailLevel = loLetter.DetailLevel,
                                                      .StartDate = loLetter.StartDate, .EndDate = loLetter.EndDate, .State = loLetter.State,
                                                      .User = loLetter.UserName, .ChangeDate = loLetter.CreateTime, .Memo = loLetter.Muistio,
                                                      .ProjectID = loLetter.ProjectID, .ProjectLetterLibraryID = vProjectLetterLibraryID}
            Dim loSum As LetterSums = Nothing
            ' Cost, hours and the connection quantity are used here in the same way as in
            ' ReturnBudgetLetters.
            If loSums.TryGetValue(loLetter.Tunnus, loSum) Then
                loItem.KuaTotalSum = loSum.TotalPrice
                loItem.KuaTotalHours = loSum.TotalHours
                If loSum.QuantityFromConnections.HasValue Then
                    loItem.Quantity = loSum.QuantityFromConnections.Value
                    loItem.QuantityLocked = True
                End If
            End If
            Dim ldPlan As Double = 0
            ' A letter without plan rows keeps a plan of 0, so its whole cost shows as the
            ' difference.
            loPlans.TryGetValue(loLetter.ID, ldPlan)
            loItem.PreliminaryPlanTotalSum = ldPlan
            ' The difference is cost minus plan. For example, a cost of 1200 against a plan of
            ' 1000 gives 200.
            loItem.DifferenceTotalSum = loItem.KuaTotalSum - ldPlan
            Dim loDate As LetterSchedule = Nothing
            ' The planner's dates are shown next to the letter's own StartDate and EndDate,
            ' without replacing them.
            If loDates.TryGetValue(loLetter.Tunnus, loDate) Then
                loItem.PlannerStartDate = loDate.StartDate
                loItem.PlannerEndDate = loDate.EndDate
            End If
            loResult.Add(loItem)
        Next
        Return loResult.AsQueryable
    End Function

    Public Sub InsertProcurementLetter(ByVal voLetter As ProcurementLetter, ByVal vUserID As String)
        Dim loLibrary = GetLibrary(voLetter.ProjectLetterLibraryID)
        Dim loLetter As New Letter With {.ProjectID = loLibrary.ProjectID, .ProjektiLitteraNimikkeisto_ID = loLibrary.ProjektiLitteraNimikkeisto_ID,
                                         .ExternalLock = "", .UserName = NZ(vUserID), .CreateTime = Date.Now}
        CopyProcurementLetter(voLetter, loLetter)
        _ObjectContext.AddToLetters(loLetter)
        _ObjectContext.SaveChanges()
        voLetter.LetterID = loLetter.ID
    End Sub

    Public Sub UpdateProcurementLetter(ByVal voLetter As ProcurementLetter)
        Dim loLetter = _ObjectContext.Letters.Single(Function(l) l.ID = voLetter.LetterID)
        ' The rename runs before CopyProcurementLetter overwrites Tunnus, for the same reason as
        ' in the other updates.
        RenameLetterConnections(loLetter, voLetter.Code)
        CopyProcurementLetter(voLetter, loLetter)
        _ObjectContext.SaveChanges()
    End Sub

    Private Shared Sub CopyProcurementLetter(ByVal voFrom As ProcurementLetter, ByVal voTo As Letter)
        voTo.Tunnus = voFrom.Code
        voTo.Selite = voFrom.Name
        voTo.Yksikko = voFrom.Unit
        ' A locked quantity comes from the connections and is not stored, which keeps the typed
        ' quantity for the time the letter loses its counted connections.
        If Not voFrom.QuantityLocked Then voTo.Maara = voFrom.Quantity
        voTo.ProcurementType_ID = voFrom.ProcurementType_ID
        voTo.ResponsibilityTitle_ID = voFrom.ResponsibilityTitle_ID
        voTo.DetailLevel = voFrom.DetailLevel
        voTo.StartDate = voFrom.StartDate
        voTo.EndDate = voFrom.EndDate
        voTo.State = voFrom.State
        voTo.Muistio = voFrom.Memo
    End Sub
#End Region

End Class
