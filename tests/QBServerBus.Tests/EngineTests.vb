Imports Selranix.QuantityBrowser.Server.Bus
Imports Talnotec.AppFramework

''' <summary>
''' The export of a project through TCMEngine with a file writer handed in directly (no add-on is
''' loaded, so nothing passes the add-on licence gate): the server reader reads the project from
''' the database and the writer writes the file.
''' </summary>
Public Class EngineTests

    <Fact>
    Public Sub WriteToFileWritesTheBudgetLettersOfAProjectAsAJydacomFile()
        Dim subProjectID As Integer
        Dim projectID = TestDb.InsertProject(subProjectID)
        Dim libraryID = CInt(TestDb.Execute("INSERT INTO ProjektiLitteraNimikkeisto (Projekti_ID, LitteraNimikkeisto, NimikkeistoTyyppi) VALUES (@p0, 'Budget', 3); SELECT CAST(SCOPE_IDENTITY() AS int)", projectID))
        TestDb.Execute("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite, Yksikko, Maara) VALUES (@p0, @p1, '1100', 'Walls', 'm2', 10)", projectID, libraryID)
        TestDb.Execute("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite, Yksikko, Maara) VALUES (@p0, @p1, '1200', 'Roofs', 'm2', 4)", projectID, libraryID)
        Dim sessions = TestDb.NewSessionList()
        Dim bApp As QBWebAppBus
        Using result = TestDb.CreateSession(sessions, TestDb.BrowserLogin, TestDb.Password, SBAppDataDBAuthProperties.SBDBAuthMode.USER)
            Assert.False(result.HasError, result.SBErr.ToString)
            bApp = sessions.GetBAppBySessionID(result.ReturnValue)
        End Using
        ' Without licence settings the engine has no usable licence for loading add-ons.
        Assert.True(bApp.TCMEngine.License Is Nothing OrElse Not bApp.TCMEngine.License.IsValid)

        Dim writer As Altalin.Interfaces.IFileWriter = New JydacomWriter.JydacomWriter
        Dim encoding As Text.Encoding = Nothing
        Dim fileName = bApp.TCMEngine.WriteToFile(writer, encoding, projectID, libraryID, TestDb.DataDir)

        Assert.True(fileName <> "", LoggedErrors())
        Assert.True(IO.File.Exists(fileName))
        Dim lines = IO.File.ReadAllLines(fileName, encoding)
        Dim tasks = lines.Where(Function(l) l.StartsWith("T21")).ToArray()
        Assert.Equal(2, tasks.Length)
        Assert.Contains(tasks, Function(t) t.StartsWith("T21 330 1100") AndAlso t.Contains("Walls"))
        Assert.Contains(tasks, Function(t) t.StartsWith("T21 330 1200") AndAlso t.Contains("Roofs"))
        IO.File.Delete(fileName)
    End Sub

    ''' <summary>The errors the engine wrote to the event log, for a failure message.</summary>
    Private Shared Function LoggedErrors() As String
        Dim log = Altalin.Utilities.EventLog.Create()
        Return String.Join(Environment.NewLine, Enumerable.Range(1, 50).Select(Function(i) log.GetItemText(i)).Where(Function(t) t <> "<Out of scope>"))
    End Function

End Class
