Imports Altalin.Utilities

Public Class SelectionEngineTests

    <Fact>
    Public Sub LoneStarMatchesEveryValue()
        Assert.True(SelectionEngine.Match("Betonilaatta 200", "*", False))
    End Sub

    <Fact>
    Public Sub PercentIsAWildcardAtEitherEnd()
        ' % matches any run of characters: at the start it covers "Betoni", at the end it covers
        ' "100".
        Assert.True(SelectionEngine.MatchDefinition("Betonilaatta 200", "%laatta 200", False))
        Assert.True(SelectionEngine.MatchIdentity("AB100", "AB%", False))
    End Sub

End Class
