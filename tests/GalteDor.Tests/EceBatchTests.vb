Imports System.Data.SqlClient
Imports GalteDor.Admin
Imports talnotec.Common.Bus
Imports Xunit

''' <summary>
''' ECE batch rules: ctfSelectECEBatch saves a group's ticked rule groups, ctfECEBatch lists the groups calculated
''' with percent with their rule codes.
''' </summary>
Public Class EceBatchTests

    ''' <summary>
    ''' Gives the new group the next free ID, computed as the table's largest ID plus one, then
    ''' inserts it under the given classification with the description "Group " followed by its
    ''' code. An empty table yields 1; a largest ID of 41 yields 42. The ID is returned because the
    ''' rule calls below link groups to each other by ID.
    ''' </summary>
    Private Shared Function InsertGroup(connection As SqlConnection, nimikkeisto As String, tunnus As String, calculateWithPercent As Integer) As Integer
        Dim id = CInt(AdminSession.Scalar(connection, "SELECT ISNULL(MAX(ID), 0) + 1 FROM YleNimikkeistoRyhma"))
        AdminSession.Execute(connection, "INSERT INTO YleNimikkeistoRyhma (ID, YleNimikkeisto_ID, Tunnus, Selite, CalculateWithPercent) VALUES (" &
                             id & ", '" & nimikkeisto & "', '" & tunnus & "', 'Group " & tunnus & "', " & calculateWithPercent & ")")
        Return id
    End Function

    ''' <summary>
    ''' Saves the rules twice, the way the batch page would, then reads them back through the grid's
    ''' dataset to check both the duplicate guard and the delete of unticked rules.
    ''' </summary>
    <Fact>
    Public Sub SavedRulesAreListedAsRuleCodesAndUntickedOnesDeleted()
        Dim app = AdminSession.Start()
        Dim nimikkeisto = AdminSession.UniqueCode("ECE")
        Using connection = AdminSession.OpenConnection()
            Try
                ' Only the edited group is marked with -1, so it is the one the grid should list.
                ' The two rule groups get 0 and must stay out of it.
                Dim edited = InsertGroup(connection, nimikkeisto, "1", -1)
                Dim rule11 = InsertGroup(connection, nimikkeisto, "11", 0)
                Dim rule12 = InsertGroup(connection, nimikkeisto, "12", 0)

                ' Saving with 11 and 12 ticked, then again with only 12 ticked: the rule of 12 is not inserted twice.
                For Each ticked In {New Integer() {rule11, rule12}, New Integer() {rule12}}
                    ' In each pass, every ticked rule is looked up before it is inserted. In the
                    ' second pass rule 12 already exists from the first, so the lookup skips it
                    ' and no second row is written.
                    For Each ruleID In ticked
                        Dim exists = clsBLibraryType.DoesYleNimikkeistoRyhmaCalculationRuleExist(edited, ruleID, connection)
                        Assert.False(exists.HasError, exists.SBErr.ErrorText)
                        If Not exists.ReturnValue Then
                            Dim inserted = clsBLibraryType.InsertYleNimikkeistoRyhmaCalculationRule(edited, ruleID, connection)
                            Assert.False(inserted.HasError, inserted.SBErr.ErrorText)
                        End If
                    Next
                    ' Deletes the edited group's rules whose rule ID is not in the ticked list. In
                    ' the second pass the list holds only rule12, so the condition becomes NOT
                    ' IN(rule12) and rule 11 goes. The ticked list is never empty here, so the IN
                    ' list always has at least one ID.
                    Dim deleted = clsBLibraryType.DeleteYleNimikkeistoRyhmaCalculationRule("YleNimikkeistoRyhma_ID = " & SBFormat.BusToSQL_Int(edited) &
                                                                                         " AND YleNimikkeistoRyhma_Rule_ID NOT IN(" & String.Join(",", ticked) & ")", connection)
                    Assert.False(deleted.HasError, deleted.SBErr.ErrorText)
                Next

                ' The grid lists only the group calculated with percent; its rules are its child rows.
                Dim grid = clsBLibraryType.ReturnECECalculatedWithPercentBatchDataset(nimikkeisto, app.DB.ReturnConnectionString)
                Assert.False(grid.HasError, grid.SBErr.ErrorText)
                ' The dataset is filtered by this run's unique classification, so other tests'
                ' groups cannot appear. Single fails if the two rule groups with 0 were listed as
                ' well.
                Dim group = Assert.Single(grid.ReturnValue.YleNimikkeistoRyhma.Rows.Cast(Of selranix.common.dsECE.YleNimikkeistoRyhmaRow))
                Assert.Equal(edited, group.ID)
                ' The rule rows hang under their group through the dataset relation. RuleCode is
                ' expected to carry the rule group's code, which was inserted as "12".
                Dim rules = group.GetChildRows("YleNimikkeistoRyhma_YleNimikkeistoRyhmaCalculationRule").Cast(Of selranix.common.dsECE.YleNimikkeistoRyhmaCalculationRuleRow)
                Assert.Equal({"12"}, rules.Select(Function(r) r.RuleCode).ToArray())
            Finally
                ' Rules go before groups, found through their groups' classification, so rows from
                ' either pass are removed wherever the test stopped.
                AdminSession.Execute(connection, "DELETE FROM YleNimikkeistoRyhmaCalculationRule WHERE YleNimikkeistoRyhma_ID IN (SELECT ID FROM YleNimikkeistoRyhma WHERE YleNimikkeisto_ID = '" & nimikkeisto & "')")
                AdminSession.Execute(connection, "DELETE FROM YleNimikkeistoRyhma WHERE YleNimikkeisto_ID = '" & nimikkeisto & "'")
            End Try
        End Using
    End Sub

End Class
