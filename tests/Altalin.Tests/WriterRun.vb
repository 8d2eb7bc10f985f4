Imports Altalin.Interfaces
Imports Altalin.Models
Imports Altalin.Models.Connection
Imports Altalin.Models.Project
Imports Altalin.WriterAdapter.Interfaces.Content

''' <summary>
''' Runs a writer the way the server's TCMEngine.WriteToFile does: Connect to a FileConnection,
''' GenerateProjectModelOutput, Write, Disconnect.
''' </summary>
Friend Module WriterRun

    ''' <summary>
    ''' The file gets a fresh GUID name in the temp folder, and the given extension also becomes the
    ''' connection's FileType. Each step must return OK or the test stops there, and the writer must
    ''' also implement IProjectModelWriter or the cast fails. The file is left for the caller to
    ''' delete.
    ''' </summary>
    Friend Function WriteToFile(ByVal writer As IFileWriter, ByVal model As ProjectModel, ByVal extension As String) As String
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString & "." & extension)
        Dim connection As ConnectionBase = New FileConnection With {.FileName = fileName, .FileType = extension}
        Assert.Equal(Altalin.Enumerations.ResultType.OK, writer.Connect(connection).ResultType)
        Assert.Equal(Altalin.Enumerations.ResultType.OK, DirectCast(writer, IProjectModelWriter).GenerateProjectModelOutput(model).ResultType)
        Dim result As Result = writer.Write()
        ' ErrorDescription becomes the assertion message, so a failed Write reports its reason.
        Assert.True(result.ResultType = Altalin.Enumerations.ResultType.OK, result.ErrorDescription)
        writer.Disconnect()
        Return fileName
    End Function

    Friend Function NewProjectModel() As ProjectModel
        Dim model As New ProjectModel
        ' The writer tests read the project number, the name with Finnish letters and the currency
        ' EUR back from their output.
        model.ServerConnection.Project = New Project With {.Number = "P-1001", .Name = "Koulu Ähtäri", .Address = "Tie 1", .CalculationCurrency = "EUR", .Version = "2"}
        Return model
    End Function

End Module
