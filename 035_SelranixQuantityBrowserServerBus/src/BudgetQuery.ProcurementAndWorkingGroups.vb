Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel

''' <summary>
''' Procurement types and responsibility titles of a library, the working groups (resource titles with
''' their share) of a letter and the precursive plan rows of a procurement letter.
''' </summary>
Partial Public Class BudgetQuery

#Region "procurement types"
    ''' <summary>
    ''' Runs the query at once with ToList and wraps the in-memory list with AsQueryable, so any
    ''' filter a caller adds runs on the list and not on the database. Rows are ordered by code.
    ''' </summary>
    Public Function ReturnProcurementTypes(ByVal vProjectLetterLibraryID As Integer) As IQueryable(Of ProcurementTypeBasic)
        Return (From t In _ObjectContext.ProcurementTypes Where t.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID Order By t.Code
                Select New ProcurementTypeBasic With {.ProcurementTypeID = t.ProcurementType_ID, .Code = t.Code,
                                                      .ProjectLetterLibraryID = t.ProjektiLitteraNimikkeisto_ID}).ToList.AsQueryable
    End Function

    Public Sub InsertProcurementType(ByVal voType As ProcurementTypeBasic)
        ' An empty ID is replaced with a new Guid, which is written back into the caller's object,
        ' so the caller holds the stored key after the call.
        If voType.ProcurementTypeID = Guid.Empty Then voType.ProcurementTypeID = Guid.NewGuid
        _ObjectContext.AddToProcurementTypes(New ProcurementType With {.ProcurementType_ID = voType.ProcurementTypeID, .Code = NZ(voType.Code),
                                                                       .ProjektiLitteraNimikkeisto_ID = voType.ProjectLetterLibraryID})
        _ObjectContext.SaveChanges()
    End Sub

    Public Sub UpdateProcurementType(ByVal voType As ProcurementTypeBasic)
        ' Single throws when no type has this ID. Only the code is copied, so a type's library
        ' never changes after insert.
        _ObjectContext.ProcurementTypes.Single(Function(t) t.ProcurementType_ID = voType.ProcurementTypeID).Code = NZ(voType.Code)
        _ObjectContext.SaveChanges()
    End Sub

    ''' <summary>A type that a letter uses stays: the client asks ReturnProcurementTypeInUse first.</summary>
    Public Sub DeleteProcurementType(ByVal vProcurementTypeID As Guid)
        ' Letters of every library are checked here, while ReturnProcurementTypeInUse checks only
        ' the letters of one library.
        If _ObjectContext.Letters.Any(Function(l) l.ProcurementType_ID = vProcurementTypeID) Then
            Throw New InvalidOperationException("The procurement type is in use.")
        End If
        ' The row is removed with a SQL statement and is not loaded through the context first.
        ExecuteSql("DELETE FROM ProcurementType WHERE ProcurementType_ID = {0}", vProcurementTypeID)
    End Sub

    Public Function ReturnProcurementTypeInUse(ByVal vProjectLetterLibraryID As Integer, ByVal vProcurementTypeID As Guid) As Boolean
        ' True when any letter of the given library points to this type.
        Return _ObjectContext.Letters.Any(Function(l) l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID And l.ProcurementType_ID = vProcurementTypeID)
    End Function
#End Region

#Region "responsibility titles"
    Public Function ReturnResponsibilityTitles(ByVal vProjectLetterLibraryID As Integer) As IQueryable(Of ResponsibilityTitleBasic)
        ' Same pattern as ReturnProcurementTypes: the rows are ordered by code, turned into a
        ' list, then wrapped as a queryable over that list.
        Return (From t In _ObjectContext.ResponsibilityTitles Where t.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID Order By t.Code
                Select New ResponsibilityTitleBasic With {.ResponsibilityTitleID = t.ResponsibilityTitle_ID, .Code = t.Code,
                                                          .ProjectLetterLibraryID = t.ProjektiLitteraNimikkeisto_ID}).ToList.AsQueryable
    End Function

    Public Sub InsertResponsibilityTitle(ByVal voTitle As ResponsibilityTitleBasic)
        ' As with procurement types, the caller's object receives the new ID when it came in
        ' empty.
        If voTitle.ResponsibilityTitleID = Guid.Empty Then voTitle.ResponsibilityTitleID = Guid.NewGuid
        _ObjectContext.AddToResponsibilityTitles(New ResponsibilityTitle With {.ResponsibilityTitle_ID = voTitle.ResponsibilityTitleID, .Code = NZ(voTitle.Code),
                                                                               .ProjektiLitteraNimikkeisto_ID = voTitle.ProjectLetterLibraryID})
        _ObjectContext.SaveChanges()
    End Sub

    Public Sub UpdateResponsibilityTitle(ByVal voTitle As ResponsibilityTitleBasic)
        ' Single throws when the ID is unknown. Only the code is updated.
        _ObjectContext.ResponsibilityTitles.Single(Function(t) t.ResponsibilityTitle_ID = voTitle.ResponsibilityTitleID).Code = NZ(voTitle.Code)
        _ObjectContext.SaveChanges()
    End Sub

    Public Sub DeleteResponsibilityTitle(ByVal vResponsibilityTitleID As Guid)
        ' As with procurement types, this check covers letters of all libraries and not only the
        ' title's own library.
        If _ObjectContext.Letters.Any(Function(l) l.ResponsibilityTitle_ID = vResponsibilityTitleID) Then
            Throw New InvalidOperationException("The responsibility title is in use.")
        End If
        ExecuteSql("DELETE FROM ResponsibilityTitle WHERE ResponsibilityTitle_ID = {0}", vResponsibilityTitleID)
    End Sub

    Public Function ReturnResponsibilityTitleInUse(ByVal vProjectLetterLibraryID As Integer, ByVal vResponsibilityTitleID As Guid) As Boolean
        ' The library filter makes this narrower than the check in DeleteResponsibilityTitle.
        Return _ObjectContext.Letters.Any(Function(l) l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID And l.ResponsibilityTitle_ID = vResponsibilityTitleID)
    End Function
#End Region

#Region "working group resources"
    ''' <summary>
    ''' The working group of a letter: each resource title with its amount, hours per unit and share. The
    ''' total hours are the letter's quantity times the hours per unit times the share.
    ''' </summary>
    Public Function ReturnLetterWorkingGroupResources(ByVal vLetterID As Integer, ByVal vProjectLetterLibraryID As Integer) As IEnumerable(Of WorkingGroupResource)
        ' A letter that is missing or has no quantity gives 0, so every TotalHours in the result
        ' is then 0.
        Dim ldQuantity = If(_ObjectContext.Letters.Where(Function(l) l.ID = vLetterID).Select(Function(l) l.Maara).FirstOrDefault, 0)
        ' The database query returns only the columns listed, ordered by resource title code.
        ' Total hours are computed in memory from those values, for example quantity 10, 2.5 hours
        ' per unit and share 40 give 10 × 2.5 × 40 / 100 = 10 hours.
        Return (From g In _ObjectContext.LetterWorkingGroups Where g.Litterarivi_ID = vLetterID Order By g.ResourceTitle.Code
                Select g.LitteraWorkingGroup_ID, g.ResourceTitle.Code, g.Amount, g.Unit, g.WorkingConsumption, g.ParticipantPercent, g.Duration, g.CreateTime, g.UserName).ToList _
               .Select(Function(g) New WorkingGroupResource With {.LetterWorkingGroupID = g.LitteraWorkingGroup_ID, .Name = g.Code, .Amount = g.Amount, .Unit = g.Unit,
                                                                  .HoursPerUnit = g.WorkingConsumption, .ParticipantPercent = g.ParticipantPercent,
                                                                  .TotalHours = ldQuantity * g.WorkingConsumption * g.ParticipantPercent / 100,
                                                                  .Duration = g.Duration, .ChangeDate = g.CreateTime, .User = g.UserName,
                                                                  .LetterID = vLetterID, .ProjectLetterLibraryID = vProjectLetterLibraryID}).ToList
    End Function

    ''' <summary>The resource title of the library with the given name; a new name adds a title.</summary>
    Private Function GetResourceTitle(ByVal vProjectLetterLibraryID As Integer, ByVal vName As String) As ResourceTitle
        ' The name is passed through NZ before both the lookup and the new title use it.
        Dim lsName = NZ(vName)
        ' The lookup is restricted to the given library, so the same name in another library is a
        ' separate title.
        Dim loTitle = _ObjectContext.ResourceTitles.Where(Function(t) t.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID And t.Code = lsName).FirstOrDefault
        If loTitle Is Nothing Then
            ' The new title is only added to the context. It is stored by the SaveChanges of the
            ' caller that sets it on a working group.
            loTitle = New ResourceTitle With {.ResourceTitle_ID = Guid.NewGuid, .Code = lsName, .ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID}
            _ObjectContext.AddToResourceTitles(loTitle)
        End If
        Return loTitle
    End Function

    Private Function LetterLibraryID(ByVal vLetterID As Integer) As Integer
        ' Single throws when the letter does not exist, which stops an insert or update of a
        ' working group for an unknown letter.
        Return _ObjectContext.Letters.Where(Function(l) l.ID = vLetterID).Select(Function(l) l.ProjektiLitteraNimikkeisto_ID).Single
    End Function

    Public Sub InsertLetterWorkingGroupResource(ByVal voResource As WorkingGroupResource, ByVal vUserID As String)
        ' As with the other inserts, an empty ID is replaced and written back into the caller's
        ' object.
        If voResource.LetterWorkingGroupID = Guid.Empty Then voResource.LetterWorkingGroupID = Guid.NewGuid
        ' The letter ID must be set here, before CopyWorkingGroup, because CopyWorkingGroup reads
        ' it to find the library for the resource title. The user name and creation time are set
        ' only on insert.
        Dim loGroup As New LetterWorkingGroup With {.LitteraWorkingGroup_ID = voResource.LetterWorkingGroupID, .Litterarivi_ID = voResource.LetterID,
                                                    .UserName = NZ(vUserID), .CreateTime = Date.Now}
        ' Copies the resource title and the other editable values from the client object.
        CopyWorkingGroup(voResource, loGroup)
        _ObjectContext.AddToLetterWorkingGroups(loGroup)
        _ObjectContext.SaveChanges()
    End Sub

    Public Sub UpdateLetterWorkingGroupResource(ByVal voResource As WorkingGroupResource)
        ' The stored row keeps its own letter ID, so the resource title is looked up in that
        ' letter's library, and the LetterID sent by the client is not applied.
        Dim loGroup = _ObjectContext.LetterWorkingGroups.Single(Function(g) g.LitteraWorkingGroup_ID = voResource.LetterWorkingGroupID)
        CopyWorkingGroup(voResource, loGroup)
        _ObjectContext.SaveChanges()
    End Sub

    Private Sub CopyWorkingGroup(ByVal voFrom As WorkingGroupResource, ByVal voTo As LetterWorkingGroup)
        ' A changed name points the row at another title, found or newly added, instead of
        ' renaming the title that other rows may share.
        voTo.ResourceTitle = GetResourceTitle(LetterLibraryID(voTo.Litterarivi_ID), voFrom.Name)
        voTo.Amount = voFrom.Amount
        voTo.Unit = NZ(voFrom.Unit)
        ' HoursPerUnit is stored in WorkingConsumption, which ReturnLetterWorkingGroupResources
        ' reads back as HoursPerUnit.
        voTo.WorkingConsumption = voFrom.HoursPerUnit
        voTo.ParticipantPercent = voFrom.ParticipantPercent
        voTo.Duration = voFrom.Duration
    End Sub

    Public Sub DeleteLetterWorkingGroupResource(ByVal voResource As WorkingGroupResource)
        ' Only the ID of the passed resource is used, and the other fields are ignored.
        ExecuteSql("DELETE FROM LitteraWorkingGroup WHERE LitteraWorkingGroup_ID = {0}", voResource.LetterWorkingGroupID)
    End Sub
#End Region

#Region "precursive plan rows"
    Public Function ReturnLetterPrecursivePlanRows(ByVal vLetterID As Integer) As IEnumerable(Of PrecursivePlanBasic)
        ' Rows are ordered by plan date, then by name, and turned into a list before mapping.
        ' TotalSum is quantity times price, for example 12 × 3.5 = 42.
        Return (From p In _ObjectContext.PrecursivePlans Where p.Litterarivi_ID = vLetterID Order By p.PrecursivePlanDate, p.Name).ToList _
               .Select(Function(p) New PrecursivePlanBasic With {.PrecursivePlanID = p.PrecursivePlan_ID, .LetterID = p.Litterarivi_ID, .Name = p.Name,
                                                                 .Quantity = p.Quantity, .Price = p.Price, .PrecursivePlanDate = p.PrecursivePlanDate,
                                                                 .Unit = p.Unit, .TotalSum = p.Quantity * p.Price, .User = p.UserName,
                                                                 .ChangeDate = p.CreateTime}).ToList
    End Function

    Public Sub InsertLetterPrecursivePlan(ByVal voPlan As PrecursivePlanBasic, ByVal vUserID As String)
        ' As with the other inserts, an empty ID is replaced and written back into the caller's
        ' object.
        If voPlan.PrecursivePlanID = Guid.Empty Then voPlan.PrecursivePlanID = Guid.NewGuid
        ' The letter, user name and creation time are set only here, so an update keeps the
        ' original values.
        Dim loPlan As New PrecursivePlan With {.PrecursivePlan_ID = voPlan.PrecursivePlanID, .Litterarivi_ID = voPlan.LetterID,
                                               .UserName = NZ(vUserID), .CreateTime = Date.Now}
        CopyPrecursivePlan(voPlan, loPlan)
        _ObjectContext.AddToPrecursivePlans(loPlan)
        _ObjectContext.SaveChanges()
    End Sub

    Public Sub UpdateLetterPrecursivePlan(ByVal voPlan As PrecursivePlanBasic)
        ' Single throws when no plan has this ID. The letter, user and creation time of the stored
        ' row stay unchanged.
        CopyPrecursivePlan(voPlan, _ObjectContext.PrecursivePlans.Single(Function(p) p.PrecursivePlan_ID = voPlan.PrecursivePlanID))
        _ObjectContext.SaveChanges()
    End Sub

    ''' <summary>
    ''' Shared, because it uses only its two arguments. The name and unit go through NZ, while
    ''' quantity, price and date are copied as they are.
    ''' </summary>
    Private Shared Sub CopyPrecursivePlan(ByVal voFrom As PrecursivePlanBasic, ByVal voTo As PrecursivePlan)
        voTo.Name = NZ(voFrom.Name)
        voTo.Quantity = voFrom.Quantity
        voTo.Price = voFrom.Price
        voTo.PrecursivePlanDate = voFrom.PrecursivePlanDate
        voTo.Unit = NZ(voFrom.Unit)
    End Sub

    Public Sub DeleteLetterPrecursivePlan(ByVal vPrecursivePlanID As Guid)
        ' The plan is deleted by its ID with a SQL statement, without loading it through the
        ' context.
        ExecuteSql("DELETE FROM PrecursivePlan WHERE PrecursivePlan_ID = {0}", vPrecursivePlanID)
    End Sub
#End Region

End Class
