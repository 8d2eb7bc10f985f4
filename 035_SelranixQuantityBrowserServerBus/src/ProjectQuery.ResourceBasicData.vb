' Fills component objects with schedule, procurement and budget codes, names and dates taken from
' a project's production data, and builds per-resource summary rows for a project, optionally with
' costs and their share of the project total. Both methods read through the shared _ObjectContext.
' FillComponentProductionLetter loads the project's rows once and then matches them to each
' component in memory. ReturnProjectResourceBasicData queries the resource summaries and, when
' prices are wanted, calls ReturnProjectTotals to derive each row's percentage.
#Region " Using "

Imports Selranix.QuantityBrowser.Server.Model

#End Region

Partial Public Class ProjectQuery
    Implements IDisposable

#Region " Fields "

#End Region

#Region " Private "

    ''' <summary>
    ''' Changes the passed components in place. Components with no matching rows, or with no rows of
    ''' a given library type, keep their existing values for those fields.
    ''' </summary>
    Private Sub FillComponentProductionLetter(ProjectID As Integer, voComponents As List(Of ComponentDetailed))

        ' The production data is fetched once for the whole project, and every later filter runs
        ' against this in-memory list rather than the database.
        Dim ComponentProductionLetters = (From re In _ObjectContext.fntbComponentProductionData(ProjectID) Select re).ToList()
        If ComponentProductionLetters.Count > 0 Then

            For Each voComponent In voComponents

                ' vOrig is a deferred query, so each Count call and each filter below re-scans
                ' ComponentProductionLetters for this component.
                Dim vOrig = (From re In ComponentProductionLetters Where re.Maararivi_ID = voComponent.ComponentID)
                If vOrig.Count > 0 Then

                    'Schedules
                    Dim vSched = (From re In vOrig
                                  Where re.NimikkeistoTyyppi = CommonType.LetterLibraryType.Scheduling
                                  Select re)
                    If vSched.Count > 0 Then
                        ' Codes are de-duplicated and joined with ";". For example, scheduling
                        ' rows with codes A, A and B give "A;B" and set
                        ' ScheduleLowerLinkDifferent, because there are two distinct codes. A
                        ' single distinct code leaves the flag as it was rather than setting it to
                        ' False.
                        Dim vCodes = (From re In vSched Select re.Tunnus).Distinct
                        voComponent.ScheduleCode = String.Join(";", vCodes)
                        If vCodes.Count > 1 Then
                            voComponent.ScheduleLowerLinkDifferent = True
                        End If

                        Dim vNames = (From re In vSched Select re.Selite).Distinct
                        voComponent.ScheduleName = String.Join(";", vNames)

                        ' Min and Max over nullable dates skip nulls. If every row's date is null,
                        ' HasValue is false and the component's date is left unchanged. .Date
                        ' drops the time of day.
                        Dim vStart = (From re In vSched Select re.StartDate).Min
                        If vStart.HasValue Then
                            voComponent.ScheduleStartDate = vStart.Value.Date
                        End If

                        Dim vEnd = (From re In vSched Select re.EndDate).Max
                        If vEnd.HasValue Then
                            voComponent.ScheduleEndDate = vEnd.Value.Date
                        End If

                    End If

                    'Procurement
                    Dim vProc = (From re In vOrig
                                 Where re.NimikkeistoTyyppi = CommonType.LetterLibraryType.Procurement
                                 Select re)
                    ' Procurement is handled like scheduling but carries no dates.
                    If vProc.Count > 0 Then
                        Dim vCodes = (From re In vProc Select re.Tunnus).Distinct
                        voComponent.ProcurementCode = String.Join(";", vCodes)
                        If vCodes.Count > 1 Then
                            voComponent.ProcurementLowerLinkDifferent = True
                        End If
                        Dim vNames = (From re In vProc Select re.Selite).Distinct
                        voComponent.ProcurementName = String.Join(";", vNames)
                    End If

                    'Budgeting
                    Dim vBudg = (From re In vOrig
                                 Where re.NimikkeistoTyyppi = CommonType.LetterLibraryType.Budget
                                 Select re)
                    ' Budget follows the same pattern as procurement.
                    If vBudg.Count > 0 Then
                        Dim vCodes = (From re In vBudg Select re.Tunnus).Distinct
                        voComponent.BudgetCode = String.Join(";", vCodes)
                        If vCodes.Count > 1 Then
                            voComponent.BudgetLowerLinkDifferent = True
                        End If
                        Dim vNames = (From re In vBudg Select re.Selite).Distinct
                        voComponent.BudgetName = String.Join(";", vNames)
                    End If
                End If
            Next

        End If

    End Sub

#End Region

#Region " Public "

    ''' <summary>
    ''' Rows are sorted by ClassCode, then Name, then Unit in both branches.
    ''' </summary>
    Public Function ReturnProjectResourceBasicData(ProjectID As Integer, vReturnPricesAndHours As Boolean) As List(Of ResourceBasic)

        Dim ResourceBasic As List(Of ResourceBasic)

        If vReturnPricesAndHours Then
            ResourceBasic = (From re In _ObjectContext.QResourceBasicSummaries
                             Where re.Project_ID = ProjectID
                             Order By re.ClassCode, re.Name, re.Unit
                             Select New ResourceBasic With {.ClassCode = re.ClassCode,
                                .Name = re.Name, .Quantity = re.Quantity, .Unit = re.Unit, .TotalCost = re.TotalPrice}).ToList

        Else
            ' Without prices, only resources with a zero CostClassLabor are listed, and
            ' TotalCost is left unset.
            ResourceBasic = (From re In _ObjectContext.QResourceBasicSummaries
                             Where re.Project_ID = ProjectID AndAlso re.CostClassLabor = 0
                             Order By re.ClassCode, re.Name, re.Unit
                             Select New ResourceBasic With {.ClassCode = re.ClassCode,
                                .Name = re.Name, .Quantity = re.Quantity, .Unit = re.Unit}).ToList
        End If

        If vReturnPricesAndHours Then
            Dim vPT = ReturnProjectTotals(ProjectID)
            For Each vRe In ResourceBasic
                If vPT.HasTotalPrice Then
                    ' Share of the project total. For example, TotalCost 2500 against
                    ' TotalPriceIncSoc 10000 gives 25.0. When HasTotalPrice is false, CostPercent
                    ' is not assigned for any row.
                    vRe.CostPercent = vRe.TotalCost / vPT.TotalPriceIncSoc * 100.0
                End If
            Next
        End If

        Return ResourceBasic

    End Function

#End Region

End Class
