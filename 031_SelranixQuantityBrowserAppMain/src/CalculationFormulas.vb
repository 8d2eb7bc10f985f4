' Static formulas that derive schedule, resource, procurement, plan and budget figures from model
' objects, grouped in nested classes by the model type they serve. Each ratio tests its divisor
' with a numeric If, and when that divisor is zero it returns 0 instead of dividing. Several pairs
' undo one another: capacity and duration on a schedule letter, total hours and duration on a
' resource, and price and total sum on a plan. Collection sums convert each item to Decimal, add
' them up and return the total as Double. Only CompareQuantities applies any rounding.
Imports Selranix.QuantityBrowser.Server.Model
Imports ServerModel = Selranix.QuantityBrowser.Server.Model
Imports Talnotec.Common.Bus

Public Class CalculationFormulas

    Public Class CommonFormulas

        ''' <summary>
        ''' Both values go through SBFormat.SBRound with 6 before comparing, so only the rounded
        ''' values decide the result. Equal gives 0, a larger first value gives 1, and a smaller
        ''' first value gives 2 rather than a negative number, so callers must test for 2.
        ''' </summary>
        Public Shared Function CompareQuantities(ByVal vQ1 As Double, ByVal vQ2 As Double) As Integer

            Dim Quantity = SBFormat.SBRound(vQ1, 6)
            Dim KuaQuantity = SBFormat.SBRound(vQ2, 6)

            If Quantity = KuaQuantity Then
                Return 0
            ElseIf Quantity > KuaQuantity Then
                Return 1
            Else
                Return 2
            End If

        End Function

    End Class

    Public Class ScheduleLetter

        ''' <summary>
        ''' A numeric If treats zero capacity as False, so the result stays 0 instead of dividing by
        ''' zero. For example, quantity 120 and capacity 40 give 3.
        ''' </summary>
        Public Shared Function CalculateTv(ByVal voScheduleLetter As ServerModel.ScheduleLetter) As Double
            Dim voResult As Double = 0
            If voScheduleLetter.Capacity Then
                voResult = voScheduleLetter.Quantity / voScheduleLetter.Capacity
            End If

            Return voResult
        End Function

        ''' <summary>
        ''' Total hours are quantity times working consumption. For example, 10 units at 1.5 give
        ''' 15, and CalculateWorkingConsumption divides the same way back.
        ''' </summary>
        Public Shared Function CalculateTotalHours(ByVal voScheduleLetter As ServerModel.ScheduleLetter) As Double
            Return voScheduleLetter.Quantity * voScheduleLetter.WorkingConsumption
        End Function

        ''' <summary>
        ''' Each resource's TotalHours is converted to Decimal before summing, and an empty sequence
        ''' gives 0.
        ''' </summary>
        Public Shared Function CalculateTotalHours(ByVal voResources As IEnumerable(Of ServerModel.WorkingGroupResource)) As Double
            Return voResources.Sum(Function(r) CDec(r.TotalHours))
        End Function

        ''' <summary>
        ''' Computes the same product as the schedule letter overload of CalculateTotalHours.
        ''' </summary>
        Public Shared Function CalculateTotalHoursPlanner(ByVal voScheduleLetter As ServerModel.ScheduleLetter) As Double
            Return voScheduleLetter.Quantity * voScheduleLetter.WorkingConsumption
        End Function


        ''' <summary>
        ''' Spreads KuaTotalHours over the quantity, so 30 hours over 12 units give 2.5. A zero
        ''' quantity returns 0.
        ''' </summary>
        Public Shared Function CalculateKuaWorkingConsumption(ByVal voScheduleLetter As ServerModel.ScheduleLetter) As Double
            Dim voResult As Double = 0
            If voScheduleLetter.Quantity Then
                voResult = voScheduleLetter.KuaTotalHours / voScheduleLetter.Quantity
            End If
            Return voResult
        End Function

        ''' <summary>
        ''' Uses the same quantity over capacity ratio as CalculateTv and is the inverse of
        ''' CalculateCapacity. Quantity 120 and capacity 40 give duration 3, and duration 3 gives
        ''' capacity 40 back.
        ''' </summary>
        Public Shared Function CalculateDuration(ByVal voScheduleLetter As ServerModel.ScheduleLetter) As Double
            Dim voResult As Double = 0
            If voScheduleLetter.Capacity Then
                voResult = voScheduleLetter.Quantity / voScheduleLetter.Capacity
            End If
            Return voResult
        End Function

        Public Shared Function CalculateCapacity(ByVal voScheduleLetter As ServerModel.ScheduleLetter) As Double
            Dim voResult As Double = 0
            ' A zero duration leaves the capacity at 0.
            If voScheduleLetter.Duration Then
                voResult = voScheduleLetter.Quantity / voScheduleLetter.Duration
            End If
            Return voResult
        End Function

        ''' <summary>
        ''' Working consumption is the summed resource hours per unit of quantity. For example,
        ''' resources of 10 and 20 hours over 15 units give 2. A zero quantity returns 0 without
        ''' enumerating the resources.
        ''' </summary>
        Public Shared Function CalculateWorkingConsumption(ByVal voScheduleLetter As ServerModel.ScheduleLetter, ByVal voResources As IEnumerable(Of ServerModel.WorkingGroupResource)) As Double
            Dim voResult As Double = 0
            If voScheduleLetter.Quantity Then
                voResult = voResources.Sum(Function(resource) CDec(resource.TotalHours)) / voScheduleLetter.Quantity
            End If
            Return voResult
        End Function

    End Class

    Public Class WorkingGroupResource

        ''' <summary>
        ''' A zero shift length falls back to 8, so every formula here that calls this treats an
        ''' unset shift as 8 hours. Any other value, including a negative one, passes through
        ''' unchanged.
        ''' </summary>
        Public Shared Function GetShiftHours(ByVal vShiftHours As Double) As Double
            Dim voResult = vShiftHours
            If voResult = 0 Then voResult = 8
            Return voResult
        End Function

        ''' <summary>
        ''' One shift's hours for each unit of the letter's duration. For example, duration 5 with
        ''' shift 0 gives 5 * 8 = 40.
        ''' </summary>
        Public Shared Function CalculateTotalHours(ByVal voScheduleLetter As ServerModel.ScheduleLetter, ByVal vShiftHours As Double) As Double
            vShiftHours = GetShiftHours(vShiftHours)

            Return vShiftHours * voScheduleLetter.Duration

        End Function


        ''' <summary>
        ''' Dividing by 100 / ParticipantPercent is the same as multiplying by the percentage as a
        ''' fraction. Duration 5, shift 0 (so 8), amount 2 and percent 50 give 5 * 16 / 2 = 40. A
        ''' zero percentage is caught by the guard and returns 0.
        ''' </summary>
        Public Shared Function CalculateTotalHoursComplex(ByVal voResource As ServerModel.WorkingGroupResource, ByVal vShiftHours As Double) As Double
            Dim voResult As Double = 0
            vShiftHours = GetShiftHours(vShiftHours)

            If voResource.ParticipantPercent Then
                voResult = voResource.Duration * (vShiftHours * voResource.Amount) / (100 / voResource.ParticipantPercent)
            End If

            Return voResult
        End Function

        ''' <summary>
        ''' Gives the same value as CalculateTotalHoursComplex by multiplying by percent / 100
        ''' directly. A zero percentage makes the product 0, so no guard is needed.
        ''' </summary>
        Public Shared Function CalculateTotalHours2(ByVal voResource As ServerModel.WorkingGroupResource, ByVal vShiftHours As Double) As Double
            vShiftHours = GetShiftHours(vShiftHours)
            Return voResource.Duration * vShiftHours * voResource.Amount * (voResource.ParticipantPercent / 100)
        End Function

        ''' <summary>
        ''' This resource's hours per unit of the letter's quantity; a zero quantity returns 0.
        ''' </summary>
        Public Shared Function CalculateHoursPerUnit(ByVal voResource As ServerModel.WorkingGroupResource, ByVal voScheduleLetter As ServerModel.ScheduleLetter) As Double
            Dim voResult As Double = 0
            If voScheduleLetter.Quantity Then
                voResult = voResource.TotalHours / voScheduleLetter.Quantity
            End If
            Return voResult
        End Function

        ''' <summary>
        ''' Performs the same calculation as CalculateHoursPerUnit.
        ''' </summary>
        Public Shared Function CalculateHoursPerUnit2(ByVal voResource As ServerModel.WorkingGroupResource, ByVal voLetter As ServerModel.ScheduleLetter) As Double
            Dim voResult As Double = 0
            If voLetter.Quantity Then
                voResult = voResource.TotalHours / voLetter.Quantity
            End If
            Return voResult
        End Function

        ''' <summary>
        ''' Recovers duration from total hours, undoing CalculateTotalHoursComplex. Total hours 40,
        ''' shift 8, amount 2 and percent 50 give (100 / 50) * (40 / 16) = 5. Both shift times
        ''' amount and the percentage must be nonzero, or 0 is returned.
        ''' </summary>
        Public Shared Function CalculateDuration(ByVal voResource As ServerModel.WorkingGroupResource, ByVal vShiftHours As Double) As Double
            Dim voResult As Double = 0
            vShiftHours = GetShiftHours(vShiftHours)

            Dim denominator = vShiftHours * voResource.Amount
            If denominator Then
                If voResource.ParticipantPercent Then
                    voResult = (100 / voResource.ParticipantPercent) * (voResource.TotalHours / denominator)
                End If
            End If

            Return voResult
        End Function

    End Class

    Public Class ProcurementLetter

        ''' <summary>
        ''' Sums each plan's TotalSum through Decimal, and an empty sequence gives 0.
        ''' </summary>
        Public Shared Function CalculatePreliminaryPlanTotalSum(ByVal voPlans As IEnumerable(Of PrecursivePlanBasic)) As Double
            Return voPlans.Sum(Function(voPlan) CDec(voPlan.TotalSum))
        End Function

        ''' <summary>
        ''' A positive result means the Kua total exceeds the preliminary plan total. Both are read
        ''' from the letter as stored, so they must be calculated before this.
        ''' </summary>
        Public Shared Function CalculateDifferenceTotalSum(ByVal voLetter As ServerModel.ProcurementLetter) As Double
            Return voLetter.KuaTotalSum - voLetter.PreliminaryPlanTotalSum
        End Function

        ''' <summary>
        ''' Sums TotalSum over the component location cost items, giving 0 when there are none.
        ''' </summary>
        Public Shared Function CalculateKuaTotalSum(ByVal voLetter As ServerModel.ProcurementLetter, ByVal voCostItems As IEnumerable(Of LetterConnectComponentLocation)) As Double
            Return voCostItems.Sum(Function(costitem) costitem.TotalSum)
        End Function

        ''' <summary>
        ''' Does the same sum for resource location cost items.
        ''' </summary>
        Public Shared Function CalculateKuaTotalSum(ByVal voLetter As ServerModel.ProcurementLetter, ByVal voCostItems As IEnumerable(Of LetterConnectResourceLocation)) As Double
            Return voCostItems.Sum(Function(costitem) costitem.TotalSum)
        End Function

    End Class

    Public Class PrecursivePlan

        ''' <summary>
        ''' Unit price is total sum over quantity, and a zero quantity gives 0. Quantity 4 with
        ''' total 100 gives 25, and CalculateTotalSum turns 4 * 25 back into 100.
        ''' </summary>
        Public Shared Function CalculatePrice(ByVal voPlan As PrecursivePlanBasic) As Double
            Dim voResult As Double = 0
            If voPlan.Quantity Then
                voResult = voPlan.TotalSum / voPlan.Quantity
            End If
            Return voResult
        End Function

        Public Shared Function CalculateTotalSum(ByVal voPlan As PrecursivePlanBasic) As Double
            Return voPlan.Quantity * voPlan.Price
        End Function

    End Class

    Public Class BudgetLetter

        ''' <summary>
        ''' These are the budget letter counterparts of the procurement letter sums: the total of
        ''' TotalSum over the given cost items, or 0 when empty.
        ''' </summary>
        Public Shared Function CalculateKuaTotalSum(ByVal voLetter As ServerModel.BudgetLetter, ByVal voCostItems As IEnumerable(Of LetterConnectComponentLocation)) As Double
            Return voCostItems.Sum(Function(costitem) costitem.TotalSum)
        End Function

        Public Shared Function CalculateKuaTotalSum(ByVal voLetter As ServerModel.BudgetLetter, ByVal voCostItems As IEnumerable(Of LetterConnectResourceLocation)) As Double
            Return voCostItems.Sum(Function(costitem) costitem.TotalSum)
        End Function

    End Class

End Class
