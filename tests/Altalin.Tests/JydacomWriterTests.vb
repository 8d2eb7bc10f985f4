Imports Altalin.Models.Library
Imports Altalin.Models.Project

Public Class JydacomWriterTests

    ''' <summary>
    ''' Code page 1252 is single-byte, so decoding the file with it turns each written byte into one
    ''' character, and the record lengths checked below count bytes.
    ''' </summary>
    Private Shared ReadOnly Cp1252 As Text.Encoding = Text.Encoding.GetEncoding(1252)

    ''' <summary>
    ''' A model of two budget tasks: the first with one child component holding items of two cost
    ''' groups, the second without components.
    ''' </summary>
    Private Shared Function BudgetModel() As ProjectModel
        Dim model As ProjectModel = WriterRun.NewProjectModel()
        ' Cost group 1 is the only Time group and carries a 60 % employer expense; group 2 has
        ' neither, and the T02 and T21 expectations rest on this.
        model.DefaultLibrary.CostGroupDictionary.Add(New CostGroup With {.Code = "1", .Time = True, .EmployerExpensePercent = 60})
        model.DefaultLibrary.CostGroupDictionary.Add(New CostGroup With {.Code = "2"})

        Dim wall As New BudgetTask With {.ID = "1", .Code = "1100", .Name = "Seinät", .Quantity = 10, .UnitDefinition = New UnitDefinition("m2")}
        Dim breakdown As New UnitCostBreakdownDictionary
        ' The unit costs are 160 for group 1 and 50 for group 2; the first is later written as 160
        ' * 100 / (100 + 60) = 100.
        breakdown.Add(New UnitCostBreakdownItem With {.CostGroupCode = "1", .UnitCost = New UnitCost With {.CostPerUnit = 160}})
        breakdown.Add(New UnitCostBreakdownItem With {.CostGroupCode = "2", .UnitCost = New UnitCost With {.CostPerUnit = 50}})
        wall.SetUnitCostBreakdown(breakdown)

        ' The component's items give 5 * 32 = 160 in group 1 and 20 * 2.5 = 50 in group 2, which
        ' yields one T40 row per group.
        Dim component As New ComponentInstance With {.Quantity = 10}
        component.Template = New ComponentTemplate With {.ID = "10", .Code = "C-10", .Name = "Väliseinä", .UnitDefinition = New UnitDefinition("m2"), .UnitCost = New UnitCost With {.CostPerUnit = 21}}
        Dim items As New ItemInstanceDictionary
        items.Add(New ItemInstance With {.Quantity = 5, .Template = New ItemTemplate With {.CostGroupCode = "1", .UnitCost = New UnitCost With {.CostPerUnit = 32}}})
        items.Add(New ItemInstance With {.Quantity = 20, .Template = New ItemTemplate With {.CostGroupCode = "2", .UnitCost = New UnitCost With {.CostPerUnit = 2.5}}})
        component.ChildItemInstances = items
        Dim components As New ComponentInstanceNonUniqueDictionary
        components.Add(component)
        wall.ChildComponentInstances = components
        model.BudgetTaskDictionary.Add(wall)

        ' A task of zero quantity with an empty breakdown still gets its own T21 row, which is the
        ' second T21 counted below.
        Dim roof As New BudgetTask With {.ID = "2", .Code = "1200", .Name = "Katot", .Quantity = 0, .UnitDefinition = New UnitDefinition("m2")}
        roof.SetUnitCostBreakdown(New UnitCostBreakdownDictionary)
        model.BudgetTaskDictionary.Add(roof)
        Return model
    End Function

    <Fact>
    Public Sub WritesRecordsOfFixedLengthInCodePage1252()
        Dim writer As New JydacomWriter.JydacomWriter
        Dim fileName As String = WriterRun.WriteToFile(writer, BudgetModel(), writer.FileDefaultExtension)

        Dim bytes As Byte() = IO.File.ReadAllBytes(fileName)
        ' RemoveEmptyEntries drops the empty piece after the final line break, so only records
        ' remain; the first three characters of each record name its kind.
        Dim lines As String() = Cp1252.GetString(bytes).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Dim kinds As String() = lines.Select(Function(l) l.Substring(0, 3)).ToArray()
        Assert.Equal(New String() {"TY0", "TY2", "T00", "T02"}, kinds.Take(4).ToArray())
        ' Each budget task row is followed by its child component rows and their cost group rows.
        Dim wall As Integer = Array.FindIndex(lines, Function(l) l.StartsWith("T21 330 1100"))
        Assert.Equal(New String() {"T21", "T30", "T40", "T40"}, kinds.Skip(wall).Take(4).ToArray())
        Assert.Equal(2, kinds.Count(Function(k) k = "T21"))
        ' The 9 records are four header rows, the wall's T21, T30 and two T40 rows, and the roof's
        ' T21.
        Assert.Equal(9, kinds.Length)
        ' Every record of one kind has one fixed length; for the T rows it equals the number
        ' written after the kind, so "T02 029" marks a record 29 characters long.
        Dim lengths As New Dictionary(Of String, Integer) From {{"TY0", 68}, {"TY2", 7}, {"T00", 299}, {"T02", 29}, {"T21", 330}, {"T30", 438}, {"T40", 208}}
        For Each line As String In lines
            Assert.Equal(lengths(line.Substring(0, 3)), line.Length)
        Next

        ' Finnish letters are written as their DOS codes: ä 132, Ä 142.
        Assert.Contains(CByte(132), bytes)
        Assert.Contains(CByte(142), bytes)
        ' The T00 row carries the space-padded project number and then the project name from
        ' WriterRun.NewProjectModel.
        Assert.StartsWith("T00 299 P-1001         Koulu " & Chr(142) & "ht" & Chr(132) & "ri", lines(2))
        ' The TY2 row holds only the calculation currency, which makes it 7 characters long.
        Assert.Equal("TY2 EUR", lines(1))
        ' Employer expense of the first cost group with Time, with "." as the decimal separator.
        Assert.Equal("T02 029            60.00", lines(3).TrimEnd())
        ' The T21 cost of cost group 1 has the employer expense removed (160 / 160 * 100), so the
        ' unit total is 100 + 50.
        Assert.Contains("           100.00 ", lines(wall))
        Assert.Contains("           150.00 ", lines(wall))
        IO.File.Delete(fileName)
    End Sub

    <Fact>
    Public Sub AComponentOfZeroQuantityGetsZeroTimeRatioInItsTimeCostGroupRow()
        Dim model As ProjectModel = BudgetModel()
        ' Only the wall's single component changes; its items and cost groups stay as BudgetModel
        ' built them.
        model.BudgetTaskDictionary.Values.Cast(Of BudgetTask)().Single(Function(t) t.Code = "1100").ChildComponentInstances.Values(0).Quantity = 0
        Dim writer As New JydacomWriter.JydacomWriter
        Dim fileName As String = WriterRun.WriteToFile(writer, model, writer.FileDefaultExtension)

        Dim lines As String() = IO.File.ReadAllLines(fileName, Cp1252)
        ' The T40 row of cost group 1 (Time): the ratio field follows 4 + 4 + 11 + 11 + 11 characters.
        Dim timeRow As String = lines.Single(Function(l) l.StartsWith("T40 208 C-10       1  "))
        Assert.Equal("0.00", timeRow.Substring(41, 16).Trim())
        IO.File.Delete(fileName)
    End Sub

    <Fact>
    Public Sub ABudgetTaskCodeOfElevenCharactersIsCutAlikeInItsT21AndT40Rows()
        Dim model As ProjectModel = BudgetModel()
        ' "1100-WALL-A" has 11 characters; the expected field "1100-WALL- " shows the code cut to
        ' 10 characters and padded with one space, and every row holding the task code must show
        ' the same cut.
        model.BudgetTaskDictionary.Values.Cast(Of BudgetTask)().Single(Function(t) t.Code = "1100").Code = "1100-WALL-A"
        Dim writer As New JydacomWriter.JydacomWriter
        Dim fileName As String = WriterRun.WriteToFile(writer, model, writer.FileDefaultExtension)

        Dim lines As String() = IO.File.ReadAllLines(fileName, Cp1252)
        ' The code field follows 4 + 4 characters in the T21 row and 4 + 4 + 11 + 11 in a T40 row.
        Assert.Equal("1100-WALL- ", lines.Single(Function(l) l.StartsWith("T21 330 1100")).Substring(8, 11))
        ' Every T40 row here belongs to the wall, since the roof has no components.
        Assert.All(lines.Where(Function(l) l.StartsWith("T40")), Sub(l) Assert.Equal("1100-WALL- ", l.Substring(30, 11)))
        IO.File.Delete(fileName)
    End Sub

    <Fact>
    Public Sub WritingAgainToTheSameFileReplacesItsRows()
        Dim writer As New JydacomWriter.JydacomWriter
        Dim fileName As String = WriterRun.WriteToFile(writer, BudgetModel(), writer.FileDefaultExtension)
        Dim firstLength As Long = New IO.FileInfo(fileName).Length

        ' The same writer is reconnected to the same file and writes again without a new
        ' GenerateProjectModelOutput; an equal length shows the file was replaced, not appended
        ' to.
        writer.Connect(New Altalin.Models.Connection.FileConnection With {.FileName = fileName, .FileType = writer.FileDefaultExtension})
        writer.Write()
        Assert.Equal(firstLength, New IO.FileInfo(fileName).Length)
        IO.File.Delete(fileName)
    End Sub

    <Fact>
    Public Sub ConnectRefusesAConnectionThatIsNoFile()
        Dim writer As New JydacomWriter.JydacomWriter
        Dim connection As Altalin.Models.Connection.ConnectionBase = New Altalin.Models.Connection.ServerConnection
        ' A ServerConnection is a ConnectionBase but not a FileConnection; Connect reports this as
        ' a Failed result carrying this exact message rather than throwing.
        Dim result = writer.Connect(connection)
        Assert.Equal(Altalin.Enumerations.ResultType.Failed, result.ResultType)
        Assert.Equal("Incorrect connection type", result.ErrorDescription)
    End Sub

End Class
