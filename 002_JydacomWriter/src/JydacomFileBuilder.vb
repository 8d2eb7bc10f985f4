' Builds a fixed-width text export of a project's budget. WriteJydacomFile is the only public
' entry: it opens the output file, writes a company row, a currency row, a project row and an
' employer-expense row, and then lets WriteBudgetTaskRows add the rest. For each budget task that
' method writes one T21 row, then a T30 row for each child component, each followed by a T40 row
' for each cost group used by that component's items. Text fields are padded by
' YLETaytaMerkillaOikealta and numbers by YLETaytaMerkillaVasemmalta, and every row reaches the
' disk through WriteLine, which first swaps six accented letters. Every row except the currency
' row carries, in its second field, the length it is padded or summed to, so field widths and that
' code must change together.
Imports Altalin.Enumerations
Imports Altalin.Models
Imports Altalin.Models.Project
Imports System.IO
Imports Altalin.Models.Library

Public Class JydacomFileBuilder

#Region " Methods "

    ''' <summary>
    ''' Returns the 68-character company row: the TY0 tag and the length code 068 in 4-wide fields,
    ''' then the license holder cut to 60 and padded with spaces, so 4 + 4 + 60 = 68 whatever the
    ''' holder's length.
    ''' </summary>
    Private Function WriteCompanyRow(licenseHolder As String) As String

        Dim row As String = ""

        'Company.VendorIdentification()
        row &= YLETaytaMerkillaOikealta("TY0", " ", 4) &
               YLETaytaMerkillaOikealta("068", " ", 4) &
               YLETaytaMerkillaOikealta(Left(licenseHolder, 60), " ", 60)

        Return row
    End Function

    ''' <summary>
    ''' Returns the currency row: the TY2 tag in 4 characters plus the currency text cut or padded
    ''' to exactly 3, making 7 characters. Unlike the other rows it has no length code and no final
    ''' pad.
    ''' </summary>
    Private Function WriteCurrencyRow(calculationCurrency As String) As String
        Dim row As String = ""
        row = YLETaytaMerkillaOikealta("TY2", " ", 4) &
            YLETaytaMerkillaOikealta(Left(calculationCurrency, 3), " ", 3)
        Return row
    End Function

    ''' <summary>
    ''' The project number is cut to 14 characters in a 15-wide field, leaving its separator space.
    ''' The address is appended unpadded, and the final pad to 299 fixes the row length.
    ''' </summary>
    Private Function WriteProjectRow(projectNumber As String, name As String, address As String) As String

        Dim row As String = ""
        row = YLETaytaMerkillaOikealta("T00", " ", 4)

        ' The 299 code matches the final pad below. The fixed fields take 4 + 4 + 15 + 31 = 54
        ' characters, and with an address of up to 35 the content reaches at most 89 before
        ' padding.
        row &= YLETaytaMerkillaOikealta("299", " ", 4)

        'Project.ProjectNumber()
        row &= YLETaytaMerkillaOikealta(Left(projectNumber, 14), " ", 15)

        'Project.Name()
        row &= YLETaytaMerkillaOikealta(Left(name, 30), " ", 31)

        'Project.MiscInfo()
        row &= Left(address, 35)

        row = YLETaytaMerkillaOikealta(row, " ", 299)

        Return row
    End Function

    ''' <summary>
    ''' Builds the 29-character T02 row holding the employer expense percent of the first cost group
    ''' whose Time flag is set. If no group has Time set, or the collection is empty, the row holds
    ''' only the two codes, padded with spaces.
    ''' </summary>
    Private Function WriteEmployerExpencePercentRow(costGroups As Library.CostGroupCollection) As String
        Dim row As String = ""
        row = YLETaytaMerkillaOikealta("T02", " ", 4)
        ' Here the length code sits in a 15-wide field rather than the 4-wide one the other rows
        ' use, so 19 characters are taken and 10 remain for the number.
        row &= YLETaytaMerkillaOikealta("029", " ", 15)

        If costGroups.Count > 0 Then
            For Each costGroup As CostGroup In costGroups
                ' Only the first time-based group counts, because Exit For stops the search and
                ' later time-based groups never change the value.
                If costGroup.Time Then
                    '4 EmployerExpensePercent
                    row &= talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(costGroup.EmployerExpensePercent, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), ".")
                    Exit For
                End If
            Next
        End If

        ' The pad also truncates: a formatted percent longer than 10 characters loses its
        ' rightmost characters.
        row = YLETaytaMerkillaOikealta(row, " ", 29)

        Return row
    End Function

    ''' <summary>
    ''' Writes the task section straight to fileWriter instead of returning text. Tasks come in
    ''' dictionary order, and each task's component and cost rows follow it, so every row appears
    ''' under the task it belongs to. The result is set to OK at the end; any exception from the
    ''' model or the writer propagates to the caller.
    ''' </summary>
    Private Function WriteBudgetTaskRows(fileWriter As StreamWriter, projectModel As ProjectModel) As Result
        Dim tResult As New Result()

        For Each budgetTask As BudgetTask In projectModel.BudgetTaskDictionary.Values

            Dim row As String

            ' T21 layout: tag 4, length code 4, code 11, name 51, unit 6, time per unit 16, then
            ' fourteen 17-wide numbers, which sums to exactly 330.
            row = YLETaytaMerkillaOikealta("T21", " ", 4)
            row &= YLETaytaMerkillaOikealta("330", " ", 4)

            'BudgetTask.Code
            Dim budgetTaskCode As String = Left(budgetTask.Code, 10)
            ' The code is cut to 10 in its 11-wide field, the same cut the T40 rows use.
            row &= YLETaytaMerkillaOikealta(budgetTaskCode, " ", 11)
            'BudgetTask.Name
            row &= YLETaytaMerkillaOikealta(Left(budgetTask.Name, 50), " ", 51)
            'BudgetTask.Unit
            row &= YLETaytaMerkillaOikealta(Left(budgetTask.UnitDefinition.UnitCode, 5), " ", 6)

            'BudgetTask total time per unit
            Dim timePerUnitD As Double = budgetTask.UnitLabor.TimePerUnit
            ' Numbers are right-aligned by padding on the left. YLETaytaMerkillaVasemmalta keeps
            ' the rightmost characters, so a value wider than its field loses its leading digits,
            ' not its decimals. The Replace puts a period in place of whatever separator
            ' YLEPalautaWindowsErotin returns.
            row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(timePerUnitD, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 16)

            ' These are declared with initializers inside the task loop, so each task starts from
            ' zero, and a column whose cost group has no matching breakdown item writes zero.
            Dim materialCostPerUnit As Double = 0
            Dim laborCostPerUnit As Double = 0
            Dim equipmentCostPerUnit As Double = 0
            Dim otherCostPerUnit As Double = 0
            Dim subContractCostPerUnit As Double = 0
            Dim total As Double = 0

            ' Cost groups map to columns by position: the first group fills material, then labor,
            ' equipment, other and subcontract. Groups past the fifth fall through the Select and
            ' are left out of the row and of the total. If several breakdown items share a group's
            ' code, the last one wins.
            For index As Integer = 0 To projectModel.DefaultLibrary.CostGroupDictionary.Values.Count - 1
                Select Case index
                    Case 0
                        For Each unitCostBudgetTaskItem As UnitCostBreakdownItem In budgetTask.UnitCostBreakdown.Values
                            If unitCostBudgetTaskItem.CostGroupCode = projectModel.DefaultLibrary.CostGroupDictionary.Values(index).Code Then
                                ' Example: with CostPerUnit 130 and EmployerExpensePercent 30, 130
                                ' / (100 + 30) * 100 gives 100. The strip applies to whichever
                                ' column a time-based group lands in.
                                If projectModel.DefaultLibrary.CostGroupDictionary.Values(index).Time Then
                                    'Jydacom file needs Labor without EmployerExpenses (when Time == true).
                                    'So repairing CostPerUnit to originalCostPerUnit.
                                    '(x/(100+y))*100 = originalCostPerUnit

                                    materialCostPerUnit = unitCostBudgetTaskItem.UnitCost.CostPerUnit _
                                    / (100 + projectModel.DefaultLibrary.CostGroupDictionary.Values(index).EmployerExpensePercent) * 100
                                Else
                                    materialCostPerUnit = unitCostBudgetTaskItem.UnitCost.CostPerUnit
                                End If
                            End If
                        Next
                    ' The four cases below repeat case 0 exactly except for the variable they
                    ' assign, so a change to the matching or the expense rule has to be made in
                    ' all five.
                    Case 1
                        For Each unitCostBudgetTaskItem As UnitCostBreakdownItem In budgetTask.UnitCostBreakdown.Values
                            If unitCostBudgetTaskItem.CostGroupCode = projectModel.DefaultLibrary.CostGroupDictionary.Values(index).Code Then
                                If projectModel.DefaultLibrary.CostGroupDictionary.Values(index).Time Then
                                    'Jydacom file needs Labor without EmployerExpenses (when Time == true).
                                    'So repairing CostPerUnit to originalCostPerUnit.
                                    '(x/(100+y))*100 = originalCostPerUnit

                                    laborCostPerUnit = unitCostBudgetTaskItem.UnitCost.CostPerUnit _
                                    / (100 + projectModel.DefaultLibrary.CostGroupDictionary.Values(index).EmployerExpensePercent) * 100
                                Else
                                    laborCostPerUnit = unitCostBudgetTaskItem.UnitCost.CostPerUnit
                                End If
                            End If
                        Next
                    Case 2
                        For Each unitCostBudgetTaskItem As UnitCostBreakdownItem In budgetTask.UnitCostBreakdown.Values
                            If unitCostBudgetTaskItem.CostGroupCode = projectModel.DefaultLibrary.CostGroupDictionary.Values(index).Code Then
                                If projectModel.DefaultLibrary.CostGroupDictionary.Values(index).Time Then
                                    'Jydacom file needs Labor without EmployerExpenses (when Time == true).
                                    'So repairing CostPerUnit to originalCostPerUnit.
                                    '(x/(100+y))*100 = originalCostPerUnit

                                    equipmentCostPerUnit = unitCostBudgetTaskItem.UnitCost.CostPerUnit _
                                    / (100 + projectModel.DefaultLibrary.CostGroupDictionary.Values(index).EmployerExpensePercent) * 100
                                Else
                                    equipmentCostPerUnit = unitCostBudgetTaskItem.UnitCost.CostPerUnit
                                End If
                            End If
                        Next
                    Case 3
                        For Each unitCostBudgetTaskItem As UnitCostBreakdownItem In budgetTask.UnitCostBreakdown.Values
                            If unitCostBudgetTaskItem.CostGroupCode = projectModel.DefaultLibrary.CostGroupDictionary.Values(index).Code Then
                                If projectModel.DefaultLibrary.CostGroupDictionary.Values(index).Time Then
                                    'Jydacom file needs Labor without EmployerExpenses (when Time == true).
                                    'So repairing CostPerUnit to originalCostPerUnit.
                                    '(x/(100+y))*100 = originalCostPerUnit

                                    otherCostPerUnit = unitCostBudgetTaskItem.UnitCost.CostPerUnit _
                                    / (100 + projectModel.DefaultLibrary.CostGroupDictionary.Values(index).EmployerExpensePercent) * 100
                                Else
                                    otherCostPerUnit = unitCostBudgetTaskItem.UnitCost.CostPerUnit
                                End If
                            End If
                        Next
                    Case 4
                        For Each unitCostBudgetTaskItem As UnitCostBreakdownItem In budgetTask.UnitCostBreakdown.Values
                            If unitCostBudgetTaskItem.CostGroupCode = projectModel.DefaultLibrary.CostGroupDictionary.Values(index).Code Then
                                If projectModel.DefaultLibrary.CostGroupDictionary.Values(index).Time Then
                                    'Jydacom file needs Labor without EmployerExpenses (when Time == true).
                                    'So repairing CostPerUnit to originalCostPerUnit.
                                    '(x/(100+y))*100 = originalCostPerUnit

                                    subContractCostPerUnit = unitCostBudgetTaskItem.UnitCost.CostPerUnit _
                                    / (100 + projectModel.DefaultLibrary.CostGroupDictionary.Values(index).EmployerExpensePercent) * 100
                                Else
                                    subContractCostPerUnit = unitCostBudgetTaskItem.UnitCost.CostPerUnit
                                End If
                            End If
                        Next
                End Select
            Next

            ' The five per-unit costs follow in position order, each in 17 characters.
            row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(materialCostPerUnit, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
            row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(laborCostPerUnit, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
            row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(equipmentCostPerUnit, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
            row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(otherCostPerUnit, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
            row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(subContractCostPerUnit, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)

            ' The total is summed after the expense strip, so it excludes employer expenses of
            ' time-based groups.
            total = materialCostPerUnit + laborCostPerUnit + equipmentCostPerUnit + otherCostPerUnit + subContractCostPerUnit
            row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(total, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)

            Dim quantity As Double = budgetTask.Quantity
            ' With a nonzero quantity, eight more 17-wide fields follow: each cost, the total and
            ' the time divided by the quantity, then the quantity itself. For example, a labor
            ' cost of 40 and a quantity of 8 gives 5.
            If quantity <> 0 Then
                row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(materialCostPerUnit / quantity, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
                row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(laborCostPerUnit / quantity, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
                row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(equipmentCostPerUnit / quantity, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
                row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(otherCostPerUnit / quantity, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
                row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(subContractCostPerUnit / quantity, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
                row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(total / quantity, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
                row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(timePerUnitD / quantity, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
                row &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(quantity, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
            Else
                ' At this point 194 characters are filled, so the pad adds 136 blanks and the row
                ' reaches the same 330 width as the other branch without dividing by zero.
                row = YLETaytaMerkillaOikealta(row, " ", 330)
            End If

            ' The task row is written before its components so that they follow it in the file.
            WriteLine(fileWriter, row)

            For Each childComponentInstance As ComponentInstance In budgetTask.ChildComponentInstances.Values

                Dim componentRow As String

                ' T30 layout: tag 4, code 438 in 4, template code 11, name 304, unit 8, quantity
                ' 16, unit cost 17 and line cost 17, which fills 381 characters before the final
                ' pad to 438.
                componentRow = YLETaytaMerkillaOikealta("T30", " ", 4)
                ' templateCode is kept for the T40 rows below, which repeat it to link each cost
                ' row to this component.
                Dim templateCode As String = Left(childComponentInstance.Template.Code, 10)

                componentRow &= YLETaytaMerkillaOikealta("438", " ", 4)

                componentRow &= YLETaytaMerkillaOikealta(templateCode, " ", 11)
                ' Only the CR LF pair is replaced, with a case-sensitive search, so a multi-line
                ' template name does not split the row. The name is then cut to 50, and its
                ' 304-wide field pads it with spaces.
                Dim componentName As String = Left((VaihdaMerkit(childComponentInstance.Template.Name, vbCrLf, " ", False)), 50)
                componentRow &= YLETaytaMerkillaOikealta(componentName, " ", 304)
                componentRow &= YLETaytaMerkillaOikealta(Left(childComponentInstance.Template.UnitDefinition.UnitCode, 7), " ", 8)
                Dim componentQuantity As Double = childComponentInstance.Quantity

                componentRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(componentQuantity, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 16)

                componentRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(childComponentInstance.Template.UnitCost.CostPerUnit, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
                ' Line cost is the template's unit cost times this instance's quantity, for
                ' example 12.5 × 4 = 50; no expense strip is applied here.
                componentRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(childComponentInstance.Template.UnitCost.CostPerUnit * childComponentInstance.Quantity, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)

                componentRow = YLETaytaMerkillaOikealta(componentRow, " ", 438)

                WriteLine(fileWriter, componentRow)

                ' Groups are visited in dictionary order, and a T40 row is written only for groups
                ' that at least one child item of this component belongs to.
                For Each costGroup As CostGroup In projectModel.DefaultLibrary.CostGroupDictionary.Values
                    Dim itemQuantity As Double
                    Dim totalCost As Double
                    Dim isPricedByItems As Boolean

                    ' The helper sums the matching items' quantity and cost; when it returns
                    ' False, the ByRef values are not used.
                    If GetItemRowInfoByCostGroupCode(childComponentInstance.ChildItemInstances.Values, costGroup.Code, itemQuantity, totalCost, isPricedByItems) Then

                        Dim pricing As Boolean = costGroup.Time
                        Dim employerExpensePercent As Double = costGroup.EmployerExpensePercent

                        If pricing Then
                            ' This is the same strip as in the task row: a totalCost of 260 with
                            ' 30 percent leaves 200.
                            totalCost = totalCost / (100 + employerExpensePercent) * 100
                        End If

                        ' T40 layout: tag and length code 4 each, then component code, cost group
                        ' code and task code 11 each. The numeric and flag fields that follow
                        ' bring the row to exactly 208 with no final pad, so any width change here
                        ' must keep that sum.
                        Dim costGroupRow As String = YLETaytaMerkillaOikealta("T40", " ", 4)
                        costGroupRow &= YLETaytaMerkillaOikealta("208", " ", 4)
                        costGroupRow &= YLETaytaMerkillaOikealta(templateCode, " ", 11)
                        costGroupRow &= YLETaytaMerkillaOikealta(costGroup.Code, " ", 11)
                        costGroupRow &= YLETaytaMerkillaOikealta(budgetTaskCode, " ", 11)

                        ' This stays 1 for groups without the Time flag.
                        Dim suhdeAikaMinPerYks As Double = 1

                        If pricing Then
                            'SU
                            ' Guarded like the cost per unit below: 0 when the component quantity
                            ' is zero.
                            If componentQuantity <> 0 Then
                                ' Example: an item quantity of 6 on a component quantity of 2
                                ' gives 3.
                                suhdeAikaMinPerYks = itemQuantity / componentQuantity
                            Else
                                suhdeAikaMinPerYks = 0
                            End If
                        End If

                        'SuhdeAikaMinPerYks
                        costGroupRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(suhdeAikaMinPerYks, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 16)


                        costGroupRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(1, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)

                        'SuhdeMaaraYksikkoon
                        Dim suhdeMaaraYksikkoon As Double = itemQuantity
                        ' For time-based groups the field carries the summed item quantity.
                        ' Otherwise it is a flag: 1 when the last matching item has
                        ' PricingWithResources set, 0 when it does not.
                        If Not pricing Then
                            If isPricedByItems Then
                                suhdeMaaraYksikkoon = 1
                            Else
                                suhdeMaaraYksikkoon = 0
                            End If
                        End If
                        costGroupRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(suhdeMaaraYksikkoon, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)

                        'HinnoitteluAikaMinPerYks
                        Dim hinnoitteluAikaMinPerYks As Double = 1
                        ' Example: a totalCost of 200 after the strip, over an item quantity of 5,
                        ' gives 40; groups without the Time flag keep 1.
                        If pricing Then
                            If itemQuantity <> 0 Then
                                ' Guarded because itemQuantity is zero when the matching items all
                                ' have zero quantity.
                                hinnoitteluAikaMinPerYks = totalCost / itemQuantity
                            Else
                                hinnoitteluAikaMinPerYks = 0
                            End If
                        End If
                        costGroupRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(hinnoitteluAikaMinPerYks, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
                        'HinnoitteluAikaMinKaikki
                        costGroupRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(0, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)

                        'HinnoitteluEurYks
                        Dim hinnoitteluEurYks As Double = 0
                        ' This is the cost per component unit: 200 over a component quantity of 4
                        ' gives 50, and a zero quantity leaves 0. The same value is written again
                        ' in a later 17-wide field.
                        If componentQuantity <> 0 Then
                            hinnoitteluEurYks = totalCost / componentQuantity
                        End If

                        costGroupRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(hinnoitteluEurYks, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)
                        'HinnoitteluEurKaikki
                        costGroupRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(totalCost, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)

                        'Kiintio
                        costGroupRow &= " "

                        'KiintioKerroinEur
                        costGroupRow &= YLETaytaMerkillaOikealta("E", " ", 2)

                        'Kiintioaika_min
                        costGroupRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(0, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 10)


                        'Kiintioaika_EUR
                        costGroupRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(hinnoitteluEurYks, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)

                        'Kiintoikertoimet
                        costGroupRow &= YLETaytaMerkillaVasemmalta(talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(suhdeMaaraYksikkoon, 2, False, False, True).Replace(talnotec.Common.Bus.SBFormat.YLEPalautaWindowsErotin(), "."), " ", 17)

                        'SuoriteOsuus
                        costGroupRow &= " "

                        'SuoriteValuutta
                        costGroupRow &= "K"

                        ' The trailing fields are fixed or repeated: a blank, E in 2, zero in 10,
                        ' the per-unit cost and the quantity ratio again, then a blank and K,
                        ' ending the row at character 208.
                        WriteLine(fileWriter, costGroupRow)
                    End If
                Next
            Next
        Next

        ' Nothing in the loops sets another result type, so reaching here always yields OK.
        tResult.ResultType = ResultType.OK

        Return tResult
    End Function

    ''' <summary>
    ''' Sums quantity into itemQuantity, and unit cost times quantity into itemTotalSum, over the
    ''' items whose template cost group code equals costGroupCode. It returns True when at least one
    ''' item matched. Example: quantities 2 and 3 at unit costs 10 and 20 give 5 and 80.
    ''' pricingWithResources is not reset: it keeps the caller's value when nothing matches, and
    ''' otherwise takes the flag of the last matching item.
    ''' </summary>
    Private Function GetItemRowInfoByCostGroupCode(items As ItemInstanceCollection, costGroupCode As String,
                                                   ByRef itemQuantity As Double,
                                                   ByRef itemTotalSum As Double,
                                                   ByRef pricingWithResources As Boolean) As Boolean
        Dim result As Boolean = False
        ' The reset matters because the caller's variables, declared inside its loop without
        ' initializers, keep their values from one cost group to the next.
        itemQuantity = 0
        itemTotalSum = 0

        For Each row As ItemInstance In items
            If row.Template.CostGroupCode = costGroupCode Then
                pricingWithResources = row.PricingWithResources
                itemQuantity += row.Quantity
                itemTotalSum += row.Template.UnitCost.CostPerUnit * row.Quantity
                result = True
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Writes the whole file in a fixed order: company, currency, project and employer-expense
    ''' rows, then the task section. It returns the task section's result, replacing the Result
    ''' created here.
    ''' </summary>
    Public Function WriteJydacomFile(projectModel As ProjectModel, fileName As String, licenseHolder As String) As Result
        Dim result As New Result

        ' The False argument overwrites, so an existing file holds only the new rows.
        Dim fileWriter As New StreamWriter(fileName, False, System.Text.Encoding.GetEncoding(1252))

        Dim companyRow As String = WriteCompanyRow(licenseHolder)
        WriteLine(fileWriter, companyRow)

        ' CalculationCurrency is turned into text with ToString, and WriteCurrencyRow keeps its
        ' first 3 characters.
        Dim currencyRow As String = WriteCurrencyRow(projectModel.ServerConnection.Project.CalculationCurrency.ToString)
        WriteLine(fileWriter, currencyRow)

        Dim projectRow As String = WriteProjectRow(projectModel.ServerConnection.Project.Number,
                                                   projectModel.ServerConnection.Project.Name,
                                                   projectModel.ServerConnection.Project.Address)
        WriteLine(fileWriter, projectRow)

        ' Only the default library's cost groups are used, the same collection that
        ' WriteBudgetTaskRows maps to cost columns.
        Dim employerExpencePercentRow As String = WriteEmployerExpencePercentRow(projectModel.DefaultLibrary.CostGroupDictionary.Values)
        WriteLine(fileWriter, employerExpencePercentRow)

        result = WriteBudgetTaskRows(fileWriter, projectModel)

        ' Close flushes the buffered rows; until then the file on disk may be incomplete.
        fileWriter.Close()
        fileWriter.Dispose()

        Return result
    End Function

    ''' <summary>
    ''' Every row passes through here, so the character swap reaches all rows, including padded text
    ''' fields. Each swap puts one character in place of one, so row widths stay unchanged.
    ''' </summary>
    Private Sub WriteLine(fileWriter As StreamWriter, line As String)
        line = YleVaihdaSkanditWinToDos(line)
        fileWriter.WriteLine(line)
    End Sub

    ''' <summary>
    ''' The writer in WriteJydacomFile uses code page 1252. Chr maps these codes through an ANSI
    ''' code page, and only encoding back through the same page writes them as the byte values given
    ''' here.
    ''' </summary>
    Private Function YleVaihdaSkanditWinToDos(valiTeksti As String) As String
        Dim vEvaTeksti As String = valiTeksti
        ' Each call passes False, so matching is case-sensitive and upper- and lower-case letters
        ' get separate codes; with True, the Ä search would also match ä.
        vEvaTeksti = VaihdaMerkit(vEvaTeksti, "Ä", Chr(142), False)
        vEvaTeksti = VaihdaMerkit(vEvaTeksti, "ä", Chr(132), False)
        vEvaTeksti = VaihdaMerkit(vEvaTeksti, "Ö", Chr(153), False)
        vEvaTeksti = VaihdaMerkit(vEvaTeksti, "ö", Chr(148), False)
        vEvaTeksti = VaihdaMerkit(vEvaTeksti, "Å", Chr(143), False)
        vEvaTeksti = VaihdaMerkit(vEvaTeksti, "å", Chr(134), False)
        YleVaihdaSkanditWinToDos = vEvaTeksti
    End Function

    ''' <summary>
    ''' Replaces every occurrence of valiEtsittava with valiKorvattava, scanning left to right with
    ''' 1-based InStr positions. When vUpperCase is True, the search runs on upper-cased copies, so
    ''' matching ignores case while text outside the matches keeps its own case. After each
    ''' replacement the search resumes just past the inserted text, so a replacement containing the
    ''' search text is not scanned again.
    ''' </summary>
    Private Function VaihdaMerkit(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String, Optional ByVal vUpperCase As Boolean = True) As String
        ' Vaihdetaan merkit, voidaan suorittaa myös UpperCase
        Dim vEvaTeksti As String = valiTeksti
        Dim etsintaAlkaa As Long
        Dim eTeksti2 As String
        Dim etsinnanEtsittava As String
        Dim etsinnanTeksti As String
        Dim etsinnanTekstiOrig As String
        Dim valiPaluuTeksti As String

        If vUpperCase = True Then
            etsinnanEtsittava = UCase(valiEtsittava)
            etsinnanTeksti = UCase(vEvaTeksti)
            etsinnanTekstiOrig = vEvaTeksti
        Else
            etsinnanEtsittava = valiEtsittava
            etsinnanTeksti = vEvaTeksti
            etsinnanTekstiOrig = vEvaTeksti
        End If

        etsintaAlkaa = 1
        Do While InStr(CInt(etsintaAlkaa), etsinnanTeksti, etsinnanEtsittava) <> 0
            etsintaAlkaa = InStr(CInt(etsintaAlkaa), etsinnanTeksti, etsinnanEtsittava)
            ' Example: replacing X with YY in "aXb", the match is at 2. The left part becomes "a"
            ' & "YY", and the right part keeps 3 - 2 - 1 + 1 = 1 character, "b", giving "aYYb";
            ' the next search starts at 4.
            valiPaluuTeksti = Left(etsinnanTekstiOrig, etsintaAlkaa - 1) & valiKorvattava
            eTeksti2 = Right(etsinnanTekstiOrig, Len(vEvaTeksti) - etsintaAlkaa - Len(valiEtsittava) + 1)
            vEvaTeksti = valiPaluuTeksti & eTeksti2
            etsintaAlkaa = etsintaAlkaa + Len(valiKorvattava)
            ' Both copies are refreshed because positions shift whenever the replacement and the
            ' search text differ in length.
            etsinnanTekstiOrig = vEvaTeksti
            If vUpperCase = True Then
                etsinnanTeksti = UCase(vEvaTeksti)
            Else
                etsinnanTeksti = vEvaTeksti
            End If
        Loop
        VaihdaMerkit = vEvaTeksti
    End Function

    ''' <summary>
    ''' Left-aligns: appends valiMerkki until the text is at least valiPituus long, then Left cuts
    ''' it to valiPituus. For example, ("TY0", " ", 4) gives "TY0 ", and a 70-character holder in a
    ''' 60 field keeps its first 60.
    ''' </summary>
    Private Function YLETaytaMerkillaOikealta(valiTeksti As String, valiMerkki As String, valiPituus As Integer) As String
        Dim vEvaTeksti As String = valiTeksti

        While Len(vEvaTeksti) < valiPituus
            vEvaTeksti = vEvaTeksti & valiMerkki
        End While
        YLETaytaMerkillaOikealta = Left(vEvaTeksti, valiPituus)
    End Function

    ''' <summary>
    ''' Right-aligns: prepends valiMerkki until the width is reached, then Right keeps the last
    ''' valiPituus characters. For example, "12.50" in 16 gets 11 leading spaces, and an overlong
    ''' value loses characters from its start.
    ''' </summary>
    Private Function YLETaytaMerkillaVasemmalta(valiTeksti As String, valiMerkki As String, valiPituus As Integer) As String
        Dim vEvaTeksti As String = valiTeksti

        While Len(vEvaTeksti) < valiPituus
            vEvaTeksti = valiMerkki & vEvaTeksti
        End While
        YLETaytaMerkillaVasemmalta = Right(vEvaTeksti, valiPituus)
    End Function

#End Region
End Class
