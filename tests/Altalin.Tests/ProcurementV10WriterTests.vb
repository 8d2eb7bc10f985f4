Imports Altalin.Models.Library
Imports Altalin.Models.Project
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Public Class ProcurementV10WriterTests

    ''' <summary>
    ''' Each assignment has component quantity 12, item quantity 30, a 10 % discount on the item
    ''' price, a BUDGET group 1100 and a PROCUREMENT group H-01; the component name contains a line
    ''' break.
    ''' </summary>
    Private Shared Function Assignment(ByVal component As String, ByVal item As String, ByVal costGroup As String, ByVal price As Double) As GenericTaskAssignment
        Dim gta As New GenericTaskAssignment With {.ComponentQuantity = 12, .ItemQuantity = 30, .ProjectCalculation = "A1", .ProcurementInItemLevel = True,
            .ConstructionStartDate = New Date(2026, 5, 4)}
        gta.ComponentTemplate = New ComponentTemplate With {.ID = "17", .Code = component, .Name = "Seinä" & vbCrLf & "kevyt", .UnitDefinition = New UnitDefinition("m2")}
        gta.ItemTemplate = New ItemTemplate With {.CostGroupCode = costGroup, .Number = item, .Name = "Levy", .Factor = 2.5, .UnitDefinition = New UnitDefinition("kpl"),
            .UnitCost = New UnitCost With {.CostPerUnit = price, .Currency = "EUR"}, .DiscountPercentage = 10}
        gta.Assignments.SetGroup("BUDGET", "1100", "Seinät")
        gta.Assignments.SetGroup("PROCUREMENT", "H-01", "Levyt")
        Return gta
    End Function

    ''' <summary>
    ''' HSSF reads the binary workbook format, and the whole stream is read when the workbook is
    ''' built, so the sheet stays usable after the Using block closes the stream.
    ''' </summary>
    Private Shared Function ReadSheet(ByVal fileName As String) As ISheet
        Using stream As New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            Return New HSSFWorkbook(stream).GetSheetAt(0)
        End Using
    End Function

    <Fact>
    Public Sub WritesHeaderAndOneRowPerAssignment()
        Dim model As ProjectModel = WriterRun.NewProjectModel()
        model.GenericTaskAssignmentDictionary.Add(Assignment("C-1", "I-1", "1", 50))
        model.GenericTaskAssignmentDictionary.Add(Assignment("C-2", "I-2", "2", 8))
        Dim writer As New ProcurementV10Writer.ProcurementV10Writer
        Dim fileName As String = WriterRun.WriteToFile(writer, model, writer.FileDefaultExtension)

        Dim sheet As ISheet = ReadSheet(fileName)
        ' The sheet is named by the project number, an underscore and the project name.
        Assert.Equal("P-1001_Koulu Ähtäri", sheet.SheetName)
        Dim header As IRow = sheet.GetRow(0)
        ' LastCellNum is one past the last cell index, so 29 means columns 0 to 28, the last one
        ' headed "loppu".
        Assert.Equal(29, header.LastCellNum)
        Assert.Equal("littera", header.GetCell(0).StringCellValue)
        Assert.Equal("loppu", header.GetCell(28).StringCellValue)
        ' LastRowNum is zero-based: the header row plus one row per assignment.
        Assert.Equal(2, sheet.LastRowNum)
        ' Sorting by the column-6 text puts the first assignment's row first, as the I-2 check on
        ' rows(1) confirms.
        Dim rows = {sheet.GetRow(1), sheet.GetRow(2)}.OrderBy(Function(r) r.GetCell(6).StringCellValue).ToArray()
        Assert.Equal("1100", rows(0).GetCell(0).StringCellValue)
        Assert.Equal("H-01", rows(0).GetCell(4).StringCellValue)
        ' The line break in the component name comes out as a single space.
        Assert.Equal("Seinä kevyt", rows(0).GetCell(7).StringCellValue)
        ' Column 8 holds the component quantity 12, and column 21 below holds template ID "17" as
        ' a number.
        Assert.Equal(12, rows(0).GetCell(8).NumericCellValue)
        Assert.Equal(45, rows(0).GetCell(18).NumericCellValue, 6) ' 50 less 10 % discount
        Assert.Equal(17, rows(0).GetCell(21).NumericCellValue)
        Assert.Equal("panos", rows(0).GetCell(26).StringCellValue)
        ' Column 27 holds the start date as a real date cell formatted d.m.yyyy, not as text.
        Assert.Equal(New Date(2026, 5, 4), CDate(rows(0).GetCell(27).DateCellValue))
        Assert.Equal("d.m.yyyy", rows(0).GetCell(27).CellStyle.GetDataFormatString())
        ' A cell that was never created reads as Nothing; creating it then gives a blank cell, so
        ' a missing cell and a blank cell both pass.
        Assert.Equal(CellType.Blank, If(rows(0).GetCell(28), rows(0).CreateCell(28)).CellType)
        ' Column 12 holds the item number.
        Assert.Equal("I-2", rows(1).GetCell(12).StringCellValue)
        IO.File.Delete(fileName)
    End Sub

    <Fact>
    Public Sub AddsAnEmployerExpenseRowUnderTheProjectCostGroup()
        Dim model As ProjectModel = WriterRun.NewProjectModel()
        ' The employer expense row takes this code, written as the text "9" in column 10.
        model.V10EmployerExpenseCostGroupCode = 9
        ' Only cost group 1 is in the library, as a Time group, so only the group-1 assignment
        ' gains an employer expense row: two assignments give 3 data rows.
        model.DefaultLibrary.CostGroupDictionary.Add(New CostGroup With {.Code = "1", .Time = True, .EmployerExpensePercent = 60})
        model.GenericTaskAssignmentDictionary.Add(Assignment("C-1", "I-1", "1", 50))
        model.GenericTaskAssignmentDictionary.Add(Assignment("C-2", "I-2", "2", 8))
        Dim writer As New ProcurementV10Writer.ProcurementV10Writer
        Dim fileName As String = WriterRun.WriteToFile(writer, model, writer.FileDefaultExtension)

        Dim sheet As ISheet = ReadSheet(fileName)
        ' Starting at 1 skips the header row.
        Dim rows = Enumerable.Range(1, sheet.LastRowNum).Select(Function(i) sheet.GetRow(i)).ToList()
        Assert.Equal(3, rows.Count)
        Dim base As IRow = rows.First(Function(r) r.GetCell(10).StringCellValue = "1")
        ' The extra row comes directly after its base row and keeps the base row's item number.
        Dim extra As IRow = rows(rows.IndexOf(base) + 1)
        Assert.Equal("9", extra.GetCell(10).StringCellValue)
        Assert.Equal("I-1", extra.GetCell(12).StringCellValue)
        Assert.Equal(45, base.GetCell(18).NumericCellValue, 6)
        Assert.Equal(27, extra.GetCell(18).NumericCellValue, 6) ' 45 * 60 %
        IO.File.Delete(fileName)
    End Sub

    <Fact>
    Public Sub NamesTheSheetWithoutTheQuestionMarkAndTheEndingApostropheOfTheProjectName()
        Dim model As ProjectModel = WriterRun.NewProjectModel()
        ' Sheet names in this format may not contain ? or end with an apostrophe, so the expected
        ' name has ? replaced by _ and the final ' dropped, while the inner one stays.
        model.ServerConnection.Project.Name = "Koulu? Talo 'B'"
        Dim writer As New ProcurementV10Writer.ProcurementV10Writer
        Dim fileName As String = WriterRun.WriteToFile(writer, model, writer.FileDefaultExtension)

        Assert.Equal("P-1001_Koulu_ Talo 'B", ReadSheet(fileName).SheetName)
        IO.File.Delete(fileName)
    End Sub

    <Fact>
    Public Sub AddWorksheetTwiceWithALongNameReturnsTheSameSheet()
        Dim workbook As Aspose.Cells.Workbook = RaldeVo.ExcelUtils.CreateWorkbook(Aspose.Cells.FileFormatType.Excel97To2003)
        ' The name is longer than the 31 characters a sheet name may have and contains a slash;
        ' the second call must still find the sheet added by the first.
        Dim name As String = "Koulu Ähtäri / piharakennus ja katos"
        Dim first As Aspose.Cells.Worksheet = RaldeVo.ExcelUtils.AddWorksheet(workbook, name)

        Assert.Same(first, RaldeVo.ExcelUtils.AddWorksheet(workbook, name))
        ' A count of 2 shows the second call added no sheet.
        Assert.Equal(2, workbook.Worksheets.Count)
    End Sub

End Class
