Imports System.Xml.Linq
Imports Altalin.Models.Library
Imports Altalin.Models.Project

Public Class ProcurementPackageWriterTests

    Private Shared Function ProcurementModel() As ProjectModel
        Dim model As ProjectModel = WriterRun.NewProjectModel()
        ' Two procurement tasks of identical shape, told apart only by code, each with one
        ' COMPONENT row and one ITEM row.
        For Each code As String In {"H-01", "H-02"}
            Dim task As New ProcurementTask With {.ID = code, .Code = code, .Type = "PACKAGE", .Name = "Hankinta " & code, .Quantity = 2, .UnitDefinition = New UnitDefinition("kpl"),
                .ConstructionStartDate = New Date(2026, 3, 1), .ConstructionEndDate = New Date(2026, 4, 30)}
            ' Whole prices, expected back as "1000" and "900" with no decimals.
            task.EstimatedPrice.Total_Cost = 1000
            task.PlannedPrice.Total_Cost = 900
            ' The COMPONENT row also has a sales quantity of 9 but no sales unit; the test expects
            ' neither to appear in its element.
            task.TaskRows.Add(New ProcurementTaskRow With {.ID = code & "-C", .Code = code & "-C", .Type = "COMPONENT", .Name = "Rivi", .Quantity = 3, .UnitDefinition = New UnitDefinition("m"), .CostPerUnit = New UnitCost With {.CostPerUnit = 12.5}, .SalesQuantity = 9})
            task.TaskRows.Add(New ProcurementTaskRow With {.ID = code & "-I", .Code = code & "-I", .Type = "ITEM", .Name = "Panos", .Quantity = 4, .UnitDefinition = New UnitDefinition("kg"), .CostPerUnit = New UnitCost With {.CostPerUnit = 3}, .SalesQuantity = 5, .SalesUnitDefinition = "sk"})
            model.ProcurementTaskDictionary.Add(task)
        Next
        Return model
    End Function

    <Fact>
    Public Sub WritesOneElementPerTaskAndRow()
        Dim writer As New ProcurementPackageWriter.ProcurementPackageWriter
        Dim fileName As String = WriterRun.WriteToFile(writer, ProcurementModel(), writer.FileDefaultExtension)

        Dim bytes As Byte() = IO.File.ReadAllBytes(fileName)
        Assert.Equal(CByte(AscW("<"c)), bytes(0)) ' UTF-8 without a byte order mark
        Dim root As XElement = XDocument.Load(fileName).Root
        Assert.Equal("dsProcumentTasksXML", root.Name.LocalName)
        Dim tasks = root.Elements("ProcurementTask").ToList()
        Assert.Equal(2, tasks.Count)
        ' The codes are sorted before comparing, so the order in which the writer emits tasks does
        ' not matter.
        Assert.Equal({"H-01", "H-02"}, tasks.Select(Function(t) t.Element("ProcurementTaskCode").Value).OrderBy(Function(c) c).ToArray())
        Dim first As XElement = tasks.First(Function(t) t.Element("ProcurementTaskCode").Value = "H-01")
        Assert.Equal("EUR", first.Element("ProcurementTaskCurrency").Value)
        Assert.Equal("1000", first.Element("ProcurementTaskEstimatedPrice").Value)
        Assert.Equal("900", first.Element("ProcurementTaskPlannedPrice").Value)
        ' Only the date part is checked; any time or offset the writer appends after it is
        ' accepted.
        Assert.StartsWith("2026-03-01", first.Element("ProcurementTaskSchedule").Element("ConstructionStartDate").Value)
        Dim rows = first.Element("ProcurementTaskRows").Elements("ProcurementTaskRow").ToList()
        Assert.Equal(2, rows.Count)
        ' Only ITEM rows carry the sales quantity and unit.
        Dim component As XElement = rows.First(Function(r) r.Element("ProcurementTaskRowType").Value = "COMPONENT")
        Dim item As XElement = rows.First(Function(r) r.Element("ProcurementTaskRowType").Value = "ITEM")
        ' Whether the element appears depends on row type: the component's sales quantity of 9
        ' from the model is not written.
        Assert.Null(component.Element("ProcurementTaskRowSalesQuantity"))
        Assert.Equal("5", item.Element("ProcurementTaskRowSalesQuantity").Value)
        Assert.Equal("sk", item.Element("ProcurementTaskRowSalesUnit").Value)
        ' "12.5" shows a "." decimal separator and no padding zeros.
        Assert.Equal("12.5", component.Element("ProcurementTaskRowPricePerUnit").Value)
        ' The root also carries a VersionInfo element whose format version must read "1".
        Assert.Equal("1", root.Element("VersionInfo").Element("ProcurementTasksXMLVersion").Value)
        IO.File.Delete(fileName)
    End Sub

End Class
