Imports System.Data.Objects
Imports System.Data.SqlClient
Imports Talnotec.AppFramework
Imports talnotec.Common.Bus
Imports talnotec.db
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel

''' <summary>
''' Queries and changes of the budget, schedule and procurement letter libraries of a project
''' (BudgetService and the reports). Reads go through the TCMBudgetEntities model; set-based
''' changes of letter connections run as parameterized SQL over the same context.
''' </summary>
Partial Public Class BudgetQuery
    Implements IDisposable

#Region "fields"
    Private _ObjectContext As TCMBudgetEntities
    Private _DataDB As SBAppDataEF
#End Region

    Public Sub New(ByVal voDataDB As SBAppDataEF)
        _DataDB = voDataDB
        ' The context is built from the "TCMBudgetModel" connection of the given data source and
        ' is owned by this instance. Long budget queries get the same hour as BudgetService.
        _ObjectContext = New TCMBudgetEntities(voDataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))
        _ObjectContext.CommandTimeout = Timeout.BUDGET_QUERY_COMMAND_TIMEOUT
        ' Connections and letters also change through SQL statements here, so what is read again
        ' replaces what the context has read before.
        With _ObjectContext
            .ProjectLetterLibraries.MergeOption = MergeOption.OverwriteChanges
            .Letters.MergeOption = MergeOption.OverwriteChanges
            .LetterConnects.MergeOption = MergeOption.OverwriteChanges
            .Project1.MergeOption = MergeOption.OverwriteChanges
            .ProcurementTypes.MergeOption = MergeOption.OverwriteChanges
            .ResponsibilityTitles.MergeOption = MergeOption.OverwriteChanges
            .ResourceTitles.MergeOption = MergeOption.OverwriteChanges
            .LetterWorkingGroups.MergeOption = MergeOption.OverwriteChanges
            .PrecursivePlans.MergeOption = MergeOption.OverwriteChanges
            .ProjectLocations.MergeOption = MergeOption.OverwriteChanges
            .LocationSnapshots.MergeOption = MergeOption.OverwriteChanges
            .ProjektiPropertySets.MergeOption = MergeOption.OverwriteChanges
        End With
    End Sub

#Region "helpers"
    ''' <summary>Runs a parameterized statement ({0}, {1}, ... are the values) and returns the row count.</summary>
    Private Function ExecuteSql(ByVal vSql As String, ByVal ParamArray voValues() As Object) As Integer
        Return _ObjectContext.ExecuteStoreCommand(ToSqlStatement(vSql, voValues.Length), ToParameters(voValues))
    End Function

    ''' <summary>Runs a parameterized query and materializes its rows as T (columns by property name).</summary>
    Private Function QuerySql(Of T)(ByVal vSql As String, ByVal ParamArray voValues() As Object) As List(Of T)
        Return _ObjectContext.ExecuteStoreQuery(Of T)(ToSqlStatement(vSql, voValues.Length), ToParameters(voValues)).ToList
    End Function

    ''' <summary>Nothing becomes a DBNull parameter, so "= {0}" never needs a special case for it.</summary>
    Private Shared Function ToParameters(ByVal voValues() As Object) As Object()
        Dim loParams As New List(Of Object)
        For i As Integer = 0 To voValues.Length - 1
            If TypeOf voValues(i) Is SqlParameter Then
                Dim loTyped = CType(voValues(i), SqlParameter)
                loParams.Add(New SqlParameter("p" & i.ToString, loTyped.SqlDbType) With {.Value = loTyped.Value})
            Else
                loParams.Add(New SqlParameter("p" & i.ToString, If(voValues(i), DBNull.Value)))
            End If
        Next
        Return loParams.ToArray
    End Function

    ''' <summary>A nullable value as a parameter that keeps its type also when it is empty.</summary>
    Private Shared Function Typed(ByVal vValue As Integer?) As Object
        Return New SqlParameter("p", SqlDbType.Int) With {.Value = If(vValue.HasValue, CObj(vValue.Value), DBNull.Value)}
    End Function

    Private Shared Function Typed(ByVal vValue As Date?) As Object
        Return New SqlParameter("p", SqlDbType.DateTime) With {.Value = If(vValue.HasValue, CObj(vValue.Value), DBNull.Value)}
    End Function

    Private Shared Function ToSqlStatement(ByVal vSql As String, ByVal viCount As Integer) As String
        Dim lsSql = vSql
        For i As Integer = 0 To viCount - 1
            lsSql = lsSql.Replace("{" & i.ToString & "}", "@p" & i.ToString)
        Next
        Return lsSql
    End Function

    ''' <summary>The project letter library, or an error when it does not exist.</summary>
    Private Function GetLibrary(ByVal vProjectLetterLibraryID As Integer) As ProjectLetterLibrary
        Return _ObjectContext.ProjectLetterLibraries.Single(Function(l) l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID)
    End Function

    ''' <summary>A change of the connections makes the stored letter values out of date.</summary>
    Private Sub MarkLetterValuesToCalculate(ByVal vProjectLetterLibraryID As Integer)
        ExecuteSql("UPDATE ProjektiLitteraNimikkeisto SET CalculateLetterValues = -1 WHERE ProjektiLitteraNimikkeisto_ID = {0}", vProjectLetterLibraryID)
    End Sub

    Private Shared Function NZ(ByVal vValue As String) As String
        Return If(vValue, "")
    End Function
#End Region

#Region "project"
    ''' <summary>
    ''' The header of a budget project: its letter libraries by type, the edit right of the login and
    ''' whether the schedule is locked by the planner.
    ''' </summary>
    Public Function ReturnProjectInfo(ByVal vProjectID As Integer, ByVal vLoginWhere As String, ByVal vIsGalteDoristrator As Boolean) As BudgetProjectInfo
        Dim loProject = _ObjectContext.Project1.Where(Function(p) p.ProjectID = vProjectID).FirstOrDefault
        If loProject Is Nothing Then Return Nothing

        Dim loInfo As New BudgetProjectInfo With {.ProjectID = loProject.ProjectID, .ProjectNumber = loProject.ProjectNumber,
                                                  .Version = loProject.Version, .Name = loProject.Name,
                                                  .CreationDate = loProject.CreationDate, .ShiftHours = loProject.ShiftHours,
                                                  .YleLibraryID = loProject.YleNimikkeisto_ID, .CalculationCurrency = loProject.LaskentaValuutta,
                                                  .OtherLetterLibraries = New List(Of Integer)}
        Dim loLibraries = (From l In _ObjectContext.ProjectLetterLibraries Where l.ProjectID = vProjectID
                           Order By l.ProjektiLitteraNimikkeisto_ID Select l.ProjektiLitteraNimikkeisto_ID, l.NimikkeistoTyyppi).ToList
        For Each loLib In loLibraries
            Select Case CType(loLib.NimikkeistoTyyppi, CommonType.LetterLibraryType)
                Case CommonType.LetterLibraryType.Scheduling
                    If Not loInfo.SchedulingLetterLibrary.HasValue Then loInfo.SchedulingLetterLibrary = loLib.ProjektiLitteraNimikkeisto_ID Else loInfo.OtherLetterLibraries.Add(loLib.ProjektiLitteraNimikkeisto_ID)
                Case CommonType.LetterLibraryType.Procurement
                    If Not loInfo.ProcurementLetterLibrary.HasValue Then loInfo.ProcurementLetterLibrary = loLib.ProjektiLitteraNimikkeisto_ID Else loInfo.OtherLetterLibraries.Add(loLib.ProjektiLitteraNimikkeisto_ID)
                Case CommonType.LetterLibraryType.Budget
                    If Not loInfo.BudgetLetterLibrary.HasValue Then loInfo.BudgetLetterLibrary = loLib.ProjektiLitteraNimikkeisto_ID Else loInfo.OtherLetterLibraries.Add(loLib.ProjektiLitteraNimikkeisto_ID)
                Case Else
                    loInfo.OtherLetterLibraries.Add(loLib.ProjektiLitteraNimikkeisto_ID)
            End Select
        Next

        ' Schedule letters taken over by the planner are locked in this program.
        If loInfo.SchedulingLetterLibrary.HasValue Then
            Dim liScheduleLibrary = loInfo.SchedulingLetterLibrary.Value
            loInfo.ScheduleLocked = _ObjectContext.Letters.Any(Function(l) l.ProjektiLitteraNimikkeisto_ID = liScheduleLibrary And l.ExternalLock = LetterExternalLockConst.TCMPLANNER)
        End If

        ' The edit right is the project right level of the login (2 = write), as ProjectRights reads it.
        Dim loRights = QuerySql(Of Integer)("SELECT dbo.fnscProjectRights({0}, {1}, {2})", vProjectID, NZ(vLoginWhere), CShort(If(vIsGalteDoristrator, 1, 0)))
        loInfo.CanEdit = loRights.Count > 0 AndAlso loRights(0) >= CInt(TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE)

        Return loInfo
    End Function

    Public Function ReturnProjectCostClass(ByVal vProjectID As Integer) As List(Of ProjectCostClass)
        Return (From c In _ObjectContext.CostClass1 Where c.ProjectID = vProjectID Order By c.Tunnus
                Select New ProjectCostClass With {.Code = c.Tunnus, .Definition = c.Selite, .SocExpPercent = c.SosiaaliKuluPros,
                                                  .UseHours = c.TyoKasittely <> 0}).ToList
    End Function

    Public Function ReturnProjectCalculations(ByVal vProjectID As Integer) As List(Of ProjectCalculation)
        Return (From c In _ObjectContext.Calculation1 Where c.ProjectID = vProjectID Order By c.Code
                Select New ProjectCalculation With {.Code = c.Code, .Description = c.Name}).ToList
    End Function

    Public Function ReturProjectLocationBasic(ByVal vProjectID As Integer) As IEnumerable(Of ProjectLocationBasic)
        Return (From l In _ObjectContext.ProjectLocations Where l.ProjectID = vProjectID Order By l.OrderNo, l.Code
                Select New ProjectLocationBasic With {.ProjectLocationID = l.ProjectLocationID, .Code = l.Code, .Name = l.Name,
                                                      .Scale = l.Scale, .Unit = l.Unit, .OrderNo = l.OrderNo}).ToList
    End Function

    ''' <summary>The name, unit, scale and order of a location change; its code stays, as the quantity rows refer to it.</summary>
    Public Sub UpdateProjectLocation(ByVal voLocation As ProjectLocationBasic)
        Dim loLocation = _ObjectContext.ProjectLocations.Single(Function(l) l.ProjectLocationID = voLocation.ProjectLocationID)
        loLocation.Name = voLocation.Name
        loLocation.Unit = NZ(voLocation.Unit)
        loLocation.Scale = voLocation.Scale
        loLocation.OrderNo = voLocation.OrderNo
        _ObjectContext.SaveChanges()
    End Sub

    ''' <summary>
    ''' The cost of a cost row as the reports price it: the price in the project's currency, raised by the
    ''' social expenses of labour classes, times the class, input and currency factors and the location quantity.
    ''' </summary>
    Private Const CostRowPriceSql As String = "QKL.HintaOmallaValuutalla * (CASE WHEN K.TyoKasittely = -1 THEN (1 + (COALESCE(K.SosiaaliKuluPros, 0) / 100)) ELSE 1 END) * COALESCE(K.Kerroin, 1) * COALESCE(QKL.MRPKerroin, 1) * COALESCE(QKL.ValuuttaKurssiKerroin, 1) * QKL.MRSMaara"
    Private Const CostRowFromSql As String = "FROM (QKustannusLaskelmaSijaintiKurssilla AS QKL LEFT JOIN RaErittely RAE ON QKL.RAEID = RAE.RaErittely_ID) LEFT JOIN KustannusLaji K ON QKL.ProjektiID = K.Projekti_ID AND QKL.MRPKustannusLaji_Tunnus = K.Tunnus "

    Public Function ReturnProjectTotalSum(ByVal vProjectID As Integer) As Double
        Dim loSum = QuerySql(Of Double?)("SELECT SUM(" & CostRowPriceSql & ") " & CostRowFromSql & "WHERE QKL.ProjektiID = {0}", vProjectID)
        Return If(loSum.FirstOrDefault, 0)
    End Function

    ''' <summary>The cost of the project's cost rows that no resource connection of the library counts.</summary>
    Public Function ReturnProjectLetterLibraryNotLinkedTotalSum(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer) As Double
        Dim loSum = QuerySql(Of Double?)("SELECT SUM(" & CostRowPriceSql & ") " & CostRowFromSql &
                                         "WHERE QKL.ProjektiID = {0} AND NOT EXISTS (SELECT * FROM LitteraConnect C WHERE C.ProjektiLitteraNimikkeisto_ID = {1} AND C.ConnectType = 4 " &
                                         "AND COALESCE(C.MRPanos_ID, 0) = COALESCE(QKL.MRPanoksetID, 0) AND C.MaaraRivi_ID = QKL.MRID AND C.Sijainti_Tunnus = QKL.MRSSijainti_Tunnus " &
                                         "AND COALESCE(C.Tila_ID, 0) = COALESCE(QKL.TilaID, 0) AND COALESCE(C.Rakenne_ID, 0) = COALESCE(RAE.Rakenne_ID, 0))",
                                         vProjectID, vProjectLetterLibraryID)
        Return If(loSum.FirstOrDefault, 0)
    End Function

    ''' <summary>Deletes the project with its letter libraries, cost calculation, locations and settings.</summary>
    Public Sub DeleteProject(ByVal vProjectID As Integer)
        Dim lsStatements() As String = {
            "DELETE FROM LitteraConnect WHERE ProjektiLitteraNimikkeisto_ID IN (SELECT ProjektiLitteraNimikkeisto_ID FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = {0})",
            "DELETE FROM PrecursivePlan WHERE Litterarivi_ID IN (SELECT ID FROM LitteraRivi WHERE Projekti_ID = {0})",
            "DELETE FROM LitteraWorkingGroup WHERE Litterarivi_ID IN (SELECT ID FROM LitteraRivi WHERE Projekti_ID = {0})",
            "DELETE FROM LitteraRivi WHERE Projekti_ID = {0}",
            "DELETE FROM ProcurementType WHERE ProjektiLitteraNimikkeisto_ID IN (SELECT ProjektiLitteraNimikkeisto_ID FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = {0})",
            "DELETE FROM ResponsibilityTitle WHERE ProjektiLitteraNimikkeisto_ID IN (SELECT ProjektiLitteraNimikkeisto_ID FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = {0})",
            "DELETE FROM ResourceTitle WHERE ProjektiLitteraNimikkeisto_ID IN (SELECT ProjektiLitteraNimikkeisto_ID FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = {0})",
            "DELETE FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = {0}",
            "DELETE FROM MRSijainti WHERE MaaraRivi_ID IN (SELECT M.ID FROM MaaraRivi M INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID WHERE A.Projekti_ID = {0})",
            "DELETE FROM MaaraRivinPanokset WHERE MaaraRivi_ID IN (SELECT M.ID FROM MaaraRivi M INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID WHERE A.Projekti_ID = {0})",
            "DELETE FROM RaErittely WHERE Rakenne_ID IN (SELECT R.Rakenne_ID FROM Rakenne R INNER JOIN Alakohde A ON R.Alakohde_ID = A.ID WHERE A.Projekti_ID = {0})",
            "DELETE FROM RASijainti WHERE Rakenne_ID IN (SELECT R.Rakenne_ID FROM Rakenne R INNER JOIN Alakohde A ON R.Alakohde_ID = A.ID WHERE A.Projekti_ID = {0})",
            "DELETE FROM MaaraRivi WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = {0})",
            "DELETE FROM Rakenne WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = {0})",
            "DELETE FROM Alakohde WHERE Projekti_ID = {0}",
            "DELETE FROM KustannusLaji WHERE Projekti_ID = {0}",
            "DELETE FROM Tila WHERE Projekti_ID = {0}",
            "DELETE FROM Huoneisto WHERE Projekti_ID = {0}",
            "DELETE FROM Sijainti WHERE Projekti_ID = {0}",
            "DELETE FROM LocationSnapshot WHERE Projekti_ID = {0}",
            "DELETE FROM ProjektiPropertySet WHERE Projekti_ID = {0}",
            "DELETE FROM NimikkeistoRyhma WHERE Projekti_ID = {0}",
            "DELETE FROM Asiakaskentta WHERE Projekti_ID = {0}",
            "DELETE FROM ProjectUserSettings WHERE Projekti_ID = {0}",
            "DELETE FROM ProjectTemporaryUsers WHERE Project_ID = {0}",
            "DELETE FROM ProjektiSuojaus WHERE Projekti_ID = {0}",
            "DELETE FROM Projekti WHERE ID = {0}"}
        ' One batch, so that the project goes as a whole or not at all.
        ExecuteSql("SET XACT_ABORT ON; BEGIN TRANSACTION; " & String.Join("; ", lsStatements) & "; COMMIT TRANSACTION", vProjectID)
    End Sub
#End Region

#Region " IDisposable Support "
    Private disposedValue As Boolean

    ''' <summary>
    ''' Like ProjectQuery, the context is only let go here: what the methods return is already read
    ''' into memory, so it stays usable after the Using block of the caller.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing AndAlso _ObjectContext IsNot Nothing Then
                _ObjectContext.Dispose()
            End If
            _ObjectContext = Nothing
            _DataDB = Nothing
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
