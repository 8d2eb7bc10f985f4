' Fills BuildingElementDetailed, ComponentDetailed and ResourceDetailed lists in place with
' scheduling, procurement, budget and space data for one project. Each method calls one
' project-scoped table function on _ObjectContext once and loads its rows into memory. It then
' matches rows to each item by ID and joins their text values into delimited strings on that item.
' The methods share only the context and change nothing but the items passed in.
Imports Selranix.QuantityBrowser.Server.Model

Partial Public Class ProjectQuery
    Implements IDisposable

    Private Sub FillBuildingElementProductionLetter(ProjectID As Integer, voBuildingElements As List(Of BuildingElementDetailed))
        ' ToList runs the table function once, so the per-element filtering below works on
        ' in-memory rows and does not query again for each element.
        Dim loQueyResult = _ObjectContext.fntbBuildingElementProductionData(ProjectID).Select(Function(lc) lc).ToList
        If loQueyResult.Count > 0 Then
            For Each aobj In voBuildingElements
                Dim loObject = aobj
                ' Rows are matched by Rakenne_ID, and each of the three letter library types below
                ' is taken from this same subset.
                Dim loScheduleQueryResult = loQueyResult.Where(Function(lc) lc.Rakenne_ID = loObject.BuildingElementID)
                If loScheduleQueryResult.Count > 0 Then
                    Dim loScheduleResult = loScheduleQueryResult.Where(Function(lc) lc.NimikkeistoTyyppi = CommonType.LetterLibraryType.Scheduling).Select(Function(lc) lc)
                    If loScheduleResult.Count > 0 Then
                        ' Codes are made distinct before joining, so rows "A","A","B" give
                        ' ScheduleCode "A;B". The flag is set because two codes remain.
                        Dim loCodes = loScheduleResult.Select(Function(lc) lc.Tunnus).Distinct
                        loObject.ScheduleCode = String.Join(";", loCodes)
                        If loCodes.Count > 1 Then
                            ' These LowerLinkDifferent flags are only ever set to True here and
                            ' never cleared.
                            loObject.ScheduleLowerLinkDifferent = True
                        End If
                        ' Names are made distinct on their own, so their order need not line up
                        ' with the codes joined above.
                        Dim loNames = loScheduleResult.Select(Function(lc) lc.Selite).Distinct
                        loObject.ScheduleName = String.Join(";", loNames)
                        ' Min skips null start dates and gives Nothing only when every start date
                        ' is null. In that case ScheduleStartDate keeps its previous value.
                        Dim loDates = loScheduleResult.Select(Function(lc) lc.StartDate).Min
                        If loDates.HasValue Then
                            ' .Date drops the time of day, so only the calendar date is stored.
                            loObject.ScheduleStartDate = loDates.Value.Date
                        End If
                        ' The end date uses Max, so the stored range runs from the earliest start
                        ' to the latest end among the scheduling rows.
                        loDates = loScheduleResult.Select(Function(lc) lc.EndDate).Max
                        If loDates.HasValue Then
                            loObject.ScheduleEndDate = loDates.Value.Date
                        End If
                    End If
                    ' Procurement and budget store codes and names only, with no dates.
                    Dim loProcurementResult = loScheduleQueryResult.Where(Function(lc) lc.NimikkeistoTyyppi = CommonType.LetterLibraryType.Procurement).Select(Function(lc) lc)
                    If loProcurementResult.Count > 0 Then
                        Dim loCodes = loProcurementResult.Select(Function(lc) lc.Tunnus).Distinct
                        loObject.ProcurementCode = String.Join(";", loCodes)
                        If loCodes.Count > 1 Then
                            loObject.ProcurementLowerLinkDifferent = True
                        End If
                        Dim loNames = loProcurementResult.Select(Function(lc) lc.Selite).Distinct
                        loObject.ProcurementName = String.Join(";", loNames)
                    End If
                    Dim loBudgetResult = loScheduleQueryResult.Where(Function(lc) lc.NimikkeistoTyyppi = CommonType.LetterLibraryType.Budget).Select(Function(lc) lc)
                    If loBudgetResult.Count > 0 Then
                        Dim loCodes = loBudgetResult.Select(Function(lc) lc.Tunnus).Distinct
                        loObject.BudgetCode = String.Join(";", loCodes)
                        If loCodes.Count > 1 Then
                            loObject.BudgetLowerLinkDifferent = True
                        End If
                        Dim loNames = loBudgetResult.Select(Function(lc) lc.Selite).Distinct
                        loObject.BudgetName = String.Join(";", loNames)
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub FillBuildingElementSpaceData(ProjectID As Integer, voBuildingElements As List(Of BuildingElementDetailed))
        Dim loResult = _ObjectContext.fntbBuildingElementSpaceCodes(ProjectID).Select(Function(s) s).ToList
        If loResult.Count > 0 Then
            For Each aobj In voBuildingElements
                Dim loObject = aobj
                ' Space rows are not made distinct and are joined with "; ", unlike the ";" used
                ' for letter codes.
                Dim lnDetails = loResult.Where(Function(lc) lc.Rakenne_ID = loObject.BuildingElementID)
                Dim loCodes = lnDetails.Select(Function(s) s.Tila)
                ' SpaceCode is written for every element once any row exists for the project, even
                ' when none of them matches that element.
                loObject.SpaceCode = String.Join("; ", loCodes)
            Next
        End If
    End Sub

    Private Sub FillComponentSpaceData(ProjectID As Integer, voComponents As List(Of ComponentDetailed))
        Dim loResult = _ObjectContext.fntbComponentSpaceCodes(ProjectID).Select(Function(s) s).ToList
        If loResult.Count > 0 Then
            For Each aobj In voComponents
                Dim loObject = aobj
                Dim lnDetails = loResult.Where(Function(lc) lc.Maararivi_ID = loObject.ComponentID)
                Dim loCodes = lnDetails.Select(Function(s) s.Tila)
                loObject.SpaceCode = String.Join("; ", loCodes)
            Next
        End If
    End Sub

    Private Sub FillResourceSpaceData(ProjectID As Integer, voResources As List(Of ResourceDetailed))
        Dim loResult = _ObjectContext.fntbComponentSpaceCodes(ProjectID).Select(Function(s) s).ToList
        If loResult.Count > 0 Then
            For Each aobj In voResources
                Dim loObject = aobj
                ' Resources are matched on their Component_ID against the component space rows. A
                ' resource therefore gets the same SpaceCode as its component.
                Dim lnDetails = loResult.Where(Function(lc) lc.Maararivi_ID = loObject.Component_ID)
                Dim loCodes = lnDetails.Select(Function(s) s.Tila)
                loObject.SpaceCode = String.Join("; ", loCodes)
            Next
        End If
    End Sub

End Class
