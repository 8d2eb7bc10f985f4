Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel

''' <summary>
''' Letter libraries: the common (Yle) libraries, taking one into a project, and the project's
''' libraries with their quantity sum level.
''' </summary>
Partial Public Class BudgetQuery

#Region "Yle letter libraries"
    Public Function ReturYleLetterLibrariesBasic(ByVal vLetterLibraryType As CommonType.LetterLibraryType, ByVal vYleLibraryID As String) As IEnumerable(Of YleLetterLibraryBasic)
        ' The enum is stored as a Short in NimikkeistoTyyppi, so it is converted before the
        ' comparison in the query.
        Dim liType = CShort(vLetterLibraryType)
        Dim lsYleLibraryID = NZ(vYleLibraryID)
        ' Oletus is -1 for the default library and 0 otherwise, so sorting ascending lists the
        ' default first. For example, libraries (Oletus 0, "B"), (-1, "C") and (0, "A") come back
        ' as C, A, B. The list is read at once with ToList, so the caller gets rows already
        ' loaded.
        Return (From y In _ObjectContext.YleLetterLibraries Where y.NimikkeistoTyyppi = liType And y.YleNimikkeisto_ID = lsYleLibraryID
                Order By y.Oletus, y.Selite
                Select New YleLetterLibraryBasic With {.YleLetterLibraryID = y.ID, .Name = y.Selite}).ToList
    End Function

    ''' <summary>
    ''' ToList runs the query in the database and AsQueryable only wraps the loaded list, so any
    ''' further query operators the caller adds run in memory.
    ''' </summary>
    Public Function ReturYleLetterBasic(ByVal vYleLetterLibraryID As Integer) As IQueryable(Of LetterBasic)
        Return (From y In _ObjectContext.YleLetters Where y.YleLitteranimikkeisto_ID = vYleLetterLibraryID Order By y.Tunnus
                Select New LetterBasic With {.LetterID = y.ID, .Code = y.Tunnus, .Name = y.Selite}).ToList.AsQueryable
    End Function

    ''' <summary>
    ''' Adds an empty common letter library. As the default it replaces the earlier default of the same
    ''' type and common library.
    ''' </summary>
    Public Function AddToYleLetterLibraries(ByVal vName As String, ByVal vYleLibraryID As String, ByVal vLetterLibraryType As CommonType.LetterLibraryType, ByVal vSetAsDefault As Boolean) As YleLetterLibrary
        Dim liType = CShort(vLetterLibraryType)
        Dim lsYleLibraryID = NZ(vYleLibraryID)
        ' Clearing the old default first keeps at most one library with a nonzero Oletus for each
        ' pair of type and common library, provided every default is set through this method.
        If vSetAsDefault Then
            For Each loOld In _ObjectContext.YleLetterLibraries.Where(Function(y) y.NimikkeistoTyyppi = liType And y.YleNimikkeisto_ID = lsYleLibraryID And y.Oletus <> 0)
                loOld.Oletus = 0
            Next
        End If
        ' A default library gets Oletus -1 and any other gets 0, matching the values that
        ' ReturYleLetterLibrariesBasic sorts on.
        Dim loLibrary As New YleLetterLibrary With {.Selite = NZ(vName), .YleNimikkeisto_ID = lsYleLibraryID, .NimikkeistoTyyppi = liType,
                                                    .Oletus = CShort(If(vSetAsDefault, -1, 0))}
        _ObjectContext.AddToYleLetterLibraries(loLibrary)
        ' The save also writes the cleared defaults, so the old default loses its mark in the same
        ' call that adds the new one.
        _ObjectContext.SaveChanges()
        Return loLibrary
    End Function

    ''' <summary>
    ''' Takes a common letter library into the project: a project letter library of the same type with
    ''' copies of its letters, working groups, resource titles, procurement types and responsibility titles.
    ''' A project has one library of each of the scheduling, procurement and budget types: if it already
    ''' has one, nothing is added and the result is False. vChangeWithSave (the title components setting)
    ''' copies the working groups of the letters, which name their resource titles.
    ''' </summary>
    Public Function SelectYleLetterLibraryToProject(ByVal vSessionID As String, ByVal vYleLetterLibraryID As Integer, ByVal vProjectID As Integer, ByVal vUserID As String, ByVal vChangeWithSave As Boolean) As Boolean
        ' An unknown common library ID gives False, the same result as a project that already has
        ' a library of the type.
        Dim loYle = _ObjectContext.YleLetterLibraries.Where(Function(y) y.ID = vYleLetterLibraryID).FirstOrDefault
        If loYle Is Nothing Then Return False
        Dim liType = loYle.NimikkeistoTyyppi
        Select Case CType(liType, CommonType.LetterLibraryType)
            ' Only these three types are limited to one library per project. A common library of
            ' any other type can be taken into the same project more than once.
            Case CommonType.LetterLibraryType.Scheduling, CommonType.LetterLibraryType.Procurement, CommonType.LetterLibraryType.Budget
                If _ObjectContext.ProjectLetterLibraries.Any(Function(l) l.ProjectID = vProjectID And l.NimikkeistoTyyppi = liType) Then Return False
        End Select

        ' Only the rule library with the lowest ID names the project library's rule set. With no
        ' rule libraries, Saannosto stays Nothing.
        Dim loRuleLibrary = loYle.YleRuleLibraries.OrderBy(Function(r) r.ID).FirstOrDefault
        ' The common library's name is copied into LitteraNimikkeisto. ReturnYleRuleLibraries
        ' later matches on this name and the type to find the rule libraries again. A new project
        ' library always starts on the component sum level.
        Dim loLibrary As New ProjectLetterLibrary With {.ProjectID = vProjectID, .LitteraNimikkeisto = loYle.Selite, .NimikkeistoTyyppi = liType,
                                                        .Saannosto = If(loRuleLibrary Is Nothing, Nothing, loRuleLibrary.Selite),
                                                        .OletusLitteraTunnus = loYle.Oletuslitteratunnus, .OletusLitteraSelite = loYle.OletuslitteraSelite,
                                                        .OletusLitteraYksikko = loYle.OletuslitteraYksikko,
                                                        .SosiaalikuluLitteraTunnus = loYle.SosiaalikuluLitteraTunnus, .SosiaalikuluLitteraSelite = loYle.SosiaalikuluLitteraSelite,
                                                        .SosiaalikuluLitteraYksikko = loYle.SosiaalikuluLitteraYksikko,
                                                        .SosiaalikulutMukanaSummissa = loYle.SosiaalikulutMukanaSummissa,
                                                        .MaaraSummausTaso = CShort(CommonType.LetterQuantitySumLevel.Component)}
        ' The library is added to the context before its children are built. The titles, types and
        ' letters below are attached through its collections, so the single SaveChanges at the end
        ' stores them all together.
        _ObjectContext.AddToProjectLetterLibraries(loLibrary)

        ' Maps each common resource title ID to its new project copy, so that the working groups
        ' copied below point at the project's titles rather than the common ones.
        Dim loResourceTitles As New Dictionary(Of Guid, ResourceTitle)
        For Each loYleTitle In loYle.YleResourceTitles
            Dim loTitle As New ResourceTitle With {.ResourceTitle_ID = Guid.NewGuid, .Code = loYleTitle.Code}
            loLibrary.ResourceTitles.Add(loTitle)
            loResourceTitles(loYleTitle.YleResourceTitle_ID) = loTitle
        Next
        For Each loYleType In loYle.YleProcurementTypes
            loLibrary.ProcurementTypes.Add(New ProcurementType With {.ProcurementType_ID = Guid.NewGuid, .Code = loYleType.Code})
        Next
        For Each loYleTitle In loYle.YleResponsibilityTitles
            loLibrary.ResponsibilityTitles.Add(New ResponsibilityTitle With {.ResponsibilityTitle_ID = Guid.NewGuid, .Code = loYleTitle.Code})
        Next
        For Each loYleLetter In loYle.YleLetters
            Dim loLetter As New Letter With {.ProjectID = vProjectID, .Tunnus = loYleLetter.Tunnus, .Selite = loYleLetter.Selite,
                                             .Yksikko = loYleLetter.Yksikko, .Kapasiteetti = loYleLetter.Kapasiteetti,
                                             .ExternalLock = "", .UserName = NZ(vUserID), .CreateTime = Date.Now}
            loLibrary.Letters.Add(loLetter)
            ' Without vChangeWithSave the letters are copied without working groups. The resource
            ' titles are copied in either case.
            If vChangeWithSave Then
                For Each loYleGroup In loYleLetter.YleWorkingGroups
                    Dim loTitle As ResourceTitle = Nothing
                    ' A working group whose resource title is not among this common library's
                    ' titles has no project copy to point at, so it is skipped.
                    If Not loResourceTitles.TryGetValue(loYleGroup.YleResourceTitle_ID, loTitle) Then Continue For
                    loLetter.LetterWorkingGroups.Add(New LetterWorkingGroup With {.LitteraWorkingGroup_ID = Guid.NewGuid, .ResourceTitle = loTitle,
                                                                                  .Amount = loYleGroup.Amount, .ParticipantPercent = loYleGroup.ParticipantPercent,
                                                                                  .WorkingConsumption = loYleGroup.WorkingConsumption, .Unit = loYleGroup.Unit,
                                                                                  .UserName = NZ(vUserID), .CreateTime = Date.Now})
                Next
            End If
        Next
        ' The result is True only after everything has been saved. An exception from the save
        ' leaves the method without a result.
        _ObjectContext.SaveChanges()
        Return True
    End Function
#End Region

#Region "project letter libraries"
    Public Function ReturnProjectLetterLibrary(ByVal vProjectLetterLibraryID As Integer) As ProjectLetterLibraryBasic
        ' Returns Nothing when no library has the ID. QuantitySumLevel is returned as stored, so
        ' it can be 0, unlike ReturnProjectLetterLibraryQuantitySumLevel.
        Return (From l In _ObjectContext.ProjectLetterLibraries Where l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID
                Select New ProjectLetterLibraryBasic With {.ProjectLetterLibraryID = l.ProjektiLitteraNimikkeisto_ID, .ProjectID = l.ProjectID,
                                                           .Name = l.LitteraNimikkeisto, .LetterLibraryType = l.NimikkeistoTyyppi,
                                                           .QuantitySumLevel = l.MaaraSummausTaso}).FirstOrDefault
    End Function

    Public Function ReturnProjectLetterLibraryType(ByVal vProjectLetterLibraryID As Integer) As Short
        Return GetLibrary(vProjectLetterLibraryID).NimikkeistoTyyppi
    End Function

    ''' <summary>The level the letter quantities are summed on; a library without one sums components.</summary>
    Public Function ReturnProjectLetterLibraryQuantitySumLevel(ByVal vProjectLetterLibraryID As Integer) As Short
        ' A stored 0 counts as no level. For example, a library saved with MaaraSummausTaso 0
        ' reports the Component value, and ReadLetterSums then sums it by components.
        Dim liLevel = GetLibrary(vProjectLetterLibraryID).MaaraSummausTaso
        Return If(liLevel = 0, CShort(CommonType.LetterQuantitySumLevel.Component), liLevel)
    End Function

    Public Sub UpdateProjectLetterLibraryQuantitySumLevel(ByVal vProjectLetterLibraryID As Integer, ByVal vQuantitySumLevel As CommonType.LetterQuantitySumLevel)
        Dim loLibrary = GetLibrary(vProjectLetterLibraryID)
        loLibrary.MaaraSummausTaso = CShort(vQuantitySumLevel)
        ' A new level changes how quantities are summed, so the library is marked for
        ' recalculation. GetCalculateLetterValues reports True until CalculateLetterValues clears
        ' the mark.
        loLibrary.CalculateLetterValues = -1
        _ObjectContext.SaveChanges()
    End Sub

    ''' <summary>Sets whether every connection of the library counts in the letter quantities (0 = none).</summary>
    Public Sub UpdateAllQuantitySumSelections(ByVal vProjectLetterLibraryID As Integer, ByVal vSum As Short)
        ' Sets the Summa flag of every connection of the library. ReadLetterSums only counts
        ' connections whose Summa is nonzero, so 0 takes every connection out of the letter
        ' quantities.
        ExecuteSql("UPDATE LitteraConnect SET Summa = {1} WHERE ProjektiLitteraNimikkeisto_ID = {0}", vProjectLetterLibraryID, vSum)
        MarkLetterValuesToCalculate(vProjectLetterLibraryID)
    End Sub

    Public Sub DeleteProjectLetterLibrary(ByVal vProjectLetterLibraryID As Integer)
        ' With XACT_ABORT ON, a failing statement rolls back the whole transaction, so the library
        ' is either removed with all its rows or left unchanged. Precursive plans and working
        ' groups are deleted before the letter rows whose IDs they reference. The letters, types
        ' and titles are deleted before the library row itself.
        ExecuteSql("SET XACT_ABORT ON; BEGIN TRANSACTION; " &
                   "DELETE FROM LitteraConnect WHERE ProjektiLitteraNimikkeisto_ID = {0}; " &
                   "DELETE FROM PrecursivePlan WHERE Litterarivi_ID IN (SELECT ID FROM LitteraRivi WHERE ProjektiLitteraNimikkeisto_ID = {0}); " &
                   "DELETE FROM LitteraWorkingGroup WHERE Litterarivi_ID IN (SELECT ID FROM LitteraRivi WHERE ProjektiLitteraNimikkeisto_ID = {0}); " &
                   "DELETE FROM LitteraRivi WHERE ProjektiLitteraNimikkeisto_ID = {0}; " &
                   "DELETE FROM ProcurementType WHERE ProjektiLitteraNimikkeisto_ID = {0}; " &
                   "DELETE FROM ResponsibilityTitle WHERE ProjektiLitteraNimikkeisto_ID = {0}; " &
                   "DELETE FROM ResourceTitle WHERE ProjektiLitteraNimikkeisto_ID = {0}; " &
                   "DELETE FROM ProjektiLitteraNimikkeisto WHERE ProjektiLitteraNimikkeisto_ID = {0}; COMMIT TRANSACTION",
                   vProjectLetterLibraryID)
    End Sub

    ''' <summary>The rule libraries of the common letter library the project library was taken from (by name and type).</summary>
    Public Function ReturnYleRuleLibraries(ByVal vProjectLetterLibraryID As Integer) As IEnumerable(Of YleRuleLibraryBasic)
        ' A project library keeps no ID of the common library it came from. The name and type
        ' copied in SelectYleLetterLibraryToProject are the only link, so every common library
        ' with the same name and type contributes its rule libraries.
        Dim loLibrary = GetLibrary(vProjectLetterLibraryID)
        Dim lsName = loLibrary.LitteraNimikkeisto
        Dim liType = loLibrary.NimikkeistoTyyppi
        Return (From r In _ObjectContext.YleRuleLibraries Where r.YleLetterLibrary.Selite = lsName And r.YleLetterLibrary.NimikkeistoTyyppi = liType
                Order By r.Selite
                Select New YleRuleLibraryBasic With {.YleRuleLibraryID = r.ID, .Name = r.Selite}).ToList
    End Function

    Public Function ReturnYleRules(ByVal vYleRuleLibraryID As Integer) As IEnumerable(Of RuleBasic)
        ' Rules with the same JarjestysNro are ordered by ID, which keeps their order stable
        ' between calls.
        Return (From r In _ObjectContext.YleRules Where r.YleSaannosto_ID = vYleRuleLibraryID Order By r.JarjestysNro, r.ID
                Select New RuleBasic With {.RuleID = r.ID, .ResourceType = r.Panoslaji, .Resource = r.Panos, .ResourceGroup = r.Panosalaryhma,
                                           .Code = r.Koodi, .GroupCode = r.Erittelykoodi, .LetterCode = r.Littera, .Unit = r.Yksikko,
                                           .Sum = r.Summaus, .OrderNo = r.JarjestysNro, .ClassCode = r.Luokka,
                                           .BuildingElementClassCode = r.RakenneLuokka}).ToList
    End Function
#End Region

End Class
