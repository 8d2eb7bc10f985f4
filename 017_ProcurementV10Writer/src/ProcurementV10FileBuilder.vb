' Exports a project's generic task assignments with Aspose.Cells into a one-sheet Excel 97-2003
' workbook: a header row, then data rows. WriteProcurementV10File creates the workbook and names
' the sheet from the project number and name. It then calls WriteHeaderRow and
' WriteAssignmentRows, and auto-fits and saves last. WriteAssignmentRows calls
' WriteAssignmentSingleRow in a loop and passes each returned ExtraCostRowType into the next call,
' so an assignment can produce a second, employer expense row. ColIndex gives every column its
' position for both writers, which keeps header and data aligned.
Imports Aspose.Cells
Imports RaldeVo
Imports Altalin
Imports Altalin.Models

Public Class ProcurementV10FileBuilder

    ''' <summary>
    ''' Tells WriteAssignmentSingleRow which kind of row it is writing, and is also its return value
    ''' telling the caller whether another row must follow.
    ''' </summary>
    Public Enum ExtraCostRowType
        None
        EmployerExpenses
    End Enum

    ''' <summary>
    ''' Member order is column order: Littera is 0 and ProcurementEndDate is 28. Inserting or moving
    ''' a member shifts every later column in both the header and the data rows.
    ''' </summary>
    Private Enum ColIndex
        Littera
        LitteranNimi
        Tehtava
        TehtavanNimi
        Hankinta
        Hankintanimi
        Skoodi   ' template code
        Suorite
        Smaara
        Syksikko
        PL
        Panosryhma
        Panosnro
        Panosnimi
        Menekki
        HukkaPros
        Panosmaara
        Pyks
        Hinta
        Val
        Ryhma
        ID
        Hanke
        Versio
        Alakohde
        SijMaara
        ProcurementLevel
        ProcurementStartDate
        ProcurementEndDate
    End Enum


    ''' <summary>
    ''' The returned Result is created new and is returned without being changed, so callers get the
    ''' same object whatever was written.
    ''' </summary>
    Public Function WriteProcurementV10File(projectModel As Models.Project.ProjectModel, fileName As String) As Result
        Dim vResult = New Result
        Dim vWorkbook As Workbook = ExcelUtils.CreateWorkbook(FileFormatType.Excel97To2003)
        Dim vName As String = projectModel.ServerConnection.Project.Number & "_" & projectModel.ServerConnection.Project.Name
        Dim vWorksheet As Worksheet = ExcelUtils.RenameAddWorksheet(vWorkbook, 0, vName)
        WriteHeaderRow(vWorksheet)
        WriteAssignmentRows(vWorksheet, projectModel)
        ' Runs after all rows are written, so column widths also fit the data and not just the
        ' header texts.
        vWorksheet.AutoFitColumns()
        ExcelUtils.SaveFile(vWorkbook, fileName)
        Return vResult
    End Function

    ''' <summary>
    ''' Writes the column titles at row index 1; WriteAssignmentRows starts the data at index 2 so
    ''' it does not overwrite them.
    ''' </summary>
    Private Sub WriteHeaderRow(v10worksheet As Worksheet)
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Littera, 1, "littera")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.LitteranNimi, 1, "litteran nimi")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Tehtava, 1, "tehtava")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.TehtavanNimi, 1, "tehtavan nimi")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Hankinta, 1, "hankinta")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Hankintanimi, 1, "hankintanimi")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Skoodi, 1, "skoodi")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Suorite, 1, "suorite")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Smaara, 1, "smaara")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Syksikko, 1, "syksikko")

        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.PL, 1, "PL")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Panosryhma, 1, "panosryhma")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Panosnro, 1, "panosnro")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Panosnimi, 1, "panosnimi")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Menekki, 1, "menekki")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.HukkaPros, 1, "hukka%")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Panosmaara, 1, "panosmaara")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Pyks, 1, "pyks")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Hinta, 1, "hinta")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Val, 1, "val")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Ryhma, 1, "ryhma")

        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.ID, 1, "ID")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Hanke, 1, "hanke")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Versio, 1, "versio")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Alakohde, 1, "alakohde")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.SijMaara, 1, "*||")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.ProcurementLevel, 1, "hankintatyyppi")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.ProcurementStartDate, 1, "alku")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.ProcurementEndDate, 1, "loppu")

    End Sub

    Private Sub WriteAssignmentRows(v10worksheet As Worksheet, projectModel As Models.Project.ProjectModel)
        ' Shared across all assignments and advanced once per written row, so extra rows push
        ' later assignments down.
        Dim vRowIndex As Integer = 2
        For Each assignment As Models.Project.GenericTaskAssignment In projectModel.GenericTaskAssignmentDictionary.Values
            ' write row for assignment itself and also possible continuous extra rows for employer expenses which apply to item level and above, but not procurement level.
            ' However,  procurement level may be specified in the assignment, so we follow the assignment
            Dim vExtraCostRowType = ExtraCostRowType.None
            ' The first call passes None. If that row needs an employer expense row, it returns
            ' EmployerExpenses and the loop runs once more with that value. The second call always
            ' returns None, so each assignment gives at most two rows.
            Do
                vExtraCostRowType = WriteAssignmentSingleRow(v10worksheet, projectModel, assignment, vRowIndex, vExtraCostRowType)
                vRowIndex += 1
            Loop While vExtraCostRowType <> ExtraCostRowType.None
        Next
    End Sub

    ''' <summary>
    ''' Fills every column for one row at rowIndex; the extra row repeats the assignment's values
    ''' except for the PL code and the price.
    ''' </summary>
    Private Function WriteAssignmentSingleRow(v10worksheet As Worksheet, projectModel As Models.Project.ProjectModel, genericTaskAssignment As Models.Project.GenericTaskAssignment, rowIndex As Integer, rowType As ExtraCostRowType) As ExtraCostRowType
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Littera, rowIndex, genericTaskAssignment.Assignments.GetGroupCode("BUDGET"))
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.LitteranNimi, rowIndex, genericTaskAssignment.Assignments.GetGroupDescription("BUDGET"))
        ' V10 does not know the budget task level nor procurement task level, so model will not export those columns
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Tehtava, rowIndex, "")
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.TehtavanNimi, rowIndex, "")
        ' Procurement code and description are read from the assignment's "PROCUREMENT" group,
        ' just as the littera columns use "BUDGET".
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Hankinta, rowIndex, genericTaskAssignment.Assignments.GetGroupCode("PROCUREMENT"))
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Hankintanimi, rowIndex, genericTaskAssignment.Assignments.GetGroupDescription("PROCUREMENT"))
        Dim vComponentTemplate As Library.ComponentTemplate = genericTaskAssignment.ComponentTemplate
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Skoodi, rowIndex, vComponentTemplate.Code)
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Suorite, rowIndex, ReplaceEnterWithSpace(vComponentTemplate.Name))
        ExcelUtils.WriteDoubleCell(v10worksheet, ColIndex.Smaara, rowIndex, genericTaskAssignment.ComponentQuantity)
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Syksikko, rowIndex, vComponentTemplate.UnitDefinition.UnitCode)

        Dim vItemTemplate As Library.ItemTemplate = genericTaskAssignment.ItemTemplate
        Dim vCostGroupCode As String = vItemTemplate.CostGroupCode
        ' The discount is a percentage taken off the unit cost, e.g. CostPerUnit 50 with
        ' DiscountPercentage 10 gives 50 * 0.9 = 45. A discount of 100 or more gives 0 or less,
        ' and no extra row is made.
        Dim vUnitPrice As Double = vItemTemplate.UnitCost.CostPerUnit * (1 - vItemTemplate.DiscountPercentage / 100)
        Dim nextExtraCostRowType = ExtraCostRowType.None
        ' An extra row is considered only when the project has a positive employer expense cost
        ' group code and the discounted price is positive.
        If vUnitPrice > 0 AndAlso projectModel.V10EmployerExpenseCostGroupCode > 0 Then
            ' kate pienempi kuin hinta. Lisätään TTEm kulu erillisellä lisärivillä. 
            Dim vEmployerExpenseFactor As Double = GetEmployerExpenseFactor(projectModel.DefaultLibrary.CostGroupDictionary.Values, vItemTemplate)
            If vEmployerExpenseFactor > 0 Then
                ' On the first pass only the signal for an extra row is set and the row keeps the
                ' item's own cost group and price. On the extra pass the cost group becomes the
                ' project's employer expense code and the price is scaled, e.g. 45 * 0.6 = 27.
                Select Case rowType
                    Case ExtraCostRowType.None
                        nextExtraCostRowType = ExtraCostRowType.EmployerExpenses
                    Case ExtraCostRowType.EmployerExpenses
                        vCostGroupCode = CStr(projectModel.V10EmployerExpenseCostGroupCode)
                        vUnitPrice *= vEmployerExpenseFactor
                    ' Reached only if ExtraCostRowType gains a member this Select does not handle.
                    Case Else
                        Throw New NotImplementedException(rowType.ToString)
                End Select
            End If
        End If
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.PL, rowIndex, vCostGroupCode)
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Panosryhma, rowIndex, vItemTemplate.ResourceGroupCode)

        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Panosnro, rowIndex, vItemTemplate.Number)
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Panosnimi, rowIndex, vItemTemplate.Name)
        ExcelUtils.WriteDoubleCell(v10worksheet, ColIndex.Menekki, rowIndex, vItemTemplate.Factor)
        ExcelUtils.WriteDoubleCell(v10worksheet, ColIndex.HukkaPros, rowIndex, vItemTemplate.WastePercentage)
        ExcelUtils.WriteDoubleCell(v10worksheet, ColIndex.Panosmaara, rowIndex, genericTaskAssignment.ItemQuantity)
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Pyks, rowIndex, vItemTemplate.UnitDefinition.UnitCode)
        ExcelUtils.WriteDoubleCell(v10worksheet, ColIndex.Hinta, rowIndex, vUnitPrice)
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Val, rowIndex, vItemTemplate.UnitCost.Currency)
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Ryhma, rowIndex, vItemTemplate.GroupCode)

        ExcelUtils.WriteIntegerCell(v10worksheet, ColIndex.ID, rowIndex, CInt(vComponentTemplate.ID))
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Hanke, rowIndex, projectModel.ServerConnection.Project.Number)
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Versio, rowIndex, projectModel.ServerConnection.Project.Version)
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.Alakohde, rowIndex, genericTaskAssignment.ProjectCalculation)
        ' Receives the same ComponentQuantity value as the Smaara column.
        ExcelUtils.WriteDoubleCell(v10worksheet, ColIndex.SijMaara, rowIndex, genericTaskAssignment.ComponentQuantity)
        Dim vProcurementLevel As String = ""
        ' True writes "panos" and false writes "suorite", so every row gets one of those two
        ' values.
        If genericTaskAssignment.ProcurementInItemLevel Then
            vProcurementLevel = "panos"
        Else
            vProcurementLevel = "suorite"
        End If
        ExcelUtils.WriteStringCell(v10worksheet, ColIndex.ProcurementLevel, rowIndex, vProcurementLevel)
        ' A date in year 1 (the default DateTime) leaves the cell empty instead of writing a
        ' meaningless date; the same holds for the end date.
        If Year(genericTaskAssignment.ConstructionStartDate.Value) > 1 Then
            ExcelUtils.WriteDateCell(v10worksheet, ColIndex.ProcurementStartDate, rowIndex, genericTaskAssignment.ConstructionStartDate.Value)
        End If
        If Year(genericTaskAssignment.ConstructionEndDate.Value) > 1 Then
            ExcelUtils.WriteDateCell(v10worksheet, ColIndex.ProcurementEndDate, rowIndex, genericTaskAssignment.ConstructionEndDate.Value)
        End If
        ' None unless the first pass found a positive employer expense factor.
        Return nextExtraCostRowType
    End Function

    ''' <summary>
    ''' Looks up the cost group whose Code equals the item's CostGroupCode and turns its
    ''' EmployerExpensePercent into a fraction, e.g. 60 becomes 0.6 and 105 becomes 1.05. If no
    ''' group matches, FirstOrDefault yields 0, and the caller then adds no extra row.
    ''' </summary>
    Private Function GetEmployerExpenseFactor(costGroups As Library.CostGroupCollection, item As Altalin.Models.Library.ItemTemplate) As Double
        ' tehtäväkate kaava 
        ' taso=1  alv1=filteroi taso lista  val=sum(filtered)
        ' taso=2  cur=decoder(code, item.costgroupcode, Tehtävien osuus(), 0, 0)
        ' taso=3  yli=step(-100, cur) *100 -100
        ' Esim
        ' taso voi olla 3 tai 2
        ' hankinta 20% + katettava omakate 60% = 80%   (yli = -20%)
        ' tai pelkkä hankinta 105%                      (yli = 5%)
        ' tai omakate 40%                               (yli = -60%)
        Dim taso2cur As Double = (From cg As Library.CostGroup In costGroups Where cg.Code = item.CostGroupCode Select cg.EmployerExpensePercent).FirstOrDefault
        Return taso2cur / 100
    End Function



    ''' <summary>
    ''' CRLF is replaced first so a Windows line break becomes one space instead of two. Lone LF or
    ''' CR are handled afterwards, e.g. "a" &amp; vbCrLf &amp; "b" becomes "a b".
    ''' </summary>
    Private Function ReplaceEnterWithSpace(ByVal vText As String) As String
        Return vText.Replace(vbCrLf, " ").Replace(vbLf, " ").Replace(vbCr, " ")
    End Function

End Class
