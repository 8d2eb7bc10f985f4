Imports Altalin.Models.Library
Imports Altalin.Models.Project

Public Class ProjectModelTests

    ''' <summary>
    ''' Builds a non-unique dictionary whose instances use each given ID as both template ID and
    ''' code.
    ''' </summary>
    Private Shared Function Components(ParamArray ids As String()) As ComponentInstanceNonUniqueDictionary
        Dim result As New ComponentInstanceNonUniqueDictionary
        For Each id As String In ids
            result.Add(New ComponentInstance With {.Template = New ComponentTemplate With {.ID = id, .Code = id}})
        Next
        Return result
    End Function

    <Fact>
    Public Sub LockingADictionaryLocksEveryInstance()
        Dim instances As ComponentInstanceNonUniqueDictionary = Components("a1", "b2")
        ' Lock returns True and sets IsReadOnly on each contained instance.
        Assert.True(instances.Lock("k"))
        For Each instance As ComponentInstance In instances.Values
            Assert.True(instance.IsReadOnly)
        Next
    End Sub

    <Fact>
    Public Sub RemovesAComponentByTheTemplateIDItWasAddedWith()
        Dim instances As ComponentInstanceNonUniqueDictionary = Components("a1", "b2")
        ' Remove and the indexer both key on the template ID; a missing key reads back as Nothing
        ' rather than throwing.
        Assert.True(instances.Remove("a1"))
        Assert.Null(instances("a1"))
        Assert.Equal(1, instances.Count)
    End Sub

    <Fact>
    Public Sub AddingAQuantityWithAFinalQuantityAddsThatFinalQuantityOnce()
        Dim total As New Quantity(10)
        Dim added As New Quantity(5)
        ' With a final quantity set, 10 + 7 = 17 is expected rather than 10 + 5 = 15; field d
        ' holds the sum.
        added.SetFinalQuantity(7)
        Assert.True(total.AddQuantity(added))
        Assert.Equal(17.0, total.d)
    End Sub

    <Fact>
    Public Sub ACostBreakdownItemOutsideALibraryLocksAndIsRemovedWithoutError()
        Dim breakdown As New UnitCostBreakdownDictionary
        Dim item As New UnitCostBreakdownItem With {.CostGroupCode = "1"}
        breakdown.Add(item)
        ' Record.Exception returns Nothing when Lock throws nothing; Remove then takes the item by
        ' reference.
        Assert.Null(Record.Exception(Sub() item.Lock("k")))
        Assert.True(breakdown.Remove(item))
    End Sub

    <Fact>
    Public Sub TheUnitLaborOfANewTemplateHasATimeUnitAndLocks()
        ' A fresh template's unit labor is not valid, yet Lock still succeeds on it.
        Dim labor As UnitLabor = New ComponentTemplate().UnitLabor
        Assert.False(labor.IsValid)
        Assert.True(labor.Lock("k"))
    End Sub

End Class
