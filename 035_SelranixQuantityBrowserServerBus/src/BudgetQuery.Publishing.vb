Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel

''' <summary>
''' Publishing a project's budget to cost control (targets and forecasts by letter and cost class) and its
''' schedule to the planner, and the data the planner gives back.
''' </summary>
Partial Public Class BudgetQuery

#Region "cost control"
    ''' <summary>
    ''' Projekti.SiirrettyTavoitteeseen tells who published the budget to cost control: 0 nobody,
    ''' PublishedByThisProgram this program, UnpublishedByThisProgram this program took it back; any other
    ''' value is a publication from another program, which this program may not change.
    ''' </summary>
    Private Const PublishedByThisProgram As Short = 1
    Private Const UnpublishedByThisProgram As Short = 2

    Public Function ReturnPublishToTCMCostControlState(ByVal vProjectID As Integer) As CommonType.ProjectPublishToTCMCostControlState
        Select Case _ObjectContext.Project1.Where(Function(p) p.ProjectID = vProjectID).Select(Function(p) p.SiirrettyTavoitteeseen).Single
            Case 0
                Return CommonType.ProjectPublishToTCMCostControlState.NotPublished
            Case PublishedByThisProgram
                Return CommonType.ProjectPublishToTCMCostControlState.PublishedFromProduction
            Case UnpublishedByThisProgram
                Return CommonType.ProjectPublishToTCMCostControlState.UnPublishedFromProduction
            Case Else
                Return CommonType.ProjectPublishToTCMCostControlState.PublishDisabled
        End Select
    End Function

    ''' <summary>
    ''' Publishes the budget letters of the library to cost control as targets (cost and hours by letter and
    ''' cost class), replacing earlier targets of the project; with vReplaceForecast also as the forecast.
    ''' vPublish False takes the targets back. With vUseProjectLevelCCRight the user gets the right to edit
    ''' the project in cost control.
    ''' </summary>
    Public Sub PublishToTCMCostControl(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vPublish As Boolean, ByVal vReplaceForecast As Boolean, ByVal vUseProjectLevelCCRight As Boolean)
        If ReturnPublishToTCMCostControlState(vProjectID) = CommonType.ProjectPublishToTCMCostControlState.PublishDisabled Then
            Throw New InvalidOperationException("The project has been published to cost control by another program.")
        End If
        Dim lsUser = NZ(_DataDB.SourceProperties.UserID)
        ExecuteSql("DELETE FROM TarkkailuLittera WHERE Projekti_ID = {0}", vProjectID)
        If vPublish Then
            Dim loLetters = _ObjectContext.Letters.Where(Function(l) l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID).ToList.ToDictionary(Function(l) l.Tunnus)
            Dim loSums = ReadLetterSums(vProjectLetterLibraryID)
            If vReplaceForecast Then ExecuteSql("DELETE FROM TarkkailuEnnuste WHERE Projekti_ID = {0}", vProjectID)
            For Each loSum In loSums
                Dim loLetter As Letter = Nothing
                loLetters.TryGetValue(loSum.Key, loLetter)
                For Each loClass In loSum.Value.ByCostClass.Values
                    Dim loValues() As Object = {vProjectID, loSum.Key, If(loLetter Is Nothing, Nothing, loLetter.Selite), If(loLetter Is Nothing, Nothing, loLetter.Yksikko),
                                                NZ(loClass.CostClassCode), If(loClass.TotalPrice, 0), If(loClass.TotalHours, 0), Date.Now, lsUser}
                    ExecuteSql("INSERT INTO TarkkailuLittera (Projekti_ID, Littera, Selite, Yksikko, KustannusLaji_Tunnus, TavoiteSumma, TavoiteTunnit, CreateTime, UserName) " &
                               "VALUES ({0}, {1}, {2}, {3}, {4}, {5}, {6}, {7}, {8})", loValues)
                    If vReplaceForecast Then
                        ExecuteSql("INSERT INTO TarkkailuEnnuste (Projekti_ID, Littera, KustannusLaji_Tunnus, EnnusteSumma, EnnusteTunnit, CreateTime, UserName) " &
                                   "VALUES ({0}, {1}, {4}, {5}, {6}, {7}, {8})", loValues)
                    End If
                Next
            Next
            If vUseProjectLevelCCRight Then
                ExecuteSql("IF EXISTS (SELECT * FROM ProjektiSuojausRaportointi WHERE Projekti_ID = {0} AND YleSaKayttajatTavoite_ID = {1}) " &
                           "UPDATE ProjektiSuojausRaportointi SET MuutosOikeus = -1, KatseluOikeus = -1 WHERE Projekti_ID = {0} AND YleSaKayttajatTavoite_ID = {1} " &
                           "ELSE INSERT INTO ProjektiSuojausRaportointi (Projekti_ID, YleSaKayttajatTavoite_ID, MuutosOikeus, KatseluOikeus) VALUES ({0}, {1}, -1, -1)",
                           vProjectID, lsUser)
            End If
        End If
        ExecuteSql("UPDATE Projekti SET SiirrettyTavoitteeseen = {1} WHERE ID = {0}", vProjectID, If(vPublish, PublishedByThisProgram, UnpublishedByThisProgram))
    End Sub
#End Region

#Region "planner"
    ''' <summary>The program type bit of Projekti.OhjelmaTyyppi that publishes a project to the planner.</summary>
    Private Const PlannerProgramType As Integer = 16

    ''' <summary>
    ''' Publishes the project's schedule to the planner (or takes it back). Publishing takes a snapshot of
    ''' the project's location codes, against which ReturnLocationSnapshotChanged compares them later.
    ''' </summary>
    Public Sub PublishToPlanner(ByVal vProjectID As Integer, ByVal vPublish As Boolean)
        Dim loProject = _ObjectContext.Project1.Single(Function(p) p.ProjectID = vProjectID)
        ExecuteSql("DELETE FROM LocationSnapshot WHERE Projekti_ID = {0}", vProjectID)
        If vPublish Then
            loProject.OhjelmaTyyppi = loProject.OhjelmaTyyppi Or PlannerProgramType
            ExecuteSql("INSERT INTO LocationSnapshot (Tunnus, Projekti_ID) SELECT Tunnus, Projekti_ID FROM Sijainti WHERE Projekti_ID = {0}", vProjectID)
        Else
            loProject.OhjelmaTyyppi = loProject.OhjelmaTyyppi And Not PlannerProgramType
        End If
        _ObjectContext.SaveChanges()
    End Sub

    Public Function ReturnPublishedToPlanner(ByVal vProjectID As Integer) As Boolean
        Return _ObjectContext.Project1.Any(Function(p) p.ProjectID = vProjectID And (p.OhjelmaTyyppi And PlannerProgramType) <> 0)
    End Function

    ''' <summary>When the planner last wrote its data to the library.</summary>
    Public Function ReturnPlannerDataDate(ByVal vProjectLetterLibraryID As Integer) As Date?
        Return GetLibrary(vProjectLetterLibraryID).PlannerDataDate
    End Function

    ''' <summary>The planner's schedule document of the project, "" when it has none.</summary>
    Public Function ReturnPlannerScheduleDocument(ByVal vProjectID As Integer) As String
        Return NZ((From p In _ObjectContext.ProjektiPropertySets Where p.Projekti_ID = vProjectID And p.PropertyName = ProjectPropertySet.TCM_PLANNER_SCHEDULE
                   Order By p.CreateTime Descending Select p.PropertyValue).FirstOrDefault)
    End Function

    ''' <summary>
    ''' Deletes what the planner has written to the library: the dates of the letters it locked and of
    ''' their connections, the locks, the data date and the project's schedule document.
    ''' </summary>
    Public Sub DeletePlannerData(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vUserID As String)
        ExecuteSql("UPDATE LitteraConnect SET StartDate = NULL, EndDate = NULL, UserName = {2} WHERE ProjektiLitteraNimikkeisto_ID = {0} AND Littera IN " &
                   "(SELECT Tunnus FROM LitteraRivi WHERE ProjektiLitteraNimikkeisto_ID = {0} AND ExternalLock = {1}); " &
                   "UPDATE LitteraRivi SET StartDate = NULL, EndDate = NULL, ExternalLock = N'', External_ID = NULL, UserName = {2} WHERE ProjektiLitteraNimikkeisto_ID = {0} AND ExternalLock = {1}; " &
                   "UPDATE ProjektiLitteraNimikkeisto SET PlannerDataDate = NULL WHERE ProjektiLitteraNimikkeisto_ID = {0}; " &
                   "DELETE FROM ProjektiPropertySet WHERE Projekti_ID = {3} AND PropertyName = {4}",
                   vProjectLetterLibraryID, LetterExternalLockConst.TCMPLANNER, NZ(vUserID), vProjectID, ProjectPropertySet.TCM_PLANNER_SCHEDULE)
    End Sub

    ''' <summary>True when the project's location codes differ from the snapshot taken when it was published to the planner.</summary>
    Public Function ReturnLocationSnapshotChanged(ByVal vProjectID As Integer) As Boolean
        Dim loSnapshot = _ObjectContext.LocationSnapshots.Where(Function(s) s.ProjectID = vProjectID).Select(Function(s) s.Code).ToList
        Dim loLocations = _ObjectContext.ProjectLocations.Where(Function(l) l.ProjectID = vProjectID).Select(Function(l) l.Code).ToList
        Return Not New HashSet(Of String)(loSnapshot).SetEquals(loLocations)
    End Function

    Private Class LetterDateRow
        Public Property LetterCode As String
        Public Property StartDate As Date?
        Public Property EndDate As Date?
    End Class

    ''' <summary>
    ''' The planner dates of the letters of a library: the first start and the last end that the project's
    ''' schedule gives the component location rows of each letter.
    ''' </summary>
    Private Function ReadPlannerDates(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer) As Dictionary(Of String, LetterSchedule)
        Return QuerySql(Of LetterDateRow)(
            "SELECT P.Littera AS LetterCode, MIN(S.StartDate) AS StartDate, MAX(S.EndDate) AS EndDate FROM LitteraConnect P INNER JOIN LitteraConnect S ON S.MaaraRivi_ID = P.MaaraRivi_ID " &
            "AND S.Sijainti_Tunnus = P.Sijainti_Tunnus AND COALESCE(S.Tila_ID, 0) = COALESCE(P.Tila_ID, 0) AND COALESCE(S.Rakenne_ID, 0) = COALESCE(P.Rakenne_ID, 0) " &
            "INNER JOIN ProjektiLitteraNimikkeisto N ON S.ProjektiLitteraNimikkeisto_ID = N.ProjektiLitteraNimikkeisto_ID " &
            "WHERE P.ProjektiLitteraNimikkeisto_ID = {0} AND P.MRPanos_ID IS NULL AND N.Projekti_ID = {1} AND N.NimikkeistoTyyppi = {2} AND S.ConnectType = {3} GROUP BY P.Littera",
            vProjectLetterLibraryID, vProjectID, CShort(CommonType.LetterLibraryType.Scheduling), CInt(CommonType.CostItemType.ComponentQuantity)) _
            .ToDictionary(Function(r) NZ(r.LetterCode), Function(r) New LetterSchedule With {.StartDate = r.StartDate, .EndDate = r.EndDate})
    End Function

    Public Function ReturnLetterPlannerSchedule(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterCode As String) As LetterSchedule
        Dim loSchedule As LetterSchedule = Nothing
        If ReadPlannerDates(vProjectID, vProjectLetterLibraryID).TryGetValue(NZ(vLetterCode), loSchedule) Then Return loSchedule
        Return New LetterSchedule
    End Function
#End Region

End Class
